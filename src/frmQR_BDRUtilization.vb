' Shows a read-only grid of BDR utilization per client and contract, filled by sending one query
' message and parsing the binary reply. The Shown handler calls btnRefresh_Click. That handler
' sends the request and pumps window messages until ExitFlag is set by the reply notice in
' UMSRouteObj_UMSArrived, by the Close button or by form closing. It then passes the reply bytes
' to saveBDRUtilization, which cuts each packet into fixed-length records using the
' eBDR_Utilization offsets, resolves names through the shared settlement, client and series
' lookups, and rebuilds tmpTable, the grid's data source. ConfMainGrid must be applied again after
' the data or grouping changes, and search, filtering, grouping, printing and export all work on
' this table and grid.
Imports System.Text

Public Class frmQR_BDRUtilization

    ''' <summary>
    ''' Backing table for MainGrid; Load creates its ten columns in cMainGrid order, and
    ''' saveBDRUtilization clears and refills it on every refresh.
    ''' </summary>
    Private tmpTable As DataTable = New DataTable
    ''' <summary>
    ''' Export copy of tmpTable with readable headers and without the two hidden id columns;
    ''' CreateExportTable replaces it on each export.
    ''' </summary>
    Private tblExport As DataTable = New DataTable
    ''' <summary>
    ''' Grid column that the typed search prefix in lblSearch belongs to; moving to another column
    ''' clears the prefix.
    ''' </summary>
    Private LastCol As Integer
    Private tmpMastCode As String
    ''' <summary>
    ''' Receives incoming message notices; Load registers it for type 7505 and adds it to the
    ''' bridge's route list so UMSRouteObj_UMSArrived fires.
    ''' </summary>
    Public WithEvents UMSRouteObj As New UMSRoute()
    ''' <summary>
    ''' These two flags choose the title of the printed report in BtnPrint_Click; when both are
    ''' False, no header is assigned there.
    ''' </summary>
    Public Clientwise As Boolean
    Public Serieswise As Boolean
    ''' <summary>
    ''' Title passed to the export dialog and shown in its description label.
    ''' </summary>
    Private FormName As String = "BDR Utilization"
    Private tmpChange As Boolean
    ''' <summary>
    ''' Stop signal for the wait loop in btnRefresh_Click; it is set by a matching reply notice, the
    ''' Close button or form closing, and cleared just before each request is sent.
    ''' </summary>
    Private ExitFlag As Boolean
    ''' <summary>
    ''' Request and reply message ids for this query; UMSRouteObj_UMSArrived compares incoming
    ''' messages against the reply id, and RemoveMsgNode deregisters it after the wait.
    ''' </summary>
    Private PacketRequestId As Int32 = 3083
    Private PacketReplyId As Int32 = 3583
    ''' <summary>
    ''' Series array index found for the contract of the record being parsed; it is read only while
    ''' that row is built.
    ''' </summary>
    Private IdxSeriesArr As Integer
    ''' <summary>
    ''' Grid and tmpTable column positions. MainGrid_KeyPress indexes tmpTable.Columns by the active
    ''' grid column, so the two orders must stay identical. TotCols equals the column count, 10.
    ''' </summary>
    Public Enum cMainGrid
        SettlementType
        ClientCd
        ClientType
        ClientName
        ContractSymbol
        BDRQty
        UtilizedBDRQtyOrder
        UtilizedBDRQtyTrades
        ContractId
        SettlementTypeId
        TotCols
    End Enum

    ''' <summary>
    ''' Layout of one reply record. Entries without _Len are byte offsets added to a record's start,
    ''' and the _Len entries are field widths. The fields run from 230 up to 311 + 4 = 315, exactly
    ''' TotalLen = 85 bytes, and 230 + MsgCnt × TotalLen = 230 + 5 × 85 = 655 = MsgLen, so a packet
    ''' holds a fixed part followed by five consecutive records. MsgTypeId has the same value as
    ''' PacketReplyId.
    ''' </summary>
    Public Enum eBDR_Utilization
        CommBridgeInstId = 230
        RoutingKey = 234
        SettlementTypeId = 269
        ClientCd = 273
        ClientType = 298 'Own - "O"/Normal - "B"
        ContractId = 299
        BDRQty = 303
        UtilizedBDRQty_Order = 307
        UtilizedBDRQty_Trade = 311

        CommBridgeInstId_Len = 4
        RoutingKey_Len = 35
        SettlementTypeId_Len = 4
        ClientCd_Len = 25
        ClientType_Len = 1
        ContractId_Len = 4
        BDRQty_Len = 4
        UtilizedBDRQty_Order_Len = 4
        UtilizedBDRQty_Trade_Len = 4

        MsgTypeId = 3583 'qrBDRUtilization
        TotalLen = 85
        MsgCnt = 5
        MsgLen = 655
    End Enum

    Private Sub frmQR_BDRUtilization_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Lets a query still waiting in btnRefresh_Click leave its loop.
        ExitFlag = True
        ' Counterpart of the Utility.setFormPosition call in the Load handler.
        getFormPosition(Me)
    End Sub

    ''' <summary>
    ''' Escape closes the form; frmTradeBook_KeyUp does the same on key release.
    ''' </summary>
    Private Sub frmTradeBook_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The order is colours first, then the message route, then the table columns, then binding,
    ''' and only then ConfMainGrid, which addresses columns 0 to 9 of the bound sheet.
    ''' </summary>
    Private Sub frmQR_BDRUtilization_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Utility.setFormPosition(Me)
        SetColor()

        Dim col_Txt As DataColumn = New DataColumn
        UMSRouteObj.RegisterUMSType(7505) 'Client Order Receive

        ' Adds this form's route object to the bridge so reply notices reach
        ' UMSRouteObj_UMSArrived.
        Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

        ' The ten columns are added in cMainGrid order. MaxLength bounds the string values, and
        ' the quantity and id columns are Int32 to hold the four-byte numbers read from the reply.
        col_Txt = New DataColumn
        col_Txt.ColumnName = "SettlementType"
        col_Txt.DataType = System.Type.GetType("System.String")
        col_Txt.MaxLength = 20
        Me.tmpTable.Columns.Add(col_Txt)

        col_Txt = New DataColumn
        col_Txt.ColumnName = "ClientCd"
        col_Txt.DataType = System.Type.GetType("System.String")
        col_Txt.MaxLength = 25
        Me.tmpTable.Columns.Add(col_Txt)

        col_Txt = New DataColumn
        col_Txt.ColumnName = "ClientType"
        col_Txt.DataType = System.Type.GetType("System.String")
        col_Txt.MaxLength = 20
        Me.tmpTable.Columns.Add(col_Txt)

        col_Txt = New DataColumn
        col_Txt.ColumnName = "ClientName"
        col_Txt.DataType = System.Type.GetType("System.String")
        col_Txt.MaxLength = 150
        Me.tmpTable.Columns.Add(col_Txt)

        col_Txt = New DataColumn
        col_Txt.ColumnName = "ContractSymbol"
        col_Txt.DataType = System.Type.GetType("System.String")
        col_Txt.MaxLength = 40
        Me.tmpTable.Columns.Add(col_Txt)

        col_Txt = New DataColumn
        col_Txt.ColumnName = "BDRQty"
        col_Txt.DataType = System.Type.GetType("System.Int32")
        Me.tmpTable.Columns.Add(col_Txt)

        col_Txt = New DataColumn
        col_Txt.ColumnName = "UtilizedBDRQtyOrder"
        col_Txt.DataType = System.Type.GetType("System.Int32")
        Me.tmpTable.Columns.Add(col_Txt)

        col_Txt = New DataColumn
        col_Txt.ColumnName = "UtilizedBDRQtyTrades"
        col_Txt.DataType = System.Type.GetType("System.Int32")
        Me.tmpTable.Columns.Add(col_Txt)

        col_Txt = New DataColumn
        col_Txt.ColumnName = "ContractId"
        col_Txt.DataType = System.Type.GetType("System.Int32")
        Me.tmpTable.Columns.Add(col_Txt)

        col_Txt = New DataColumn
        col_Txt.ColumnName = "SettlementTypeId"
        col_Txt.DataType = System.Type.GetType("System.Int32")
        Me.tmpTable.Columns.Add(col_Txt)

        ' Binding the table makes the rows added in saveBDRUtilization appear in the grid.
        ' Auto-sort is enabled on all columns (-1), and the grid starts sorted by settlement type.
        MainGrid.Sheets(0).DataSource = tmpTable
        MainGrid.Sheets(0).SetColumnAllowAutoSort(-1, True)
        MainGrid.Sheets(0).AutoSortColumn(0)

        Me.ConfMainGrid()
        ' No column has a search prefix yet; MainGrid_LeaveCell compares against this value.
        LastCol = 0

    End Sub

    ''' <summary>
    ''' Reapplies the whole grid layout: headers, widths, alignments, number formats, hidden id
    ''' columns and locks. It is called from Load, after each data rebuild and after grouping
    ''' changes, and it always returns True.
    ''' </summary>
    Function ConfMainGrid() As Boolean
        Dim cellmask As New FarPoint.Win.Spread.CellType.NumberCellType
        Dim cellText As New FarPoint.Win.Spread.CellType.NumberCellType
        Dim cellNumbers As New FarPoint.Win.Spread.CellType.NumberCellType

        ' Tab is mapped to no action while the grid or a child of it has focus.
        Dim inputMap As New FarPoint.Win.Spread.InputMap
        inputMap = MainGrid.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
        inputMap.Put(New FarPoint.Win.Spread.Keystroke(Keys.Tab, Keys.None), FarPoint.Win.Spread.SpreadActions.None) '(for locking Arrow Keys while moving in cells)

        ' Three number formats with no decimals and an upper limit of 9999999999, one for each
        ' quantity column.
        With cellmask
            .DecimalPlaces = 0
            .MaximumValue = 9999999999
        End With
        With cellText
            .DecimalPlaces = 0
            .MaximumValue = 9999999999
        End With
        With cellNumbers
            .DecimalPlaces = 0
            .MaximumValue = 9999999999
        End With
        With MainGrid.Sheets(0)
            .ColumnHeader.RowCount = 1
            .ColumnHeader.Cells(0, 0).Text = "SettlementType"
            .ColumnHeader.Cells(0, 0).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, 0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(0).Width = 80
            .Columns(0).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            '----------------------------------------------------
            .ColumnHeader.Cells(0, 1).Text = "ClientCd"
            .ColumnHeader.Cells(0, 1).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, 1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(1).Width = 200
            .Columns(1).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            '--------------------------------------------
            .ColumnHeader.Cells(0, 2).Text = "Client Type"
            .ColumnHeader.Cells(0, 2).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, 2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(2).Width = 85
            .Columns(2).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            '-------------------------------------------
            .ColumnHeader.Cells(0, 3).Text = "Client Name"
            .ColumnHeader.Cells(0, 3).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, 3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(3).Width = 200
            .Columns(3).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            '------------------------------------------
            .ColumnHeader.Cells(0, 4).Text = "Contract Symbol"
            .ColumnHeader.Cells(0, 4).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, 4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(4).Width = 180
            .Columns(4).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            '------------------------------------------
            .ColumnHeader.Cells(0, 5).Text = "BDR Quantity"
            .ColumnHeader.Cells(0, 5).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, 5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(5).Width = 110
            .Columns(5).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(5).CellType = cellmask '--
            '-----------------------------------------
            .ColumnHeader.Cells(0, 6).Text = "Utilized BDR Order"
            .ColumnHeader.Cells(0, 6).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, 6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(6).Width = 110
            .Columns(6).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(6).CellType = cellText '-Text Right 
            '------------------------------------------
            .ColumnHeader.Cells(0, 7).Text = "Utilized BDR Trades"
            .ColumnHeader.Cells(0, 7).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, 7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(7).Width = 110
            .Columns(7).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(7).CellType = cellNumbers '-Text Right 
            '-----------------------------------------------------------------------------
            .ColumnHeader.Cells(0, 8).Text = "ContractId"
            .ColumnHeader.Cells(0, 8).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, 8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(8).Width = 100
            .Columns(8).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            ' ContractId and SettlementTypeId stay in the table but are hidden from view; they are
            ' also left out of the export table.
            .Columns(8).Visible = False
            '-----------------------------------------------------------------------------
            .ColumnHeader.Cells(0, 9).Text = "SettlementTypeId"
            .ColumnHeader.Cells(0, 9).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, 9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(9).Width = 100
            .Columns(9).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
            .Columns(9).Visible = False
            '--------------------------------------------
        End With
        SetGridRow(MainGrid, 0)
        ' Every column is locked, which keeps the grid read-only.
        With MainGrid.Sheets(0)
            .Columns(0).Locked = True
            .Columns(1).Locked = True
            .Columns(2).Locked = True
            .Columns(3).Locked = True
            .Columns(4).Locked = True
            .Columns(5).Locked = True
            .Columns(6).Locked = True
            .Columns(7).Locked = True
            .Columns(8).Locked = True
            .Columns(9).Locked = True
        End With
        Return True
    End Function

    Private Sub MainGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MainGrid.KeyDown
        ' Ctrl+F opens the grid's own search dialog on the active sheet.
        If e.Control And e.KeyCode = Keys.F Then
            MainGrid.SearchWithDialog(MainGrid.ActiveSheetIndex, "", False, False, False, False, 0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Incremental search: lblSearch holds the prefix typed so far in the active column. For string
    ''' columns the table is queried with LIKE 'prefix*', and the first match's full value is then
    ''' located in the grid to find its row. Other columns are searched in the grid directly with
    ''' the typed text. Example: typing A then B in ClientCd gives the prefix AB; if AB01 is the
    ''' first matching code in ascending order, the cursor jumps to the row holding AB01.
    ''' </summary>
    Private Sub MainGrid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MainGrid.KeyPress
        Dim lRow As Integer
        Dim lColumn As Integer
        Dim varDataRow As DataRow()
        Dim strColumnName As String
        ' The grid's active column index is used as a tmpTable column index, which relies on both
        ' having the cMainGrid order.
        strColumnName = tmpTable.Columns(MainGrid.Sheets(0).ActiveColumnIndex).ColumnName
        Select Case e.KeyChar
            Case Chr(Keys.Back)
                ' Backspace on an empty prefix does nothing; otherwise it drops one character and
                ' searches again with the shorter prefix.
                If Me.lblSearch.Text.Length > 0 Then
                    Me.lblSearch.Text = Microsoft.VisualBasic.Left(Me.lblSearch.Text, Me.lblSearch.Text.Length - 1)

                    If tmpTable.Columns(strColumnName).DataType.Name = "String" Then
                        ' The prefix is escaped so a quote, bracket or wildcard cannot break the
                        ' Select filter string. The ascending sort makes the alphabetically first
                        ' match the target row.
                        varDataRow = tmpTable.Select(strColumnName & " LIKE '" & Utility.EscapeLikeValue(Me.lblSearch.Text) & "*' ", strColumnName & " Asc")
                        If varDataRow.Length > 0 Then
                            ' The grid search for the exact value returns the row index in lRow,
                            ' which becomes the active row.
                            Me.MainGrid.Search(0, varDataRow(0).Item(strColumnName), False, True, False, False, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, lRow, lColumn)
                            MainGrid.Sheets(0).ActiveRowIndex = lRow
                        End If
                    Else
                        MainGrid.Search(0, Me.lblSearch.Text, False, False, False, True, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, lRow, lColumn)
                        If lRow <> (-1) Then
                            MainGrid.Sheets(0).ActiveRowIndex = lRow
                        End If
                    End If
                End If
            Case Else
                Me.lblSearch.Text = Me.lblSearch.Text & e.KeyChar
                If tmpTable.Columns(strColumnName).DataType.Name = "String" Then
                    ' A new character is kept only if some row still matches the longer prefix.
                    varDataRow = tmpTable.Select(strColumnName & " LIKE '" & Utility.EscapeLikeValue(Me.lblSearch.Text) & "*' ", strColumnName & " Asc")
                    If varDataRow.Length > 0 Then

                        MainGrid.Search(0, varDataRow(0).Item(strColumnName), False, True, False, False, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, lRow, lColumn)
                        MainGrid.Sheets(0).ActiveRowIndex = lRow
                    Else
                        ' No row starts with the new prefix, so the character is removed again and
                        ' the cursor stays where it was.
                        Me.lblSearch.Text = Microsoft.VisualBasic.Left(Me.lblSearch.Text, Me.lblSearch.Text.Length - 1)
                    End If
                Else
                    ' For numeric columns the typed text is searched in the grid; an lRow of -1
                    ' means no hit, and then the character is removed.
                    MainGrid.Search(0, Me.lblSearch.Text, False, False, False, True, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, lRow, lColumn)
                    If lRow <> (-1) Then
                        MainGrid.Sheets(0).ActiveRowIndex = lRow
                    Else
                        Me.lblSearch.Text = Microsoft.VisualBasic.Left(Me.lblSearch.Text, Me.lblSearch.Text.Length - 1)
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Clears the search prefix whenever the cursor moves to a different column, so a prefix typed
    ''' in one column is never applied to another.
    ''' </summary>
    Private Sub MainGrid_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles MainGrid.LeaveCell
        If Not LastCol = e.NewColumn Then
            lblSearch.Text = ""
            LastCol = e.NewColumn
        End If
    End Sub

    ''' <summary>
    ''' The link text doubles as the toggle state: Apply Filter turns auto-filter on for every
    ''' column, and Remove Filter turns it off.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If LinkLabel1.Text = "Apply Filter" Then
            LinkLabel1.Text = "Remove Filter"
            MainGrid.ActiveSheet.Columns(0, MainGrid.ActiveSheet.Columns.Count - 1).AllowAutoFilter = True
        Else
            LinkLabel1.Text = "Apply Filter"
            MainGrid.ActiveSheet.Columns(0, MainGrid.ActiveSheet.Columns.Count - 1).AllowAutoFilter = False
        End If
    End Sub

    ''' <summary>
    ''' Setting ExitFlag lets a pending wait in btnRefresh_Click end before the form closes.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ExitFlag = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds a fresh export table with readable headers for the eight visible columns and copies
    ''' every tmpTable row into it, leaving out ContractId and SettlementTypeId. These header
    ''' strings must match the ColName rows built by the export handlers. Always returns True.
    ''' </summary>
    Function CreateExportTable() As Boolean
        tblExport = New DataTable
        Dim Col_Txt As New DataColumn
        Dim row_txt As DataRow
        Col_Txt.ColumnName = "Settlement Type"
        Col_Txt.DataType = System.Type.GetType("System.String")
        Col_Txt.MaxLength = 20
        tblExport.Columns.Add(Col_Txt)

        Col_Txt = New DataColumn
        Col_Txt.ColumnName = "Client Code"
        Col_Txt.DataType = System.Type.GetType("System.String")
        Col_Txt.MaxLength = 25
        tblExport.Columns.Add(Col_Txt)

        Col_Txt = New DataColumn
        Col_Txt.ColumnName = "Client Type"
        Col_Txt.DataType = System.Type.GetType("System.String")
        Col_Txt.MaxLength = 20
        tblExport.Columns.Add(Col_Txt)

        Col_Txt = New DataColumn
        Col_Txt.ColumnName = "Client Name"
        Col_Txt.DataType = System.Type.GetType("System.String")
        Col_Txt.MaxLength = 150
        tblExport.Columns.Add(Col_Txt)

        Col_Txt = New DataColumn
        Col_Txt.ColumnName = "Contract Symbol"
        Col_Txt.DataType = System.Type.GetType("System.String")
        Col_Txt.MaxLength = 40
        tblExport.Columns.Add(Col_Txt)

        Col_Txt = New DataColumn
        Col_Txt.ColumnName = "BDR Quantity"
        Col_Txt.DataType = System.Type.GetType("System.Int32")
        tblExport.Columns.Add(Col_Txt)

        Col_Txt = New DataColumn
        Col_Txt.ColumnName = "Utilized BDR Quantity Order"
        Col_Txt.DataType = System.Type.GetType("System.Int32")
        tblExport.Columns.Add(Col_Txt)

        Col_Txt = New DataColumn
        Col_Txt.ColumnName = "Utilized BDR Quantity Trades"
        Col_Txt.DataType = System.Type.GetType("System.Int32")
        tblExport.Columns.Add(Col_Txt)

        ' Each table row becomes one export row, copied field by field under the new headers.
        For Each row As DataRow In tmpTable.Rows
            row_txt = tblExport.NewRow
            row_txt("Settlement Type") = row("SettlementType")
            row_txt("Client Code") = row("ClientCd")
            row_txt("Client Type") = row("ClientType")
            row_txt("Client Name") = row("ClientName")
            row_txt("Contract Symbol") = row("ContractSymbol")
            row_txt("BDR Quantity") = row("BDRQty")
            row_txt("Utilized BDR Quantity Order") = row("UtilizedBDRQtyOrder")
            row_txt("Utilized BDR Quantity Trades") = row("UtilizedBDRQtyTrades")
            tblExport.Rows.Add(row_txt)
        Next

        Return True
    End Function
    ''' <summary>
    ''' One handler serves six export menu items. The clicked item is passed on as sender, so
    ''' SetExportFlagTrue receives it along with the column list and the data. The export table is
    ''' rebuilt first so it reflects the current grid data.
    ''' </summary>
    Private Sub MnuMark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMark.Click, MnuExpToxlswithHD.Click, ExportToXmlToolStripMenuItem.Click, ExportToCSVToolStripMenuItem.Click, ExportToPDFToolStripMenuItem.Click, ExportToHTMLToolStripMenuItem.Click
        'This Event is used for exporting datatable

        Dim frmObjExport As frmExport = New frmExport
        Dim Col_Txt As New DataColumn

        Dim row_txt As DataRow
        Dim tmpTradeBook As DataTable = New DataTable

        Me.CreateExportTable()
        ' Column list for the export dialog: a first column with a blank name, then one row per
        ' exportable column under ColName, in the same order as tblExport.
        Col_Txt = New DataColumn
        Col_Txt.ColumnName = " "
        tmpTradeBook.Columns.Add(Col_Txt)

        Col_Txt = New DataColumn
        Col_Txt.ColumnName = "ColName"
        Col_Txt.DataType = System.Type.GetType("System.String")
        Col_Txt.MaxLength = 50
        tmpTradeBook.Columns.Add(Col_Txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Settlement Type"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Client Code"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Client Type"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Client Name"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Contract Symbol"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "BDR Quantity"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Utilized BDR Quantity Order"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Utilized BDR Quantity Trades"
        tmpTradeBook.Rows.Add(row_txt)

        SetExportFlagTrue(sender, FormName, tmpTradeBook, tblExport)

        ' The dialog is modal, so this handler returns only after the export dialog closes.
        frmExport.ShowDialog()


    End Sub

    ''' <summary>
    ''' Sets up the export dialog for XML: it fills the column list, marks every entry in its first
    ''' column True, passes the full tmpTable, and sets only XMLFlag before showing the dialog
    ''' modally.
    ''' </summary>
    Private Sub ExportToXmlToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim frmObjExport As frmExport = New frmExport
        Dim Col_Txt As New DataColumn

        Dim row_txt As DataRow
        Dim tmpTradeBook As DataTable = New DataTable

        '----------------------------------------------------------
        frmExport.lblExpDet.Text = ""
        frmExport.lblExpDet.Text = "You have chosen  to export " & FormName & " in XML Format......."
        '--------------------------------------------------------------
        Col_Txt = New DataColumn
        Col_Txt.ColumnName = " "
        tmpTradeBook.Columns.Add(Col_Txt)

        Col_Txt = New DataColumn
        Col_Txt.ColumnName = "ColName"
        Col_Txt.DataType = System.Type.GetType("System.String")
        Col_Txt.MaxLength = 50
        tmpTradeBook.Columns.Add(Col_Txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Settlement Type"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Client Code"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Client Type"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Client Name"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Contract Symbol"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "BDR Quantity"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Utilized BDR Quantity Order"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Utilized BDR Quantity Trades"
        tmpTradeBook.Rows.Add(row_txt)

        With frmExport
            .ExpGrid.Sheets(0).DataSource = tmpTradeBook

            ' Every listed column starts checked.
            For i = 0 To .ExpGrid.Sheets(0).Rows.Count - 1
                .ExpGrid.Sheets(0).Cells(i, 0).Value = True
            Next
            .PassEntryName = FormName
            '------------------------------------------------------   
            .NewExpGrid.Sheets(0).DataSource = tmpTable
            .ExcelFlag = False
            .ExcelWithHDFlag = False
            .XMLFlag = True
            .tmpPassTbl = Me.tmpTable
            '-------------------------------------------------------
        End With
        frmExport.ShowDialog()
    End Sub


    ''' <summary>
    ''' Same setup as the XML handler, except that only ExcelWithHDFlag is set, which chooses Excel
    ''' output with headers.
    ''' </summary>
    Private Sub MnuExpToxlswithHD_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim frmObjExport As frmExport = New frmExport
        Dim Col_Txt As New DataColumn

        Dim row_txt As DataRow
        Dim tmpTradeBook As DataTable = New DataTable

        '----------------------------------------------------------
        frmExport.lblExpDet.Text = ""
        frmExport.lblExpDet.Text = "You have chosen  to export " & FormName & " in MS Excel with Headers Format......."
        '--------------------------------------------------------------
        Col_Txt = New DataColumn
        Col_Txt.ColumnName = " "
        tmpTradeBook.Columns.Add(Col_Txt)

        Col_Txt = New DataColumn
        Col_Txt.ColumnName = "ColName"
        Col_Txt.DataType = System.Type.GetType("System.String")
        Col_Txt.MaxLength = 50
        tmpTradeBook.Columns.Add(Col_Txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Settlement Type"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Client Code"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Client Type"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Client Name"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Contract Symbol"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "BDR Quantity"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Utilized BDR Quantity Order"
        tmpTradeBook.Rows.Add(row_txt)

        row_txt = tmpTradeBook.NewRow()
        row_txt("ColName") = "Utilized BDR Quantity Trades"
        tmpTradeBook.Rows.Add(row_txt)

        With frmExport
            .ExpGrid.Sheets(0).DataSource = tmpTradeBook

            For i = 0 To .ExpGrid.Sheets(0).Rows.Count - 1
                .ExpGrid.Sheets(0).Cells(i, 0).Value = True
            Next
            .PassEntryName = FormName
            '------------------------------------------------------   
            .NewExpGrid.Sheets(0).DataSource = tmpTable
            .ExcelFlag = False
            .XMLFlag = False
            .ExcelWithHDFlag = True
            .tmpPassTbl = Me.tmpTable
            '-------------------------------------------------------
        End With
        frmExport.ShowDialog()
    End Sub


    ''' <summary>
    ''' Runs for each incoming notice, and the message is fetched first whatever its type. Only a
    ''' type 7505 message whose four-byte number at offset 24 equals PacketReplyId sets ExitFlag,
    ''' which ends the wait loop in btnRefresh_Click.
    ''' </summary>
    Private Sub UMSRouteObj_UMSArrived(ByVal UMSType As Integer) Handles UMSRouteObj.UMSArrived
        Dim ReplyArr() As Byte
        Dim msg As String = ""

        ReplyArr = UMSRouteObj.Fetch()

        If UMSType = 7505 And GetNumber(ReplyArr, 24, 4) = PacketReplyId Then
            ExitFlag = True
        End If
    End Sub

    ''' <summary>
    ''' Sends the query and waits for its reply on the UI thread. Tag starts as a Button; when it
    ''' holds a byte array, that chunk is appended to ReplyArr and Tag is set back to a Button. The
    ''' bytes finally parsed are read from SocketRcvArr.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Dim SendingArr() As Byte
        Dim RcvArr() As Byte
        Dim ReplyArr() As Byte = New Byte() {}
        Dim PassObj As Button
        Dim result As Integer
        Dim MoreDataFlag As Boolean

        ' The button stays disabled during the exchange so a second request cannot start while one
        ' is pending; it is enabled again after both the reply path and the transmission-error
        ' path.
        btnRefresh.Enabled = False

        SendingArr = GetSendArr_New(PacketRequestId)
        ' Passing the object as Control object among different forms 
        Tag = New Button
        'Clearing Socket buffer array before passing it to Bridge
        SocketRcvArr = New Byte() {}
        ' Reset before sending, so the loop below waits for this request's reply and not a flag
        ' left from earlier, and a reply notice arriving before the loop is not wiped out.
        ExitFlag = False
        ' DispatchMsg returns the number of bytes sent; anything other than the full request
        ' length counts as a transmission error and skips the wait.
        result = NIML_MsgBridge.DispatchMsg(SendingArr, PacketRequestId, PacketReplyId, Me, False, True)

        ' Function will return no of bytes sent. 

        If result = SendingArr.Length Then
            ' Updating FB control 
            Call UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get BDR Utilization Query Sent, Waiting for Reply !")

            ' Entering in to loop untill Object Tag change either by Error or Command abort 
            While Not ExitFlag
                ' Checking Tag object type to identify it array or Button ( Abort command ) 
                If Tag.GetType.IsArray() Then
                    ' Assigning to temp array 
                    RcvArr = Tag
                    ' Resetting Tag to a Button marks the chunk as consumed, so the same array is
                    ' not appended twice.
                    Tag = New Button

                    ' The first chunk replaces the empty ReplyArr and later chunks grow it.
                    ' Example: a 655-byte first chunk gives a 655-byte array; a second 655-byte
                    ' chunk resizes it to 1310 and copies the new bytes starting at offset 655.
                    If MoreDataFlag = False Then
                        ReDim Preserve ReplyArr(RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, ReplyArr, 0, RcvArr.GetLength(0))
                    Else
                        ' Copying received array data to Main Reply array 
                        ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, ReplyArr, ReplyArr.GetLength(0) - RcvArr.GetLength(0), RcvArr.GetLength(0))
                    End If

                    MoreDataFlag = True

                End If
                ' Processes pending window messages so the Close button and form closing can run
                ' and set ExitFlag while the loop spins.
                Application.DoEvents()
            End While

            ' From here on the parsed bytes come from SocketRcvArr, which was emptied before the
            ' request was sent.
            ReplyArr = SocketRcvArr

            ' MoreDataFlag is reused here to mean that some reply bytes exist.
            MoreDataFlag = IIf(ReplyArr.Length = 0, False, True)
            ' Removing Network Interface as Transmission has been over 
            Init.NIML_MsgBridge.RemoveMsgNode(PacketReplyId)

            ' Checking is there any data received or not 
            ' If data not received, FB control will display corresponding message 
            ' Otherwise UpdateFBStatus sub will updated FB control with Success message 
            If MoreDataFlag = True Then

                'Start Exception Reply Handling
                If (UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = Init.eFBStatus.eFBStatus_Success) Then
                    ' UpdateFBStatus checks the reply and reports its status. Only a success
                    ' status leads to parsing; any other status empties the grid by parsing an
                    ' empty array.
                    Call saveBDRUtilization(ReplyArr)
                Else
                    ReplyArr = New Byte() {}
                    Call saveBDRUtilization(ReplyArr)
                End If
                'End Exception Reply Handling

            Else

                ' An empty reply counts as a completed query with no rows, and the empty array
                ' clears the grid.
                Call UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Success, "BDR Utilization Download Query Completed !")
                ReplyArr = New Byte() {}
                Call saveBDRUtilization(ReplyArr)
            End If

        Else
            ' Transmission Error 
            Call UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If
        ' Enabling for repeated request 
        btnRefresh.Enabled = True
    End Sub

    ''' <summary>
    ''' Runs one query as soon as the form is first displayed.
    ''' </summary>
    Private Sub frmTradeBook_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Call btnRefresh_Click(sender, e) 'Refresh
    End Sub

    ''' <summary>
    ''' Builds the report header in the print layer's formatting codes, choosing the series-wise or
    ''' client-wise title and adding the member and trader codes and the current date and time.
    ''' </summary>
    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        'Printing Section
        If Serieswise = True Then
            RepHeaderStr = "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/lBDR Utilization Report(Serieswise) For ( " & MemberCd & " - " & TraderCd & " ) To " & Format(Now(), "dd-MM-yyyy") & ", " & TimeOfDay & _
                                    "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/r/p/n"
        ElseIf Clientwise = True Then
            RepHeaderStr = "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/lBDR Utilization Report(Clientwise) For ( " & MemberCd & " - " & TraderCd & " ) To " & Format(Now(), "dd-MM-yyyy") & ", " & TimeOfDay & _
                                    "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/r/p/n"
        End If
        ' The print range is the current selection, from its anchor cell to its lead cell.
        With pi
            .ColStart = MainGrid.ActiveSheet.Models.Selection.AnchorColumn
            .ColEnd = MainGrid.ActiveSheet.Models.Selection.LeadColumn
            .RowStart = MainGrid.ActiveSheet.Models.Selection.AnchorRow
            .RowEnd = MainGrid.ActiveSheet.Models.Selection.LeadRow
            .Header = RepHeaderStr
        End With
        ' The print options form is created again if an earlier use disposed it, then given this
        ' form as the source to print.
        If printopts.IsDisposed Then
            My.Forms.printopts = New printopts
        End If
        printopts.printingfrm = Me
        printopts.StartPage(Me)
    End Sub

    ''' <summary>
    ''' Rebuilds tmpTable from the reply bytes, treating each packet of Init.RepPacketSize_New bytes
    ''' as five records. Slot n (counted from 1) lies in packet (n - 1) \ 5 at record position (n -
    ''' 1) mod 5. Example: for slot 7, Indx = 1 and rowCnt = 1 × RepPacketSize_New + (7 - 5 - 1) ×
    ''' 85, which is the second record of the second packet. An empty array gives zero slots and
    ''' just clears the table.
    ''' </summary>
    Private Sub saveBDRUtilization(ByRef ReplyArr() As Byte)
        Dim Idx As Integer
        Dim RcvCtr As Integer
        Dim TotalRows As Integer
        Dim Indx As Integer
        Dim rowCnt As Integer
        Dim intContractId As Int32
        Dim strClientCd As String
        Dim rowGrid As DataRow
        Dim ClientObj As Init.struClientDet = New Init.struClientDet
        Dim ClientName As String = ""
        Dim SettlementType As String = ""

        TotalRows = ReplyArr.Length / Init.RepPacketSize_New
        TotalRows = TotalRows * 5

        ' Clearing first makes each refresh replace the previous rows instead of adding to them.
        tmpTable.Rows.Clear()

        For RcvCtr = 1 To TotalRows
            Indx = Int((RcvCtr - 1) / 5)
            rowCnt = Indx * Init.RepPacketSize_New + ((RcvCtr - (Indx * 5)) - 1) * eBDR_Utilization.TotalLen

            ' A space (byte 32) at the settlement type position marks an unused record slot, which
            ' is skipped; this lets a packet carry fewer than five records.
            If Not ReplyArr(rowCnt + eBDR_Utilization.SettlementTypeId) = 32 Then

                ' ContractId is a four-byte number; its series array index supplies the contract
                ' symbol shown in the row.
                intContractId = GetNumber(ReplyArr, rowCnt + eBDR_Utilization.ContractId, eBDR_Utilization.ContractId_Len)
                'Finding the Cotract Symbol from SeriesArr for displaying contract Symbol in Spot.
                IdxSeriesArr = FindSeriesArrIndex(intContractId)
                ' END Finding the Cotract Symbol from SeriesArr for displaying contract Symbol in Spot.

                Dim enumVal As Int32 = GetNumber(ReplyArr, rowCnt + eBDR_Utilization.SettlementTypeId, eBDR_Utilization.SettlementTypeId_Len)
                ' TryGetValue sets SettlementType to Nothing on a miss, so an unknown id does not
                ' carry the previous row's settlement name forward.
                If dictSettlementType.TryGetValue(enumVal, SettlementType) Then

                End If
                ' The client code is the 25-byte field decoded as UTF-8 and trimmed of surrounding
                ' whitespace.
                strClientCd = Encoding.UTF8.GetString(ReplyArr, rowCnt + eBDR_Utilization.ClientCd, 25).Trim

                ' Reset for each record, so a code missing from dictClientList shows a blank name
                ' rather than the previous client's name.
                ClientName = ""
                If dictClientList.TryGetValue(strClientCd, ClientObj) Then
                    ClientName = ClientObj.ClientName
                End If

                ' Row values follow cMainGrid order; ContractSymbol relies on the IdxSeriesArr set
                ' above for this same record.
                rowGrid = tmpTable.NewRow
                rowGrid.Item("SettlementType") = SettlementType
                rowGrid.Item("ClientCd") = strClientCd
                ' A one-byte client type of O becomes OWN; any other byte shows as Normal.
                If Chr(ReplyArr(rowCnt + eBDR_Utilization.ClientType)) = "O" Then
                    rowGrid.Item("ClientType") = "OWN"
                Else
                    rowGrid.Item("ClientType") = "Normal"
                End If
                'Finding the Client Name from Client Mast for displaying Client Name in Spot.

                rowGrid.Item("ClientName") = ClientName

                rowGrid.Item("ContractSymbol") = SeriesArr(IdxSeriesArr).SeriesCode
                ' The three quantities are four-byte numbers read at their enum offsets within
                ' this record.
                rowGrid.Item("BDRQty") = GetNumber(ReplyArr, rowCnt + eBDR_Utilization.BDRQty, eBDR_Utilization.BDRQty_Len)
                rowGrid.Item("UtilizedBDRQtyOrder") = GetNumber(ReplyArr, rowCnt + eBDR_Utilization.UtilizedBDRQty_Order, eBDR_Utilization.UtilizedBDRQty_Order_Len)
                rowGrid.Item("UtilizedBDRQtyTrades") = GetNumber(ReplyArr, rowCnt + eBDR_Utilization.UtilizedBDRQty_Trade, eBDR_Utilization.UtilizedBDRQty_Trade_Len)
                ' The hidden id columns receive the raw contract and settlement type ids, so each
                ' row keeps its numeric keys.
                rowGrid.Item("ContractId") = intContractId
                rowGrid.Item("SettlementTypeId") = enumVal

                tmpTable.Rows.Add(rowGrid)
            End If

        Next
        ' Reapplies headers, formats, hidden columns and locks after the table has been refilled.
        Call ConfMainGrid()
    End Sub


    ''' <summary>
    ''' Escape on key release also closes the form.
    ''' </summary>
    Private Sub frmTradeBook_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Toggles grid grouping through the shared helper, then reapplies the column layout.
    ''' </summary>
    Private Sub llGrouping_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles llGrouping.LinkClicked
        Call SetGrouping(Me.llGrouping, Me.MainGrid, Me.lblGroupingPolicy, Me.cbGroupingPolicy)
        ConfMainGrid()
    End Sub

    ''' <summary>
    ''' Applies the grouping policy chosen in the combo box to the grid.
    ''' </summary>
    Private Sub cbGroupingPolicy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbGroupingPolicy.SelectedIndexChanged
        Call ApplyGroupingPolicy(Me.MainGrid, Me.cbGroupingPolicy)
    End Sub
    ''' <summary>
    ''' Applies the shared colour scheme from clsCustColor to panels, labels, links and buttons, and
    ''' applies the grid skin; Load calls it before the grid is configured. Always returns True.
    ''' </summary>
    Public Function SetColor() As Boolean
        Panel2.BackColor = clsCustColor.ActionHeaderBar_BackColor
        lblSearch.ForeColor = clsCustColor.Label_ForeColor
        lblSearch.BackColor = clsCustColor.Label_BackColor

        lblGroupingPolicy.ForeColor = clsCustColor.Label_ForeColor
        lblGroupingPolicy.BackColor = clsCustColor.Label_BackColor

        llGrouping.ForeColor = clsCustColor.Link_ForeColor
        llGrouping.BackColor = clsCustColor.Link_BackColor
        llGrouping.DisabledLinkColor = clsCustColor.Link_DisableLinkColor
        llGrouping.ActiveLinkColor = clsCustColor.Link_ActiveColor
        llGrouping.LinkColor = clsCustColor.Link_LinkColor
        llGrouping.VisitedLinkColor = clsCustColor.Link_VisitedLinkColor

        LinkLabel1.ForeColor = clsCustColor.Link_ForeColor
        LinkLabel1.BackColor = clsCustColor.Link_BackColor
        LinkLabel1.DisabledLinkColor = clsCustColor.Link_DisableLinkColor
        LinkLabel1.ActiveLinkColor = clsCustColor.Link_ActiveColor
        LinkLabel1.LinkColor = clsCustColor.Link_LinkColor
        LinkLabel1.VisitedLinkColor = clsCustColor.Link_VisitedLinkColor

        Label5.ForeColor = clsCustColor.Label_ForeColor
        Label5.BackColor = clsCustColor.Label_BackColor
        FlowLayoutPanel1.ForeColor = clsCustColor.Label_ForeColor
        FlowLayoutPanel1.BackColor = clsCustColor.Label_BackColor

        lblReplyText.ForeColor = clsCustColor.ReplyText_ForeColor
        lblReplyText.BackColor = clsCustColor.ReplyText_BackColor

        Panel3.BackColor = clsCustColor.ActionBar_BackColor

        btnRefresh.ForeColor = clsCustColor.ActionButton_ForeColor
        btnRefresh.BackColor = clsCustColor.ActionButton_BackColor

        btnClose.ForeColor = clsCustColor.ActionButton_ForeColor
        btnClose.BackColor = clsCustColor.ActionButton_BackColor

        BtnPrint.ForeColor = clsCustColor.ActionButton_ForeColor
        BtnPrint.BackColor = clsCustColor.ActionButton_BackColor
        clsCustColor.SetGridSkin(Me.MainGrid)


        Return True
    End Function

End Class
