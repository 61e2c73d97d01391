<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkShowHit = New System.Windows.Forms.CheckBox()
        Me.chkShowFPS = New System.Windows.Forms.CheckBox()
        Me.chkAutoBomb = New System.Windows.Forms.CheckBox()
        Me.lblShot = New System.Windows.Forms.Label()
        Me.cmbShot = New System.Windows.Forms.ComboBox()
        Me.lblBomb = New System.Windows.Forms.Label()
        Me.cmbBomb = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'chkShowHit
        '
        Me.chkShowHit.Location = New System.Drawing.Point(23, 15)
        Me.chkShowHit.Name = "chkShowHit"
        Me.chkShowHit.Size = New System.Drawing.Size(200, 20)
        Me.chkShowHit.TabIndex = 0
        Me.chkShowHit.Text = "当たり判定を表示"
        '
        'chkShowFPS
        '
        Me.chkShowFPS.Location = New System.Drawing.Point(23, 40)
        Me.chkShowFPS.Name = "chkShowFPS"
        Me.chkShowFPS.Size = New System.Drawing.Size(200, 20)
        Me.chkShowFPS.TabIndex = 1
        Me.chkShowFPS.Text = "FPSを表示"
        '
        'chkAutoBomb
        '
        Me.chkAutoBomb.Location = New System.Drawing.Point(23, 65)
        Me.chkAutoBomb.Name = "chkAutoBomb"
        Me.chkAutoBomb.Size = New System.Drawing.Size(200, 20)
        Me.chkAutoBomb.TabIndex = 2
        Me.chkAutoBomb.Text = "オートボム"
        '
        'lblShot
        '
        Me.lblShot.Location = New System.Drawing.Point(23, 98)
        Me.lblShot.Name = "lblShot"
        Me.lblShot.Size = New System.Drawing.Size(80, 20)
        Me.lblShot.Text = "ショット"
        '
        'cmbShot
        '
        Me.cmbShot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbShot.Items.AddRange(New Object() {"0:Z", "1:X", "2:C", "3:A", "4:S", "5:D", "6:Q", "7:W"})
        Me.cmbShot.Location = New System.Drawing.Point(110, 95)
        Me.cmbShot.Name = "cmbShot"
        Me.cmbShot.Size = New System.Drawing.Size(100, 20)
        Me.cmbShot.TabIndex = 3
        '
        'lblBomb
        '
        Me.lblBomb.Location = New System.Drawing.Point(23, 128)
        Me.lblBomb.Name = "lblBomb"
        Me.lblBomb.Size = New System.Drawing.Size(80, 20)
        Me.lblBomb.Text = "ボム"
        '
        'cmbBomb
        '
        Me.cmbBomb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBomb.Items.AddRange(New Object() {"0:Z", "1:X", "2:C", "3:A", "4:S", "5:D", "6:Q", "7:W"})
        Me.cmbBomb.Location = New System.Drawing.Point(110, 125)
        Me.cmbBomb.Name = "cmbBomb"
        Me.cmbBomb.Size = New System.Drawing.Size(100, 20)
        Me.cmbBomb.TabIndex = 4
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(23, 165)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(135, 165)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmConfig
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(234, 205)
        Me.Controls.Add(Me.chkShowHit)
        Me.Controls.Add(Me.chkShowFPS)
        Me.Controls.Add(Me.chkAutoBomb)
        Me.Controls.Add(Me.lblShot)
        Me.Controls.Add(Me.cmbShot)
        Me.Controls.Add(Me.lblBomb)
        Me.Controls.Add(Me.cmbBomb)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfig"
        Me.Text = "コンフィグ"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents chkShowHit As CheckBox
    Friend WithEvents chkShowFPS As CheckBox
    Friend WithEvents chkAutoBomb As CheckBox
    Friend WithEvents lblShot As Label
    Friend WithEvents cmbShot As ComboBox
    Friend WithEvents lblBomb As Label
    Friend WithEvents cmbBomb As ComboBox
    Friend WithEvents btnOK As Button
    Friend WithEvents btnCancel As Button
End Class
