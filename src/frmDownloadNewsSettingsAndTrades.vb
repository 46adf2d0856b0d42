' Downloads news headlines, administration settings, error-rectification entries and trades by
' dispatching a request through NIML_MsgBridge and waiting for its reply, then hands the reply to
' a matching save routine. Each DL_ routine follows the same order: register a UMSRoute and set
' CurrReq, reset Me.Tag and SocketRcvArr, dispatch, poll with Application.DoEvents until ExitFlag
' is set, then remove the message node and the route. The shown save routines turn the reply's
' fixed-size binary rows into pipe-delimited lines and write them to a file under PathStr. Two
' reply layouts are handled: the _New one has its row count at offset 230, first row at 232 and
' packets of RepPacketSize_New; the other has rows from byte 72 in packets of RepPacketSize.
Imports NORRANOR.Utility


Partial Public Class frmDownload
    Inherits System.Windows.Forms.Form

#Region "Download Data - News"

    ''' <summary>
    ''' Sends a news request (3007, reply 3507) and turns lblNews green with a tick or red. It
    ''' passes the reply, or an empty array, to saveNews. The route added to UMSRouteRegister here
    ''' is removed at the end whichever branch is taken.
    ''' </summary>
    Private Sub DL_News()
        Dim SendArr() As Byte
        Dim RepArr() As Byte
        Dim RcvArr() As Byte
        Dim Sent As Integer
        Dim RecvBool As Boolean
        ReDim RepArr(-1)
        UMSRouteObj = New UMSRoute
        ' 3507 is the same reply code that DispatchMsg and RemoveMsgNode use below.
        CurrReq = 3507
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        Label9.ForeColor = Color.Gold
        lblNews.BackColor = Color.Yellow
        lblNews.Refresh()
        SendArr = GetSendArr_New(3007)
        ' A Button in Me.Tag means nothing has been received yet. The loop treats Tag as a chunk
        ' only once it holds a Byte array, and puts a new Button back after taking each chunk so
        ' the same chunk is not read twice.
        Me.Tag = New Button
        ' Emptied before dispatch because the reply handled after the loop is read from
        ' SocketRcvArr, not from the chunks gathered in RepArr.
        ReDim SocketRcvArr(-1)
        Sent = NIML_MsgBridge.DispatchMsg(SendArr, 3007, 3507, Me, False, True)
        ' Any count other than the full request length goes to the transmission-error branch, and
        ' no reply is awaited.
        If Sent = SendArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get News Query Sent, Waiting for Reply !")
            ExitFlag = False
            RecvBool = False
            ' This routine never sets ExitFlag, so the wait ends only when other code sets it.
            ' DoEvents keeps form events running so Me.Tag and ExitFlag can change meanwhile.
            While ExitFlag = False
                If Me.Tag.GetType.IsArray Then
                    RcvArr = CType(Me.Tag, Byte())
                    Me.Tag = New Button
                    If RecvBool = False Then
                        ' On the first chunk, RepArr grows from empty to the chunk length and is
                        ' filled from index 0.
                        ReDim Preserve RepArr(RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, RepArr, 0, RcvArr.GetLength(0))
                    Else
                        ' Later chunks extend RepArr and are copied to its new tail. For example,
                        ' 100 bytes held plus a 50-byte chunk gives 150 bytes, with the chunk
                        ' starting at index 100.
                        ReDim Preserve RepArr(RepArr.GetLength(0) + RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, RepArr, RepArr.GetLength(0) - RcvArr.GetLength(0), RcvArr.GetLength(0))
                    End If
                    RecvBool = True
                End If
                Application.DoEvents()
            End While
            RepArr = SocketRcvArr
            ' An empty SocketRcvArr counts as no reply.
            RecvBool = CBool(IIf(RepArr.Length = 0, False, True))
            NIML_MsgBridge.RemoveMsgNode(3507)
            If RecvBool = True Then
                ' A success status saves the reply. Otherwise a value of 1 in the four bytes at
                ' offset 59 still shows a green tick, and anything else shows red. In both failure
                ' cases the file is rewritten from an empty array.
                If UpdateFBStatus(lblReplyImage, lblReplyText, RepArr) = eFBStatus.eFBStatus_Success Then
                    If RecvBool = True Then saveNews(RepArr)
                    lblNews.BackColor = Color.GreenYellow
                    lblNews.Text = TickSign
                    lblNews.Refresh()
                Else
                    If GetNumber(RepArr, 59, 4) = 1 Then
                        lblNews.BackColor = Color.GreenYellow
                        lblNews.Text = TickSign
                    Else
                        lblNews.BackColor = Color.Red
                    End If
                    lblNews.Refresh()
                    ReDim RepArr(-1)
                    saveNews(RepArr)

                End If
            Else
                ' No reply is shown as a completed download, and saveNews still runs on an empty
                ' array.
                lblNews.BackColor = Color.GreenYellow
                lblNews.Text = TickSign
                lblNews.Refresh()
                ReDim RepArr(-1)
                saveNews(RepArr)
            End If
        Else
            ' On a send failure nothing is saved, so the existing headline file is left as it was.
            lblNews.BackColor = Color.Red
            lblNews.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If
        Label9.ForeColor = Color.WhiteSmoke
        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' Gets the row count with GetDLRows_New at offset 230. Each row becomes one line
    ''' newsid|priority|headline|validfrom|validto in the headline file. Rows are 122 bytes, three
    ''' per packet of RepPacketSize_New bytes, with field offsets counted from 232.
    ''' </summary>
    Private Sub saveNews(ByRef ReplyArr() As Byte)
        Dim count As Integer
        Dim OuterPktId As Integer
        Dim Column As New DataColumn
        Dim Rows As Integer
        Dim BaseIndex As Integer
        Dim StrIP As String
        Dim EndofNews As Boolean = False

        Rows = GetDLRows_New(ReplyArr, 230)


        StrIP = ""
        For count = 1 To Rows
            ' Int floors the floating division, so rows 1–3 sit in packet 0 and rows 4–6 in packet
            ' 1. For count = 5, OuterPktId = 1 and BaseIndex = RepPacketSize_New + (5 - 3 - 1) *
            ' 122 = RepPacketSize_New + 122.
            OuterPktId = Int((count - 1) / 3)
            BaseIndex = OuterPktId * RepPacketSize_New + ((count - OuterPktId * 3 - 1) * 122)
            ' The id's string form is compared with the number 99999 by Visual Basic conversion.
            ' Such a row is left out of the file and sets EndofNews, but the loop still formats
            ' any rows after it.
            If GetNumber(ReplyArr, BaseIndex + 232, 4).ToString = 99999 Then
                EndofNews = True
            Else
                StrIP = StrIP & GetNumber(ReplyArr, BaseIndex + 232, 4).ToString & "|"  'newsid
                StrIP = StrIP & GetNumber(ReplyArr, BaseIndex + 236, 2).ToString & "|"  'newspri
                ' The 100-byte headline at 238 is decoded as UTF-8 and trimmed. The two 8-byte
                ' times at 338 and 346 go through GetTimeStr.
                StrIP = StrIP & System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 238, 100).Trim & "|" 'headline
                StrIP += GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 338, 8), False) + "|" 'validfrom
                ' validto ends the line with no trailing pipe.
                StrIP = StrIP + GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 346, 8), False) 'validto
                StrIP = StrIP & vbCrLf
            End If
        Next

        EnableSpreadFlag = True
        ' EnableSpreadFlag is set on every call, while EnableSpreadOrdFlag records whether a 99999
        ' row was seen.
        EnableSpreadOrdFlag = EndofNews
        ' Append is False, so the file is replaced. If no rows were formatted, it is left empty.
        My.Computer.FileSystem.WriteAllText(PathStr + "\" + NEWSHDLNFileName, StrIP, False)
    End Sub

#End Region
#Region "Download Data - Administration Settings"

    ''' <summary>
    ''' Same send-wait-save sequence as DL_News, for request 1480 and reply 1580, built with
    ''' GetSendArr. Any non-success reply turns the label red, with no check at offset 59.
    ''' </summary>
    Private Sub DL_AdminSett()
        Dim SendArr() As Byte
        Dim RepArr() As Byte
        Dim RcvArr() As Byte
        Dim Sent As Integer
        Dim RecvBool As Boolean
        ReDim RepArr(-1)
        UMSRouteObj = New UMSRoute
        CurrReq = 1580
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        Label11.ForeColor = Color.Gold
        lblAdminSett.BackColor = Color.Yellow
        lblAdminSett.Refresh()
        SendArr = GetSendArr(1480)
        Me.Tag = New Button
        ReDim SocketRcvArr(-1)
        Sent = NIML_MsgBridge.DispatchMsg(SendArr, 1480, 1580, Me, False, True)
        If Sent = SendArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get Admin Settings Query Sent, Waiting for Reply !")
            ExitFlag = False
            RecvBool = False
            While ExitFlag = False
                If Me.Tag.GetType.IsArray Then
                    RcvArr = CType(Me.Tag, Byte())
                    Me.Tag = New Button
                    If RecvBool = False Then
                        ReDim Preserve RepArr(RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, RepArr, 0, RcvArr.GetLength(0))
                    Else
                        ReDim Preserve RepArr(RepArr.GetLength(0) + RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, RepArr, RepArr.GetLength(0) - RcvArr.GetLength(0), RcvArr.GetLength(0))
                    End If
                    RecvBool = True
                End If
                Application.DoEvents()
            End While
            RepArr = SocketRcvArr
            RecvBool = CBool(IIf(RepArr.Length = 0, False, True))
            NIML_MsgBridge.RemoveMsgNode(1580)
            If RecvBool = True Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, RepArr) = eFBStatus.eFBStatus_Success Then
                    If RecvBool = True Then saveAdminSett(RepArr)
                    lblAdminSett.BackColor = Color.GreenYellow
                    lblAdminSett.Text = TickSign
                    lblAdminSett.Refresh()
                Else
                    lblAdminSett.BackColor = Color.Red
                    lblAdminSett.Refresh()
                    ReDim RepArr(-1)
                    ' The settings file is rewritten from an empty array even after a failed
                    ' status.
                    saveAdminSett(RepArr)
                End If
            Else
                lblAdminSett.BackColor = Color.GreenYellow
                lblAdminSett.Text = TickSign
                lblAdminSett.Refresh()
                ReDim RepArr(-1)
                saveAdminSett(RepArr)
            End If
        Else
            lblAdminSett.BackColor = Color.Red
            lblAdminSett.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If
        Label11.ForeColor = Color.WhiteSmoke
        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub
    ''' <summary>
    ''' Gets the row count with GetDLRows at offset 70. Rows start at byte 72, each 12 bytes: three
    ''' 4-byte numbers (market type id, category, setting value), written as one pipe-separated
    ''' line.
    ''' </summary>
    Private Sub saveAdminSett(ByRef ReplyArr() As Byte)
        Dim Rows As Integer
        Dim count As Integer
        Dim Column As New DataColumn
        Dim StartIndex As Integer
        Rows = GetDLRows(ReplyArr, 70)
        StartIndex = 72
        Dim ConStr As String = ""

        For count = 1 To Rows
            ' Four bytes all equal to 255 are written as -1 instead of a number. This applies to
            ' each of the three fields.
            If AreAll255(ReplyArr, StartIndex + 0, 4) Then
                ConStr += "-1" & "|"
            Else
                ConStr = ConStr & GetNumber(ReplyArr, StartIndex + 0, 4).ToString & "|" 'Market Type Id 
            End If
            If AreAll255(ReplyArr, StartIndex + 4, 4) Then
                ConStr += "-1|"
            Else
                ConStr = ConStr & GetNumber(ReplyArr, StartIndex + 4, 4).ToString & "|" 'category
            End If
            If AreAll255(ReplyArr, StartIndex + 8, 4) Then
                ConStr += "-1"
            Else
                ConStr += GetNumber(ReplyArr, StartIndex + 8, 4).ToString 'Setting Value
            End If

            ConStr += vbCrLf
            StartIndex = StartIndex + 12
            ' Each packet holds 36 rows (432 bytes). After row 36, StartIndex becomes
            ' RepPacketSize + 72, so row 37 is read 72 bytes into the second packet. count / 36 is
            ' a whole number here, so CInt does not round.
            If count Mod 36 = 0 Then
                StartIndex = CInt((count / 36) * RepPacketSize + 72) 'for next packet
            End If
        Next
        My.Computer.FileSystem.WriteAllText(PathStr + "\" + AdminSettFileName, ConStr, False)
    End Sub
#End Region

#Region "Download Data - Error Rectification"
    ''' <summary>
    ''' Same pattern as DL_News for request 1420 and reply 1520. The wait loop has one extra exit
    ''' condition.
    ''' </summary>
    Private Sub DL_ErrRect()
        Dim SendArr() As Byte
        Dim RepArr() As Byte
        Dim RcvArr() As Byte
        Dim Sent As Integer
        Dim RecvBool As Boolean
        ReDim RepArr(-1)
        UMSRouteObj = New UMSRoute
        CurrReq = 1520
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        Label5.ForeColor = Color.Gold
        lblErrRect.BackColor = Color.Yellow
        lblErrRect.Refresh()
        SendArr = GetSendArr(1420)
        Me.Tag = New Button
        ReDim SocketRcvArr(-1)
        Sent = NIML_MsgBridge.DispatchMsg(SendArr, 1420, 1520, Me, False, True)
        If Sent = SendArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get ErrRect Query Sent, Waiting for Reply !")
            ExitFlag = False
            RecvBool = False
            While ExitFlag = False
                If Me.Tag.GetType.IsArray Then
                    RcvArr = CType(Me.Tag, Byte())
                    Me.Tag = New Button
                    If RecvBool = False Then
                        ReDim Preserve RepArr(RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, RepArr, 0, RcvArr.GetLength(0))
                    Else
                        ReDim Preserve RepArr(RepArr.GetLength(0) + RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, RepArr, RepArr.GetLength(0) - RcvArr.GetLength(0), RcvArr.GetLength(0))
                    End If
                    RecvBool = True

                    ' Only an accumulated length of exactly 72 ends the wait from inside; any
                    ' longer reply still waits for ExitFlag to be set elsewhere.
                    If RepArr.GetLength(0) = 72 Then ExitFlag = True  'when Rows = 0, only 72 bytes will be received. So, The complete received array is checked to be equal to 72 bytes and Exit flag is made true.

                End If
                Application.DoEvents()
            End While
            RepArr = SocketRcvArr
            RecvBool = CBool(IIf(RepArr.Length = 0, False, True))
            NIML_MsgBridge.RemoveMsgNode(1520)
            If RecvBool = True Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, RepArr) = eFBStatus.eFBStatus_Success Then
                    If RecvBool = True Then saveErrRect(RepArr)
                    lblErrRect.BackColor = Color.GreenYellow
                    lblErrRect.Text = TickSign
                    lblErrRect.Refresh()
                Else
                    lblErrRect.BackColor = Color.Red
                    lblErrRect.Refresh()
                    ReDim RepArr(-1)
                    ' After a failed status, saveErrRect runs on an empty array, so the file is
                    ' rewritten.
                    saveErrRect(RepArr)
                End If
            Else
                lblErrRect.BackColor = Color.GreenYellow
                lblErrRect.Text = TickSign
                lblErrRect.Refresh()
                ReDim RepArr(-1)
                saveErrRect(RepArr)
            End If
        Else
            lblErrRect.BackColor = Color.Red
            lblErrRect.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If
        Label5.ForeColor = Color.WhiteSmoke
        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub
    ''' <summary>
    ''' Gets the row count with GetDLRows at offset 68. Rows are 68 bytes from byte 72, six per
    ''' packet. The fields are written in a different order than they lie in the record.
    ''' </summary>
    Private Sub saveErrRect(ByRef ReplyArr() As Byte)
        Dim Rows As Integer
        Dim count As Integer
        Dim StartIndex As Integer
        Rows = GetDLRows(ReplyArr, 68)
        StartIndex = 72
        Dim ConStr As String = ""

        For count = 1 To Rows
            ConStr = ConStr & GetNumber(ReplyArr, StartIndex + 0, 4).ToString & "|" 'ErrCode,  4
            ' The message is the 16 bytes at 12–27, after the three 4-byte numbers at 0, 4 and 8.
            ' Those numbers are written around it as code, then process and module.
            ConStr = ConStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, StartIndex + 12, 16)) & "|" 'ErrMsg, 16
            ConStr = ConStr & GetNumber(ReplyArr, StartIndex + 4, 4).ToString & "|" 'Process, 4
            ConStr = ConStr & GetNumber(ReplyArr, StartIndex + 8, 4).ToString & "|" 'DllOrOcxName, 4
            ConStr = ConStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, StartIndex + 28, 12)) & "|" 'ApName, 12
            ConStr = ConStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, StartIndex + 40, 12)) & "|" 'FuncName, 12
            ' Only the eight characters starting at position 12 of the formatted time are kept.
            ConStr = ConStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, StartIndex + 52, 8), False), 12, 8) & "|" 'ErrTime, 8
            ' Level and impact are single bytes at 60 and 62. Bytes 61 and 63–67 of each row are
            ' not read.
            ConStr = ConStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, StartIndex + 60, 1)) & "|" 'ErrLevel, 1
            ConStr = ConStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, StartIndex + 62, 1)) & "|" 'ErrImpact, 1
            ConStr += vbCrLf
            StartIndex = StartIndex + 68
            ' After six rows (408 bytes), reading jumps to 72 bytes into the next packet. For
            ' example, count 6 gives StartIndex = RepPacketSize + 72.
            If count Mod 6 = 0 Then
                StartIndex = CInt((count / 6) * RepPacketSize + 72) 'for next packet
            End If
        Next
        My.Computer.FileSystem.WriteAllText(PathStr + "\" + ErrorRectFileName, ConStr, False)
    End Sub
#End Region

#Region "Download Data - Trades_New"

    ''' <summary>
    ''' Request 3006 and reply 3506, built with GetSendArr_New and patched before dispatch. The
    ''' failure handling matches DL_News, including the check at offset 59.
    ''' </summary>
    Private Sub DL_Trades_New()
        Dim SendArr() As Byte
        Dim RepArr() As Byte
        Dim RcvArr() As Byte
        Dim Sent As Integer
        Dim RecvBool As Boolean
        ReDim RepArr(-1)
        UMSRouteObj = New UMSRoute
        CurrReq = 3506
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        Label3.ForeColor = Color.Gold
        lblTrades.BackColor = Color.Gold
        lblTrades.Refresh()
        SendArr = GetSendArr_New(3006)
        Dim ByteArr() As Byte
        ByteArr = GetInt2ByteArr(0)
        ' Overwrites the four bytes at offset 70 (66 + 4) with GetInt2ByteArr(0). SendArr must be
        ' at least 74 bytes long, or Array.Copy throws.
        Array.Copy(ByteArr, 0, SendArr, 66 + 4, 4)


        Me.Tag = New Button
        ReDim SocketRcvArr(-1)
        Sent = NIML_MsgBridge.DispatchMsg(SendArr, 3006, 3506, Me, False, True)
        If Sent = SendArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get Trades Query Sent, Waiting for Reply !")
            ExitFlag = False
            RecvBool = False
            While ExitFlag = False
                If Me.Tag.GetType.IsArray Then
                    RcvArr = CType(Me.Tag, Byte())
                    Me.Tag = New Button
                    If RecvBool = False Then
                        ReDim Preserve RepArr(RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, RepArr, 0, RcvArr.GetLength(0))
                    Else
                        ReDim Preserve RepArr(RepArr.GetLength(0) + RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, RepArr, RepArr.GetLength(0) - RcvArr.GetLength(0), RcvArr.GetLength(0))
                    End If
                    RecvBool = True

                    ' Each received chunk flips the label between Gold and Yellow, starting from
                    ' the Gold set above, so it flickers while data arrives.
                    If lblTrades.BackColor = Color.Gold Then
                        lblTrades.BackColor = Color.Yellow
                        lblTrades.Refresh()
                    Else
                        lblTrades.BackColor = Color.Gold
                        lblTrades.Refresh()
                    End If

                End If
                Application.DoEvents()
            End While
            RepArr = SocketRcvArr
            RecvBool = CBool(IIf(RepArr.Length = 0, False, True))

            NIML_MsgBridge.RemoveMsgNode(3506)
            If RecvBool = True Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, RepArr) = eFBStatus.eFBStatus_Success Then
                    If RecvBool = True Then saveTrades_New(RepArr)
                    lblTrades.BackColor = Color.GreenYellow
                    lblTrades.Text = TickSign
                    lblTrades.Refresh()
                Else

                    If GetNumber(RepArr, 59, 4) = 1 Then
                        lblTrades.BackColor = Color.GreenYellow
                        lblTrades.Text = TickSign
                    Else
                        lblTrades.BackColor = Color.Red
                    End If
                    lblTrades.Refresh()
                    ReDim RepArr(-1)
                    saveTrades_New(RepArr)
                End If
            Else
                lblTrades.BackColor = Color.GreenYellow
                lblTrades.Text = TickSign
                lblTrades.Refresh()
                ReDim RepArr(-1)
                saveTrades_New(RepArr)
            End If
        Else
            lblTrades.BackColor = Color.Red
            lblTrades.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If
        Label3.ForeColor = Color.WhiteSmoke
        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub
    ''' <summary>
    ''' Gets the row count with GetDLRows_New at offset 230. Rows are 117 bytes, four per packet.
    ''' Each row becomes a 15-field pipe-separated line in the trade file and is also added to buy
    ''' or sell totals in MWArr.
    ''' </summary>
    Private Sub saveTrades_New(ByRef ReplyArr() As Byte)
        Dim Rows As Integer
        Dim count As Integer
        Dim OuterPktId As Integer
        Dim BaseIndex As Integer
        Dim StartIndex As Integer
        Dim ConStr As String = ""

        Dim TokenNo As Integer
        Dim SeriesId As Integer

        Rows = GetDLRows_New(ReplyArr, 230)
        StartIndex = 72


        For count = 1 To Rows
            OuterPktId = Int((count - 1) / 4)
            ' Four rows per packet. For count = 6, OuterPktId = Int(5 / 4) = 1 and BaseIndex =
            ' RepPacketSize_New + (6 - 4 - 1) * 117 = RepPacketSize_New + 117.
            BaseIndex = OuterPktId * RepPacketSize_New + ((count - OuterPktId * 4 - 1) * 117)

            ConStr = ConStr & GetNumber(ReplyArr, BaseIndex + 232, 4).ToString & "|" 'TrdId
            ' The 25-byte text fields at 236, 273 and 314 are written untrimmed, unlike the news
            ' headline.
            ConStr = ConStr & System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 236, 25) & "|" 'ScripName
            ConStr = ConStr & GetNumber(ReplyArr, BaseIndex + 261, 4).ToString & "|"  'TrdQty
            ConStr = ConStr & GetNumberBoth(ReplyArr, BaseIndex + 265, 4).ToString & "|"  'TrdRate
            ConStr = ConStr & GetNumber(ReplyArr, BaseIndex + 269, 4).ToString & "|"  'LastQty
            ConStr = ConStr & System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 273, 25) & "|" 'UserName
            ' The entry and modify times keep eight characters from position 12. The last field
            ' takes characters 1–10 of the same modify-time string.
            ConStr = ConStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 298, 8), False), 12, 8) & "|" 'EntryTime
            ConStr = ConStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 306, 8), False), 12, 8) & "|" 'ModifyTime
            ConStr = ConStr & System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 314, 25) & "|" 'BrokerId pnpl OrdNotes
            ConStr = ConStr & System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 339, 1) & "|" 'TrdTime.Head
            ' Two bytes read with BitConverter.ToInt16, which follows the machine's byte order.
            ConStr = ConStr & System.BitConverter.ToInt16(ReplyArr, BaseIndex + 340).ToString & "|" 'ClvrInd
            ConStr = ConStr & System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 342, 1) & "|" 'BuyOrSell
            ConStr = ConStr & System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 343, 1) & "|" 'TrdType
            ConStr = ConStr & System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 344, 1) & "|" 'OpenClose
            ConStr = ConStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 306, 8), False), 1, 10)


            ConStr += vbCrLf

            ' The number at offset 232, written as the first field, is also the key for
            ' FindSeriesId. A negative result leaves MWArr untouched for that row.
            TokenNo = GetNumber(ReplyArr, BaseIndex + 232, 4)
            SeriesId = FindSeriesId(TokenNo)

            If SeriesId >= 0 Then
                ' Only "B" counts as a buy; any other side byte adds to the sell totals. Value is
                ' quantity × rate × Multiplier in Int64, so 10 × 2500 × 1 adds 25000. The existing
                ' totals are added to, not cleared first.
                If System.Text.Encoding.UTF8.GetString(ReplyArr, BaseIndex + 342, 1) = "B" Then
                    MWArr(SeriesId).TotBuyQty += GetNumber(ReplyArr, BaseIndex + 261, 4)
                    MWArr(SeriesId).TotBuyVal += CLng(GetNumber(ReplyArr, BaseIndex + 261, 4)) * CLng(GetNumberBoth(ReplyArr, BaseIndex + 265, 4)) * Convert.ToInt64(MWArr(SeriesId).Multiplier)
                Else
                    MWArr(SeriesId).TotSellQty += GetNumber(ReplyArr, BaseIndex + 261, 4)
                    MWArr(SeriesId).TotSellVal += CLng(GetNumber(ReplyArr, BaseIndex + 261, 4)) * CLng(GetNumberBoth(ReplyArr, BaseIndex + 265, 4)) * Convert.ToInt64(MWArr(SeriesId).Multiplier)
                End If
            End If

        Next

        ' Replaces the trade file with the lines built above.
        My.Computer.FileSystem.WriteAllText(PathStr + "\" + TradeFileName, ConStr, False)


    End Sub
#End Region

#Region "Download Data - Trades"

    ''' <summary>
    ''' Request 1406 and reply 1506, built with GetSendArr, and the reply goes to saveTrades. After
    ''' a failed status the check reads offset 8, not 59. A value of 1 turns the label green without
    ''' setting the tick text.
    ''' </summary>
    Private Sub DL_Trades()
        Dim SendArr() As Byte
        Dim RepArr() As Byte
        Dim RcvArr() As Byte
        Dim Sent As Integer
        Dim RecvBool As Boolean
        ReDim RepArr(-1)
        UMSRouteObj = New UMSRoute
        CurrReq = 1506
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        Label3.ForeColor = Color.Gold
        lblTrades.BackColor = Color.Yellow
        lblTrades.Refresh()
        SendArr = GetSendArr(1406)
        Me.Tag = New Button
        ReDim SocketRcvArr(-1)
        Sent = NIML_MsgBridge.DispatchMsg(SendArr, 1406, 1506, Me, False, True)
        If Sent = SendArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get Trades Query Sent, Waiting for Reply !")
            ExitFlag = False
            RecvBool = False
            While ExitFlag = False
                If Me.Tag.GetType.IsArray Then
                    RcvArr = CType(Me.Tag, Byte())
                    Me.Tag = New Button
                    If RecvBool = False Then
                        ReDim Preserve RepArr(RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, RepArr, 0, RcvArr.GetLength(0))
                    Else
                        ReDim Preserve RepArr(RepArr.GetLength(0) + RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, RepArr, RepArr.GetLength(0) - RcvArr.GetLength(0), RcvArr.GetLength(0))
                    End If
                    RecvBool = True
                End If
                Application.DoEvents()
            End While
            RepArr = SocketRcvArr
            RecvBool = CBool(IIf(RepArr.Length = 0, False, True))

            NIML_MsgBridge.RemoveMsgNode(1506)
            If RecvBool = True Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, RepArr) = eFBStatus.eFBStatus_Success Then
                    If RecvBool = True Then saveTrades(RepArr)
                    lblTrades.BackColor = Color.GreenYellow
                    lblTrades.Text = TickSign
                    lblTrades.Refresh()
                Else

                    If GetNumber(RepArr, 8, 4) = 1 Then
                        lblTrades.BackColor = Color.GreenYellow
                    Else
                        lblTrades.BackColor = Color.Red
                    End If
                    lblTrades.Refresh()
                    ReDim RepArr(-1)
                    saveTrades(RepArr)
                End If
            Else
                lblTrades.BackColor = Color.GreenYellow
                lblTrades.Text = TickSign
                lblTrades.Refresh()
                ReDim RepArr(-1)
                saveTrades(RepArr)
            End If
        Else
            lblTrades.BackColor = Color.Red
            lblTrades.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If
        Label3.ForeColor = Color.WhiteSmoke
        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub
#End Region

End Class
