' Drains length-prefixed broadcast packets from a queue on a timer, one packet per tick, and
' dispatches each one on its message code. The handlers write to the news file, the session and
' server-time labels, the series and market-watch arrays, the event log and pop-up boxes. Trade
' packets are built into two RTF tickers, and a rotating spot-price line is appended to one of
' them. A helper locks the workstation once the configured idle time has passed, and a guard
' rejects array indexes that are Nothing or out of range. A separate click handler fills a
' market-watch configuration form from the default settings. RtfDetail, RtfDetail_DI, CurrSpotIndx
' and SpotUpdtCount are state on the form that persists across ticks.
Imports System.Text
Imports System.Math
Imports Renci.SshNet
Imports FarPoint.Excel
Partial Public Class Start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tick handles at most one complete packet. The first 4 bytes give the body length. The
    ''' second fetch takes that length plus the 4 prefix bytes, so every offset below counts from
    ''' the start of the prefix, and the message code sits at offset 4. If a packet has only partly
    ''' arrived, nothing is fetched and the next tick tries again.
    ''' </summary>
    Private Sub BCastFetchTimer_Tick_OLD(ByVal sender As Object, ByVal e As EventArgs)

        Dim ByteArr As Byte()
        Dim ByteLen As Integer
        Dim TempStr As String
        Dim LogStr As String
        Dim FileStr As StringBuilder = New StringBuilder
        Dim count As Integer
        Dim i As Integer
        Dim MWIndx As Integer
        Dim SeriesUpdt As String
        Dim SeriesUpdt_F As String = ""
        Dim SeriesUpdt_SP As String = ""
        LogStr = ""
        If PostBCastFetchArr.CQ_Length > 0 Then
            ' Keeps the timer from starting another packet while this one is handled. It is
            ' switched back on after the Select, including when a case leaves through Exit Select.
            Me.BCastFetchTimer.Enabled = False
            ByteArr = PostBCastFetchArr.CQ_Fetch(4, True)
            ByteLen = GetNumberLE(ByteArr, 0, 4)
            ' Example: a prefix of 130 is handled only once at least 134 bytes are queued. A
            ' prefix below 4 is left in the queue untouched.
            If ByteLen >= 4 AndAlso PostBCastFetchArr.CQ_Length >= (ByteLen + 4) Then
                ByteArr = PostBCastFetchArr.CQ_Fetch(ByteLen + 4, False)
                ' Most cases first check a minimum buffer length that covers the last byte they
                ' read. A shorter packet is consumed but otherwise ignored.
                Select Case GetNumberLE(ByteArr, 4, 4)
                    Case 1703
                        ' 134 covers the 100 text bytes that start at offset 34.
                        If ByteArr.Length < 134 Then Exit Select
                        Dim ExchNewsCode As Integer = GetNumberLE(ByteArr, 12, 4)
                        Dim MsgStatus As Int16 = GetNumberLE(ByteArr, 16, 2)
                        Dim ExchNewsText As String = UTF8Encoding.UTF8.GetString(ByteArr, 34, 100).Trim
                        ' New messages go on top, so the box lists the newest first.
                        txtExchMsg.Text = GetCorrTime() & "|I|" & ExchNewsText & vbCrLf & txtExchMsg.Text
                        ' Builds one file line in the form code|status|text|time|time. The two
                        ' time fields are the 8-byte strings at offsets 18 and 26, converted by
                        ' GetTimeStr.
                        TempStr = ExchNewsCode.ToString & "|"
                        TempStr = TempStr & MsgStatus.ToString & "|"
                        TempStr = TempStr & ExchNewsText & "|"
                        TempStr = TempStr + (GetTimeStr(UTF8Encoding.UTF8.GetString(ByteArr, 18, 8), False) + "|")
                        TempStr = TempStr + GetTimeStr(UTF8Encoding.UTF8.GetString(ByteArr, 26, 8), False)
                        TempStr = TempStr & vbCrLf
                        ' The line is appended only for a news code not yet recorded. A repeated
                        ' code still shows in the text box and can still raise the pop-up.
                        If Not IsNewsExist(ExchNewsCode) Then
                            My.Computer.FileSystem.WriteAllText(PathStr & "\" & NEWSHDLNFileName, TempStr, True)
                        End If
                        ' The pop-up appears only for status 1. Any other status is logged
                        ' silently.
                        If MsgStatus = 1 Then
                            Call OpenMyMsgBox("Exchange News", ExchNewsText)
                        End If
                    Case 1705
                        If ByteArr.Length < 17 Then Exit Select
                        ' The key is the session number followed by the character at offset 16.
                        ' For example, session 2 with "A" gives "2A". Comparing this key to
                        ' LastSessionStr writes a repeated broadcast to the log only once, while
                        ' CurrSess and the status strip are refreshed every time.
                        SeriesUpdt = GetNumberLE(ByteArr, 12, 4).ToString & UTF8Encoding.UTF8.GetString(ByteArr, 16, 1)
                        LogStr = "Session Changed to " & GetSession(GetNumberLE(ByteArr, 12, 4))
                        CurrSess = GetNumberLE(ByteArr, 12, 4)
                        tsslSession.Text = GetSession(CurrSess)
                        If SeriesUpdt <> LastSessionStr Then
                            LastSessionStr = SeriesUpdt
                            txtEventLog.Text = GetCorrTime() & "|I|" & LogStr & vbCrLf & txtEventLog.Text
                            Call WriteToEvenLogFile(GetCorrTime() & "|I|" & LogStr)
                        End If
                    Case 1707
                        'Duplicate packet.
                        If ByteArr.Length < 20 Then Exit Select
                        ' The token read here sits at offset 16, not at 12 as in the other
                        ' token-based cases.
                        Call UpdateBBOWnd(GetNumberLE(ByteArr, 16, 4))
                    Case 1708
                        If ByteArr.Length < 15 Then Exit Select
                        ' UpdateServerTime reads 7 bytes from offset 8, which is why 15 bytes are
                        ' required.
                        Call UpdateServerTime(ByteArr)
                        ' The idle-lock check rides on these frequent packets (1708, 1714, 1716,
                        ' 1718) instead of having a timer of its own.
                        ChkALOTimeOut()
                    Case 1714
                        ' No length check is made here. The whole buffer and the code are passed
                        ' on to UpdateAssetViewArr.
                        Call UpdateAssetViewArr(ByteArr, 1714)
                        ChkALOTimeOut()
                    Case 1716
                        Call UpdateAssetViewArr(ByteArr, 1716)
                        ChkALOTimeOut()
                    Case 1718
                        Call UpdateSpotPriceArr(ByteArr)
                        ChkALOTimeOut()
                    Case 1723
                        LogStr = "Order returned on Market Resumed from Halt"
                        ' The pending orders are updated before the two order files are read
                        ' again, so the in-memory lists pick up the change.
                        Call UpdateAllPendOrders(20)
                        Call ReReadPendOrdFile()
                        Call ReReadRetPendOrdFile()
                        txtEventLog.Text = GetCorrTime() & "|I|" & LogStr.Replace(vbCrLf, " ") & vbCrLf & txtEventLog.Text
                        Call WriteToEvenLogFile(GetCorrTime() & "|I|" & LogStr.Replace(vbCrLf, " "))
                        Call OpenMyMsgBox("Market Resumed from Halt", LogStr)
                    Case 1722
                        If ByteArr.Length < 13 Then Exit Select
                        ' Here the token is at offset 8 and the status character at 12, so the
                        ' minimum length is 13.
                        Dim TokenNo As Integer = GetNumberLE(ByteArr, 8, 4)
                        Dim SuspStatus As String = Chr(ByteArr(12))
                        Dim SerIndex As Integer = FindSeriesArrIndex(TokenNo)
                        ' An unknown token drops the packet without any log entry or pop-up.
                        If Not IsIndexInRange(SeriesArr, SerIndex) Then Exit Select
                        ' Only "A" counts as reactivation. Any other character is treated as a
                        ' suspension and returns the pending orders for that token.
                        If SuspStatus = "A" Then
                            LogStr = SeriesArr(SerIndex).SeriesCode & " is revoked to Active Status."
                        Else
                            LogStr = SeriesArr(SerIndex).SeriesCode & " Suspended. All Pending Orders for this contract, if any, are returned."
                            Call UpdatePendOrder(TokenNo)
                            Call ReReadPendOrdFile()
                            Call ReReadRetPendOrdFile()
                        End If
                        txtEventLog.Text = GetCorrTime() & "|I|" & LogStr.Replace(vbCrLf, " ") & vbCrLf & txtEventLog.Text
                        Call WriteToEvenLogFile(GetCorrTime() & "|I|" & LogStr.Replace(vbCrLf, " "))
                        Call OpenMyMsgBox("Contract Suspension/ Activation", LogStr)
                    Case 1721
                        If ByteArr.Length < 18 Then Exit Select
                        Dim TokenNo As Integer = GetNumberLE(ByteArr, 8, 4)
                        Dim CircuitHit As String = Chr(ByteArr(12))
                        Dim CircuitHitFO As String = Chr(ByteArr(13))
                        Dim RelaxTime As Integer = GetNumberLE(ByteArr, 14, 4)
                        Dim SerIndex As Integer = FindSeriesArrIndex(TokenNo)
                        If Not IsIndexInRange(SeriesArr, SerIndex) Then Exit Select
                        ' "H" gives Upper, and any other character gives Lower. The relaxation
                        ' sentence is added only when the byte at 13 is "Y". For example,
                        ' RelaxTime 15 adds " in 15 minutes.", and 0 or less says the circuit is
                        ' relaxed immediately.
                        LogStr = IIf(CircuitHit = "H", "Upper ", "Lower ") + "circuit hit in " + SeriesArr(SerIndex).SeriesCode + "." + vbCrLf
                        If CircuitHitFO = "Y" Then
                            LogStr = LogStr + ("It will be relaxed " + IIf(RelaxTime > 0, " in " & RelaxTime.ToString & " minutes.", " immediatly."))
                        Else
                        End If
                        ' The vbCrLf inside LogStr is kept for the pop-up but turned into a space
                        ' for the single-line log entries.
                        txtEventLog.Text = GetCorrTime() & "|I|" & LogStr.Replace(vbCrLf, " ") & vbCrLf & txtEventLog.Text
                        Call WriteToEvenLogFile(GetCorrTime() & "|I|" & LogStr.Replace(vbCrLf, " "))
                        Call OpenMyMsgBox("Circuit hit", LogStr)
                    Case 1720
                        If ByteArr.Length < 24 Then Exit Select
                        Dim TokenNo As Integer = GetNumberLE(ByteArr, 12, 4)
                        ' The raw values are divided by 100, and CInt rounds half to even. So 1050
                        ' gives 10.5, which becomes 10, and 1150 gives 11.5, which becomes 12.
                        Dim HighPerc As Integer = CInt(GetNumberLE(ByteArr, 16, 4) / 100)
                        Dim LowPerc As Integer = CInt(GetNumberLE(ByteArr, 20, 4) / 100)
                        Dim SerIndex As Integer = FindSeriesArrIndex(TokenNo)
                        If Not IsIndexInRange(SeriesArr, SerIndex) Then Exit Select
                        SeriesArr(SerIndex).DPRPerc_High = HighPerc
                        SeriesArr(SerIndex).DPRPerc_Low = LowPerc
                        LogStr = "Circuit relaxed in " & SeriesArr(SerIndex).SeriesCode & "."
                        txtEventLog.Text = GetCorrTime() & "|I|" & LogStr & vbCrLf & txtEventLog.Text
                        Call WriteToEvenLogFile(GetCorrTime() & "|I|" & LogStr)
                        Call OpenMyMsgBox("Circuit relaxed", LogStr)
                    Case 1709
                        If ByteArr.Length < 38 Then Exit Select

                        ' Byte 37 picks the branch. &H44 (ASCII "D") uses SeriesDCArr and MWDCArr
                        ' and feeds rtbTicker_SP through RtfDetail_DI. Any other value uses
                        ' SeriesArr and MWArr and feeds rtbTicker_F through RtfDetail.
                        If ByteArr(37) = &H44 Then
                            Dim TokenNo As Integer = GetNumberLE(ByteArr, 12, 4)
                            Dim SerIndex_DI As Integer = FindSeriesDCArrIndex(TokenNo)
                            MWIndx = FindSeriesDCId(GetNumberLE(ByteArr, 12, 4))
                            ' Two separate lookups, one for price details and one for the
                            ' market-watch row, must both succeed, or the packet is dropped.
                            If Not IsIndexInRange(SeriesDCArr, SerIndex_DI) OrElse Not IsIndexInRange(MWDCArr, MWIndx) Then Exit Select
                            Dim prevPrice_DI As Integer = MWDCArr(MWIndx).ClosePrice
                            Dim TotQty_DI As Integer = BitConverter.ToInt32(ByteArr, 16)
                            ' The last-trade time comes from the local clock, not from the packet.
                            MWDCArr(MWIndx).LastTrdTime = Format(Now.Hour, "00") & ":" & Format(Now.Minute, "00") & ":" & Format(Now.Second, "00")
                            SeriesUpdt = MWDCArr(MWIndx).SeriesCode.Trim

                            SeriesUpdt_SP = SeriesUpdt & "     " & Now.TimeOfDay.ToString & vbCrLf
                            Dim backCol As String = "\cf0 "
                            Dim eachlDetail As Color
                            LogStr = UTF8Encoding.UTF8.GetString(ByteArr, 20, 11).Trim
                            LogStr = MWDCArr(MWIndx).SeriesCode.Trim
                            ' The Int32 at offset 16 is compared with the stored ClosePrice.
                            ' Below, above or equal picks the marker and the RTF colour-table
                            ' entry \cf1, \cf2 or \cf3 respectively.
                            If TotQty_DI < prevPrice_DI Then
                                LogStr = LogStr & " \u9660? "

                                eachlDetail = Color.Red
                                backCol = "\cf1 "
                            ElseIf TotQty_DI > prevPrice_DI Then
                                LogStr = LogStr & "\u9650? "
                                eachlDetail = Color.Green
                                backCol = "\cf2 "
                            Else
                                LogStr = LogStr & "\u9668?\u9658? "
                                eachlDetail = Color.Blue

                                backCol = "\cf3 "
                            End If
                            ' The single byte at offset 33 is appended, followed by " @". The "@"
                            ' is what the trimming step below counts, one per entry.
                            LogStr = LogStr & GetNumberLE(ByteArr, 33, 1).ToString.Trim & " @"
                            ' The price is scaled by the series denominator and shown with four
                            ' decimals. For example, 123450 with PriceDenom 10000 gives 12.3450.
                            LogStr = LogStr & Format(BitConverter.ToInt32(ByteArr, 16) / SeriesDCArr(SerIndex_DI).PriceDenom, "#0.0000")
                            ' Each entry ends with exactly four spaces. The trimming loop uses
                            ' these as entry boundaries.
                            RtfDetail_DI &= backCol & LogStr & "    "


                            Dim Rech_No() As String = RtfDetail_DI.Split("@".ToCharArray())
                            Dim div_ord As Integer
                            ' More than 30 pieces means 30 or more entries. Each InStrRev steps
                            ' back over one four-space separator, searching only the text before
                            ' the previous one. After 10 steps, div_ord sits on the separator that
                            ' ends the tenth entry from the end. The Substring therefore keeps the
                            ' last 9 entries. For example, 30 entries shrink to entries 22 to 30.
                            If Rech_No.Length > 30 Then
                                div_ord = RtfDetail_DI.Length
                                For i = 1 To 10
                                    div_ord = InStrRev(RtfDetail_DI, "    ", div_ord) - 1
                                Next
                                RtfDetail_DI = RtfDetail_DI.Substring(div_ord + 4)
                            End If
                            ' The whole control is rebuilt from header, entries and footer. This
                            ' replaces anything the spot-price rotation below had appended to
                            ' rtbTicker_SP.
                            rtbTicker_SP.Rtf = RtfMain & RtfDetail_DI & RtfFooter
                            rtbTicker_SP.ScrollToCaret()
                            rtbTicker_SP.Refresh()

                        Else
                            Dim TokenNo As Integer = GetNumberLE(ByteArr, 12, 4)
                            Dim SerIndx As Integer = FindSeriesArrIndex(TokenNo)
                            MWIndx = FindSeriesId(GetNumberLE(ByteArr, 12, 4))
                            If Not IsIndexInRange(SeriesArr, SerIndx) OrElse Not IsIndexInRange(MWArr, MWIndx) Then Exit Select
                            Dim prevPrice As Integer = MWArr(MWIndx).ClosePrice
                            Dim TotQty As Integer = GetNumberLE(ByteArr, 16, 4)
                            MWArr(MWIndx).LastTrdTime = Format(Now.Hour, "00") & ":" & Format(Now.Minute, "00") & ":" & Format(Now.Second, "00")
                            SeriesUpdt = MWArr(MWIndx).SeriesCode.Trim

                            SeriesUpdt_F = SeriesUpdt & "     " & Now.TimeOfDay.ToString & vbCrLf
                            ' An empty Series_Filter.txt lets every series through. Otherwise the
                            ' series code only has to appear somewhere in the file as a substring,
                            ' so a code that is part of a longer listed code also passes.
                            FileStr.Append(My.Computer.FileSystem.ReadAllText(PathStr & "\" & "Series_Filter.txt"))
                            If FileStr.Length <> 0 Then
                                If FileStr.ToString.IndexOf(SeriesUpdt) = -1 Then
                                    Exit Select
                                End If
                            End If
                            Dim backCol As String = "\cf0 "
                            Dim eachlDetail As Color
                            LogStr = UTF8Encoding.UTF8.GetString(ByteArr, 20, 11).Trim
                            LogStr = MWArr(MWIndx).SeriesCode.Trim
                            If TotQty < prevPrice Then
                                LogStr = LogStr & " \u9660? "
                                eachlDetail = Color.Red
                                backCol = "\cf1 "
                            ElseIf TotQty > prevPrice Then
                                LogStr = LogStr & "\u9650? "
                                eachlDetail = Color.Green
                                backCol = "\cf2 "
                            Else
                                LogStr = LogStr & "\u9668?\u9658? "
                                eachlDetail = Color.Blue

                                backCol = "\cf3 "
                            End If
                            LogStr = LogStr & GetNumberLE(ByteArr, 33, 1).ToString.Trim & " @"
                            ' Same pricing as the "D" branch, but the price is read with
                            ' GetNumberLE and scaled by the SeriesArr denominator.
                            LogStr = LogStr & Format(GetNumberLE(ByteArr, 16, 4) / SeriesArr(SerIndx).PriceDenom, "#0.0000")
                            RtfDetail &= backCol & LogStr & "    "


                            Dim Rech_No() As String = RtfDetail.Split("@".ToCharArray())
                            Dim div_ord As Integer
                            If Rech_No.Length > 30 Then
                                div_ord = RtfDetail.Length
                                For i = 1 To 10
                                    div_ord = InStrRev(RtfDetail, "    ", div_ord) - 1
                                Next
                                RtfDetail = RtfDetail.Substring(div_ord + 4)
                            End If
                            rtbTicker_F.Rtf = RtfMain & RtfDetail & RtfFooter
                            rtbTicker_F.ScrollToCaret()
                            rtbTicker_F.Refresh()
                        End If
                    Case 17092
                        ' The layout is as follows: a 13-byte series name at offset 8, a direction
                        ' character at 21, a 3-byte price at 22 and a 3-byte quantity at 26. So 29
                        ' bytes are needed.
                        If ByteArr.Length < 29 Then Exit Select
                        SeriesUpdt = UTF8Encoding.UTF8.GetString(ByteArr, 8, 13).Trim
                        SeriesUpdt_F = SeriesUpdt & "     " & Now.TimeOfDay.ToString & vbCrLf
                        FileStr.Append(My.Computer.FileSystem.ReadAllText(PathStr & "\" & "Series_Filter.txt"))
                        If FileStr.Length <> 0 Then
                            If FileStr.ToString.IndexOf(SeriesUpdt) = -1 Then
                                Exit Select
                            End If
                        End If
                        Dim backCol As String = "\cf0 "
                        Dim eachlDetail As Color
                        LogStr = UTF8Encoding.UTF8.GetString(ByteArr, 8, 13).Trim
                        ' Unlike case 1709, the direction comes from the packet flag: "D" for
                        ' down, "U" for up, anything else neutral. It is not compared against a
                        ' stored close price.
                        If UTF8Encoding.UTF8.GetString(ByteArr, 21, 1).Trim = "D" Then
                            LogStr = LogStr & " \u9660? "
                            eachlDetail = Color.Red
                            backCol = "\cf1 "
                        ElseIf UTF8Encoding.UTF8.GetString(ByteArr, 21, 1).Trim = "U" Then
                            LogStr = LogStr & "\u9650? "
                            eachlDetail = Color.Green
                            backCol = "\cf2 "
                        Else
                            LogStr = LogStr & "\u9668?\u9658? "
                            eachlDetail = Color.Blue

                            backCol = "\cf3 "
                        End If
                        LogStr = LogStr & GetNumberLE(ByteArr, 26, 3).ToString.Trim & " @"
                        ' Prices here have two implied decimals. For example, 12345 shows as
                        ' 123.45.
                        LogStr = LogStr & Format(GetNumberLE(ByteArr, 22, 3) / 100, "#0.00")
                        ' This case shares RtfDetail with the non-"D" branch of 1709. Both feed
                        ' rtbTicker_F and count toward the same 30-entry trim.
                        RtfDetail &= backCol & LogStr & "    "
                        Dim Rech_No() As String = RtfDetail.Split("@".ToCharArray())
                        Dim div_ord As Integer
                        If Rech_No.Length > 30 Then
                            div_ord = RtfDetail.Length
                            For i = 1 To 10
                                div_ord = InStrRev(RtfDetail, "    ", div_ord) - 1
                            Next
                            RtfDetail = RtfDetail.Substring(div_ord + 4)
                        End If
                        rtbTicker_F.Rtf = RtfMain & RtfDetail & RtfFooter
                        rtbTicker_F.ScrollToCaret()
                        rtbTicker_F.Refresh()

                    ' Uses the same layout and filter as 17092, but appends straight to
                    ' rtbTicker_F with a selection colour. It bypasses RtfDetail and the trim, so
                    ' the next rebuild from RtfDetail replaces these entries.
                    Case 17091
                        If ByteArr.Length < 29 Then Exit Select
                        SeriesUpdt = UTF8Encoding.UTF8.GetString(ByteArr, 8, 13).Trim
                        SeriesUpdt_F = SeriesUpdt & "     " & Now.TimeOfDay.ToString & vbCrLf
                        FileStr.Append(My.Computer.FileSystem.ReadAllText(PathStr & "\" & "Series_Filter.txt"))
                        If FileStr.Length <> 0 Then
                            If FileStr.ToString.IndexOf(SeriesUpdt) = -1 Then
                                Exit Select
                            End If
                        End If
                        LogStr = UTF8Encoding.UTF8.GetString(ByteArr, 8, 13).Trim
                        If UTF8Encoding.UTF8.GetString(ByteArr, 21, 1).Trim = "D" Then
                            LogStr = LogStr & " ▼ "
                            rtbTicker_F.SelectionColor = Color.Red
                        ElseIf UTF8Encoding.UTF8.GetString(ByteArr, 21, 1).Trim = "U" Then
                            LogStr = LogStr & " ▲ "
                            rtbTicker_F.SelectionColor = Color.Green
                        Else
                            LogStr = LogStr & " ◄► "
                            rtbTicker_F.SelectionColor = Color.Blue
                        End If
                        LogStr = LogStr & GetNumberLE(ByteArr, 26, 3).ToString.Trim & " @"
                        LogStr = LogStr & Format(GetNumberLE(ByteArr, 22, 3) / 100, "#0.00")

                        rtbTicker_F.ScrollToCaret()
                        rtbTicker_F.Refresh()
                        rtbTicker_F.AppendText(LogStr)
                        ' Selecting all text and centring it is repeated on every append, so the
                        ' whole box stays centred.
                        rtbTicker_F.SelectAll()
                        rtbTicker_F.SelectionAlignment = HorizontalAlignment.Center
                        rtbTicker_F.ForeColor = Color.Black
                        rtbTicker_F.AppendText("    ")
                        rtbTicker_F.ScrollToCaret()
                        rtbTicker_F.Refresh()
                    ' These codes are taken off the queue with no action, which keeps later
                    ' packets flowing.
                    Case 1704
                    Case 1706
                        'Mkt Movers

                    Case 1710
                        'Trade Order
                    Case 1711
                        'Special Order - First Leg
                    Case 1712
                        'Special Order - Second Leg
                    Case 1713
                        ' Us/Indices exchange time/holidaycalender
                    Case 1715
                        'Price Band Changed/ Spread Changed
                    Case 1717
                        'Market Wide Val Price Range
                    Case 1719
                        'DPR relaxation
                End Select
            End If
            Me.BCastFetchTimer.Enabled = True
        End If
        ' This part runs on every tick while logged on, whether or not a packet was present.
        If LogOnStatus = eLogOnStatus.LOGGED_ON Then
            SpotUpdtFlag = Not SpotUpdtFlag
            SpotUpdtCount += 1
            ' SpotUpdtCount reaches 4 on every fourth tick, so one spot entry is appended per four
            ' ticks. While the box is hidden the count keeps climbing, so an entry appears on the
            ' first tick after it becomes visible.
            If rtbTicker_SP.Visible And SpotPriceArr.GetLength(0) > 0 And SpotUpdtCount >= 4 Then
                ' Returning to index 0 clears the box, so it holds one pass through SpotPriceArr.
                ' For example, with 3 spots, entries 0, 1 and 2 are added, then the box is cleared
                ' and entry 0 starts again.
                If CurrSpotIndx = 0 Then
                    rtbTicker_SP.Text = ""
                End If
                rtbTicker_SP.SelectionColor = SpotPriceArr(CurrSpotIndx).DispColor
                rtbTicker_SP.ScrollToCaret()
                rtbTicker_SP.Refresh()
                rtbTicker_SP.AppendText(SpotPriceArr(CurrSpotIndx).DispStr)
                rtbTicker_SP.SelectAll()
                rtbTicker_SP.SelectionAlignment = HorizontalAlignment.Center
                rtbTicker_SP.AppendText("    ")
                rtbTicker_SP.ScrollToCaret()
                rtbTicker_SP.Refresh()
                If CurrSpotIndx = SpotPriceArr.GetLength(0) - 1 Then
                    CurrSpotIndx = 0
                Else
                    CurrSpotIndx += 1
                End If
                SpotUpdtCount = 0

            End If
        Else
            ' Only the visible text is cleared. RtfDetail and RtfDetail_DI keep their entries, so
            ' the next rebuilt ticker shows them again.
            rtbTicker_SP.Text = ""
            rtbTicker_F.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' Acts only while both ALOFlag and ALOFlag_XML are set. For example, with ALOStartTime at
    ''' 10:00 and ALOTimer 15, the first call at or after 10:15 locks the workstation. ALOFlag is
    ''' cleared before the lock handler runs, so later calls do nothing until the flag is set again.
    ''' </summary>
    Private Sub ChkALOTimeOut()
        If ALOFlag = True And ALOFlag_XML = True Then
            If ALOStartTime.AddMinutes(ALOTimer) <= Now Then
                ALOFlag = False
                Call LockWorkstatipnToolStripMenuItem_Click(LockWorkstatipnToolStripMenuItem, New System.EventArgs())
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns False for Nothing and for any negative index, including -1, so a failed lookup never
    ''' reaches the array. Length counts all elements.
    ''' </summary>
    Private Shared Function IsIndexInRange(ByVal Arr As Array, ByVal Indx As Integer) As Boolean
        Return Arr IsNot Nothing AndAlso Indx >= 0 AndAlso Indx < Arr.Length
    End Function


    Private Sub UpdateServerTime(ByRef ByteArr As Byte())

        ' Takes 8 characters starting at character 12 (counted from 1) of the converted 7-byte
        ' field at offset 8. The label then drops the last 3 characters. For example, "14:05:30"
        ' shows as "14:05".
        ServerTime = Mid(GetTimeStr(UTF8Encoding.UTF8.GetString(ByteArr, 8, 7), True), 12, 8)
        tsslTime.Text = ServerTime
        tsslTime.Text = ServerTime.Substring(0, ServerTime.Length - 3)
    End Sub

    ''' <summary>
    ''' Loads the default market-watch settings and shows the market-watch form as an MDI child. It
    ''' fills the configuration form's grids from that form, then applies the defaults on top of
    ''' them. The calls go to the default instance frmMarketwatch, not to frmMarketwatch_MW, and
    ''' frmWMConfig_MW is filled here without being shown.
    ''' </summary>
    Private Sub MW_Default_Click(sender As Object, e As EventArgs)
        Dim objData As New MarketWatchSettings
        Dim MarketWatch_Settings As MWClass
        Dim frmWMConfig_MW As New frmWMConfig
        Dim frmMarketwatch_MW As New frmMarketwatch
        frmMarketwatch_MW.Tag = "MW"
        Dim cnt, cnt_cs As Integer
        Dim SeriesStr As String = ""
        Dim colStr As String = ""
        Dim HeadRow_BCol_R As Byte
        Dim HeadRow_BCol_G As Byte
        Dim HeadRow_BCol_B As Byte
        Dim HeadRow_FCol_R As Byte
        Dim HeadRow_FCol_G As Byte
        Dim HeadRow_FCol_B As Byte
        Dim NRow_BCol_R As Byte
        Dim NRow_BCol_G As Byte
        Dim NRow_BCol_B As Byte
        Dim NRow_FCol_R As Byte
        Dim NRow_FCol_G As Byte
        Dim NRow_FCol_B As Byte
        Dim ERow_BCol_R As Byte
        Dim ERow_BCol_G As Byte
        Dim ERow_BCol_B As Byte
        Dim ERow_FCol_R As Byte
        Dim ERow_FCol_G As Byte
        Dim ERow_FCol_B As Byte
        Dim SRow_BCol_R As Byte
        Dim SRow_BCol_G As Byte
        Dim SRow_BCol_B As Byte
        Dim SRow_FCol_R As Byte
        Dim SRow_FCol_G As Byte
        Dim SRow_FCol_B As Byte
        MarketWatch_Settings = objData.GetDefElement()
        frmMarketwatch.MdiParent = Me

        PictureBox1.SendToBack()

        frmMarketwatch.BringToFront()
        frmMarketwatch.Dock = System.Windows.Forms.DockStyle.None
        frmMarketwatch.StartPosition = FormStartPosition.CenterScreen
        frmMarketwatch.Show()
        frmMarketwatch.WindowState = FormWindowState.Normal
        ' The three grids must be filled first, because the checks and colours below look up rows
        ' that these calls create.
        frmMarketwatch.FillWMConfSeriesGrid(frmWMConfig_MW)
        frmMarketwatch.FillWMConfColSel(frmWMConfig_MW)
        frmMarketwatch.FillWMConfColor(frmWMConfig_MW)
        With frmWMConfig_MW
            .TabControl1.SelectedIndex = 0
            .txtMWName.Text = MarketWatch_Settings.Name
            .udFrozenCl.Value = Val(MarketWatch_Settings.FROZENCOLS)
            .udZoomFactor.Value = MarketWatch_Settings.ZOOMLEVEL
            Dim Str_cl As String = MarketWatch_Settings.HEAD_ROW_FG_BG.ToString()
            ' Each colour string is split on commas. Parts 0 to 2 are the background RGB and parts
            ' 3 to 5 the foreground RGB. Missing parts stay 0 and extra parts are ignored. For
            ' example, "0,0,128,255,255,255" gives a navy background and a white foreground. Val
            ' results are stored in Byte variables, so each part must lie between 0 and 255.
            Dim split_cl As String() = MarketWatch_Settings.HEAD_ROW_FG_BG.Split(",")
            For cnt = 0 To UBound(split_cl)
                Str_cl = split_cl(cnt)
                If cnt = 0 Then
                    HeadRow_BCol_R = Val(Str_cl)
                End If
                If cnt = 1 Then
                    HeadRow_BCol_G = Val(Str_cl)
                End If
                If cnt = 2 Then
                    HeadRow_BCol_B = Val(Str_cl)
                End If
                If cnt = 3 Then
                    HeadRow_FCol_R = Val(Str_cl)
                End If
                If cnt = 4 Then
                    HeadRow_FCol_G = Val(Str_cl)
                End If
                If cnt = 5 Then
                    HeadRow_FCol_B = Val(Str_cl)
                End If
            Next
            .lblHBG.BackColor = Color.FromArgb(CInt(HeadRow_BCol_R), CInt(HeadRow_BCol_G), CInt(HeadRow_BCol_B))
            ' The foreground colour is shown as a swatch, so it goes into the label's BackColor.
            .lblHDFG.BackColor = Color.FromArgb(CInt(HeadRow_FCol_R), CInt(HeadRow_FCol_G), CInt(HeadRow_FCol_B))
            Str_cl = MarketWatch_Settings.NOR_ROW_FG_BG_ODD.ToString()
            Dim split_nod As String() = MarketWatch_Settings.NOR_ROW_FG_BG_ODD.Split(",")
            For cnt = 0 To UBound(split_nod)
                Str_cl = split_nod(cnt)
                If cnt = 0 Then
                    NRow_BCol_R = Val(Str_cl)
                End If
                If cnt = 1 Then
                    NRow_BCol_G = Val(Str_cl)
                End If
                If cnt = 2 Then
                    NRow_BCol_B = Val(Str_cl)
                End If
                If cnt = 3 Then
                    NRow_FCol_R = Val(Str_cl)
                End If
                If cnt = 4 Then
                    NRow_FCol_G = Val(Str_cl)
                End If
                If cnt = 5 Then
                    NRow_FCol_B = Val(Str_cl)
                End If
            Next
            .lblBackColor.BackColor = Color.FromArgb(CInt(NRow_BCol_R), CInt(NRow_BCol_G), CInt(NRow_BCol_B))
            .lblForeColor.BackColor = Color.FromArgb(CInt(NRow_FCol_R), CInt(NRow_FCol_G), CInt(NRow_FCol_B))
            Str_cl = MarketWatch_Settings.NOR_ROW_FG_BG_EVEN.ToString()
            Dim split_ner As String() = MarketWatch_Settings.NOR_ROW_FG_BG_EVEN.Split(",")
            For cnt = 0 To UBound(split_ner)
                Str_cl = split_ner(cnt)
                If cnt = 0 Then
                    ERow_BCol_R = Val(Str_cl)
                End If
                If cnt = 1 Then
                    ERow_BCol_G = Val(Str_cl)
                End If
                If cnt = 2 Then
                    ERow_BCol_B = Val(Str_cl)
                End If
                If cnt = 3 Then
                    ERow_FCol_R = Val(Str_cl)
                End If
                If cnt = 4 Then
                    ERow_FCol_G = Val(Str_cl)
                End If
                If cnt = 5 Then
                    ERow_FCol_B = Val(Str_cl)
                End If
            Next
            .lblERBG.BackColor = Color.FromArgb(CInt(ERow_BCol_R), CInt(ERow_BCol_G), CInt(ERow_BCol_B))
            .lblERowFG.BackColor = Color.FromArgb(CInt(ERow_FCol_R), CInt(ERow_FCol_G), CInt(ERow_FCol_B))
            Str_cl = MarketWatch_Settings.SEL_ROW_FG_BG.ToString()
            Dim split_sr As String() = MarketWatch_Settings.SEL_ROW_FG_BG.Split(",")
            For cnt = 0 To UBound(split_sr)
                Str_cl = split_sr(cnt)
                If cnt = 0 Then
                    SRow_BCol_R = Val(Str_cl)
                End If
                If cnt = 1 Then
                    SRow_BCol_G = Val(Str_cl)
                End If
                If cnt = 2 Then
                    SRow_BCol_B = Val(Str_cl)
                End If
                If cnt = 3 Then
                    SRow_FCol_R = Val(Str_cl)
                End If
                If cnt = 4 Then
                    SRow_FCol_G = Val(Str_cl)
                End If
                If cnt = 5 Then
                    SRow_FCol_B = Val(Str_cl)
                End If
            Next
            .lblSRowBG.BackColor = Color.FromArgb(CInt(SRow_BCol_R), CInt(SRow_BCol_G), CInt(SRow_BCol_B))
            .lblSRowFG.BackColor = Color.FromArgb(CInt(SRow_FCol_R), CInt(SRow_FCol_G), CInt(SRow_FCol_B))
            ' The default and blank-line boxes are only ever checked here, never cleared. Any
            ' value other than "Y" leaves the state the form already had.
            If MarketWatch_Settings.IS_DEFAULT = "Y" Then
                .ChkSetDef.Checked = True
            End If
            If MarketWatch_Settings.BLANK_LINE_PRODUCT = "Y" Then
                .ChkBlnkLine.Checked = True
            End If
            .lblFont.Text = MarketWatch_Settings.FONT.ToString()
            ' "-1" marks touchline mode. The series selection column is locked instead of being
            ' matched.
            If MarketWatch_Settings.SEL_SERIES = "-1" Then
                .ChkTouchLine.Checked = True
                .SeriesGrid.Sheets(0).Columns(0).Locked = True
            Else
                Dim SelSeriesArr As String() = MarketWatch_Settings.SEL_SERIES.Split(",")
                ' During the first pass (cnt = 0), every row that does not match is unchecked.
                ' Later passes only add checks, so a row ends up checked exactly when its column-4
                ' text equals some listed series. For example, "A,B" first checks A and clears the
                ' rest, then checks B.
                For cnt = 0 To UBound(SelSeriesArr)
                    For cnt_cs = 0 To (.SeriesGrid.Sheets(0).Rows.Count - 1)
                        If .SeriesGrid.Sheets(0).Cells(cnt_cs, 4).Text = SelSeriesArr(cnt) Then
                            .SeriesGrid.Sheets(0).Cells(cnt_cs, 0).Value = True
                        ElseIf cnt = 0 Then
                            .SeriesGrid.Sheets(0).Cells(cnt_cs, 0).Value = False
                        End If
                    Next
                Next
            End If
            ' Column selection works the same way, matching ExpGrid column 1 against SEL_COLUMNS.
            Dim colArr As String() = MarketWatch_Settings.SEL_COLUMNS.Split(",")
            For cnt = 0 To UBound(colArr)
                For cnt_cs = 0 To (.ExpGrid.Sheets(0).Rows.Count - 1)
                    If .ExpGrid.Sheets(0).Cells(cnt_cs, 1).Text = colArr(cnt) Then
                        .ExpGrid.Sheets(0).Cells(cnt_cs, 0).Value = True
                    ElseIf cnt = 0 Then
                        .ExpGrid.Sheets(0).Cells(cnt_cs, 0).Value = False
                    End If
                Next
            Next
            Dim TokenArr As String() = MarketWatch_Settings.TokenNo.Split(",")
            For cnt = 0 To UBound(TokenArr)
                ' Tokens fill row 0 of the colour grid by position. Tokens beyond the grid's
                ' column count are dropped.
                If cnt < .ColorGrid.Sheets(0).Columns.Count Then .ColorGrid.Sheets(0).Cells(0, cnt).Text = TokenArr(cnt)
            Next

        End With
    End Sub

End Class
