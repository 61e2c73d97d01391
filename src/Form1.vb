''' <summary>
''' Launcher form: the two start buttons set WindowMode (1 windowed, 0 full screen) before calling
''' MainModule.Main, and the third opens the config dialog. Loading sets the title and reads
''' onesute.ini when present.
''' </summary>
Public Class Form1

    Private Sub btnWindow_Click(sender As Object, e As EventArgs) Handles btnWindow.Click
        WindowMode = 1
        Call MainModule.Main()
    End Sub

    Private Sub btnFullScreen_Click(sender As Object, e As EventArgs) Handles btnFullScreen.Click
        WindowMode = 0
        Call MainModule.Main()
    End Sub

    Private Sub btnConfig_Click(sender As Object, e As EventArgs) Handles btnConfig.Click
        frmConfig.ShowDialog()
    End Sub


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        sTitle = "OneSute"
        If IniExists("onesute.ini") = 1 Then
            Call ReadIni()
        Else
            ' Without the ini file, hit display, FPS display and AutoBomb start at 0.
            With sConfig

                .ShowHit = 0
                .ShowFPS = 0
                .AutoBomb = 0
                .Shot = 0
                .Bomb = 1
            End With

        End If
    End Sub
End Class
