''' <summary>
''' TM's Trades: the trades the program keeps (TradeFileName, written by the download and by each
''' 7504 trade: series|trade no|qty|raw price|0|order id|time|time|counterparty|...|B/S|..|date).
''' </summary>
Public Class frmQR_TMTrades

    Protected Overrides Sub DefineColumns()
        AddColumn("SeriesCode", "Contract Symbol", GetType(String), 110)
        AddColumn("BuySell", "Buy/Sell", GetType(String), 60)
        AddColumn("Qty", "Quantity", GetType(Integer), 70)
        AddColumn("Price", "Price", GetType(Decimal), 80)
        AddColumn("Value", "Value", GetType(Decimal), 100)
        AddColumn("TradeNo", "Trade No", GetType(String), 120)
        AddColumn("OrderId", "Order Id", GetType(String), 160)
        AddColumn("CounterParty", "Counter Party", GetType(String), 100)
        AddColumn("TradeTime", "Trade Time", GetType(String), 80)
        AddColumn("TradeDate", "Trade Date", GetType(String), 80)
        AddColumn("SeriesId", "ContractID", GetType(Integer), 0)
    End Sub

    ''' <summary>
    ''' The book is read from TradeFileName; ReplyArr is not used.
    ''' </summary>
    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        tmpTable.Rows.Clear()
        For Each Fld As String() In ReadBook(Init.TradeFileName)
            ' Fifteen fields are needed to reach Fld(14), the date. The value is qty times raw
            ' price / 100, so 10 at 12345 gives 1234.50. Buy/sell is field 11, the counterparty
            ' field 8 and the time field 6.
            If Fld.Length > 14 Then tmpTable.Rows.Add(Utility.GetSeriesCode(Val(Fld(0))).Trim, Fld(11), Val(Fld(2)), Val(Fld(3)) / 100, Val(Fld(2)) * Val(Fld(3)) / 100, Fld(1).Trim, Fld(5).Trim, Fld(8).Trim, Fld(6), Fld(14).Trim, Val(Fld(0)))
        Next
    End Sub

End Class
