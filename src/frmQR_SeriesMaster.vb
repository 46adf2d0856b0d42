' Builds an in-memory table of contract (series) records from the shared SeriesArr and ProdArr
' arrays, binds it to a FarPoint Spread grid, and lets the user search, filter, group, print and
' export it. Load defines tmpTable's columns, binds the grid, sets headers and cell types through
' ConfMainGrid, fills rows through FillGridData, and then sorts on the first column. The cMainGrid
' indexes, the grid columns and tmpTable's column order must stay aligned. Columns are addressed
' by index throughout, and the keystroke search looks up tmpTable columns by the grid's active
' column index. Export handlers copy tmpTable into a display-named table and pass it to the export
' form.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType


Public Class frmQR_SeriesMaster
    ''' <summary>
    ''' Grid column positions. Each value equals the position of the DataColumn added to tmpTable in
    ''' Load. For example, IntroDate (17) addresses the column named StartDate, and TotCols (19)
    ''' equals the number of columns Load adds, so inserting a column means renumbering here and in
    ''' Load together.
    ''' </summary>
    Enum cMainGrid
        AssetCode = 0
        ProductCode = 1
        TokenNo = 2
        SeriesCode = 3
        SeriesStatus = 4
        SeriesName = 5
        Deal = 6
        SettlementType = 7
        Quota = 8
        DeliveryCenter = 9
        multiplier = 10
        LotSize = 11
        TickSize = 12
        PriceProtectionPerc = 13
        BlockingPerc = 14
        MinOrdQty = 15
        MaxOrdQty = 16
        IntroDate = 17
        SeriesId = 18
        TotCols = 19
    End Enum

    ''' <summary>
    ''' Backing store for the grid, rebuilt by FillGridData. The keystroke search reads column names
    ''' and data types from here, and the export table is copied from its rows.
    ''' </summary>
    Dim tmpTable As New System.Data.DataTable
    ''' <summary>
    ''' Replaced with a fresh table on every CreateExportTable call, so each export reflects the
    ''' rows present at that moment.
    ''' </summary>
    Dim tblExport As New DataTable
    ''' <summary>
    ''' Grid column index where the keystroke search buffer was last used. Load starts it at 0 to
    ''' match the grid's initial active column.
    ''' </summary>
    Dim LastCol As Integer
    Dim tmpMastCode As String
    ''' <summary>
    ''' Label passed to the export form to name what is being exported.
    ''' </summary>
    Dim FormName As String = "Contract Master"
    Private tmpChange As Boolean

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Pairs with setFormPosition in Load, so both helpers receive this same form.
    ''' </summary>
    Private Sub frmQR_SeriesMaster_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        getFormPosition(Me)
    End Sub

    ''' <summary>
    ''' The order here matters. Columns must exist before the grid is bound, the grid must be bound
    ''' before ConfMainGrid addresses columns by index, and rows must be filled before the final
    ''' sort has anything to order.
    ''' </summary>
    Private Sub frmQR_SeriesMaster_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        setFormPosition(Me)

        SetColor()

        ' Column order below defines the grid column order and must follow cMainGrid. String
        ' columns get a MaxLength, so a longer value assigned in FillGridData would be rejected by
        ' the DataTable.
        Dim colDesc As New DataColumn
        colDesc = New DataColumn
        colDesc.ColumnName = "AssetCode"
        colDesc.DataType = Type.GetType("System.String")
        colDesc.MaxLength = 20
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "ProductCode"
        colDesc.DataType = Type.GetType("System.String")
        colDesc.MaxLength = 30
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "TokenNo"
        colDesc.DataType = Type.GetType("System.String")
        colDesc.MaxLength = 15
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "SeriesCode"
        colDesc.DataType = Type.GetType("System.String")
        colDesc.MaxLength = 40
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "SeriesStatus"
        colDesc.DataType = Type.GetType("System.String")
        colDesc.MaxLength = 20
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "SeriesName"
        colDesc.DataType = Type.GetType("System.String")
        colDesc.MaxLength = 100
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "Deal"
        colDesc.DataType = Type.GetType("System.String")
        colDesc.MaxLength = 20
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "SettlementType"
        colDesc.DataType = Type.GetType("System.String")
        colDesc.MaxLength = 20
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "Quota"
        colDesc.DataType = Type.GetType("System.String")
        colDesc.MaxLength = 20
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "DeliveryCenter"
        colDesc.DataType = Type.GetType("System.String")
        colDesc.MaxLength = 50
        tmpTable.Columns.Add(colDesc)

        ' The remaining columns are typed as Decimal, Int32 or DateTime. This matters to the
        ' keystroke search, which uses a DataTable LIKE query only for String columns and falls
        ' back to a grid text search for these.
        colDesc = New DataColumn
        colDesc.ColumnName = "Multiplier"
        colDesc.DataType = Type.GetType("System.Decimal")
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "LotSize"
        colDesc.DataType = Type.GetType("System.Int32")
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "TickSize"
        colDesc.DataType = Type.GetType("System.Decimal")
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "PriceProtectionPerc"
        colDesc.DataType = Type.GetType("System.Decimal")
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "BlockingPerc"
        colDesc.DataType = Type.GetType("System.Decimal")
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "MinOrdQty"
        colDesc.DataType = Type.GetType("System.Int32")
        tmpTable.Columns.Add(colDesc)

        colDesc = New DataColumn
        colDesc.ColumnName = "MaxOrdQty"
        colDesc.DataType = Type.GetType("System.Int32")
        tmpTable.Columns.Add(colDesc)

        ' Named StartDate in the table but shown under cMainGrid.IntroDate with the header
        ' Introduction Date. CreateExportTable reads it by this name.
        colDesc = New DataColumn
        colDesc.ColumnName = "StartDate"
        colDesc.DataType = Type.GetType("System.DateTime")
        tmpTable.Columns.Add(colDesc)

        ' Carried in the grid only as a hidden column (ConfMainGrid sets it invisible), and
        ' CreateExportTable leaves it out of exports.
        colDesc = New DataColumn
        colDesc.ColumnName = "SeriesId"
        colDesc.DataType = Type.GetType("System.Int32")
        tmpTable.Columns.Add(colDesc)

        ' Binding after all columns are added gives the sheet one column per DataColumn, in the
        ' same order.
        MainGrid.Sheets(0).DataSource = tmpTable
        ' Index -1 turns on click-to-sort for every column at once rather than a single one.
        MainGrid.Sheets(0).SetColumnAllowAutoSort(-1, True)
        ConfMainGrid()

        ' Resets the search-buffer column so that MainGrid_LeaveCell clears lblSearch on the first
        ' move to another column.
        LastCol = 0


        FillGridData()

        ' Sorts ascending on column 0 (Underlying Symbol) so the initial view is ordered by
        ' underlying.
        MainGrid.Sheets(0).AutoSortColumn(0, True, True)

    End Sub
    ''' <summary>
    ''' Applies headers, widths, alignment and numeric or date cell types to the bound sheet by
    ''' cMainGrid index. It also stops the grid from acting on Tab and Escape. It is called from
    ''' Load, again at the end of FillGridData, and after grouping changes, so every setting here
    ''' must be safe to repeat. It always returns True.
    ''' </summary>
    Function ConfMainGrid() As Boolean
        Dim NumberCellType1, NumberCellType2, NumberCellType3, NumberCellType4, NumberCellType5, NumberCellType6, NumberCellType7 As New FarPoint.Win.Spread.CellType.NumberCellType
        Dim DateTimeEditor1 As New FarPoint.Win.Spread.CellType.DateTimeCellType
        Dim imPro As New InputMap

        ' Both Put calls work on the map used while focus is anywhere inside the grid. Mapping Tab
        ' and Escape to SpreadActions.None means the grid does nothing for those keys, so they are
        ' left for the form.
        imPro = MainGrid.GetInputMap(InputMapMode.WhenAncestorOfFocused)
        imPro.Put(New Keystroke(Keys.Tab, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        imPro = Me.MainGrid.GetInputMap(InputMapMode.WhenAncestorOfFocused)
        imPro.Put(New Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)

        ' Each numeric column gets its own cell type with a precision and ceiling. Multiplier
        ' allows 4 decimals up to 9999999999.9999, tick size allows 3 decimals up to 9999.999, and
        ' both percentage columns allow 2 decimals up to 999.99. Lot size and the order-quantity
        ' limits are whole numbers up to 999999.
        NumberCellType1.DecimalPlaces = 4
        NumberCellType1.MaximumValue = 9999999999.9999
        NumberCellType2.DecimalPlaces = 0
        NumberCellType2.MaximumValue = 999999
        NumberCellType3.DecimalPlaces = 3
        NumberCellType3.MaximumValue = 9999.999
        NumberCellType4.DecimalPlaces = 2
        NumberCellType4.MaximumValue = 999.99
        NumberCellType5.DecimalPlaces = 2
        NumberCellType5.MaximumValue = 999.99
        NumberCellType6.DecimalPlaces = 0
        NumberCellType6.MaximumValue = 999999
        NumberCellType7.DecimalPlaces = 0
        NumberCellType7.MaximumValue = 999999

        ' Dates in the Introduction Date column show as a short date without the time part.
        DateTimeEditor1.DateTimeFormat = CellType.DateTimeFormat.ShortDate

        With MainGrid.Sheets(0)
            ' A single header row. Each column block below sets the header text and alignment
            ' first, then the data column's width and vertical centering.
            .ColumnHeader.RowCount = 1

            .ColumnHeader.Cells(0, cMainGrid.AssetCode).Text = "Underlying Symbol"
            .ColumnHeader.Cells(0, cMainGrid.AssetCode).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.AssetCode).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.AssetCode).Width = 100
            .Columns(cMainGrid.AssetCode).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.ProductCode).Text = "Product Symbol"
            .ColumnHeader.Cells(0, cMainGrid.ProductCode).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.ProductCode).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.ProductCode).Width = 200
            .Columns(cMainGrid.ProductCode).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.TokenNo).Text = "Token No"
            .ColumnHeader.Cells(0, cMainGrid.TokenNo).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.TokenNo).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.TokenNo).Width = 80
            .Columns(cMainGrid.TokenNo).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.SeriesCode).Text = "Contract Symbol"
            .ColumnHeader.Cells(0, cMainGrid.SeriesCode).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.SeriesCode).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.SeriesCode).Width = 100
            .Columns(cMainGrid.SeriesCode).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.SeriesStatus).Text = "Contract Status"
            .ColumnHeader.Cells(0, cMainGrid.SeriesStatus).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.SeriesStatus).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.SeriesStatus).Width = 100
            .Columns(cMainGrid.SeriesStatus).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.SeriesName).Text = "Contract Name"
            .ColumnHeader.Cells(0, cMainGrid.SeriesName).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.SeriesName).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.SeriesName).Width = 200
            .Columns(cMainGrid.SeriesName).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.Deal).Text = "Deal"
            .ColumnHeader.Cells(0, cMainGrid.Deal).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.Deal).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.Deal).Width = 80
            .Columns(cMainGrid.Deal).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.SettlementType).Text = "Settlement Type"
            .ColumnHeader.Cells(0, cMainGrid.SettlementType).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.SettlementType).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.SettlementType).Width = 80
            .Columns(cMainGrid.SettlementType).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.Quota).Text = "Quota"
            .ColumnHeader.Cells(0, cMainGrid.Quota).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.Quota).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.Quota).Width = 80
            .Columns(cMainGrid.Quota).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.DeliveryCenter).Text = "Delivery Center"
            .ColumnHeader.Cells(0, cMainGrid.DeliveryCenter).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.DeliveryCenter).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.DeliveryCenter).Width = 80
            .Columns(cMainGrid.DeliveryCenter).VerticalAlignment = CellVerticalAlignment.Center

            .ColumnHeader.Cells(0, cMainGrid.multiplier).Text = "Mulitpier"
            ' Numeric columns from here on are right-aligned in the header to sit over their
            ' right-aligned numbers. Text columns above stay left-aligned.
            .ColumnHeader.Cells(0, cMainGrid.multiplier).HorizontalAlignment = CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, cMainGrid.multiplier).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.multiplier).Width = 110
            .Columns(cMainGrid.multiplier).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.multiplier).CellType = NumberCellType1

            .ColumnHeader.Cells(0, cMainGrid.LotSize).Text = "LotSize"
            .ColumnHeader.Cells(0, cMainGrid.LotSize).HorizontalAlignment = CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, cMainGrid.LotSize).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.LotSize).Width = 80
            .Columns(cMainGrid.LotSize).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.LotSize).CellType = NumberCellType2

            .ColumnHeader.Cells(0, cMainGrid.TickSize).Text = "Tick Size"
            .ColumnHeader.Cells(0, cMainGrid.TickSize).HorizontalAlignment = CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, cMainGrid.TickSize).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.TickSize).Width = 80
            .Columns(cMainGrid.TickSize).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.TickSize).CellType = NumberCellType3

            .ColumnHeader.Cells(0, cMainGrid.PriceProtectionPerc).Text = "Price Protection %"
            .ColumnHeader.Cells(0, cMainGrid.PriceProtectionPerc).HorizontalAlignment = CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, cMainGrid.PriceProtectionPerc).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.PriceProtectionPerc).Width = 100
            .Columns(cMainGrid.PriceProtectionPerc).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.PriceProtectionPerc).CellType = NumberCellType4


            .ColumnHeader.Cells(0, cMainGrid.BlockingPerc).Text = "Blocking %"
            .ColumnHeader.Cells(0, cMainGrid.BlockingPerc).HorizontalAlignment = CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, cMainGrid.BlockingPerc).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.BlockingPerc).Width = 100
            .Columns(cMainGrid.BlockingPerc).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.BlockingPerc).CellType = NumberCellType5

            .ColumnHeader.Cells(0, cMainGrid.MinOrdQty).Text = "Min. Order Quantity"
            .ColumnHeader.Cells(0, cMainGrid.MinOrdQty).HorizontalAlignment = CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, cMainGrid.MinOrdQty).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.MinOrdQty).Width = 100
            .Columns(cMainGrid.MinOrdQty).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.MinOrdQty).CellType = NumberCellType6

            .ColumnHeader.Cells(0, cMainGrid.MaxOrdQty).Text = "Max. Order Quantity"
            .ColumnHeader.Cells(0, cMainGrid.MaxOrdQty).HorizontalAlignment = CellHorizontalAlignment.Right
            .ColumnHeader.Cells(0, cMainGrid.MaxOrdQty).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.MaxOrdQty).Width = 100
            .Columns(cMainGrid.MaxOrdQty).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.MaxOrdQty).CellType = NumberCellType7

            .ColumnHeader.Cells(0, cMainGrid.IntroDate).Text = "Introduction Date"
            .ColumnHeader.Cells(0, cMainGrid.IntroDate).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.IntroDate).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.IntroDate).Width = 100
            .Columns(cMainGrid.IntroDate).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.IntroDate).CellType = DateTimeEditor1

            .ColumnHeader.Cells(0, cMainGrid.SeriesId).Text = "ContractID"
            .ColumnHeader.Cells(0, cMainGrid.SeriesId).HorizontalAlignment = CellHorizontalAlignment.Left
            .ColumnHeader.Cells(0, cMainGrid.SeriesId).VerticalAlignment = CellVerticalAlignment.Center
            .Columns(cMainGrid.SeriesId).Width = 90
            .Columns(cMainGrid.SeriesId).VerticalAlignment = CellVerticalAlignment.Center
            ' The id stays in the grid and the table for lookups but is hidden from view.
            .Columns(cMainGrid.SeriesId).Visible = False
        End With
        ' Runs after all column settings so the helper sees the configured sheet.
        SetGridRow(MainGrid, 0)
        Return True
    End Function
    ''' <summary>
    ''' Ctrl+F opens the grid's own search dialog on the active sheet. The comparison binds before
    ''' And, so the test reads (Control pressed) And (key is F).
    ''' </summary>
    Private Sub MainGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MainGrid.KeyDown
        If e.Control And e.KeyCode = Keys.F Then MainGrid.SearchWithDialog(MainGrid.ActiveSheetIndex, "", False, False, False, False, 0, 0)

    End Sub
    ''' <summary>
    ''' Incremental type-to-find on the active column. Typed characters build up in lblSearch, and
    ''' each keystroke moves the active row to the first match for the whole buffer. A character
    ''' that yields no match is removed again, so the buffer only ever holds a prefix that matched.
    ''' Moving to another column clears the buffer (see MainGrid_LeaveCell).
    ''' </summary>
    Private Sub MainGrid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MainGrid.KeyPress
        Dim tmpInt1, tmpInt2 As Integer
        Dim tmpFindRows() As DataRow
        ' Relies on grid column order matching tmpTable column order. For example, active column 3
        ' gives SeriesCode and active column 17 gives StartDate.
        Dim ColName As String = tmpTable.Columns(MainGrid.Sheets(0).ActiveColumnIndex).ColumnName

        ' Character code 8 is Backspace. It shortens the buffer by one character and searches
        ' again with the shorter prefix. Exit Sub keeps the backspace from being appended as text.
        ' With an empty buffer it does nothing.
        If AscW(e.KeyChar) = 8 Then
            If lblSearch.Text.Length > 0 Then
                lblSearch.Text = Strings.Left(lblSearch.Text, lblSearch.Text.Length - 1)

                ' String columns search the table rather than the grid. The LIKE pattern is the
                ' buffer plus a trailing *, sorted ascending, so the first row found holds the
                ' alphabetically lowest value starting with the buffer. For example, buffer NI on
                ' SeriesCode picks the lowest code beginning with NI.
                If tmpTable.Columns(ColName).DataType.Name = "String" Then
                    tmpFindRows = tmpTable.Select(ColName & " LIKE '" & Utility.EscapeLikeValue(lblSearch.Text) & "*' ", ColName & " Asc")
                    If tmpFindRows.Length > 0 Then
                        ' Finds that exact value in the active column, scanning from row 0 to the
                        ' last row, and makes the row it lands on active. The value came from
                        ' tmpTable, which feeds the grid.
                        MainGrid.Search(0, tmpFindRows(0).Item(ColName), False, True, False, False, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, tmpInt1, tmpInt2)
                        MainGrid.Sheets(0).ActiveRowIndex = tmpInt1
                    End If
                Else
                    ' Non-string columns have no LIKE query, so the grid searches its displayed
                    ' text for cells starting with the buffer. A not-found result is -1, and in
                    ' that case the row is left where it was.
                    MainGrid.Search(0, lblSearch.Text, False, False, False, True, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, tmpInt1, tmpInt2)
                    If tmpInt1 <> -1 Then
                        MainGrid.Sheets(0).ActiveRowIndex = tmpInt1
                    End If
                End If
            End If
            Exit Sub
        End If
        ' Appends the key to the buffer before searching, so the search always uses the full
        ' prefix typed so far.
        lblSearch.Text = lblSearch.Text & e.KeyChar

        If tmpTable.Columns(ColName).DataType.Name = "String" Then
            ' Same prefix query as the Backspace branch, but here a miss undoes the character just
            ' typed.
            tmpFindRows = tmpTable.Select(ColName & " LIKE '" & Utility.EscapeLikeValue(lblSearch.Text) & "*' ", ColName & " Asc")
            If tmpFindRows.Length > 0 Then
                MainGrid.Search(0, tmpFindRows(0).Item(ColName), False, True, False, False, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, tmpInt1, tmpInt2)
                MainGrid.Sheets(0).ActiveRowIndex = tmpInt1
            Else
                ' Removes the unmatched character so that typing further still extends the last
                ' prefix that matched.
                lblSearch.Text = Strings.Left(lblSearch.Text, lblSearch.Text.Length - 1)
            End If
        Else
            ' Starts-with text search in the grid for numeric and date columns. On -1 the new
            ' character is dropped, as with string columns.
            MainGrid.Search(0, lblSearch.Text, False, False, False, True, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, tmpInt1, tmpInt2)
            If tmpInt1 <> -1 Then
                MainGrid.Sheets(0).ActiveRowIndex = tmpInt1
            Else
                lblSearch.Text = Strings.Left(lblSearch.Text, lblSearch.Text.Length - 1)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Clears the search buffer only when the column changes. Moving between rows in the same
    ''' column keeps the prefix so typing can continue.
    ''' </summary>
    Private Sub MainGrid_LeaveCell(sender As Object, e As LeaveCellEventArgs) Handles MainGrid.LeaveCell
        If LastCol <> e.NewColumn Then
            lblSearch.Text = ""
            LastCol = e.NewColumn
        End If
    End Sub
    ''' <summary>
    ''' The link's own text records whether filtering is on. The first click enables the auto-filter
    ''' dropdowns on every column and relabels the link, and the next click reverses both.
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
    ''' <summary>
    ''' Rebuilds tblExport with display-friendly column names and copies every tmpTable row into it.
    ''' It always returns True. SeriesId is not carried over, so exports hold 18 columns against the
    ''' grid's 19.
    ''' </summary>
    Function CreateExportTable() As Boolean
        Dim col As DataColumn
        Dim NewRow As DataRow
        Dim tmprow As DataRow
        ' A fresh table on each call prevents rows from an earlier export from piling up.
        tblExport = New DataTable
        col = New DataColumn
        col.ColumnName = "Underlying Symbol"
        col.DataType = Type.GetType("System.String")
        col.MaxLength = 20
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Product Symbol"
        col.DataType = Type.GetType("System.String")
        col.MaxLength = 30
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Token No"
        col.DataType = Type.GetType("System.String")
        col.MaxLength = 15
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Contract Symbol"
        col.DataType = Type.GetType("System.String")
        col.MaxLength = 40
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Contract Status"
        col.DataType = Type.GetType("System.String")
        col.MaxLength = 20
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Contract Name"
        col.DataType = Type.GetType("System.String")
        col.MaxLength = 100
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Deal"
        col.DataType = Type.GetType("System.String")
        col.MaxLength = 20
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Settlement Type"
        col.DataType = Type.GetType("System.String")
        col.MaxLength = 20
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Quota"
        col.DataType = Type.GetType("System.String")
        col.MaxLength = 20
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Delivery Center"
        col.DataType = Type.GetType("System.String")
        col.MaxLength = 50
        tblExport.Columns.Add(col)

        ' Numeric and date columns keep the same types as tmpTable, so values copy across without
        ' conversion.
        col = New DataColumn
        col.ColumnName = "Multiplier"
        col.DataType = Type.GetType("System.Decimal")
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "LotSize"
        col.DataType = Type.GetType("System.Int32")
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Tick Size"
        col.DataType = Type.GetType("System.Decimal")
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Price Protection Perc"
        col.DataType = Type.GetType("System.Decimal")
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Blocking Perc"
        col.DataType = Type.GetType("System.Decimal")
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Min. Order Quantity"
        col.DataType = Type.GetType("System.Int32")
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Max. Order Quantity"
        col.DataType = Type.GetType("System.Int32")
        tblExport.Columns.Add(col)

        col = New DataColumn
        col.ColumnName = "Introduction Date"
        col.DataType = Type.GetType("System.DateTime")
        tblExport.Columns.Add(col)

        ' Copies every tmpTable row, in table order, mapping each internal name to its display
        ' name. Grid sorting, filtering or grouping does not change which rows are copied.
        ' StartDate lands in Introduction Date.
        For Each tmprow In tmpTable.Rows
            NewRow = tblExport.NewRow
            NewRow.Item("Underlying Symbol") = tmprow("AssetCode")
            NewRow.Item("Product Symbol") = tmprow("ProductCode")
            NewRow.Item("Token No") = tmprow("TokenNo")
            NewRow.Item("Contract Symbol") = tmprow("SeriesCode")
            NewRow.Item("Contract Status") = tmprow("SeriesStatus")
            NewRow.Item("Contract Name") = tmprow("SeriesName")
            NewRow.Item("Deal") = tmprow("Deal")
            NewRow.Item("Settlement Type") = tmprow("SettlementType")
            NewRow.Item("Quota") = tmprow("Quota")
            NewRow.Item("Delivery Center") = tmprow("DeliveryCenter")
            NewRow.Item("Multiplier") = tmprow("Multiplier")
            NewRow.Item("LotSize") = tmprow("LotSize")
            NewRow.Item("Tick Size") = tmprow("TickSize")
            NewRow.Item("Price Protection Perc") = tmprow("PriceProtectionPerc")
            NewRow.Item("Blocking Perc") = tmprow("BlockingPerc")
            NewRow.Item("Min. Order Quantity") = tmprow("MinOrdQty")
            NewRow.Item("Max. Order Quantity") = tmprow("MaxOrdQty")
            NewRow.Item("Introduction Date") = tmprow("StartDate")
            tblExport.Rows.Add(NewRow)
        Next

        Return True
    End Function
    ''' <summary>
    ''' One handler serves six export menu items. It builds the export table and a list of column
    ''' names, then passes sender, the form name, the list and the table to SetExportFlagTrue before
    ''' opening the export form.
    ''' </summary>
    Private Sub MnuMark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMark.Click _
       , MnuExpToxlswithHD.Click, ExportToXmlToolStripMenuItem.Click, ExportToCSVToolStripMenuItem.Click, ExportToPDFToolStripMenuItem.Click, ExportToHTMLToolStripMenuItem.Click
        Dim ExpFrm As New frmExport
        Dim objColumn As New DataColumn
        Dim dtrowselect As DataRow
        Dim dttblColNames As New DataTable

        ' Must run before SetExportFlagTrue so tblExport holds the current rows when it is handed
        ' over.
        CreateExportTable()

        ' Two-column list. The first column is named with a single space and holds no value here.
        ' ColName holds one display name per row.
        objColumn = New DataColumn
        objColumn.ColumnName = " "
        dttblColNames.Columns.Add(objColumn)

        objColumn = New DataColumn
        objColumn.ColumnName = "ColName"
        objColumn.DataType = Type.GetType("System.String")
        objColumn.MaxLength = 50
        dttblColNames.Columns.Add(objColumn)

        ' The names listed here match tblExport's column names in the same order. A column added
        ' to CreateExportTable needs a matching row here.
        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Underlying Symbol"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Product Symbol"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Token No"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Contract Symbol"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Contract Status"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Contract Name"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Deal"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Settlement Type"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Quota"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Delivery Center"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Multiplier"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "LotSize"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Tick Size"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Price Protection Perc"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Blocking Perc"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Min. Order Quantity"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Max. Order Quantity"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Introduction Date"
        dttblColNames.Rows.Add(dtrowselect)

        ' sender identifies which of the six menu items was clicked, so this one handler can cover
        ' every export format.
        SetExportFlagTrue(sender, FormName, dttblColNames, tblExport)

        ' Uses the VB default instance of frmExport, which is the form SetExportFlagTrue receives
        ' data for, not the local ExpFrm object.
        frmExport.ShowDialog()

    End Sub
    ''' <summary>
    ''' Prepares the export form for XML output. It fills the form's column grid with the same 18
    ''' display names and sets the first cell of each row to True. It then hands over tmpTable
    ''' itself (internal column names, including SeriesId) rather than tblExport, and sets only the
    ''' XML flag.
    ''' </summary>
    Private Sub ExportToXmlToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim ExpFrm As New frmExport
        Dim objColumn As New DataColumn
        Dim dtrowselect As DataRow
        Dim dttblColNames As New DataTable

        ' The label is cleared and then set to a message naming FormName and the XML format.
        frmExport.lblExpDet.Text = ""
        frmExport.lblExpDet.Text = "You have chosen  to export " & FormName & " in XML Format......."

        objColumn = New DataColumn
        objColumn.ColumnName = " "
        dttblColNames.Columns.Add(objColumn)

        objColumn = New DataColumn
        objColumn.ColumnName = "ColName"
        objColumn.DataType = Type.GetType("System.String")
        objColumn.MaxLength = 50
        dttblColNames.Columns.Add(objColumn)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Underlying Symbol"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Product Symbol"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Token No"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Contract Symbol"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Contract Status"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Contract Name"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Deal"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Settlement Type"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Quota"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Delivery Center"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Multiplier"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "LotSize"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Tick Size"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Price Protection Perc"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Blocking Perc"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Min. Order Quantity"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Max. Order Quantity"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Introduction Date"
        dttblColNames.Rows.Add(dtrowselect)

        ' Every listed column starts ticked: the loop writes True into column 0 of each name row
        ' after binding.
        With frmExport
            .ExpGrid.Sheets(0).DataSource = dttblColNames
            For i = 0 To .ExpGrid.Sheets(0).Rows.Count - 1
                .ExpGrid.Sheets(0).Cells(i, 0).Value = True
            Next i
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
    ''' Same preparation as the XML version, but the message and flags select Excel output with
    ''' headers. ExcelWithHDFlag is set and the other two flags are cleared.
    ''' </summary>
    Private Sub MnuExpToxlswithHD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer
        Dim ExpFrm As New frmExport
        Dim objColumn As New DataColumn
        Dim dtrowselect As DataRow
        Dim dttblColNames As New DataTable

        frmExport.lblExpDet.Text = ""
        frmExport.lblExpDet.Text = "You have chosen  to export " & FormName & " in MS Excel with Headers Format......."

        objColumn = New DataColumn
        objColumn.ColumnName = " "
        dttblColNames.Columns.Add(objColumn)

        objColumn = New DataColumn
        objColumn.ColumnName = "ColName"
        objColumn.DataType = Type.GetType("System.String")
        objColumn.MaxLength = 50
        dttblColNames.Columns.Add(objColumn)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Underlying Symbol"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Product Symbol"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Token No"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Contract Symbol"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Contract Status"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Contract Name"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Deal"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Settlement Type"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Quota"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Delivery Center"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Multiplier"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "LotSize"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Tick Size"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Price Protection Perc"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Blocking Perc"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Min. Order Quantity"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Max. Order Quantity"
        dttblColNames.Rows.Add(dtrowselect)

        dtrowselect = dttblColNames.NewRow()
        dtrowselect.Item("ColName") = "Introduction Date"
        dttblColNames.Rows.Add(dtrowselect)

        ' Sets the three format flags so that exactly one is True. tmpTable is passed both as the
        ' preview grid's source and as tmpPassTbl.
        With frmExport
            .ExpGrid.Sheets(0).DataSource = dttblColNames
            For i = 0 To .ExpGrid.Sheets(0).Rows.Count - 1
                .ExpGrid.Sheets(0).Cells(i, 0).Value = True
            Next i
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
    ''' Rebuilds tmpTable from the shared arrays, one row per series, with the lookup ids turned
    ''' into display text. It then reapplies the grid configuration and reports success in the
    ''' status labels.
    ''' </summary>
    Private Sub FillGridData()
        Dim tmpIdx As Integer
        Dim tmpCol As New DataColumn
        Dim tmpRow As DataRow
        Dim DealInstr As String = ""
        Dim SettlType As String = ""
        Dim QuotaStr As String = ""
        Dim DeliCenter As String = ""

        ' Clears rows but keeps the columns defined in Load, so the grid binding stays valid.
        tmpTable.Rows.Clear()

        ' Starts at index 1, so slot 0 of SeriesArr is never shown. With an upper bound of 0 the
        ' loop does not run and the grid ends up empty.
        For tmpIdx = 1 To UBound(SeriesArr)
            ' These variables are reused across iterations. TryGetValue sets its output to Nothing
            ' when the id is missing, so a missing lookup does not carry over the previous row's
            ' text.
            dictDeal.TryGetValue(SeriesArr(tmpIdx).LU_DealId, DealInstr)
            dictSettlementType.TryGetValue(SeriesArr(tmpIdx).LU_SettlementTypeId, SettlType)
            dictQuota.TryGetValue(SeriesArr(tmpIdx).LU_QuotaId, QuotaStr)
            dictDeliCenter.TryGetValue(SeriesArr(tmpIdx).DeliCenterId, DeliCenter)

            tmpRow = tmpTable.NewRow

            ' A series stores the index of its product in ProdArr. Underlying symbol, asset id and
            ' blocking percent all come from that product entry rather than from the series.
            tmpRow("AssetCode") = ProdArr(SeriesArr(tmpIdx).ProdArrIdx).AssetCode
            tmpRow("ProductCode") = SeriesArr(tmpIdx).ProdCode
            tmpRow("TokenNo") = SeriesArr(tmpIdx).TokenNo
            tmpRow("SeriesCode") = SeriesArr(tmpIdx).SeriesCode
            ' The numeric status is turned into display text through GetSeriesStatus before it is
            ' stored in the string column.
            tmpRow("SeriesStatus") = GetSeriesStatus(SeriesArr(tmpIdx).SeriesStatus)
            tmpRow("SeriesName") = SeriesArr(tmpIdx).SeriesName
            tmpRow("Deal") = DealInstr
            tmpRow("SettlementType") = SettlType
            ' The quota text comes from GetQuotaName, keyed on both the series' quota id and the
            ' product's asset id, rather than from the dictQuota lookup above.
            tmpRow("Quota") = GetQuotaName(SeriesArr(tmpIdx).LU_QuotaId, ProdArr(SeriesArr(tmpIdx).ProdArrIdx).AssetId)
            tmpRow("DeliveryCenter") = DeliCenter
            tmpRow("Multiplier") = SeriesArr(tmpIdx).Multiplier
            tmpRow("LotSize") = SeriesArr(tmpIdx).LotSize
            tmpRow("TickSize") = SeriesArr(tmpIdx).TickSize
            tmpRow("PriceProtectionPerc") = SeriesArr(tmpIdx).PriceProtectionPerc
            ' The blocking percent is the product's value, so every series of one product shows
            ' the same figure.
            tmpRow("BlockingPerc") = ProdArr(SeriesArr(tmpIdx).ProdArrIdx).BlockingPerc
            tmpRow("MinOrdQty") = SeriesArr(tmpIdx).SOQ_Min
            tmpRow("MaxOrdQty") = SeriesArr(tmpIdx).SOQ_Max
            tmpRow("StartDate") = SeriesArr(tmpIdx).SeriesStartDate
            tmpRow("SeriesId") = SeriesArr(tmpIdx).SeriesId

            tmpTable.Rows.Add(tmpRow)
        Next
        ' Reapplies headers and cell types after the rows change, then reports success through
        ' UpdateFBStatus.
        ConfMainGrid()
        UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Success, "Get Contract Master Query Successfuly !")
    End Sub
    ''' <summary>
    ''' Prints the current grid selection. The selection's anchor and lead cells give the start and
    ''' end column and row, together with a header line. The shared print-options form is reused,
    ''' and recreated only once it has been disposed.
    ''' </summary>
    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        With pi
            ' The anchor is the cell where the selection started and the lead is where it ended. A
            ' selection dragged upward or leftward gives a start index larger than the end.
            .ColStart = MainGrid.ActiveSheet.Models.Selection.AnchorColumn
            .ColEnd = MainGrid.ActiveSheet.Models.Selection.LeadColumn
            .RowStart = MainGrid.ActiveSheet.Models.Selection.AnchorRow
            .RowEnd = MainGrid.ActiveSheet.Models.Selection.LeadRow

            ' The header holds the member and trader codes plus the current date and time. The
            ' slash codes inside the string are FarPoint print-header formatting for font and
            ' alignment.
            RepHeaderStr = "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/lSeries Details For ( " & MemberCd & " - " & TraderCd & " ) To " & Format(Now(), "dd-MM-yyyy") & ", " & TimeOfDay & "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/r/p/n"
            .Header = RepHeaderStr
        End With
        ' A closed form is disposed and cannot be shown again, so a new instance replaces it
        ' before use.
        If printopts.IsDisposed Then
            printopts = New printopts
        End If
        ' The print form is told which form is printing before StartPage runs.
        printopts.printingfrm = Me
        printopts.StartPage(Me)
    End Sub

    ''' <summary>
    ''' Applies the grouping change through SetGrouping, then runs ConfMainGrid so headers, widths
    ''' and cell types are set once more on the sheet.
    ''' </summary>
    Private Sub llGrouping_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llGrouping.LinkClicked
        SetGrouping(llGrouping, MainGrid, lblGroupingPolicy, cbGroupingPolicy)
        ConfMainGrid()
    End Sub

    ''' <summary>
    ''' Reapplies grouping whenever a different policy is chosen in the combo box.
    ''' </summary>
    Private Sub cbGroupingPolicy_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbGroupingPolicy.SelectedIndexChanged
        ApplyGroupingPolicy(MainGrid, cbGroupingPolicy)
    End Sub
    ''' <summary>
    ''' Applies the shared theme colours to panels, labels, link labels, buttons and the reply text,
    ''' then skins the grid through SetGridSkin. It always returns True. Load calls it before the
    ''' grid is bound.
    ''' </summary>
    Function SetColor() As Boolean

        Panel2.BackColor = ActionHeaderBar_BackColor
        FlowLayoutPanel1.ForeColor = Label_ForeColor
        FlowLayoutPanel1.BackColor = Label_BackColor

        Label5.ForeColor = Label_ForeColor
        Label5.BackColor = Label_BackColor

        lblSearch.ForeColor = Label_ForeColor
        lblSearch.BackColor = Label_BackColor


        lblGroupingPolicy.ForeColor = Label_ForeColor
        lblGroupingPolicy.BackColor = Label_BackColor
        cbGroupingPolicy.ForeColor = cmbBox_foreColor
        cbGroupingPolicy.BackColor = cmbBox_BackColor

        llGrouping.ForeColor = Link_ForeColor
        llGrouping.BackColor = Link_BackColor
        llGrouping.DisabledLinkColor = Link_DisableLinkColor
        llGrouping.ActiveLinkColor = Link_ActiveColor
        llGrouping.LinkColor = Link_LinkColor
        llGrouping.VisitedLinkColor = Link_VisitedLinkColor

        LinkLabel1.ForeColor = Link_ForeColor
        LinkLabel1.BackColor = Link_BackColor
        LinkLabel1.DisabledLinkColor = Link_DisableLinkColor
        LinkLabel1.ActiveLinkColor = Link_ActiveColor
        LinkLabel1.LinkColor = Link_LinkColor
        LinkLabel1.VisitedLinkColor = Link_VisitedLinkColor

        Panel3.BackColor = ActionBar_BackColor

        BtnPrint.ForeColor = ActionButton_ForeColor
        BtnPrint.BackColor = ActionButton_BackColor

        btnCancel.ForeColor = ActionButton_ForeColor
        btnCancel.BackColor = ActionButton_BackColor


        lblReplyText.ForeColor = ReplyText_ForeColor
        lblReplyText.BackColor = ReplyText_BackColor

        ' The grid skin is applied last, after the surrounding controls have their colours.
        SetGridSkin(MainGrid)

        Return True

    End Function
End Class
