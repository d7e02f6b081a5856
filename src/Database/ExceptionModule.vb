Namespace Database

Module ExceptionModule

    '========================================================================================
    ' エラー表示をするダイアログを表示するメソッド
    '
    '   [arguments]
    '             1 : エラーオブジェクト
    '========================================================================================
    Public Sub ExceptionProcess(ByVal irrEx As Exception)
        ' Shows the message, then the stack trace on a new line, in a modal error box. Nothing is
        ' logged or rethrown, so the caller carries on afterwards.
        MessageBox.Show(irrEx.Message & ControlChars.CrLf & irrEx.StackTrace, "エラー表示ダイアログ", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Module
End Namespace
