''' <summary>
''' Clientwise Margin: the member's trades (3071/3571, the rows of Member's Trades) summed per
''' client; the margin is the open quantity of each contract at its last traded price times its
''' product's blocking %.
''' </summary>
Public Class frmQR_ClientwiseMargin

    ''' <summary>
    ''' The same request and reply as Clientwise Position, so both windows read one trade reply
    ''' through GetQueryTrades and differ only in how they sum it.
    ''' </summary>
    Protected Overrides Sub DefineColumns()
        PacketRequestId = 3071
        PacketReplyId = 3571
        AddColumn("ClientCd", "Client Code", GetType(String), 100)
        AddColumn("BuyVal", "Buy Value", GetType(Decimal), 110)
        AddColumn("SellVal", "Sell Value", GetType(Decimal), 110)
        AddColumn("OpenVal", "Open Value", GetType(Decimal), 110)
        AddColumn("Margin", "Margin", GetType(Decimal), 110)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim NetQty As New Dictionary(Of String, Integer)
        Dim Row As DataRow
        Dim Fld() As String
        Dim OpenVal As Decimal
        Dim Idx As Integer
        tmpTable.Rows.Clear()
        ' The client code is set as the key before any row is added, so Rows.Find in both loops
        ' gives one row per client.
        tmpTable.PrimaryKey = New DataColumn() {tmpTable.Columns("ClientCd")}
        For Each Trd As frmQR_MemberTrades.tQueryTrade In frmQR_MemberTrades.GetQueryTrades(ReplyArr)
            Row = tmpTable.Rows.Find(Trd.ClientCd)
            ' A new client starts at zero in all four money columns, so the += steps below always
            ' have a number to add to.
            If Row Is Nothing Then Row = tmpTable.Rows.Add(Trd.ClientCd, 0, 0, 0, 0)
            Row(IIf(Trd.BuySell = "B", "BuyVal", "SellVal")) += Trd.Qty * Trd.Price
            ' Net quantity is kept per client and contract under the key "client|series"; for
            ' example, client C buying 10 and selling 4 of series 5 leaves 6 under "C|5".
            If Not NetQty.ContainsKey(Trd.ClientCd & "|" & Trd.SeriesId) Then NetQty.Add(Trd.ClientCd & "|" & Trd.SeriesId, 0)
            NetQty(Trd.ClientCd & "|" & Trd.SeriesId) += IIf(Trd.BuySell = "B", Trd.Qty, -Trd.Qty)
        Next
        For Each Net As KeyValuePair(Of String, Integer) In NetQty
            Fld = Net.Key.Split("|"c)
            Row = tmpTable.Rows.Find(Fld(0))
            ' The absolute value makes short and long positions both carry value: net -6 at an LTP
            ' of 250 gives 1500. A contract that LastPrice cannot find adds 0.
            OpenVal = Math.Abs(Net.Value) * frmQR_ClientwisePosition.LastPrice(Val(Fld(1)))
            Row("OpenVal") += OpenVal
            Idx = Utility.FindSeriesArrIndex(Val(Fld(1)))
            ' Only contracts found in SeriesArr add margin. It is rounded per contract before
            ' summing: 1500 at a blocking of 10% adds 150.00.
            If Idx >= 0 Then Row("Margin") += Math.Round(OpenVal * Init.ProdArr(Init.SeriesArr(Idx).ProdArrIdx).BlockingPerc / 100, 2)
        Next
    End Sub

End Class
