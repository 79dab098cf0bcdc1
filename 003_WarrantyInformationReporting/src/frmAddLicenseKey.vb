''' <summary>
''' Lets the user pick a .lic file, then parses it for a license key and company name, which it
''' stores in shared globals and in config. Browse puts the chosen path in the text box. OK copies
''' that path to gsLicFile before ReadLicenseFile reads it, then closes the form whatever the
''' result.
''' </summary>
Public Class frmAddLicenseKey

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBrowse.Click

        Dim sFN As String
        Dim frmDialog As New OpenFileDialog

        frmDialog.Title = "Select the .Lic file the contains the License Key."
        frmDialog.FileName = "Warranty.lic"
        frmDialog.Filter = "(*.lic)|*.lic"

        If (frmDialog.ShowDialog() = DialogResult.OK) Then
            sFN = frmDialog.FileName
            If (My.Computer.FileSystem.FileExists(sFN) = True) Then
                txtLK.Text = sFN
            End If
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        gsLicFile = txtLK.Text
        ReadLicenseFile()
        Close()
    End Sub

    Private Function ReadLicenseFile() As Boolean

        Dim sText As String
        Dim iLoc As Integer
        Dim iPos As Integer

        Try

            sText = My.Computer.FileSystem.ReadAllText(gsLicFile)

            iLoc = sText.IndexOf("LicenseKey")

            ' The marker must come after position 0, because company text is expected before it;
            ' if the marker is missing or at the start, nothing is saved.
            If (iLoc > 0) Then

                Dim sLK As String = sText.Substring(iLoc)
                iPos = sLK.IndexOf(":")
                ' The key is the trimmed text after the first colon that follows the marker.
                gsLicenseKey = sLK.Substring(iPos + 1).Trim

                'Get Company
                sText = sText.Substring(0, iLoc - 1)
                ' For "Company: Acme" + CRLF + "LicenseKey: X", cutting drops the character before
                ' the marker, and the text after the first colon trims to "Acme".
                iPos = sText.IndexOf(":")
                sText = sText.Substring(iPos + 1)
                gsCompanyName = sText.Trim
                SaveToConfig("LicenseKey", gsLicenseKey)
                SaveToConfig("CompanyName", gsCompanyName)

            End If

        Catch ex As Exception
            ' Any read or parse failure is logged, and the function returns False.
            AddLine("License Key File is incorrect", 3)
            Return False
        End Try

    End Function

End Class
