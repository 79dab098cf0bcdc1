''' <summary>
''' Shown by Main while the program starts; frmMain_Load hides it.
''' </summary>
Public Class frmSplash
    Inherits System.Windows.Forms.Form

    Private lblTitle As New Label

    Public Sub New()
        ' The label fills the form, so the two-line title stays centred in the 360 by 120 client
        ' area.
        lblTitle.Dock = DockStyle.Fill
        lblTitle.TextAlign = ContentAlignment.MiddleCenter
        lblTitle.Font = New Font("Microsoft Sans Serif", 12.0!, FontStyle.Bold)
        lblTitle.Text = "Warranty Information Reporting v3.5" & vbCrLf & "Loading..."
        Me.Controls.Add(lblTitle)
        Me.ClientSize = New Size(360, 120)
        ' No border or taskbar button: the form shows only as the centred title.
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ShowInTaskbar = False
        Me.Text = "Warranty Information Reporting v3.5"
    End Sub

End Class
