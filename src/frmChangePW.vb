''' <summary>
''' Change-password request 1003 (old @70, new @90, 20 each) and its reply 1103, shown below the
''' fields. MenuFlag is True when opened from the menu; otherwise the change is required, and Cancel
''' is enabled only once it succeeded.
''' </summary>
Public Class frmChangePW

    ''' <summary>
    ''' The caller sets this before showing the form, and it decides whether Cancel is available.
    ''' </summary>
    Public MenuFlag As Boolean

    ''' <summary>
    ''' The fields are cleared on every show, so a reopened form never keeps an earlier password.
    ''' </summary>
    Private Sub frmChangePW_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        txtOldPW.Text = ""
        txtNewPW.Text = ""
        txtConfirmPW.Text = ""
        lblReplyText.Text = ""
        lblReplyImage.Image = Nothing
        ' When the change is required, Cancel stays disabled until a successful reply enables it.
        btnCancel.Enabled = MenuFlag
        txtOldPW.Select()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim ReqArr(), ReplyArr() As Byte

        If txtOldPW.Text = "" Or txtNewPW.Text = "" Then
            MsgBox("Please enter the old and the new Password.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If txtNewPW.Text <> txtConfirmPW.Text Then
            MsgBox("The new Password and its confirmation differ.", MsgBoxStyle.Exclamation)
            txtConfirmPW.Select()
            Exit Sub
        End If
        ReqArr = Utility.GetSendArr_New(1003)
        ' Both passwords go into fixed 20-byte fields, the old one at offset 70 and the new one at
        ' 90.
        Array.Copy(System.Text.Encoding.UTF8.GetBytes(Utility.PadR(txtOldPW.Text, 20)), 0, ReqArr, 70, 20)
        Array.Copy(System.Text.Encoding.UTF8.GetBytes(Utility.PadR(txtNewPW.Text, 20)), 0, ReqArr, 90, 20)
        ' OK is disabled while waiting so the request cannot be sent twice. It is enabled again
        ' whatever the outcome.
        btnOK.Enabled = False
        Utility.UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Change Password Request Sent, Waiting for Reply !")
        ReplyArr = frmLogon.SendAndWait(Me, ReqArr, 1003, 1103)
        If ReplyArr Is Nothing Then
            Utility.UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "No Reply from the Server, Try Again !")
        ElseIf Utility.UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = eFBStatus.eFBStatus_Success Then
            frmLogon.LogOnPwd = txtNewPW.Text
            btnCancel.Enabled = True
        End If
        btnOK.Enabled = True
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
