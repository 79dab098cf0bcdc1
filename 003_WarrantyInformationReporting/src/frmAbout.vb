''' <summary>
''' Help > About: product, version and maker.
''' </summary>
Public Class frmAbout
    Inherits System.Windows.Forms.Form

    Friend lblAbout As New Label
    Friend WithEvents btnOK As New Button

    Public Sub New()
        lblAbout.SetBounds(12, 12, 300, 60)
        ' The text comes from the assembly's product, version and company attributes, one to a
        ' line. Version.ToString gives all of its parts.
        lblAbout.Text = My.Application.Info.ProductName & vbCrLf & "Version: " & My.Application.Info.Version.ToString & vbCrLf & My.Application.Info.CompanyName
        btnOK.SetBounds(237, 80, 75, 23)
        btnOK.Text = "OK"
        Me.Controls.AddRange(New Control() {lblAbout, btnOK})
        ' AcceptButton lets Enter close the window through btnOK_Click.
        Me.AcceptButton = btnOK
        Me.ClientSize = New Size(324, 115)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "About Warranty Information Reporting"
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

End Class
