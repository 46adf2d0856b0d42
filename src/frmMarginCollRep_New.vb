''' <summary>
''' Margin Utilization / MTM: the clientwise positions and MTM of Clientwise Position (3071), with
''' the margin each open position blocks: open quantity x last traded price x the product's
''' blocking % (ProdArr).
''' </summary>
Public Class frmMarginCollRep_New

    Protected Overrides Sub DefineColumns()
        MyBase.DefineColumns()
        AddColumn("BlockingPerc", "Blocking %", GetType(Decimal), 70)
        AddColumn("Margin", "Margin", GetType(Decimal), 100)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim Idx As Integer
        MyBase.FillGridData(ReplyArr)
        For Each Pos As DataRow In tmpTable.Rows
            Idx = Utility.FindSeriesId(Pos("SeriesId"))
            Pos("BlockingPerc") = IIf(Idx < 0, 0, Init.ProdArr(Init.SeriesArr(Idx).ProdArrIdx).BlockingPerc)
            Pos("Margin") = Math.Round(Math.Abs(Pos("NetQty")) * Pos("LTP") * Pos("BlockingPerc") / 100, 2)
        Next
    End Sub

End Class
