''' <summary>
''' Covers the screen until the trader's log-on password is typed again (compared with the one kept
''' in memory by frmLogon). Unlocking restarts the auto-lock time.
''' </summary>
Public Class frmLockWS

    Private UnlockFlag As Boolean

    Private Sub frmLockWS_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Me.Bounds = Screen.PrimaryScreen.Bounds
        UnlockFlag = False
        lblTrader.Text = "Locked by " & MemberCd & " / " & TraderCd
        txtPassword.Text = ""
        lblReplyText.Text = ""
        txtPassword.Select()
    End Sub

    Private Sub btnUnlock_Click(sender As Object, e As EventArgs) Handles btnUnlock.Click
        If txtPassword.Text = frmLogon.LogOnPwd Then
            UnlockFlag = True
            Start.ALOStartTime = Now
            Start.ALOFlag = True
            Me.Close()
        Else
            lblReplyText.Text = "Invalid Password !"
            txtPassword.SelectAll()
        End If
    End Sub

    ''' <summary>Only the password, or the program's own exit, closes it.</summary>
    Private Sub frmLockWS_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If Not UnlockFlag And e.CloseReason = CloseReason.UserClosing Then e.Cancel = True
    End Sub
End Class
