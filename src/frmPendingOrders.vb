''' <summary>
''' Pending order book: the orders of DL_PEND_ORD.dat and DL_PEND_SL_ORD.dat (the download, the
''' order windows and the exchange messages keep both files). Change opens frmOrderMod and sends
''' the modify, Remove and Remove All cancel at the exchange.
''' </summary>
Public Class frmPendingOrders
    Public Serieswise As Boolean = True
    Public Clientwise As Boolean
    Private tmpTable As New DataTable
    Private ModiRow As DataRow

    Private Sub frmPendingOrders_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Utility.setFormPosition(Me)
        For Each ColName As String In New String() {"SeriesId", "Contract", "BuySell", "OrderType", "Qty", "PendQty", "Price", "TrigPrice", "Retention", "Days", "Client", "ClientType", "OrderId", "Time", "SL"}
            tmpTable.Columns.Add(ColName)
        Next
        tmpTable.Columns("Price").DataType = GetType(Decimal)
        tmpTable.Columns("TrigPrice").DataType = GetType(Decimal)
    End Sub

    Private Sub frmPendingOrders_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        RefreshBook()
    End Sub

    Private Sub frmPendingOrders_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        getFormPosition(Me)
    End Sub

    Private Sub frmPendingOrders_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Re-reads both pending files, series-wise or client-wise. Start.ReReadPendOrdFile calls this
    ''' whenever the files change.
    ''' </summary>
    Public Sub RefreshBook()
        tmpTable.Rows.Clear()
        For Each Fld As String() In ReadBook(PendOrdFileName)
            If Fld.Length > 13 Then tmpTable.Rows.Add(Fld(0), GetSeriesCode(Val(Fld(0))), Fld(5), Fld(6), Fld(1), Fld(2), Val(Fld(3)) / 100, 0, Fld(8), Fld(4), Fld(9), Fld(10), Fld(7), Fld(13), "N")
        Next
        For Each Fld As String() In ReadBook(PendStockLSFileName)
            If Fld.Length > 13 Then tmpTable.Rows.Add(Fld(0), GetSeriesCode(Val(Fld(0))), Fld(8), "SL", Fld(1), Fld(2), Val(Fld(3)) / 100, Val(Fld(4)) / 100, Fld(5), Fld(6), Fld(12), Fld(9), Fld(11), Fld(13), "Y")
        Next
        tmpTable.DefaultView.Sort = IIf(Clientwise, "Client, Contract", "Contract, Client")
        MainGrid.Sheets(0).DataSource = tmpTable.DefaultView
    End Sub

    ''' <summary>
    ''' A copy of the selected order, which stays valid when the book is re-read meanwhile.
    ''' </summary>
    Private Function SelRow() As DataRow
        If MainGrid.ActiveSheet.ActiveRowIndex < 0 Or MainGrid.ActiveSheet.ActiveRowIndex >= tmpTable.DefaultView.Count Then Return Nothing
        Return tmpTable.DefaultView.ToTable.Rows(MainGrid.ActiveSheet.ActiveRowIndex)
    End Function

    Private Sub btnChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChange.Click
        ModiRow = SelRow()
        If ModiRow Is Nothing Then Exit Sub
        With frmOrderMod
            .MdiParent = Me.MdiParent
            .ModiFormRef = Me
            .ParentFormId = 1
            .ModiFlag = True
            .FormType = ModiRow("BuySell")
            .FillSeriesId = ModiRow("SeriesId")
            .FillQty = ModiRow("PendQty")
            .FillPrice = ModiRow("Price")
            .OrgQty = ModiRow("Qty")
            .OrderId = ModiRow("OrderId")
            .RefreshSeriesLine()
            .lblClientCode.Text = ModiRow("Client")
            .lblTranType.Text = IIf(ModiRow("SL") = "Y", "SL", IIf(ModiRow("OrderType") = "P", "Market", "Limit"))
            .ipOrdQty.Text = .OrgQty
            .ipOrdPrice.Value = .FillPrice
            .ipProtPrice.Value = ModiRow("TrigPrice")
            .ipProtPrice.Enabled = (ModiRow("SL") = "Y")
            .cmbRetention.Text = ModiRow("Retention")
            .ipNoDays.Text = ModiRow("Days")
            .Show()
            .BringToFront()
        End With
    End Sub

    ''' <summary>
    ''' Sends the modification typed in frmOrderMod (2002, or 2031 for a stop-loss order); the
    ''' quantity is the order's total, traded part included. Once the exchange accepts it, the
    ''' pending line is replaced by the modified order.
    ''' </summary>
    Public Sub SubmitModiOrders()
        Dim SendArr(), ReplyArr() As Byte
        Dim MsgId As Integer = IIf(ModiRow("SL") = "Y", 2031, 2002)
        With frmOrderMod
            If Val(.ipOrdQty.Text) <= 0 Then
                UpdateFBStatus(.lblReplyImage, .lblReplyText, eFBStatus.eFBStatus_Error, "Invalid Quantity !")
                Exit Sub
            End If
            SendArr = frmOrder.GetOrdSendArr(MsgId, .FillSeriesId, Val(.ipOrdQty.Text), Val(.ipOrdPrice.Text), Val(.ipProtPrice.Text), ModiRow("Client"), .cmbRetention.Text, Val(.ipNoDays.Text), .FormType, ModiRow("ClientType"), ModiRow("OrderType"), .OrderId)
            .btnLimit.Enabled = False
            ReplyArr = frmOrder.SendOrder(SendArr, MsgId, frmOrderMod, .lblReplyImage, .lblReplyText)
            .btnLimit.Enabled = True
            If ReplyArr IsNot Nothing Then
                My.Forms.Start.DelPendOrdFromFile(.OrderId, .FillQty)
                frmOrder.SavePendOrd(SendArr, ReplyArr, .OrgQty - .FillQty)
                .Close()
            End If
        End With
    End Sub

    Public Sub OrderFormClosing()
        ModiRow = Nothing
        RefreshBook()
    End Sub

    ''' <summary>
    ''' Cancels one pending order at the exchange (2003, or 2032 for stop-loss) and drops it from the
    ''' pending file once the exchange confirms.
    ''' </summary>
    Private Sub CancelOrder(ByVal Row As DataRow)
        Dim MsgId As Integer = IIf(Row("SL") = "Y", 2032, 2003)
        Dim SendArr() As Byte = frmOrder.GetOrdSendArr(MsgId, Row("SeriesId"), Row("PendQty"), Row("Price"), Row("TrigPrice"), Row("Client"), Row("Retention"), Row("Days"), Row("BuySell"), Row("ClientType"), Row("OrderType"), Row("OrderId"))
        If frmOrder.SendOrder(SendArr, MsgId, Me, lblReplyImage, lblReplyText) IsNot Nothing Then
            My.Forms.Start.DelPendOrdFromFile(Row("OrderId"), Row("PendQty"))
        End If
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        If SelRow() Is Nothing Then Exit Sub
        CancelOrder(SelRow())
        RefreshBook()
    End Sub

    Private Sub btnRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemoveAll.Click
        For Each Row As DataRow In tmpTable.DefaultView.ToTable.Rows
            CancelOrder(Row)
        Next
        RefreshBook()
    End Sub

    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        PrintBook(Me, MainGrid, "Pending Orders", Clientwise)
    End Sub

    ''' <summary>
    ''' Prints the selected part of a book grid, titled series-wise or client-wise.
    ''' </summary>
    Friend Shared Sub PrintBook(ByVal frm As Form, ByVal Grid As FarPoint.Win.Spread.FpSpread, ByVal Title As String, ByVal Clientwise As Boolean)
        PrintGridSelection(frm, Grid, Title & IIf(Clientwise, "(Clientwise)", "(Serieswise)"))
    End Sub
End Class
