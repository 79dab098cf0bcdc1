''' <summary>
''' The uninstaller's window: what to remove, the Uninstall button and the progress bar that
''' DeleteReports steps.
''' </summary>
Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All three boxes start checked, so by default everything is removed. Their states are read
    ''' only when Uninstall is clicked.
    ''' </summary>
    Friend chkInventory As New CheckBox With {.Text = "Inventory class", .Checked = True}
    Friend chkReports As New CheckBox With {.Text = "Reports", .Checked = True}
    Friend chkPkg As New CheckBox With {.Text = "Package", .Checked = True}
    Friend prgUninstall As New ProgressBar
    Friend WithEvents btnUninstall As New Button With {.Text = "Uninstall"}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel"}

    Public Sub New()
        chkInventory.SetBounds(12, 12, 260, 20)
        chkReports.SetBounds(12, 36, 260, 20)
        chkPkg.SetBounds(12, 60, 260, 20)
        prgUninstall.SetBounds(12, 90, 260, 20)
        btnUninstall.SetBounds(116, 120, 75, 23)
        btnCancel.SetBounds(197, 120, 75, 23)
        ' The bounds are fixed pixels. Cancel's right edge is 197+75=272, and with a 12-pixel
        ' margin that gives the 284 width. Its bottom is 120+23=143, and with the margin that
        ' gives the 155 height.
        Me.Controls.AddRange(New Control() {chkInventory, chkReports, chkPkg, prgUninstall, btnUninstall, btnCancel})
        Me.ClientSize = New Size(284, 155)
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Warranty Information Reporting v3.5 Uninstall"
    End Sub

    ''' <summary>
    ''' The checkbox choices are copied into the shared flags first, because Uninstall.Uninstall
    ''' runs synchronously in this handler.
    ''' </summary>
    Private Sub btnUninstall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUninstall.Click
        gbUninstallInventory = chkInventory.Checked
        gbUninstallReports = chkReports.Checked
        gbUninstallPkg = chkPkg.Checked
        Uninstall.Uninstall()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

End Class
