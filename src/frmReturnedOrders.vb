''' <summary>
''' Returned order book: the orders of DL_RET_ORD.dat and DL_RET_SL_ORD.dat with the reason the
''' exchange gave (Utility.GetReasonForRetOrd). Selected orders can be sent again.
''' </summary>
Public Class frmReturnedOrders
    Public Serieswise As Boolean = True
    ''' <summary>
    ''' Chooses the sort in RefreshBook, client first or contract first, and is passed on to
    ''' PrintBook.
    ''' </summary>
    Public Clientwise As Boolean
    ''' <summary>
    ''' One table holds both files; RefreshBook refills it and binds the grid to its DefaultView.
    ''' </summary>
    Private tmpTable As New DataTable

    Private Sub frmReturnedOrders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Utility.setFormPosition(Me)
        ' This order must match the values in each Rows.Add in RefreshBook. Only Price and
        ' TrigPrice become Decimal, so the other columns stay String.
        For Each ColName As String In New String() {"SeriesId", "Contract", "BuySell", "OrderType", "Qty", "RetQty", "Price", "TrigPrice", "Retention", "Days", "Client", "ClientType", "OrderId", "Time", "Reason", "SL", "Line"}
            tmpTable.Columns.Add(ColName)
        Next
        tmpTable.Columns("Price").DataType = GetType(Decimal)
        tmpTable.Columns("TrigPrice").DataType = GetType(Decimal)
    End Sub

    Private Sub frmReturnedOrders_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Load has already built the columns, so the book is filled only once the form is shown.
        RefreshBook()
    End Sub

    Private Sub frmReturnedOrders_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        getFormPosition(Me)
    End Sub

    Private Sub frmReturnedOrders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Re-reads both returned files (the reason id is column 4, and column 5 of the stop-loss
    ''' file). Start.ReReadRetPendOrdFile calls this whenever they change.
    ''' </summary>
    Public Sub RefreshBook()
        tmpTable.Rows.Clear()
        For Each Fld As String() In ReadBook(RetOrdFileName)
            ' Regular returned orders need 14 fields. "SL" = "N" marks the file they came from.
            ' "Line" holds the fields joined back with "|", which btnResubmit_Click matches
            ' against the file's lines to drop the ones it sent.
            If Fld.Length > 13 Then tmpTable.Rows.Add(Fld(0), GetSeriesCode(Val(Fld(0))), Fld(9), Fld(10), Fld(1), Fld(2), Val(Fld(3)) / 100, 0, Fld(5), Fld(6), Fld(12), Fld(7), Fld(11), Fld(13), GetReasonForRetOrd(Val(Fld(4))), "N", String.Join("|", Fld))
        Next
        For Each Fld As String() In ReadBook(RetStockLSFileName)
            ' The stop-loss file needs 15 fields; the trigger price at field 4 pushes the reason
            ' id and the later fields one place on.
            If Fld.Length > 14 Then tmpTable.Rows.Add(Fld(0), GetSeriesCode(Val(Fld(0))), Fld(9), "SL", Fld(1), Fld(2), Val(Fld(3)) / 100, Val(Fld(4)) / 100, Fld(6), Fld(7), Fld(13), Fld(10), Fld(12), Fld(14), GetReasonForRetOrd(Val(Fld(5))), "Y", String.Join("|", Fld))
        Next
        tmpTable.DefaultView.Sort = IIf(Clientwise, "Client, Contract", "Contract, Client")
        ' The grid shows the sorted view, so its row numbers follow the view, not the table.
        MainGrid.Sheets(0).DataSource = tmpTable.DefaultView
    End Sub

    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        ' Selects every row and column of the current view.
        MainGrid.ActiveSheet.AddSelection(0, 0, tmpTable.DefaultView.Count, tmpTable.Columns.Count)
    End Sub

    ''' <summary>
    ''' Sends the selected orders again as new orders (2001, or 2030 for stop-loss). Each one the
    ''' exchange accepts moves from the returned file to the pending book.
    ''' </summary>
    Private Sub btnResubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnResubmit.Click
        Dim SendArr(), ReplyArr() As Byte
        Dim MsgId, i As Integer
        Dim Row As DataRow
        Dim Sel As FarPoint.Win.Spread.Model.ISheetSelectionModel = MainGrid.ActiveSheet.Models.Selection
        ' ToTable keeps the view's sort order, so selection row i is the same order the grid shows
        ' at row i.
        Dim SelTable As DataTable = tmpTable.DefaultView.ToTable
        Dim Sent As New List(Of String)
        ' A copy of the rows: the book may be re-read while the orders are sent.
        For i = Math.Max(0, Math.Min(Sel.AnchorRow, Sel.LeadRow)) To Math.Min(SelTable.Rows.Count - 1, Math.Max(Sel.AnchorRow, Sel.LeadRow))
            Row = SelTable.Rows(i)
            MsgId = IIf(Row("SL") = "Y", 2030, 2001)
            ' The returned quantity (RetQty) is sent, not the original quantity.
            SendArr = frmOrder.GetOrdSendArr(MsgId, Row("SeriesId"), Row("RetQty"), Row("Price"), Row("TrigPrice"), Row("Client"), Row("Retention"), Row("Days"), Row("BuySell"), Row("ClientType"), Row("OrderType"), "")
            ReplyArr = frmOrder.SendOrder(SendArr, MsgId, Me, lblReplyImage, lblReplyText)
            ' A reply of Nothing leaves the row out of Sent, so its line stays in the returned
            ' file.
            If ReplyArr IsNot Nothing Then
                frmOrder.SavePendOrd(SendArr, ReplyArr)
                Sent.Add(Row("Line"))
            End If
        Next
        For Each FileName As String In New String() {RetOrdFileName, RetStockLSFileName}
            If System.IO.File.Exists(PathStr & "\" & FileName) Then
                ' Each file is rewritten without any line equal to a sent "Line" string; identical
                ' lines are all dropped together.
                System.IO.File.WriteAllLines(PathStr & "\" & FileName, System.IO.File.ReadAllLines(PathStr & "\" & FileName).Where(Function(LineStr) Not Sent.Contains(LineStr)).ToArray)
            End If
        Next
        ' The book is re-read so that the sent orders disappear from the grid.
        RefreshBook()
    End Sub

    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        ' Printing uses the shared PrintBook of the pending order book, with this window's grid
        ' and sort.
        frmPendingOrders.PrintBook(Me, MainGrid, "Returned Orders", Clientwise)
    End Sub
End Class
