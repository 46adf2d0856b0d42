''' <summary>
''' Margin View: for every contract the program holds (SeriesArr, slot 0 empty) the margin blocked
''' per unit and per market lot at its last traded price (MWArr) and its product's blocking %
''' (ProdArr).
''' </summary>
Public Class frmMarginView

    Protected Overrides Sub DefineColumns()
        AddColumn("SeriesCode", "Contract Symbol", GetType(String), 110)
        AddColumn("ProdCode", "Product Symbol", GetType(String), 110)
        AddColumn("LTP", "Last Traded Price", GetType(Decimal), 100)
        AddColumn("MarketLot", "Market Lot", GetType(Integer), 70)
        AddColumn("BlockingPerc", "Blocking %", GetType(Decimal), 70)
        AddColumn("MarginUnit", "Margin / Unit", GetType(Decimal), 100)
        AddColumn("MarginLot", "Margin / Lot", GetType(Decimal), 100)
        AddColumn("SeriesId", "ContractID", GetType(Integer), 0)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim LTP, Perc As Decimal
        tmpTable.Rows.Clear()
        For i As Integer = 1 To UBound(Init.SeriesArr)
            With Init.SeriesArr(i)
                LTP = frmQR_ClientwisePosition.LastPrice(.SeriesId)
                Perc = Init.ProdArr(.ProdArrIdx).BlockingPerc
                tmpTable.Rows.Add(.SeriesCode.Trim, .ProdCode.Trim, LTP, .MarketLot, Perc, Math.Round(LTP * Perc / 100, 2), Math.Round(LTP * Perc / 100 * .MarketLot, 2), .SeriesId)
            End With
        Next
    End Sub

End Class
