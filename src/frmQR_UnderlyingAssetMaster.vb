''' <summary>
''' Underlying Asset Master: the underlyings the download holds (UnderlyingArr, from underlying.mas)
''' with the number of their products in ProdArr.
''' </summary>
Public Class frmQR_UnderlyingAssetMaster

    Protected Overrides Sub DefineColumns()
        AddColumn("AssetCode", "Underlying Symbol", GetType(String), 150)
        AddColumn("ULId", "Underlying Id", GetType(Integer), 100)
        AddColumn("Products", "No. of Products", GetType(Integer), 100)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim Cnt As Integer
        tmpTable.Rows.Clear()
        For i As Integer = 0 To UBound(Init.UnderlyingArr)
            Cnt = 0
            For j As Integer = 1 To UBound(Init.ProdArr)
                If Init.ProdArr(j).AssetId = Init.UnderlyingArr(i).ULId Then Cnt += 1
            Next
            tmpTable.Rows.Add(Init.UnderlyingArr(i).AssetCode, Init.UnderlyingArr(i).ULId, Cnt)
        Next
    End Sub

End Class
