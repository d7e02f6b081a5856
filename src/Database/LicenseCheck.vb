Imports System
Imports System.Security.Cryptography
Namespace Database

Module LicenseCheck

#Region "汎用チェック"
    ''' <summary>
    ''' Queries WMI for adapter configurations that report a MAC address and builds the result from
    ''' the first non-blank one, e.g. "00:1A:2B:3C:4D:5E" becomes "001A2B3C4D5E". On any failure the
    ''' error goes to ExceptionProcess and the result is whatever had been assigned before the
    ''' failure, starting from empty.
    ''' </summary>
    Function GetMacAddress() As String
        Dim pQuery As Management.ManagementObjectSearcher
        Dim pMoc As Management.ManagementObjectCollection
        Dim pMo As Management.ManagementObject

        Try
            GetMacAddress = String.Empty

            'WMIを使用してMACアドレスを取得する
            pQuery = New Management.ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration WHERE MACAddress is not null")

            pMoc = pQuery.Get()

            GetMacAddress = String.Empty

            '取得できるのはイーサネットアダプタのMACアドレス、IPアドレスなど
            For Each pMo In pMoc
                ' Appends rather than assigns, so blank values seen before the first non-blank one
                ' are carried into the result.
                GetMacAddress &= pMo("MacAddress")
                If Trim(GetMacAddress) <> String.Empty Then
                    Exit For
                End If
            Next

            ' Strips colons and spaces so that only the hex digits remain for ValidateLicense to
            ' work on.
            GetMacAddress = Replace(Replace(GetMacAddress, ":", ""), " ", "")
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Function

    ''' <summary>
    ''' Turns the MAC into a 15-digit number, scales it, and returns True only when pLicense is
    ''' exactly that number as text. An empty MAC returns False with no message.
    ''' </summary>
    Function ValidateLicense(ByVal pLicense As String, ByVal pFlg As Boolean) As Boolean
        Dim pMac As String

        Try
            ValidateLicense = False

            pMac = GetMacAddress()

            If pMac <> String.Empty Then
                ' Pads a short MAC with '4' to 15 characters, e.g. the 12-character "001A2B3C4D5E"
                ' becomes "001A2B3C4D5E444". A longer value is not cut here, and only its first 15
                ' characters are used below.
                If pMac.Length < 15 Then
                    pMac = pMac & Replace(Space(15), " ", "4")
                    pMac = pMac.Substring(0, 15)
                End If
                ' Maps each uppercase letter to a digit so that CDec can parse the string. A
                ' lowercase letter is left unchanged, so CDec throws and the Catch returns False.
                pMac = Replace(pMac, "A", "4")
                pMac = Replace(pMac, "B", "5")
                pMac = Replace(pMac, "C", "7")
                pMac = Replace(pMac, "D", "3")
                pMac = Replace(pMac, "E", "1")
                pMac = Replace(pMac, "F", "0")
                pMac = Replace(pMac, "G", "8")
                pMac = Replace(pMac, "H", "6")
                pMac = Replace(pMac, "I", "4")
                pMac = Replace(pMac, "J", "2")
                pMac = Replace(pMac, "K", "9")
                pMac = Replace(pMac, "L", "8")
                pMac = Replace(pMac, "M", "6")
                pMac = Replace(pMac, "N", "6")
                pMac = Replace(pMac, "O", "5")
                pMac = Replace(pMac, "P", "8")
                pMac = Replace(pMac, "Q", "3")
                pMac = Replace(pMac, "R", "2")
                pMac = Replace(pMac, "S", "4")
                pMac = Replace(pMac, "T", "5")
                pMac = Replace(pMac, "U", "6")
                pMac = Replace(pMac, "V", "7")
                pMac = Replace(pMac, "W", "3")
                pMac = Replace(pMac, "X", "2")
                pMac = Replace(pMac, "Y", "9")
                pMac = Replace(pMac, "Z", "3")
                ' Multiplies in Decimal by three constants in turn and drops the fraction with
                ' Fix. The match is exact, so a trailing newline or space in the license text
                ' makes it fail.
                If pLicense = CStr(Fix(CDec(CDec(CDec(CDec(pMac.Substring(0, 15)) * 4.47869) * 5.4103) * 7.7486))) Then

                    Return True
                End If

            End If
        Catch ex As Exception
            ' Any exception here, including WMI or parse errors, shows this message and falls
            ' through to return False.
            MessageBox.Show("管理者権限ユーザーで実行して下さい", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reads "ULicense" from the startup folder as Shift-JIS. If the file is missing or fails
    ''' ValidateLicense, LicenseForm is shown modally with empty text and then disposed.
    ''' </summary>
    Public Sub CheckLicenseFile()
        Dim pLicenseFile As String
        Dim pMessage As String

        Dim pFrmLicense As LicenseForm

        Try
            pMessage = String.Empty

            pLicenseFile = Application.StartupPath

            If Right(Application.StartupPath, 1) <> "\" Then
                pLicenseFile &= "\"
            End If

            'ライセンスファイル判定
            If My.Computer.FileSystem.FileExists(pLicenseFile & "ULicense") = False Then

                pFrmLicense = New LicenseForm
                With pFrmLicense
                    .LicenseText = pMessage
                    .ShowDialog()
                    .Dispose()
                End With
            Else
                'licenseファイルのチェック
                If ValidateLicense(My.Computer.FileSystem.ReadAllText(pLicenseFile & "ULicense", System.Text.Encoding.GetEncoding("Shift-Jis")), False) = False Then
                    'フォームLicence
                    pFrmLicense = New LicenseForm
                    With pFrmLicense
                        .LicenseText = pMessage
                        .ShowDialog()
                        .Dispose()
                    End With
                Else
                    ' The license is valid, so no form is shown.
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            ExceptionProcess(ex)
        End Try
    End Sub

#End Region
End Module
End Namespace
