''' <summary>
''' Member Turnover: the member's trades (Member's Trades, 3054 → 3554) summed per trader: bought,
''' sold and their total value.
''' </summary>
Public Class frmMemberTurnOver

    ''' <summary>
    ''' Setting both packet ids makes the base form send request 3054 and pass the 3554 reply to
    ''' FillGridData, and the column order set here is the value order Rows.Add uses below.
    ''' </summary>
    Protected Overrides Sub DefineColumns()
        PacketRequestId = 3054
        PacketReplyId = 3554
        AddColumn("TraderCd", "Trader Code", GetType(String), 90)
        AddColumn("Trades", "No. of Trades", GetType(Integer), 80)
        AddColumn("BuyQty", "Buy Qty", GetType(Integer), 80)
        AddColumn("BuyVal", "Buy Value", GetType(Decimal), 110)
        AddColumn("SellQty", "Sell Qty", GetType(Integer), 80)
        AddColumn("SellVal", "Sell Value", GetType(Decimal), 110)
        AddColumn("TurnOver", "Turnover", GetType(Decimal), 120)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim Row As DataRow
        tmpTable.Rows.Clear()
        ' The key on TraderCd lets Rows.Find locate a trader's existing row, so each trader keeps
        ' exactly one row.
        tmpTable.PrimaryKey = New DataColumn() {tmpTable.Columns("TraderCd")}
        For Each Trd As frmQR_MemberTrades.tQueryTrade In frmQR_MemberTrades.GetQueryTrades(ReplyArr)
            Row = tmpTable.Rows.Find(Trd.TraderCd)
            ' A trader seen for the first time starts with all counters at zero.
            If Row Is Nothing Then Row = tmpTable.Rows.Add(Trd.TraderCd, 0, 0, 0, 0, 0, 0)
            Row("Trades") += 1
            ' Any side other than "B" is counted as a sell.
            If Trd.BuySell = "B" Then
                Row("BuyQty") += Trd.Qty
                Row("BuyVal") += Trd.Qty * Trd.Price
            Else
                Row("SellQty") += Trd.Qty
                Row("SellVal") += Trd.Qty * Trd.Price
            End If
            ' Recomputed after every trade, so a trader buying 10 at 5 (50) and selling 4 at 5
            ' (20) shows 70.
            Row("TurnOver") = Row("BuyVal") + Row("SellVal")
        Next
    End Sub

End Class
