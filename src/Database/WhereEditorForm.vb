Namespace Database
''' <summary>
''' SQL editor opened from the zoom button of a TableGrid row. CancelFlg stays True unless OK is
''' pressed, so closing the window keeps the row's SQL.
''' </summary>
Public Class WhereEditorForm

    Public StrSql As String
    Public CancelFlg As Boolean = True

    Private Sub WhereEditorForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SqlBox.Text = StrSql
        SqlBox.SelectionStart = 0
    End Sub

    Private Sub OkButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OkButton.Click
        StrSql = SqlBox.Text
        CancelFlg = False
        Me.Close()
    End Sub

    Private Sub CancelDialogButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelDialogButton.Click
        CancelFlg = True
        Me.Close()
    End Sub
End Class

End Namespace
