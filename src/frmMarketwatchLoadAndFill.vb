' Loads the saved layout for the watch named by MarketWatchName, builds a DataTable of one row per
' series, and binds it, sorted, to the spread grid. The load handler first sets each MWColArr
' entry's display position, visibility and width from the settings. It then adds table columns in
' that display order and calls FillGrid, which turns MWArr quotes into row values scaled by each
' series' PriceDenom. After that it wraps the table in a sorted DataView, binds it and calls
' ConfMainGrid, which matches grid column positions back to MWColArr entries. The steps must run
' in this order, because the grid positions, table columns and header setup all rely on the same
' ColCurrIdx values.
Imports FarPoint.Win.Spread
Partial Public Class frmMarketwatch
    Inherits System.Windows.Forms.Form

#Region "LOAD"

    ''' <summary>
    ''' Only the flag reset, the frozen-column combo, MakeMWColArr and the closing steps run when no
    ''' settings element matches the name. In that case no table columns are built and FillGrid is
    ''' not called, but the touch-line block still runs using TouchLineActFlag's existing value.
    ''' </summary>
    Private Sub frmMarketwatch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dc As New DataColumn
        Dim ms As New MarketWatchSettings
        Dim e1 As MWClass

        Dim selectionstring As String = ""

        MWBBOFormOpenFlag = False

        cmbFrozenColumns.SelectedIndex = 0

        ' MWColArr has to exist before MWArrFindByColName and the fixed-index width assignments
        ' below can use it.
        MakeMWColArr()
        LastCol = 0
        ' When no element has this name the result is Nothing, and the whole configuration block
        ' below is skipped.
        e1 = ms.GetElementByName(MarketWatchName)

        If Not e1 Is Nothing Then

            ' Touch-line mode is on only when SEL_SERIES is exactly "-1". The block after this If
            ' then hides rows that have no last trade price, buy quantity or sell quantity.
            TouchLineActFlag = IIf(e1.SEL_SERIES = "-1", True, False)

            '/ set the default in menu
            If e1.IS_DEFAULT = "Y" Then
                SetAsDefToolStripMnuItem.Checked = True
            Else
                SetAsDefToolStripMnuItem.Checked = False
            End If

            '/ update the normal row (odd and even row)
            Dim stringFgBgOdd() As String
            ' The string holds six comma-separated numbers: foreground R,G,B, then background
            ' R,G,B. For example "0,0,0,255,255,255" gives black text on white. Val turns any
            ' non-numeric piece into 0.
            stringFgBgOdd = e1.NOR_ROW_FG_BG_ODD.Split(",")
            GridDefFG_ODD = Color.FromArgb(Val(stringFgBgOdd(0)), Val(stringFgBgOdd(1)), Val(stringFgBgOdd(2)))
            GridDefBG_ODD = Color.FromArgb(Val(stringFgBgOdd(3)), Val(stringFgBgOdd(4)), Val(stringFgBgOdd(5)))
            Dim stringFgBgEven() As String
            ' Even rows use the same six-number layout as odd rows, so alternate rows can be
            ' coloured differently.
            stringFgBgEven = e1.NOR_ROW_FG_BG_EVEN.Split(",")
            GridDefFG_EVEN = Color.FromArgb(Val(stringFgBgEven(0)), Val(stringFgBgEven(1)), Val(stringFgBgEven(2)))
            GridDefBG_EVEN = Color.FromArgb(Val(stringFgBgEven(3)), Val(stringFgBgEven(4)), Val(stringFgBgEven(5)))


            Dim strarr() As String
            Dim idx As Integer, i As Integer, w As Integer
            Dim tmpZoomLevel As Integer

            '/ setting Curr Idx and Visible Attribute
            strarr = e1.SEL_COLUMNS.Split(",")
            Dim nextCurrIdx As Integer = 0
            ' Each entry is marked here once it gets an index, so every MWColArr entry receives
            ' exactly one ColCurrIdx. Together the two loops hand out each value from 0 to
            ' Length-1 once.
            Dim placed(MWColArr.Length - 1) As Boolean
            For i = 0 To UBound(strarr)
                ' Each SEL_COLUMNS entry is a column name followed by two characters, the last of
                ' which is the visibility flag ("1" means visible). Entries found in MWColArr take
                ' current indices in list order. Names not found in MWColArr, or repeated, are
                ' skipped.
                idx = MWArrFindByColName(Strings.Left(strarr(i), strarr(i).Length - 2))
                If idx <> -1 AndAlso Not placed(idx) Then
                    MWColArr(idx).ColCurrIdx = nextCurrIdx
                    ' For example, the entry "BuyPrice10" looks up "BuyPrice", and its last
                    ' character "0" leaves the column hidden.
                    MWColArr(idx).ColVisible = IIf(Val(Strings.Right(strarr(i), 1)) = 1, True, False)
                    placed(idx) = True
                    nextCurrIdx += 1
                End If
            Next
            ' Columns missing from the saved list follow the listed ones.
            For idx = 0 To MWColArr.Length - 1
                If Not placed(idx) Then
                    ' If three names were placed from the list, the first unlisted entry gets
                    ' position 3, the next 4, and so on, in MWColArr order.
                    MWColArr(idx).ColCurrIdx = nextCurrIdx
                    nextCurrIdx += 1
                End If
            Next

            Dim myView As SheetView
            myView = MainGrid.Sheets(0)

            ' Each per-column setting is a comma-separated string whose second-to-last field is
            ' the column width. For example, a string ending ",85,0" sets ColWidth to 85. The
            ' whole string is kept in ColorArr at the same index. The implicit String-to-Integer
            ' conversion throws if that field is not numeric.
            strarr = e1.TokenNo.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(0) = e1.TokenNo
            ' The fixed slots 0 to 27 tie each settings property to the MWColArr entry at that
            ' position. This relies on the order of the entries in MWColArr.
            MWColArr(0).ColWidth = tmpZoomLevel

            strarr = e1.ContractCode.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(1) = e1.ContractCode
            MWColArr(1).ColWidth = tmpZoomLevel

            strarr = e1.SettlementType.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(2) = e1.SettlementType
            MWColArr(2).ColWidth = tmpZoomLevel

            strarr = e1.Quota.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(3) = e1.Quota
            MWColArr(3).ColWidth = tmpZoomLevel

            strarr = e1.DealType.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(4) = e1.DealType
            MWColArr(4).ColWidth = tmpZoomLevel

            strarr = e1.DeliveryCenter.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(5) = e1.DeliveryCenter
            MWColArr(5).ColWidth = tmpZoomLevel

            strarr = e1.BuyPrice.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(6) = e1.BuyPrice
            MWColArr(6).ColWidth = tmpZoomLevel

            strarr = e1.BuyQty.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(7) = e1.BuyQty
            MWColArr(7).ColWidth = tmpZoomLevel

            strarr = e1.SellPrice.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(8) = e1.SellPrice
            MWColArr(8).ColWidth = tmpZoomLevel

            strarr = e1.SellQty.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(9) = e1.SellQty
            MWColArr(9).ColWidth = tmpZoomLevel

            strarr = e1.LastTrdPrice.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(10) = e1.LastTrdPrice
            MWColArr(10).ColWidth = tmpZoomLevel

            strarr = e1.ClosePrice.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(11) = e1.ClosePrice
            MWColArr(11).ColWidth = tmpZoomLevel

            strarr = e1.DeviationPerc.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(12) = e1.DeviationPerc
            MWColArr(12).ColWidth = tmpZoomLevel

            strarr = e1.VolTraded.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(13) = e1.VolTraded
            MWColArr(13).ColWidth = tmpZoomLevel

            strarr = e1.ValTraded.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(14) = e1.ValTraded
            MWColArr(14).ColWidth = tmpZoomLevel

            strarr = e1.AvgTrdPrice.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(15) = e1.AvgTrdPrice
            MWColArr(15).ColWidth = tmpZoomLevel

            strarr = e1.HighPrice.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(16) = e1.HighPrice
            MWColArr(16).ColWidth = tmpZoomLevel

            strarr = e1.LowPrice.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(17) = e1.LowPrice
            MWColArr(17).ColWidth = tmpZoomLevel

            strarr = e1.ProductCode.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(18) = e1.ProductCode
            MWColArr(18).ColWidth = tmpZoomLevel

            strarr = e1.ISIN.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(19) = e1.ISIN
            MWColArr(19).ColWidth = tmpZoomLevel

            strarr = e1.UnderlyingCode.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(20) = e1.UnderlyingCode
            MWColArr(20).ColWidth = tmpZoomLevel

            strarr = e1.UnderlyingValue.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(21) = e1.UnderlyingValue
            MWColArr(21).ColWidth = tmpZoomLevel

            strarr = e1.ContractName.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(22) = e1.ContractName
            MWColArr(22).ColWidth = tmpZoomLevel

            strarr = e1.PQF.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(23) = e1.PQF
            MWColArr(23).ColWidth = tmpZoomLevel

            strarr = e1.TradingUnit.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(24) = e1.TradingUnit
            MWColArr(24).ColWidth = tmpZoomLevel

            strarr = e1.LotSize.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(25) = e1.LotSize
            MWColArr(25).ColWidth = tmpZoomLevel

            strarr = e1.Multiplier.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(26) = e1.Multiplier
            MWColArr(26).ColWidth = tmpZoomLevel

            strarr = e1.ContractId.Split(",")
            tmpZoomLevel = strarr(strarr.Length - 2)
            ColorArr(27) = e1.ContractId
            MWColArr(27).ColWidth = tmpZoomLevel

            '/ zoom level
            Me.tmpZoomLevel = Val(e1.ZOOMLEVEL)

            myView = Nothing

            ' Columns are added by display position rather than MWColArr order. As a result,
            ' tmpTable's column order, and therefore the bound grid's, matches the ColCurrIdx
            ' values that ConfMainGrid and the row-hiding code use.
            For i = 0 To MWColArr.Length - 1
                w = MWArrFindByCurrIdx(i)
                If w <> -1 Then
                    dc = New DataColumn
                    dc.ColumnName = MWColArr(w).ColName
                    ' The data type is resolved from its full name, such as "System.String".
                    ' MaxLength is applied only to string columns.
                    dc.DataType = System.Type.GetType(MWColArr(w).ColDataType)
                    If MWColArr(w).ColDataType = "System.String" Then
                        dc.MaxLength = MWColArr(w).ColDataSize
                    End If
                    dc.AllowDBNull = MWColArr(w).ColAllowDBNull
                    tmpTable.Columns.Add(dc)
                End If
            Next

            ' This runs before FillGrid, which reads MWArr to build the rows.
            UpdateAssetCloseInMWArr()
            FillGrid()

            ' The DataView sits over tmpTable, so sorting changes only the view and leaves the
            ' table's row order untouched.
            tmpDataView = New DataView(tmpTable)


            '/ load the sort
            If e1.SortStr1 <> "" Then
                ' Up to four sort keys are joined with commas in priority order, and empty ones
                ' are skipped. For example, SortStr1 "BuyPrice" and SortStr3 "ContractCode DESC"
                ' give "BuyPrice,ContractCode DESC". If all four are empty, the sort is an empty
                ' string and no sorting is applied.
                selectionstring = e1.SortStr1
                ToolStripComboBox1.Text = e1.SortStr1
            End If
            If e1.SortStr2 <> "" Then
                If selectionstring <> "" Then selectionstring = selectionstring + ","
                selectionstring = selectionstring + e1.SortStr2
                ToolStripComboBox2.Text = e1.SortStr2
            End If
            If e1.SortStr3 <> "" Then
                If selectionstring <> "" Then selectionstring = selectionstring + ","
                selectionstring = selectionstring + e1.SortStr3
                ToolStripComboBox3.Text = e1.SortStr3
            End If
            If e1.SortStr4 <> "" Then
                If selectionstring <> "" Then selectionstring = selectionstring + ","
                selectionstring = selectionstring + e1.SortStr4
                ToolStripComboBox4.Text = e1.SortStr4
            End If
            tmpDataView.Sort = selectionstring

            ' The view is bound before ConfMainGrid so that grid columns exist when the headers,
            ' widths and visibility are set by position.
            MainGrid.Sheets(0).DataSource = tmpDataView
            ConfMainGrid()
            ' Val turns a non-numeric FROZENCOLS value into 0, which means no frozen columns.
            MainGrid.Sheets(0).FrozenColumnCount = Val(e1.FROZENCOLS)

            Dim col As DataColumn

            '/ show all rows
            Dim TotalRowsL, TotalRowsN As Integer
            ' Every row is made visible first, so the hiding passes below start from a clean
            ' state.
            TotalRowsL = MainGrid.Sheets(0).Rows.Count - 1
            For TotalRowsN = TotalRowsL To 0 Step -1
                MainGrid.Sheets(0).Rows(TotalRowsN).Visible = True
            Next

            Dim SelSerIdxArr() As String
            ' SEL_SERIES is a comma-separated list of contract codes whose rows are hidden.
            SelSerIdxArr = e1.SEL_SERIES.Split(",")

            '/ Hide the Inactive Series
            i = MWArrFindByColName("ContractCode")
            If i <> -1 Then
                Dim j As Integer
                ' From here i means the grid column position of ContractCode, not its MWColArr
                ' slot. This works because the grid columns follow ColCurrIdx order.
                i = MWColArr(i).ColCurrIdx
                Dim cellValue As String

                TotalRowsL = MainGrid.Sheets(0).Rows.Count - 1
                For TotalRowsN = TotalRowsL To 0 Step -1
                    For j = 0 To SelSerIdxArr.Length - 1
                        cellValue = MainGrid.Sheets(0).Cells(TotalRowsN, i).Text
                        ' Once a row matches any listed code it stays hidden, and later
                        ' non-matching entries do not show it again.
                        If cellValue = SelSerIdxArr(j) Then
                            MainGrid.Sheets(0).Rows(TotalRowsN).Visible = False
                        End If
                    Next
                Next
            End If


            ' The sort combos list the columns in display order. Items are appended on each load
            ' without clearing the existing ones.
            For Each col In tmpTable.Columns
                ToolStripComboBox1.Items.Add(col.ColumnName)
                ToolStripComboBox2.Items.Add(col.ColumnName)
                ToolStripComboBox3.Items.Add(col.ColumnName)
                ToolStripComboBox4.Items.Add(col.ColumnName)
            Next


            udZoomFactor.Value = Val(e1.ZOOMLEVEL)

            '/ update the default in menu
            If e1.IS_DEFAULT = "Y" Then
                SetAsDefToolStripMnuItem.Checked = True
            Else
                SetAsDefToolStripMnuItem.Checked = False
            End If
        End If
        ' In touch-line mode a row is hidden only when all three cells are empty, which means no
        ' quote on either side and no trade. The non-short-circuit And reads all three cells every
        ' time.
        If TouchLineActFlag Then

            Dim LastTrdPriceIdx, BuyQtyIdx, SellQtyIdx As Integer, RowNo As Integer

            LastTrdPriceIdx = MWArrFindByColName("LastTrdPrice")
            BuyQtyIdx = MWArrFindByColName("BuyQty")
            SellQtyIdx = MWArrFindByColName("SellQty")

            For RowNo = 0 To MainGrid.Sheets(0).Rows.Count - 1
                If String.IsNullOrEmpty(MainGrid.Sheets(0).Cells(RowNo, MWColArr(LastTrdPriceIdx).ColCurrIdx).Text) And
                String.IsNullOrEmpty(MainGrid.Sheets(0).Cells(RowNo, MWColArr(BuyQtyIdx).ColCurrIdx).Text) And
                String.IsNullOrEmpty(MainGrid.Sheets(0).Cells(RowNo, MWColArr(SellQtyIdx).ColCurrIdx).Text) Then

                    '/ hide the row
                    MainGrid.Sheets(0).Rows(RowNo).Visible = False
                End If

            Next

        End If

        '/ save the original mwcolarr
        MWColArr.CopyTo(MyMWColArr, 0)

        '/ set the view property
        SetMarketWatchGridSkin(MainGrid)
    End Sub

#End Region

#Region "FILL FUNCTIONS"

    ''' <summary>
    ''' Builds one tmpTable row for each SeriesArr entry from index 1 onward, so entry 0 is never
    ''' shown. MWArr holds integer prices that are divided by the series' PriceDenom. For example, a
    ''' BuyPrice of 1234500 with PriceDenom 100 shows as 12345. Always returns True.
    ''' </summary>
    Public Function FillGrid() As Boolean
        Dim i As Integer
        Dim k As DataRow
        Dim MWArrIdx, SavedMWArrIdx, SprIdx, tmpBuyPrice, tmpSellPrice, tmpBuyQty, tmpSellQty, tmpLTP As Integer
        Dim tmpBuyPriceFSPL, tmpSellPriceFSPL, tmpBuyQtyFSPL, tmpSellQtyFSPL, tmpLTPFSPL As Integer
        Dim DealTypeDesc As String = ""
        Dim DeliCenter As String = ""
        Dim Stmt As String = ""

        For i = 1 To SeriesArr.GetLength(0) - 1

            MWArrIdx = FindSeriesId(SeriesArr(i).SeriesId)

            ' If a key is missing, TryGetValue sets the output to Nothing. A previous series'
            ' description therefore never carries over into this row.
            dictDeal.TryGetValue(SeriesArr(i).LU_DealId, DealTypeDesc)

            dictDeliCenter.TryGetValue(SeriesArr(i).DeliCenterId, DeliCenter)

            dictSettlementType.TryGetValue(SeriesArr(i).LU_SettlementTypeId, Stmt)

            k = tmpTable.NewRow

            k.Item("TokenNo") = SeriesArr(i).TokenNo
            k.Item("ContractCode") = SeriesArr(i).SeriesCode
            k.Item("SettlementType") = Stmt
            k.Item("Quota") = GetQuotaName(SeriesArr(i).LU_QuotaId, ProdArr(SeriesArr(i).ProdArrIdx).AssetId)
            k.Item("DealType") = DealTypeDesc
            k.Item("DeliveryCenter") = DeliCenter
            ' Volume and value start at 0 so that untraded series show zero. They are overwritten
            ' below when TotVol is positive.
            k.Item("VolTraded") = 0
            k.Item("ValTraded") = 0.0

            ' Market fields are filled only when the series has a close price. A zero close leaves
            ' them null, and this check also keeps DeviationPerc's divisor non-zero.
            If MWArr(MWArrIdx).ClosePrice <> 0 Then
                If MWArr(MWArrIdx).BuyPrice <> 0 Then
                    k.Item("BuyPrice") = MWArr(MWArrIdx).BuyPrice / SeriesArr(i).PriceDenom
                    k.Item("BuyQty") = MWArr(MWArrIdx).BuyQty
                End If
                If MWArr(MWArrIdx).SellPrice <> 0 Then
                    k.Item("SellPrice") = MWArr(MWArrIdx).SellPrice / SeriesArr(i).PriceDenom
                    k.Item("SellQty") = MWArr(MWArrIdx).SellQty
                End If
                If MWArr(MWArrIdx).LastTradePrice <> 0 Then
                    k.Item("LastTrdPrice") = MWArr(MWArrIdx).LastTradePrice / SeriesArr(i).PriceDenom
                    ' The deviation uses the raw values, so PriceDenom cancels out. For example, a
                    ' last price of 10500 against a close of 10000 gives (500*100)/10000 = 5.
                    k.Item("DeviationPerc") = (((MWArr(MWArrIdx).LastTradePrice - MWArr(MWArrIdx).ClosePrice) * 100) / MWArr(MWArrIdx).ClosePrice)
                End If
                If MWArr(MWArrIdx).TotVol > 0 Then
                    k.Item("HighPrice") = MWArr(MWArrIdx).HighPrice / SeriesArr(i).PriceDenom
                    k.Item("LowPrice") = MWArr(MWArrIdx).LowPrice / SeriesArr(i).PriceDenom
                    k.Item("VolTraded") = MWArr(MWArrIdx).TotVol
                    k.Item("ValTraded") = MWArr(MWArrIdx).TotValue / 100
                    ' The average price is TotValue/(TotVol*100*Multiplier), rounded to 2 places.
                    ' For example, 5000000/(10*100*50) = 100. It is not divided by PriceDenom.
                    k.Item("AvgTrdPrice") = Math.Round(MWArr(MWArrIdx).TotValue / (MWArr(MWArrIdx).TotVol * 100 * MWArr(MWArrIdx).Multiplier), 2)
                End If
            End If

            If MWArr(MWArrIdx).ClosePrice <> 0 Then
                ' The close price is set under its own check, separate from the market fields
                ' above.
                k.Item("ClosePrice") = MWArr(MWArrIdx).ClosePrice / SeriesArr(i).PriceDenom
            End If

            k.Item("ProductCode") = SeriesArr(i).ProdCode
            k.Item("ISIN") = ProdArr(SeriesArr(i).ProdArrIdx).ISIN
            k.Item("UnderlyingCode") = ProdArr(SeriesArr(i).ProdArrIdx).AssetCode
            ' The underlying value is shown only when it is positive.
            If MWArr(MWArrIdx).AssetValue > 0 Then
                k.Item("UnderlyingValue") = MWArr(MWArrIdx).AssetValue / SeriesArr(i).PriceDenom
            End If
            k.Item("ContractName") = SeriesArr(i).SeriesName
            k.Item("PQF") = ProdArr(SeriesArr(i).ProdArrIdx).PQFact
            k.Item("TradingUnit") = SeriesArr(i).TUFact
            k.Item("Multiplier") = SeriesArr(i).Multiplier
            k.Item("LotSize") = SeriesArr(i).LotSize
            k.Item("ContractId") = SeriesArr(i).SeriesId

            ' The rest of this block applies only to spread series, whose bracketed spread columns
            ' and optional price replacements come from the two legs.
            If SeriesArr(i).SeriesType = "S" Then

                SavedMWArrIdx = MWArrIdx
                ' The near leg gives the tmp values and the far leg the FSPL ones. A spread with no
                ' leg definition in SpreadSeriesArr keeps its own entry for both.
                SprIdx = GetSpreadSeriesIndex(SeriesArr(i).SeriesId)
                If SprIdx >= 0 Then MWArrIdx = FindSeriesId(Init.SpreadSeriesArr(SprIdx).NrMthSeriesId)
                tmpSellPrice = MWArr(MWArrIdx).SellPrice
                tmpBuyPrice = MWArr(MWArrIdx).BuyPrice
                tmpBuyQty = MWArr(MWArrIdx).BuyQty
                tmpSellQty = MWArr(MWArrIdx).SellQty
                ' A leg's last price counts only if it has traded at least once. Otherwise it is
                ' 0, which makes the last-trade check below fail.
                tmpLTP = IIf(MWArr(MWArrIdx).NoOfTrades > 0, MWArr(MWArrIdx).LastTradePrice, 0)

                If SprIdx >= 0 Then MWArrIdx = FindSeriesId(Init.SpreadSeriesArr(SprIdx).FrMthSeriesId)
                tmpSellPriceFSPL = MWArr(MWArrIdx).SellPrice
                tmpBuyPriceFSPL = MWArr(MWArrIdx).BuyPrice
                tmpBuyQtyFSPL = MWArr(MWArrIdx).BuyQty
                tmpSellQtyFSPL = MWArr(MWArrIdx).SellQty
                tmpLTPFSPL = IIf(MWArr(MWArrIdx).NoOfTrades > 0, MWArr(MWArrIdx).LastTradePrice, 0)

                ' MWArrIdx points back to the spread's own entry after reading the two legs.
                MWArrIdx = SavedMWArrIdx
                If tmpSellPriceFSPL > 0 And tmpBuyPrice > 0 Then
                    ' SellSpread is the far leg's sell price minus the near leg's buy price,
                    ' divided by PriceDenom. For example, 10250-10000 with PriceDenom 100 gives
                    ' "[2.5000]". With EnableSpreadFlag set, this value also replaces SellPrice as
                    ' formatted text, and SellQty becomes the smaller of the two legs' quantities.
                    k.Item("SellSpread") = "[" & Format((tmpSellPriceFSPL - tmpBuyPrice) / SeriesArr(i).PriceDenom, "####0.0000") & "]"
                    If EnableSpreadFlag Then
                        k.Item("SellPrice") = Format((tmpSellPriceFSPL - tmpBuyPrice) / SeriesArr(i).PriceDenom, "####0.0000")
                        k.Item("SellQty") = Math.Min(tmpSellQtyFSPL, tmpBuyQty)
                    End If
                Else
                    k.Item("SellSpread") = ""
                    If EnableSpreadFlag Then
                        ' When either leg lacks a price, the spread-mode sell columns are cleared,
                        ' even if the spread's own entry filled them above.
                        k.Item("SellPrice") = DBNull.Value
                        k.Item("SellQty") = DBNull.Value
                    End If
                End If

                If tmpBuyPriceFSPL > 0 And tmpSellPrice > 0 Then
                    ' The buy side mirrors the sell side: the far leg's buy price minus the near
                    ' leg's sell price, with the smaller of those two quantities.
                    k.Item("BuySpread") = "[" & Format((tmpBuyPriceFSPL - tmpSellPrice) / SeriesArr(i).PriceDenom, "####0.0000") & "]"
                    If EnableSpreadFlag Then
                        k.Item("BuyPrice") = Format((tmpBuyPriceFSPL - tmpSellPrice) / SeriesArr(i).PriceDenom, "####0.0000")
                        k.Item("BuyQty") = Math.Min(tmpBuyQtyFSPL, tmpSellQty)
                    End If
                Else
                    k.Item("BuySpread") = ""
                    If EnableSpreadFlag Then
                        k.Item("BuyPrice") = DBNull.Value
                        k.Item("BuyQty") = DBNull.Value
                    End If
                End If

                ' For spread rows this branch always decides LastTrdPrice. If EnableSpreadFlag is
                ' off, or either leg has no trade price, the cell is cleared, even when it was set
                ' from the spread's own entry above.
                If EnableSpreadFlag And tmpLTPFSPL > 0 And tmpLTP > 0 Then
                    k.Item("LastTrdPrice") = Format((tmpLTPFSPL - tmpLTP) / SeriesArr(i).PriceDenom, "####0.0000")
                Else
                    k.Item("LastTrdPrice") = DBNull.Value
                End If

            End If

            ' The row is added to tmpTable here. The DataView is created over the table after
            ' FillGrid returns.
            tmpTable.Rows.Add(k)
        Next

        Return True
    End Function

#End Region

    ''' <summary>
    ''' Configures the grid by position. Grid column i takes the header, width, alignment,
    ''' visibility and Tag of the MWColArr entry whose ColCurrIdx is i. Always returns True.
    ''' </summary>
    Public Function ConfMainGrid() As Boolean
        Dim i As Integer, ColNo As Integer
        Dim myView As SheetView
        Dim NumCellTypeA As New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumCellTypeB As New FarPoint.Win.Spread.CellType.NumberCellType
        Dim NumCellTypeC As New FarPoint.Win.Spread.CellType.NumberCellType

        NumCellTypeA.DecimalPlaces = 0
        NumCellTypeA.MaximumValue = 9999999
        NumCellTypeB.DecimalPlaces = 2
        NumCellTypeB.MaximumValue = 99999999
        ' Four decimal places, up to 9999999999.9999, used for columns whose ColScale is 4.
        NumCellTypeC.DecimalPlaces = 4
        NumCellTypeC.MaximumValue = 9999999999.9999

        myView = MainGrid.Sheets(0)

        ' A single header row holds the column descriptions.
        myView.ColumnHeader.RowCount = 1

        '/ set the header
        For i = 0 To MWColArr.Length - 1
            ColNo = MWArrFindByCurrIdx(i)
            If ColNo <> -1 Then
                myView.ColumnHeader.Cells(0, i).Text = MWColArr(ColNo).ColDesc
                ' Numeric columns are right-aligned in both the header and the cells, and all
                ' other columns are left-aligned.
                myView.ColumnHeader.Cells(0, i).HorizontalAlignment = IIf(MWColArr(ColNo).ColType = eMWColType.NUMERIC, CellHorizontalAlignment.Right, CellHorizontalAlignment.Left)
                myView.ColumnHeader.Cells(0, i).VerticalAlignment = CellVerticalAlignment.Center
                myView.Columns(i).Width = MWColArr(ColNo).ColWidth
                myView.Columns(i).HorizontalAlignment = IIf(MWColArr(ColNo).ColType = eMWColType.NUMERIC, CellHorizontalAlignment.Right, CellHorizontalAlignment.Left)
                myView.Columns(i).VerticalAlignment = CellVerticalAlignment.Center
                myView.Columns(i).Visible = MWColArr(ColNo).ColVisible
                ' The Tag holds the column's name, so each grid column keeps its name whatever
                ' position it sits at.
                myView.Columns(i).Tag = MWColArr(ColNo).ColName
                If MWColArr(ColNo).ColScale = 4 Then
                    myView.Columns(i).CellType = NumCellTypeC
                End If
            End If
        Next
        myView = Nothing

        '/ set the current to the top
        SetGridRow(MainGrid, 0)

        ' The general grid skin is applied first, followed by the market-watch skin.
        SetGridSkin(MainGrid)

        SetMarketWatchGridSkin(MainGrid)

        Return True
    End Function

    Private Sub MainGrid_CellClick(sender As Object, e As CellClickEventArgs) Handles MainGrid.CellClick
        ' Each single click on a cell records the current time in Start.ALOStartTime.
        Start.ALOStartTime = Now
    End Sub

    Private Sub MainGrid_CellDoubleClick(sender As Object, e As CellClickEventArgs) Handles MainGrid.CellDoubleClick
        Start.ALOStartTime = Now
        ' A double-click also records the time before OpenBBO is called.
        OpenBBO()
    End Sub


End Class
