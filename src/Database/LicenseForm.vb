Namespace Database
''' <summary>
''' Licence registration, shown by CheckLicenseFile when ULicense is missing or does not validate.
''' A valid key is written to ULicense beside the program; closing without one ends the program.
''' </summary>
Public Class LicenseForm

    Public LicenseText As String
    ''' <summary>
    ''' True once a valid key has been written to ULicense.
    ''' </summary>
    Private blRegistered As Boolean

    Private Sub LicenseForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LicenseBox.Text = LicenseText
    End Sub

    Private Sub RegisterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterButton.Click

        Dim strLicenseFile As String

        If ValidateLicense(Trim(LicenseBox.Text), True) = False Then
            MessageBox.Show("ライセンスキーが正しくありません", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        ' Same path and encoding as CheckLicenseFile reads.
        strLicenseFile = Application.StartupPath
        If Strings.Right(strLicenseFile, 1) <> "\" Then strLicenseFile &= "\"
        My.Computer.FileSystem.WriteAllText(strLicenseFile & "ULicense", Trim(LicenseBox.Text), False, System.Text.Encoding.GetEncoding("Shift-Jis"))

        blRegistered = True
        Me.Close()

    End Sub

    Private Sub CancelDialogButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelDialogButton.Click
        Me.Close()
    End Sub

    Private Sub LicenseForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' No job runs without a licence.
        If blRegistered = False Then End
    End Sub
End Class

End Namespace
