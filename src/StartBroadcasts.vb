' Each timer tick takes everything waiting in the broadcast queue, splits it into fixed-size
' records and dispatches each one on a little-endian type code held in its first four bytes. Price
' records update the market-watch arrays and add a coloured entry to one of two RTF tickers.
' Status records update shared series state, the pending-order files, the event log and the news
' file, and some open a message box. While the user is logged on, the tick then rotates the spot
' ticker through SpotPriceArr, showing one entry every fourth tick.
Option Strict Off
Option Explicit On
Imports System.Text
Partial Public Class Start
    Inherits System.Windows.Forms.Form

    Private Sub BCastFetchTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BCastFetchTimer.Tick
        ' Every record in the queue is exactly RepPacketSize bytes, so this value is both the copy
        ' length and the loop stride.
        Dim MsgLen As Integer = RepPacketSize

        Dim QueueDataBuff() As Byte
        ' One buffer is reused for every record, and each Array.Copy overwrites all of it.
        Dim MsgBuff(MsgLen - 1) As Byte
        Dim DispStr As String
        Dim CurrPriceTicker As String
        Dim StrBuild As New System.Text.StringBuilder()
        Dim TickIndx As Integer, SeriesId As Integer
        Dim SeriesCode As String
        Dim SeriesIndx As Integer
        Dim TempStr1 As String = ""
        Dim TempStr2 As String = ""

        DispStr = ""

        ' The timer stays off until the whole batch is handled, so no further tick fires while
        ' records are being processed.
        BCastFetchTimer.Enabled = False
        If PostBCastFetchArr.CQ_Length > 0 Then
            QueueDataBuff = PostBCastFetchArr.CQ_Fetch(PostBCastFetchArr.CQ_Length, False)
            ' Records are processed only when the fetched length is a whole multiple of MsgLen.
            ' With MsgLen 200, 600 bytes give records at offsets 0, 200 and 400, while 650 bytes
            ' cause the whole batch to be skipped.
            If QueueDataBuff.Length Mod MsgLen = 0 Then
                For TickIndx = 0 To QueueDataBuff.Length - 1 Step MsgLen
                    Array.Copy(QueueDataBuff, TickIndx, MsgBuff, 0, MsgLen)
                    ' The record type is the 4-byte little-endian number at offset 0.
                    Select Case GetNumberLE(MsgBuff, 0, 4)
                        Case 7003
                            UpdateBBOWnd(GetNumberLE(MsgBuff, 12, 4))
                        Case 7004
                            ' The same id at offset 12 is looked up twice: SeriesIndx indexes
                            ' SeriesArr (for PriceDenom), and SeriesId is reused to hold the MWArr
                            ' index.
                            SeriesId = GetNumberLE(MsgBuff, 12, 4)
                            SeriesIndx = FindSeriesArrIndex(SeriesId)
                            SeriesId = FindSeriesId(GetNumberLE(MsgBuff, 12, 4))
                            ' If either lookup is out of range, the record is dropped and no
                            ' ticker entry is made.
                            If SeriesIndx < 0 OrElse SeriesIndx > UBound(SeriesArr) _
                                OrElse SeriesId < 0 OrElse SeriesId > UBound(MWArr) Then
                                Exit Select
                            End If
                            ' The previous price is MWArr's ClosePrice, so the direction arrow
                            ' compares the traded price at offset 28 against that stored price.
                            Dim PrevPrice As Integer = MWArr(SeriesId).ClosePrice
                            Dim NewPrice As Integer = GetNumberLE(MsgBuff, 28, 4)
                            ' The last trade time uses the local clock as HH:mm:ss, and it is set
                            ' before the filter check below, so filtered-out series are still
                            ' stamped.
                            MWArr(SeriesId).LastTrdTime = Format(Now.Hour, "00") & ":" & Format(Now.Minute, "00") & ":" & Format(Now.Second, "00")
                            SeriesCode = MWArr(SeriesId).SeriesCode.Trim
                            TempStr1 = SeriesCode + "     " + Now.TimeOfDay.ToString + vbCrLf
                            ' The filter file is read again for every price record and appended to
                            ' StrBuild. An empty result means no filtering; otherwise only series
                            ' codes found as a substring reach the ticker.
                            StrBuild.Append(My.Computer.FileSystem.ReadAllText(Init.PathStr & "\Series_Filter.txt"))
                            If StrBuild.Length <> 0 Then
                                If StrBuild.ToString.IndexOf(SeriesCode) = -1 Then
                                    Exit Select
                                End If
                            End If

                            Dim MyRtfColorRed As String = "\cf0 "
                            Dim RtfColor As System.Drawing.Color
                            CurrPriceTicker = MWArr(SeriesId).SeriesCode.Trim
                            If NewPrice < PrevPrice Then
                                CurrPriceTicker = CurrPriceTicker & " \u9660? "
                                RtfColor = System.Drawing.Color.Red
                                MyRtfColorRed = "\cf1 "
                            ElseIf NewPrice > PrevPrice Then
                                CurrPriceTicker = CurrPriceTicker & "\u9650? "
                                RtfColor = System.Drawing.Color.Green
                                MyRtfColorRed = "\cf2 "
                            Else
                                CurrPriceTicker = CurrPriceTicker & "\u9668?\u9658? "
                                RtfColor = System.Drawing.Color.Blue
                                MyRtfColorRed = "\cf3 "
                            End If

                            ' Entry layout is code, arrow, the value at offset 24, " @", then
                            ' price divided by PriceDenom to four decimals. For example, 123450
                            ' with PriceDenom 10000 gives 12.3450. The "@" is what the trimming
                            ' below counts.
                            CurrPriceTicker = CurrPriceTicker & GetNumberLE(MsgBuff, 24, 4).ToString.Trim & " @"
                            CurrPriceTicker = CurrPriceTicker & Format(GetNumberLE(MsgBuff, 28, 4) / SeriesArr(SeriesIndx).PriceDenom, "#0.0000")

                            ' Entries are separated by four spaces, and that separator is what
                            ' InStrRev looks for when the ticker is cut back.
                            RtfDetail = RtfDetail & MyRtfColorRed & CurrPriceTicker & "    "
                            Dim RtfStrArr() As String = RtfDetail.Split("@".ToCharArray)
                            ' Splitting on "@" gives one more part than there are entries. Past 30
                            ' parts, the text is cut to what follows the tenth four-space
                            ' separator found scanning back from the end, leaving only the newest
                            ' entries.
                            If RtfStrArr.Length > 30 Then
                                Dim SearchIndx As Integer = RtfDetail.Length
                                Dim IndxCntr As Integer
                                For IndxCntr = 1 To 10
                                    SearchIndx = InStrRev(RtfDetail, "    ", SearchIndx) - 1
                                Next
                                RtfDetail = RtfDetail.Substring(SearchIndx + 4)
                            End If

                            ' The whole control RTF is rebuilt from header, detail and footer on
                            ' every update instead of appending to the box.
                            rtbTicker_F.Rtf = RtfMain + RtfDetail + RtfFooter

                            rtbTicker_F.ScrollToCaret()
                            rtbTicker_F.Refresh()

                        Case 7005
                            DispStr = "Order returned on Market Resumed from Halt"
                            ' Every pending order is updated with status 20, then both
                            ' pending-order files are re-read so the screens match.
                            UpdateAllPendOrders(20)
                            ReReadPendOrdFile()
                            ReReadRetPendOrdFile()
                            ' New events are put at the top of the on-screen log and written to
                            ' the log file, with line breaks turned into spaces so each event
                            ' stays on one line.
                            txtEventLog.Text = GetCorrTime() & "|I|" & DispStr.Replace(vbCrLf, " ") + vbCrLf & txtEventLog.Text
                            WriteToEvenLogFile(GetCorrTime() & "|I|" & DispStr.Replace(vbCrLf, " "))
                            OpenMyMsgBox("Market Resumed from Halt", DispStr)
                        Case 7006
                            ' In records 7006 to 7008 the series id sits at offset 8, not at
                            ' offset 12 as in the price record.
                            SeriesId = GetNumberLE(MsgBuff, 8, 4)
                            Dim TempStr As String
                            ' A value of 1 at offset 12 means activation; any other value is
                            ' treated as suspension.
                            If GetNumberLE(MsgBuff, 12, 4) = 1 Then
                                TempStr = "A"
                            Else
                                TempStr = "S"
                            End If
                            SeriesIndx = FindSeriesArrIndex(SeriesId)
                            If SeriesIndx < 0 OrElse SeriesIndx > UBound(SeriesArr) Then
                                Exit Select
                            End If
                            If TempStr = "A" Then
                                DispStr = SeriesArr(SeriesIndx).SeriesCode & " is revoked to Active Status."
                            Else
                                DispStr = SeriesArr(SeriesIndx).SeriesCode & " Suspended. All Pending Orders for this contract, if any, are returned."
                                ' Only a suspension returns pending orders, and it passes the raw
                                ' series id rather than the array index.
                                UpdatePendOrder(SeriesId)
                                ReReadPendOrdFile()
                                ReReadRetPendOrdFile()
                            End If
                            txtEventLog.Text = GetCorrTime() & "|I|" & DispStr.Replace(vbCrLf, " ") + vbCrLf & txtEventLog.Text
                            WriteToEvenLogFile(GetCorrTime() & "|I|" & DispStr.Replace(vbCrLf, " "))
                            OpenMyMsgBox("Contract Suspension/ Activation", DispStr)
                        Case 7007
                            SeriesId = GetNumberLE(MsgBuff, 8, 4)
                            ' Byte 12 chooses upper ("H") or lower circuit, byte 13 ("Y") says
                            ' whether a relaxation note follows, and offset 14 gives its delay in
                            ' minutes. Zero or a negative delay reads as immediate.
                            Dim TempStr As String = Chr(MsgBuff(12))
                            Dim TempStrDis As String = Chr(MsgBuff(13))
                            Dim TempNum As Integer = GetNumberLE(MsgBuff, 14, 4)
                            SeriesIndx = FindSeriesArrIndex(SeriesId)
                            If SeriesIndx < 0 OrElse SeriesIndx > UBound(SeriesArr) Then
                                Exit Select
                            End If
                            DispStr = IIf(TempStr = "H", "Upper ", "Lower ") + "circuit hit in " + SeriesArr(SeriesIndx).SeriesCode + "." + vbCrLf
                            If TempStrDis = "Y" Then
                                DispStr += "It will be relaxed " + IIf(TempNum > 0, " in " & TempNum.ToString & " minutes.", " immediatly.")
                            Else
                            End If
                            txtEventLog.Text = GetCorrTime() & "|I|" & DispStr.Replace(vbCrLf, " ") + vbCrLf & txtEventLog.Text
                            WriteToEvenLogFile(GetCorrTime() & "|I|" & DispStr.Replace(vbCrLf, " "))
                            OpenMyMsgBox("Circuit hit", DispStr)
                        Case 7008
                            SeriesId = GetNumberLE(MsgBuff, 8, 4)
                            ' The result is kept as a Decimal, so fractions are preserved. 1050
                            ' becomes 10.5, and 1150 becomes 11.5.
                            Dim NewDprHigh As Decimal = CDec(GetNumberLE(MsgBuff, 12, 4)) / 100
                            Dim NewDprLow As Decimal = CDec(GetNumberLE(MsgBuff, 16, 4)) / 100
                            SeriesIndx = FindSeriesArrIndex(SeriesId)
                            If SeriesIndx < 0 OrElse SeriesIndx > UBound(SeriesArr) Then
                                Exit Select
                            End If
                            ' The new limits are stored on the series so later code reading
                            ' DPRPerc_High/Low sees the relaxed values.
                            SeriesArr(SeriesIndx).DPRPerc_High = NewDprHigh
                            SeriesArr(SeriesIndx).DPRPerc_Low = NewDprLow
                            DispStr = "Circuit relaxed in " & SeriesArr(SeriesIndx).SeriesCode & "."
                            txtEventLog.Text = GetCorrTime() & "|I|" & DispStr & vbCrLf & txtEventLog.Text
                            WriteToEvenLogFile(GetCorrTime() & "|I|" & DispStr)
                            OpenMyMsgBox("Circuit relaxed", DispStr)
                        Case 7009
                            ' The dedup key is the session number plus the character at offset 12;
                            ' for example, session 2 with "A" gives "2A". The status-bar session
                            ' always updates, but only a changed key is logged.
                            TempStr1 = GetNumberLE(MsgBuff, 8, 4).ToString & Encoding.UTF8.GetString(MsgBuff, 12, 1)
                            DispStr = "Session Changed to " & GetSession(GetNumberLE(MsgBuff, 8, 4))
                            CurrSess = GetNumberLE(MsgBuff, 8, 4)
                            tsslSession.Text = GetSession(CurrSess)
                            If TempStr1 <> LastSessionStr Then
                                LastSessionStr = TempStr1
                                txtEventLog.Text = GetCorrTime() & "|I|" & DispStr & vbCrLf & txtEventLog.Text
                                WriteToEvenLogFile(GetCorrTime() & "|I|" & DispStr)
                            End If
                        Case 7010
                            ' The sequence number is at offset 8 and the flag at offset 12. The
                            ' 100-byte message starts at offset 27, and two 7-byte times start at
                            ' offsets 13 and 20, so records must be at least 127 bytes.
                            Dim SequenceNo As Integer = GetNumberLE(MsgBuff, 8, 4)
                            Dim ShowMsg As Short = IIf(Chr(MsgBuff(12)) = "H", 1, 0)
                            Dim Message As String = Encoding.UTF8.GetString(MsgBuff, 27, 100).Trim
                            ' The message always goes to the exchange-message box, even when it is
                            ' already on file.
                            txtExchMsg.Text = GetCorrTime() & "|I|" & Message & vbCrLf & txtExchMsg.Text
                            ' The news file line is pipe-delimited as
                            ' sequence|flag|message|from|to, ending in CRLF.
                            TempStr1 = SequenceNo.ToString + "|" 'SeqNo
                            TempStr1 = TempStr1 + ShowMsg.ToString + "|" 'Hidden
                            TempStr1 = TempStr1 + Message + "|" 'Msg
                            TempStr1 += GetTimeStr(Encoding.UTF8.GetString(MsgBuff, 13, 7), False) + "|" 'ValidFrom
                            TempStr1 = TempStr1 + GetTimeStr(Encoding.UTF8.GetString(MsgBuff, 20, 7), False) 'ValidTo
                            TempStr1 = TempStr1 + vbCrLf
                            ' A line is appended only for a sequence number not already recorded,
                            ' so repeated broadcasts add nothing to the file.
                            If Not IsNewsExist(SequenceNo) Then
                                My.Computer.FileSystem.WriteAllText(Init.PathStr & "\" & Init.NEWSHDLNFileName, TempStr1, True)
                            End If
                            ' The popup opens only when byte 12 was "H".
                            If ShowMsg = 1 Then
                                OpenMyMsgBox("Exchange News", Message)
                            End If

                        Case 7011
                            UpdateServerTime(MsgBuff)
                            ChkALOTimeOut()
                        Case 1709
                            ' This ticker works like the price record above but uses the DC
                            ' arrays, takes the id from offset 8, skips the filter file and writes
                            ' to rtbTicker_SP.
                            SeriesId = GetNumberLE(MsgBuff, 8, 4)
                            SeriesIndx = FindSeriesDCArrIndex(SeriesId)
                            SeriesId = FindSeriesDCId(GetNumberLE(MsgBuff, 8, 4))
                            If SeriesIndx < 0 OrElse SeriesIndx > UBound(SeriesDCArr) _
                                OrElse SeriesId < 0 OrElse SeriesId > UBound(MWDCArr) Then
                                Exit Select
                            End If
                            Dim PrevPrice As Integer = MWDCArr(SeriesId).ClosePrice
                            ' The price at offset 12 is read with BitConverter in the machine's
                            ' byte order, not through GetNumberLE.
                            Dim NewPrice As Integer = System.BitConverter.ToInt32(MsgBuff, 12)
                            MWDCArr(SeriesId).LastTrdTime = Format(Now.Hour, "00") & ":" & Format(Now.Minute, "00") & ":" & Format(Now.Second, "00")
                            SeriesCode = MWDCArr(SeriesId).SeriesCode.Trim
                            TempStr1 = SeriesCode + "     " + Now.TimeOfDay.ToString + vbCrLf

                            Dim MyRtfColorRed As String = "\cf0 "
                            Dim RtfColor As System.Drawing.Color
                            CurrPriceTicker = Encoding.UTF8.GetString(MsgBuff, 16, 11).Trim
                            CurrPriceTicker = MWDCArr(SeriesId).SeriesCode.Trim
                            If NewPrice < PrevPrice Then
                                CurrPriceTicker = CurrPriceTicker & " \u9660? "
                                RtfColor = System.Drawing.Color.Red
                                MyRtfColorRed = "\cf1 "
                            ElseIf NewPrice > PrevPrice Then
                                CurrPriceTicker = CurrPriceTicker & "\u9650? "
                                RtfColor = System.Drawing.Color.Green
                                MyRtfColorRed = "\cf2 "
                            Else
                                CurrPriceTicker = CurrPriceTicker & "\u9668?\u9658? "
                                RtfColor = System.Drawing.Color.Blue
                                MyRtfColorRed = "\cf3 "
                            End If

                            ' Here the value shown before "@" comes from offset 29.
                            CurrPriceTicker = CurrPriceTicker & GetNumberLE(MsgBuff, 29, 4).ToString.Trim & " @"
                            CurrPriceTicker = CurrPriceTicker & Format(System.BitConverter.ToInt32(MsgBuff, 12) / SeriesDCArr(SeriesIndx).PriceDenom, "#0.0000")

                            ' This ticker has its own detail string, so trimming and rebuilding
                            ' never touch the other ticker.
                            RtfDetail_DI = RtfDetail_DI & MyRtfColorRed & CurrPriceTicker & "    "
                            Dim RtfStrArr() As String = RtfDetail_DI.Split("@".ToCharArray)
                            If RtfStrArr.Length > 30 Then
                                Dim SearchIndx As Integer = RtfDetail_DI.Length
                                Dim IndxCntr As Integer
                                For IndxCntr = 1 To 10
                                    SearchIndx = InStrRev(RtfDetail_DI, "    ", SearchIndx) - 1
                                Next
                                RtfDetail_DI = RtfDetail_DI.Substring(SearchIndx + 4)
                            End If

                            rtbTicker_SP.Rtf = RtfMain + RtfDetail_DI + RtfFooter

                            rtbTicker_SP.ScrollToCaret()
                            rtbTicker_SP.Refresh()

                    End Select
                Next
            End If
        End If
        ' The timer is re-enabled only after the whole batch has been processed.
        BCastFetchTimer.Enabled = True

        If LogOnStatus = eLogOnStatus.LOGGED_ON Then
            SpotUpdtFlag = Not SpotUpdtFlag
            SpotUpdtCount += 1
            ' Entries appear only every fourth tick. The counter keeps rising while the box is
            ' hidden, so the next visible tick shows an entry at once.
            If rtbTicker_SP.Visible = True _
                And SpotPriceArr.GetLength(0) > 0 _
                And SpotUpdtCount >= 4 Then
                ' The box is cleared at the start of each pass through the spot list.
                If CurrSpotIndx = 0 Then
                    rtbTicker_SP.Text = ""
                End If
                ' The colour is set before appending so the new text takes it.
                rtbTicker_SP.SelectionColor = SpotPriceArr(CurrSpotIndx).DispColor
                rtbTicker_SP.ScrollToCaret()
                rtbTicker_SP.Refresh()
                rtbTicker_SP.AppendText(SpotPriceArr(CurrSpotIndx).DispStr)
                ' Select-all followed by centring recentres all the text after each append.
                rtbTicker_SP.SelectAll()
                rtbTicker_SP.SelectionAlignment = HorizontalAlignment.Center
                rtbTicker_SP.AppendText("    ")
                rtbTicker_SP.ScrollToCaret()
                rtbTicker_SP.Refresh()
                ' The index wraps to 0 after the last entry; with three entries it runs 0, 1, 2,
                ' 0.
                If CurrSpotIndx = SpotPriceArr.GetLength(0) - 1 Then
                    CurrSpotIndx = 0
                Else
                    CurrSpotIndx = CurrSpotIndx + 1
                End If

                SpotUpdtCount = 0
            End If
        Else
            ' While logged off, both tickers are blanked every tick. RtfDetail and RtfDetail_DI
            ' are kept, so the next price record redraws the earlier entries.
            rtbTicker_SP.Text = ""
            rtbTicker_F.Text = ""
        End If
    End Sub

End Class
