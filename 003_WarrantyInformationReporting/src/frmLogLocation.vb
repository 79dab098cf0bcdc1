''' <summary>
''' Shows the current log file path in a label, which opens that file when clicked.
''' </summary>
Public Class frmLogLocation

    Private Sub frmLogLocation_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        lblLog.Text = GlobalVariables.gsLogFileName
    End Sub

    Private Sub btnClose_Click(sender As System.Object, e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub lblLog_Click(sender As System.Object, e As System.EventArgs) Handles lblLog.Click
        ' The shell opens the path with the program registered for its file type.
        Process.Start(lblLog.Text)
    End Sub
End Class
