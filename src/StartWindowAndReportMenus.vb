Partial Public Class Start
    Inherits System.Windows.Forms.Form

#Region " Menu Handlers "

    Friend Sub ToolStripDropDownButton1_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripDropDownButton1.DropDownItemClicked
        Dim md As New Utility.MarketWatchSettings
        Dim mw As Utility.MWClass
        Dim nam As String
        Dim objTSB As System.Windows.Forms.ToolStripMenuItem
        Dim isChecked As Boolean
        If e.ClickedItem.GetType().ToString() = "System.Windows.Forms.ToolStripSeparator" Then Exit Sub
        nam = e.ClickedItem.Text
        objTSB = e.ClickedItem
        isChecked = objTSB.Checked
        Utility.MakeMWColArr()
        Dim MM As String
        Dim ii As Integer
        Dim vallist() As String
        Dim oFR, oFG, oFB, [oR], oG, oB As Byte
        Dim ooFR, ooFG, ooFB, BB, ooBG, ooBB As Byte
        Dim eeFR, eeFG, eeFB, eR, eG, eB As Byte
        Dim sFR, sFG, sFB, sBR, sBG, sBB As Byte
        Dim OFCI As Color
        Dim EFCI As Color
        Dim OBCI As Color
        Dim EBCI As Color
        Dim SRBG As Color
        Dim SRFG As Color
        Dim rowVal() As String
        Dim rowEVEN() As String
        Dim selVal() As String
        Dim FontArr() As String
        Dim fontbits As Integer

        If nam <> "IIBX Default" And nam <> "Close All" Then
            If nam <> "" And isChecked = False Then
                mw = md.GetElementByName(nam)
                If Not (mw Is Nothing) Then
                    objTSB.Checked = True
                    Dim frmMarketWatch As New frmMarketwatch
                    frmMarketWatch.Tag = "MW"
                    With frmMarketWatch
                        .MarketModiFlag = True
                        .MarketWatchName = mw.Name
                        .MainGrid.Sheets(0).FrozenColumnCount = mw.FROZENCOLS
                        .MainGrid.Sheets(0).ZoomFactor = mw.ZOOMLEVEL
                        MM = mw.HEAD_ROW_FG_BG.ToString()
                        vallist = mw.HEAD_ROW_FG_BG.Split(",")
                        For ii = 0 To UBound(vallist)
                            MM = vallist(ii)
                            If ii = 0 Then oFR = (Val(MM))
                            If ii = 1 Then oFG = (Val(MM))
                            If ii = 2 Then oFB = (Val(MM))
                            If ii = 3 Then [oR] = (Val(MM))
                            If ii = 4 Then oG = (Val(MM))
                            If ii = 5 Then oB = (Val(MM))
                        Next
                        Init.HeaderRowBG = Color.FromArgb([oR], oG, oB)
                        Init.HeaderRowFG = Color.FromArgb(oFR, oFG, oFB)
                        .MainGrid.Sheets(0).ColumnHeader.DefaultStyle.BackColor = Init.HeaderRowBG
                        .MainGrid.Sheets(0).ColumnHeader.DefaultStyle.ForeColor = Init.HeaderRowFG
                        MM = mw.NOR_ROW_FG_BG_ODD.ToString()
                        rowVal = mw.NOR_ROW_FG_BG_ODD.Split(",")
                        For ii = 0 To UBound(rowVal)
                            MM = rowVal(ii)
                            If ii = 0 Then ooFR = (Val(MM))
                            If ii = 1 Then ooFG = (Val(MM))
                            If ii = 2 Then ooFB = (Val(MM))
                            If ii = 3 Then BB = (Val(MM))
                            If ii = 4 Then ooBG = (Val(MM))
                            If ii = 5 Then ooBB = (Val(MM))
                        Next

                        OFCI = Color.FromArgb(ooFR, ooFG, ooFB)
                        OBCI = Color.FromArgb(BB, ooBG, ooBB)
                        .MainGrid.Sheets(0).AlternatingRows(0).ForeColor = OFCI
                        .MainGrid.Sheets(0).AlternatingRows(0).BackColor = OBCI
                        'set odd ends......
                        MM = mw.NOR_ROW_FG_BG_EVEN.ToString()
                        rowEVEN = mw.NOR_ROW_FG_BG_EVEN.Split(",")
                        For ii = 0 To UBound(rowEVEN)
                            MM = rowEVEN(ii)
                            If ii = 0 Then eeFR = (Val(MM))
                            If ii = 1 Then eeFG = (Val(MM))
                            If ii = 2 Then eeFB = (Val(MM))
                            If ii = 3 Then eR = (Val(MM))
                            If ii = 4 Then eG = (Val(MM))
                            If ii = 5 Then eB = (Val(MM))
                        Next

                        EFCI = Color.FromArgb(eeFR, eeFG, eeFB)
                        EBCI = Color.FromArgb(eR, eG, eB)
                        .MainGrid.Sheets(0).AlternatingRows(1).ForeColor = EFCI
                        .MainGrid.Sheets(0).AlternatingRows(1).BackColor = EBCI
                        'set even ends....
                        MM = mw.SEL_ROW_FG_BG.ToString()
                        selVal = mw.SEL_ROW_FG_BG.Split(",")
                        For ii = 0 To UBound(selVal)
                            MM = selVal(ii)
                            If ii = 0 Then sFR = (Val(MM))
                            If ii = 1 Then sFG = (Val(MM))
                            If ii = 2 Then sFB = (Val(MM))
                            If ii = 3 Then sBR = (Val(MM))
                            If ii = 4 Then sBG = (Val(MM))
                            If ii = 5 Then sBB = (Val(MM))
                        Next
                        SRBG = Color.FromArgb(sBR, sBG, sBB)
                        SRFG = Color.FromArgb(sFR, sFG, sFB)
                        .MainGrid.Sheets(0).SelectionBackColor = SRBG
                        .MainGrid.Sheets(0).SelectionForeColor = SRFG

                        If mw.IS_DEFAULT = "Y" Then
                            .DefFlag = True
                        Else
                            .DefFlag = False
                        End If

                        If mw.BLANK_LINE_PRODUCT = "Y" Then
                            .BlankLineFlag = True
                        Else
                            .BlankLineFlag = False
                        End If
                        '"Arial,Regular,9.0"
                        FontArr = mw.FONT.Split(",")
                        If FontArr(1) = "Regular" Then
                            fontbits = FontStyle.Regular
                        ElseIf FontArr(1) = "Bold" Then
                            fontbits = FontStyle.Bold
                        ElseIf FontArr(1) = "Italic" Then
                            fontbits = FontStyle.Italic
                        ElseIf FontArr(1) = "BoldItalic" Then
                            fontbits = FontStyle.Bold Or FontStyle.Italic
                        ElseIf FontArr(1) = "Underline" Then
                            fontbits = FontStyle.Underline
                        ElseIf FontArr(1) = "Strikeout" Then
                            fontbits = FontStyle.Strikeout
                        End If
                        .MainGrid.Sheets(0).DefaultStyle.Font = New Font(FontArr(0).ToString(), CType(Val(FontArr(FontArr.Length - 1)), Single), fontbits, GraphicsUnit.Point)
                        If mw.SEL_SERIES = "-1" Then
                            .TouchLineActFlag = True
                        End If
                    End With

                    frmMarketWatch.MdiParent = Me
                    Me.PictureBox1.SendToBack()
                    frmMarketWatch.BringToFront()
                    frmMarketWatch.Dock = DockStyle.None
                    frmMarketWatch.WindowState = FormWindowState.Normal
                    frmMarketWatch.Location = New Point(0, 0)
                    frmMarketWatch.Text = ("Market Watch" + " [ " + nam + " ]")
                    frmMarketWatch.StartPosition = FormStartPosition.CenterScreen
                    Init.mwSource = nam
                    Init.mwFrozenColumnCount = mw.FROZENCOLS
                    Init.mwZoomFactor = mw.ZOOMLEVEL
                    Init.mwHeaderRowBG = Init.HeaderRowBG
                    Init.mwHeaderRowFG = Init.HeaderRowFG
                    Init.mwNormalOddBG = OBCI
                    Init.mwNormalOddFG = OFCI
                    Init.mwNormalEvenFG = EFCI
                    Init.mwNormalEvenBG = EBCI
                    Init.mwSelectedRBG = SRBG
                    Init.mwSelectedRFG = SRFG
                    Init.mwDefaultFont = New Font(FontArr(0).ToString(), CType(Val(FontArr(FontArr.Length - 1)), Single), fontbits, GraphicsUnit.Point)

                    frmMarketWatch.Show()
                End If
            ElseIf isChecked = True Then
                Dim cForm As Form
                Dim childFormNumber As String = "Market Watch" + " [ " + nam + " ]"
                For Each cForm In Me.MdiChildren
                    If childFormNumber = cForm.Text Then
                        cForm.Location = New Point(0, 0)
                        cForm.Focus()
                    End If
                Next
            End If
        ElseIf nam = "IIBX Default" Then
            If isChecked = False Then
                objTSB.Checked = True
                ReadNMCEDefault()
            ElseIf isChecked = True Then
                Dim cForm As Form
                Dim childFormNumber As String = "Market Watch" + " [ " + nam + " ]"
                For Each cForm In Me.MdiChildren
                    If childFormNumber = cForm.Text Then
                        cForm.Location = New Point(0, 0)
                        cForm.Focus()
                    End If
                Next
            End If
        ElseIf nam = "Close All" Then
            Me.CloseAllToolStripMenuItem_Click(sender, New System.EventArgs)
        End If
    End Sub
    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub
    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub
    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub
    Private Sub AssetViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AssetViewToolStripMenuItem.Click
        frmAssetView.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmAssetView.BringToFront()
        frmAssetView.Dock = DockStyle.None
        frmAssetView.StartPosition = FormStartPosition.CenterScreen
        frmAssetView.Show()
        frmAssetView.WindowState = FormWindowState.Normal
    End Sub
    Private Sub MnuErrClientwisePosition_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub TraderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TraderToolStripMenuItem.Click
        If Init.CurrSess = 10 Or Init.CurrSess = 2 Then

            Dim Trd_Id As String = IIf(Init.ServerType = Init.eCurrEvnt.TEST_SERVER, Init.TDef_Trade_Id, Init.Def_Trade_Id)
            Dim Trd_Mem_Id As String = IIf(Init.ServerType = Init.eCurrEvnt.TEST_SERVER, Init.TDef_Trad_Mem_Id, Init.Def_Trad_Mem_Id)
            If Trd_Id = Trd_Mem_Id Then
                frmTraderGroupNew.ShowDialog()
            Else
                MsgBox("You are not authorised to use.", MsgBoxStyle.Information)
            End If
        Else
            MsgBox("Allowed in LOGIN OR QUERY session only !", MsgBoxStyle.Critical)
        End If
    End Sub
    Private Sub MnuRepSubErrorRect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRepSubErrorRect.Click

    End Sub
    Private Sub MnuRepMarginColreporting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRepMarginColreporting.Click
        frmMarginCollRep_New.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmMarginCollRep_New.BringToFront()
        frmMarginCollRep_New.Dock = DockStyle.None
        frmMarginCollRep_New.StartPosition = FormStartPosition.CenterScreen
        frmMarginCollRep_New.Show()
        frmMarginCollRep_New.WindowState = FormWindowState.Normal
    End Sub
    Private Sub MnuRepCollStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuRepCollStatus.Click
        frmCollStatus.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmCollStatus.BringToFront()
        frmCollStatus.Dock = DockStyle.None
        frmCollStatus.BtnPrint.Visible = True
        frmCollStatus.StartPosition = FormStartPosition.CenterScreen
        frmCollStatus.Show()
        frmCollStatus.WindowState = FormWindowState.Normal
    End Sub
    Private Sub RepClientwisePositionToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepClientwisePositionToolStrip.Click
        frmQR_ClientwisePosition.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmQR_ClientwisePosition.BringToFront()
        frmQR_ClientwisePosition.Dock = DockStyle.None
        frmQR_ClientwisePosition.BtnPrint.Visible = True
        frmQR_ClientwisePosition.StartPosition = FormStartPosition.CenterScreen
        frmQR_ClientwisePosition.Show()
        frmQR_ClientwisePosition.WindowState = FormWindowState.Normal
    End Sub
    Private Sub RepClientwiseMarginToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        frmQR_ClientwiseMargin.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmQR_ClientwiseMargin.BringToFront()
        frmQR_ClientwiseMargin.Dock = DockStyle.None
        frmQR_ClientwiseMargin.BtnPrint.Visible = True
        frmQR_ClientwiseMargin.StartPosition = FormStartPosition.CenterScreen
        frmQR_ClientwiseMargin.Show()
        frmQR_ClientwiseMargin.WindowState = FormWindowState.Normal
    End Sub
    Private Sub RepMemberOrderToolStrip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepMemberOrderToolStrip.Click
        frmQR_MemberOrders.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmQR_MemberOrders.BringToFront()
        frmQR_MemberOrders.Dock = DockStyle.None
        frmQR_MemberOrders.BtnPrint.Visible = True
        frmQR_MemberOrders.StartPosition = FormStartPosition.CenterScreen
        frmQR_MemberOrders.Show()
        frmQR_MemberOrders.WindowState = FormWindowState.Normal
    End Sub
    Private Sub RepTMTradesToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepTMTradesToolStrip.Click
        frmQR_TMTrades.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmQR_TMTrades.BringToFront()
        frmQR_TMTrades.Dock = DockStyle.None
        frmQR_TMTrades.BtnPrint.Visible = True
        frmQR_TMTrades.StartPosition = FormStartPosition.CenterScreen
        frmQR_TMTrades.Show()
        frmQR_TMTrades.WindowState = FormWindowState.Normal
    End Sub
    Private Sub RepMemberTradesToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepMemberTradesToolStrip.Click
        frmQR_MemberTrades.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmQR_MemberTrades.BringToFront()
        frmQR_MemberTrades.Dock = DockStyle.None
        frmQR_MemberTrades.BtnPrint.Visible = True
        frmQR_MemberTrades.StartPosition = FormStartPosition.CenterScreen
        frmQR_MemberTrades.Show()
        frmQR_MemberTrades.WindowState = FormWindowState.Normal
    End Sub
    Private Sub RepGroupTradesToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepGroupTradesToolStrip.Click
        frmQR_GroupTrades.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmQR_GroupTrades.BringToFront()
        frmQR_GroupTrades.Dock = DockStyle.None
        frmQR_GroupTrades.BtnPrint.Visible = True
        frmQR_GroupTrades.StartPosition = FormStartPosition.CenterScreen
        frmQR_GroupTrades.Show()
        frmQR_GroupTrades.WindowState = FormWindowState.Normal
    End Sub
    Private Sub MnuProdMasterToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuProdMasterToolStrip.Click
        frmQR_ProductMaster.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmQR_ProductMaster.BringToFront()
        frmQR_ProductMaster.Dock = DockStyle.None
        frmQR_ProductMaster.BtnPrint.Visible = True
        frmQR_ProductMaster.StartPosition = FormStartPosition.CenterScreen
        frmQR_ProductMaster.Show()
        frmQR_ProductMaster.WindowState = FormWindowState.Normal
    End Sub
    Private Sub RepSeriesMasterToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepSeriesMasterToolStrip.Click
        frmQR_SeriesMaster.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmQR_SeriesMaster.BringToFront()
        frmQR_SeriesMaster.Dock = DockStyle.None
        frmQR_SeriesMaster.BtnPrint.Visible = True
        frmQR_SeriesMaster.StartPosition = FormStartPosition.CenterScreen
        frmQR_SeriesMaster.Show()
        frmQR_SeriesMaster.WindowState = FormWindowState.Normal
    End Sub
    Private Sub RepInstMasterToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepInstMasterToolStrip.Click
        frmQR_InstMaster.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmQR_InstMaster.BringToFront()
        frmQR_InstMaster.Dock = DockStyle.None
        frmQR_InstMaster.BtnPrint.Visible = True
        frmQR_InstMaster.StartPosition = FormStartPosition.CenterScreen
        frmQR_InstMaster.Show()
        frmQR_InstMaster.WindowState = FormWindowState.Normal
    End Sub
    Private Sub RepMarketSummaryToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepMarketSummaryToolStrip.Click
        frmQR_MarketSummary.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmQR_MarketSummary.BringToFront()
        frmQR_MarketSummary.Dock = DockStyle.None
        frmQR_MarketSummary.BtnPrint.Visible = True
        frmQR_MarketSummary.StartPosition = FormStartPosition.CenterScreen
        frmQR_MarketSummary.Show()
        frmQR_MarketSummary.WindowState = FormWindowState.Normal
    End Sub
    Private Sub RepPendSessionTMToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepPendSessionTMToolStrip.Click
        frmQR_PendingSession.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmQR_PendingSession.BringToFront()
        frmQR_PendingSession.Dock = DockStyle.None
        frmQR_PendingSession.BtnPrint.Visible = True
        frmQR_PendingSession.StartPosition = FormStartPosition.CenterScreen
        frmQR_PendingSession.Show()
        frmQR_PendingSession.WindowState = FormWindowState.Normal
    End Sub
    Private Sub RepExchangeCalToolStrip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepExchangeCalToolStrip.Click
        frmQR_ExchCalendar.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmQR_ExchCalendar.BringToFront()
        frmQR_ExchCalendar.Dock = DockStyle.None
        frmQR_ExchCalendar.BtnPrint.Visible = True
        frmQR_ExchCalendar.StartPosition = FormStartPosition.CenterScreen
        frmQR_ExchCalendar.Show()
        frmQR_ExchCalendar.WindowState = FormWindowState.Normal
    End Sub
    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click
        frmAlert.ShowDialog()
        frmAlert.WindowState = FormWindowState.Normal
    End Sub
    Private Sub ExchangeMessagesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExchangeMessagesToolStripMenuItem.Click
        frmNewsHeadLines.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmNewsHeadLines.BringToFront()
        frmNewsHeadLines.Dock = DockStyle.None
        frmNewsHeadLines.BtnPrint.Visible = False
        frmNewsHeadLines.StartPosition = FormStartPosition.CenterScreen
        frmNewsHeadLines.Show()
        frmNewsHeadLines.WindowState = FormWindowState.Normal
    End Sub
    Private Sub PrepareToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub SubmitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub DefaultSToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles DefaultSToolStripMenuItem.Click
        frmDefaultTagSet.MdiParent = Me
        Me.PictureBox1.SendToBack()
        frmDefaultTagSet.BringToFront()
        frmDefaultTagSet.Dock = DockStyle.None
        frmDefaultTagSet.StartPosition = FormStartPosition.CenterScreen
        frmDefaultTagSet.Show()
        frmDefaultTagSet.WindowState = FormWindowState.Normal
    End Sub

#End Region

End Class
