' Reads the keyboard and pad 1 together through GetJoypadInputState and turns the returned bit
' mask into a new JoyPadInfo on each call.
Imports DxLibDLL.DX

Module JoyPadModule
    Public Function Stick() As JoyPadInfo
        Dim btn As Integer
        Dim bit(7) As Integer
        ' The masks are consecutive powers of two, so trigger i is bit i+4 of the state; e.g.
        ' trigger 0 is 16 and trigger 7 is 2048.
        bit(0) = 16
        bit(1) = 32
        bit(2) = 64
        bit(3) = 128
        bit(4) = 256
        bit(5) = 512
        bit(6) = 1024
        bit(7) = 2048

        Dim i As Integer
        Dim oJoy As New JoyPadInfo()
        btn = GetJoypadInputState(DX_INPUT_KEY_PAD1)
        If (btn And PAD_INPUT_UP) Then oJoy.Up = 1 Else oJoy.Up = 0
        If (btn And PAD_INPUT_DOWN) Then oJoy.Down = 1 Else oJoy.Down = 0
        If (btn And PAD_INPUT_LEFT) Then oJoy.Left = 1 Else oJoy.Left = 0
        If (btn And PAD_INPUT_RIGHT) Then oJoy.Right = 1 Else oJoy.Right = 0
        For i = 0 To 7
            If (btn And bit(i)) Then
                oJoy.SetTrig(i, 1)
            Else
                oJoy.SetTrig(i, 0)
            End If
        Next
        If (btn And PAD_INPUT_10) Then oJoy.Start = 1 Else oJoy.Start = 0

        Return oJoy
    End Function
End Module
