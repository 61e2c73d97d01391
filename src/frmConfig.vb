''' <summary>
''' A settings dialog that mirrors sConfig. Each time it becomes visible, its boxes are loaded from
''' sConfig; OK copies them back and saves them with WriteIni. Check boxes map to 1 or 0, and the
''' combo indices are the trigger numbers.
''' </summary>
Public Class frmConfig

    ' The dialog is shown again and again, so it reads sConfig each time it appears.
    Private Sub frmConfig_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Not Visible Then Exit Sub
        chkShowHit.Checked = (sConfig.ShowHit = 1)
        chkShowFPS.Checked = (sConfig.ShowFPS = 1)
        chkAutoBomb.Checked = (sConfig.AutoBomb = 1)
        cmbShot.SelectedIndex = sConfig.Shot
        cmbBomb.SelectedIndex = sConfig.Bomb
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        With sConfig
            .ShowHit = If(chkShowHit.Checked, 1, 0)
            .ShowFPS = If(chkShowFPS.Checked, 1, 0)
            .AutoBomb = If(chkAutoBomb.Checked, 1, 0)
            .Shot = cmbShot.SelectedIndex
            .Bomb = cmbBomb.SelectedIndex
        End With
        Call WriteIni()
    End Sub
End Class
