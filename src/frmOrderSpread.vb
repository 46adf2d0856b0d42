''' <summary>
''' Spread order entry. The market watch opens it only for a spread row (tmpSide "S"), which this
''' build never produces, so it holds just the fields its callers set.
''' </summary>
Public Class frmOrderSpread
    Public FormType As Char
    Public FillSeriesId As Integer
    Public FillQty As Integer
    Public FillPrice As Decimal
    Public TickSize As Integer
    Public CellClickFlag As Boolean
    Public frmMWW As frmMarketwatch
End Class
