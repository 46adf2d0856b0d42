''' <summary>
''' Product Master: the products the download holds (ProdArr, from product.mas; slot 0 is empty), as
''' Contract Master shows SeriesArr.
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
        tmpTable.Rows.Clear()
        For i As Integer = 1 To UBound(Init.ProdArr)
            With Init.ProdArr(i)
                tmpTable.Rows.Add(.AssetCode, .ProdCode, .ISIN, .TickSize, .PQFactStr, .TreadingUnit, .BlockingPerc, .ProdId)
            End With
        Next
    End Sub

End Class
