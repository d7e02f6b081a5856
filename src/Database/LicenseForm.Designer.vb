Namespace Database
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class LicenseForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LicenseLabel = New System.Windows.Forms.Label()
        Me.LicenseBox = New System.Windows.Forms.TextBox()
        Me.RegisterButton = New System.Windows.Forms.Button()
        Me.CancelDialogButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LicenseLabel
        '
        Me.LicenseLabel.AutoSize = True
        Me.LicenseLabel.Location = New System.Drawing.Point(12, 15)
        Me.LicenseLabel.Name = "lblLicense"
        Me.LicenseLabel.Size = New System.Drawing.Size(77, 12)
        Me.LicenseLabel.TabIndex = 0
        Me.LicenseLabel.Text = "ライセンスキー"
        '
        'LicenseBox
        '
        Me.LicenseBox.Location = New System.Drawing.Point(100, 12)
        Me.LicenseBox.Name = "txtLicense"
        Me.LicenseBox.Size = New System.Drawing.Size(260, 19)
        Me.LicenseBox.TabIndex = 1
        '
        'RegisterButton
        '
        Me.RegisterButton.Location = New System.Drawing.Point(186, 44)
        Me.RegisterButton.Name = "btnRegist"
        Me.RegisterButton.Size = New System.Drawing.Size(84, 30)
        Me.RegisterButton.TabIndex = 2
        Me.RegisterButton.Text = "登録"
        Me.RegisterButton.UseVisualStyleBackColor = True
        '
        'CancelDialogButton
        '
        Me.CancelDialogButton.Location = New System.Drawing.Point(276, 44)
        Me.CancelDialogButton.Name = "btnCancel"
        Me.CancelDialogButton.Size = New System.Drawing.Size(84, 30)
        Me.CancelDialogButton.TabIndex = 3
        Me.CancelDialogButton.Text = "キャンセル"
        Me.CancelDialogButton.UseVisualStyleBackColor = True
        '
        'LicenseForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 86)
        Me.Controls.Add(Me.CancelDialogButton)
        Me.Controls.Add(Me.RegisterButton)
        Me.Controls.Add(Me.LicenseBox)
        Me.Controls.Add(Me.LicenseLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLicense"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ライセンス登録"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LicenseLabel As System.Windows.Forms.Label
    Friend WithEvents LicenseBox As System.Windows.Forms.TextBox
    Friend WithEvents RegisterButton As System.Windows.Forms.Button
    Friend WithEvents CancelDialogButton As System.Windows.Forms.Button

End Class
End Namespace
