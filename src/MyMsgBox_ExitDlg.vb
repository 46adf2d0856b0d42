''' <summary>
''' Asked when the main window is closed while logged on. SelButton: 1 log off and exit, 2 exit
''' without logging off, 0 (Cancel or the window closed) stay.
''' </summary>
Public Class MyMsgBox_ExitDlg

    Public SelButton As Integer

    Private Sub btnLogOffExit_Click(sender As Object, e As EventArgs) Handles btnLogOffExit.Click
        SelButton = 1
        Me.Close()
    End Sub

    Private Sub btnExit_Click(sender As Object, e As EventArgs) Handles btnExit.Click
        SelButton = 2
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        SelButton = 0
        Me.Close()
    End Sub
End Class
