''' <summary>
''' Asset View: the underlying assets the program holds in AssetViewArr (slot 0 is empty), filled by
''' the asset details download (DL_AssetDet, run on each refresh) and the 1714/1716 broadcasts
''' (UpdateAssetViewArr).
''' Values and percentages arrive raw (x 100).
''' </summary>
Public Class frmAssetView

    Protected Overrides Sub DefineColumns()
        AddColumn("AssetCode", "Underlying Symbol", GetType(String), 110)
        AddColumn("AssetValue", "Underlying Value", GetType(Decimal), 110)
        AddColumn("CurrVaRPerc", "Current VaR %", GetType(Decimal), 95)
        AddColumn("DayHighVaRPerc", "Day High VaR %", GetType(Decimal), 95)
        AddColumn("DayLowVaRPerc", "Day Low VaR %", GetType(Decimal), 95)
        AddColumn("DayVol", "Daily Volatility", GetType(Decimal), 95)
        AddColumn("AnnVol", "Annual Volatility", GetType(Decimal), 95)
        AddColumn("AppliedIMPerc", "Applied IM %", GetType(Decimal), 90)
        AddColumn("ORIMPerc", "OR IM %", GetType(Decimal), 80)
        AddColumn("AssetId", "Asset Id", GetType(Integer), 0)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim DLForm As New frmDownload
        DLForm.DL_AssetDet()
        DLForm.Dispose()
        tmpTable.Rows.Clear()
        If Init.AssetViewArr Is Nothing Then Exit Sub
        For i As Integer = 1 To UBound(Init.AssetViewArr)
            With Init.AssetViewArr(i)
                tmpTable.Rows.Add(.AssetCode, .AssetValue / 100, .CurrVaRPerc / 100, .DayHighVaRPerc / 100, .DayLowVaRPerc / 100, _
                    .DayVol / 100, .AnnVol / 100, .AppliedIMPerc / 100, .ORIMPerc / 100, .AssetId)
            End With
        Next
    End Sub

End Class
