Public Class frmLogon

    ''' <summary>
    ''' The password typed at the last successful log-on (or set by frmChangePW), kept in memory so
    ''' that frmLockWS can unlock the workstation.
    ''' </summary>
    Friend Shared LogOnPwd As String = ""

    ''' <summary>Seconds to wait for the port allocation and for a reply.</summary>
    Private Const ReplyTimeOut As Integer = 30

    ''' <summary>
    ''' Sends one request on behalf of Frm and waits for its reply the way the download and query
    ''' forms do: the bridge puts the reply in Frm.Tag, and the Button put there first marks "not
    ''' yet". Returns Nothing when the request could not be sent or no reply came in time.
    ''' </summary>
    Friend Shared Function SendAndWait(ByVal Frm As Form, ByVal ReqArr() As Byte, ByVal ReqId As Integer, ByVal ReplyId As Integer) As Byte()
        Dim WaitTill As Date

        SendAndWait = Nothing
        Frm.Tag = New Windows.Forms.Button
        Init.SocketRcvArr = New Byte() {}
        If Init.NIML_MsgBridge.DispatchMsg(ReqArr, ReqId, ReplyId, Frm, False, True) = ReqArr.Length Then
            WaitTill = Now.AddSeconds(ReplyTimeOut)
            Do While Not Frm.Tag.GetType.IsArray And Now < WaitTill
                System.Windows.Forms.Application.DoEvents()
            Loop
            If Frm.Tag.GetType.IsArray Then SendAndWait = DirectCast(Frm.Tag, Byte())
        End If
        Init.NIML_MsgBridge.RemoveMsgNode(ReplyId)
    End Function

    ''' <summary>
    ''' The default instance is shown again after every log-off, so the fields are reset each time
    ''' it becomes visible; the ids default to the ones in DefSet.xml.
    ''' </summary>
    Private Sub frmLogon_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        If txtMemberId.Text = "" Then txtMemberId.Text = IIf(ServerType = eCurrEvnt.PRODUCTION_SERVER, Def_Trad_Mem_Id, TDef_Trad_Mem_Id)
        If txtTraderId.Text = "" Then txtTraderId.Text = IIf(ServerType = eCurrEvnt.PRODUCTION_SERVER, Def_Trade_Id, TDef_Trade_Id)
        txtPassword.Text = ""
        lblReplyText.Text = ""
        lblReplyImage.Image = Nothing
        btnLogOn.Enabled = True
        txtPassword.Select()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Port allocation, connection, log-on request 1001 and reply 1501. On success the session
    ''' state is set, the local data file is rolled over and the download runs; a refused log-on
    ''' shows the server's text here, disconnects and stays logged off.
    ''' </summary>
    Private Sub btnLogOn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogOn.Click
        Dim ReqArr(), ReplyArr() As Byte
        Dim WaitTill As Date

        If txtMemberId.Text.Trim = "" Then
            MsgBox("Please enter the Member Id.", MsgBoxStyle.Exclamation)
            txtMemberId.Select()
            Exit Sub
        End If
        If txtTraderId.Text.Trim = "" Then
            MsgBox("Please enter the Trader Id.", MsgBoxStyle.Exclamation)
            txtTraderId.Select()
            Exit Sub
        End If
        If txtPassword.Text = "" Then
            MsgBox("Please enter the Password.", MsgBoxStyle.Exclamation)
            txtPassword.Select()
            Exit Sub
        End If
        btnLogOn.Enabled = False
        ' The allocator request and every request header carry these.
        MemberCd = txtMemberId.Text.Trim
        TraderCd = txtTraderId.Text.Trim

        Utility.UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Connecting to the Central Trading Server...")
        If Start.OpenPMBConnection() Then
            WaitTill = Now.AddSeconds(ReplyTimeOut)
            Do While Not IEC_LUServiceReqFlag And Now < WaitTill
                System.Windows.Forms.Application.DoEvents()
            Loop
        End If
        If Not IEC_LUServiceReqFlag Then
            Utility.UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Connection to CTS Failed, Try Again !")
            btnLogOn.Enabled = True
            Exit Sub
        End If
        If Not Start.ConnectTCP() Then
            Utility.UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Connection to the Trading Server Failed, Try Again !")
            btnLogOn.Enabled = True
            Exit Sub
        End If

        ReqArr = Utility.GetSendArr_New(1001)
        Array.Copy(System.Text.Encoding.UTF8.GetBytes(Utility.PadR(MemberCd, 10)), 0, ReqArr, 70, 10)
        Array.Copy(System.Text.Encoding.UTF8.GetBytes(Utility.PadR(TraderCd, 10)), 0, ReqArr, 80, 10)
        Array.Copy(System.Text.Encoding.UTF8.GetBytes(Utility.PadR(txtPassword.Text, 20)), 0, ReqArr, 90, 20)
        Array.Copy(System.Text.Encoding.UTF8.GetBytes(Utility.PadR(VersionId, 10)), 0, ReqArr, 110, 10)
        Utility.UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Log On Request Sent, Waiting for Reply !")
        ReplyArr = SendAndWait(Me, ReqArr, 1001, 1501)
        If ReplyArr Is Nothing Then
            Utility.UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "No Reply from the Server, Try Again !")
        End If
        If ReplyArr Is Nothing OrElse Utility.UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) <> eFBStatus.eFBStatus_Success Then
            NIML_MsgBridge.StopMsgBridge()
            NIML_MsgBridge.DisConnectAll()
            ConnStatus = eConnStatus.NO_STATUS
            Start.UpdtConnStatus()
            btnLogOn.Enabled = True
            Exit Sub
        End If

        ' Reply 1501: trader status @230, dealer type @231, session @235, packed server date-time
        ' @239, message of the day @247, older-version flag @397, custodian flag @401.
        LogOnPwd = txtPassword.Text
        LogOnStatus = eLogOnStatus.LOGGED_ON
        TraderStatus = Chr(ReplyArr(230))
        Start.UpdtTraderStatus()
        DealerType = Utility.GetNumber(ReplyArr, 231, 4)
        CurrSess = Utility.GetNumber(ReplyArr, 235, 4)
        Start.tsslSession.Text = Utility.GetSession(CurrSess)
        ServerDateAndTime = DateTime.ParseExact(Utility.GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 239, 8), True), "dd-MM-yyyy HH:mm:ss", Nothing)
        ServerDate = ServerDateAndTime.Date
        ServerTime = ServerDateAndTime.ToString("HH:mm:ss")
        Start.tsslTime.Text = ServerDateAndTime.ToString("HH:mm")
        ' The first tick comes at the next full minute, then every minute.
        Start.tmrServerTime.Interval = (60 - ServerDateAndTime.Second) * 1000
        Start.tmrServerTime.Enabled = True
        MsgOftheDay = System.Text.Encoding.UTF8.GetString(ReplyArr, 247, 150).Trim
        CustodianFlag = (Chr(ReplyArr(401)) = "Y")
        Start.tslEnv.Text = IIf(ServerType = eCurrEvnt.PRODUCTION_SERVER, "Prod", "Test")
        Start.ALOStartTime = Now
        Start.ALOFlag = True

        If Utility.GetNumber(ReplyArr, 397, 4) = 1 Then
            Dim UpdMsgBox As New MyMsgBox_98
            UpdMsgBox.StartPosition = FormStartPosition.CenterScreen
            UpdMsgBox.ShowDialog()
            UpdMsgBox.Dispose()
        End If

        Utility.BeginSession()

        ' The dialog ends (and leaves the main window usable) once this handler returns; the
        ' download runs in a new form each session, since its Shown handler does the work.
        Me.DialogResult = DialogResult.OK
        Me.Hide()
        Dim DLForm As New frmDownload
        DLForm.StartPosition = FormStartPosition.CenterScreen
        DLForm.ShowDialog()
        DLForm.Dispose()
    End Sub
End Class
