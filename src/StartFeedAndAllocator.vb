' Extends the main MDI form with code that turns queued feed packets into ticker lines and running
' buy/sell totals, pushes those totals into open child windows, and runs a two-step lookup over
' TempTCP that yields the LAN addresses and ports to use. UMSFetchTimer1_Tick takes at most one
' packet from PostUMSFetchArr1 per tick and adds its quantity and value to MWArr or MWDCArr. For
' code 7504 it then calls UpdateOrderWnd, which derives averages and net position from those same
' totals. TempTCP_OnDataArrival is steered by IEC_LUServiceConnFlag: the first reply triggers a
' request, and the second fills the address globals and sets PortAllocationFlag. The remaining
' handlers open child forms inside this MDI parent or search a headline file.
Imports System.IO
Imports System.Text
Imports NORRANOR.Init
Imports NORRANOR.Utility

Partial Public Class Start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refreshes every open frmOrder child whose FillSeriesId equals tmpSeriesId, using the running
    ''' totals kept in MWArr by the timer handler. The totals hold quantity times raw price times
    ''' Multiplier, so dividing by quantity, Multiplier and 100 gives the displayed price. Always
    ''' returns True.
    ''' </summary>
    Public Function UpdateOrderWnd(ByVal tmpSeriesId As Integer) As Boolean
        Dim frm As Form
        Dim tmpIndex As Integer
        For Each frm In Me.MdiChildren
            If frm.Name = "frmOrder" Then
                ' btnLimit is disabled on every frmOrder child, including those for other series,
                ' and is re-enabled below once this window has been handled.
                CType(frm, frmOrder).btnLimit.Enabled = False
                If CType(frm, frmOrder).FillSeriesId = tmpSeriesId Then
                    ' A negative index means the series is not in MWArr; the labels are then left
                    ' unchanged and only the button is toggled.
                    tmpIndex = FindSeriesId(CType(frm, frmOrder).FillSeriesId)
                    If tmpIndex >= 0 Then
                        CType(frm, frmOrder).lblTotBuy.Text = CStr(MWArr(tmpIndex).TotBuyQty)
                        CType(frm, frmOrder).lblTotSell.Text = CStr(MWArr(tmpIndex).TotSellQty)

                        If MWArr(tmpIndex).TotBuyQty > 0 Then
                            ' Example: 10 bought at raw price 12345 with Multiplier 1 gives
                            ' TotBuyVal 123450, and 123450 / (10 * 100 * 1) shows "123.45". The
                            ' Else branch avoids dividing by zero when nothing has been bought.
                            CType(frm, frmOrder).lblBuyAvg.Text = Format((MWArr(tmpIndex).TotBuyVal) / (MWArr(tmpIndex).TotBuyQty * 100 * MWArr(tmpIndex).Multiplier), "#####0.00")
                        Else
                            CType(frm, frmOrder).lblBuyAvg.Text = "0.00"
                        End If
                        If MWArr(tmpIndex).TotSellQty > 0 Then
                            CType(frm, frmOrder).lblSellAvg.Text = Format((MWArr(tmpIndex).TotSellVal) / (MWArr(tmpIndex).TotSellQty * 100 * MWArr(tmpIndex).Multiplier), "#####0.00")
                        Else
                            CType(frm, frmOrder).lblSellAvg.Text = "0.00"
                        End If
                        ' Net quantity is buys minus sells. Its sign picks "Buy" or "Sell", and
                        ' its absolute value is shown.
                        If MWArr(tmpIndex).TotBuyQty - MWArr(tmpIndex).TotSellQty <> 0 Then
                            CType(frm, frmOrder).lblNetPos.Text = CStr(Math.Abs(MWArr(tmpIndex).TotBuyQty - MWArr(tmpIndex).TotSellQty))
                            CType(frm, frmOrder).lblNetPos.Text += IIf(MWArr(tmpIndex).TotBuyQty - MWArr(tmpIndex).TotSellQty > 0, " Buy", " Sell")
                            CType(frm, frmOrder).lblNetPos.Text += " @ Rs. "
                            ' Average price of the open position, using the value difference over
                            ' the net quantity. Example: buy 10 at raw 12345 (value 123450) and
                            ' sell 4 at raw 12500 (value 50000) give 73450 / (6 * 1 * 100) =
                            ' 122.4166, shown as "6 Buy @ Rs. 122.42". The "00" in the format
                            ' forces at least two integer digits, so 5.5 shows as "05.50".
                            CType(frm, frmOrder).lblNetPos.Text += Format(Math.Abs((MWArr(tmpIndex).TotBuyVal - MWArr(tmpIndex).TotSellVal) / (((MWArr(tmpIndex).TotBuyQty - MWArr(tmpIndex).TotSellQty) * MWArr(tmpIndex).Multiplier) * 100)), "#####00.00")
                        Else
                            CType(frm, frmOrder).lblNetPos.Text = CStr(0)
                        End If

                        ' Runs only when the series was found in MWArr, after the labels have been
                        ' filled.
                        CType(frm, frmOrder).SetSnapQuote(tmpSeriesId)
                    End If
                End If
                CType(frm, frmOrder).btnLimit.Enabled = True
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Forwards a series update to each child window that shows that series, picking the window
    ''' kind by its Name. A spread window refreshes when either its buy leg or its sell leg matches.
    ''' Always returns True.
    ''' </summary>
    Public Function UpdateBBOWnd(ByVal tmpSeriesId As Integer) As Boolean
        Dim frm As Form
        For Each frm In Me.MdiChildren
            If frm.Name = "frmMWBBO" Then
                If CType(frm, frmMWBBO).SeriesId = tmpSeriesId Then
                    CType(frm, frmMWBBO).QueryMWBBO_New()
                End If
            End If

            If frm.Name = "frmMWBBOSpread" Then
                If CType(frm, frmMWBBOSpread).BuySeriesId = tmpSeriesId Or CType(frm, frmMWBBOSpread).SellSeriesId = tmpSeriesId Then
                    CType(frm, frmMWBBOSpread).RefreshMWBBO()
                End If
            End If
            If frm.Name = "frmOrder" Then
                If CType(frm, frmOrder).FillSeriesId = tmpSeriesId Then
                    CType(frm, frmOrder).RefreshSeriesLine()
                End If
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Same routing and refresh calls as UpdateBBOWnd.
    ''' </summary>
    Public Function UpdateBBOWn_old(ByVal tmpSeriesId As Integer) As Boolean
        Dim frm As Form
        For Each frm In Me.MdiChildren
            If frm.Name = "frmMWBBO" Then
                If CType(frm, frmMWBBO).SeriesId = tmpSeriesId Then
                    CType(frm, frmMWBBO).QueryMWBBO_New()
                End If
            End If

            If frm.Name = "frmMWBBOSpread" Then
                If CType(frm, frmMWBBOSpread).BuySeriesId = tmpSeriesId Or CType(frm, frmMWBBOSpread).SellSeriesId = tmpSeriesId Then
                    CType(frm, frmMWBBOSpread).RefreshMWBBO()
                End If
            End If
            If frm.Name = "frmOrder" Then
                If CType(frm, frmOrder).FillSeriesId = tmpSeriesId Then
                    CType(frm, frmOrder).RefreshSeriesLine()
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Scans the headline file line by line and returns True as soon as the first "|"-separated
    ''' field equals NewsId. If the file does not exist, an empty one is created first so that the
    ''' StreamReader can open it; in that case the result is False.
    ''' </summary>
    Public Function IsNewsExist(ByVal NewsId As Integer) As Boolean
        IsNewsExist = False
        Dim tmpStr As String
        Dim NewsArr() As String
        Dim rStrm As StreamReader
        tmpStr = PathStr + "\" + NEWSHDLNFileName
        If Not My.Computer.FileSystem.FileExists(tmpStr) Then
            My.Computer.FileSystem.WriteAllText(tmpStr, "", False)
        End If
        rStrm = New StreamReader(tmpStr)
        tmpStr = rStrm.ReadLine
        Do While tmpStr IsNot Nothing
            NewsArr = tmpStr.Split(New Char() {"|"c})
            ' Val returns 0 for a blank or non-numeric field, so an empty line matches a NewsId of
            ' 0.
            If Val(NewsArr(0)) = NewsId Then
                IsNewsExist = True
                Exit Do
            End If
            tmpStr = rStrm.ReadLine
        Loop
        rStrm.Close()

    End Function
    ''' <summary>
    ''' Handles at most one queued packet per tick. It reads the header, picks the expected packet
    ''' length from the transaction code, and consumes the packet only once that many bytes are
    ''' queued. Otherwise the bytes stay queued for a later tick.
    ''' </summary>
    Private Sub UMSFetchTimer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UMSFetchTimer1.Tick
        Dim TransCode, ExpType As Integer
        Dim ByteArr(), NetCondByteArr() As Byte
        Dim NewsHLNStr As String
        Dim tStr As String = ""
        Dim Symbol As String
        Dim tmpAlertMaster As New AlertMainClass
        Dim tmpMainSetClass As New AlertMainSettingsClass

        ReDim NetCondByteArr(-1)
        NewsHLNStr = ""
        Dim IsExchMsg As Boolean = False

        If PostUMSFetchArr1.CQ_Length > 0 Then
            ' The timer is stopped while one packet is processed, so no further Tick runs until
            ' the Enabled = True at the end.
            UMSFetchTimer1.Enabled = False
            ' The first 8 bytes are taken with the second argument True. The same bytes are later
            ' read again at the start of the ExpType fetch, so this call serves as a look-ahead at
            ' the header.
            ByteArr = PostUMSFetchArr1.CQ_Fetch(8, True)
            TransCode = GetNumber(ByteArr, 0, 4)
            ' VB's And binds tighter than Or, so each pair is a range. The branches are tested in
            ' order, so 1650 gets RepPacketSize from the first range even though it also lies in
            ' 1500–1999, while 1550 gets RepPacketSize_New. Codes outside all ranges get 200.
            If TransCode >= 1600 And TransCode <= 1800 Or TransCode >= 1100 And TransCode <= 1199 Or TransCode >= 1300 And TransCode <= 1399 Or TransCode = 7500 Then
                ExpType = RepPacketSize
            ElseIf TransCode >= 1500 And TransCode <= 1999 Or TransCode >= 2500 And TransCode <= 2999 Or TransCode >= 3500 And TransCode <= 3999 Then
                ExpType = RepPacketSize_New
            ElseIf TransCode >= 2001 And TransCode <= 2003 Or TransCode >= 2030 And TransCode <= 2032 Then
                ExpType = 300
            Else : ExpType = 200
            End If
            ' A 7500 packet whose second 4-byte word is 7504 is longer than other 7500 packets, so
            ' its size is overridden here.
            If TransCode = 7500 And GetNumber(ByteArr, 4, 4) = 7504 Then
                ExpType = RepPacketSize_New
            End If

            If PostUMSFetchArr1.CQ_Length >= ExpType Then
                ByteArr = PostUMSFetchArr1.CQ_Fetch(ExpType, False)
                ' For wrapper codes 1600 and 7500 the real transaction code is the second word.
                ' For all other packets it is the first word.
                If GetNumber(ByteArr, 0, 4) = 1600 Or GetNumber(ByteArr, 0, 4) = 7500 Then
                    TransCode = GetNumber(ByteArr, 4, 4)
                Else
                    TransCode = GetNumber(ByteArr, 0, 4)
                End If

                Select Case TransCode
                    Case 1604
                        ' A 1604 arrives inside a 1600 wrapper, which was sized as RepPacketSize.
                        ' Fetching the difference consumes the rest, so RepPacketSize_New bytes
                        ' are taken in total.
                        NetCondByteArr = PostUMSFetchArr1.CQ_Fetch(RepPacketSize_New - RepPacketSize, False)
                        Debug.Print("1604 ByteArr Len: " & ByteArr.Length.ToString)
                        Dim iToken As Integer
                        Dim dcarrindex As Integer
                        iToken = GetNumber(ByteArr, 24, 4)
                        ' Token at offset 24 selects the SeriesDCArr entry whose PriceDenom scales
                        ' the price at offset 36 for display.
                        dcarrindex = FindSeriesDCArrIndex(iToken)
                        Symbol = GetSeriesDCCode(GetNumber(ByteArr, 24, 4)).Trim + " "
                        Symbol += GetNumber(ByteArr, 32, 4).ToString.Trim + " @"
                        Symbol += Format(BitConverter.ToInt32(ByteArr, 36) / SeriesDCArr(dcarrindex).PriceDenom, "#0.0000")
                        ' The colour is set before AppendText so the new text takes it: blue when
                        ' the side byte at offset 76 is "B", red otherwise.
                        rtbTicker_SE.SelectionColor = CType(IIf(Encoding.UTF8.GetString(ByteArr, 76, 1) = "B", Color.Blue, Color.Red), System.Drawing.Color)
                        rtbTicker_SE.AppendText(Symbol)
                        ' Selecting everything applies right alignment to the whole ticker box,
                        ' not only to the new entry.
                        rtbTicker_SE.SelectAll()
                        rtbTicker_SE.SelectionAlignment = HorizontalAlignment.Right
                        ' The trailing spaces separate this entry from the next, and ScrollToCaret
                        ' keeps the newest entry visible.
                        rtbTicker_SE.AppendText("    ")
                        rtbTicker_SE.ScrollToCaret()
                        rtbTicker_SE.Refresh()

                        Dim miId As Integer
                        miId = FindSeriesDCId(GetNumber(ByteArr, 24, 4))
                        If miId >= 0 Then
                            If Encoding.UTF8.GetString(ByteArr, 76, 1) = "B" Then
                                MWDCArr(miId).TotBuyQty += GetNumber(ByteArr, 32, 4)
                                ' Computed in Long because quantity times raw price can exceed
                                ' Int32: 100000 * 500000 is already 5e10. The same side byte
                                ' chooses between buy and sell totals.
                                MWDCArr(miId).TotBuyVal += CLng(GetNumber(ByteArr, 32, 4)) * CLng(GetNumberBoth(ByteArr, 36, 4)) * CLng(MWDCArr(miId).Multiplier)
                            Else
                                MWDCArr(miId).TotSellQty += GetNumber(ByteArr, 32, 4)
                                MWDCArr(miId).TotSellVal += CLng(GetNumber(ByteArr, 32, 4)) * CLng(GetNumberBoth(ByteArr, 36, 4)) * CLng(MWDCArr(miId).Multiplier)
                            End If
                        End If

                        If AlertBeepSound Then aBeep(900, 250)
                    Case 7504  'Business Strip
                        Dim iToken As Integer
                        Dim ArrayIndex As Integer
                        Debug.Print("7504 ByteArr Len: " & ByteArr.Length.ToString)
                        ' The 7504 layout differs from 1604: token at 28, quantity at 57, price at
                        ' 61 and the side byte at 123.
                        iToken = GetNumber(ByteArr, 28, 4)
                        ArrayIndex = FindSeriesArrIndex(iToken)
                        Symbol = GetSeriesCode(GetNumber(ByteArr, 28, 4)).Trim + " "
                        Symbol += GetNumber(ByteArr, 57, 4).ToString.Trim + " @"
                        Symbol += Format(BitConverter.ToInt32(ByteArr, 61) / SeriesArr(ArrayIndex).PriceDenom, "#0.0000")
                        rtbTicker_SE.SelectionColor = If(Chr(ByteArr(123)).Equals("B"c), Color.Blue, Color.Red)
                        rtbTicker_SE.AppendText(Symbol)
                        rtbTicker_SE.SelectAll()
                        rtbTicker_SE.SelectionAlignment = HorizontalAlignment.Right
                        rtbTicker_SE.AppendText("    ")
                        rtbTicker_SE.ScrollToCaret()
                        rtbTicker_SE.Refresh()
                        Dim miId As Integer
                        miId = FindSeriesId(GetNumber(ByteArr, 28, 4))
                        If miId >= 0 Then
                            If Chr(ByteArr(123)).Equals("B"c) Then
                                MWArr(miId).TotBuyQty += GetNumber(ByteArr, 57, 4)
                                ' Accumulates into MWArr, which UpdateOrderWnd reads. Display uses
                                ' BitConverter on offset 61, while the total uses GetNumberBoth on
                                ' the same bytes.
                                MWArr(miId).TotBuyVal += CLng(GetNumber(ByteArr, 57, 4)) * CLng(GetNumberBoth(ByteArr, 61, 4)) * CLng(MWArr(miId).Multiplier)
                            Else
                                MWArr(miId).TotSellQty += GetNumber(ByteArr, 57, 4)
                                MWArr(miId).TotSellVal += CLng(GetNumber(ByteArr, 57, 4)) * CLng(GetNumberBoth(ByteArr, 61, 4)) * CLng(MWArr(miId).Multiplier)
                            End If

                        End If
                        ' Order windows are refreshed only after the totals above have been added,
                        ' so the averages include this trade.
                        UpdateOrderWnd(GetNumber(ByteArr, 28, 4))
                        tmpMainSetClass.ReadSettings()
                        tmpAlertMaster = CType(tmpMainSetClass.AltDet(0), AlertMainClass)
                        If AlertBeepSound Then aBeep(900, 250)
                End Select
                ' A non-empty headline is logged as time|tStr|text and prepended, so the newest
                ' entry is at the top. Exchange messages go to txtExchMsg. Other messages go to
                ' txtEventLog and the event log file.
                If NewsHLNStr.Length > 0 Then
                    If IsExchMsg = True Then
                        txtExchMsg.Text = (GetCorrTime() & "|" & tStr & "|" & NewsHLNStr) + vbNewLine + txtExchMsg.Text
                    Else
                        txtEventLog.Text = (GetCorrTime() & "|" & tStr & "|" & NewsHLNStr) + vbNewLine + txtEventLog.Text
                        WriteToEvenLogFile(GetCorrTime() & "|" & tStr & "|" & NewsHLNStr)
                    End If
                End If

            End If
            ' Re-enabled whether or not a full packet was available.
            UMSFetchTimer1.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' Loads the alert settings, copies the shared AltSetFlag into the first AltDet entry and
    ''' stores that entry back with SetElement. Always returns True.
    ''' </summary>
    Public Function SetAltSettingFlag() As Boolean
        Dim tmpAlertMaster As New AlertMainClass
        Dim tmpMainSetClass As New AlertMainSettingsClass
        tmpMainSetClass.ReadSettings()
        tmpAlertMaster = CType(tmpMainSetClass.AltDet(0), AlertMainClass)
        tmpAlertMaster.AltSetFlag = AltSetFlag
        tmpMainSetClass.SetElement(tmpAlertMaster)
        Return True
    End Function

    Private Sub SpreadOrderBookPendingToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub SpreadTradeBookToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Unlike the other child forms, this one opens maximized and does not send PictureBox1 back.
    ''' </summary>
    Private Sub ImportantLinksToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImportantLinksToolStripMenuItem.Click
        frmImportantLinks.MdiParent = Me
        frmImportantLinks.BringToFront()
        frmImportantLinks.Dock = DockStyle.None
        frmImportantLinks.StartPosition = FormStartPosition.CenterScreen
        frmImportantLinks.Show()
        frmImportantLinks.WindowState = FormWindowState.Maximized
    End Sub

    Private Sub DailyMTMToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub
    ''' <summary>
    ''' Builds a new MyMsgBox for each call, so several can be open at once. TopMost keeps it above
    ''' other windows.
    ''' </summary>
    Private Sub OpenMyMsgBox(TitleStr As String, MsgStr As String)
        Dim frmNew As New MyMsgBox
        frmNew.TitleStr = TitleStr
        frmNew.MsgStr = MsgStr
        frmNew.MdiParent = Me
        PictureBox1.SendToBack()
        frmNew.BringToFront()
        frmNew.Dock = DockStyle.None
        frmNew.StartPosition = FormStartPosition.CenterScreen
        frmNew.TopMost = True
        frmNew.Show()
        frmNew.WindowState = FormWindowState.Normal
    End Sub

    Private Sub Label4_Click(sender As Object, e As EventArgs) Handles Label4.Click

    End Sub

    ''' <summary>
    ''' Forwards to the handler of the matching menu item.
    ''' </summary>
    Private Sub SpreadOrderBookPendingToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        SpreadOrderBookPendingToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub TradeBookToolStripMenuItem_Click(sender As Object, e As EventArgs)
        TradeToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub SpreadTradeBookToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        SpreadTradeBookToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Handles both replies of a two-step lookup; IEC_LUServiceConnFlag tells which reply this is.
    ''' The first reply carries a status at offset 4. If the status is zero, a 24-byte request is
    ''' sent and the flag is set. The second reply carries a status at offset 24 and, on success,
    ''' the addresses and ports. Fewer than 4 queued bytes are left for a later call.
    ''' </summary>
    Private Sub TempTCP_OnDataArrival(NoBytes As Integer, QLen As Integer) Handles TempTCP.OnDataArrival
        Dim btArr1 As Byte()
        Dim btDef(23) As Byte
        Dim RetLen As Integer
        If QLen < 4 Then Exit Sub
        ReDim btArr1(-1)
        RetLen = TempTCP.FetchData(btArr1, 0)
        If Not IEC_LUServiceConnFlag Then
            Dim ErrorNumber As Integer
            Dim ErrorDesc As String
            ' First-reply layout: little-endian status at 4, then 100 bytes of description at 8.
            ErrorNumber = Utility.GetNumberLE(btArr1, 4, 4)
            ErrorDesc = Encoding.UTF8.GetString(btArr1, 8, 100).Trim
            If ErrorNumber <> 0 Then
                ' On failure the default-tag form is opened and the flag stays False, so the next
                ' reply is again treated as a first reply.
                If MsgBox("Connection to CTS Failed...." & ErrorDesc & vbCrLf, MsgBoxStyle.Critical) = MsgBoxResult.Ok Then
                    frmDefaultTagSet.MdiParent = Me
                    PictureBox1.SendToBack()
                    frmDefaultTagSet.BringToFront()
                    frmDefaultTagSet.Dock = DockStyle.None
                    frmDefaultTagSet.StartPosition = FormStartPosition.CenterScreen
                    frmDefaultTagSet.Show()
                    frmDefaultTagSet.WindowState = FormWindowState.Normal
                End If
                Exit Sub
            End If
            ' Request layout: space-filled buffer, 4-byte code 1000 at 0, MemberCd from 4 and
            ' TraderCd from 14. Each code fits in 10 bytes; longer UTF-8 text would run past the
            ' 24-byte buffer and Array.Copy would throw.
            For i As Integer = 0 To btDef.Length - 1
                btDef(i) = Asc(" ")
            Next
            Dim tmpByteArr As Byte()
            tmpByteArr = Utility.GetInt2ByteArr(1000)
            Array.Copy(tmpByteArr, 0, btDef, 0, 4)
            tmpByteArr = System.Text.Encoding.UTF8.GetBytes(MemberCd)
            Array.Copy(tmpByteArr, 0, btDef, 4, tmpByteArr.Length)
            tmpByteArr = System.Text.Encoding.UTF8.GetBytes(TraderCd)
            Array.Copy(tmpByteArr, 0, btDef, 14, tmpByteArr.Length)
            If TempTCP.SendData(btDef) <> btDef.Length Then
                If MsgBox("Failed Sending IEC Lookup Request...." & vbCrLf, MsgBoxStyle.Critical) = MsgBoxResult.Ok Then
                    Exit Sub
                End If
            Else
                ' The flag is set only when all 24 bytes were sent. The next reply is then read
                ' with the second-reply layout.
                IEC_LUServiceConnFlag = True
            End If
        Else
            Dim ErrorNumber As Integer
            Dim ErrorDesc As String
            ' Second-reply layout: status at 24, 150-byte description at 28. Here only a positive
            ' status counts as failure.
            ErrorNumber = Utility.GetNumberLE(btArr1, 24, 4)
            ErrorDesc = Encoding.UTF8.GetString(btArr1, 28, 150).Trim
            If ErrorNumber > 0 Then
                If MsgBox("Connection to CTS Failed...." & vbCrLf & ErrorDesc & vbCrLf, MsgBoxStyle.Critical) = MsgBoxResult.Ok Then
                    IEC_LUServiceReqFlag = False
                    TempTCP.StopReceive()
                    TempTCP.DisConnect()
                    TempTCP.Dispose()
                    ' PortAllocationFlag becomes True on failure as well as on success.
                    ' IEC_LUServiceReqFlag, False here and True below, is what tells the two
                    ' apart.
                    PortAllocationFlag = True
                End If
            Else
                ' One port at 193 is copied to all three PortArr entries. The MF port is at 212,
                ' and the two 15-byte IP fields are at 178 and 197.
                PortArr(0) = Utility.GetNumberLE(btArr1, 193, 4)
                PortArr(1) = PortArr(0)
                PortArr(2) = PortArr(0)
                Port_MF = Utility.GetNumberLE(btArr1, 212, 4)
                ' Production fills the LAN_* globals; any other server type fills the TLAN_* set.
                If ServerType = eCurrEvnt.PRODUCTION_SERVER Then
                    LAN_IP = Encoding.UTF8.GetString(btArr1, 178, 15).Trim
                    LAN_IP_Port = PortArr(0).ToString
                    LAN_IP_MF = Encoding.UTF8.GetString(btArr1, 197, 15).Trim
                    LAN_IP_Port_MF = Port_MF.ToString
                Else
                    TLAN_IP = Encoding.UTF8.GetString(btArr1, 178, 15).Trim
                    TLAN_IP_Port = PortArr(0).ToString
                    TLAN_IP_MF = Encoding.UTF8.GetString(btArr1, 197, 15).Trim
                    TLAN_IP_Port_MF = Port_MF.ToString
                End If
                IEC_LUServiceReqFlag = True
                ' The connection is stopped, closed and disposed only after every field has been
                ' read from btArr1.
                TempTCP.StopReceive()
                TempTCP.DisConnect()
                TempTCP.Dispose()
                PortAllocationFlag = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Single-reply variant with a different layout: status at 8, description at 12, IP at 112 and
    ''' port at 127. It has no Handles clause.
    ''' </summary>
    Private Sub TempTCP_OnDataArrival_OLD(NoBytes As Integer, QLen As Integer)
        Dim btArr As Byte()
        Dim ErrorNumber As Integer
        Dim ErrorDesc As String
        If QLen < 4 Then Exit Sub
        ReDim btArr(-1)
        Dim RetLen As Integer
        RetLen = TempTCP.FetchData(btArr, 0)
        ErrorNumber = Utility.GetNumberLE(btArr, 8, 4)
        ' NUL bytes become spaces before Trim, because Trim does not remove NUL.
        ErrorDesc = Encoding.UTF8.GetString(btArr, 12, 100).Replace(Chr(0), " "c).Trim
        If ErrorNumber <> 0 Then
            If MsgBox("Connection to CTS Failed...." & ErrorDesc & vbCrLf, MsgBoxStyle.Critical) = MsgBoxResult.Ok Then
                frmDefaultTagSet.MdiParent = Me
                PictureBox1.SendToBack()
                frmDefaultTagSet.BringToFront()
                frmDefaultTagSet.Dock = DockStyle.None
                frmDefaultTagSet.StartPosition = FormStartPosition.CenterScreen
                frmDefaultTagSet.Show()
                frmDefaultTagSet.WindowState = FormWindowState.Normal
            End If
        Else
            PortArr(0) = Utility.GetNumberLE(btArr, 127, 4)
            PortArr(1) = PortArr(0)
            PortArr(2) = PortArr(0)
            If ServerType = eCurrEvnt.PRODUCTION_SERVER Then
                LAN_IP = Encoding.UTF8.GetString(btArr, 112, 15).Replace(Chr(0), " "c).Trim
                LAN_IP_Port = PortArr(0).ToString
            Else
                TLAN_IP = Encoding.UTF8.GetString(btArr, 112, 15).Replace(Chr(0), " "c).Trim
                TLAN_IP_Port = PortArr(0).ToString
            End If

            TempTCP.StopReceive()
            TempTCP.DisConnect()
            TempTCP.Dispose()
            PortAllocationFlag = True
        End If
    End Sub

    ''' <summary>
    ''' Each menu handler below shows a child form inside this MDI parent. It sends PictureBox1 back
    ''' and centres the form. WindowState is set after Show.
    ''' </summary>
    Private Sub OptExeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OptExeToolStripMenuItem.Click
        frmOptionExercise.MdiParent = Me
        PictureBox1.SendToBack()
        frmOptionExercise.BringToFront()
        frmOptionExercise.Dock = DockStyle.None
        frmOptionExercise.StartPosition = FormStartPosition.CenterScreen
        frmOptionExercise.Show()
        frmOptionExercise.WindowState = FormWindowState.Normal
    End Sub

    Private Sub AssOptToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AssOptToolStripMenuItem.Click
        frmAssignedOptions.MdiParent = Me
        PictureBox1.SendToBack()
        frmAssignedOptions.BringToFront()
        frmAssignedOptions.Dock = DockStyle.None
        frmAssignedOptions.StartPosition = FormStartPosition.CenterScreen
        frmAssignedOptions.Show()
        frmAssignedOptions.WindowState = FormWindowState.Normal

    End Sub

    ''' <summary>
    ''' Opens pending orders as a client-wise report: the edit buttons are hidden and Print is
    ''' shown, moved to the top-left corner.
    ''' </summary>
    Private Sub MnuRepPendOrd_Click(sender As Object, e As EventArgs) Handles MnuRepPendOrd.Click
        frmPendingOrders.MdiParent = Me
        PictureBox1.SendToBack()
        frmPendingOrders.BringToFront()
        frmPendingOrders.Dock = DockStyle.None
        frmPendingOrders.btnChange.Visible = False
        frmPendingOrders.btnRemove.Visible = False
        frmPendingOrders.btnRemoveAll.Visible = False
        frmPendingOrders.BtnPrint.Visible = True
        frmPendingOrders.BtnPrint.Location = New Point(7, 6)
        frmPendingOrders.Serieswise = False
        frmPendingOrders.Clientwise = True
        frmPendingOrders.StartPosition = FormStartPosition.CenterScreen
        frmPendingOrders.Show()
        frmPendingOrders.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuRepPendInstOrd_Click(sender As Object, e As EventArgs) Handles MnuRepPendInstOrd.Click

    End Sub

    ''' <summary>
    ''' Same report setup for returned orders: the resubmit and select-all buttons are hidden.
    ''' </summary>
    Private Sub MnuRepRetOrd_Click(sender As Object, e As EventArgs) Handles MnuRepRetOrd.Click
        frmReturnedOrders.MdiParent = Me
        PictureBox1.SendToBack()
        frmReturnedOrders.BringToFront()
        frmReturnedOrders.Dock = DockStyle.None
        frmReturnedOrders.btnResubmit.Visible = False
        frmReturnedOrders.btnSelectAll.Visible = False
        frmReturnedOrders.Serieswise = False
        frmReturnedOrders.Clientwise = True
        frmReturnedOrders.BtnPrint.Visible = True
        frmReturnedOrders.BtnPrint.Location = New Point(7, 6)
        frmReturnedOrders.StartPosition = FormStartPosition.CenterScreen
        frmReturnedOrders.Show()
        frmReturnedOrders.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuRepRetInstOrd_Click(sender As Object, e As EventArgs) Handles MnuRepRetInstOrd.Click

    End Sub

    ''' <summary>
    ''' Trade book in client-wise mode with Print visible. It has no edit buttons to hide.
    ''' </summary>
    Private Sub MnuRepTradeBook_Click(sender As Object, e As EventArgs) Handles MnuRepTradeBook.Click
        frmTradeBook.MdiParent = Me
        PictureBox1.SendToBack()
        frmTradeBook.BringToFront()
        frmTradeBook.Dock = DockStyle.None
        frmTradeBook.Serieswise = False
        frmTradeBook.Clientwise = True
        frmTradeBook.BtnPrint.Visible = True
        frmTradeBook.StartPosition = FormStartPosition.CenterScreen
        frmTradeBook.Show()
        frmTradeBook.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MnuRepPositionTransfer_Click(sender As Object, e As EventArgs) Handles MnuRepPositionTransfer.Click

    End Sub


    Private Sub PrepareSubmitToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub PrepareSubmitToolStripMenuItem1_Click(sender As Object, e As EventArgs)

    End Sub
    Private Sub InstitutionalTradesConfirmationPendingToolStripMenuItem_Click(sender As Object, e As EventArgs)
    End Sub
    Private Sub InstitutionalTradesConfirmationApprovedToolStripMenuItem_Click(sender As Object, e As EventArgs)
    End Sub
    Private Sub InstitutionalTradesConfirmationRejectedToolStripMenuItem_Click(sender As Object, e As EventArgs)
    End Sub
End Class
