''' <summary>
''' Log-off request 1002 and reply 1502, then the same teardown as a forced log-out. ExitFlag is set
''' by the exit dialog, whose choice already confirmed the log-off: it then runs at once.
''' </summary>
Public Class frmLogOff

    Public ExitFlag As Boolean

    Private Sub frmLogOff_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        lblReplyText.Text = ""
        lblReplyImage.Image = Nothing
        btnYes.Enabled = True
        If ExitFlag Then
            ExitFlag = False
            ' Posted, so the log-off starts once the dialog is up.
            Me.BeginInvoke(New MethodInvoker(AddressOf btnYes.PerformClick))
        End If
    End Sub

    ''' <summary>
    ''' The session ends here unless the server refuses; with no reply (a lost connection) it ends
    ''' on this side all the same.
    ''' </summary>
    Private Sub btnYes_Click(sender As Object, e As EventArgs) Handles btnYes.Click
        Dim ReplyArr() As Byte

        btnYes.Enabled = False
        Utility.UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Log Off Request Sent, Waiting for Reply !")
        ReplyArr = frmLogon.SendAndWait(Me, Utility.GetSendArr_New(1002), 1002, 1502)
        If ReplyArr Is Nothing OrElse Utility.UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = eFBStatus.eFBStatus_Success Then
            Start.LogOutTeardown()
            Me.Close()
        Else
            btnYes.Enabled = True
        End If
    End Sub

    Private Sub btnNo_Click(sender As Object, e As EventArgs) Handles btnNo.Click
        Me.Close()
    End Sub
End Class
