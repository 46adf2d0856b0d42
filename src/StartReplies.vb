' Takes reply records waiting in PostUMSFetchArr and turns each into log text, pop-up boxes and
' updates to local order and trade files. Each tick of UMSFetchTimer handles at most one record:
' it sizes the record from its leading code, waits until that many bytes are queued, reads the
' message code and dispatches on it in one Select Case. Codes in the 7500 family carry the same
' kinds of notice as the 1600 family, but their fields sit at different offsets. Most branches
' that change orders first rewrite the pending, returned or trade files and then call the matching
' ReRead routine. LogOutTeardown ends the session and is called from the two forced-logout
' branches.
Imports System.Text

Imports System.Windows.Forms


Imports System.Drawing.Drawing2D


Partial Public Class Start
    Inherits System.Windows.Forms.Form



    ''' <summary>
    ''' Handles at most one record per tick, so a backlog drains at one record per timer interval.
    ''' The timer stays disabled for the whole of the work, including modal message boxes, so the
    ''' next tick cannot start while a record is half handled.
    ''' </summary>
    Private Sub UMSFetchTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UMSFetchTimer.Tick
        Dim BytesToProcess As Integer
        Dim ReplySize As Integer
        Dim ReplyArr() As Byte
        Dim MessageHead As String = ""
        Dim LogMsg As String
        Dim ExchMsg As String = ""
        ' UpdatePosn is set True only in the 1630 branch. At the end it sends the log line to
        ' txtExchMsg instead of the event log.
        Dim UpdatePosn As Boolean

        ' Built fresh in each trade branch as one pipe-separated line, then appended to a trade
        ' file.
        Dim TradeFileStr As String
        Dim ListIndex As Integer
        Dim alrtMain As New Utility.AlertMainClass
        Dim alrtClass As New Utility.AlertMainSettingsClass
        ' Limit figures used by the 1610 and 1631 branches. They are locals, so they start at zero
        ' on every tick.
        Dim buyAlrtPercent, buyLimitUsed, buyLimit As Decimal
        Dim sellAlrtPercent, sellLimitUsed, sellLimit As Decimal
        Dim strLimitType As String = ""
        ' LogMsg also acts as the "anything to log" flag at the end: a branch that leaves it empty
        ' writes nothing to either text box or to the event-log file.
        LogMsg = ""
        UpdatePosn = False
        ' With an empty queue nothing happens; the timer keeps running and the tick returns.
        If PostUMSFetchArr.CQ_Length > 0 Then
            UMSFetchTimer.Enabled = False
            Try
                ' Only the first 8 bytes are read here. Bytes 0–3 give the code used to choose the
                ' record size, and bytes 4–7 are checked for the 7504 case below. The full-record
                ' fetch further down reads the code again from its own offset 0.
                ReplyArr = PostUMSFetchArr.CQ_Fetch(8, True)
                ReplySize = Utility.GetNumber(ReplyArr, 0, 4)
                ' The size tests run in order, so where ranges overlap the first match wins. For
                ' example, 1650 falls in both 1600–1800 and 1500–1999 and gets 512; 1550 matches
                ' only the second range and gets 700; 7500 alone gets 512; 2002 gets 300; a code
                ' in no range, such as 1001 or 7501, gets 200.
                If (ReplySize >= 1600 And ReplySize <= 1800) Or _
                 (ReplySize >= 1100 And ReplySize <= 1199) Or _
                 (ReplySize >= 1300 And ReplySize <= 1399) Or _
                 ReplySize = 7500 Then

                    BytesToProcess = 512
                ElseIf (ReplySize >= 1500 And ReplySize <= 1999) Or _
                (ReplySize >= 2500 And ReplySize <= 2999) Or _
                (ReplySize >= 3500 And ReplySize <= 3999) Then
                    BytesToProcess = 700
                ElseIf (ReplySize >= 2001 And ReplySize <= 2003) Or _
                (ReplySize >= 2030 And ReplySize <= 2032) Then
                    BytesToProcess = 300
                Else
                    BytesToProcess = 200
                End If

                ' When the header field is 7500 or above and bytes 4–7 hold 7504, the configured
                ' RepPacketSize_New replaces the size from the table.
                If ReplySize >= 7500 And Utility.GetNumber(ReplyArr, 4, 4) = 7504 Then
                    BytesToProcess = Init.RepPacketSize_New
                End If

                ' If fewer bytes than one whole record are queued, nothing more is taken from the
                ' queue and the record is tried again on a later tick, once the rest has arrived.
                If PostUMSFetchArr.CQ_Length >= BytesToProcess Then
                    ReplyArr = PostUMSFetchArr.CQ_Fetch(BytesToProcess, False)
                    ' Codes 7500 and 1600 act as envelopes, and the real message code sits in
                    ' bytes 4–7. For example, a record that starts with 7500 followed by 7504 is
                    ' dispatched as 7504. Any other record is dispatched on its own leading code.
                    If (Utility.GetNumber(ReplyArr, 0, 4) = 7500) Or (Utility.GetNumber(ReplyArr, 0, 4) = 1600) Then
                        ReplySize = Utility.GetNumber(ReplyArr, 4, 4)
                    Else
                        ReplySize = Utility.GetNumber(ReplyArr, 0, 4)
                    End If

                    ' Each Case sets MessageHead ("O" beside the "Sent" texts, "I" for replies and
                    ' notices) and LogMsg. Several Cases also show a box and update local files. A
                    ' code with no Case falls through with LogMsg empty and leaves no trace.
                    Select Case ReplySize
                        Case 1001
                            MessageHead = "O"
                            LogMsg = "Logon Request Sent !"
                        Case 1501
                            MessageHead = "I"
                            ' The reply text is a fixed 150-byte field starting at byte 63. The
                            ' replies to 1502, 2501–2503 and 2530–2532 read the same field.
                            LogMsg = "LogOn Request Reply: " + Encoding.UTF8.GetString(ReplyArr, 63, 150).Trim()


                        Case 1002
                            MessageHead = "O"
                            LogMsg = "Logoff Request Sent !"
                        Case 1502
                            MessageHead = "I"
                            LogMsg = "LogOff Request Reply: " + Encoding.UTF8.GetString(ReplyArr, 63, 150).Trim()


                        Case 1003
                            MessageHead = "O"
                            LogMsg = "Change Password Request Sent !"
                        Case 1103
                            MessageHead = "I"
                            ' Unlike the other replies, this one reads a 40-byte field at byte 12
                            ' and passes it through GetTrimmedStr instead of String.Trim.
                            LogMsg = "Change Password Request Reply: " + Utility.GetTrimmedStr(Encoding.UTF8.GetString(ReplyArr, 12, 40))

                            '''''' Add / Modify / Delete Order 
                        Case 2001
                            MessageHead = "O"
                            ' Byte 117 holds the order-type letter. 'L' and 'P' choose the
                            ' wording, and any other value gives the generic text.
                            If ReplyArr(117) = Asc("L") Then
                                LogMsg = "Add Limit Order Request Sent !"
                            ElseIf ReplyArr(117) = Asc("P") Then
                                LogMsg = "Add Market Order Request Sent !"
                            Else
                                LogMsg = "Add Order Request Sent !"
                            End If

                        Case 2501
                            MessageHead = "I"
                            ' Init.OrderInfoString is appended as it stands when the reply is
                            ' handled, so this part of the text comes from shared state, not from
                            ' this record.
                            LogMsg = "Add Order Request Reply: " + Encoding.UTF8.GetString(ReplyArr, 63, 150).Trim() + " " & Init.OrderInfoString

                        Case 2002
                            MessageHead = "O"
                            LogMsg = "Modify Limit Order Request Sent !"
                        Case 2502
                            MessageHead = "I"
                            ' Modify replies read the order id from byte 234, while the delete
                            ' replies (2503, 2532) read it from byte 238.
                            LogMsg = "Modify Limit Order Request Reply: " + Encoding.UTF8.GetString(ReplyArr, 63, 150).Trim() + _
                                " OrderId: " + Encoding.UTF8.GetString(ReplyArr, 234, 25).Trim()


                        Case 2003
                            MessageHead = "O"
                            LogMsg = "Delete Limit Order Request Sent !"
                        Case 2503
                            MessageHead = "I"
                            LogMsg = "Delete Limit Order Request Reply: " + Encoding.UTF8.GetString(ReplyArr, 63, 150).Trim() + _
                                " OrderId: " + Encoding.UTF8.GetString(ReplyArr, 238, 25).Trim()

                            '''' stoploss
                        Case 2030
                            MessageHead = "O"
                            LogMsg = "Add Stoploss Order Request Sent !"

                        Case 2530
                            MessageHead = "I"
                            LogMsg = "Add Stoploss Order Request Reply: " + Encoding.UTF8.GetString(ReplyArr, 63, 150).Trim() + " " & Init.OrderInfoString

                        Case 2031
                            MessageHead = "O"
                            LogMsg = "Modify Stoploss Order Request Sent !"
                        Case 2531
                            MessageHead = "I"
                            LogMsg = "Modify Stoploss Order Request Reply: " + Encoding.UTF8.GetString(ReplyArr, 63, 150).Trim() + _
                                " OrderId: " + Encoding.UTF8.GetString(ReplyArr, 234, 25).Trim()


                        Case 2032
                            MessageHead = "O"
                            LogMsg = "Delete Stoploss Order Request Sent !"
                        Case 2532
                            MessageHead = "I"
                            LogMsg = "Delete Stoploss Order Request Reply: " + Encoding.UTF8.GetString(ReplyArr, 63, 150).Trim() + _
                                " OrderId: " + Encoding.UTF8.GetString(ReplyArr, 238, 25).Trim()


                        ' Forced logout. Code 1601 does the same.
                        Case 7501
                            MessageHead = "I"
                            UpdatePosn = False

                            LogMsg = "You have been logged out from the System"
                            ' MsgBox is modal, so teardown starts only after the user dismisses
                            ' the box. The logout line still reaches the event log after
                            ' LogOutTeardown returns, because logging happens after the Select.
                            MsgBox(LogMsg, MsgBoxStyle.Critical, "Forced Logout")
                            Call LogOutTeardown()

                        Case 7502
                            Dim ReplyQty As Integer
                            Dim OrderID As String
                            Dim SeriesCode As String

                            ' In this notice the quantity is at byte 32, the order id at 36, the
                            ' series id at 28 and the limit/market letter at 61. Notice 1602
                            ' carries the same fields 4 bytes earlier.
                            ReplyQty = Utility.GetNumber(ReplyArr, 32, 4)
                            OrderID = Encoding.UTF8.GetString(ReplyArr, 36, 25).Trim
                            SeriesCode = Utility.GetSeriesCode(Utility.GetNumber(ReplyArr, 28, 4))
                            If Chr(ReplyArr(61)).Equals("L"c) Then
                                LogMsg = "IOC (Limit) Order " + OrderID + " of " + SeriesCode + " for : " + vbNewLine + "Qty of " + ReplyQty.ToString() + " got killed !"
                            Else
                                LogMsg = "IOC (Market) Order " + OrderID + " of " + SeriesCode + " for : " + vbNewLine + "Qty of " + ReplyQty.ToString() + " got killed !"
                            End If

                            ' MessageHead is not set in this branch, so the middle field of the
                            ' event-log line is empty.
                            Call OpenMyMsgBox("SELDAREX", LogMsg)
                            ' The killed remainder leaves the pending book, as a traded part does (7504).
                            Call DelPendOrdFromFile(OrderID, ReplyQty)
                            ' The reload follows the file change, so the pending list is rebuilt
                            ' from the file after the killed quantity has been removed.
                            Call ReReadPendOrdFile()

                        Case 7503

                            Dim ReplyTradeIndex As Integer
                            Dim SeriesIdx As Integer
                            Dim ReplyQty, ReplyConvPrice As New Integer
                            Dim OrderID As String

                            ' The series index is found from the id at byte 28, so that the
                            ' converted price can be scaled by that series' PriceDenom.
                            ReplyTradeIndex = Utility.GetNumber(ReplyArr, 28, 4)
                            SeriesIdx = Utility.FindSeriesArrIndex(ReplyTradeIndex)
                            ReplyQty = Utility.GetNumber(ReplyArr, 32, 4)
                            ReplyConvPrice = Utility.GetNumber(ReplyArr, 40, 4)
                            OrderID = Utility.GetTrimmedStr(Encoding.UTF8.GetString(ReplyArr, 44, 25))

                            ' Example: a raw price of 12345 with a PriceDenom of 100 is shown as
                            ' 123.45. The format always keeps two decimals, whatever PriceDenom
                            ' is.
                            LogMsg = "Market Order for : " + vbNewLine + "Qty of " + ReplyQty.ToString() + _
                            " got converted to Limit Order @ " & Format(CDbl(ReplyConvPrice) / CDbl(Init.SeriesArr(SeriesIdx).PriceDenom), "#######0.00") & vbCrLf

                            LogMsg = LogMsg & "OrderId : " & OrderID

                            Call OpenMyMsgBox("SELDAREX", LogMsg)
                            ' The pending order receives the quantity and the raw, unscaled
                            ' converted price. This branch does not reload the pending file.
                            Call UpdatePendingOrder_7503(OrderID, ReplyQty, ReplyConvPrice)


                        Case 7504

                            Dim ReplyTradeIndex As New Integer
                            Dim ReplyOrderNo As String
                            Dim SeriesIdx As Integer

                            MessageHead = "I"
                            ReplyTradeIndex = Utility.GetNumber(ReplyArr, 28, 4)
                            SeriesIdx = Utility.FindSeriesArrIndex(ReplyTradeIndex)

                            ' A single character at byte 125. The value "O" replaces the
                            ' counterparty text with OWN in both the log line and the trade line.
                            ReplyOrderNo = Encoding.UTF8.GetString(ReplyArr, 125, 1)

                            LogMsg = LogMsg & "TRADE EXECUTED: "
                            LogMsg = LogMsg & Utility.GetSeriesCode(Utility.GetNumber(ReplyArr, 28, 4)).Trim & ", "
                            ' The quantity is at byte 57 and the raw price at 61. Example: a raw
                            ' price of 123450 with a PriceDenom of 100 is logged as 1234.5000. The
                            ' trade file keeps the raw integer, and only the log shows the scaled
                            ' price.
                            LogMsg = LogMsg & Utility.GetNumber(ReplyArr, 57, 4).ToString & " @" & Format(CDbl(BitConverter.ToInt32(ReplyArr, 61) / CDbl(Init.SeriesArr(SeriesIdx).PriceDenom)), "#0.0000") & ", "

                            ' IIf evaluates both arms, so the text at byte 90 is decoded even for
                            ' OWN trades. The result is the counterparty, a dash and the byte-125
                            ' letter; for an own trade this gives "OWN-O".
                            LogMsg = LogMsg & IIf(ReplyOrderNo = "O", "OWN", Encoding.UTF8.GetString(ReplyArr, 90, 25).Trim + "-" + Encoding.UTF8.GetString(ReplyArr, 125, 1)) + _
                                                                            ", "
                            ' A 'B' at byte 123 gives BOUGHT, and any other value is shown as
                            ' SOLD.
                            LogMsg = LogMsg & IIf(Encoding.UTF8.GetString(ReplyArr, 123, 1) = "B", "BOUGHT", "SOLD")


                            ' Field order of the line: series id, the text at 32, quantity, raw
                            ' price, a literal 0, order id at 65, the time twice, counterparty or
                            ' OWN, the byte-125 letter, the number at 126, the letters at 123 and
                            ' 124, an empty field, then the date.
                            TradeFileStr = Utility.GetNumber(ReplyArr, 28, 4).ToString.Trim() & "|"
                            TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 32, 25).ToString.Trim & "|"
                            TradeFileStr = TradeFileStr & Utility.GetNumber(ReplyArr, 57, 4).ToString.Trim & "|"
                            TradeFileStr = TradeFileStr & BitConverter.ToInt32(ReplyArr, 61).ToString.Trim & "|0|"
                            TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 65, 25).ToString.Trim & "|"

                            ' Bytes 115–122 hold a DateTime tick count, read as local time. It is
                            ' formatted as HH:mm:ss here and again on the next line, and as
                            ' dd-MM-yyyy for the last field.
                            TradeFileStr = TradeFileStr + New DateTime(BitConverter.ToInt64(ReplyArr, 115), DateTimeKind.Local).ToString("HH:mm:ss") + "|"

                            TradeFileStr = TradeFileStr + New DateTime(BitConverter.ToInt64(ReplyArr, 115), DateTimeKind.Local).ToString("HH:mm:ss") + "|"

                            TradeFileStr = TradeFileStr + IIf(ReplyOrderNo = "O", "OWN", Encoding.UTF8.GetString(ReplyArr, 90, 25).Trim) + _
                                                                                    "|"
                            TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 125, 1) + "|"
                            TradeFileStr = TradeFileStr & Utility.GetNumber(ReplyArr, 126, 4).ToString.Trim & "|"

                            TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 123, 1) & "|"
                            TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 124, 1) & "||"

                            TradeFileStr = TradeFileStr + New DateTime(BitConverter.ToInt64(ReplyArr, 115), DateTimeKind.Local).ToString("dd-MM-yyyy") + vbCrLf


                            ' WriteAllText with append set to True adds the line to the end of the
                            ' trade file and creates the file if it does not exist.
                            My.Computer.FileSystem.WriteAllText(Init.PathStr & "\" & Init.TradeFileName, TradeFileStr, True)


                            ' The filled quantity is removed from the pending order with the order
                            ' id at byte 65, the same id that was written into the trade line.
                            Call DelPendOrdFromFile(Encoding.UTF8.GetString(ReplyArr, 65, 25).Trim, Val(Utility.GetNumber(ReplyArr, 57, 4)))
                            ' When the toolbar toggle is checked, PrintTrade is given the whole
                            ' raw record, not the formatted line.
                            If (ToolStripButton1.Checked = True) Then
                                frmTradePrint.ReplyArr = ReplyArr
                                frmTradePrint.PrintTrade()
                            End If

                            ' Both files changed above, so both are reloaded: the trade file
                            ' first, then the pending file.
                            Call ReReadTradeFile()

                            Call ReReadPendOrdFile()


                        Case 7507
                            MessageHead = "I"

                            ' A value of 2 at byte 28 sets the status to suspension ("S"). Any
                            ' other value is treated as square-off mode ("Q").
                            If (Utility.GetNumber(ReplyArr, 28, 4) = 2) Then

                                Init.TraderStatus = "S"
                                UpdtTraderStatus()
                                LogMsg = "Your TM is put under suspension - "
                                LogMsg = LogMsg & "Your Orders, if any, have been returned."

                            Else
                                Init.TraderStatus = "Q"
                                UpdtTraderStatus()
                                LogMsg = "Your TM is put under square off mode - "
                                LogMsg = LogMsg & "Your Orders, if any, have been returned."

                            End If

                            ' Every pending order is updated with code 2, and both files are
                            ' reloaded, before the box is shown. The files are therefore already
                            ' rewritten while the message is on screen.
                            Call UpdateAllPendOrders(2)

                            Call ReReadPendOrdFile()
                            Call ReReadRetPendOrdFile()

                            Call OpenMyMsgBox("Member Action....", LogMsg)

                            '''' stoploss
                        Case 7516
                            MessageHead = "I"

                            Dim ReplyContractId, ReplyToken As Integer
                            Dim ReplyBuySellInd, ReplyOrderNo As String
                            Dim ReplyRejectReason As String
                            Dim ReplyErrorCode As Integer

                            ' Field layout of this notice: contract id at 28, token at 32, the
                            ' decision letter at 38, order id at 39, quantity at 64, error code at
                            ' 68 and reason text at 72. Notice 1616 uses different offsets.
                            ReplyContractId = Utility.GetNumber(ReplyArr, 28, 4)
                            ReplyToken = Utility.GetNumber(ReplyArr, 32, 4)
                            ReplyBuySellInd = Chr(ReplyArr(38))
                            ReplyOrderNo = Encoding.UTF8.GetString(ReplyArr, 39, 25).Trim
                            ReplyRejectReason = Encoding.UTF8.GetString(ReplyArr, 72, 100).Trim
                            ReplyErrorCode = Utility.GetNumber(ReplyArr, 68, 4)
                            ' A 'Y' at byte 38 takes the conversion path, and any other letter is
                            ' handled as a rejection.
                            If ReplyBuySellInd = "Y" Then
                                Dim ReplyOrderQty As Integer
                                ReplyOrderQty = Utility.GetNumber(ReplyArr, 64, 4)

                                LogMsg = "Stop Loss Order for " + ReplyOrderQty.ToString + " Qty of "
                                ListIndex = Utility.FindSeriesId(ReplyContractId)
                                ' A FindSeriesId result of 0 or less counts as not found. The
                                ' order file is left alone, and the box still shows the text built
                                ' so far, without a series code.
                                If ListIndex > 0 Then
                                    LogMsg = LogMsg & SeriesArr(ListIndex).SeriesCode
                                    LogMsg = LogMsg & " (Order ID: "
                                    LogMsg = LogMsg & ReplyOrderNo
                                    LogMsg = LogMsg & ") converted."
                                    Call UpdateSLOrder(ReplyOrderNo, ReplyToken, ReplyOrderQty)
                                    Call ReReadPendOrdFile()
                                End If
                                Call OpenMyMsgBox("Stop loss Conversion....", LogMsg)
                            Else
                                LogMsg = "Stop Loss Order for "
                                ListIndex = Utility.FindSeriesId(ReplyContractId)
                                If ListIndex > 0 Then
                                    LogMsg = LogMsg & SeriesArr(ListIndex).SeriesCode
                                    LogMsg = LogMsg & " Order ID "
                                    LogMsg = LogMsg & ReplyOrderNo
                                    LogMsg = LogMsg & " rejected." + vbNewLine
                                    LogMsg = LogMsg & "Reason : " + ReplyRejectReason
                                    Call UpdateSLRetOrder(ReplyOrderNo, ReplyToken, ReplyErrorCode)
                                    Call ReReadPendOrdFile()
                                End If
                                Call OpenMyMsgBox("Stop loss rejection....", LogMsg)

                            End If


                        Case 7518
                            MessageHead = "I"
                            ' Sets the status back to "A". Unlike suspension, this leaves the
                            ' pending orders untouched.
                            Init.TraderStatus = "A"
                            UpdtTraderStatus()

                            LogMsg = "You TM is revoked to Active Status"

                            Call OpenMyMsgBox("Member Revocation....", LogMsg)
                        Case 7533

                            Dim ReplyLmtViolateLevel As New Integer
                            Dim ErrorCode As Integer

                            ' The level is read from byte 48 here and from byte 42 in 1633.
                            ReplyLmtViolateLevel = Utility.GetNumber(ReplyArr, 48, 4)

                            MessageHead = "I"
                            '1 CM RRM; 
                            '2 CM Limit Violation; 
                            '3 TM RRM; 
                            '4 TM Limit Violation; 
                            '5 CM RRM Resolved; 
                            '6 CM Limit Violation Resolved; 
                            '7 TM RRM Resolved; 
                            '8 TM Limit Violation Resolved

                            Select Case ReplyLmtViolateLevel
                                Case 1
                                    LogMsg = "Your Clearing Member has been put under Risk Reduction Mode" + vbNewLine
                                    LogMsg = LogMsg & "All Your Pending Orders, if any, have been returned."

                                    ' Levels 1–4 map to the return codes 8, 5, 7 and 4 passed to
                                    ' UpdateAllPendOrders. Levels 5–8 only set the message.
                                    ErrorCode = 8
                                Case 2
                                    LogMsg = "Your Clearing Member has Violated 100% Trading Limit." + vbNewLine
                                    LogMsg = LogMsg & "All Your Pending Orders, if any, have been returned."
                                    ErrorCode = 5
                                Case 3
                                    LogMsg = "Your Trading Member has been put under Risk Reduction Mode" + vbNewLine
                                    LogMsg = LogMsg & "All Your Pending Orders, if any, have been returned."
                                    ErrorCode = 7
                                Case 4
                                    LogMsg = "Your Trading Member has Violated 100% Trading Limit." + vbNewLine
                                    LogMsg = LogMsg & "All Your Pending Orders, if any, have been returned."
                                    ErrorCode = 4
                                Case 5
                                    LogMsg = "Your Clearing Member has been taken out of the Risk Reduction Mode."
                                Case 6
                                    LogMsg = "Your Clearing Member has been taken out of Limit Violation."
                                Case 7
                                    LogMsg = "Your Trading Member has been taken out of the Risk Reduction Mode."
                                Case 8
                                    LogMsg = "Your Trading Member has been taken out of Limit Violation."

                            End Select

                            Call OpenMyMsgBox("Limit Notification...", LogMsg)

                            ' Only levels below 5 return orders. A level outside 1–8 leaves LogMsg
                            ' empty and ErrorCode at 0. A value such as 0 therefore still calls
                            ' UpdateAllPendOrders(0) after an empty box, while 9 or above does
                            ' nothing more.
                            If ReplyLmtViolateLevel < 5 Then
                                Call UpdateAllPendOrders(ErrorCode)
                                Call ReReadPendOrdFile()
                                Call ReReadRetPendOrdFile()
                            End If
                        Case 7540
                            MessageHead = "I"
                            ' The ordered quantity is at byte 32 and the returned quantity at 36.
                            ' Example: 100 ordered and 40 returned is a partial return and passes
                            ' code 14. 100 and 100, or a returned quantity above the ordered one,
                            ' counts as a full return and passes 13.
                            If Utility.GetNumber(ReplyArr, 32, 4) > Utility.GetNumber(ReplyArr, 36, 4) Then
                                LogMsg = "Your Limit Order {" & Encoding.UTF8.GetString(ReplyArr, 40, 25).Trim & "} has been partially returned due to Self Match Trade Prevention" + vbNewLine
                                LogMsg = LogMsg & "Order Qty: " & Utility.GetNumber(ReplyArr, 32, 4).ToString + ", Returned Qty: " & Utility.GetNumber(ReplyArr, 36, 4).ToString
                            Else
                                LogMsg = "Your Limit Order {" & Encoding.UTF8.GetString(ReplyArr, 40, 25).Trim & "} has been fully returned due to Self Match Trade Prevention" + vbNewLine
                                LogMsg = LogMsg & "Order Qty: " & Utility.GetNumber(ReplyArr, 32, 4).ToString
                            End If
                            Call OpenMyMsgBox("Self Match Trade Prevention...", LogMsg)
                            Call UpdatePendOrder_SMTP(Encoding.UTF8.GetString(ReplyArr, 40, 25).Trim, _
                                                      IIf(Utility.GetNumber(ReplyArr, 32, 4) > Utility.GetNumber(ReplyArr, 36, 4), 14, 13))
                            Call ReReadPendOrdFile()
                            Call ReReadRetPendOrdFile()
                        Case 7541
                            MessageHead = "I"
                            LogMsg = "Your Order {" & Encoding.UTF8.GetString(ReplyArr, 36, 25).Trim & "} has been returned due to Blocked Qty Violation" + vbNewLine
                            Call OpenMyMsgBox("Blocked Quantity Violation...", LogMsg)
                            ' Code 15 marks the blocked-quantity return in the pending file; 1641
                            ' uses the same code.
                            Call UpdatePendOrder_SMTP(Encoding.UTF8.GetString(ReplyArr, 36, 25).Trim, 15)
                            Call ReReadPendOrdFile()
                            Call ReReadRetPendOrdFile()
                        Case 7542
                            MessageHead = "I"
                            ' The client code at byte 32 selects which orders are returned. A
                            ' status of 2 at byte 28 passes code 9, and any other value passes 18.
                            ' The files are updated and reloaded before the message is built.
                            Call UpdateAllPendOrders(Encoding.UTF8.GetString(ReplyArr, 32, 25).Trim, IIf(Utility.GetNumber(ReplyArr, 28, 4) = 2, 9, 18))
                            Call ReReadPendOrdFile()
                            Call ReReadRetPendOrdFile()
                            If (Utility.GetNumber(ReplyArr, 28, 4) = 2) Then

                                LogMsg = "Client: " & Encoding.UTF8.GetString(ReplyArr, 32, 25).Trim & " is put under suspension - "
                                LogMsg = LogMsg & "Orders, if any, have been returned."

                            Else
                                LogMsg = "Client: " & Encoding.UTF8.GetString(ReplyArr, 32, 25).Trim & " is put under square off mode - "
                                LogMsg = LogMsg & "Orders, if any, have been returned."
                            End If
                            Call OpenMyMsgBox("Client Action....", LogMsg)
                        Case 7543
                            Dim ReplyQty As Integer
                            Dim OrderID As String
                            Dim SeriesCode As String

                            ReplyQty = Utility.GetNumber(ReplyArr, 36, 4)
                            OrderID = Encoding.UTF8.GetString(ReplyArr, 40, 25).Trim
                            SeriesCode = Utility.GetSeriesCode(Utility.GetNumber(ReplyArr, 28, 4))
                            LogMsg = "Your Order {" & Encoding.UTF8.GetString(ReplyArr, 40, 25).Trim & "} has been returned due to Square Off Check Fail" + vbNewLine
                            LogMsg = LogMsg & "Order Qty: " & Utility.GetNumber(ReplyArr, 32, 4).ToString
                            Call OpenMyMsgBox("SELDAREX", LogMsg)
                            ' Code 16 marks this return. Only the pending file is reloaded here,
                            ' not the returned-orders file.
                            Call UpdatePendOrder_SMTP(Encoding.UTF8.GetString(ReplyArr, 40, 25).Trim, 16)
                            Call ReReadPendOrdFile()
                        Case 7544
                            Dim ReplyMemberCd As String
                            Dim ClientCd As String
                            Dim ContractId As String
                            Dim SeriesIdx As Integer

                            ReplyMemberCd = Encoding.UTF8.GetString(ReplyArr, 8, 10).Trim
                            ClientCd = Encoding.UTF8.GetString(ReplyArr, 28, 25).Trim
                            ' The contract id is a raw Int32 at byte 53. The series index comes
                            ' from GetSeriesIdxFromSeriesId, not from FindSeriesArrIndex as in the
                            ' trade branches.
                            ContractId = CStr(BitConverter.ToInt32(ReplyArr, 53))
                            SeriesIdx = Utility.GetSeriesIdxFromSeriesId(CInt(ContractId))
                            LogMsg = "BDR dealloacted for Seller ClientCd: " & ClientCd & " in Contract: " & Init.SeriesArr(SeriesIdx).SeriesCode & "." & vbCrLf
                            LogMsg = LogMsg & "All the Pending Orders have been returned."
                            Call OpenMyMsgBox("SELDAREX", LogMsg)
                            ' Returns the pending orders that match both this client and this
                            ' contract.
                            Call UpdatePendOrder_ClientCd_ContractId(ClientCd, CInt(ContractId))
                            Call ReReadPendOrdFile()
                        Case 7545
                            Dim ReplyMemberCd As String
                            Dim ClientCd As String
                            Dim UnderlyingId As Integer
                            Dim UnderlyingIdx As Integer

                            ReplyMemberCd = Encoding.UTF8.GetString(ReplyArr, 8, 10).Trim
                            ClientCd = Encoding.UTF8.GetString(ReplyArr, 28, 25).Trim
                            ' Here the Int32 at byte 53 is an underlying id. It is looked up in
                            ' Init.UnderlyingArr rather than in the series table.
                            UnderlyingId = BitConverter.ToInt32(ReplyArr, 53)
                            UnderlyingIdx = Utility.GetUnderlyingIdxFromUnderlyingId(UnderlyingId)
                            LogMsg = "Funds dealloacted for Buyer ClientCd: " & ClientCd & " in Underlying Asset: " & Init.UnderlyingArr(UnderlyingIdx).AssetCode & "." & vbCrLf
                            LogMsg = LogMsg & "All the Pending Orders have been returned."
                            Call OpenMyMsgBox("SELDAREX", LogMsg)
                            ' Returns the pending orders that match both this client and this
                            ' underlying.
                            Call UpdatePendOrder_ClientCd_UnderlyingId(ClientCd, UnderlyingId)
                            Call ReReadPendOrdFile()

                        Case 1601
                            MessageHead = "I"
                            UpdatePosn = False

                            LogMsg = "You have been logged out from the System"
                            MsgBox(LogMsg, MsgBoxStyle.Critical, "Forced Logout")
                            Call LogOutTeardown()

                        Case 1602
                            Dim ReplyQty As Integer
                            Dim OrderID As String
                            Dim SeriesCode As String

                            ReplyQty = Utility.GetNumber(ReplyArr, 28, 4)
                            OrderID = Encoding.UTF8.GetString(ReplyArr, 32, 25).Trim
                            SeriesCode = Utility.GetSeriesCode(Utility.GetNumber(ReplyArr, 24, 4))
                            If Chr(ReplyArr(57)).Equals("L"c) Then
                                LogMsg = "IOC (Limit) Order " + OrderID + " of " + SeriesCode + " for : " + vbNewLine + "Qty of " + ReplyQty.ToString() + " got killed !"
                            Else
                                LogMsg = "IOC (Market) Order " + OrderID + " of " + SeriesCode + " for : " + vbNewLine + "Qty of " + ReplyQty.ToString() + " got killed !"
                            End If

                            ' Unlike 7502, this notice leaves the pending file unchanged. It
                            ' produces only the box and the log line, with an empty MessageHead.
                            Call OpenMyMsgBox("SELDAREX", LogMsg)

                        Case 1603
                            Dim ReplyQty, ReplyConvPrice As New Integer
                            Dim OrderID As String

                            ReplyQty = Utility.GetNumber(ReplyArr, 32, 4)
                            ReplyConvPrice = Utility.GetNumber(ReplyArr, 28, 4)
                            OrderID = Utility.GetTrimmedStr(Encoding.UTF8.GetString(ReplyArr, 36, 16))

                            ' The price here is always divided by 100 rather than by the series'
                            ' PriceDenom; for example, 12345 is shown as 123.45. The order id is a
                            ' 16-byte field at byte 36.
                            LogMsg = "Market Order for : " + vbNewLine + "Qty of " + ReplyQty.ToString() + _
                            " got converted to Limit Order @ " & Format(ReplyConvPrice / 100, "#######0.00") & vbCrLf

                            LogMsg = LogMsg & "OrderId : " & OrderID

                            Call OpenMyMsgBox("SELDAREX", LogMsg)

                        Case 1604
                            Dim ReplyTradeIndex As New Integer
                            Dim ReplyMemberId As String
                            Dim SeriesIdx As Integer

                            ' A 'D' at byte 129 sends the trade to the separate DC trade file and
                            ' the DC pending routine. Every other value follows the regular trade
                            ' path below.
                            If ReplyArr(129) = Asc("D") Then
                                MessageHead = "I"
                                ReplyMemberId = Encoding.UTF8.GetString(ReplyArr, 78, 1)

                                LogMsg = LogMsg & "TRADE EXECUTED: "
                                ' DC prices are divided by a fixed 100 and shown with two
                                ' decimals, so a raw 98765 is shown as 987.65. The regular path
                                ' below scales by PriceDenom and shows four decimals.
                                LogMsg = LogMsg & Utility.GetSeriesDCCode(Utility.GetNumber(ReplyArr, 24, 4)).Trim & ", "
                                LogMsg = LogMsg & Utility.GetNumber(ReplyArr, 32, 4).ToString & " @" & Format(BitConverter.ToInt32(ReplyArr, 36) / 100, "#0.00") & ", "

                                ' GetZTString is applied to the 12-byte counterparty field at byte
                                ' 56, and byte 78 supplies the letter after the dash.
                                LogMsg = LogMsg & IIf(ReplyMemberId = "O", "OWN", Utility.GetZTString(Encoding.UTF8.GetString(ReplyArr, 56, 12))) + "-" + Encoding.UTF8.GetString(ReplyArr, 78, 1) + _
                                                                                ", "
                                LogMsg = LogMsg & IIf(Encoding.UTF8.GetString(ReplyArr, 76, 1) = "B", "BOUGHT", "SOLD")

                                TradeFileStr = Utility.GetNumber(ReplyArr, 24, 4).ToString.Trim() & "|"
                                TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 79, 25).ToString.Trim & "|"
                                TradeFileStr = TradeFileStr & Utility.GetNumber(ReplyArr, 32, 4).ToString.Trim & "|"
                                TradeFileStr = TradeFileStr & BitConverter.ToInt32(ReplyArr, 36).ToString.Trim & "|0|"
                                TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 104, 25).ToString.Trim & "|"
                                ' The 8 bytes at 68 go through GetTimeStr. Characters 12–19 of its
                                ' result fill both time fields, and characters 1–10 fill the field
                                ' where 7504 writes its dd-MM-yyyy date.
                                TradeFileStr = TradeFileStr & Mid(Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 68, 8), False), 12, 8) & "|"
                                TradeFileStr = TradeFileStr & Mid(Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 68, 8), False), 12, 8) & "|"

                                TradeFileStr = TradeFileStr & IIf(ReplyMemberId = "O", "OWN", Utility.GetZTString(Encoding.UTF8.GetString(ReplyArr, 56, 12))) + _
                                                                                        "|"
                                TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 78, 1) & "|"
                                TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 76, 1) & "|"
                                TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 77, 1) & "||"
                                TradeFileStr = TradeFileStr & Mid(Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 68, 8), False), 1, 10) & "|"
                                ' The DC line ends with one extra field, the number at byte 130,
                                ' which the regular 1604 line does not have.
                                TradeFileStr &= Utility.GetNumber(ReplyArr, 130, 4).ToString.Trim
                                TradeFileStr &= vbCrLf

                                My.Computer.FileSystem.WriteAllText(Init.PathStr & "\" & Init.TradeFileDCName, TradeFileStr, True)

                                ' On the DC path neither the trade file nor the pending file is
                                ' reloaded afterwards.
                                Call DelPendDCOrdFromFile(Encoding.UTF8.GetString(ReplyArr, 104, 25).Trim, Val(Utility.GetNumber(ReplyArr, 32, 4)))
                                If (ToolStripButton1.Checked = True) Then
                                    frmTradePrint.ReplyArr = ReplyArr
                                    frmTradePrint.PrintTrade()
                                End If
                            Else
                                MessageHead = "I"
                                ReplyTradeIndex = Utility.GetNumber(ReplyArr, 24, 4)
                                SeriesIdx = Utility.FindSeriesArrIndex(ReplyTradeIndex)
                                ReplyMemberId = Encoding.UTF8.GetString(ReplyArr, 78, 1)

                                LogMsg = LogMsg & "TRADE EXECUTED: "
                                LogMsg = LogMsg & Utility.GetSeriesCode(Utility.GetNumber(ReplyArr, 24, 4)).Trim & ", "
                                ' The regular path follows 7504 but with 1604 offsets: series at
                                ' 24, quantity at 32, raw price at 36, counterparty at 56, letters
                                ' at 76–78 and order id at 104. The price is scaled by PriceDenom
                                ' to four decimals.
                                LogMsg = LogMsg & Utility.GetNumber(ReplyArr, 32, 4).ToString & " @" & Format(CDbl(BitConverter.ToInt32(ReplyArr, 36) / CDbl(Init.SeriesArr(SeriesIdx).PriceDenom)), "#0.0000") & ", "

                                LogMsg = LogMsg & IIf(ReplyMemberId = "O", "OWN", Utility.GetZTString(Encoding.UTF8.GetString(ReplyArr, 56, 12))) + "-" + Encoding.UTF8.GetString(ReplyArr, 78, 1) + _
                                                                                ", "
                                LogMsg = LogMsg & IIf(Encoding.UTF8.GetString(ReplyArr, 76, 1) = "B", "BOUGHT", "SOLD")

                                TradeFileStr = Utility.GetNumber(ReplyArr, 24, 4).ToString.Trim() & "|"
                                TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 79, 25).ToString.Trim & "|"
                                TradeFileStr = TradeFileStr & Utility.GetNumber(ReplyArr, 32, 4).ToString.Trim & "|"
                                TradeFileStr = TradeFileStr & BitConverter.ToInt32(ReplyArr, 36).ToString.Trim & "|0|"
                                TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 104, 25).ToString.Trim & "|"
                                TradeFileStr = TradeFileStr & Mid(Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 68, 8), False), 12, 8) & "|"
                                TradeFileStr = TradeFileStr & Mid(Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 68, 8), False), 12, 8) & "|"

                                TradeFileStr = TradeFileStr & IIf(ReplyMemberId = "O", "OWN", Utility.GetZTString(Encoding.UTF8.GetString(ReplyArr, 56, 12))) + _
                                                                                        "|"
                                TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 78, 1) & "|"
                                TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 76, 1) & "|"
                                TradeFileStr = TradeFileStr & Encoding.UTF8.GetString(ReplyArr, 77, 1) & "||"
                                TradeFileStr = TradeFileStr & Mid(Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 68, 8), False), 1, 10) & vbCrLf

                                My.Computer.FileSystem.WriteAllText(Init.PathStr & "\" & Init.TradeFileName, TradeFileStr, True)

                                ' Removes the filled quantity from the pending order at byte 104,
                                ' then reloads the trade and pending files, as 7504 does.
                                Call DelPendOrdFromFile(Encoding.UTF8.GetString(ReplyArr, 104, 25).Trim, Val(Utility.GetNumber(ReplyArr, 32, 4)))
                                If (ToolStripButton1.Checked = True) Then
                                    frmTradePrint.ReplyArr = ReplyArr
                                    frmTradePrint.PrintTrade()
                                End If

                                Call ReReadTradeFile()

                                Call ReReadPendOrdFile()
                            End If

                        Case 1607
                            MessageHead = "I"

                            ' Same rule as 7507, with the status read from byte 24: 2 means
                            ' suspension, and anything else means square-off.
                            If (Utility.GetNumber(ReplyArr, 24, 4) = 2) Then
                                Init.TraderStatus = "S"
                                UpdtTraderStatus()
                                LogMsg = "Your TM is put under suspension - "
                                LogMsg = LogMsg & "Your Orders, if any, have been returned."
                            Else
                                Init.TraderStatus = "Q"
                                UpdtTraderStatus()
                                LogMsg = "Your TM is put under square off mode - "
                                LogMsg = LogMsg & "Your Orders, if any, have been returned."
                            End If

                            Call UpdateAllPendOrders(2)

                            Call ReReadPendOrdFile()
                            Call ReReadRetPendOrdFile()

                            Call OpenMyMsgBox("Member Action....", LogMsg)

                        Case 1608
                            Dim ReplyMemberCd As String
                            Dim ReplyTraderCd As String

                            ' The member code (7 bytes at 8) and the trader code (7 bytes at 15)
                            ' are compared with this terminal's own codes to decide whom the
                            ' notice concerns.
                            ReplyMemberCd = Utility.GetTrimmedStr32(Encoding.UTF8.GetString(ReplyArr, 8, 7))
                            ReplyTraderCd = Utility.GetTrimmedStr32(Encoding.UTF8.GetString(ReplyArr, 15, 7))
                            ' For this trader, the status becomes "S" and all pending orders are
                            ' returned with code 2 before the box appears. For another trader of
                            ' the same member, only a log line is written. For any other member,
                            ' LogMsg stays empty and nothing is logged.
                            If ReplyTraderCd.Trim() = Init.TraderCd And ReplyMemberCd.Trim() = Init.MemberCd Then
                                Init.TraderStatus = "S"
                                UpdtTraderStatus()
                                Call UpdateAllPendOrders(2)
                                Call ReReadPendOrdFile()
                                Call ReReadRetPendOrdFile()
                                LogMsg = "Your Status changed to Suspended - "
                                LogMsg = LogMsg + Utility.GetZTString(Encoding.UTF8.GetString(ReplyArr, 24, 40)) + vbCrLf
                                LogMsg = LogMsg & "Your Orders, if any, have been returned."
                                Call OpenMyMsgBox("Trader Suspension....", LogMsg)
                            ElseIf ReplyTraderCd.Trim() <> Init.TraderCd And ReplyMemberCd.Trim() = Init.MemberCd Then
                                ' For another trader, the time comes from the 8 bytes at 64 and
                                ' the reason from the 40 bytes at 24. It is only logged, with no
                                ' box.
                                LogMsg = "Trader " + ReplyTraderCd.Trim() + " is Suspended since " + Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 64, 8), False)
                                LogMsg = LogMsg + " Reason: " + Utility.GetZTString(Encoding.UTF8.GetString(ReplyArr, 24, 40))
                            End If

                        Case 1618
                            MessageHead = "I"
                            Init.TraderStatus = "A"
                            UpdtTraderStatus()

                            LogMsg = "You TM is revoked to Active Status"

                            Call OpenMyMsgBox("Member Revocation....", LogMsg)

                        Case 1619
                            Dim ReplyMemberCd As String
                            Dim ReplyTraderCd As String

                            ReplyMemberCd = Utility.GetTrimmedStr32(Encoding.UTF8.GetString(ReplyArr, 8, 7))
                            ReplyTraderCd = Utility.GetTrimmedStr32(Encoding.UTF8.GetString(ReplyArr, 15, 7))
                            ' Uses the same matching as 1608. Only this trader's own revocation
                            ' changes the status and shows a box, and the time is read from the 8
                            ' bytes at 24.
                            If ReplyTraderCd.Trim() = Init.TraderCd And ReplyMemberCd.Trim() = Init.MemberCd Then
                                Init.TraderStatus = "A"
                                UpdtTraderStatus()
                                LogMsg = "You are revoked to Active since - "
                                LogMsg = LogMsg + Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 24, 8), False)
                                Call OpenMyMsgBox("Trader Revocation....", LogMsg)
                            ElseIf ReplyTraderCd.Trim() <> Init.TraderCd And ReplyMemberCd.Trim() = Init.MemberCd Then
                                LogMsg = "Trader " + ReplyTraderCd.Trim() + " revoked to Active since - "
                                LogMsg = LogMsg + Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 24, 8), False)
                            End If

                        Case 1610
                            Dim AlertFlagCode As String
                            Dim AlertFlag As String

                            ' Each limit is rebuilt as the percent field × 10,000,000 + the used
                            ' field. Example: 2 and 500 give 20,000,500. The message shows
                            ' sellLimit as the amount used and buyLimit as the limit. MessageHead
                            ' is not set here.
                            buyLimitUsed = CDec(Utility.GetNumber(ReplyArr, 28, 4))
                            buyAlrtPercent = CDec(Utility.GetNumber(ReplyArr, 32, 4))
                            buyLimit = buyAlrtPercent * 10000000 + buyLimitUsed
                            sellLimitUsed = CDec(Utility.GetNumber(ReplyArr, 36, 4))
                            sellAlrtPercent = CDec(Utility.GetNumber(ReplyArr, 40, 4))
                            sellLimit = sellAlrtPercent * 10000000 + sellLimitUsed
                            AlertFlagCode = Encoding.UTF8.GetString(ReplyArr, 52, 1)
                            ' GetAlertFlag turns the single letter at byte 52 into the wording
                            ' placed between the two amounts.
                            AlertFlag = Utility.GetAlertFlag(AlertFlagCode)
                            LogMsg = "Your group's limit used(" + sellLimit.ToString() + ")" + AlertFlag + " of the limit (" + buyLimit.ToString() + ")"
                            Call OpenMyMsgBox("Position Alert....", LogMsg)

                        Case 1606
                            MessageHead = "I"
                            ' Byte 76 selects the case: 'X' is product expiry, 'A' is series
                            ' activation, and anything else is series suspension.
                            If Encoding.UTF8.GetString(ReplyArr, 76, 1) = "X" Then
                                Dim ExpiryTime As String
                                ExpiryTime = Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 68, 8), False)
                                ' Mid from position 11 drops the first ten characters of the
                                ' GetTimeStr text.
                                ExpiryTime = Mid(ExpiryTime, 11)
                                LogMsg = Utility.GetZTString(Encoding.UTF8.GetString(ReplyArr, 28, 40)) + " "
                                ' The product name comes from the id at byte 24, and the 40-byte
                                ' text at 28 leads the message.
                                LogMsg = LogMsg + "Contracts for " + Utility.GetProductName(Utility.GetNumber(ReplyArr, 24, 4)) + " Product have Expired, At " + ExpiryTime + vbCrLf
                                LogMsg = LogMsg & "All Pending Orders and Position Transfer requests for these Contracts, if any, are removed from the system."
                                Call OpenMyMsgBox("Series Expiration....", LogMsg)
                            Else
                                ' For activation and suspension, the id at byte 24 is a series id.
                                ' An index of 0 or less skips both and logs nothing.
                                ListIndex = Utility.FindSeriesId(Utility.GetNumber(ReplyArr, 24, 4))
                                If ListIndex > 0 Then
                                    If Encoding.UTF8.GetString(ReplyArr, 76, 1) = "A" Then
                                        LogMsg = Init.SeriesArr(ListIndex).SeriesCode
                                        LogMsg = LogMsg & " has been activated !"
                                    Else
                                        LogMsg = "Series "
                                        LogMsg = LogMsg & Init.SeriesArr(ListIndex).SeriesCode
                                        LogMsg = LogMsg & " and its Spreads of Product, "
                                        LogMsg = LogMsg & Init.SeriesArr(ListIndex).ProdCode
                                        LogMsg = LogMsg + " Suspended At " + Utility.GetCorrTime() + " - "
                                        LogMsg = LogMsg + Utility.GetZTString(Encoding.UTF8.GetString(ReplyArr, 28, 40)) + vbCrLf
                                        LogMsg = LogMsg & "All Pending Orders for this series and its spreads, if any, are returned"
                                        ' Marks the series as suspended in memory before its
                                        ' pending orders are returned. Code 1615 sets the status
                                        ' back to "A", while activation ('A') in this branch
                                        ' changes no status.
                                        Init.SeriesArr(ListIndex).SeriesStatus = "S"
                                        Call OpenMyMsgBox("Series Suspension....", LogMsg)
                                        Call UpdatePendOrder(Init.SeriesArr(ListIndex).SeriesId)
                                        Call ReReadPendOrdFile()
                                        Call ReReadRetPendOrdFile()
                                    End If
                                End If
                            End If

                        Case 1615
                            MessageHead = "I"
                            LogMsg = "SERIES REVOKED: "
                            ' If the series is not found (index 0 or less), only the "SERIES
                            ' REVOKED: " prefix is left, and it is still logged.
                            ListIndex = Utility.FindSeriesId(Utility.GetNumber(ReplyArr, 24, 4))
                            If ListIndex > 0 Then
                                LogMsg = LogMsg & Init.SeriesArr(ListIndex).SeriesCode
                                LogMsg = LogMsg & " has been Revoked at "
                                LogMsg = LogMsg & Mid(Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 28, 8), False), 12, 8)
                                Init.SeriesArr(ListIndex).SeriesStatus = "A"
                            End If

                        Case 1616
                            MessageHead = "I"

                            Dim ReplyContractId, ReplyToken As Integer
                            Dim ReplyBuySellInd, ReplyOrderNo As String
                            Dim ReplyRejectReason As String
                            Dim ReplyErrorCode As Integer

                            ' Offsets differ from 7516: contract id at 24, token at 28, letter at
                            ' 34, order id at 35, reason at 68, converted quantity at 168, error
                            ' code at 172 and total quantity at 176.
                            ReplyContractId = Utility.GetNumber(ReplyArr, 24, 4)
                            ReplyToken = Utility.GetNumber(ReplyArr, 28, 4)
                            ReplyBuySellInd = Chr(ReplyArr(34))
                            ReplyOrderNo = Encoding.UTF8.GetString(ReplyArr, 35, 25).Trim
                            ReplyRejectReason = Encoding.UTF8.GetString(ReplyArr, 68, 100).Trim
                            ReplyErrorCode = Utility.GetNumber(ReplyArr, 172, 4)
                            If ReplyBuySellInd = "Y" Then
                                Dim ReplyOrderQty As Integer
                                Dim ReplyTotalQty As Integer
                                ReplyOrderQty = Utility.GetNumber(ReplyArr, 168, 4)
                                ReplyTotalQty = Utility.GetNumber(ReplyArr, 176, 4)

                                LogMsg = "Stop Loss Order for " + ReplyOrderQty.ToString + " Qty of "
                                ListIndex = Utility.FindSeriesId(ReplyContractId)
                                If ListIndex > 0 Then
                                    LogMsg = LogMsg & SeriesArr(ListIndex).SeriesCode
                                    LogMsg = LogMsg & " (Order ID: "
                                    LogMsg = LogMsg & ReplyOrderNo
                                    ' A total above the converted quantity means part was
                                    ' converted and the rest returned. Example: a total of 100
                                    ' with 60 converted logs "Remaining 40 Qty" and passes code 14
                                    ' to UpdateSLRetOrder. Equal quantities take the
                                    ' full-conversion path.
                                    If ReplyTotalQty > ReplyOrderQty Then
                                        LogMsg = LogMsg & ") partially converted." + vbNewLine
                                        LogMsg = LogMsg + "Remaining " + (ReplyTotalQty - ReplyOrderQty).ToString + " Qty returned due to Self Match Trade Prevention"
                                        Call UpdateSLRetOrder(ReplyOrderNo, ReplyToken, 14)
                                    Else
                                        LogMsg = LogMsg & ") converted."
                                        Call UpdateSLOrder(ReplyOrderNo, ReplyToken, ReplyOrderQty)
                                    End If
                                    Call ReReadPendOrdFile()
                                End If
                                Call OpenMyMsgBox("Stop loss Conversion....", LogMsg)
                            Else
                                LogMsg = "Stop Loss Order for "
                                ListIndex = Utility.FindSeriesId(ReplyContractId)
                                If ListIndex > 0 Then
                                    LogMsg = LogMsg & SeriesArr(ListIndex).SeriesCode
                                    LogMsg = LogMsg & " Order ID "
                                    LogMsg = LogMsg & ReplyOrderNo
                                    LogMsg = LogMsg & " rejected." + vbNewLine
                                    LogMsg = LogMsg & "Reason : " + ReplyRejectReason
                                    Call UpdateSLRetOrder(ReplyOrderNo, ReplyToken, ReplyErrorCode)
                                    Call ReReadPendOrdFile()
                                End If
                                Call OpenMyMsgBox("Stop loss rejection....", LogMsg)
                            End If

                        Case 1630
                            MessageHead = "I"
                            ' UpdatePosn sends this text to txtExchMsg instead of the event log,
                            ' so it is not written to the event-log file.
                            UpdatePosn = True
                            LogMsg = Utility.GetTrimmedStr32(Encoding.UTF8.GetString(ReplyArr, 30, 40))
                            ' One news line holds the id at 24, the 2-byte flag at 28, the 40-byte
                            ' text at 30, and two times from the 8-byte fields at 70 and 78.
                            ExchMsg = ExchMsg & Utility.GetNumber(ReplyArr, 24, 4).ToString & "|"
                            ExchMsg = ExchMsg & Utility.GetNumber(ReplyArr, 28, 2).ToString & "|"
                            ExchMsg = ExchMsg & Utility.GetTrimmedStr32(Encoding.UTF8.GetString(ReplyArr, 30, 40)) & "|"
                            ExchMsg = ExchMsg & Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 70, 8), False) + "|"
                            ExchMsg = ExchMsg + Utility.GetTimeStr(Encoding.UTF8.GetString(ReplyArr, 78, 8), False)
                            ExchMsg = ExchMsg & vbCrLf
                            ' IsNewsExist is checked with the id, so a headline whose id is
                            ' already known is not appended to the news file again.
                            If Not IsNewsExist(Utility.GetNumber(ReplyArr, 24, 4)) Then
                                My.Computer.FileSystem.WriteAllText(Init.PathStr & "\" & Init.NEWSHDLNFileName, ExchMsg, True)
                            End If
                            ' A flag of 1 also pops up the raw 40-byte text, without the trimming
                            ' used for the log line.
                            If Utility.GetNumber(ReplyArr, 28, 2) = 1 Then
                                Call OpenMyMsgBox("Exchange Message", Encoding.UTF8.GetString(ReplyArr, 30, 40))
                            End If

                        Case 1631
                            MessageHead = "I"
                            buyLimitUsed = CDec(Utility.GetNumberBoth(ReplyArr, 40, 4) / 10)
                            buyAlrtPercent = CDec(Utility.GetNumber(ReplyArr, 36, 4))
                            buyLimit = buyAlrtPercent * 10000000 / 10 + buyLimitUsed
                            LogMsg = ""
                            ' Byte 45 names whose limit changed (G, T or M, compared after UCase).
                            ' Any other letter leaves strLimitType empty, so the later sentence
                            ' reads "of your  limit".
                            If UCase(Chr(ReplyArr(45))) = "G" Then
                                LogMsg = LogMsg & "Your Group's Limit has Changed !" + vbNewLine
                                strLimitType = "Group's"
                            ElseIf UCase(Chr(ReplyArr(45))) = "T" Then
                                LogMsg = LogMsg & "Your TM's Limit has Changed !" + vbNewLine
                                strLimitType = "TM's"
                            ElseIf UCase(Chr(ReplyArr(45))) = "M" Then
                                LogMsg = LogMsg & "Your CM's Limit has Changed !" + vbNewLine
                                strLimitType = "CM's"
                            End If
                            ' A 'Y' at byte 46 means orders were returned. It adds the sentence
                            ' here, and in each listed letter of the Select below it also returns
                            ' pending orders with code "20" and reloads both files.
                            If UCase(Chr(ReplyArr(46))) = "Y" Then
                                LogMsg = LogMsg & "Pending Orders, if any, have been returned." + vbNewLine
                            End If
                            ' Byte 44 gives the threshold reached. ExceedFlag becomes True only
                            ' for E and V, and F, S and N clear it. Any other letter leaves the
                            ' flag unchanged and returns no orders, even when byte 46 is 'Y'.
                            Select Case UCase(Chr(ReplyArr(44)))
                                Case "F"c
                                    LogMsg = LogMsg + "You have exceed 70% of your " + strLimitType + " limit."
                                    If UCase(Chr(ReplyArr(46))) = "Y" Then
                                        Call UpdatePendOrder1631("20")
                                        Call ReReadPendOrdFile()
                                        Call ReReadRetPendOrdFile()
                                    End If
                                    Init.ExceedFlag = False
                                Case "S"c
                                    LogMsg = LogMsg + "You have exceed 90% of your " + strLimitType + " limit."
                                    If UCase(Chr(ReplyArr(46))) = "Y" Then
                                        Call UpdatePendOrder1631("20")
                                        Call ReReadPendOrdFile()
                                        Call ReReadRetPendOrdFile()
                                    End If
                                    Init.ExceedFlag = False
                                Case "E"c
                                    LogMsg = LogMsg + "You have Used 100% of your " + strLimitType + " limit."
                                    If UCase(Chr(ReplyArr(46))) = "Y" Then
                                        Call UpdatePendOrder1631("20")
                                        Call ReReadPendOrdFile()
                                        Call ReReadRetPendOrdFile()
                                    End If
                                    Init.ExceedFlag = True
                                Case "V"c
                                    LogMsg = LogMsg + "You have Used over 100% of your " + strLimitType + " limit."
                                    If UCase(Chr(ReplyArr(46))) = "Y" Then
                                        Call UpdatePendOrder1631("20")
                                        Call ReReadPendOrdFile()
                                        Call ReReadRetPendOrdFile()
                                    End If
                                    Init.ExceedFlag = True
                                Case "N"c
                                    If UCase(Chr(ReplyArr(46))) = "Y" Then
                                        Call UpdatePendOrder1631("20")
                                        Call ReReadPendOrdFile()
                                        Call ReReadRetPendOrdFile()
                                    End If
                                    Init.ExceedFlag = False
                            End Select
                            ' The box is shown even when no sentence was added, for example for N
                            ' with an unknown limit type and no 'Y'.
                            Call OpenMyMsgBox("SELDAREX", LogMsg)

                        Case 1633

                            Dim ReplyLmtViolateLevel As New Integer
                            Dim ErrorCode As Integer

                            ' Uses the same level table and return codes as 7533, with the level
                            ' read from byte 42.
                            ReplyLmtViolateLevel = Utility.GetNumber(ReplyArr, 42, 4)

                            MessageHead = "I"

                            Select Case ReplyLmtViolateLevel
                                Case 1
                                    LogMsg = "Your Clearing Member has been put under Risk Reduction Mode" + vbNewLine
                                    LogMsg = LogMsg & "All Your Pending Orders, if any, have been returned."
                                    ErrorCode = 8
                                Case 2
                                    LogMsg = "Your Clearing Member has Violated 100% Trading Limit." + vbNewLine
                                    LogMsg = LogMsg & "All Your Pending Orders, if any, have been returned."
                                    ErrorCode = 5
                                Case 3
                                    LogMsg = "Your Trading Member has been put under Risk Reduction Mode" + vbNewLine
                                    LogMsg = LogMsg & "All Your Pending Orders, if any, have been returned."
                                    ErrorCode = 7
                                Case 4
                                    LogMsg = "Your Trading Member has Violated 100% Trading Limit." + vbNewLine
                                    LogMsg = LogMsg & "All Your Pending Orders, if any, have been returned."
                                    ErrorCode = 4
                                Case 5
                                    LogMsg = "Your Clearing Member has been taken out of the Risk Reduction Mode."
                                Case 6
                                    LogMsg = "Your Clearing Member has been taken out of Limit Violation."
                                Case 7
                                    LogMsg = "Your Trading Member has been taken out of the Risk Reduction Mode."
                                Case 8
                                    LogMsg = "Your Trading Member has been taken out of Limit Violation."
                            End Select

                            Call OpenMyMsgBox("Limit Notification...", LogMsg)

                            If ReplyLmtViolateLevel < 5 Then
                                Call UpdateAllPendOrders(ErrorCode)
                                Call ReReadPendOrdFile()
                                Call ReReadRetPendOrdFile()
                            End If

                        Case 1640
                            MessageHead = "I"
                            ' The ordered quantity is at byte 28 and the returned quantity at 32.
                            ' The partial/full rule and the codes 14 and 13 match 7540, but only
                            ' the pending file is reloaded here.
                            If Utility.GetNumber(ReplyArr, 28, 4) > Utility.GetNumber(ReplyArr, 32, 4) Then
                                LogMsg = "Your Limit Order {" & Encoding.UTF8.GetString(ReplyArr, 36, 25).Trim & "} has been partially returned due to Self Match Trade Prevention" + vbNewLine
                                LogMsg = LogMsg & "Order Qty: " & Utility.GetNumber(ReplyArr, 28, 4).ToString + ", Returned Qty: " & Utility.GetNumber(ReplyArr, 32, 4).ToString
                            Else
                                LogMsg = "Your Limit Order {" & Encoding.UTF8.GetString(ReplyArr, 36, 25).Trim & "} has been fully returned due to Self Match Trade Prevention" + vbNewLine
                                LogMsg = LogMsg & "Order Qty: " & Utility.GetNumber(ReplyArr, 28, 4).ToString
                            End If
                            Call OpenMyMsgBox("Self Match Trade Prevention...", LogMsg)
                            Call UpdatePendOrder_SMTP(Encoding.UTF8.GetString(ReplyArr, 36, 25).Trim, _
                                                      IIf(Utility.GetNumber(ReplyArr, 28, 4) > Utility.GetNumber(ReplyArr, 32, 4), 14, 13))
                            Call ReReadPendOrdFile()

                        Case 1641
                            MessageHead = "I"
                            LogMsg = "Your Order {" & Encoding.UTF8.GetString(ReplyArr, 36, 25).Trim & "} has been returned due to Blocked Qty Violation" + vbNewLine
                            Call OpenMyMsgBox("Blocked Quantity Violation...", LogMsg)
                            ' A 'D' at byte 57 routes the update to the DC pending routine, which
                            ' is not followed by a reload. Other values update the regular pending
                            ' file and reload it.
                            If ReplyArr(57) = Asc("D") Then
                                Call UpdatePendOrderDC_SMTP(Encoding.UTF8.GetString(ReplyArr, 36, 25).Trim, 15)
                            Else
                                Call UpdatePendOrder_SMTP(Encoding.UTF8.GetString(ReplyArr, 36, 25).Trim, 15)
                                Call ReReadPendOrdFile()
                            End If

                        Case 1642
                            MessageHead = "I"
                            ' Same as 7542, with the status at byte 24 and the client code at 28.
                            Call UpdateAllPendOrders(Encoding.UTF8.GetString(ReplyArr, 28, 25).Trim, IIf(Utility.GetNumber(ReplyArr, 24, 4) = 2, 9, 18))
                            Call ReReadPendOrdFile()
                            Call ReReadRetPendOrdFile()
                            If (Utility.GetNumber(ReplyArr, 24, 4) = 2) Then
                                LogMsg = "Client: " & Encoding.UTF8.GetString(ReplyArr, 28, 25).Trim & " is put under suspension - "
                                LogMsg = LogMsg & "Orders, if any, have been returned."
                            Else
                                LogMsg = "Client: " & Encoding.UTF8.GetString(ReplyArr, 28, 25).Trim & " is put under square off mode - "
                                LogMsg = LogMsg & "Orders, if any, have been returned."
                            End If
                            Call OpenMyMsgBox("Client Action....", LogMsg)

                    End Select

                    ' In event-log lines each CR/LF pair is replaced by a space, so every notice
                    ' stays on one line in the box and in the file. Exchange messages are
                    ' prepended unchanged. New lines go on top, so both boxes read newest first.
                    If LogMsg.Length > 0 Then
                        If UpdatePosn = True Then
                            txtExchMsg.Text = Utility.GetCorrTime() + "|" + MessageHead + "|" + LogMsg + vbNewLine + txtExchMsg.Text
                        Else
                            txtEventLog.Text = Utility.GetCorrTime() + "|" + MessageHead + "|" + LogMsg.Replace(vbCrLf, " ") + vbNewLine + txtEventLog.Text
                            WriteToEvenLogFile(Utility.GetCorrTime() + "|" + MessageHead + "|" + LogMsg.Replace(vbCrLf, " "))
                        End If
                    End If
                End If
            Finally
                ' Runs even when a branch throws, so the timer is turned back on. The exception
                ' itself still propagates out of the handler.
                UMSFetchTimer.Enabled = True
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Ends the session on this side: used by the forced log-out (7501, 1601) and by frmLogOff.
    ''' </summary>
    Public Sub LogOutTeardown()
        ' Resets local state first: logon status, trader status "N" shown through
        ' UpdtTraderStatus, and a window title rebuilt from the version and beta strings.
        LogOnStatus = eLogOnStatus.LOGGED_OUT
        Init.TraderStatus = "N"
        UpdtTraderStatus()
        Me.Text = "iMINT Prime ver. " & Init.VersionId & " - IIBX Market Integrated Trading Terminal for SPOT" & Init.BetaStr

        Utility.ChangeLogOnStat(True)

        Dim ChildForm As Form
        ' The layout is saved while the MDI children are still open, before the loop below closes
        ' them.
        Call SaveLayoutToFile()
        ' MdiChildren returns an array, so closing the forms inside the loop does not disturb the
        ' iteration.
        For Each ChildForm In Me.MdiChildren
            ChildForm.Close()
        Next
        Call SetMenuOption(False)
        DownloadFlag = False

        TheKey = 0

        ' The message bridge is stopped before its connections are dropped.
        NIML_MsgBridge.StopMsgBridge()
        NIML_MsgBridge.DisConnectAll()

        ' Resets the connection status and the session and clock fields of the status bar, and
        ' disables tmrServerTime.
        ConnStatus = eConnStatus.NO_STATUS
        UpdtConnStatus()
        tsslSession.Text = "N/A"
        tmrServerTime.Enabled = False
        tsslTime.Text = "00:00"

        ' This runs after SetMenuOption(False), so the item ends up enabled whatever that call did
        ' to it.
        DefaultSToolStripMenuItem.Enabled = True
    End Sub




End Class
