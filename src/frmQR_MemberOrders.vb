''' <summary>
''' TM's Pending Orders: the pending orders the program keeps (PendOrdFileName and, for stop-loss
''' orders, PendStockLSFileName; the columns as frmPendingOrders reads them).
''' </summary>
Public Class frmQR_MemberOrders

    Protected Overrides Sub DefineColumns()
        AddColumn("SeriesCode", "Contract Symbol", GetType(String), 110)
        AddColumn("BuySell", "Buy/Sell", GetType(String), 60)
        AddColumn("OrderType", "Order Type", GetType(String), 70)
        AddColumn("TotQty", "Total Qty", GetType(Integer), 70)
        AddColumn("PendQty", "Pending Qty", GetType(Integer), 80)
        AddColumn("Price", "Price", GetType(Decimal), 80)
        AddColumn("TrigPrice", "Trigger Price", GetType(Decimal), 80)
        AddColumn("Retention", "Retention", GetType(String), 70)
        AddColumn("Days", "Days", GetType(Integer), 50)
        AddColumn("ClientCode", "Client Code", GetType(String), 100)
        AddColumn("ClientType", "Client Type", GetType(String), 70)
        AddColumn("OrderId", "Order Id", GetType(String), 160)
        AddColumn("OrderTime", "Order Time", GetType(String), 80)
        AddColumn("SeriesId", "ContractID", GetType(Integer), 0)
    End Sub

    ''' <summary>
    ''' Both books are read from local files; ReplyArr is not used.
    ''' </summary>
    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        tmpTable.Rows.Clear()
        For Each Fld As String() In ReadBook(Init.PendOrdFileName)
            ' A line needs at least 14 fields so that Fld(13) exists. Field 6 "P" means Market,
            ' and anything else means Limit. The price is raw / 100, so 12345 shows 123.45.
            ' Regular orders have no trigger price, so it shows 0.
            If Fld.Length > 13 Then tmpTable.Rows.Add(Utility.GetSeriesCode(Val(Fld(0))).Trim, Fld(5), IIf(Fld(6) = "P", "Market", "Limit"), Val(Fld(1)), Val(Fld(2)), Val(Fld(3)) / 100, 0, Fld(8), Val(Fld(4)), Fld(9), Fld(10), Fld(7), Fld(13), Val(Fld(0)))
        Next
        For Each Fld As String() In ReadBook(Init.PendStockLSFileName)
            ' The stop-loss file has its own layout: trigger at field 4, retention 5, days 6,
            ' buy/sell 8, client type 9, order id 11 and client 12. Its order type is always "SL".
            If Fld.Length > 13 Then tmpTable.Rows.Add(Utility.GetSeriesCode(Val(Fld(0))).Trim, Fld(8), "SL", Val(Fld(1)), Val(Fld(2)), Val(Fld(3)) / 100, Val(Fld(4)) / 100, Fld(5), Val(Fld(6)), Fld(12), Fld(9), Fld(11), Fld(13), Val(Fld(0)))
        Next
    End Sub

End Class
