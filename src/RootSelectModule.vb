' Runs a three-entry difficulty menu. A caller calls SelectInit once and then SelectMain every
' frame. SelectInit starts the looping select sound and resets the choice to the first entry. Each
' SelectMain draws the menu first and reads the pad afterwards, so a change shows on the next
' frame. Up and Down move vSel with wrap-around. Trigger 0 stops the sound, copies vSel into
' vStage and sets Func to 250.
Imports DxLibDLL.DX

Module RootSelectModule

    Private Const SELECT_EASY As Integer = 0
    Private Const SELECT_NORM As Integer = 1
    Private Const SELECT_HARD As Integer = 2
    Private vSel As Integer

    ''' <summary>
    ''' Edge latches: 1 after a move while the direction is still held, back to 0 on release, so
    ''' holding Up moves one step only.
    ''' </summary>
    Private vPushUp As Integer
    Private vPushDown As Integer

    ''' <summary>
    ''' —v‘ð‘ðˆ‰Šú‰»
    ''' </summary>
    Public Sub SelectInit()
        PlaySoundMem(ValiableAndConstModule.hSSelect, DX_PLAYTYPE_LOOP)
        vSel = SELECT_EASY
    End Sub

    ''' <summary>
    ''' —v‘ð‘ðˆƒƒCƒ“
    ''' </summary>
    Public Sub SelectMain()

        SelectDraw()
        SelectInput()

    End Sub

    ''' <summary>
    ''' —v‘ð‘ðˆ•`‰æ
    ''' </summary>
    Public Sub SelectDraw()

        ' Entry i uses frame vSelImage(i) of hSelection, 1 for the chosen entry and 0 for the
        ' others.
        Dim vSelImage(2) As Integer


        DrawGraph(160, 0, ValiableAndConstModule.hSelectBack, 0)
        Select Case vSel
            Case SELECT_EASY
                vSelImage(SELECT_EASY) = 1
                vSelImage(SELECT_NORM) = 0
                vSelImage(SELECT_HARD) = 0
            Case SELECT_NORM
                vSelImage(SELECT_EASY) = 0
                vSelImage(SELECT_NORM) = 1
                vSelImage(SELECT_HARD) = 0
            Case SELECT_HARD
                vSelImage(SELECT_EASY) = 0
                vSelImage(SELECT_NORM) = 0
                vSelImage(SELECT_HARD) = 1
        End Select

        For vCnt As Integer = SELECT_EASY To SELECT_HARD
            ' Entries sit 150 pixels apart from y 55, at 55, 205 and 355.
            DrawGraph(160, 55 + vCnt * 150, ValiableAndConstModule.hSelection(vCnt, vSelImage(vCnt)), 0)
        Next

    End Sub

    ''' <summary>
    ''' —v‘ð‘ðˆ“ü—Í
    ''' </summary>
    Public Sub SelectInput()

        Dim vJoy As JoyPadInfo = JoyPadModule.Stick()


        If vJoy.Up = 1 Then
            If vPushUp = 0 Then
                vSel -= 1
                ' Up on the first entry wraps to the last.
                If vSel < SELECT_EASY Then
                    vSel = SELECT_HARD
                End If
                vPushUp = 1
            End If
        Else
            vPushUp = 0
        End If

        If vJoy.Down = 1 Then
            If vPushDown = 0 Then
                vSel += 1
                If vSel > SELECT_HARD Then
                    vSel = SELECT_EASY
                End If
                vPushDown = 1
            End If
        Else
            vPushDown = 0
        End If

        If vJoy.GetTrig(0) = 1 Then
            StopSoundMem(ValiableAndConstModule.hSSelect)
            ValiableAndConstModule.vStage = vSel
            ValiableAndConstModule.Func = 250
        End If

    End Sub

End Module
