''' <summary>
''' Trade book: the trades of TradeFileName (written by the download and by each 7504 trade
''' message), series-wise or client-wise.
''' </summary>
Public Class frmTradeBook
    Public Serieswise As Boolean = True
    Public Clientwise As Boolean
    Private tmpTable As New DataTable

    Private Sub frmTradeBook_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Utility.setFormPosition(Me)
        For Each ColName As String In New String() {"SeriesId", "Contract", "BuySell", "Qty", "Price", "TradeNo", "OrderId", "CounterParty", "Time", "Date"}
            tmpTable.Columns.Add(ColName)
        Next
        ' Columns added by name alone are strings; Price is made Decimal so it sorts by value, and
        ' this has to happen here, before RefreshBook adds rows, since a column's type cannot
        ' change once the table holds data.
        tmpTable.Columns("Price").DataType = GetType(Decimal)
    End Sub

    Private Sub frmTradeBook_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Shown follows Load, so the columns exist before the first fill.
        RefreshBook()
    End Sub

    Private Sub frmTradeBook_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        getFormPosition(Me)
    End Sub

    Private Sub frmTradeBook_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Re-reads the trade file. Start.ReReadTradeFile calls this after every trade.
    ''' </summary>
    Public Sub RefreshBook()
        tmpTable.Rows.Clear()
        For Each Fld As String() In ReadBook(TradeFileName)
            ' Records of fewer than 15 fields are skipped. The price field is in hundredths:
            ' "12345" gives 123.45; Val reads text that is not a number as 0.
            If Fld.Length > 14 Then tmpTable.Rows.Add(Fld(0), GetSeriesCode(Val(Fld(0))), Fld(11), Fld(2), Val(Fld(3)) / 100, Fld(1), Fld(5), Fld(8), Fld(6), Fld(14))
        Next
        ' Clientwise orders by counterparty first, otherwise by contract first; both are string
        ' columns, so they sort as text.
        tmpTable.DefaultView.Sort = IIf(Clientwise, "CounterParty, Contract", "Contract, CounterParty")
        MainGrid.Sheets(0).DataSource = tmpTable.DefaultView
    End Sub

    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        frmPendingOrders.PrintBook(Me, MainGrid, "Trade Book", Clientwise)
    End Sub
End Class
