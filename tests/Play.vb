Imports System.Reflection

''' <summary>
''' Opens the game window once, as Main does, and presses keys in it as the window would.
''' </summary>
Module Play
    Private fStarted As Boolean

    Sub Start()
        If fStarted Then Exit Sub
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        WindowMode = 1
        sTitle = "OneSute"
        DxInit()
        ImageLoad()
        GameInit()
        fStarted = True
    End Sub

    ' Starts play on a difficulty as the menu does, with the default settings of Form1_Load.
    Sub NewGame(ByVal pStage As Integer)
        Start()
        sConfig = New ConfigInfo With {.Bomb = 1}
        ' ObjectClear keeps the popers, so one left by the last game would hold back the waves.
        Array.Clear(oPoper, 0, oPoper.Length)
        vStage = pStage
        PlayInit()
        StageInit()
        vFade = 0
        Func = 300
    End Sub

    Private Function Window() As Form
        For Each f As Form In Application.OpenForms
            If f.Text = sTitle Then Return f
        Next
        Return Nothing
    End Function

    Sub Press(ByVal pKey As Keys)
        Start()
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Window(), {New KeyEventArgs(pKey)})
    End Sub

    Sub Release(ByVal pKey As Keys)
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Window(), {New KeyEventArgs(pKey)})
    End Sub

    Sub Frames(ByVal pCount As Integer)
        ' Stops as soon as play leaves state 300.
        For i As Integer = 1 To pCount
            If Func <> 300 Then Exit For
            GameMain()
        Next
    End Sub

    Function Count(ByVal pSlots As Object()) As Integer
        Return pSlots.Count(Function(o) o IsNot Nothing)
    End Function
End Module
