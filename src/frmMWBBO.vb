''' <summary>
''' Best bids and offers of one contract, opened from the market watch (F5 or double-click). It
''' shows the five levels and the quote of MWArr, which the 7003 broadcasts keep current;
''' Start.UpdateBBOWnd calls QueryMWBBO_New for each of them.
''' </summary>
Public Class frmMWBBO

    ''' <summary>
    ''' The market watch that opened this window; on close its open flag is cleared, and when it is
    ''' Nothing nothing is cleared.
    ''' </summary>
    Public MWFormRef As frmMarketwatch
    Public SeriesId As Integer
    Public Multiplier As Integer
    Public MWActiveIdx As Integer
    ''' <summary>
    ''' Text shown after the last trade time in lblTimer each time the window is filled.
    ''' </summary>
    Public TimerStatus As String = ""
    Public QueryFlag As Boolean

    Private Sub frmMWBBO_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        QueryMWBBO_New()
    End Sub

    Private Sub frmMWBBO_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Start.ALOStartTime = Now
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub frmMWBBO_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If MWFormRef Is Nothing Then Exit Sub
        ' A window named "frmMWBBO" clears the plain depth flag, and any other Name clears the
        ' spread depth flag, so each kind can be reopened from the market watch.
        If Me.Name = "frmMWBBO" Then
            MWFormRef.MWBBOFormOpenFlag = False
        Else
            MWFormRef.MWBBOSpreadFormOpenFlag = False
        End If
    End Sub

    ''' <summary>
    ''' Shows the depth and quote of SeriesId from MWArr. Returns False when the contract has no
    ''' market watch entry.
    ''' </summary>
    Public Function QueryMWBBO_New() As Boolean
        Dim Idx As Integer = FindSeriesId(SeriesId)
        Dim i As Integer
        Dim Denom As Integer

        ' An index of 0 counts as no entry, like a negative one, and leaves the window as it was.
        If Idx <= 0 Then Return False
        ' SeriesArr and MWArr share the same index for a contract, so one lookup serves both the
        ' denominator and the quote.
        Denom = Init.SeriesArr(Idx).PriceDenom
        With Init.MWArr(Idx)
            Me.Text = "Best Bids & Offers ( " & Trim(.SeriesCode) & " )"
            lvBBO.BeginUpdate()
            lvBBO.Items.Clear()
            ' A BBOArr of Nothing leaves the list empty; otherwise each level becomes one row.
            If .BBOArr IsNot Nothing Then
                For i = 0 To .BBOArr.GetUpperBound(0)
                    lvBBO.Items.Add(New ListViewItem(New String() {QtyText(.BBOArr(i).BuyQty), PriceText(.BBOArr(i).BuyPrice, Denom), _
                                                                  PriceText(.BBOArr(i).SellPrice, Denom), QtyText(.BBOArr(i).SellQty)}))
                    ' Without this the item's own style would override the per-subitem colours
                    ' below: buy side blue, sell side red.
                    lvBBO.Items(i).UseItemStyleForSubItems = False
                    lvBBO.Items(i).SubItems(0).ForeColor = Color.Blue
                    lvBBO.Items(i).SubItems(1).ForeColor = Color.Blue
                    lvBBO.Items(i).SubItems(2).ForeColor = Color.Red
                    lvBBO.Items(i).SubItems(3).ForeColor = Color.Red
                Next
            End If
            lvBBO.EndUpdate()
            lblQuote.Text = "LTP   " & PriceText(.LastTradePrice, Denom).PadLeft(12) & "   LTQ    " & QtyText(.LastTradeQty).PadLeft(10) & vbCrLf & _
                            "Open  " & PriceText(.OpenPrice, Denom).PadLeft(12) & "   Close  " & PriceText(.ClosePrice, Denom).PadLeft(10) & vbCrLf & _
                            "High  " & PriceText(.HighPrice, Denom).PadLeft(12) & "   Low    " & PriceText(.LowPrice, Denom).PadLeft(10) & vbCrLf & _
                            "Vol   " & QtyText(.TotVol).PadLeft(12) & "   Trades " & QtyText(.NoOfTrades).PadLeft(10) & vbCrLf & _
                            "Total Buy " & QtyText(.BuyDepth).PadLeft(8) & "   Sell   " & QtyText(.SellDepth).PadLeft(10)
            ' LastTrdTime is shown as stored, with no formatting.
            lblTimer.Text = "Last Trade " & .LastTrdTime & "    " & TimerStatus
        End With
        Return True
    End Function

    Private Function PriceText(ByVal RawPrice As Integer, ByVal Denom As Integer) As String
        ' A raw price of 12345 with Denom 100 gives "123.45"; a zero price or a zero denominator
        ' gives a blank cell instead of 0.00 or a division error.
        Return IIf(RawPrice = 0 Or Denom = 0, "", Format(RawPrice / Denom, "#,##0.00"))
    End Function

    Private Function QtyText(ByVal Qty As Integer) As String
        ' Zero quantities show blank, so empty depth levels and untraded counts appear as empty
        ' cells.
        Return IIf(Qty = 0, "", Qty.ToString)
    End Function

End Class
