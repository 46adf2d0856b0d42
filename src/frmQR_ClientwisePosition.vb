''' <summary>
''' Clientwise Position: the member's trades (asked with 3071; the reply 3571 has the rows of
''' Member's Trades, 3554) summed per client and contract, valued at the last traded price of MWArr.
''' </summary>
Public Class frmQR_ClientwisePosition

    Protected Overrides Sub DefineColumns()
        PacketRequestId = 3071
        PacketReplyId = 3571
        AddColumn("ClientCd", "Client Code", GetType(String), 100)
        AddColumn("SeriesCode", "Contract Symbol", GetType(String), 110)
        AddColumn("BuyQty", "Buy Qty", GetType(Integer), 70)
        AddColumn("BuyAvg", "Buy Avg. Price", GetType(Decimal), 90)
        AddColumn("SellQty", "Sell Qty", GetType(Integer), 70)
        AddColumn("SellAvg", "Sell Avg. Price", GetType(Decimal), 90)
        AddColumn("NetQty", "Net Qty", GetType(Integer), 70)
        AddColumn("LTP", "Last Traded Price", GetType(Decimal), 100)
        AddColumn("MTM", "MTM", GetType(Decimal), 100)
        AddColumn("BuyVal", "Buy Value", GetType(Decimal), 0)
        AddColumn("SellVal", "Sell Value", GetType(Decimal), 0)
        AddColumn("SeriesId", "ContractID", GetType(Integer), 0)
    End Sub

    ''' <summary>Last traded price of a contract in MWArr (raw / PriceDenom); 0 if it is not there.</summary>
    Friend Shared Function LastPrice(ByVal SeriesId As Integer) As Decimal
        Dim Idx As Integer = Utility.FindSeriesId(SeriesId)
        If Idx < 0 Then Return 0
        Return Init.MWArr(Idx).LastTradePrice / IIf(Init.SeriesArr(Idx).PriceDenom = 0, 1, Init.SeriesArr(Idx).PriceDenom)
    End Function

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim Pos As DataRow
        tmpTable.Rows.Clear()
        tmpTable.PrimaryKey = New DataColumn() {tmpTable.Columns("ClientCd"), tmpTable.Columns("SeriesId")}
        For Each Trd As frmQR_MemberTrades.tQueryTrade In frmQR_MemberTrades.GetQueryTrades(ReplyArr)
            Pos = tmpTable.Rows.Find(New Object() {Trd.ClientCd, Trd.SeriesId})
            If Pos Is Nothing Then Pos = tmpTable.Rows.Add(Trd.ClientCd, Utility.GetSeriesCode(Trd.SeriesId).Trim, 0, 0, 0, 0, 0, 0, 0, 0, 0, Trd.SeriesId)
            If Trd.BuySell = "B" Then
                Pos("BuyQty") += Trd.Qty
                Pos("BuyVal") += Trd.Qty * Trd.Price
            Else
                Pos("SellQty") += Trd.Qty
                Pos("SellVal") += Trd.Qty * Trd.Price
            End If
        Next
        For Each Pos In tmpTable.Rows
            Pos("LTP") = LastPrice(Pos("SeriesId"))
            If Pos("BuyQty") > 0 Then Pos("BuyAvg") = Math.Round(Pos("BuyVal") / Pos("BuyQty"), 2)
            If Pos("SellQty") > 0 Then Pos("SellAvg") = Math.Round(Pos("SellVal") / Pos("SellQty"), 2)
            Pos("NetQty") = Pos("BuyQty") - Pos("SellQty")
            ' Realised plus open: what was sold less what was bought, the open quantity at the LTP.
            Pos("MTM") = Pos("SellVal") - Pos("BuyVal") + Pos("NetQty") * Pos("LTP")
        Next
    End Sub

End Class
