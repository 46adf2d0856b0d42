''' <summary>
''' Market Summary: the day's market data of every contract (MWArr, which mirrors SeriesArr from
''' slot 1, kept current by the 7003 broadcasts). Prices are raw / PriceDenom, value raw / 100.
''' </summary>
Public Class frmQR_MarketSummary

    Protected Overrides Sub DefineColumns()
        AddColumn("SeriesCode", "Contract Symbol", GetType(String), 120)
        AddColumn("ProductCode", "Product Symbol", GetType(String), 120)
        AddColumn("OpenPrice", "Open", GetType(Decimal), 80)
        AddColumn("HighPrice", "High", GetType(Decimal), 80)
        AddColumn("LowPrice", "Low", GetType(Decimal), 80)
        AddColumn("LastPrice", "Last Traded Price", GetType(Decimal), 100)
        AddColumn("ClosePrice", "Prev. Close", GetType(Decimal), 80)
        AddColumn("ChangePerc", "% Change", GetType(Decimal), 70)
        AddColumn("Trades", "No. of Trades", GetType(Integer), 80)
        AddColumn("Volume", "Volume", GetType(Integer), 80)
        AddColumn("Value", "Value", GetType(Decimal), 110)
        AddColumn("SeriesId", "ContractID", GetType(Integer), 0)
    End Sub

    ''' <summary>
    ''' The rows come from the in-memory MWArr alone; ReplyArr is not read.
    ''' </summary>
    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim Denom As Integer
        tmpTable.Rows.Clear()
        ' The same index i picks the contract's PriceDenom from SeriesArr, so both arrays must
        ' stay in step.
        For i As Integer = 1 To UBound(Init.MWArr)
            With Init.MWArr(i)
                ' A zero denominator is treated as 1, so the divisions below never divide by zero.
                Denom = IIf(Init.SeriesArr(i).PriceDenom = 0, 1, Init.SeriesArr(i).PriceDenom)
                ' The change is taken on raw prices, where the denominator cancels: a close of
                ' 10000 and a last of 10250 give 2.5. A zero close or a zero last shows 0. Value
                ' is always raw / 100, whatever the denominator.
                tmpTable.Rows.Add(.SeriesCode, .ProdCode, .OpenPrice / Denom, .HighPrice / Denom, .LowPrice / Denom, .LastTradePrice / Denom, .ClosePrice / Denom, _
                                  IIf(.ClosePrice = 0 Or .LastTradePrice = 0, 0, Math.Round((.LastTradePrice - .ClosePrice) * 100 / .ClosePrice, 2)), .NoOfTrades, .TotVol, .TotValue / 100, .SeriesId)
            End With
        Next
    End Sub

End Class
