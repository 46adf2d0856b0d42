' Shows, for each branch or trader entity, an exposure limit, the amounts used by orders and by
' trades, and the free limit left. On Shown and on each Refresh click, btnRefresh_Click sends a
' request through Init.NIML_MsgBridge and pumps the UI in a loop until ExitFlag is set by
' UMSRouteObj_UMSArrived, btnCancel_Click or FormClosing. FillGridData then decodes the reply
' bytes into tmpTable and writes formatted text into MainGrid. tmpTable also feeds the type-ahead
' search in MainGrid_KeyPress and the export handlers, so its column order must stay in step with
' cMainGrid. Load must run first, because it builds tmpTable's schema and registers the route
' object that raises UMSArrived.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Public Class frmQR_TMLimitUtilization

    ''' <summary>
    ''' Registered for a message type in Load and added to the bridge's route register; its
    ''' UMSArrived event is what ends a pending refresh.
    ''' </summary>
    Public WithEvents UMSRouteObj As New UMSRoute() ' Object Of UMSRoute Class
    ''' <summary>
    ''' Decoded rows of the last successful reply, with columns in cMainGrid order. FillGridData
    ''' clears and refills it, and the search and export code read it.
    ''' </summary>
    Dim tmpTable As New DataTable
    ''' <summary>
    ''' Replaced by a new table on every CreateExportTable call, using display column names.
    ''' </summary>
    Dim tblExport As New DataTable
    ''' <summary>
    ''' Grid column that the typed text in lblSearch belongs to. MainGrid_LeaveCell clears the text
    ''' when the active column changes.
    ''' </summary>
    Dim LastCol As Integer
    Dim tmpMastCode As String
    ''' <summary>
    ''' Used in the export captions and passed as the export entry name.
    ''' </summary>
    Dim FormName As String = "TM's Limit Utilization"
    Dim tmpChange As Boolean
    ''' <summary>
    ''' Stop signal shared by the refresh wait loop and the handlers that end it. It is reset just
    ''' before each request is dispatched.
    ''' </summary>
    Dim ExitFlag As Boolean
    ''' <summary>
    ''' The request id builds the outgoing packet. The reply id is what UMSRouteObj_UMSArrived
    ''' matches, and it is removed from the bridge after the wait.
    ''' </summary>
    Private PacketRequestId As Integer = 3087
    Private PacketReplyId As Integer = 3587
    Private IdxSeriesArr As Integer

    ''' <summary>
    ''' Grid column indexes. tmpTable's columns are added in the same order, and TotCols sets the
    ''' sheet's column count in FillGridData.
    ''' </summary>
    Public Enum cMainGrid As Integer
        EntityType = 0
        BranchCd = 1
        TraderCd = 2
        ExposureLimit = 3
        UtilizedLimit_Ord = 4
        UtilizedLimit_Trd = 5
        FreeLimit = 6
        TotCols = 7
    End Enum

    ''' <summary>
    ''' The record count sits at byte 230 and is two bytes long, so it ends exactly where the first
    ''' record starts at 232. MsgTypeId has the same value as PacketReplyId.
    ''' </summary>
    Public Enum eLV_LimitUtil_TMReply As Integer
        LV_LimitUtil_TMDetCount = 230
        LV_LimitUtil_TMDetCount_Len = 2
        MsgTypeId = 3587
        TotalLen = 2
    End Enum

    ''' <summary>
    ''' Field offsets and lengths for the first record slot of a packet. The fields run back to
    ''' back: 232+1=233, 233+15=248, 248+10=258, then three 8-byte integers end at 282. Since
    ''' 282-232 is 50, TotalLen is also the stride between records.
    ''' </summary>
    Public Enum eLV_LimitUtil_TMReplyDet As Integer
        EntityType = 232
        BranchCd = 233
        TraderCd = 248
        ExposureLimit = 258
        UtilizedLimit_Ord = 266
        UtilizedLimit_Trd = 274
        EntityType_Len = 1
        BranchCd_Len = 15
        TraderCd_Len = 10
        ExposureLimit_Len = 8
        UtilizedLimit_Ord_Len = 8
        UtilizedLimit_Trd_Len = 8
        TotalLen = 50
    End Enum

    '***************************************************************************************************
    'Summary         : Process to Close the Form.
    'Return          : None
    '***************************************************************************************************
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ExitFlag = True
        Me.Close()
    End Sub

    '***************************************************************************************************
    'Summary         : This procedure stores the Screen position in Global Array.
    'Return          : None
    '***************************************************************************************************
    Private Sub frmQR_TMLimitUtilization_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Lets a query still waiting in btnRefresh_Click leave its loop.
        ExitFlag = True
        ' Pairs with setFormPosition in Load.
        Call Utility.getFormPosition(Me)
    End Sub

    '***************************************************************************************************
    'Summary         : Process to call function at load time of form load.
    'Return          : None
    '***************************************************************************************************
    Private Sub frmQR_TMLimitUtilization_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Col As New DataColumn

        ' Restores the position that getFormPosition saved in FormClosing.
        Call Utility.setFormPosition(Me)
        Call SetColor()

        ' UMSRouteObj_UMSArrived only ends a wait for this same type. Shown fires after Load, so
        ' registration is in place before the first query.
        UMSRouteObj.RegisterUMSType(7505)               ' Register UMS Type as 7505
        Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

        ' Column order must match cMainGrid, because MainGrid_KeyPress looks up tmpTable.Columns
        ' by the grid's active column index.
        Col = New DataColumn                                                                 'Entity Type
        Col.ColumnName = "EntityType"
        Col.DataType = Type.GetType("System.String")
        Col.MaxLength = 10
        tmpTable.Columns.Add(Col)

        Col = New DataColumn                                                                 'Branch Cd
        Col.ColumnName = "BranchCd"
        Col.DataType = Type.GetType("System.String")
        Col.MaxLength = 15
        tmpTable.Columns.Add(Col)

        Col = New DataColumn                                                                 'Trader Cd
        Col.ColumnName = "TraderCd"
        Col.DataType = Type.GetType("System.String")
        Col.MaxLength = 10
        tmpTable.Columns.Add(Col)

        ' Money columns are Decimal. FillGridData stores the wire integers divided by 100.
        Col = New DataColumn                                                                 'Exposure Limit
        Col.ColumnName = "ExposureLimit"
        Col.DataType = Type.GetType("System.Decimal")
        tmpTable.Columns.Add(Col)

        Col = New DataColumn                                                                'UtilizedLimit Order
        Col.ColumnName = "UtilizedLimit_Ord"
        Col.DataType = Type.GetType("System.Decimal")
        tmpTable.Columns.Add(Col)

        Col = New DataColumn                                                                'UtilizedLimit Trade
        Col.ColumnName = "UtilizedLimit_Trd"
        Col.DataType = Type.GetType("System.Decimal")
        tmpTable.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "FreeLimit"
        Col.DataType = Type.GetType("System.Decimal")
        tmpTable.Columns.Add(Col)

        ' Enables sorting on every column (-1) and sorts by the first column, Entity Type, from
        ' the start.
        MainGrid.Sheets(0).SetColumnAllowAutoSort((-1), True)
        MainGrid.Sheets(0).AutoSortColumn(0)
        ' Headers and widths are applied here, and again after each fill and each grouping change.
        Call ConfMainGrid()
        LastCol = 0

    End Sub

    '***************************************************************************************************
    'Summary         : Process to Create Grid with specified Range.
    'Return          : None
    '***************************************************************************************************
    Function ConfMainGrid() As Boolean

        Dim ColTimeCellType As New DateTimeCellType
        Dim ColKickOffTimeCellType As New DateTimeCellType
        Dim ColMktLotCellType As New NumberCellType
        Dim ColMktPriceCellType As New NumberCellType
        Dim ColDateTimeCellType As New DateTimeCellType
        Dim ColTimeCellTypeFavOrder As New DateTimeCellType
        Dim ColMktPriceCellTypeFavOrder As New NumberCellType
        Dim inp As New InputMap

        ' Tab and Escape are mapped to SpreadActions.None, so the spread does nothing of its own
        ' for them while it or a child has focus.
        inp = MainGrid.GetInputMap(InputMapMode.WhenAncestorOfFocused)          'To give control on Tab Key.
        inp.Put(New Keystroke(Keys.Tab, Keys.None), SpreadActions.None)

        inp = MainGrid.GetInputMap(InputMapMode.WhenAncestorOfFocused)          'To give control on Esc Key.
        inp.Put(New Keystroke(Keys.Escape, Keys.None), SpreadActions.None)

        ColTimeCellType.DateTimeFormat = DateTimeFormat.UserDefined
        ColTimeCellType.UserDefinedFormat = "HH:mm:ss"

        ColKickOffTimeCellType.DateTimeFormat = DateTimeFormat.UserDefined
        ColKickOffTimeCellType.UserDefinedFormat = "HH:mm:ss"

        ColTimeCellTypeFavOrder.DateTimeFormat = DateTimeFormat.UserDefined
        ColTimeCellTypeFavOrder.UserDefinedFormat = "dd MMM"

        ColDateTimeCellType.DateTimeFormat = DateTimeFormat.UserDefined
        ColDateTimeCellType.UserDefinedFormat = "HH:mm:ss"

        ColMktLotCellType.DecimalPlaces = 2
        ColMktLotCellType.MaximumValue = 999999999999.99

        ColMktPriceCellType.DecimalPlaces = 2
        ColMktPriceCellType.MaximumValue = 999999999999.99

        ColMktPriceCellTypeFavOrder.DecimalPlaces = 0
        ColMktPriceCellTypeFavOrder.MaximumValue = 999999

        Dim MainGrid_Sheet1 As FarPoint.Win.Spread.SheetView = MainGrid.Sheets(0)

        'MainGrid
        MainGrid_Sheet1.ColumnHeader.RowCount = 1

        'Column Name                                               'Alignment

        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.EntityType).Text = "Entity Type"
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.EntityType).HorizontalAlignment = CellHorizontalAlignment.Left
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.EntityType).VerticalAlignment = CellVerticalAlignment.Center
        MainGrid_Sheet1.Columns(cMainGrid.EntityType).Width = 68
        MainGrid_Sheet1.Columns(cMainGrid.EntityType).VerticalAlignment = CellVerticalAlignment.Center

        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.BranchCd).Text = "Branch Code"
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.BranchCd).HorizontalAlignment = CellHorizontalAlignment.Left
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.BranchCd).VerticalAlignment = CellVerticalAlignment.Center
        MainGrid_Sheet1.Columns(cMainGrid.BranchCd).Width = 100
        MainGrid_Sheet1.Columns(cMainGrid.BranchCd).VerticalAlignment = CellVerticalAlignment.Center

        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.TraderCd).Text = "Trader Code"
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.TraderCd).HorizontalAlignment = CellHorizontalAlignment.Left
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.TraderCd).VerticalAlignment = CellVerticalAlignment.Center
        MainGrid_Sheet1.Columns(cMainGrid.TraderCd).Width = 180
        MainGrid_Sheet1.Columns(cMainGrid.TraderCd).VerticalAlignment = CellVerticalAlignment.Center

        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.ExposureLimit).Text = "Exposure Limit"
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.ExposureLimit).HorizontalAlignment = CellHorizontalAlignment.Right
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.ExposureLimit).VerticalAlignment = CellVerticalAlignment.Center
        MainGrid_Sheet1.Columns(cMainGrid.ExposureLimit).Width = 110
        MainGrid_Sheet1.Columns(cMainGrid.ExposureLimit).VerticalAlignment = CellVerticalAlignment.Center

        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.UtilizedLimit_Ord).Text = "Utilized Limit Order"
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.UtilizedLimit_Ord).HorizontalAlignment = CellHorizontalAlignment.Right
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.UtilizedLimit_Ord).VerticalAlignment = CellVerticalAlignment.Center
        MainGrid_Sheet1.Columns(cMainGrid.UtilizedLimit_Ord).Width = 110
        MainGrid_Sheet1.Columns(cMainGrid.UtilizedLimit_Ord).VerticalAlignment = CellVerticalAlignment.Center
        ' Only the two utilized-limit columns get a cell type: two decimals, capped at
        ' 999999999999.99.
        MainGrid_Sheet1.Columns(cMainGrid.UtilizedLimit_Ord).CellType = ColMktPriceCellType

        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.UtilizedLimit_Trd).Text = "Utilized Limit Trade"
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.UtilizedLimit_Trd).HorizontalAlignment = CellHorizontalAlignment.Right
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.UtilizedLimit_Trd).VerticalAlignment = CellVerticalAlignment.Center
        MainGrid_Sheet1.Columns(cMainGrid.UtilizedLimit_Trd).Width = 110
        MainGrid_Sheet1.Columns(cMainGrid.UtilizedLimit_Trd).VerticalAlignment = CellVerticalAlignment.Center
        MainGrid_Sheet1.Columns(cMainGrid.UtilizedLimit_Trd).CellType = ColMktPriceCellType

        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.FreeLimit).Text = "Free Limit"
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.FreeLimit).HorizontalAlignment = CellHorizontalAlignment.Right
        MainGrid_Sheet1.ColumnHeader.Cells(0, cMainGrid.FreeLimit).VerticalAlignment = CellVerticalAlignment.Center
        MainGrid_Sheet1.Columns(cMainGrid.FreeLimit).Width = 110
        MainGrid_Sheet1.Columns(cMainGrid.FreeLimit).VerticalAlignment = CellVerticalAlignment.Center

        MainGrid_Sheet1 = Nothing
        Utility.SetGridRow(MainGrid, 0)
        ' Always returns True; every caller in this form ignores the result.
        Return True

    End Function

    Private Sub MainGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MainGrid.KeyDown

        ' Ctrl+F opens the spread's own search dialog on the active sheet. This is separate from
        ' the type-ahead search in MainGrid_KeyPress.
        If e.Control And e.KeyCode = Keys.F Then
            Me.MainGrid.SearchWithDialog(Me.MainGrid.ActiveSheetIndex, "", False, False, False, False, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Type-ahead search on the active column, with lblSearch holding the typed text. For String
    ''' columns, tmpTable is filtered with a LIKE prefix and sorted ascending, and the grid column
    ''' is searched for the first match's full value. Other columns search the grid directly with
    ''' the typed text. A keystroke that finds nothing is taken back out, so lblSearch only keeps
    ''' text that matched. Example: with A matched, typing B filters on LIKE 'AB*'; if no value
    ''' starts with AB, the text returns to A.
    ''' </summary>
    Private Sub MainGrid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MainGrid.KeyPress

        Dim tmpcell, tmpcol As Integer
        Dim tmpColName As String
        Dim tmpRow As DataRow()
        tmpColName = tmpTable.Columns(MainGrid.Sheets(0).ActiveColumnIndex).ColumnName

        Select Case e.KeyChar
            ' Backspace trims one character and searches again with the shorter text. With empty
            ' text it does nothing.
            Case Chr(Keys.Back)
                'Delete Row_By_Row
                If lblSearch.Text.Length > 0 Then
                    Me.lblSearch.Text = Microsoft.VisualBasic.Left(Me.lblSearch.Text, Me.lblSearch.Text.Length - 1)
                    If tmpTable.Columns(tmpColName).DataType.Name = "String" Then
                        ' EscapeLikeValue keeps typed quotes and wildcard characters literal
                        ' inside the filter string.
                        tmpRow = tmpTable.Select(tmpColName & " LIKE '" & EscapeLikeValue(Me.lblSearch.Text) & "*' ", tmpColName & " Asc")
                        If tmpRow.Length > 0 Then
                            MainGrid.Search(0, tmpRow(0).Item(tmpColName), False, True, False, False, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, tmpcell, tmpcol)
                            MainGrid.Sheets(0).ActiveRowIndex = tmpcell
                        End If
                    Else
                        'Search
                        MainGrid.Search(0, Me.lblSearch.Text, False, False, False, True, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, tmpcell, tmpcol)
                        If tmpcell <> -1 Then
                            MainGrid.Sheets(0).ActiveRowIndex = tmpcell
                        End If
                    End If
                End If
            Case Else
                'Key Press
                Me.lblSearch.Text = Me.lblSearch.Text & e.KeyChar
                If tmpTable.Columns(tmpColName).DataType.Name = "String" Then
                    tmpRow = tmpTable.Select(tmpColName & " LIKE '" & EscapeLikeValue(Me.lblSearch.Text) & "*' ", tmpColName & " Asc")
                    If tmpRow.Length > 0 Then
                        MainGrid.Search(0, tmpRow(0).Item(tmpColName), False, True, False, False, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, tmpcell, tmpcol)
                        MainGrid.Sheets(0).ActiveRowIndex = tmpcell
                    Else
                        Me.lblSearch.Text = Microsoft.VisualBasic.Left(Me.lblSearch.Text, Me.lblSearch.Text.Length - 1)
                    End If
                Else
                    'Search
                    MainGrid.Search(0, Me.lblSearch.Text, False, False, False, True, 0, MainGrid.Sheets(0).ActiveColumnIndex, MainGrid.Sheets(0).Rows.Count, MainGrid.Sheets(0).ActiveColumnIndex, tmpcell, tmpcol)
                    If tmpcell <> -1 Then
                        MainGrid.Sheets(0).ActiveRowIndex = tmpcell
                    Else
                        Me.lblSearch.Text = Microsoft.VisualBasic.Left(Me.lblSearch.Text, Me.lblSearch.Text.Length - 1)
                    End If
                End If
        End Select

    End Sub

    '***************************************************************************************************
    'Summary         : Escapes typed text for use inside a LIKE filter expression.
    'Return          : Escaped String
    '***************************************************************************************************
    Private Function EscapeLikeValue(ByVal value As String) As String
        ' The LIKE wildcards * and %, and the brackets themselves, are wrapped in brackets so they
        ' match literally. Single quotes are doubled so they stay inside the quoted string.
        ' Example: 50%'s becomes 50[%]''s.
        Dim sb As New System.Text.StringBuilder()
        For Each ch As Char In value
            Select Case ch
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(ch).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(ch)
            End Select
        Next
        Return sb.ToString()
    End Function

    Private Sub MainGrid_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles MainGrid.LeaveCell

        ' Clears the typed text when the user moves to a different column, so a prefix from one
        ' column is never searched in another. Moving between rows of the same column keeps it.
        If LastCol <> e.NewColumn Then
            lblSearch.Text = ""
            LastCol = e.NewColumn
        End If

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked

        ' The link text doubles as the filter state. Each click flips the text and turns
        ' auto-filter on or off for all columns of the active sheet.
        If LinkLabel1.Text = "Apply Filter" Then
            LinkLabel1.Text = "Remove Filter"
            Me.MainGrid.ActiveSheet.Columns(0, Me.MainGrid.ActiveSheet.Columns.Count - 1).AllowAutoFilter = True
        Else
            LinkLabel1.Text = "Apply Filter"
            Me.MainGrid.ActiveSheet.Columns(0, Me.MainGrid.ActiveSheet.Columns.Count - 1).AllowAutoFilter = False
        End If

    End Sub

    '***************************************************************************************************
    'Summary         : Process to Fill Export Table with Local Table Data.
    'Return          : Boolean Value
    '***************************************************************************************************
    Function CreateExportTable() As Boolean

        ' A new table is created on every call, so repeated exports never pile up columns or rows.
        ' Its column names are the same strings that the export handlers list in ColExportDet.
        tblExport = New DataTable
        Dim Col As New DataColumn

        Col.ColumnName = "Entity Type"                                                       'Entity Type
        Col.DataType = Type.GetType("System.String")
        Col.MaxLength = 10
        tblExport.Columns.Add(Col)

        Col = New DataColumn                                                                 'Branch Cd
        Col.ColumnName = "Branch Code"
        Col.DataType = Type.GetType("System.String")
        Col.MaxLength = 15
        tblExport.Columns.Add(Col)

        Col = New DataColumn                                                                 'Trader Cd
        Col.ColumnName = "Trader Code"
        Col.DataType = Type.GetType("System.String")
        Col.MaxLength = 10
        tblExport.Columns.Add(Col)

        Col = New DataColumn                                                                 'Exposure Limit
        Col.ColumnName = "Exposure Limit"
        Col.DataType = Type.GetType("System.Decimal")
        tblExport.Columns.Add(Col)

        Col = New DataColumn                                                                'UtilizedLimit Order
        Col.ColumnName = "UtilizedLimit Order"
        Col.DataType = Type.GetType("System.Decimal")
        tblExport.Columns.Add(Col)

        Col = New DataColumn                                                                'UtilizedLimit Trade
        Col.ColumnName = "UtilizedLimit Trade"
        Col.DataType = Type.GetType("System.Decimal")
        tblExport.Columns.Add(Col)

        Col = New DataColumn
        Col.ColumnName = "Free Limit"
        Col.DataType = Type.GetType("System.Decimal")
        tblExport.Columns.Add(Col)

        ' Copies every tmpTable row in stored order, not in the grid's current sort or filter. It
        ' copies the decoded numbers, not display text such as No Cap or --.
        For Each dr As DataRow In tmpTable.Rows
            Dim tmpRow As DataRow = tblExport.NewRow
            tmpRow.Item("Entity Type") = dr.Item("EntityType")
            tmpRow.Item("Branch Code") = dr.Item("BranchCd")                   'BranchCd
            tmpRow.Item("Trader Code") = dr.Item("TraderCd")                   'TraderCd
            tmpRow.Item("Exposure Limit") = dr.Item("ExposureLimit")           'ExposureLimit
            tmpRow.Item("UtilizedLimit Order") = dr.Item("UtilizedLimit_Ord")  'UtilizedLimit_Ord
            tmpRow.Item("UtilizedLimit Trade") = dr.Item("UtilizedLimit_Trd")  'UtilizedLimit_Trd
            tmpRow.Item("Free Limit") = dr.Item("FreeLimit")                   'FreeLimit
            tblExport.Rows.Add(tmpRow)
        Next
        Return True

    End Function

    '***************************************************************************************************
    'Summary         : This procedure is used to call Export Form.
    'Return          : None
    '***************************************************************************************************
    Private Sub MnuMark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuExpToxlswithHD.Click, ExportToCSVToolStripMenuItem.Click, ExportToHTMLToolStripMenuItem.Click, ExportToPDFToolStripMenuItem.Click, ExportToXmlToolStripMenuItem.Click, MnuMark.Click
        'Call Export Form
        'Export to MS Excel
        Dim ExportForm As New frmExport()
        ' Shared handler for all six export menu items. It rebuilds tblExport and lists the seven
        ' column names in ColExportDet, leaving column 0 (named with a single space) empty. The
        ' clicked item is passed on as sender, together with both tables, to
        ' Utility.SetExportFlagTrue, and then the export dialog is shown.
        Dim Col As DataColumn = New DataColumn()
        Dim Dr As DataRow
        Dim ColExportDet As New DataTable
        Call CreateExportTable()
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        Col = New DataColumn                'Coloumn {0} 
        Col.ColumnName = " "
        ColExportDet.Columns.Add(Col)

        Col = New DataColumn                'Coloumn {1} 
        Col.ColumnName = "ColName"
        Col.DataType = Type.GetType("System.String")
        Col.MaxLength = 50
        ColExportDet.Columns.Add(Col)
        ' These strings are the same as tblExport's column names from CreateExportTable.
        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Entity Type"
        ColExportDet.Rows.Add(Dr)


        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Branch Code"
        ColExportDet.Rows.Add(Dr)


        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Trader Code"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Exposure Limit"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "UtilizedLimit Order"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "UtilizedLimit Trade"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Free Limit"
        ColExportDet.Rows.Add(Dr)

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Call Utility.SetExportFlagTrue(sender, FormName, ColExportDet, tblExport) 'Function Call

        ' Shows frmExport's default instance modally, so this handler waits until the dialog
        ' closes.
        frmExport.ShowDialog()

    End Sub
    '***************************************************************************************************
    'Summary         : This is Used to for Export to XML event Click.
    'Return          : None
    '***************************************************************************************************
    Private Sub ExportToXmlToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Prepares frmExport's default instance for an XML export. ColExportDet lists the columns,
        ' and the grid bound to it has every first-column cell set True. NewExpGrid and tmpPassTbl
        ' get tmpTable itself, with its internal column names, and XMLFlag is the only flag set.
        Dim ExportForm As New frmExport()
        Dim Col As DataColumn = New DataColumn()
        Dim Dr As DataRow
        Dim ColExportDet As New DataTable
        Dim i As Integer

        frmExport.lblExpDet.Text = ""
        frmExport.lblExpDet.Text = "You have chosen  to export " & FormName & " in XML" & " Format......."

        '***********************************************************************************************************
        Col = New DataColumn                'Coloumn {0} 
        Col.ColumnName = " "
        ColExportDet.Columns.Add(Col)

        Col = New DataColumn                'Coloumn {1} 
        Col.ColumnName = "ColName"
        Col.DataType = Type.GetType("System.String")
        Col.MaxLength = 50
        ColExportDet.Columns.Add(Col)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Entity Type"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Branch Code"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Trader Code"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Exposure Limit"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "UtilizedLimit Order"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "UtilizedLimit Trade"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Free Limit"
        ColExportDet.Rows.Add(Dr)

        '******************************************************************************************

        With frmExport
            .ExpGrid.Sheets(0).DataSource = ColExportDet
            ' Marks every listed column as selected for export.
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
    '***************************************************************************************************
    'Summary         : This is Used to for Export to Ms Excel With HeaDer Click.
    'Return          : None
    '***************************************************************************************************
    Private Sub MnuExpToxlswithHD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        ' Same setup as ExportToXmlToolStripMenuItem_Click, except that the caption names Excel
        ' with headers and ExcelWithHDFlag is the only flag set.
        Dim ExportForm As New frmExport()
        Dim Col As DataColumn = New DataColumn()
        Dim Dr As DataRow
        Dim ColExportDet As New DataTable
        Dim i As Integer

        frmExport.lblExpDet.Text = ""
        frmExport.lblExpDet.Text = "You have chosen  to export " & FormName & " in MS Excel with Headers Format......."

        '***********************************************************************************************************
        Col = New DataColumn                'Coloumn {0} 
        Col.ColumnName = " "
        ColExportDet.Columns.Add(Col)

        Col = New DataColumn                'Coloumn {1} 
        Col.ColumnName = "ColName"
        Col.DataType = Type.GetType("System.String")
        Col.MaxLength = 50
        ColExportDet.Columns.Add(Col)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Entity Type"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Branch Code"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Trader Code"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Exposure Limit"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "UtilizedLimit Order"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "UtilizedLimit Trade"
        ColExportDet.Rows.Add(Dr)

        Dr = ColExportDet.NewRow
        Dr.Item("ColName") = "Free Limit"
        ColExportDet.Rows.Add(Dr)

        '******************************************************************************************

        With frmExport
            .ExpGrid.Sheets(0).DataSource = ColExportDet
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

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click

        ' Sends one query, then waits in a DoEvents loop until ExitFlag is set and reads the reply
        ' from Init.SocketRcvArr. The button stays disabled during the wait so it cannot start a
        ' second query meanwhile, and it is re-enabled once the branches below finish.
        Dim SendArr() As Byte
        Dim ReplyArr() As Byte
        Dim ErrCode As Integer
        Dim tempArr() As Byte
        Dim tmpFlag As Boolean
        Dim LocalRcvArr(-1) As Byte

        btnRefresh.Enabled = False
        SendArr = Utility.GetSendArr_New(PacketRequestId)

        ' A Button in Tag marks that nothing has been received. The loop below acts only after Tag
        ' has been replaced by a byte array; Me is passed to DispatchMsg.
        Me.Tag = New Button()
        ' Emptied before sending, so a zero length after the wait means no reply data came for
        ' this query.
        Init.SocketRcvArr = New Byte(-1) {}
        ' Reset before sending, so a reply notice arriving before the wait loop is not wiped out.
        ExitFlag = False

        ' A return value equal to the request length counts as a full send. Any other value is
        ' reported as a transmission error.
        ErrCode = Init.NIML_MsgBridge.DispatchMsg(SendArr, Me.PacketRequestId, Me.PacketReplyId, Me, False, True)

        If ErrCode = SendArr.Length Then

            Call Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Get TM's Limit Utilization Query Sent, Waiting for Reply !")
            tmpFlag = False

            ' Waits until ExitFlag is set. Only three things set it: UMSRouteObj_UMSArrived when the
            ' matching reply arrives, btnCancel_Click and FormClosing. With none, this loop keeps running.
            While ExitFlag = False

                ' Each chunk found in Tag is appended to LocalRcvArr, and tmpFlag marks that a
                ' first chunk has been stored. Example: a 100-byte chunk gives length 100; a
                ' following 40-byte chunk grows it to 140 and is copied at offset 140-40=100.
                If (Me.Tag.GetType().IsArray) Then

                    tempArr = CType(Me.Tag, Byte())
                    Me.Tag = New Button() ' To Prevent already used message from being served again                   
                    If (tmpFlag = False) Then
                        ReDim Preserve LocalRcvArr(tempArr.GetLength(0) - 1)
                        Array.Copy(tempArr, 0, LocalRcvArr, 0, tempArr.GetLength(0))
                    Else
                        ReDim Preserve LocalRcvArr(LocalRcvArr.GetLength(0) + tempArr.GetLength(0) - 1)
                        Array.Copy(tempArr, 0, LocalRcvArr, LocalRcvArr.GetLength(0) - tempArr.GetLength(0), tempArr.GetLength(0))

                    End If
                    tmpFlag = True
                End If
                ' Handles pending window messages on each pass, so the form stays responsive and
                ' Cancel or closing can be processed.
                Application.DoEvents()
            End While

            ReplyArr = Init.SocketRcvArr
            ' An empty array skips decoding and shows a processed message instead of an error.
            tmpFlag = IIf(ReplyArr.Length = 0, False, True)
            ' Removes the bridge's entry for the reply id once waiting ends, whether or not data
            ' arrived.
            Init.NIML_MsgBridge.RemoveMsgNode(Me.PacketReplyId)

            If tmpFlag = True Then

                ' Only a reply that UpdateFBStatus reports as success is decoded. ConfMainGrid
                ' then reapplies headers, widths and cell types, because FillGridData reset the
                ' rows and the column count.
                If Utility.UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = Init.eFBStatus.eFBStatus_Success Then

                    Call FillGridData(ReplyArr)
                    Call ConfMainGrid()
                End If
            Else
                Call Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Success, "Get TM's Trades Query Processed!")

            End If
        Else
            Call Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If

        btnRefresh.Enabled = True
    End Sub

    '***************************************************************************************************
    'Summary         : This procedure is used to fill grid with Reply Array Value.
    'Return          : None
    '***************************************************************************************************
    Private Sub FillGridData(ByRef ReplyArr() As Byte)

        ' Decodes DataRows fixed-size 50-byte records into tmpTable, then writes formatted text to
        ' MainGrid. Records come nine to a packet. RowNum picks the packet, which starts at
        ' RowNum*Init.RepPacketSize_New, and the slot within it adds (position-1)*50 before the
        ' field offsets are applied. Example: record 1 is at 0, record 9 at 400, record 10 at
        ' RepPacketSize_New and record 11 at RepPacketSize_New+50.
        Dim DataRows As Integer
        Dim TMPOS As Integer
        Dim RowNum As Integer
        Dim recvDR As DataRow
        Dim Col As New DataColumn

        tmpTable.Rows.Clear()
        ' The count is read from the reply at offset 230. A count of zero leaves both tmpTable and
        ' the grid with no rows.
        DataRows = Utility.GetDLRows_New(ReplyArr, eLV_LimitUtil_TMReply.LV_LimitUtil_TMDetCount)
        For RecCount As Integer = 1 To DataRows                                    'No of Record Return From Process

            RowNum = CInt(Int((RecCount - 1) / 9))                   'Rowwise Records 
            TMPOS = RowNum * Init.RepPacketSize_New + ((RecCount - (RowNum * (3 * 3))) - 1) * eLV_LimitUtil_TMReplyDet.TotalLen
            recvDR = tmpTable.NewRow
            recvDR.Item("EntityType") = Chr(ReplyArr(TMPOS + eLV_LimitUtil_TMReplyDet.EntityType))
            ' A B byte becomes Branch; any other byte becomes Trader.
            recvDR.Item("EntityType") = IIf(recvDR.Item("EntityType").ToString = "B", "Branch", "Trader")
            ' Fixed-width fields are decoded as UTF-8 over their full length, so any padding bytes
            ' stay in the text.
            recvDR.Item("BranchCd") = System.Text.Encoding.UTF8.GetString(ReplyArr, TMPOS + eLV_LimitUtil_TMReplyDet.BranchCd, eLV_LimitUtil_TMReplyDet.BranchCd_Len)
            recvDR.Item("TraderCd") = System.Text.Encoding.UTF8.GetString(ReplyArr, TMPOS + eLV_LimitUtil_TMReplyDet.TraderCd, eLV_LimitUtil_TMReplyDet.TraderCd_Len)
            ' Amounts are signed 64-bit integers in the platform's byte order, holding hundredths.
            ' Example: 1234567 becomes 12345.67.
            recvDR.Item("ExposureLimit") = Convert.ToDecimal(BitConverter.ToInt64(ReplyArr, TMPOS + eLV_LimitUtil_TMReplyDet.ExposureLimit)) / 100.0
            recvDR.Item("UtilizedLimit_Ord") = Convert.ToDecimal(BitConverter.ToInt64(ReplyArr, TMPOS + eLV_LimitUtil_TMReplyDet.UtilizedLimit_Ord)) / 100.0
            recvDR.Item("UtilizedLimit_Trd") = Convert.ToDecimal(BitConverter.ToInt64(ReplyArr, TMPOS + eLV_LimitUtil_TMReplyDet.UtilizedLimit_Trd)) / 100.0
            ' Free limit is exposure minus both utilized amounts, floored at zero. Example:
            ' 500.00-120.50-80.00 gives 299.50, while 100.00-90.00-30.00 gives -20.00, which is
            ' stored as 0.
            recvDR.Item("FreeLimit") = (Convert.ToDecimal(recvDR.Item("ExposureLimit").ToString) - Convert.ToDecimal(recvDR.Item("UtilizedLimit_Ord").ToString)) - Convert.ToDecimal(recvDR.Item("UtilizedLimit_Trd").ToString)
            If Convert.ToDecimal(recvDR.Item("FreeLimit").ToString) < 0 Then
                recvDR.Item("FreeLimit") = 0
            End If
            tmpTable.Rows.Add(recvDR)

        Next

        ' Grid rows are cleared and recounted from tmpTable, and the column count is set to
        ' TotCols.
        MainGrid.Sheets(0).Rows.Clear()

        MainGrid.Sheets(0).Rows.Count = tmpTable.Rows.Count
        MainGrid.Sheets(0).Columns.Count = cMainGrid.TotCols

        For RecCount As Integer = 0 To tmpTable.Rows.Count - 1
            With tmpTable.Rows(RecCount)
                MainGrid.Sheets(0).Cells(RecCount, cMainGrid.EntityType).Text = .Item("EntityType")
                MainGrid.Sheets(0).Cells(RecCount, cMainGrid.BranchCd).Text = .Item("BranchCd")
                MainGrid.Sheets(0).Cells(RecCount, cMainGrid.TraderCd).Text = .Item("TraderCd")
                ' An exposure of -1 (a raw value of -100) is shown as No Cap. When both utilized
                ' amounts are zero or more, its free limit comes out negative and is floored to 0.
                If Convert.ToDecimal(.Item("ExposureLimit").ToString) = -1 Then
                    MainGrid.Sheets(0).Cells(RecCount, cMainGrid.ExposureLimit).Text = "No Cap"
                Else
                    MainGrid.Sheets(0).Cells(RecCount, cMainGrid.ExposureLimit).Text = Convert.ToDecimal(.Item("ExposureLimit").ToString).ToString("##,##,##,##0.00")
                End If
                ' The grid holds formatted text with two decimals and group separators. The
                ' numeric values stay in tmpTable.
                MainGrid.Sheets(0).Cells(RecCount, cMainGrid.UtilizedLimit_Ord).Text = Convert.ToDecimal(.Item("UtilizedLimit_Ord").ToString).ToString("##,##,##,##0.00")
                MainGrid.Sheets(0).Cells(RecCount, cMainGrid.UtilizedLimit_Trd).Text = Convert.ToDecimal(.Item("UtilizedLimit_Trd").ToString).ToString("##,##,##,##0.00")
                ' A free limit of zero, whether computed or floored, is shown as --.
                If Convert.ToDecimal(.Item("FreeLimit")) = 0 Then
                    MainGrid.Sheets(0).Cells(RecCount, cMainGrid.FreeLimit).Text = "--"
                Else
                    MainGrid.Sheets(0).Cells(RecCount, cMainGrid.FreeLimit).Text = Convert.ToDecimal(.Item("FreeLimit").ToString).ToString("##,##,##,##0.00")
                End If

            End With

        Next

    End Sub

    Private Sub UMSRouteObj_UMSArrived(ByVal UMSType As Integer) Handles UMSRouteObj.UMSArrived

        Dim tempArr() As Byte
        Dim fname As String = ""
        ' Every arriving message is fetched. The refresh wait ends only when the type is 7505 and
        ' the 4-byte number read at offset 24 equals PacketReplyId; other messages are ignored.
        tempArr = Me.UMSRouteObj.Fetch

        If UMSType = 7505 And Utility.GetNumber(tempArr, 24, 4) = PacketReplyId Then
            ExitFlag = True
        End If
    End Sub

    '***************************************************************************************************
    'Summary         : This procedure is called When the Screen Loaded After Executed Load Event
    'Return          : None
    '***************************************************************************************************
    Private Sub frmQR_TMLimitUtilization_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        ' Runs the first query as soon as the form appears, after Load has registered the route
        ' object and built tmpTable.
        Call btnRefresh_Click(sender, e)

    End Sub

    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click

        ' Copies the selection's anchor and lead rows and columns into the print settings held in
        ' Module1.pi.
        Module1.pi.ColStart = MainGrid.ActiveSheet.Models.Selection.AnchorColumn
        Module1.pi.ColEnd = MainGrid.ActiveSheet.Models.Selection.LeadColumn
        Module1.pi.RowStart = MainGrid.ActiveSheet.Models.Selection.AnchorRow
        Module1.pi.RowEnd = MainGrid.ActiveSheet.Models.Selection.LeadRow

        ' The header text holds the member and trader codes from Init with the current date and
        ' time. The slash-prefixed codes around it are passed through as they stand.
        Init.RepHeaderStr = "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/l" & _
        "TM's Trade Report For ( " & Init.MemberCd & " - " & Init.TraderCd & " ) To " & Format(Now, "dd-MM-yyyy") & _
        ", " & TimeOfDay & "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/r/p/n"

        Module1.pi.Header = Init.RepHeaderStr

        ' printopts is the default form instance. It is recreated if an earlier print closed and
        ' disposed it.
        If printopts.IsDisposed = True Then
            printopts = New printopts()
        End If

        printopts.printingfrm = Me
        printopts.StartPage(Me)

    End Sub

    'grouping
    Private Sub llGrouping_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llGrouping.LinkClicked

        ' ConfMainGrid runs afterwards to reapply headers and widths once grouping has changed the
        ' grid.
        Call Utility.SetGrouping(llGrouping, MainGrid, lblGroupingPolicy, cbGroupingPolicy)

        Call ConfMainGrid()

    End Sub

    Private Sub cbGroupingPolicy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbGroupingPolicy.SelectedIndexChanged

        ' Reapplies the grouping policy chosen in the combo box to MainGrid.
        Call Utility.ApplyGroupingPolicy(MainGrid, cbGroupingPolicy)

    End Sub

    '***************************************************************************************************
    'Summary         : Process to SetColor of Control 
    'Return          : None
    '***************************************************************************************************
    Function SetColor() As Boolean

        ' Applies the clsCustColor theme colors to panels, labels, links, buttons and the grid
        ' skin. Load calls this before configuring the grid, and the return value is always True.
        Panel2.BackColor = clsCustColor.ActionHeaderBar_BackColor
        FlowLayoutPanel1.ForeColor = clsCustColor.Label_ForeColor
        FlowLayoutPanel1.BackColor = clsCustColor.Label_BackColor
        Label5.ForeColor = clsCustColor.Label_ForeColor
        Label5.BackColor = clsCustColor.Label_BackColor
        lblSearch.ForeColor = clsCustColor.Label_ForeColor
        lblSearch.BackColor = clsCustColor.Label_BackColor

        '- adding new label and combobox for "grouping policy" after press finish grouping
        lblGroupingPolicy.ForeColor = clsCustColor.Label_ForeColor
        lblGroupingPolicy.BackColor = clsCustColor.Label_BackColor
        cbGroupingPolicy.ForeColor = clsCustColor.cmbBox_foreColor
        cbGroupingPolicy.BackColor = clsCustColor.cmbBox_BackColor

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
        Panel3.BackColor = clsCustColor.ActionBar_BackColor
        BtnPrint.ForeColor = clsCustColor.ActionButton_ForeColor
        BtnPrint.BackColor = clsCustColor.ActionButton_BackColor
        btnRefresh.ForeColor = clsCustColor.ActionButton_ForeColor
        btnRefresh.BackColor = clsCustColor.ActionButton_BackColor
        btnCancel.ForeColor = clsCustColor.ActionButton_ForeColor
        btnCancel.BackColor = clsCustColor.ActionButton_BackColor

        lblReplyText.ForeColor = clsCustColor.ReplyText_ForeColor
        lblReplyText.BackColor = clsCustColor.ReplyText_BackColor

        Call clsCustColor.SetGridSkin(MainGrid)
        Return True
    End Function
End Class
