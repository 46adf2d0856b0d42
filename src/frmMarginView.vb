''' <summary>
''' Margin View: for every contract the program holds (SeriesArr, slot 0 empty) the margin blocked
''' per unit and per market lot at its last traded price (MWArr; the close price before the first
''' trade) and its product's blocking % (ProdArr).
''' </summary>
Public Class frmMarginView

    Protected Overrides Sub DefineColumns()
        AddColumn("SeriesCode", "Contract Symbol", GetType(String), 110)
        AddColumn("ProdCode", "Product Symbol", GetType(String), 110)
        AddColumn("Price", "Price (LTP / Close)", GetType(Decimal), 110)
        AddColumn("MarketLot", "Market Lot", GetType(Integer), 70)
        AddColumn("BlockingPerc", "Blocking %", GetType(Decimal), 70)
        AddColumn("MarginUnit", "Margin / Unit", GetType(Decimal), 100)
        AddColumn("MarginLot", "Margin / Lot", GetType(Decimal), 100)
        AddColumn("SeriesId", "ContractID", GetType(Integer), 0)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim Price, Perc As Decimal
        tmpTable.Rows.Clear()
        For i As Integer = 1 To UBound(Init.SeriesArr)
            With Init.SeriesArr(i)
                Price = IIf(Init.MWArr(i).LastTradePrice <> 0, Init.MWArr(i).LastTradePrice, Init.MWArr(i).ClosePrice) / IIf(.PriceDenom = 0, 1, .PriceDenom)
                Perc = Init.ProdArr(.ProdArrIdx).BlockingPerc
                tmpTable.Rows.Add(.SeriesCode.Trim, .ProdCode.Trim, Price, .MarketLot, Perc, Math.Round(Price * Perc / 100, 2), Math.Round(Price * Perc / 100 * .MarketLot, 2), .SeriesId)
            End With
        Next
    End Sub

End Class
