''' <summary>
''' Best bids and offers of a calendar-spread contract: the depth window of frmMWBBO for the spread
''' contract, refreshed by Start.UpdateBBOWnd when either leg (BuySeriesId, SellSeriesId) changes.
''' </summary>
Public Class frmMWBBOSpread

    Public BuySeriesId As Integer
    Public SellSeriesId As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmMWBBOSpread_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The near month is the bought leg of a spread and the far month the sold one.
        Dim Idx As Integer = GetSpreadSeriesIndex(SeriesId)
        If Idx >= 0 Then
            BuySeriesId = Init.SpreadSeriesArr(Idx).NrMthSeriesId
            SellSeriesId = Init.SpreadSeriesArr(Idx).FrMthSeriesId
        End If
    End Sub

    Public Function RefreshMWBBO() As Boolean
        Return QueryMWBBO_New()
    End Function

End Class
