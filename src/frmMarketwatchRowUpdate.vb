' Refreshes one instrument's market-watch row in tmpTable from the live data in Init.MWArr, then
' recomputes the rows of every spread series that contains that instrument, then recolours the
' instrument's grid cells. Before each field is overwritten its old value is saved in LastValArr,
' so that step must stay ahead of the write. LastValArr is shared by the whole call: the spread
' loop swaps in each spread row's old values and restores the instrument's afterwards. The colour
' pass compares each new value against those saved values or against another column, as set out in
' ColorArr. RemoveBraces turns the bracketed spread text back into plain numbers.
Option Strict Off
Option Explicit On

Imports System
Imports System.Collections
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.Drawing.Color
Imports System.Windows.Forms.Screen

Partial Public Class frmMarketwatch
    Inherits System.Windows.Forms.Form

#Region "Init ColorArr"

#End Region

    ''' <summary>
    ''' Returns True on every path. When the series is not found (CurMWArrId is 0 or less) nothing
    ''' is updated or coloured.
    ''' </summary>
    Public Function UpdtTmpTable(ByVal PassSeriesId As Integer) As Boolean

        Dim CurMWArrId, CurTmpTableId, I As Integer
        Dim SelectCurInstrName, SelectSprInstrName As DataRow()
        Dim ColorsplitArr() As String
        Dim TouchLineChangeFlag As Boolean
        Dim CurRowNo As String = ""

        ' Both collections start empty on each call, so the keys added below are not already
        ' present. The spread loop removes keys before adding them again for the same reason.
        LastValArr.Clear()
        LastSprValArr.Clear()
        ' CurMWArrId indexes both Init.MWArr and Init.SeriesArr. CurTmpTableId is the grid row
        ' used when colouring cells.
        CurMWArrId = Utility.FindSeriesId(PassSeriesId)
        CurTmpTableId = FindSeriesIdRow(PassSeriesId)

        If CurMWArrId > 0 Then

            ' Only the first matching row is used. A row for this ContractId is assumed to exist.
            SelectCurInstrName = tmpTable.Select("ContractId=" & PassSeriesId.ToString)
            ' Series of type "S" skip the bid, ask, last and close fields. Only the trade
            ' statistics below are written for them.
            If Init.MWArr(CurMWArrId).SeriesType <> "S" Then
                ' The old value is saved before the overwrite, with DBNull stored as 0, so the
                ' colour pass always compares numbers.
                LastValArr.Add("BuyPrice", IIf(IsDBNull(SelectCurInstrName(0).Item("BuyPrice")), 0, SelectCurInstrName(0).Item("BuyPrice")))
                ' Raw prices are integers scaled by PriceDenom: BuyPrice 12345 with PriceDenom 100
                ' is stored as 123.45. A zero price means no quote and blanks the cell.
                SelectCurInstrName(0).Item("BuyPrice") = IIf(Init.MWArr(CurMWArrId).BuyPrice = 0, DBNull.Value, Init.MWArr(CurMWArrId).BuyPrice / Init.SeriesArr(CurMWArrId).PriceDenom)
                If IsDBNull(SelectCurInstrName(0).Item("BuyQty")) Then
                    LastValArr.Add("BuyQty", 0)
                Else
                    ' Any '#' is removed before Val reads the old quantity as a number.
                    LastValArr.Add("BuyQty", Val(Replace(SelectCurInstrName(0).Item("BuyQty").ToString, "#", "")))
                End If
                ' The quantity is stored as text with BuyInd appended. DBNull.Value.ToString gives
                ' an empty string, so a zero quantity leaves only the indicator.
                SelectCurInstrName(0).Item("BuyQty") = IIf(Init.MWArr(CurMWArrId).BuyQty = 0, DBNull.Value.ToString, Init.MWArr(CurMWArrId).BuyQty.ToString) + Init.MWArr(CurMWArrId).BuyInd
                LastValArr.Add("SellPrice", IIf(IsDBNull(SelectCurInstrName(0).Item("SellPrice")), 0, SelectCurInstrName(0).Item("SellPrice")))
                SelectCurInstrName(0).Item("SellPrice") = IIf(Init.MWArr(CurMWArrId).SellPrice = 0, DBNull.Value, Init.MWArr(CurMWArrId).SellPrice / Init.SeriesArr(CurMWArrId).PriceDenom)
                If IsDBNull(SelectCurInstrName(0).Item("SellQty")) Then
                    LastValArr.Add("SellQty", 0)
                Else
                    LastValArr.Add("SellQty", Val(Replace(SelectCurInstrName(0).Item("SellQty").ToString, "#", "")))
                End If
                SelectCurInstrName(0).Item("SellQty") = IIf(Init.MWArr(CurMWArrId).SellQty = 0, DBNull.Value.ToString, Init.MWArr(CurMWArrId).SellQty.ToString) + Init.MWArr(CurMWArrId).SellInd
                ' The last trade price changes only once some volume has traded. Otherwise the row
                ' keeps its old value and no LastTrdPrice key is added.
                If Init.MWArr(CurMWArrId).TotVol > 0 Then
                    LastValArr.Add("LastTrdPrice", IIf(SelectCurInstrName(0).Item("LastTrdPrice").GetType.Equals(Type.GetType("System.DBNull")), 0, SelectCurInstrName(0).Item("LastTrdPrice")))
                    SelectCurInstrName(0).Item("LastTrdPrice") = Init.MWArr(CurMWArrId).LastTradePrice / Init.SeriesArr(CurMWArrId).PriceDenom
                End If
                LastValArr.Add("ClosePrice", IIf(IsDBNull(SelectCurInstrName(0).Item("ClosePrice")), 0, SelectCurInstrName(0).Item("ClosePrice")))
                SelectCurInstrName(0).Item("ClosePrice") = Init.MWArr(CurMWArrId).ClosePrice / Init.SeriesArr(CurMWArrId).PriceDenom
            End If

            ' Deviation, high and low are refreshed only after at least one trade.
            If Init.MWArr(CurMWArrId).NoOfTrades > 0 Then
                LastValArr.Add("DeviationPerc", IIf(IsDBNull(SelectCurInstrName(0).Item("DeviationPerc")), 0, SelectCurInstrName(0).Item("DeviationPerc")))
                If Init.MWArr(CurMWArrId).ClosePrice <> 0 Then
                    ' Both prices are raw, so PriceDenom cancels out. LastTradePrice 10500 and
                    ' ClosePrice 10000 give (500 * 100) / 10000 = 5.00.
                    SelectCurInstrName(0).Item("DeviationPerc") = Math.Round(CDbl((Init.MWArr(CurMWArrId).LastTradePrice - Init.MWArr(CurMWArrId).ClosePrice) * 100) / Init.MWArr(CurMWArrId).ClosePrice, 2)
                Else
                    ' A zero close price would divide by zero, so the deviation is shown as 0
                    ' instead.
                    SelectCurInstrName(0).Item("DeviationPerc") = 0
                End If
                LastValArr.Add("HighPrice", IIf(IsDBNull(SelectCurInstrName(0).Item("HighPrice")), 0, SelectCurInstrName(0).Item("HighPrice")))
                SelectCurInstrName(0).Item("HighPrice") = Init.MWArr(CurMWArrId).HighPrice / Init.SeriesArr(CurMWArrId).PriceDenom
                LastValArr.Add("LowPrice", IIf(IsDBNull(SelectCurInstrName(0).Item("LowPrice")), 0, SelectCurInstrName(0).Item("LowPrice")))
                SelectCurInstrName(0).Item("LowPrice") = Init.MWArr(CurMWArrId).LowPrice / Init.SeriesArr(CurMWArrId).PriceDenom
            End If

            ' The flag is set when total volume differs from the volume the row showed. It gates
            ' the columns marked "Y" in the colour pass and is passed to UpdateSpreadColor.
            If Val(SelectCurInstrName(0).Item("VolTraded")) <> Init.MWArr(CurMWArrId).TotVol Then TouchLineChangeFlag = True
            LastValArr.Add("VolTraded", IIf(IsDBNull(SelectCurInstrName(0).Item("VolTraded")), 0, SelectCurInstrName(0).Item("VolTraded")))
            SelectCurInstrName(0).Item("VolTraded") = Init.MWArr(CurMWArrId).TotVol
            LastValArr.Add("ValTraded", IIf(IsDBNull(SelectCurInstrName(0).Item("ValTraded")), 0, SelectCurInstrName(0).Item("ValTraded")))
            ' TotValue is stored divided by 100.
            SelectCurInstrName(0).Item("ValTraded") = Init.MWArr(CurMWArrId).TotValue / 100
            If Init.MWArr(CurMWArrId).TotVol > 0 Then
                LastValArr.Add("AvgTrdPrice", IIf(IsDBNull(SelectCurInstrName(0).Item("AvgTrdPrice")), 0, SelectCurInstrName(0).Item("AvgTrdPrice")))
                ' Average price is TotValue / (TotVol * 100 * Multiplier), rounded to 2 places.
                ' For example 5,000,000 / (100 * 100 * 5) = 100.00. The TotVol > 0 guard avoids
                ' dividing by zero.
                SelectCurInstrName(0).Item("AvgTrdPrice") = Math.Round(CDec(Init.MWArr(CurMWArrId).TotValue) / CDec(Init.MWArr(CurMWArrId).TotVol * 100 * Init.MWArr(CurMWArrId).Multiplier), 2)
            End If
            ' Commits the row edits to the DataTable before the spread rows are read and changed.
            SelectCurInstrName(0).AcceptChanges()

            Start.MWRowUpdateCount = Start.MWRowUpdateCount + 1
            Dim SpreadSeriesArr() As Integer
            ' Lists the spread series that use this series as a leg. An empty result skips the
            ' whole spread block.
            SpreadSeriesArr = Utility.FindSpreadSeriesArr(Init.SeriesArr(CurMWArrId).SeriesId)

            If SpreadSeriesArr.GetLength(0) > 0 Then
                Dim SprSeriesTrinome, SprSeriesTrinomeRow As Integer
                ' The loop reuses CurMWArrId and CurTmpTableId for each spread row, so the
                ' instrument's own indexes are kept here and restored after the loop.
                SprSeriesTrinome = CurMWArrId : SprSeriesTrinomeRow = CurTmpTableId
                Dim SprBuyQty, SprSellQty As Integer
                Dim SprBuyPrice, SprSellPrice As Decimal

                ' The instrument's old quote values are copied out now. When EnableSpreadFlag is
                ' on, the loop replaces these keys with each spread row's old values.
                SprBuyQty = Val(LastValArr("BuyQty"))
                SprBuyPrice = Val(LastValArr("BuyPrice"))
                SprSellQty = Val(LastValArr("SellQty"))
                SprSellPrice = Val(LastValArr("SellPrice"))

                Dim TestPrice As Decimal = Val(LastValArr("LastTrdPrice"))

                For CurId As Integer = 0 To SpreadSeriesArr.GetLength(0) - 1

                    ' Each spread row adds its own BuySpread and SellSpread entries, so the
                    ' previous iteration's entries are dropped first.
                    LastValArr.Remove("BuySpread")

                    ' When spreads also fill the price and quantity columns, those keys are reused
                    ' for the spread row's old values.
                    If Init.EnableSpreadFlag Then
                        LastValArr.Remove("BuyPrice")
                        LastValArr.Remove("BuyQty")
                        LastValArr.Remove("SellPrice")
                        LastValArr.Remove("SellQty")
                        LastValArr.Remove("LastTrdPrice")
                    End If

                    LastValArr.Remove("SellSpread")

                    Dim BuyPrice, SellPrice As Integer
                    Dim BuyQty, SellQty As Integer
                    Dim LastTradePrice As Integer
                    Dim Leg2BuyPrice, Leg2SellPrice As Integer
                    Dim Leg2BuyQty, Leg2SellQty As Integer
                    Dim Leg2LastTradePrice As Integer

                    ' The first leg is the spread's near month and the second its far month.
                    Dim SprIdx As Integer = Utility.GetSpreadSeriesIndex(Init.SeriesArr(SpreadSeriesArr(CurId)).SeriesId)
                    ' Near-month leg values are read raw, before any PriceDenom scaling. The last
                    ' trade price counts as 0 when the leg has no trades.
                    CurMWArrId = Utility.FindSeriesId(Init.SpreadSeriesArr(SprIdx).NrMthSeriesId)
                    SellPrice = Init.MWArr(CurMWArrId).SellPrice
                    BuyPrice = Init.MWArr(CurMWArrId).BuyPrice
                    BuyQty = Init.MWArr(CurMWArrId).BuyQty
                    SellQty = Init.MWArr(CurMWArrId).SellQty
                    LastTradePrice = IIf(Init.MWArr(CurMWArrId).NoOfTrades > 0, Init.MWArr(CurMWArrId).LastTradePrice, 0)

                    ' Far-month leg values are read the same way.
                    CurMWArrId = Utility.FindSeriesId(Init.SpreadSeriesArr(SprIdx).FrMthSeriesId)
                    Leg2SellPrice = Init.MWArr(CurMWArrId).SellPrice
                    Leg2BuyPrice = Init.MWArr(CurMWArrId).BuyPrice
                    Leg2BuyQty = Init.MWArr(CurMWArrId).BuyQty
                    Leg2SellQty = Init.MWArr(CurMWArrId).SellQty
                    Leg2LastTradePrice = IIf(Init.MWArr(CurMWArrId).NoOfTrades > 0, Init.MWArr(CurMWArrId).LastTradePrice, 0)

                    ' From here on CurMWArrId and CurTmpTableId refer to the spread series itself,
                    ' so its own PriceDenom scales the spread.
                    CurMWArrId = Utility.FindSeriesId(Init.SeriesArr(SpreadSeriesArr(CurId)).SeriesId)
                    CurTmpTableId = FindSeriesIdRow(Init.SeriesArr(SpreadSeriesArr(CurId)).SeriesId)

                    SelectSprInstrName = tmpTable.Select("ContractId=" & Init.SeriesArr(SpreadSeriesArr(CurId)).SeriesId.ToString)

                    ' The stored spread text is bracketed, so the brackets are removed before the
                    ' old value is saved.
                    LastValArr.Add("SellSpread", IIf(IsDBNull(SelectSprInstrName(0).Item("SellSpread")), 0, RemoveBraces(SelectSprInstrName(0).Item("SellSpread"))))
                    If Init.EnableSpreadFlag Then
                        If IsDBNull(SelectSprInstrName(0).Item("SellPrice")) Then
                            LastValArr.Add("SellPrice", 0)
                        Else
                            LastValArr.Add("SellPrice", RemoveBraces(SelectSprInstrName(0).Item("SellPrice")))
                        End If
                        If IsDBNull(SelectSprInstrName(0).Item("SellQty")) Then
                            LastValArr.Add("SellQty", 0)
                        Else
                            LastValArr.Add("SellQty", RemoveBraces(SelectSprInstrName(0).Item("SellQty")))
                        End If
                    End If

                    ' Sell spread = far-leg sell price minus near-leg buy price, and both quotes
                    ' must be positive. For example (10250 - 10000) / 100 is shown as "[2.5000]".
                    ' The quantity is the smaller of the two legs' quantities.
                    If Leg2SellPrice > 0 And BuyPrice > 0 Then
                        SelectSprInstrName(0).Item("SellSpread") = "[" + Format((Leg2SellPrice - BuyPrice) / Init.SeriesArr(CurMWArrId).PriceDenom, "####0.0000") + "]"
                        If Init.EnableSpreadFlag Then
                            SelectSprInstrName(0).Item("SellPrice") = Format((Leg2SellPrice - BuyPrice) / Init.SeriesArr(CurMWArrId).PriceDenom, "####0.0000")
                            SelectSprInstrName(0).Item("SellQty") = Math.Min(Leg2SellQty, BuyQty)
                        End If
                    Else
                        ' If either leg quote is missing, the spread is cleared and, when enabled,
                        ' the price and quantity cells are blanked.
                        SelectSprInstrName(0).Item("SellSpread") = ""
                        If Init.EnableSpreadFlag Then
                            SelectSprInstrName(0).Item("SellPrice") = DBNull.Value
                            SelectSprInstrName(0).Item("SellQty") = DBNull.Value
                        End If
                    End If

                    ' The buy side saves its old values the same way as the sell side above.
                    LastValArr.Add("BuySpread", IIf(IsDBNull(SelectSprInstrName(0).Item("BuySpread")), 0, RemoveBraces(SelectSprInstrName(0).Item("BuySpread"))))
                    If Init.EnableSpreadFlag Then
                        If IsDBNull(SelectSprInstrName(0).Item("BuyPrice")) Then
                            LastValArr.Add("BuyPrice", 0)
                        Else
                            LastValArr.Add("BuyPrice", RemoveBraces(SelectSprInstrName(0).Item("BuyPrice")))
                        End If

                        If IsDBNull(SelectSprInstrName(0).Item("BuyPrice")) Then
                            LastValArr.Add("BuyQty", 0)
                        Else
                            LastValArr.Add("BuyQty", RemoveBraces(SelectSprInstrName(0).Item("BuyQty")))
                        End If
                    End If

                    ' Buy spread = far-leg buy price minus near-leg sell price, with both quotes
                    ' required to be positive.
                    If Leg2BuyPrice > 0 And SellPrice > 0 Then
                        SelectSprInstrName(0).Item("BuySpread") = "[" + Format((Leg2BuyPrice - SellPrice) / Init.SeriesArr(CurMWArrId).PriceDenom, "####0.0000") + "]"
                        If Init.EnableSpreadFlag Then
                            SelectSprInstrName(0).Item("BuyPrice") = Format((Leg2BuyPrice - SellPrice) / Init.SeriesArr(CurMWArrId).PriceDenom, "####0.0000")
                            SelectSprInstrName(0).Item("BuyQty") = Math.Min(Leg2BuyQty, SellQty)
                        End If
                    Else
                        SelectSprInstrName(0).Item("BuySpread") = ""
                        If Init.EnableSpreadFlag Then
                            SelectSprInstrName(0).Item("BuyPrice") = DBNull.Value
                            SelectSprInstrName(0).Item("BuyQty") = DBNull.Value
                        End If
                    End If

                    ' Commits the spread row before its cells are coloured.
                    SelectSprInstrName(0).AcceptChanges()

                    ' Values 4 and 7 are passed on every iteration; 5, 6, 8, 9 and 10 only when
                    ' EnableSpreadFlag is on.
                    UpdateSpreadColor(SelectSprInstrName, CurMWArrId, CurTmpTableId, TouchLineChangeFlag, 4)
                    If Init.EnableSpreadFlag Then
                        UpdateSpreadColor(SelectSprInstrName, CurMWArrId, CurTmpTableId, TouchLineChangeFlag, 6)
                        UpdateSpreadColor(SelectSprInstrName, CurMWArrId, CurTmpTableId, TouchLineChangeFlag, 5)
                    End If

                    UpdateSpreadColor(SelectSprInstrName, CurMWArrId, CurTmpTableId, TouchLineChangeFlag, 7)
                    If Init.EnableSpreadFlag Then
                        UpdateSpreadColor(SelectSprInstrName, CurMWArrId, CurTmpTableId, TouchLineChangeFlag, 8)
                        UpdateSpreadColor(SelectSprInstrName, CurMWArrId, CurTmpTableId, TouchLineChangeFlag, 9)
                        UpdateSpreadColor(SelectSprInstrName, CurMWArrId, CurTmpTableId, TouchLineChangeFlag, 10)
                    End If

                Next

                ' Puts back the instrument's own old quote values, so the colour pass below
                ' compares the instrument row with itself, not with the last spread row.
                LastValArr.Remove("BuyPrice")
                LastValArr.Remove("BuyQty")
                LastValArr.Remove("SellPrice")
                LastValArr.Remove("SellQty")
                LastValArr.Remove("LastTrdPrice")
                LastValArr.Add("BuyPrice", SprBuyPrice)
                LastValArr.Add("BuyQty", SprBuyQty)
                LastValArr.Add("SellPrice", SprSellPrice)
                LastValArr.Add("SellQty", SprSellQty)
                LastValArr.Add("LastTrdPrice", TestPrice)

                ' Restores the instrument's indexes that were saved before the loop.
                CurMWArrId = SprSeriesTrinome
                CurTmpTableId = SprSeriesTrinomeRow
            End If

            ' When TouchLineActFlag is set, the updated row is made visible.
            If TouchLineActFlag = True Then
                MainGrid.ActiveSheet.Rows(CurTmpTableId).Visible = True
            End If
            ' Each ColorArr entry is comma-separated and lines up with the MWColArr entry at the
            ' same index. Field 0 is the column whose value is tested, field 1 the value it is
            ' compared with, fields 5-7 and 14-16 the RGB fore and back colours for a higher
            ' value, fields 8-10 and 17-19 the colours for a lower value, and field 21 "Y" means
            ' recolour only when volume changed. An empty field 0 leaves the column untouched.
            For I = 0 To Init.MWColArr.Length - 1
                ColorsplitArr = ColorArr(I).Split(CChar(","))
                If Not String.IsNullOrEmpty(ColorsplitArr(0).Trim()) Then
                    ' If either value is DBNull, the cell's colours are reset instead.
                    If Not ((SelectCurInstrName(0).Item(ColorsplitArr(0))).GetType.Equals(Type.GetType("System.DBNull")) Or (SelectCurInstrName(0).Item(ColorsplitArr(1))).GetType.Equals(Type.GetType("System.DBNull"))) Then
                        ' When both fields name the same column, the new value is compared with
                        ' its saved old value (tick direction). Otherwise two columns of the
                        ' current row are compared.
                        If ColorsplitArr(0).Equals(ColorsplitArr(1)) Then
                            If ColorsplitArr(21) = "N" Or CBool(ColorsplitArr(21) = "Y" And TouchLineChangeFlag) Then
                                ' A zero value resets the cell to its default colours.
                                If Val(SelectCurInstrName(0).Item(ColorsplitArr(0))) = 0 Then
                                    MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).ResetForeColor()
                                    MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).ResetBackColor()
                                Else
                                    ' For example, BuyPrice 101.5 against a saved 101.0 gets the
                                    ' "higher" colours from fields 5-7 and 14-16.
                                    If Val(SelectCurInstrName(0).Item(ColorsplitArr(0))) > Val(LastValArr(ColorsplitArr(1))) Then
                                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).ForeColor = Color.FromArgb(CInt(Val(ColorsplitArr(5))), CInt(Val(ColorsplitArr(6))), CInt(Val(ColorsplitArr(7))))
                                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).BackColor = Color.FromArgb(CInt(Val(ColorsplitArr(14))), CInt(Val(ColorsplitArr(15))), CInt(Val(ColorsplitArr(16))))
                                    ElseIf (Val(SelectCurInstrName(0).Item(ColorsplitArr(0))) < Val(LastValArr(ColorsplitArr(1)))) Then
                                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).ForeColor = Color.FromArgb(CInt(Val(ColorsplitArr(8))), CInt(Val(ColorsplitArr(9))), CInt(Val(ColorsplitArr(10))))
                                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).BackColor = Color.FromArgb(CInt(Val(ColorsplitArr(17))), CInt(Val(ColorsplitArr(18))), CInt(Val(ColorsplitArr(19))))
                                    Else
                                        ' An unchanged value falls back to row striping. Row 4
                                        ' gives 4/2 = 2 = CInt(2), so it is even. Row 5 gives 2.5
                                        ' against CInt(2.5) = 2, so it is odd.
                                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).ForeColor = IIf(CurTmpTableId / 2 = CInt(CurTmpTableId / 2), GridDefFG_EVEN, GridDefFG_ODD)
                                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).BackColor = IIf(CurTmpTableId / 2 = CInt(CurTmpTableId / 2), GridDefBG_EVEN, GridDefBG_ODD)
                                    End If
                                End If
                            End If
                        Else
                            ' This branch follows the same rules, but compares against the field-1
                            ' column of the current row instead of a saved value.
                            If ColorsplitArr(21) = "N" Or CBool(ColorsplitArr(21) = "Y" And TouchLineChangeFlag) Then
                                If Val(SelectCurInstrName(0).Item(ColorsplitArr(0))) = 0 Then
                                    MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).ResetForeColor()
                                    MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).ResetBackColor()
                                Else
                                    ' Higher than the comparison column gets the "higher" colours,
                                    ' lower gets the "lower" colours, and equal gets the stripe
                                    ' defaults.
                                    If Val(SelectCurInstrName(0).Item(ColorsplitArr(0))) > Val(SelectCurInstrName(0).Item(ColorsplitArr(1))) Then
                                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).ForeColor = Color.FromArgb(CInt(Val(ColorsplitArr(5))), CInt(Val(ColorsplitArr(6))), CInt(Val(ColorsplitArr(7))))
                                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).BackColor = Color.FromArgb(CInt(Val(ColorsplitArr(14))), CInt(Val(ColorsplitArr(15))), CInt(Val(ColorsplitArr(16))))

                                    ElseIf (Val(SelectCurInstrName(0).Item(ColorsplitArr(0))) < Val(SelectCurInstrName(0).Item(ColorsplitArr(1)))) Then
                                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).ForeColor = Color.FromArgb(CInt(Val(ColorsplitArr(8))), CInt(Val(ColorsplitArr(9))), CInt(Val(ColorsplitArr(10))))
                                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).BackColor = Color.FromArgb(CInt(Val(ColorsplitArr(17))), CInt(Val(ColorsplitArr(18))), CInt(Val(ColorsplitArr(19))))
                                    Else
                                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).ForeColor = IIf(CurTmpTableId / 2 = CInt(CurTmpTableId / 2), GridDefFG_EVEN, GridDefFG_ODD)
                                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).BackColor = IIf(CurTmpTableId / 2 = CInt(CurTmpTableId / 2), GridDefBG_EVEN, GridDefBG_ODD)
                                    End If
                                End If
                            End If
                        End If
                    Else
                        ' Reached when either compared value is DBNull, so the cell shows no stale
                        ' highlight.
                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).ResetForeColor()
                        MainGrid.ActiveSheet.Cells(CurTmpTableId, MainGrid.ActiveSheet.Columns(Init.MWColArr(I).ColName).Index).ResetBackColor()
                    End If
                End If
            Next I
        End If
        ' Callers always get True, whether or not the series was found.
        Return True
    End Function

    ''' <summary>
    ''' Removes every '[' and ']' wherever it appears, so "[2.5000]" becomes "2.5000". Callers check
    ''' for DBNull before calling.
    ''' </summary>
    Private Function RemoveBraces(ByVal PassStr As String) As String
        RemoveBraces = PassStr
        RemoveBraces = RemoveBraces.Replace("[", "")
        RemoveBraces = RemoveBraces.Replace("]", "")
    End Function


End Class
