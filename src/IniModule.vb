Imports System.IO

''' <summary>
''' onesute.ini in the working folder: one line a value, ShowHit, ShowFPS, AutoBomb, Shot, Bomb.
''' </summary>
Module IniModule
    Private Const INI_FILE As String = "onesute.ini"

    Public Function IniExists(ByVal pName As String) As Integer
        If File.Exists(pName) Then Return 1
        Return 0
    End Function
    '設定読込
    Public Sub ReadIni()
        Dim vLine() As String = File.ReadAllLines(INI_FILE)
        With sConfig
            .ShowHit = CInt(vLine(0))
            .ShowFPS = CInt(vLine(1))
            .AutoBomb = CInt(vLine(2))
            .Shot = CInt(vLine(3))
            .Bomb = CInt(vLine(4))
        End With
    End Sub
    '設定書込
    Public Sub WriteIni()
        With sConfig
            File.WriteAllLines(INI_FILE, {CStr(.ShowHit), CStr(.ShowFPS), CStr(.AutoBomb), CStr(.Shot), CStr(.Bomb)})
        End With
    End Sub
End Module
