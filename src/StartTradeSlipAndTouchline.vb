' Builds and prints a text trade slip from a raw trade reply, routes incoming broadcast messages
' into the market-watch arrays and the alert check, and opens the market-watch and limit or report
' windows as MDI children of the main form. PrintTrade fills the shared OutStr and RpLenght, then
' calls Pdoc.Print, which raises pdoc_PrintPage once per page; the page handler walks OutStr
' through the shared cursor intCurrentChar. Broadcast handling runs only after DownloadFlag is
' set, and it appends most messages to PostBCastFetchArr for later processing.
' CreateTouchlineToolStripMenuItem_Click calls CreatMW first, so the market-watch grid already
' carries the stored default layout when the configuration dialog is filled from it.
Imports Scripting
Imports System.Net.Sockets
Imports System.Text
Imports System.Security.Cryptography
Imports System.Drawing.Printing


Partial Public Class Start
    Inherits System.Windows.Forms.Form

#Region "Print Trade"

    ''' <summary>
    ''' Prints one page of OutStr per call, starting at intCurrentChar. The printing framework keeps
    ''' calling it while HasMorePages is True, so intCurrentChar must be 0 when a print job starts.
    ''' </summary>
    Private Sub pdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim prnFont As New System.Drawing.Font("Courier New", 7)

        Try
            Const marginleft As Integer = 10, marginright As Integer = 10
            Const margintop As Integer = 50, marginbottom As Integer = 50
            Dim intPrintHeight As Integer
            Dim intPrintWidth As Integer
            Static basePaper As PaperSize
            If intCurrentChar = 0 OrElse basePaper Is Nothing Then basePaper = Pdoc.DefaultPageSettings.PaperSize

            ' PaperSize is in hundredths of an inch. For A4 (827 x 1169) the height becomes 1169 -
            ' 50 - 50 = 1069 and the width becomes 827 - 10 = 817; the left margin is not taken
            ' off the width.
            intPrintHeight = basePaper.Height - margintop - marginbottom
            intPrintWidth = basePaper.Width - marginright

            ' In landscape the two sizes are swapped, so that the printable height runs along the
            ' long side of the paper.
            If Pdoc.DefaultPageSettings.Landscape Then
                Dim globalIntPrintHeight As Integer
                globalIntPrintHeight = intPrintHeight
                intPrintHeight = intPrintWidth
                intPrintWidth = globalIntPrintHeight
            End If

            Pdoc.DefaultPageSettings.PaperSize = New PaperSize("A4", intPrintWidth, intPrintHeight)

            Dim LineCount As Integer
            LineCount = (intPrintHeight / prnFont.Height) - 1

            Static intL, intC As Integer

            Dim rect As New RectangleF(marginleft, margintop, intPrintWidth, intPrintHeight)

            Dim strFormat As New StringFormat(StringFormatFlags.LineLimit)
            ' With StringFormatFlags.LineLimit, MeasureString reports in intC how many characters
            ' of the remaining text fit whole lines inside the box. Mid is 1-based, so
            ' intCurrentChar + 1 starts just after the text already printed.
            e.Graphics.MeasureString(Mid(OutStr, intCurrentChar + 1), prnFont, New SizeF(intPrintWidth, intPrintHeight), strFormat, intC, intL)

            e.Graphics.DrawString(Mid(OutStr, intCurrentChar + 1), prnFont, Brushes.DarkGreen, rect, strFormat)

            ' Moves the cursor by the characters that fit. For example, if OutStr holds 1000
            ' characters and page one fits 600, the cursor becomes 600 and page two starts at
            ' character 601.
            intCurrentChar += intC

            ' Continuing the example, when page two fits the last 400 characters the cursor
            ' reaches 1000, which is not less than Len(OutStr). Printing stops there and the
            ' cursor resets to 0, so the next job starts from the beginning and captures the paper
            ' size again.
            If intCurrentChar < Len(OutStr) Then
                e.HasMorePages = True
            Else
                e.HasMorePages = False
                intCurrentChar = 0
            End If

        Catch
            ' Any failure while laying out the page ends in this message box and leaves
            ' HasMorePages at its default. The font is still disposed on the line after the Try
            ' block.
            MessageBox.Show("An error occurred while trying to load the document for Print Make sure you currently have access to a printer. A printer must be connected and accessible for Print Preview to work.", Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        prnFont.Dispose()
    End Sub

    ''' <summary>
    ''' Builds the slip's column header as a dashed rule, a line with the buyer and seller group
    ''' labels, one line of column titles and a closing rule RpLenght dashes long. RpLenght must be
    ''' set before this is called, as PrintTrade does. The widths and the PadL or PadR alignment of
    ''' each title match the data row that PrintTrade writes, so the values line up under their
    ''' titles.
    ''' </summary>
    Public Function SetHeader() As String
        SetHeader = PadC(StrDup(90, "-"), RpLenght) + vbCrLf + vbCrLf
        SetHeader = SetHeader + PadR("BOUGHT FROM", 80) + PadR("SOLD TO", 40) + vbCrLf
        SetHeader = SetHeader + PadR("QTY", 10)
        SetHeader = SetHeader + PadL("Price", 10)
        SetHeader = SetHeader + PadR("Client", 10)
        SetHeader = SetHeader + PadR("OrdId", 20)
        SetHeader = SetHeader + PadR("SeriesCode", 10)
        SetHeader = SetHeader + PadL("Qty", 10)
        SetHeader = SetHeader + PadR("Price", 10)
        SetHeader = SetHeader + PadR("Client", 10)
        SetHeader = SetHeader + PadR("OrdId", 20)
        SetHeader = SetHeader + PadR("Traid Id ", 10)
        SetHeader = SetHeader + PadR("Time", 10) + vbCrLf
        SetHeader = SetHeader + StrDup(RpLenght, "-")
    End Function

    ''' <summary>
    ''' Turns one trade reply buffer into a single-row slip in OutStr and prints it. A new
    ''' PrintDocument with its page handler is created on each call. The result is True on every
    ''' path that returns normally.
    ''' </summary>
    Public Function PrintTrade(ByVal ReplyArr() As Byte) As Boolean
        RpLenght = 120
        Pdoc = New PrintDocument
        AddHandler Pdoc.PrintPage, AddressOf pdoc_PrintPage

        ' The title shows a member and trade id pair taken from the test settings when ServerType
        ' is TEST_SERVER, and from the normal settings otherwise, followed by today's date.
        OutStr = PadC("Trader Workstation Trade slip for - " & IIf(ServerType = Init.eCurrEvnt.TEST_SERVER, TDef_Trad_Mem_Id & "/" & TDef_Trade_Id, Def_Trad_Mem_Id & "/" & Def_Trade_Id) & " On " & Date.Today, RpLenght) + vbCrLf
        OutStr = OutStr + SetHeader() + vbCrLf

        ' The single byte at offset 78 selects the side. "B" fills the buyer columns and leaves
        ' the seller columns blank; any other value does the reverse. In both branches the series
        ' code lands at column 50 (10 + 10 + 10 + 20), so it always sits between the two sides.
        If System.Text.Encoding.UTF8.GetString(ReplyArr, 78, 1) = "B" Then
            OutStr = OutStr + PadR(GetNumber(ReplyArr, 34, 4).ToString.Trim, 10)

            ' The price is stored as an integer in hundredths, so 12345 prints as 123.45.
            OutStr = OutStr + PadL(CStr(GetNumber(ReplyArr, 38, 4) / 100), 10)
            ' Client comes from the 16 bytes at offset 42 and order id from the 12 bytes at offset
            ' 58, each trimmed before padding.
            OutStr = OutStr + PadR(GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 42, 16)), 10)
            OutStr = OutStr + PadR(GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 58, 12)), 20)
            OutStr = OutStr + PadR(GetSeriesCode(GetNumber(ReplyArr, 26, 4)), 10)

            OutStr = OutStr + PadL("", 10)
            OutStr = OutStr + PadR("", 10)
            OutStr = OutStr + PadR("", 10)
            OutStr = OutStr + PadR("", 20)

            OutStr = OutStr + PadR(GetNumber(ReplyArr, 30, 4).ToString.Trim, 10)
            ' Trade id is the number at offset 30. The time is characters 12 to 19 of the string
            ' that GetTimeStr builds from the 8 bytes at offset 70.
            OutStr = OutStr + PadR(Mid(CStr(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 70, 8), False)), 12, 8), 10)
        Else
            OutStr = OutStr + PadR("", 10)
            OutStr = OutStr + PadL("", 10)
            OutStr = OutStr + PadR("", 10)
            OutStr = OutStr + PadR("", 20)

            OutStr = OutStr + PadR(GetSeriesCode(GetNumber(ReplyArr, 26, 4)), 10)
            OutStr = OutStr + PadL(GetNumber(ReplyArr, 34, 4).ToString.Trim, 10)
            OutStr = OutStr + PadR(CStr(GetNumber(ReplyArr, 38, 4) / 100), 10)
            OutStr = OutStr + PadR(GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 42, 16)), 10)
            OutStr = OutStr + PadR(GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 58, 12)), 20)

            OutStr = OutStr + PadR(GetNumber(ReplyArr, 30, 4).ToString.Trim, 10)
            OutStr = OutStr + PadR(Mid(CStr(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 70, 8), False)), 12, 8), 10)
        End If
        ' Print sends the job to the document's printer, and pdoc_PrintPage then pages through the
        ' OutStr built above.
        Pdoc.Print()

        Return True
    End Function

#End Region

    ''' <summary>
    ''' Takes each routed broadcast message and dispatches it by type. Nothing is counted, updated
    ''' or queued until DownloadFlag is set, so messages that arrive earlier are fetched and
    ''' dropped.
    ''' </summary>
    Private Sub BCastRouteObj_UMSArrived(ByVal UMSType As Integer) Handles BCastRouteObj.UMSArrived
        Dim strArr() As Byte

        Dim mwobjNo As Integer
        Dim alertMsg As String
        Dim AudibleFlag As Boolean = False
        Dim strIV As String = ""

        strArr = BCastRouteObj.Fetch

        If DownloadFlag Then            ' means logon has completed from our end.
            ' 7003 messages update MWArr and 1707 messages update MWDCArr. Both kinds are counted
            ' in BCastMsgCount and then queued for later processing.
            If UMSType = 7003 Then
                BCastMsgCount = BCastMsgCount + 1
                ' The alert check runs only when the array update reports success. The row index
                ' is then looked up from the series id read at offset 12 instead of being taken
                ' from the update call.
                If UpdateMWArr(strArr, mwobjNo) Then
                    mwobjNo = FindSeriesId(GetNumberLE(strArr, 12, 4))
                    ' AudibleFlag starts False, so a popup appears only when CheckAlertSetting
                    ' sets it. A non-empty alert is always written to file. MsgBox blocks this
                    ' handler until the user dismisses it.
                    If DownloadFlag Then
                        ' Average price is TotValue / (TotVol * Multiplier), e.g. 500000 / (100 *
                        ' 10) = 500. If TotVol or Multiplier is zero, the average is passed as
                        ' 0.
                        alertMsg = CheckAlertSetting(MWArr(mwobjNo).SeriesId, CDec(MWArr(mwobjNo).LastTradePrice),
                        CDec(MWArr(mwobjNo).TotVol), CDec(If(MWArr(mwobjNo).TotVol * MWArr(mwobjNo).Multiplier = 0, 0, MWArr(mwobjNo).TotValue / (MWArr(mwobjNo).TotVol * MWArr(mwobjNo).Multiplier))), CDec(MWArr(mwobjNo).TotValue), AudibleFlag)
                        If alertMsg.Length > 0 Then
                            If AudibleFlag Then
                                MsgBox(alertMsg, MsgBoxStyle.Exclamation)
                            End If
                            FiredAlertWriteToFile(alertMsg)
                        End If
                    End If
                End If
                ' The message is queued whether or not the update succeeded.
                PostBCastFetchArr.CQ_Append(strArr, strArr.GetLength(0))

            ElseIf UMSType = 1707 Then
                BCastMsgCount = BCastMsgCount + 1
                ' Follows the same path as the 7003 branch but uses MWDCArr and FindSeriesDCId.
                If UpdateMWDCArr(strArr, mwobjNo) Then
                    mwobjNo = FindSeriesDCId(GetNumberLE(strArr, 12, 4))
                    If DownloadFlag Then
                        alertMsg = CheckAlertSetting(MWDCArr(mwobjNo).SeriesId, CDec(MWDCArr(mwobjNo).LastTradePrice),
                        CDec(MWDCArr(mwobjNo).TotVol), CDec(If(MWDCArr(mwobjNo).TotVol * MWDCArr(mwobjNo).Multiplier = 0, 0, MWDCArr(mwobjNo).TotValue / (MWDCArr(mwobjNo).TotVol * MWDCArr(mwobjNo).Multiplier))), CDec(MWDCArr(mwobjNo).TotValue), AudibleFlag)
                        If alertMsg.Length > 0 Then
                            If AudibleFlag Then
                                MsgBox(alertMsg, MsgBoxStyle.Exclamation)
                            End If
                            FiredAlertWriteToFile(alertMsg)
                        End If
                    End If
                End If
                PostBCastFetchArr.CQ_Append(strArr, strArr.GetLength(0))
            ElseIf UMSType = 1704 Then
                ' Type 1704 updates CP data and raises CPCalcCompFlag. It is neither counted in
                ' BCastMsgCount nor queued.
                UpdateCP(strArr)
                CPCalcCompFlag = True
            Else
                ' Any other type is queued unchanged but not counted.
                PostBCastFetchArr.CQ_Append(strArr, strArr.GetLength(0))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Alternative dispatcher in which type 1707 alone is split between the two arrays. Byte 240
    ''' equal to 68 selects MWDCArr and any other value selects MWArr, and the series id is read at
    ''' offset 16 instead of 12. Here type 7003 falls to the final branch, which queues it without
    ''' any array update.
    ''' </summary>
    Private Sub BCastRouteObj_UMSArrived_old(ByVal UMSType As Integer)
        Dim strArr() As Byte

        Dim mwobjNo As Integer
        Dim alertMsg As String
        Dim AudibleFlag As Boolean = False
        Dim strIV As String = ""

        strArr = BCastRouteObj.Fetch

        If DownloadFlag Then            ' means logon has completed from our end.
            If UMSType = 1707 Then
                If strArr(240) = 68 Then
                    BCastMsgCount = BCastMsgCount + 1
                    If UpdateMWDCArr(strArr, mwobjNo) Then
                        mwobjNo = FindSeriesDCId(GetNumberLE(strArr, 16, 4))
                        If DownloadFlag Then
                            alertMsg = CheckAlertSetting(MWDCArr(mwobjNo).SeriesId, CDec(MWDCArr(mwobjNo).LastTradePrice),
                            CDec(MWDCArr(mwobjNo).TotVol), CDec(If(MWDCArr(mwobjNo).TotVol * MWDCArr(mwobjNo).Multiplier = 0, 0, MWDCArr(mwobjNo).TotValue / (MWDCArr(mwobjNo).TotVol * MWDCArr(mwobjNo).Multiplier))), CDec(MWDCArr(mwobjNo).TotValue), AudibleFlag)
                            If alertMsg.Length > 0 Then
                                If AudibleFlag Then
                                    MsgBox(alertMsg, MsgBoxStyle.Exclamation)
                                End If
                                FiredAlertWriteToFile(alertMsg)
                            End If
                        End If
                    End If
                    PostBCastFetchArr.CQ_Append(strArr, strArr.GetLength(0))
                Else
                    BCastMsgCount = BCastMsgCount + 1
                    If UpdateMWArr(strArr, mwobjNo) Then
                        mwobjNo = FindSeriesId(GetNumberLE(strArr, 16, 4))
                        If DownloadFlag Then
                            alertMsg = CheckAlertSetting(MWArr(mwobjNo).SeriesId, CDec(MWArr(mwobjNo).LastTradePrice),
                            CDec(MWArr(mwobjNo).TotVol), CDec(If(MWArr(mwobjNo).TotVol * MWArr(mwobjNo).Multiplier = 0, 0, MWArr(mwobjNo).TotValue / (MWArr(mwobjNo).TotVol * MWArr(mwobjNo).Multiplier))), CDec(MWArr(mwobjNo).TotValue), AudibleFlag)
                            If alertMsg.Length > 0 Then
                                If AudibleFlag Then
                                    MsgBox(alertMsg, MsgBoxStyle.Exclamation)
                                End If
                                FiredAlertWriteToFile(alertMsg)
                            End If
                        End If
                    End If
                    PostBCastFetchArr.CQ_Append(strArr, strArr.GetLength(0))
                End If
            ElseIf UMSType = 1704 Then
                UpdateCP(strArr)
                CPCalcCompFlag = True
            Else
                PostBCastFetchArr.CQ_Append(strArr, strArr.GetLength(0))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens a new market-watch window together with its configuration dialog. The defaults are
    ''' read only while mwZoomFactor is still 0. CreatMW must run before the Fill calls so that the
    ''' dialog shows the applied defaults.
    ''' </summary>
    Private Sub CreateTouchlineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateTouchlineToolStripMenuItem.Click
        Dim frmNew As New frmWMConfig
        If mwZoomFactor = 0 Then
            ReadNMCEDefault()
        End If
        CreatMW()

        frmMarketwatch.MdiParent = Me
        PictureBox1.SendToBack()
        frmMarketwatch.BringToFront()
        frmMarketwatch.Dock = DockStyle.None
        frmMarketwatch.StartPosition = FormStartPosition.CenterScreen
        frmMarketwatch.Show()
        frmMarketwatch.WindowState = FormWindowState.Normal
        ' Each Fill call copies one part of the market-watch state into the dialog: the general
        ' tab, the series grid, the column selection and the colours.
        frmMarketwatch.FillWMConfGeneralTab(frmNew)
        frmMarketwatch.FillWMConfSeriesGrid(frmNew)
        frmMarketwatch.FillWMConfColSel(frmNew)
        frmMarketwatch.FillWMConfColor(frmNew)

        ' CreatMW sets MarketModiFlag to True when a default layout is found; it is cleared here
        ' so the new window starts out unmodified.
        frmMarketwatch.MarketModiFlag = False
        With frmNew
            .TabControl1.SelectedIndex = 0
            .tmpfrmMW = frmMarketwatch
            .isNewMW = True
            .ModiFlag = False
            .txtMWName.Text = ""
        End With
        ' The dialog is modal and holds a reference to frmMarketwatch through tmpfrmMW. It is
        ' disposed as soon as it closes.
        frmNew.ShowDialog()
        frmNew.Dispose()
    End Sub

    ''' <summary>
    ''' Applies the stored setting named "IIBX Default" to frmMarketwatch. If no such setting
    ''' exists, only MakeMWColArr runs and the grid keeps its current look.
    ''' </summary>
    Private Sub CreatMW()
        Dim mwObj As MWClass
        Dim mwSetting As New MarketWatchSettings

        MakeMWColArr()
        mwObj = mwSetting.GetElementByName("IIBX Default")
        If Not IsNothing(mwObj) Then
            With frmMarketwatch
                .MarketModiFlag = True
                .MarketWatchName = mwObj.Name
                '------ Set Freeze column & wrap flag ----
                .MainGrid.Sheets(0).FrozenColumnCount = mwObj.FROZENCOLS
                .MainGrid.Sheets(0).ZoomFactor = CSng(mwObj.ZOOMLEVEL)
                Dim result = mwObj.HEAD_ROW_FG_BG.ToString
                ' Each colour setting is a comma list whose first three entries are the foreground
                ' RGB and the next three the background RGB. For example, "0,0,0,255,255,255"
                ' gives black text on white. Missing entries leave the Byte at 0 and entries past
                ' the sixth are ignored. A value above 255 fails the conversion to Byte.
                Dim result1 As String() = mwObj.HEAD_ROW_FG_BG.Split(New Char() {","c})
                Dim s As String
                Dim Header_fg_r, Header_fg_g, Header_fg_b As Byte
                Dim Header_bg_r, Header_bg_g, Header_bg_b As Byte
                Dim ColRowNor_fg_r_O, ColRowNor_fg_g_O, ColRowNor_fg_b_O As Byte
                Dim ColRowNor_bg_r_O, ColRowNor_bg_g_O, ColRowNor_bg_b_O As Byte
                Dim ColRowNor_fg_r_E, ColRowNor_fg_g_E, ColRowNor_fg_b_E As Byte
                Dim ColRowNor_bg_r_E, ColRowNor_bg_g_E, ColRowNor_bg_b_E As Byte
                Dim ColRowSel_fg_r, ColRowSel_fg_g, ColRowSel_fg_b As Byte
                Dim ColRowSel_bg_r, ColRowSel_bg_g, ColRowSel_bg_b As Byte

                For i = 0 To UBound(result1)
                    s = result1(i)
                    If i = 0 Then Header_fg_r = Val(s)
                    If i = 1 Then Header_fg_g = Val(s)
                    If i = 2 Then Header_fg_b = Val(s)
                    If i = 3 Then Header_bg_r = Val(s)
                    If i = 4 Then Header_bg_g = Val(s)
                    If i = 5 Then Header_bg_b = Val(s)
                Next
                ' The header colours are stored in the shared Init fields, and the grid's column
                ' header style is then read back from them.
                HeaderRowBG = Color.FromArgb(Header_bg_r, Header_bg_g, Header_bg_b)
                HeaderRowFG = Color.FromArgb(Header_fg_r, Header_fg_g, Header_fg_b)
                .MainGrid.Sheets(0).ColumnHeader.DefaultStyle.BackColor = Init.HeaderRowBG
                .MainGrid.Sheets(0).ColumnHeader.DefaultStyle.ForeColor = Init.HeaderRowFG

                result = mwObj.NOR_ROW_FG_BG_ODD.ToString
                result1 = mwObj.NOR_ROW_FG_BG_ODD.Split(New Char() {","c})
                For i = 0 To UBound(result1)
                    s = result1(i)
                    If i = 0 Then ColRowNor_fg_r_O = Val(s)
                    If i = 1 Then ColRowNor_fg_g_O = Val(s)
                    If i = 2 Then ColRowNor_fg_b_O = Val(s)
                    If i = 3 Then ColRowNor_bg_r_O = Val(s)
                    If i = 4 Then ColRowNor_bg_g_O = Val(s)
                    If i = 5 Then ColRowNor_bg_b_O = Val(s)
                Next
                Dim ColorRowNor_fg_O, ColorRowNor_bg_O As Color
                ColorRowNor_fg_O = Color.FromArgb(ColRowNor_fg_r_O, ColRowNor_fg_g_O, ColRowNor_fg_b_O)
                ColorRowNor_bg_O = Color.FromArgb(ColRowNor_bg_r_O, ColRowNor_bg_g_O, ColRowNor_bg_b_O)
                ' AlternatingRows(0) takes the odd-row colours and AlternatingRows(1) the even-row
                ' colours.
                .MainGrid.Sheets(0).AlternatingRows(0).ForeColor = ColorRowNor_fg_O
                .MainGrid.Sheets(0).AlternatingRows(0).BackColor = ColorRowNor_bg_O


                result = mwObj.NOR_ROW_FG_BG_EVEN.ToString
                result1 = mwObj.NOR_ROW_FG_BG_EVEN.Split(New Char() {","c})
                For i = 0 To UBound(result1)
                    s = result1(i)
                    If i = 0 Then ColRowNor_fg_r_E = Val(s)
                    If i = 1 Then ColRowNor_fg_g_E = Val(s)
                    If i = 2 Then ColRowNor_fg_b_E = Val(s)
                    If i = 3 Then ColRowNor_bg_r_E = Val(s)
                    If i = 4 Then ColRowNor_bg_g_E = Val(s)
                    If i = 5 Then ColRowNor_bg_b_E = Val(s)
                Next
                Dim ColorRowNor_fg_E, ColorRowNor_bg_E As Color
                ColorRowNor_fg_E = Color.FromArgb(ColRowNor_fg_r_E, ColRowNor_fg_g_E, ColRowNor_fg_b_E)
                ColorRowNor_bg_E = Color.FromArgb(ColRowNor_bg_r_E, ColRowNor_bg_g_E, ColRowNor_bg_b_E)
                .MainGrid.Sheets(0).AlternatingRows(1).ForeColor = ColorRowNor_fg_E
                .MainGrid.Sheets(0).AlternatingRows(1).BackColor = ColorRowNor_bg_E

                result = mwObj.SEL_ROW_FG_BG.ToString
                result1 = mwObj.SEL_ROW_FG_BG.Split(New Char() {","c})
                For i = 0 To UBound(result1)
                    s = result1(i)
                    If i = 0 Then ColRowSel_fg_r = Val(s)
                    If i = 1 Then ColRowSel_fg_g = Val(s)
                    If i = 2 Then ColRowSel_fg_b = Val(s)
                    If i = 3 Then ColRowSel_bg_r = Val(s)
                    If i = 4 Then ColRowSel_bg_g = Val(s)
                    If i = 5 Then ColRowSel_bg_b = Val(s)
                Next
                Dim ColorRowSel_fg, ColorRowSel_bg As Color
                ColorRowSel_fg = Color.FromArgb(ColRowSel_fg_r, ColRowSel_fg_g, ColRowSel_fg_b)
                ColorRowSel_bg = Color.FromArgb(ColRowSel_bg_r, ColRowSel_bg_g, ColRowSel_bg_b)
                .MainGrid.Sheets(0).SelectionBackColor = ColorRowSel_bg
                .MainGrid.Sheets(0).SelectionForeColor = ColorRowSel_fg

                If mwObj.IS_DEFAULT = "Y" Then
                    .DefFlag = True
                Else
                    .DefFlag = False
                End If

                If mwObj.BLANK_LINE_PRODUCT = "Y" Then
                    .BlankLineFlag = True
                Else
                    .BlankLineFlag = False
                End If

                ' FONT is expected as "name,style,size", for example "Arial,Bold,9", which gives
                ' Arial bold at 9 points. The size is taken from the last element. There must be
                ' at least two elements or s1(1) fails.
                Dim s1() As String = mwObj.FONT.Split(New [Char]() {","c})
                Dim fntStyle As Integer
                ' The numbers follow the FontStyle flag values, with BoldItalic as 1 + 2 = 3. An
                ' unrecognised style leaves fntStyle at 0, which is regular.
                If s1(1) = "Regular" Then
                    fntStyle = 0
                ElseIf s1(1) = "Bold" Then
                    fntStyle = 1
                ElseIf s1(1) = "Italic" Then
                    fntStyle = 2
                ElseIf s1(1) = "BoldItalic" Then
                    fntStyle = 3
                ElseIf s1(1) = "Underline" Then
                    fntStyle = 4
                ElseIf s1(1) = "Strikeout" Then
                    fntStyle = 8
                End If
                .MainGrid.Sheets(0).DefaultStyle.Font = New Font(s1(0).ToString, CSng(Val(s1(s1.Length - 1))), fntStyle, GraphicsUnit.Point)

                ' A SEL_SERIES of "-1" turns TouchLineActFlag on. Any other value leaves the flag
                ' as it was.
                If mwObj.SEL_SERIES = "-1" Then
                    .TouchLineActFlag = True
                End If

            End With
        End If
    End Sub

    ''' <summary>
    ''' Closes any open child named frmMarketWatchQuery and then reopens the query window.
    ''' </summary>
    Private Sub TouchlineQueryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TouchlineQueryToolStripMenuItem.Click
        For Each childform As Form In Me.MdiChildren
            If childform.Name = "frmMarketWatchQuery" Then
                childform.Close()
            End If
        Next
        frmMarketWatchQuery.MdiParent = Me
        PictureBox1.SendToBack()
        frmMarketWatchQuery.BringToFront()
        frmMarketWatchQuery.Dock = DockStyle.None
        frmMarketWatchQuery.StartPosition = FormStartPosition.CenterScreen
        ' The caption of the active child is recorded before Show, because showing the query
        ' window would make it the active child in its place.
        If Not ActiveMdiChild Is Nothing Then
            frmMarketWatchQuery.ActiveWinName = ActiveMdiChild.Text
        End If
        frmMarketWatchQuery.Show()
        frmMarketWatchQuery.WindowState = FormWindowState.Normal
    End Sub

    Private Sub QuerySetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' These handlers each show a default form instance as an MDI child with the same steps.
        ' PictureBox1 is sent to the back so it does not cover the child, and the child is centred
        ' and restored to normal size.
        frmQuerySet.MdiParent = Me
        PictureBox1.SendToBack()
        frmQuerySet.BringToFront()
        frmQuerySet.Dock = DockStyle.None
        frmQuerySet.StartPosition = FormStartPosition.CenterScreen
        frmQuerySet.Show()
        frmQuerySet.WindowState = FormWindowState.Normal
    End Sub

    Private Sub GroupToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupToolStripMenuItem1.Click
        ' Because the default instance is reused, clicking again while the window is open brings
        ' back the same window instead of opening a second one.
        frmGroupLimit.MdiParent = Me
        PictureBox1.SendToBack()
        frmGroupLimit.BringToFront()
        frmGroupLimit.Dock = DockStyle.None
        frmGroupLimit.StartPosition = FormStartPosition.CenterScreen
        frmGroupLimit.Show()
        frmGroupLimit.WindowState = FormWindowState.Normal
    End Sub

    Private Sub TMLimitsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TMLimitsToolStripMenuItem.Click
        ' The trader limit window opens through the same MDI child steps as the group limit window
        ' above.
        frmTMLimit.MdiParent = Me
        PictureBox1.SendToBack()
        frmTMLimit.BringToFront()
        frmTMLimit.Dock = DockStyle.None
        frmTMLimit.StartPosition = FormStartPosition.CenterScreen
        frmTMLimit.Show()
        frmTMLimit.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MarginCollectingReportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarginCollectingReportToolStripMenuItem.Click
        ' The margin collection report opens as an MDI child through its default instance, like
        ' the limit windows.
        frmMarginCollRep_New.MdiParent = Me
        PictureBox1.SendToBack()
        frmMarginCollRep_New.BringToFront()
        frmMarginCollRep_New.Dock = DockStyle.None
        frmMarginCollRep_New.StartPosition = FormStartPosition.CenterScreen
        frmMarginCollRep_New.Show()
        frmMarginCollRep_New.WindowState = FormWindowState.Normal
    End Sub

    Private Sub MemberTurnoverToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MemberTurnoverToolStripMenuItem.Click
        ' The member turnover report opens as an MDI child through its default instance and is
        ' restored to normal size after Show.
        frmMemberTurnOver.MdiParent = Me
        PictureBox1.SendToBack()
        frmMemberTurnOver.BringToFront()
        frmMemberTurnOver.Dock = DockStyle.None
        frmMemberTurnOver.StartPosition = FormStartPosition.CenterScreen
        frmMemberTurnOver.Show()
        frmMemberTurnOver.WindowState = FormWindowState.Normal
    End Sub

End Class
