''' <summary>
''' Product Master: the products the download holds (ProdArr, from product.mas; slot 0 is empty), as
''' Contract Master shows SeriesArr, with the tick size in rupees.
''' </summary>
Public Class frmQR_ProductMaster

    Protected Overrides Sub DefineColumns()
        AddColumn("AssetCode", "Underlying Symbol", GetType(String), 100)
        AddColumn("ProductCode", "Product Symbol", GetType(String), 150)
        AddColumn("ISIN", "ISIN", GetType(String), 100)
        AddColumn("TickSize", "Tick Size", GetType(Decimal), 80)
        AddColumn("PQFactor", "Price Quotation Factor", GetType(String), 130)
        AddColumn("TradingUnit", "Trading Unit", GetType(String), 90)
        AddColumn("BlockingPerc", "Blocking %", GetType(Decimal), 80)
        AddColumn("ProdId", "Product Id", GetType(Integer), 0)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim PriceDenom As Integer
        tmpTable.Rows.Clear()
        For i As Integer = 1 To UBound(Init.ProdArr)
            ' The tick size arrives in paise; shown in rupees, by the price denominator of the product's contracts.
            PriceDenom = Init.SeriesArr.Where(Function(S) S.ProdArrIdx = i).Select(Function(S) S.PriceDenom).DefaultIfEmpty(100).Max()
            With Init.ProdArr(i)
                tmpTable.Rows.Add(.AssetCode, .ProdCode, .ISIN, .TickSize / PriceDenom, .PQFactStr, .TreadingUnit, .BlockingPerc, .ProdId)
            End With
        Next
    End Sub

End Class
