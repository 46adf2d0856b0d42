' Downloads four order reply sets and writes each one as pipe-delimited lines to a file under
' PathStr. saveTrades parses a trade reply the same way and also adds each trade's quantity and
' value to MWArr. Each DL_ method registers a UMSRoute, clears Me.Tag and SocketRcvArr, sends a
' request through NIML_MsgBridge.DispatchMsg, then spins with Application.DoEvents while reply
' chunks arrive in Me.Tag, until ExitFlag is True. The bytes that get parsed come from
' SocketRcvArr. After a sent request each DL_ method removes its reply node, and it unregisters
' the route on every path.
Partial Public Class frmDownload
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the row count with GetDLRows at offset 68, then 72-byte records starting at offset 72,
    ''' six per RepPacketSize packet, each packet's records starting 72 bytes into it. Each record
    ''' becomes one pipe-delimited line, and the whole text overwrites TradeFileName after the loop.
    ''' With a row count of zero or less the loop is skipped and the file is overwritten with an
    ''' empty string.
    ''' </summary>
    Private Sub saveTrades(ByRef ReplyArr() As Byte)
        Dim RowCnt As Integer
        Dim NoOfRec As Integer = GetDLRows(ReplyArr, 68)
        Dim TradeStr As String
        Dim CurrOffset As Int32 = 72
        Dim Multiplier As Integer
        Dim ContractId As Integer, SeriesId As Integer
        TradeStr = ""
        For RowCnt = 1 To NoOfRec
            TradeStr = TradeStr & GetNumber(ReplyArr, CurrOffset + 0, 4).ToString & "|"                      'NEST_Contractid
            TradeStr = TradeStr & GetNumber(ReplyArr, CurrOffset + 4, 4).ToString & "|"                      'MKT_Tradenumber
            TradeStr = TradeStr & GetNumber(ReplyArr, CurrOffset + 8, 4).ToString & "|"                      'MKT_Filledqty
            ' Fill price goes through GetNumberBoth, unlike the neighbouring fields, and the same
            ' reader feeds the value totals below.
            TradeStr = TradeStr & GetNumberBoth(ReplyArr, CurrOffset + 12, 4).ToString & "|"                      'MKT_Fillprice
            TradeStr = TradeStr & GetNumber(ReplyArr, CurrOffset + 16, 4).ToString & "|"                 'MKT_Stratargetprice
            TradeStr = TradeStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 20, 16)) & "|"        'Trader Id
            ' Mid keeps characters 12 to 19 of the GetTimeStr text built from the 8 bytes at
            ' offset 36.
            TradeStr = TradeStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 36, 8), False), 12, 8) & "|" 'Mkt_FilledTime
            TradeStr = TradeStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 44, 8), False), 12, 8) & "|" 'Order Time
            TradeStr = TradeStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 52, 12)) & "|"        'User Id
            TradeStr = TradeStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 64, 1)) & "|"        'NEST_orderStatuspams_MinorStat
            TradeStr = TradeStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 65, 1)) & "|"        'BuySell
            TradeStr = TradeStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 66, 1)) & "|"        'Prokey
            TradeStr = TradeStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 67, 1)) & "|"        'Exchangetradetodayflag
            ' Reuses the order-time bytes at offset 44 but keeps characters 1 to 10 instead, with
            ' no trailing pipe before the line break.
            TradeStr = TradeStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 44, 8), False), 1, 10)
            TradeStr = TradeStr & vbCrLf

            ' The contract id is read again to find the MWArr row; when FindSeriesId gives a
            ' negative value the totals are left unchanged.
            ContractId = GetNumber(ReplyArr, CurrOffset + 0, 4)
            SeriesId = FindSeriesId(ContractId)
            If SeriesId >= 0 Then
                'update total quantity & value
                If System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 65, 1) = "B" Then
                    ' Only a literal "B" at offset 65 counts as a buy; any other byte, including a
                    ' blank, goes to the sell totals.
                    MWArr(SeriesId).TotBuyQty += GetNumber(ReplyArr, CurrOffset + 8, 4)
                    ' Value is quantity times price times the series multiplier, with the quantity
                    ' converted to Long first; 10 filled at 2500 with multiplier 1 adds 25000.
                    MWArr(SeriesId).TotBuyVal += CLng(GetNumber(ReplyArr, CurrOffset + 8, 4)) * GetNumberBoth(ReplyArr, CurrOffset + 12, 4) * CLng(MWArr(SeriesId).Multiplier)
                Else
                    MWArr(SeriesId).TotSellQty += GetNumber(ReplyArr, CurrOffset + 8, 4)
                    MWArr(SeriesId).TotSellVal += CLng(GetNumber(ReplyArr, CurrOffset + 8, 4)) * GetNumberBoth(ReplyArr, CurrOffset + 12, 4) * CLng(MWArr(SeriesId).Multiplier)
                End If
            End If
            ' Steps to the next 72-byte record inside the same packet.
            CurrOffset = CurrOffset + 72
            ' After every sixth row the offset jumps to the first record of the next packet: after
            ' row 6 it becomes RepPacketSize + 72, after row 12 it becomes 2 * RepPacketSize + 72.
            ' RowCnt / 6 is floating division, exact here because RowCnt is a multiple of 6.
            If RowCnt Mod 6 = 0 Then CurrOffset = ((RowCnt / 6) * RepPacketSize) + 72
        Next
        My.Computer.FileSystem.WriteAllText(PathStr & "\" & TradeFileName, TradeStr, False)
    End Sub

    ''' <summary>
    ''' Sends request 3010 built by GetSendArr_New, waits for reply code 3510 and hands the reply to
    ''' saveRetSLOrd. lblRetSLOrd shows yellow while waiting. It turns green with TickSign on
    ''' success, on an empty reply or on a status value of 1, and red on a failed send or any other
    ''' header result.
    ''' </summary>
    Private Sub DL_RetSLOrd()
        Dim InBytArr() As Byte, RetByteArr(-1) As Byte
        Dim Ret As Integer, RcvBuff() As Byte, SwitchArray As Boolean = False
        UMSRouteObj = New UMSRoute
        CurrReq = 3510
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        Label6.ForeColor = Color.Gold
        lblRetSLOrd.BackColor = Color.Yellow
        lblRetSLOrd.Refresh()
        InBytArr = GetSendArr_New(3010)
        ' Any non-array object in Tag means no chunk is pending, and the wait loop only consumes
        ' Tag when it holds an array, so Tag must be reset before sending.
        Me.Tag = New System.Windows.Forms.Button                             'empty the tag property
        ' Cleared before dispatch so that a reply left over from an earlier download is not parsed
        ' as this one's.
        SocketRcvArr = New Byte() {}
        ' The count DispatchMsg returns is compared with the request length below, and any other
        ' count is treated as a failed send.
        Ret = NIML_MsgBridge.DispatchMsg(InBytArr, 3010, 3510, Me, False, True)
        If Ret <> InBytArr.Length Then              'Not successful in sending Message
            lblRetSLOrd.BackColor = Color.Red
            lblRetSLOrd.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        Else
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get Returned SL Order Query Sent, Waiting for Reply !")
            ExitFlag = False
            SwitchArray = False
            While Not ExitFlag
                ' Each array placed in Tag is one chunk of the reply; Tag is reset as soon as it
                ' is taken so the same chunk is not appended twice.
                If Me.Tag.GetType.IsArray = True Then
                    RcvBuff = Me.Tag
                    Me.Tag = New System.Windows.Forms.Button                             'empty the tag property
                    If SwitchArray = False Then
                        ' On the first chunk the empty RetByteArr is grown to the chunk's length
                        ' and filled from index 0.
                        ReDim Preserve RetByteArr(RcvBuff.GetLength(0) - 1)               'In case message is spread across many snippets
                        Array.Copy(RcvBuff, 0, RetByteArr, 0, RcvBuff.GetLength(0))
                    Else
                        ' Later chunks grow the array by the chunk length and are copied at the
                        ' old end; 72 bytes held plus a 100-byte chunk gives 172 bytes, with the
                        ' copy starting at index 72.
                        ReDim Preserve RetByteArr(RetByteArr.GetLength(0) + (RcvBuff.GetLength(0) - 1))    'In case message is spread across many snippets
                        Array.Copy(RcvBuff, 0, RetByteArr, RetByteArr.GetLength(0) - RcvBuff.GetLength(0), RcvBuff.GetLength(0))
                    End If
                    SwitchArray = True
                    ' Compares the total gathered so far, not the latest chunk, with 72.
                    If RetByteArr.GetLength(0) = 72 Then ExitFlag = True                                          'The last packet does not have any records
                End If
                ' Lets the form process pending window messages during the busy wait so the UI
                ' stays responsive.
                Application.DoEvents()
            End While
            ' The bytes gathered from Tag are dropped here; the reply parsed is whatever
            ' SocketRcvArr holds, and SwitchArray is reused to mean that reply is not empty.
            RetByteArr = SocketRcvArr
            SwitchArray = IIf(RetByteArr.Length = 0, False, True)
            ' Removes the message node for reply code 3510 before the reply is processed.
            NIML_MsgBridge.RemoveMsgNode(3510)
            If SwitchArray = True Then
                ' This UpdateFBStatus overload reads the reply header and sets the status labels,
                ' and only a Success result leads to parsing.
                If UpdateFBStatus(lblReplyImage, lblReplyText, RetByteArr) = eFBStatus.eFBStatus_Success Then          'Check the Header for Error/Warning
                    If SwitchArray = True Then
                        saveRetSLOrd(RetByteArr)
                    End If
                    lblRetSLOrd.BackColor = Color.GreenYellow
                    lblRetSLOrd.Text = TickSign
                    lblRetSLOrd.Refresh()
                Else
                    ' Reached when the header check is not Success; the 4-byte value at offset 59
                    ' decides between the tick and red.
                    If GetNumber(RetByteArr, 59, 4) = 1 Then          'Status ok but no records
                        lblRetSLOrd.BackColor = Color.GreenYellow
                        lblRetSLOrd.Text = TickSign
                    Else
                        lblRetSLOrd.BackColor = Color.Red
                    End If
                    lblRetSLOrd.Refresh()
                    ' On this path saveRetSLOrd is still called, with an empty array in place of
                    ' the reply.
                    ReDim RetByteArr(-1)
                    saveRetSLOrd(RetByteArr)
                End If
            Else            'No records came (Timeout Error)
                ' An empty SocketRcvArr is shown as success, and saveRetSLOrd is still called with
                ' an empty array.
                lblRetSLOrd.BackColor = Color.GreenYellow
                lblRetSLOrd.Text = TickSign
                lblRetSLOrd.Refresh()
                ReDim RetByteArr(-1)
                saveRetSLOrd(RetByteArr)
            End If
        End If
        Label6.ForeColor = Color.WhiteSmoke
        ' Balances the Add at the start, and also runs after a failed send.
        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' Reads the row count with GetDLRows_New at offset 230, then one 123-byte record per row,
    ''' three records per RepPacketSize_New packet, each packet's records starting 232 bytes into
    ''' it. Line field order differs from byte order, and the text overwrites RetStockLSFileName. A
    ''' row count of zero or less leaves an empty file.
    ''' </summary>
    Private Sub saveRetSLOrd(ByRef ReplyArr() As Byte)
        Dim RowCntr As Integer, RetPacketNo As Integer
        Dim SLOrdStr As String, NoOfRec As Integer
        Dim OldKey As New DataColumn, CurrOffset As Int32
        NoOfRec = GetDLRows_New(ReplyArr, 230)
        SLOrdStr = ""

        For RowCntr = 1 To NoOfRec
            ' Int of the floating quotient gives the zero-based packet: rows 1 to 3 are packet 0,
            ' rows 4 to 6 are packet 1.
            RetPacketNo = Int((RowCntr - 1) / 3)
            ' Offset is packet * RepPacketSize_New + slot * 123 + 232, with slot the zero-based
            ' position inside the packet; row 2 gives 123 + 232 = 355, and row 4 gives
            ' RepPacketSize_New + 232.
            CurrOffset = (((RetPacketNo * RepPacketSize_New) + ((RowCntr - RetPacketNo * 3) - 1) * 123)) + 232
            SLOrdStr = SLOrdStr & GetNumber(ReplyArr, CurrOffset + 0, 4).ToString & "|"     'Appl Order ID
            SLOrdStr = SLOrdStr & GetNumber(ReplyArr, CurrOffset + 4, 4).ToString & "|"     'Series Id
            SLOrdStr = SLOrdStr & GetNumber(ReplyArr, CurrOffset + 8, 4).ToString & "|"     'Market Type
            SLOrdStr = SLOrdStr & GetNumberBoth(ReplyArr, CurrOffset + 12, 4).ToString & "|"     'Quantity
            SLOrdStr = SLOrdStr & GetNumberBoth(ReplyArr, CurrOffset + 16, 4).ToString & "|"     'Price
            ' The 4 bytes at offset 99 are written sixth, ahead of fields that lie earlier in the
            ' record.
            SLOrdStr = SLOrdStr & GetNumber(ReplyArr, CurrOffset + 99, 4).ToString & "|"      'Order Time
            SLOrdStr = SLOrdStr & System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 55, 3).Trim & "|"       'Client Id
            SLOrdStr = SLOrdStr & GetNumber(ReplyArr, CurrOffset + 58, 4).ToString & "|"       'Trader Id
            ' Single-byte flags go straight through Chr rather than the UTF8 decode used for the
            ' text fields.
            SLOrdStr = SLOrdStr & Chr(ReplyArr(CurrOffset + 29)) & "|"                 'Buy or Sell
            SLOrdStr = SLOrdStr & Chr(ReplyArr(CurrOffset + 28)) & "|"                 'Open/closed
            SLOrdStr = SLOrdStr & Chr(ReplyArr(CurrOffset + 87)) & "|"
            ' Read with BitConverter.ToInt16, which follows the machine's byte order, rather than
            ' through GetNumber.
            SLOrdStr = SLOrdStr & (System.BitConverter.ToInt16(ReplyArr, CurrOffset + 88)).ToString & "|"   'Order Status
            SLOrdStr = SLOrdStr & System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 30, 25).Trim & "|"       'Reject Reason
            SLOrdStr = SLOrdStr & System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 62, 25).Trim & "|"       'Reference Number at Exchange
            ' Characters 12 to 19 of the GetTimeStr text for the 8 bytes at offset 91 end the
            ' line, with no trailing pipe.
            SLOrdStr = SLOrdStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 91, 8), False), 12, 8)
            SLOrdStr = SLOrdStr & vbCrLf
        Next
        My.Computer.FileSystem.WriteAllText(PathStr & "\" & RetStockLSFileName, SLOrdStr, False)
    End Sub

    ''' <summary>
    ''' Same send-and-wait sequence as DL_RetSLOrd, but with request 1419 from GetSendArr, reply
    ''' code 1519, Label7 and lblRetInstOrd, and saveRetInstOrd as the parser. Any header result
    ''' other than Success turns the label red here, with no check for a status value of 1.
    ''' </summary>
    Private Sub DL_RetInstOrd()
        Dim InBytArr() As Byte, RetByteArr(-1) As Byte
        Dim Ret As Integer, RcvBuff() As Byte, SwitchArray As Boolean = False
        UMSRouteObj = New UMSRoute
        CurrReq = 1519
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        Label7.ForeColor = Color.Gold
        lblRetInstOrd.BackColor = Color.Yellow
        lblRetInstOrd.Refresh()
        ' Built with GetSendArr; its reply is parsed with the six-records-per-packet layout in
        ' saveRetInstOrd.
        InBytArr = GetSendArr(1419)
        Me.Tag = New System.Windows.Forms.Button                             'empty the tag property
        SocketRcvArr = New Byte() {}
        Ret = NIML_MsgBridge.DispatchMsg(InBytArr, 1419, 1519, Me, False, True)
        If Ret <> InBytArr.Length Then              'Not successful in sending Message
            lblRetInstOrd.BackColor = Color.Red
            lblRetInstOrd.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        Else
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get Returned Inst. Order Query Sent, Waiting for Reply !")
            ExitFlag = False
            SwitchArray = False
            While Not ExitFlag
                If Me.Tag.GetType.IsArray = True Then
                    RcvBuff = Me.Tag
                    Me.Tag = New System.Windows.Forms.Button                             'empty the tag property
                    If SwitchArray = False Then
                        ReDim Preserve RetByteArr(RcvBuff.GetLength(0) - 1)               'In case message is spread across many snippets
                        Array.Copy(RcvBuff, 0, RetByteArr, 0, RcvBuff.GetLength(0))
                    Else
                        ReDim Preserve RetByteArr(RetByteArr.GetLength(0) + (RcvBuff.GetLength(0) - 1))    'In case message is spread across many snippets
                        Array.Copy(RcvBuff, 0, RetByteArr, RetByteArr.GetLength(0) - RcvBuff.GetLength(0), RcvBuff.GetLength(0))
                    End If
                    SwitchArray = True
                    If RetByteArr.GetLength(0) = 72 Then ExitFlag = True                                          'The last packet does not have any records
                End If
                Application.DoEvents()
            End While
            RetByteArr = SocketRcvArr
            SwitchArray = IIf(RetByteArr.Length = 0, False, True)
            ' Removes the node for reply code 1519 before the reply is processed.
            NIML_MsgBridge.RemoveMsgNode(1519)
            If SwitchArray = True Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, RetByteArr) = eFBStatus.eFBStatus_Success Then          'Check the Header for Error/Warning
                    If SwitchArray = True Then
                        saveRetInstOrd(RetByteArr)
                    End If
                    lblRetInstOrd.BackColor = Color.GreenYellow
                    lblRetInstOrd.Text = TickSign
                    lblRetInstOrd.Refresh()
                Else
                    lblRetInstOrd.BackColor = Color.Red
                    lblRetInstOrd.Refresh()
                    ReDim RetByteArr(-1)
                    saveRetInstOrd(RetByteArr)
                End If
            Else                'No records came (Timeout Error)
                lblRetInstOrd.BackColor = Color.GreenYellow
                lblRetInstOrd.Text = TickSign
                lblRetInstOrd.Refresh()
                ReDim RetByteArr(-1)
                saveRetInstOrd(RetByteArr)
            End If
        End If
        Label7.ForeColor = Color.WhiteSmoke
        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' Uses the same packet layout as saveTrades: row count from GetDLRows at offset 68, and
    ''' 72-byte records from offset 72, six per RepPacketSize packet. Bytes 8 to 11 of each record
    ''' are not written. Each call overwrites RetInstOrdFileName.
    ''' </summary>
    Private Sub saveRetInstOrd(ByRef ReplyArr() As Byte)
        Dim RowCnt As Integer
        Dim NoOfRec As Integer
        Dim ContDtlStr As String
        Dim CurrOffset As Int32 = 72
        Dim SeriesId As Integer, ApplOrdId As Integer
        Dim ContDtl As New DataColumn
        ContDtlStr = ""
        NoOfRec = GetDLRows(ReplyArr, 68)

        For RowCnt = 1 To NoOfRec
            SeriesId = 0 : ApplOrdId = 0
            ContDtlStr = ContDtlStr & GetNumber(ReplyArr, CurrOffset + 0, 4).ToString & "|"     'Seriesid
            ContDtlStr = ContDtlStr & GetNumber(ReplyArr, CurrOffset + 4, 4).ToString & "|"     'Buy/Sell
            ' Quantity goes through GetNumberBoth while the other numbers use GetNumber.
            ContDtlStr = ContDtlStr & GetNumberBoth(ReplyArr, CurrOffset + 12, 4).ToString & "|"     'Quantity
            ContDtlStr = ContDtlStr & GetNumber(ReplyArr, CurrOffset + 16, 4).ToString & "|"      'Price
            ContDtlStr = ContDtlStr & GetNumber(ReplyArr, CurrOffset + 20, 4).ToString & "|"       'Trigger Price
            ' Client id at offset 45 is written before the field at offset 24, so line order does
            ' not follow byte order.
            ContDtlStr = ContDtlStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 45, 3)) & "|"     'ClientId
            ' This field is read as a 2-byte number.
            ContDtlStr = ContDtlStr & GetNumber(ReplyArr, CurrOffset + 24, 2).ToString & "|"        'Open/Closed
            ContDtlStr = ContDtlStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 26, 16)) & "|"     'TraderId
            ContDtlStr = ContDtlStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 42, 1)) & "|"     'Market Type
            ContDtlStr = ContDtlStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 43, 1)) & "|"     'Prokey
            ContDtlStr = ContDtlStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 48, 12)) & "|"     'User Id
            ContDtlStr = ContDtlStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 60, 8), False), 12, 8) 'Order Time
            ContDtlStr = ContDtlStr & vbCrLf
            ' 68 + 4 is the same 72-byte record stride as in saveTrades.
            CurrOffset = CurrOffset + 68 + 4
            ' As in saveTrades, after each sixth row the offset moves to 72 bytes into the next
            ' packet.
            If RowCnt Mod 6 = 0 Then CurrOffset = ((RowCnt / 6) * RepPacketSize) + 72
        Next
        My.Computer.FileSystem.WriteAllText(PathStr & "\" & RetInstOrdFileName, ContDtlStr, False)
    End Sub

    ''' <summary>
    ''' Sends request 3002 built by GetSendArr_New, waits for reply code 3502 and passes the reply
    ''' to saveRetOrd_New. Status handling is the same as DL_RetSLOrd, including the check for a
    ''' status value of 1, with Label8 and lblRetOrd showing progress.
    ''' </summary>
    Private Sub DL_RetOrd_New()
        Dim InBytArr() As Byte, RetByteArr(-1) As Byte
        Dim Ret As Integer, RcvBuff() As Byte, SwitchArray As Boolean = False
        UMSRouteObj = New UMSRoute
        CurrReq = 3502
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        Label8.ForeColor = Color.Gold
        lblRetOrd.BackColor = Color.Yellow
        lblRetOrd.Refresh()
        InBytArr = GetSendArr_New(3002)
        Me.Tag = New System.Windows.Forms.Button                             'empty the tag property
        SocketRcvArr = New Byte() {}
        Ret = NIML_MsgBridge.DispatchMsg(InBytArr, 3002, 3502, Me, False, True)
        If Ret <> InBytArr.Length Then              'Not successful in sending Message
            lblRetOrd.BackColor = Color.Red
            lblRetOrd.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        Else
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get Returned Order Query Sent, Waiting for Reply !")
            ExitFlag = False
            SwitchArray = False
            While Not ExitFlag
                If Me.Tag.GetType.IsArray = True Then
                    RcvBuff = Me.Tag
                    Me.Tag = New System.Windows.Forms.Button                             'empty the tag property
                    If SwitchArray = False Then
                        ReDim Preserve RetByteArr(RcvBuff.GetLength(0) - 1)               'In case message is spread across many snippets
                        Array.Copy(RcvBuff, 0, RetByteArr, 0, RcvBuff.GetLength(0))
                    Else
                        ReDim Preserve RetByteArr(RetByteArr.GetLength(0) + (RcvBuff.GetLength(0) - 1))    'In case message is spread across many snippets
                        Array.Copy(RcvBuff, 0, RetByteArr, RetByteArr.GetLength(0) - RcvBuff.GetLength(0), RcvBuff.GetLength(0))
                    End If
                    SwitchArray = True
                    ' Each received chunk flips lblRetOrd between Gold and Yellow to show a pulse
                    ' per chunk; Refresh repaints it at once because the loop only yields through
                    ' DoEvents.
                    If lblRetOrd.BackColor = Color.Gold Then
                        lblRetOrd.BackColor = Color.Yellow
                        lblRetOrd.Refresh()
                    Else
                        lblRetOrd.BackColor = Color.Gold
                        lblRetOrd.Refresh()
                    End If
                    If RetByteArr.GetLength(0) = 72 Then ExitFlag = True                                          'The last packet does not have any records
                End If
                Application.DoEvents()
            End While
            RetByteArr = SocketRcvArr
            SwitchArray = IIf(RetByteArr.Length = 0, False, True)
            ' Removes the node for reply code 3502 before parsing.
            NIML_MsgBridge.RemoveMsgNode(3502)
            If SwitchArray = True Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, RetByteArr) = eFBStatus.eFBStatus_Success Then          'Check the Header for Error/Warning
                    If SwitchArray = True Then
                        saveRetOrd_New(RetByteArr)
                    End If
                    lblRetOrd.BackColor = Color.GreenYellow
                    lblRetOrd.Text = TickSign
                    lblRetOrd.Refresh()
                Else
                    If GetNumber(RetByteArr, 59, 4) = 1 Then          'Status ok but no records
                        lblRetOrd.BackColor = Color.GreenYellow
                        lblRetOrd.Text = TickSign
                    Else
                        lblRetOrd.BackColor = Color.Red
                    End If
                    lblRetOrd.Refresh()
                    ReDim RetByteArr(-1)
                    saveRetOrd_New(RetByteArr)
                End If
            Else                'No records came (Timeout Error)
                lblRetOrd.BackColor = Color.GreenYellow
                lblRetOrd.Text = TickSign
                lblRetOrd.Refresh()
                ReDim RetByteArr(-1)
                saveRetOrd_New(RetByteArr)
            End If
        End If
        Label8.ForeColor = Color.WhiteSmoke
        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' Same packet arithmetic as saveRetSLOrd but with 119-byte records: row count from
    ''' GetDLRows_New at offset 230, three per RepPacketSize_New packet, the first at 232. The
    ''' starting CurrOffset of 72 is replaced on the first row. The text overwrites RetOrdFileName.
    ''' </summary>
    Private Sub saveRetOrd_New(ByRef ReplyArr() As Byte)
        Dim RowCnt As Integer
        Dim NoOfRec As Integer
        Dim ContDtlStr As String
        Dim CurrOffset As Int32 = 72
        Dim SeriesId As Integer, ApplOrdId As Integer, RetPacketNo As Integer
        ContDtlStr = ""
        NoOfRec = GetDLRows_New(ReplyArr, 230)

        For RowCnt = 1 To NoOfRec
            RetPacketNo = Int((RowCnt - 1) / 3)
            ' Row 3 gives 2 * 119 + 232 = 470, and row 4 starts the next packet at
            ' RepPacketSize_New + 232.
            CurrOffset = (((RetPacketNo * RepPacketSize_New) + ((RowCnt - RetPacketNo * 3) - 1) * 119)) + 232
            SeriesId = 0 : ApplOrdId = 0
            ContDtlStr = ContDtlStr & GetNumber(ReplyArr, CurrOffset + 0, 4).ToString & "|"     'ApplIndexId
            ContDtlStr = ContDtlStr & GetNumber(ReplyArr, CurrOffset + 4, 4).ToString & "|"     'Seriesid
            ContDtlStr = ContDtlStr & GetNumber(ReplyArr, CurrOffset + 8, 4).ToString & "|"     'MarketType
            ContDtlStr = ContDtlStr & GetNumberBoth(ReplyArr, CurrOffset + 12, 4).ToString & "|"     'Quantity
            ' Price is read from offset 95, after the text fields, not beside the quantity.
            ContDtlStr = ContDtlStr & GetNumber(ReplyArr, CurrOffset + 95, 4).ToString & "|"      'Price
            ContDtlStr = ContDtlStr & System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 51, 3).Trim & "|"      'ClientId
            ContDtlStr = ContDtlStr & GetNumber(ReplyArr, CurrOffset + 54, 4).ToString & "|"      'TraderId
            ' Byte 83 is written as a character, then the 2 bytes at 84 as a BitConverter Int16.
            ContDtlStr = ContDtlStr & Chr(ReplyArr(CurrOffset + 83)) & "|"                 'Order Status
            ContDtlStr = ContDtlStr & (System.BitConverter.ToInt16(ReplyArr, CurrOffset + 84)).ToString & "|"
            ContDtlStr = ContDtlStr & Chr(ReplyArr(CurrOffset + 24)) & "|"                 'BuyorSell
            ContDtlStr = ContDtlStr & Chr(ReplyArr(CurrOffset + 25)) & "|"                 'Open/closed
            ContDtlStr = ContDtlStr & System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 26, 25).Trim & "|"       'Reject Reason
            ContDtlStr = ContDtlStr & System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 58, 25).Trim & "|"       'Exchange Reference Number
            ContDtlStr = ContDtlStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 87, 8), False), 12, 8) 'Order Time
            ContDtlStr = ContDtlStr & vbCrLf
        Next
        My.Computer.FileSystem.WriteAllText(PathStr & "\" & RetOrdFileName, ContDtlStr, False)
    End Sub

    ''' <summary>
    ''' Sends request 3009 from GetSendArr_New with a start position patched in, waits for reply
    ''' code 3509 and passes the reply to savePendSLOrd. Its wait loop appends chunks but never
    ''' tests for 72 bytes, so it ends only when ExitFlag is set True outside this loop. Status
    ''' handling matches DL_RetSLOrd.
    ''' </summary>
    Private Sub DL_PendSLOrd()
        Dim InBytArr() As Byte, RetByteArr(-1) As Byte, TempByteArr() As Byte
        Dim Ret As Integer, RcvBuff() As Byte, SwitchArray As Boolean = False
        UMSRouteObj = New UMSRoute
        CurrReq = 3509
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        Label2.ForeColor = Color.Gold
        lblPendSLOrd.BackColor = Color.Yellow
        lblPendSLOrd.Refresh()
        InBytArr = GetSendArr_New(3009)
        ' Request bytes 70 to 73 are overwritten with the first four bytes from GetInt2ByteArr(0),
        ' after GetSendArr_New has built the request.
        TempByteArr = GetInt2ByteArr(0)  'Start From Beginning
        Array.Copy(TempByteArr, 0, InBytArr, 70, 4)
        Me.Tag = New System.Windows.Forms.Button                             'empty the tag property
        SocketRcvArr = New Byte() {}
        Ret = NIML_MsgBridge.DispatchMsg(InBytArr, 3009, 3509, Me, False, True)
        If Ret <> InBytArr.Length Then              'Not successful in sending Message
            lblPendSLOrd.BackColor = Color.Red
            lblPendSLOrd.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        Else
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get Pending StopLoss Order Query Sent, Waiting for Reply !")
            ExitFlag = False
            SwitchArray = False
            While Not ExitFlag
                If Me.Tag.GetType.IsArray = True Then
                    RcvBuff = Me.Tag
                    Me.Tag = New System.Windows.Forms.Button                             'empty the tag property
                    If SwitchArray = False Then
                        ReDim Preserve RetByteArr(RcvBuff.GetLength(0) - 1)               'In case message is spread across many snippets
                        Array.Copy(RcvBuff, 0, RetByteArr, 0, RcvBuff.GetLength(0))
                    Else
                        ReDim Preserve RetByteArr(RetByteArr.GetLength(0) + (RcvBuff.GetLength(0) - 1))    'In case message is spread across many snippets
                        Array.Copy(RcvBuff, 0, RetByteArr, RetByteArr.GetLength(0) - RcvBuff.GetLength(0), RcvBuff.GetLength(0))
                    End If
                    SwitchArray = True
                End If
                Application.DoEvents()
            End While
            RetByteArr = SocketRcvArr
            SwitchArray = IIf(RetByteArr.Length = 0, False, True)
            ' Removes the node for reply code 3509 before parsing.
            NIML_MsgBridge.RemoveMsgNode(3509)
            If SwitchArray = True Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, RetByteArr) = eFBStatus.eFBStatus_Success Then          'Check the Header for Error/Warning
                    If SwitchArray = True Then
                        savePendSLOrd(RetByteArr)
                    End If
                    lblPendSLOrd.BackColor = Color.GreenYellow
                    lblPendSLOrd.Text = TickSign
                    lblPendSLOrd.Refresh()
                Else
                    If GetNumber(RetByteArr, 59, 4) = 1 Then          'Status ok but no records
                        lblPendSLOrd.BackColor = Color.GreenYellow
                        lblPendSLOrd.Text = TickSign
                    Else
                        lblPendSLOrd.BackColor = Color.Red
                    End If
                    lblPendSLOrd.Refresh()
                    ReDim RetByteArr(-1)
                    savePendSLOrd(RetByteArr)
                End If
            Else                'No records came (Timeout Error)
                lblPendSLOrd.BackColor = Color.GreenYellow
                lblPendSLOrd.Text = TickSign
                lblPendSLOrd.Refresh()
                ReDim RetByteArr(-1)
                savePendSLOrd(RetByteArr)
            End If
        End If
        Label2.ForeColor = Color.WhiteSmoke
        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' Same 123-byte, three-per-packet layout and field reads as saveRetSLOrd, except that the
    ''' number at offset 99 is not written, and the output goes to PendStockLSFileName. The file is
    ''' written before Start.ReReadPendOrdFile is called, so the reread sees this run's lines.
    ''' </summary>
    Private Sub savePendSLOrd(ByRef ReplyArr() As Byte)
        Dim RowCntr As Integer, NoOfRec As Integer, RetPacketNo As Integer
        Dim SLOrdStr As String
        Dim CurrOffset As Int32
        NoOfRec = GetDLRows_New(ReplyArr, 230)
        SLOrdStr = ""

        For RowCntr = 1 To NoOfRec
            RetPacketNo = Int((RowCntr - 1) / 3)
            ' Row 5 is packet 1, slot 1, which gives RepPacketSize_New + 123 + 232.
            CurrOffset = (((RetPacketNo * RepPacketSize_New) + ((RowCntr - RetPacketNo * 3) - 1) * 123)) + 232

            SLOrdStr = SLOrdStr & GetNumber(ReplyArr, CurrOffset + 0, 4).ToString & "|"     'Appl Order ID
            SLOrdStr = SLOrdStr & GetNumber(ReplyArr, CurrOffset + 4, 4).ToString & "|"     'Series Id
            SLOrdStr = SLOrdStr & GetNumber(ReplyArr, CurrOffset + 8, 4).ToString & "|"     'Market Type
            SLOrdStr = SLOrdStr & GetNumberBoth(ReplyArr, CurrOffset + 12, 4).ToString & "|"     'Quantity
            SLOrdStr = SLOrdStr & GetNumberBoth(ReplyArr, CurrOffset + 16, 4).ToString & "|"     'Price
            SLOrdStr = SLOrdStr & System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 55, 3).Trim & "|"       'Client Id
            SLOrdStr = SLOrdStr & GetNumber(ReplyArr, CurrOffset + 58, 4).ToString & "|"       'Trader Id
            SLOrdStr = SLOrdStr & Chr(ReplyArr(CurrOffset + 29)) & "|"                 'Buy or Sell
            SLOrdStr = SLOrdStr & Chr(ReplyArr(CurrOffset + 28)) & "|"                 'Open/closed
            SLOrdStr = SLOrdStr & Chr(ReplyArr(CurrOffset + 87)) & "|"
            SLOrdStr = SLOrdStr & (System.BitConverter.ToInt16(ReplyArr, CurrOffset + 88)).ToString & "|"   'Order Status
            SLOrdStr = SLOrdStr & System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 30, 25).Trim & "|"       'Reject Reason
            SLOrdStr = SLOrdStr & System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 62, 25).Trim & "|"       'Reference Number at Exchange
            SLOrdStr = SLOrdStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, CurrOffset + 91, 8), False), 12, 8)
            SLOrdStr = SLOrdStr & vbCrLf
        Next
        My.Computer.FileSystem.WriteAllText(PathStr & "\" & PendStockLSFileName, SLOrdStr, False)
        'Call Hook Displayroutine so that the Grid gets updated
        Start.ReReadPendOrdFile()
    End Sub

End Class
