Namespace Database
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class PreviewForm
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
        Me.SheetTabs = New System.Windows.Forms.TabControl()
        Me.SuspendLayout()
        '
        'SheetTabs
        '
        Me.SheetTabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SheetTabs.Location = New System.Drawing.Point(0, 0)
        Me.SheetTabs.Name = "tabSheet"
        Me.SheetTabs.SelectedIndex = 0
        Me.SheetTabs.Size = New System.Drawing.Size(784, 462)
        Me.SheetTabs.TabIndex = 0
        '
        'PreviewForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(784, 462)
        Me.Controls.Add(Me.SheetTabs)
        Me.Name = "frmPreview"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "プレビュー"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SheetTabs As System.Windows.Forms.TabControl

End Class
End Namespace
