''' <summary>
''' Spot Price Window: the spot prices of SpotPriceArr, loaded from SPOTPRICE.TXT when the program
''' holds none yet (the spot download writes that file). Prices are already in rupees.
''' </summary>
Public Class frmSpotPriceWindow

    Protected Overrides Sub DefineColumns()
        AddColumn("AssetName", "Asset", GetType(String), 110)
        AddColumn("Location", "Location", GetType(String), 200)
        AddColumn("Price", "Spot Price", GetType(Decimal), 100)
        AddColumn("Trend", "Trend", GetType(String), 60)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        tmpTable.Rows.Clear()
        If Init.SpotPriceArr Is Nothing OrElse Init.SpotPriceArr.Length = 0 Then Utility.FillSpotPriceArr()
        For Each Spot As Init.tSpotPrice In Init.SpotPriceArr
            tmpTable.Rows.Add(Spot.AssetName.Trim, Spot.Location.Trim, Spot.Price, Spot.Trend)
        Next
    End Sub

End Class
