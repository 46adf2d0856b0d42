' Shows a fund utilization report in a Spread grid, filled from a binary reply to a query sent
' over the message bridge. btnRefresh_Click dispatches the request and spins with DoEvents until
' ExitFlag is set, either by a matching UMS notice or by closing the form. It then hands the
' received bytes to saveFundUtilization, which cuts them into fixed-size records, turns each into
' a row of tmpTable and re-applies the grid setup. tmpTable is the one data store: the grid is
' bound to it, the type-ahead search queries it and the export paths copy or pass it. The refresh
' runs once on its own when the form is shown.
Imports FarPoint.Win.Spread
Imports System.Drawing.Printing
Public Class frmQR_FundUtilization
    ''' <summary>
    ''' Rows decoded from the latest reply; the grid's sheet 0 is bound to it, so its column order
    ''' must stay the same as cMainGrid.
    ''' </summary>
    Dim tmpTable As New DataTable
    ''' <summary>
    ''' Rebuilt on each export by CreateExportTable with display-friendly column names and without
    ''' the two hidden id columns.
    ''' </summary>
    Dim tblExport As New DataTable
    ''' <summary>
    ''' Column index in which the current type-ahead text was typed; MainGrid_LeaveCell clears the
    ''' search text when the active column changes.
    ''' </summary>
    Dim LastCol As Integer
    Dim tmpMastCode As String
    ''' <summary>
    ''' Set by the caller before printing; Serieswise is checked first, so it wins when both are
    ''' True.
    ''' </summary>
    Public Clientwise As Boolean
    Public Serieswise As Boolean
    ''' <summary>
    ''' Grid column indexes. The order matches the columns added to tmpTable in the Load handler,
    ''' because the grid binds to that table by position and MainGrid_KeyPress maps
    ''' ActiveColumnIndex straight to a tmpTable column. TotCols equals the count of real columns
    ''' (10).
    ''' </summary>
    Enum cMainGrid
        SettlementType
        ClientCd
        ClientType
        ClientName
        UnderlyingAsset
        AllocatedEPIF
        UtilizedFundOrder
        UtilizedFundTrades
        UnderlyingAssetId
        SettlementTypeId
        TotCols
    End Enum
    Dim FormName As String = "Fund Utilization"
    Dim tmpChange As Boolean
    ''' <summary>
    ''' Message id sent with the query; PacketReplyId is the id the reply carries and the one
    ''' matched in UMSRouteObj_UMSArrived and removed from the bridge after the wait.
    ''' </summary>
    Dim PacketRequestId As Integer = 3082
    Dim PacketReplyId As Integer = 3582
    ''' <summary>
    ''' Ends the wait loop in btnRefresh_Click; it is set by a matching UMS notice, by btnClose or
    ''' by FormClosing, and cleared just before each dispatch.
    ''' </summary>
    Private ExitFlag As Boolean
    ''' <summary>
    ''' Byte layout of one reply record. Each offset is the previous offset plus its length:
    ''' 230+4=234, 234+35=269, 269+4=273, 273+25=298, 298+1=299, 299+4=303, 303+8=311, 311+8=319.
    ''' saveFundUtilization reads at these same offsets as literals, so a layout change must be made
    ''' in both places.
    ''' </summary>
    Enum eFund_Utilization

        CommBridgeInstId = 230
        RoutingKey = 234
        SettlementTypeId = 269
        ClientCd = 273
        ClientType = 298
        UnderlyingAssetId = 299
        AllocatedEPIF = 303
        UtilizedFundOrder = 311
        UtilizedFundtrades = 319

        CommBridgeInstId_Len = 4
        RoutingKey_Len = 35
        SettlementTypeId_Len = 4
        ClientCd_Len = 25
        ClientType_Len = 1
        UnderlyingAssetId_Len = 4
        AllocatedEPIF_Len = 8
        UtilizedFundOrder_Len = 8
        UtilizedFundtrades_Len = 8
        MsgTypeId = 3582
        ''' <summary>
        ''' Stride between records within one packet; with MsgCnt records per packet it drives the
        ''' offset arithmetic in saveFundUtilization.
        ''' </summary>
        TotalLen = 97
        MsgCnt = 4
        MsgLen = 618

    End Enum
    ''' <summary>
    ''' Index into Init.UnderlyingArr for the record being decoded, looked up from the reply's
    ''' underlying asset id.
    ''' </summary>
    Dim IdxSeriesArr As Integer
    Private Sub frmQR_FundUtilization_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Lets a query still waiting in btnRefresh_Click leave its loop.
        ExitFlag = True
        ' Paired with setFormPosition in the Load handler.
        getFormPosition(Me)
    End Sub
    ''' <summary>
    ''' The same Escape check is in frmTradeBook_KeyUp as well, so the form closes on either key
    ''' event.
    ''' </summary>
    Private Sub frmTradeBook_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Sets up the form before the first refresh, which runs later from the Shown handler.
    ''' </summary>
    Private Sub frmQR_FundUtilization_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        setFormPosition(Me)
        SetColor()
        Dim tmpCol As New DataColumn
        ' Registers for UMS type 7505 and adds the route to the bridge list; without this,
        ' UMSRouteObj_UMSArrived never fires and the refresh wait only ends when the form closes.
        UMSRouteObj.RegisterUMSType(7505)
        Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        ' Columns are added in cMainGrid order. String MaxLength values match the reply field
        ' widths where one exists, for example 25 for the client code.
        tmpCol = New DataColumn
        tmpCol.ColumnName = "SettlementType"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 20
        tmpTable.Columns.Add(tmpCol)
        tmpCol = New DataColumn
        tmpCol.ColumnName = "ClientCd"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 25
        tmpTable.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "ClientType"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 20
        tmpTable.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "ClientName"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 150
        tmpTable.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "UnderlyingAsset"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 20
        tmpTable.Columns.Add(tmpCol)


        tmpCol = New DataColumn
        tmpCol.ColumnName = "AllocatedEPIF"
        tmpCol.DataType = System.Type.GetType("System.Decimal")
        tmpTable.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "UtilizedFundOrder"
        tmpCol.DataType = System.Type.GetType("System.Decimal")
        tmpTable.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "UtilizedFundTrades"
        tmpCol.DataType = System.Type.GetType("System.Decimal")
        tmpTable.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "UnderlyingAssetId"
        tmpCol.DataType = System.Type.GetType("System.Int32")
        tmpTable.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "SettlementTypeId"
        tmpCol.DataType = System.Type.GetType("System.Int32")
        tmpTable.Columns.Add(tmpCol)
        ' Binding here creates the grid columns from tmpTable; ConfMainGrid then formats them by
        ' cMainGrid index.
        MainGrid.Sheets(0).DataSource = tmpTable
        MainGrid.Sheets(0).SetColumnAllowAutoSort(-1, True)

        ' Sorts the bound rows by the first column, SettlementType, once at load.
        MainGrid.Sheets(0).AutoSortColumn(0)

        ConfMainGrid()
        LastCol = 0
    End Sub
    ''' <summary>
    ''' Applies headers, widths, alignment, number formats, hidden id columns and read-only locks to
    ''' sheet 0. It is called again after each reload in saveFundUtilization and after grouping
    ''' changes, so any new column formatting belongs here. It always returns True.
    ''' </summary>
    Function ConfMainGrid() As Boolean
        'Some controls
        Dim TxtNumber As New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TxtPrice As New FarPoint.Win.Spread.CellType.NumberCellType
        Dim TxtValue As New FarPoint.Win.Spread.CellType.NumberCellType
        Dim im As New InputMap

        ' Maps Tab to no action while focus is inside the grid.
        im = MainGrid.GetInputMap(InputMapMode.WhenAncestorOfFocused)
        im.Put(New Keystroke(Keys.Tab, Keys.None), SpreadActions.None)

        ' All three amount columns show 2 decimals and cap input at 9999999999.9999; every column
        ' is locked anyway, so the cap only affects formatting.
        TxtNumber.DecimalPlaces = 2
        TxtNumber.MaximumValue = 9999999999.9999
        TxtPrice.DecimalPlaces = 2
        TxtPrice.MaximumValue = 9999999999.9999
        TxtValue.DecimalPlaces = 2
        TxtValue.MaximumValue = 9999999999.9999


        'Format The Spread
        With MainGrid.Sheets(0)
            .ColumnHeader.RowCount = 1
            .ColumnHeader.Cells(0, cMainGrid.SettlementType).Text = "SettlementType"
            .ColumnHeader.Cells(0, cMainGrid.SettlementType).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.SettlementType).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.SettlementType).Width = 80
            .Columns(cMainGrid.SettlementType).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.ClientCd).Text = "ClientCd"
            .ColumnHeader.Cells(0, cMainGrid.ClientCd).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.ClientCd).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.ClientCd).Width = 200
            .Columns(cMainGrid.ClientCd).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.ClientType).Text = "Client Type"
            .ColumnHeader.Cells(0, cMainGrid.ClientType).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.ClientType).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.ClientType).Width = 85
            .Columns(cMainGrid.ClientType).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.ClientName).Text = "Client Name"
            .ColumnHeader.Cells(0, cMainGrid.ClientName).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.ClientName).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.ClientName).Width = 200
            .Columns(cMainGrid.ClientName).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.UnderlyingAsset).Text = "Underlying Code"
            .ColumnHeader.Cells(0, cMainGrid.UnderlyingAsset).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.UnderlyingAsset).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.UnderlyingAsset).Width = 180
            .Columns(cMainGrid.UnderlyingAsset).VerticalAlignment = CellVerticalAlignment.Center


            .ColumnHeader.Cells(0, cMainGrid.AllocatedEPIF).Text = "Allocated EPIF"
            .ColumnHeader.Cells(0, cMainGrid.AllocatedEPIF).HorizontalAlignment = CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, cMainGrid.AllocatedEPIF).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.AllocatedEPIF).Width = 110
            .Columns(cMainGrid.AllocatedEPIF).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.AllocatedEPIF).CellType = TxtNumber

            .ColumnHeader.Cells(0, cMainGrid.UtilizedFundOrder).Text = "Utilized Fund Order"
            .ColumnHeader.Cells(0, cMainGrid.UtilizedFundOrder).HorizontalAlignment = CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, cMainGrid.UtilizedFundOrder).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.UtilizedFundOrder).Width = 110
            .Columns(cMainGrid.UtilizedFundOrder).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.UtilizedFundOrder).CellType = TxtPrice

            .ColumnHeader.Cells(0, cMainGrid.UtilizedFundTrades).Text = "Utilized Fund Trades"
            .ColumnHeader.Cells(0, cMainGrid.UtilizedFundTrades).HorizontalAlignment = CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, cMainGrid.UtilizedFundTrades).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.UtilizedFundTrades).Width = 110
            .Columns(cMainGrid.UtilizedFundTrades).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.UtilizedFundTrades).CellType = TxtValue

            .ColumnHeader.Cells(0, cMainGrid.UnderlyingAssetId).Text = "UnderlyingAssetId"
            .ColumnHeader.Cells(0, cMainGrid.UnderlyingAssetId).HorizontalAlignment = CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, cMainGrid.UnderlyingAssetId).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.UnderlyingAssetId).Width = 100
            .Columns(cMainGrid.UnderlyingAssetId).VerticalAlignment = CellVerticalAlignment.Center
            ' The two id columns stay bound for sorting and lookups but are hidden from the user;
            ' CreateExportTable also leaves them out.
            .Columns(cMainGrid.UnderlyingAssetId).Visible = False

            .ColumnHeader.Cells(0, cMainGrid.SettlementTypeId).Text = "SettlementTypeId"
            .ColumnHeader.Cells(0, cMainGrid.SettlementTypeId).HorizontalAlignment = CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, cMainGrid.SettlementTypeId).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.SettlementTypeId).Width = 100
            .Columns(cMainGrid.SettlementTypeId).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.SettlementTypeId).Visible = False
        End With
        ' SetGridRow is called with row count 0 after the formatting block.
        SetGridRow(MainGrid, 0)

        'SET COLUMN READ ONLY
        With MainGrid.Sheets(0)
            .Columns(cMainGrid.SettlementType).Locked = True
            .Columns(cMainGrid.ClientCd).Locked = True
            .Columns(cMainGrid.ClientType).Locked = True
            .Columns(cMainGrid.ClientName).Locked = True
            .Columns(cMainGrid.UnderlyingAsset).Locked = True
            .Columns(cMainGrid.AllocatedEPIF).Locked = True
            .Columns(cMainGrid.UtilizedFundOrder).Locked = True
            .Columns(cMainGrid.UtilizedFundTrades).Locked = True
            .Columns(cMainGrid.UnderlyingAssetId).Locked = True
            .Columns(cMainGrid.SettlementTypeId).Locked = True
        End With
        Return True
    End Function

    Private Sub MainGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MainGrid.KeyDown
        If e.Control = True And e.KeyCode = Windows.Forms.Keys.F Then
            MainGrid.SearchWithDialog(MainGrid.ActiveSheetIndex, "", False, False, False, False, 0, 0)
        End If
    End Sub
    ''' <summary>
    ''' Type-ahead search in the active column. Typed characters build up in lblSearch, and a
    ''' character that produces no match is removed again, so the label always holds a prefix that
    ''' exists in the column. Backspace shortens the text and searches again.
    ''' </summary>
    Private Sub MainGrid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MainGrid.KeyPress
        Dim tmpColName As String
        Dim TmpRow, tmpCol As Integer
        Dim tmpDatarow As DataRow()
        ' Assumes the grid column at ActiveColumnIndex is the tmpTable column at the same index,
        ' which holds as long as the table and cMainGrid keep the same order.
        tmpColName = tmpTable.Columns(MainGrid.Sheets(0).ActiveColumnIndex).ColumnName 'ColName
        Select Case e.KeyChar
            Case ChrW(Keys.Back)
                If lblSearch.Text.Length > 0 Then
                    lblSearch.Text = Microsoft.VisualBasic.Left(lblSearch.Text, lblSearch.Text.Length - 1)
                    If tmpTable.Columns(tmpColName).DataType.Name = "String" Then
                        ' String columns are matched by prefix in the table, the typed text made
                        ' literal for the filter syntax. The first match in ascending order is then looked
                        ' up in the active grid column to move the selection.
                        tmpDatarow = tmpTable.Select(tmpColName & " LIKE '" & Utility.EscapeLikeValue(lblSearch.Text) & "*' ", tmpColName & " Asc")
                        If tmpDatarow.Length > 0 Then
                            MainGrid.Search(0, CStr(tmpDatarow(0)(tmpColName)), False, True, False, False, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, TmpRow, tmpCol)
                            MainGrid.Sheets(0).ActiveRowIndex = TmpRow
                        End If
                    Else
                        ' Numeric columns are searched in the grid for the typed text directly,
                        ' without the table lookup; TmpRow comes back as -1 when nothing matches.
                        MainGrid.Search(0, lblSearch.Text, False, False, False, True, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, TmpRow, tmpCol)
                        If TmpRow <> -1 Then
                            MainGrid.Sheets(0).ActiveRowIndex = TmpRow
                        End If
                    End If
                End If
            Case Else
                ' Example: with lblSearch "AB" in ClientCd, typing "C" tries prefix "ABC". If no
                ' code starts with it, the "C" is removed again and the selection stays where it
                ' was.
                lblSearch.Text = lblSearch.Text & e.KeyChar


                If tmpTable.Columns(tmpColName).DataType.Name = "String" Then
                    ' Same prefix lookup as in the backspace branch; the first row in ascending
                    ' order picks the value to locate in the grid.
                    tmpDatarow = tmpTable.Select(tmpColName & " LIKE '" & Utility.EscapeLikeValue(lblSearch.Text) & "*' ", tmpColName & " Asc")
                    If tmpDatarow.Length > 0 Then
                        MainGrid.Search(0, CStr(tmpDatarow(0)(tmpColName)), False, True, False, False, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, TmpRow, tmpCol)
                        MainGrid.Sheets(0).ActiveRowIndex = TmpRow
                    Else
                        lblSearch.Text = Microsoft.VisualBasic.Left(lblSearch.Text, lblSearch.Text.Length - 1)
                    End If
                Else
                    MainGrid.Search(0, lblSearch.Text, False, False, False, True, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, TmpRow, tmpCol)
                    If TmpRow <> -1 Then
                        MainGrid.Sheets(0).ActiveRowIndex = TmpRow
                    Else
                        lblSearch.Text = Microsoft.VisualBasic.Left(lblSearch.Text, lblSearch.Text.Length - 1)
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Switching columns starts a fresh search, because the typed prefix only has meaning for the
    ''' column it was typed in.
    ''' </summary>
    Private Sub MainGrid_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles MainGrid.LeaveCell
        If LastCol <> e.NewColumn Then
            lblSearch.Text = ""
            LastCol = e.NewColumn
        End If
    End Sub
    ''' <summary>
    ''' The link text doubles as the toggle state: auto-filter is switched on or off for every
    ''' column of the active sheet, and the label swaps accordingly.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If LinkLabel1.Text = "Apply Filter" Then
            LinkLabel1.Text = "Remove Filter"
            MainGrid.ActiveSheet.Columns(0, MainGrid.ActiveSheet.Columns.Count - 1).AllowAutoFilter = True
        Else
            LinkLabel1.Text = "Apply Filter"
            MainGrid.ActiveSheet.Columns(0, MainGrid.ActiveSheet.Columns.Count - 1).AllowAutoFilter = False
        End If
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Setting ExitFlag also stops a refresh wait loop that may be running.
        ExitFlag = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' Copies every tmpTable row into a new tblExport with spaced column names, leaving out
    ''' UnderlyingAssetId and SettlementTypeId. The names must match the ColName rows built in
    ''' MnuMark_Click for the export form. It always returns True.
    ''' </summary>
    Public Function CreateExportTable() As Boolean
        tblExport = New DataTable
        Dim tmpCol As New DataColumn
        Dim tmpRow As DataRow
        tmpCol.ColumnName = "Settlement Type"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 20
        tblExport.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "Client Code"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 25
        tblExport.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "Client Type"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 20
        tblExport.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "Client Name"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 150
        tblExport.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "UnderlyingAsset"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 20
        tblExport.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "Allocated EPIF"
        tmpCol.DataType = System.Type.GetType("System.Decimal")
        tblExport.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "Utilized Fund Order"
        tmpCol.DataType = System.Type.GetType("System.Decimal")
        tblExport.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "Utilized Fund Trades"
        tmpCol.DataType = System.Type.GetType("System.Decimal")
        tblExport.Columns.Add(tmpCol)

        For Each rw As DataRow In tmpTable.Rows
            tmpRow = tblExport.NewRow
            tmpRow("Settlement Type") = rw.Item("SettlementType")
            tmpRow("Client Code") = rw.Item("ClientCd")
            tmpRow("Client Type") = rw.Item("ClientType")
            tmpRow("Client Name") = rw.Item("ClientName")
            tmpRow("UnderlyingAsset") = rw.Item("UnderlyingAsset")
            tmpRow("Allocated EPIF") = rw.Item("AllocatedEPIF")
            tmpRow("Utilized Fund Order") = rw.Item("UtilizedFundOrder")
            tmpRow("Utilized Fund Trades") = rw.Item("UtilizedFundTrades")
            tblExport.Rows.Add(tmpRow)
        Next
        Return True
    End Function
    ''' <summary>
    ''' One handler for all six export menu items. It rebuilds tblExport from the current rows, then
    ''' builds a two-column list whose ColName rows name the exportable columns in grid order. The
    ''' clicked item goes to SetExportFlagTrue with that list and tblExport before the shared export
    ''' form opens modally.
    ''' </summary>
    Private Sub MnuMark_Click(sender As Object, e As EventArgs) Handles MnuMark.Click, MnuExpToxlswithHD.Click, ExportToXmlToolStripMenuItem.Click, ExportToCSVToolStripMenuItem.Click, ExportToPDFToolStripMenuItem.Click, ExportToHTMLToolStripMenuItem.Click
        Dim dlg As frmExport = New frmExport
        Dim tmpCol As New DataColumn
        Dim tmpRow As DataRow
        Dim tmpTblCol As New DataTable
        CreateExportTable()
        tmpCol = New DataColumn
        ' Blank-named first column of the column list; the other export paths set cell 0 of each
        ' row to True, ticking every column for export.
        tmpCol.ColumnName = " "
        tmpTblCol.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "ColName"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 50
        tmpTblCol.Columns.Add(tmpCol)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Settlement Type"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Client Code"
        tmpTblCol.Rows.Add(tmpRow)


        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Client Type"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Client Name"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "UnderlyingAsset"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Allocated EPIF"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Utilized Fund Order"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Utilized Fund Trades"
        tmpTblCol.Rows.Add(tmpRow)

        SetExportFlagTrue(sender, FormName, tmpTblCol, tblExport)
        frmExport.ShowDialog()
    End Sub
    ''' <summary>
    ''' Sets up the shared frmExport instance directly for XML export: it ticks every listed column,
    ''' binds the raw tmpTable instead of tblExport and sets XMLFlag alone among the format flags.
    ''' </summary>
    Private Sub ExportToXmlToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim i As Integer
        Dim dlg As frmExport = New frmExport
        Dim tmpCol As New DataColumn
        Dim tmpRow As DataRow
        Dim tmpTblCol As New DataTable
        frmExport.lblExpDet.Text = ""
        frmExport.lblExpDet.Text = "You have chosen  to export " & FormName & " in XML Format......."
        tmpCol = New DataColumn
        tmpCol.ColumnName = " "
        tmpTblCol.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "ColName"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 50
        tmpTblCol.Columns.Add(tmpCol)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Settlement Type"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Client Code"
        tmpTblCol.Rows.Add(tmpRow)


        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Client Type"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Client Name"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "UnderlyingAsset"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Allocated EPIF"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Utilized Fund Order"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Utilized Fund Trades"
        tmpTblCol.Rows.Add(tmpRow)

        With frmExport
            .ExpGrid.Sheets(0).DataSource = tmpTblCol
            For i = 0 To .ExpGrid.Sheets(0).Rows.Count - 1
                .ExpGrid.Sheets(0).Cells(i, 0).Value = True
            Next
            .PassEntryName = FormName
            .NewExpGrid.Sheets(0).DataSource = tmpTable
            .ExcelFlag = False
            .ExcelWithHDFlag = False
            .XMLFlag = True
            .tmpPassTbl = tmpTable
        End With
        frmExport.ShowDialog()
    End Sub
    ''' <summary>
    ''' Like the XML path, but sets ExcelWithHDFlag alone, for an Excel export with headers, and
    ''' passes the raw tmpTable.
    ''' </summary>
    Private Sub MnuExpToxlswithHD_Click(sender As Object, e As EventArgs)
        Dim i As Integer
        Dim dlg As frmExport = New frmExport
        Dim tmpCol As New DataColumn
        Dim tmpRow As DataRow
        Dim tmpTblCol As New DataTable
        frmExport.lblExpDet.Text = ""
        frmExport.lblExpDet.Text = "You have chosen  to export " & FormName & " in MS Excel with Headers Format......."
        tmpCol = New DataColumn
        tmpCol.ColumnName = " "
        tmpTblCol.Columns.Add(tmpCol)

        tmpCol = New DataColumn
        tmpCol.ColumnName = "ColName"
        tmpCol.DataType = System.Type.GetType("System.String")
        tmpCol.MaxLength = 50
        tmpTblCol.Columns.Add(tmpCol)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Settlement Type"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Client Code"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Client Type"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Client Name"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "UnderlyingAsset"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Allocated EPIF"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Utilized Fund Order"
        tmpTblCol.Rows.Add(tmpRow)

        tmpRow = tmpTblCol.NewRow
        tmpRow("ColName") = "Utilized Fund Trades"
        tmpTblCol.Rows.Add(tmpRow)

        With frmExport
            .ExpGrid.Sheets(0).DataSource = tmpTblCol
            For i = 0 To .ExpGrid.Sheets(0).Rows.Count - 1
                .ExpGrid.Sheets(0).Cells(i, 0).Value = True
            Next
            .PassEntryName = FormName
            .NewExpGrid.Sheets(0).DataSource = tmpTable
            .ExcelFlag = False
            .XMLFlag = False
            .ExcelWithHDFlag = True
            .tmpPassTbl = tmpTable
        End With
        frmExport.ShowDialog()
    End Sub
    ''' <summary>
    ''' Runs for each routed UMS message. Bytes 24..27 of the fetched buffer, read as a number, are
    ''' compared with PacketReplyId, and only a 7505 notice for this form's reply ends the refresh
    ''' wait. The buffer is fetched even when it does not match.
    ''' </summary>
    Private Sub UMSRouteObj_UMSArrived(ByVal UMSType As Integer) Handles UMSRouteObj.UMSArrived
        Dim ReadArr As Byte()
        Dim tmpMsg As String = ""
        ReadArr = UMSRouteObj.Fetch
        If UMSType = 7505 And GetNumber(ReadArr, 24, 4) = PacketReplyId Then
            ExitFlag = True
        End If
    End Sub
    ''' <summary>
    ''' Sends the fund utilization query and blocks in a DoEvents loop until ExitFlag is set, then
    ''' fills the grid from Init.SocketRcvArr. The button stays disabled for the whole wait, so a
    ''' second request cannot start from this form meanwhile. Every path that reaches
    ''' saveFundUtilization, even with an empty array, clears and re-formats the grid.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Dim SendArr, ReadArr As Byte()
        Dim ReqSts As Integer
        Dim AccumReadArr(-1) As Byte
        btnRefresh.Enabled = False

        SendArr = GetSendArr_New(PacketRequestId)
        ' A Button in Me.Tag marks "nothing received yet"; the loop below treats Tag holding an
        ' array as a new chunk and then puts a Button back.
        Me.Tag = New Button

        ' Cleared before dispatch, because after the wait the reply is read from Init.SocketRcvArr
        ' and old bytes would be decoded as part of it.
        Init.SocketRcvArr = New Byte(-1) {}
        ' Reset before sending, so a reply notice arriving before the wait loop is not wiped out.
        ExitFlag = False
        ReqSts = Init.NIML_MsgBridge.DispatchMsg(SendArr, PacketRequestId, PacketReplyId, Me, False, True)

        ' A return value equal to the request length counts as a full send; any other value is
        ' shown as a transmission error and no wait takes place.
        If ReqSts = SendArr.Length Then
            Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Get Fund Utilization Query Sent, Waiting for Reply !")
            Dim AccumFlag As Boolean = False

            ' DoEvents keeps the UI and the UMS event running, which is what lets ExitFlag change
            ' while the loop spins. Closing the form also sets ExitFlag, so the loop cannot
            ' outlive the window.
            While (Not ExitFlag)
                If Me.Tag.GetType().IsArray = True Then
                    ReadArr = Me.Tag
                    Me.Tag = New Button

                    If Not AccumFlag Then
                        ' Example: a first chunk of 100 bytes sizes the buffer to 100. A second
                        ' chunk of 50 grows it to 150 and is copied in at index 150-50=100.
                        ReDim Preserve AccumReadArr(ReadArr.GetLength(0) - 1)
                        Array.Copy(ReadArr, 0, AccumReadArr, 0, ReadArr.GetLength(0))
                    Else
                        ReDim Preserve AccumReadArr(AccumReadArr.GetLength(0) + ReadArr.GetLength(0) - 1)
                        Array.Copy(ReadArr, 0, AccumReadArr, AccumReadArr.GetLength(0) - ReadArr.GetLength(0), ReadArr.GetLength(0))
                    End If

                    AccumFlag = True
                End If
                System.Windows.Forms.Application.DoEvents()
            End While

            ' The bytes actually decoded come from Init.SocketRcvArr, not from the chunks
            ' collected in the loop, and AccumFlag is recomputed from whether that array is empty.
            AccumReadArr = Init.SocketRcvArr
            AccumFlag = CBool(IIf(AccumReadArr.Length = 0, False, True))
            ' Removes the pending reply registration whatever the outcome, so later replies with
            ' this id are not routed to this request.
            Init.NIML_MsgBridge.RemoveMsgNode(PacketReplyId)

            If AccumFlag = True Then
                ' When the status read from the reply is not success, the grid is emptied rather
                ' than filled from the reply, and the reply's status stays shown.
                If Utility.UpdateFBStatus(lblReplyImage, lblReplyText, AccumReadArr) = Init.eFBStatus.eFBStatus_Success Then
                    saveFundUtilization(AccumReadArr)
                Else
                    AccumReadArr = New Byte(-1) {}
                    saveFundUtilization(AccumReadArr)
                End If
            Else ' No data found
                ' An empty reply is reported as a successful query with no rows, and the grid is
                ' cleared.
                Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Success, "Fund Utilization Download Query Completed !")
                AccumReadArr = New Byte(-1) {}
                saveFundUtilization(AccumReadArr)
            End If
        Else
            Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If

        btnRefresh.Enabled = True
    End Sub
    ''' <summary>
    ''' Loads the data as soon as the form first appears, without a click.
    ''' </summary>
    Private Sub frmTradeBook_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        btnRefresh_Click(sender, e)
    End Sub
    ''' <summary>
    ''' Prints the selected block of the grid. The header carries the member and trader codes and
    ''' the current date and time, titled Serieswise or Clientwise. When neither flag is set,
    ''' Init.RepHeaderStr keeps whatever value it already held.
    ''' </summary>
    Private Sub BtnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        If Serieswise = True Then
            Init.RepHeaderStr = "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/lFund Utilization Report(Serieswise) For ( " & Init.MemberCd & " - " & _
           Init.TraderCd & " ) To " & Format(Now, "dd-MM-yyyy") & ", " & TimeOfDay & "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/r/p/n"
        ElseIf Clientwise = True Then
            Init.RepHeaderStr = "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/lFund Utilization Report(Clientwise) For ( " & Init.MemberCd & " - " & _
           Init.TraderCd & " ) To " & Format(Now, "dd-MM-yyyy") & ", " & TimeOfDay & "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/r/p/n"
        End If
        With pi
            ' Anchor and lead of the current selection give the print range, so the printed area
            ' follows the user's selection.
            .ColStart = MainGrid.ActiveSheet.Models.Selection.AnchorColumn
            .ColEnd = MainGrid.ActiveSheet.Models.Selection.LeadColumn
            .RowStart = MainGrid.ActiveSheet.Models.Selection.AnchorRow
            .RowEnd = MainGrid.ActiveSheet.Models.Selection.LeadRow
            .Header = Init.RepHeaderStr
        End With
        ' Recreates the print options form when it has been disposed, so the shared reference can
        ' be reused after it was closed.
        If printopts.IsDisposed Then
            printopts = New printopts
        End If
        printopts.printingfrm = Me
        printopts.StartPage(Me)
    End Sub
    ''' <summary>
    ''' Decodes the reply into tmpTable. The reply is taken as whole packets of
    ''' Init.RepPacketSize_New bytes, each holding 4 records at a stride of 97 bytes. Field offsets
    ''' within a record follow eFund_Utilization. Existing rows are always cleared first, so an
    ''' empty array leaves an empty grid.
    ''' </summary>
    Private Sub saveFundUtilization(ByRef ReplyArr() As Byte)
        Dim i, k, offset, OrderPacketLen, OrderCount, ClientCode As Integer
        Dim struClientDet As New Init.struClientDet()
        Dim tmpDataRow As DataRow
        Dim str_Temp, str_Temp1 As String
        Dim UnderlyingAssetId, SettlementTypeId As Integer
        Dim strClientName, strSettlementType As String
        strClientName = ""
        strSettlementType = ""
        ' The quotient is converted to Integer on assignment and then multiplied by the 4 records
        ' per packet, giving the number of record slots to visit.
        OrderCount = ReplyArr.Length / Init.RepPacketSize_New

        OrderCount = OrderCount * 4
        tmpTable.Rows.Clear()
        For i = 1 To OrderCount
            ' k is the packet index, and i-(k*4)-1 is the slot (0..3) within it. Example: i=6
            ' gives k=1 and slot 1, so offset = RepRacketSize_New + 97.
            k = Int((i - 1) / 4)
            offset = (k * Init.RepPacketSize_New) + (i - (k * 4) - 1) * 97
            ' A slot whose first settlement-type byte is a space (32) is skipped, so only filled
            ' slots become rows.
            If ReplyArr(offset + 269) <> 32 Then
                UnderlyingAssetId = GetNumber(ReplyArr, offset + 299, 4)
                ' The underlying code shown in the grid comes from Init.UnderlyingArr at the index
                ' found for this id.
                IdxSeriesArr = GetUnderlyingIdxFromUnderlyingId(UnderlyingAssetId)
                SettlementTypeId = GetNumber(ReplyArr, offset + 269, 4)
                ' When the id is missing from the dictionary, strSettlementType is set by
                ' TryGetValue to the dictionary's default value for a miss rather than keeping the
                ' previous record's name.
                If Init.dictSettlementType.TryGetValue(SettlementTypeId, strSettlementType) = True Then

                End If

                ' The 25-byte client code is decoded as UTF-8 and trimmed, and the trimmed text is
                ' the key for the client list lookup.
                str_Temp = System.Text.Encoding.UTF8.GetString(ReplyArr, offset + 273, 25).Trim

                ' Reset before each lookup: the name is assigned only on a hit.
                strClientName = ""
                If Init.dictClientList.TryGetValue(str_Temp, struClientDet) = True Then
                    strClientName = struClientDet.ClientName
                End If

                tmpDataRow = tmpTable.NewRow()
                tmpDataRow("SettlementType") = strSettlementType
                tmpDataRow("ClientCd") = str_Temp
                ' The client type is taken from the first byte of the client code: "O" gives OWN,
                ' anything else Normal.
                If Microsoft.VisualBasic.Chr(ReplyArr(offset + 273)) = "O" Then
                    tmpDataRow("ClientType") = "OWN"
                Else
                    tmpDataRow("ClientType") = "Normal"
                End If
                tmpDataRow("ClientName") = strClientName
                tmpDataRow("UnderlyingAsset") = Init.UnderlyingArr(IdxSeriesArr).AssetCode
                ' Each amount is an 8-byte integer scaled by 100, read with BitConverter in the
                ' machine's byte order; for example a stored 123456 becomes 1234.56.
                tmpDataRow("AllocatedEPIF") = BitConverter.ToInt64(ReplyArr, offset + 303) / 100
                tmpDataRow("UtilizedFundOrder") = BitConverter.ToInt64(ReplyArr, offset + 311) / 100
                tmpDataRow("UtilizedFundTrades") = BitConverter.ToInt64(ReplyArr, offset + 319) / 100
                tmpDataRow("UnderlyingAssetId") = UnderlyingAssetId
                tmpDataRow("SettlementTypeId") = SettlementTypeId
                tmpTable.Rows.Add(tmpDataRow)
            End If

        Next
        ' Re-applies the grid formatting after the rows are replaced.
        ConfMainGrid()
    End Sub
    Private Sub frmTradeBook_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Switches the grid's grouping through SetGrouping with the grouping label and policy combo,
    ''' then re-applies the column setup.
    ''' </summary>
    Private Sub llGrouping_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llGrouping.LinkClicked
        SetGrouping(llGrouping, MainGrid, lblGroupingPolicy, cbGroupingPolicy)
        ConfMainGrid()
    End Sub

    ''' <summary>
    ''' Re-applies grouping to the grid with the policy chosen in the combo.
    ''' </summary>
    Private Sub cbGroupingPolicy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbGroupingPolicy.SelectedIndexChanged
        ApplyGroupingPolicy(MainGrid, cbGroupingPolicy)
    End Sub
    ''' <summary>
    ''' Copies the shared colour scheme from clsCustColor onto the panels, labels, link labels and
    ''' action buttons, and applies the common skin to MainGrid. It runs once from Load and always
    ''' returns True.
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
        clsCustColor.SetGridSkin(MainGrid)
        Return True
    End Function
End Class
