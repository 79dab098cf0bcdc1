''' <summary>
''' Options > Proxy Details: the proxy URL, user and password that SetProxy reads from the config.
''' The password is kept encrypted with the key SetProxy decrypts it with.
''' </summary>
Public Class frmProxy
    Inherits System.Windows.Forms.Form

    Friend txtURL As New TextBox
    Friend txtUser As New TextBox
    Friend txtPassword As New TextBox
    Friend WithEvents btnOK As New Button
    Friend WithEvents btnCancel As New Button

    ''' <summary>
    ''' Builds the dialog in code: label i and box i share a row 28 pixels below the last, each box
    ''' 3 pixels higher than its label, so i = 2 puts the Password label at y 71 and its box at y
    ''' 68.
    ''' </summary>
    Public Sub New()
        Dim sLabels() As String = {"Proxy URL:", "User:", "Password:"}
        Dim oBoxes() As TextBox = {txtURL, txtUser, txtPassword}
        For i As Integer = 0 To 2
            Dim lbl As New Label
            lbl.SetBounds(12, 15 + i * 28, 80, 20)
            lbl.Text = sLabels(i)
            oBoxes(i).SetBounds(95, 12 + i * 28, 250, 20)
            Me.Controls.AddRange(New Control() {lbl, oBoxes(i)})
        Next
        txtPassword.PasswordChar = "*"c
        btnOK.SetBounds(189, 100, 75, 23)
        btnOK.Text = "OK"
        btnCancel.SetBounds(270, 100, 75, 23)
        btnCancel.Text = "Cancel"
        Me.Controls.AddRange(New Control() {btnOK, btnCancel})
        ' Enter presses OK and Esc presses Cancel, so both keys go through the click handlers
        ' below.
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.ClientSize = New Size(357, 135)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Text = "Proxy Details"
    End Sub

    Private Sub frmProxy_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The boxes start from the globals, not from the config, and the password box gets
        ' gsProxyPassword as it stands.
        txtURL.Text = gsProxyURL
        txtUser.Text = gsProxyUsername
        txtPassword.Text = gsProxyPassword
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' All three saves come before SetProxy, which reads them back, so the new settings take
        ' effect at once; URL and user are stored as typed, even when empty.
        SaveToConfig("ProxyURL", txtURL.Text)
        SaveToConfig("ProxyUser", txtUser.Text)
        SaveToConfig("ProxyPassword", EncryptString128Bit(txtPassword.Text, "PROXY_PASSWORD_KEY_PLACEHOLDER"))
        SetProxy()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Closes without saving, so the config and proxy stay as they were.
        Me.Close()
    End Sub

End Class
