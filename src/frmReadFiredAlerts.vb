''' <summary>
''' Shows FiredAlert.txt: one line per alert fired this run (Utility.FiredAlertWriteToFile), newest
''' last.
''' </summary>
Public Class frmReadFiredAlerts

    Private Sub frmReadFiredAlerts_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The file is re-read each time the window is shown, so a reopened window includes alerts
        ' fired since.
        If Me.Visible Then btnRefresh_Click(sender, e)
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        If My.Computer.FileSystem.FileExists(PathStr & "\FiredAlert.txt") Then
            txtFiredAlerts.Text = My.Computer.FileSystem.ReadAllText(PathStr & "\FiredAlert.txt")
        Else
            txtFiredAlerts.Text = ""
        End If
        ' Moving the caret to the end scrolls the last line, the newest alert, into view.
        txtFiredAlerts.SelectionStart = txtFiredAlerts.TextLength
        txtFiredAlerts.ScrollToCaret()
    End Sub

End Class
