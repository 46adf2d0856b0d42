' Handles keyboard and menu actions on the market watch grid: opening a best-bid/offer window for
' the active row, opening prefilled buy or sell order forms, type-ahead search, toggling
' auto-filter, the column selection dialog and export. MWColArr is the shared map from logical
' columns to their current grid positions; every read of the active row goes through an entry's
' ColCurrIdx, so cell reads keep working after columns are reordered. lblSearch carries the search
' prefix between KeyPress calls, and LeaveCell clears it when the column changes. Both KeyPress
' and LeaveCell keep SelectedSeriesId in line with the row the user lands on.
Imports System.Drawing.Printing
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports Renci.SshNet
Imports System.IO.Compression
Imports System.Runtime.InteropServices

Partial Public Class frmMarketwatch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens a depth window for the active row, choosing the window type from the text in the
    ''' column mapped by MWColArr(0). A row marked "S" gets the spread window only while
    ''' EnableSpreadFlag is set; any other row, or "S" with the flag off, gets the ordinary window.
    ''' SeriesId comes from column entry 27 and Multiplier from entry 26, and both are cast to
    ''' Integer, so a non-numeric cell raises a conversion error.
    ''' </summary>
    Private Sub OpenBBO()
        Dim tmpCallPut As String
        tmpCallPut = CStr(MainGrid.ActiveSheet.Cells(MainGrid.ActiveSheet.ActiveRowIndex, MWColArr(0).ColCurrIdx).Value)
        If tmpCallPut = "S" And EnableSpreadFlag Then
            ' Only one depth window of either kind stays open, so both are closed before the
            ' spread window is built.
            If MWBBOFormOpenFlag Then
                MWBBOFormRef.Close()
            End If
            If MWBBOSpreadFormOpenFlag Then
                MWBBOSpreadFormRef.Close()
            End If
            ' The open flag is set before the form is built, so later calls see the window as
            ' open.
            MWBBOSpreadFormOpenFlag = True
            MWBBOSpreadFormRef = New frmMWBBOSpread
            MWBBOSpreadFormRef.MWFormRef = Me
            MWBBOSpreadFormRef.SeriesId = CType(MainGrid.ActiveSheet.Cells(MainGrid.ActiveSheet.ActiveRowIndex, _
                                                                       MWColArr(27).ColCurrIdx).Value, Integer)
            MWBBOSpreadFormRef.Multiplier = CType(MainGrid.ActiveSheet.Cells(MainGrid.ActiveSheet.ActiveRowIndex, _
                                                                       MWColArr(26).ColCurrIdx).Value, Integer)
            MWBBOSpreadFormRef.MdiParent = Start

            MWBBOSpreadFormRef.BringToFront()
            MWBBOSpreadFormRef.Dock = Windows.Forms.DockStyle.None
            ' QueryFlag is set to True on the spread window here, while the ordinary window below
            ' is opened with False.
            MWBBOSpreadFormRef.QueryFlag = True
            MWBBOSpreadFormRef.StartPosition = FormStartPosition.CenterScreen
            MWBBOSpreadFormRef.Show()
            MWBBOSpreadFormRef.WindowState = FormWindowState.Normal
        Else
            ' Clearing the spread window and any held ordinary window here forces the ordinary
            ' window to be rebuilt for the new row.
            If MWBBOSpreadFormOpenFlag Then MWBBOSpreadFormRef.Close()
            If Not (MWBBOFormRef Is Nothing) Then
                MWBBOFormRef.Close()
                MWBBOFormOpenFlag = False
            End If
            ' If the flag is still set, the existing window is pointed at the active row instead
            ' of being rebuilt. It re-queries and refreshes only when its QueryFlag is False.
            If MWBBOFormOpenFlag Then
                MWBBOFormRef.SeriesId = CType(MainGrid.ActiveSheet.Cells(MainGrid.ActiveSheet.ActiveRowIndex, _
                                                                         MWColArr(27).ColCurrIdx).Value, Integer)
                MWBBOFormRef.Multiplier = CType(MainGrid.ActiveSheet.Cells(MainGrid.ActiveSheet.ActiveRowIndex, _
                                                                           MWColArr(26).ColCurrIdx).Value, Integer)
                MWBBOFormRef.MWActiveIdx = MainGrid.ActiveSheet.ActiveRowIndex
                ' Tells the depth window whether the broadcast fetch timer on this form is
                ' running, so it can show that state.
                MWBBOFormRef.TimerStatus = IIf(BCastFetchTimer.Enabled, "Timer On", "Timer Off")
                If Not MWBBOFormRef.QueryFlag Then
                    MWBBOFormRef.QueryMWBBO_New()
                    MWBBOFormRef.Refresh()
                    MWBBOFormRef.QueryFlag = False
                    MWBBOFormRef.Show()
                End If
                MWBBOFormRef.BringToFront()
                MWBBOFormRef.Show()
            Else
                MWBBOFormOpenFlag = True
                MWBBOFormRef = New frmMWBBO
                MWBBOFormRef.MWFormRef = Me
                MWBBOFormRef.SeriesId = CType(MainGrid.ActiveSheet.Cells(MainGrid.ActiveSheet.ActiveRowIndex, _
                                                                         MWColArr(27).ColCurrIdx).Value, Integer)
                MWBBOFormRef.Multiplier = CType(MainGrid.ActiveSheet.Cells(MainGrid.ActiveSheet.ActiveRowIndex, _
                                                                           MWColArr(26).ColCurrIdx).Value, Integer)
                MWBBOFormRef.MWActiveIdx = MainGrid.ActiveSheet.ActiveRowIndex
                MWBBOFormRef.TimerStatus = IIf(BCastFetchTimer.Enabled, "Timer On", "Timer Off")
                MWBBOFormRef.MdiParent = Start
                MWBBOFormRef.BringToFront()
                MWBBOFormRef.Dock = Windows.Forms.DockStyle.None
                MWBBOFormRef.QueryFlag = False
                MWBBOFormRef.Show()
                MWBBOFormRef.WindowState = FormWindowState.Normal
            End If
        End If

    End Sub

    ''' <summary>
    ''' Key dispatcher for the grid: Ctrl+F opens the search dialog, F5 opens the depth window,
    ''' Delete is swallowed, and Add/F1 or Subtract/F2 open order forms. Each key stamps the current
    ''' time into Start.ALOStartTime before anything else runs.
    ''' </summary>
    Private Sub MainGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MainGrid.KeyDown
        Dim DelShift As Boolean = False
        Dim i As Integer
        Dim tmpSide As String = ""
        Start.ALOStartTime = Now()
        If e.Control And e.KeyCode = Keys.F Then
            MainGrid.SearchWithDialog(MainGrid.ActiveSheetIndex, "", False, False, False, False, 0, 0)
        End If
        If e.KeyCode = Keys.F5 Then
            OpenBBO()
        End If
        If e.KeyCode = Keys.Insert Then
        End If
        If e.KeyCode = Keys.Delete Then
            ' Marking Delete as handled keeps the grid from acting on the key, so rows and cells
            ' cannot be cleared from the keyboard.
            e.Handled = True
        End If
        ' Order keys are ignored when CustodianFlag is set, and the inner test also blocks them
        ' for DealerType 6.
        If CustodianFlag = False Then
            ' A buy ("B") form is prefilled from the row's SellQty and SellPrice, the opposite
            ' side of the book. Val turns each cell's text into a number: "105.25" gives 105.25,
            ' and empty text gives 0.
            If e.KeyCode = Keys.Add Or e.KeyCode = Keys.F1 Then
                tmpSide = "N"
                If Not DealerType = 6 Then
                    If tmpSide = "S" Then
                        If EnableSpreadOrdFlag Then
                            frmOrderSpread.Close()
                            frmOrderSpread.MdiParent = Start
                            frmOrderSpread.frmMWW = Me
                            frmOrderSpread.FormType = "B"c
                            frmOrderSpread.FillSeriesId = Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                            MainGrid.ActiveSheet.Columns("ContractId").Index))
                            frmOrderSpread.FillQty = Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                            MainGrid.ActiveSheet.Columns("SellQty").Index))
                            frmOrderSpread.FillPrice = Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                            MainGrid.ActiveSheet.Columns("SellPrice").Index))
                            ' The tick size is looked up by the numeric contract id, so the order
                            ' form can step prices in valid increments.
                            frmOrderSpread.TickSize = FindTickSize(Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                                MainGrid.ActiveSheet.Columns("ContractId").Index)))
                            frmOrderSpread.BringToFront()
                            frmOrderSpread.Dock = DockStyle.None
                            ' CellClickFlag is passed on once and then cleared, so a later
                            ' keyboard-opened order does not inherit it.
                            If CellClickFlag Then
                                frmOrderSpread.CellClickFlag = True
                                CellClickFlag = False
                            End If
                            frmOrderSpread.Show()
                            frmOrderSpread.WindowState = FormWindowState.Normal
                            frmOrderSpread.Select()
                            tmpfrmOrdSpread = frmOrderSpread
                        Else
                            MsgBox("SPREAD SERIES IS ONLY FOR MARKET VIEW." & vbCrLf & "NO  SPREAD ORDERS ALLOWED.", MsgBoxStyle.Information)
                        End If
                    Else
                        ' Closing the default frmOrder instance before setting its fields makes
                        ' the next reference create a new form, so fills from an earlier order do
                        ' not carry over.
                        frmOrder.Close()
                        frmOrder.MdiParent = Start
                        frmOrder.frmMWW = Me
                        frmOrder.FormType = "B"c
                        frmOrder.FillSeriesId = Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                        MainGrid.ActiveSheet.Columns("ContractId").Index))
                        frmOrder.FillQty = Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                        MainGrid.ActiveSheet.Columns("SellQty").Index))
                        frmOrder.FillPrice = Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                        MainGrid.ActiveSheet.Columns("SellPrice").Index))
                        frmOrder.TickSize = FindTickSize(Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                            MainGrid.ActiveSheet.Columns("ContractId").Index)))
                        frmOrder.BringToFront()
                        frmOrder.Dock = DockStyle.None
                        If CellClickFlag Then
                            frmOrder.CellClickFlag = True
                            CellClickFlag = False
                        End If
                        frmOrder.Show()
                        frmOrder.WindowState = FormWindowState.Normal
                        frmOrder.Select()
                        ' Keeps a reference to the order form that was just opened in tmpfrmOrd.
                        tmpfrmOrd = frmOrder
                    End If
                End If
            End If
            ' A sell ("S") form mirrors the buy path but takes its quantity and price from BuyQty
            ' and BuyPrice.
            If e.KeyCode = Keys.Subtract Or e.KeyCode = Keys.F2 Then
                tmpSide = "N"
                If Not DealerType = 6 Then
                    If tmpSide = "S" Then
                        If EnableSpreadOrdFlag Then
                            frmOrderSpread.Close()
                            frmOrderSpread.MdiParent = Start
                            frmOrderSpread.frmMWW = Me
                            frmOrderSpread.FormType = "S"c
                            frmOrderSpread.FillSeriesId = Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                            MainGrid.ActiveSheet.Columns("ContractId").Index))
                            frmOrderSpread.FillQty = Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                            MainGrid.ActiveSheet.Columns("BuyQty").Index))
                            frmOrderSpread.FillPrice = Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                            MainGrid.ActiveSheet.Columns("BuyPrice").Index))
                            frmOrderSpread.TickSize = FindTickSize(Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                                MainGrid.ActiveSheet.Columns("ContractId").Index)))
                            frmOrderSpread.BringToFront()
                            frmOrderSpread.Dock = DockStyle.None
                            If CellClickFlag Then
                                frmOrderSpread.CellClickFlag = True
                                CellClickFlag = False
                            End If
                            frmOrderSpread.Show()
                            frmOrderSpread.WindowState = FormWindowState.Normal
                            frmOrderSpread.Select()
                            tmpfrmOrdSpread = frmOrderSpread
                        Else
                            MsgBox("SPREAD SERIES IS ONLY FOR MARKET VIEW." & vbCrLf & "NO  SPREAD ORDERS ALLOWED.", MsgBoxStyle.Information)
                        End If
                    Else
                        frmOrder.Close()
                        frmOrder.MdiParent = Start
                        frmOrder.frmMWW = Me
                        frmOrder.FormType = "S"c
                        frmOrder.FillSeriesId = Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                        MainGrid.ActiveSheet.Columns("ContractId").Index))
                        frmOrder.FillQty = Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                        MainGrid.ActiveSheet.Columns("BuyQty").Index))
                        frmOrder.FillPrice = Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                        MainGrid.ActiveSheet.Columns("BuyPrice").Index))
                        frmOrder.TickSize = FindTickSize(Val(MainGrid.ActiveSheet.GetText(MainGrid.ActiveSheet.ActiveRowIndex, _
                            MainGrid.ActiveSheet.Columns("ContractId").Index)))
                        frmOrder.BringToFront()
                        frmOrder.Dock = DockStyle.None
                        If CellClickFlag Then
                            frmOrder.CellClickFlag = True
                            CellClickFlag = False
                        End If
                        frmOrder.Show()
                        frmOrder.WindowState = FormWindowState.Normal
                        frmOrder.Select()
                        tmpfrmOrd = frmOrder
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Type-ahead search on the column mapped by MWColArr(1). Each typed letter or digit extends
    ''' lblSearch, and Backspace shortens it. After each change, the grid jumps to the first
    ''' matching row and SelectedSeriesId is updated from that row.
    ''' </summary>
    Private Sub MainGrid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MainGrid.KeyPress

        Dim ReturnRow As Integer, ReturnCol As Integer
        Dim dr() As Data.DataRow
        Dim DelShift As Boolean = False

        Start.ALOStartTime = Now()
        Dim tmpColName As String = "ContractCode"
        Dim tmpColNo As Integer = MWColArr(1).ColCurrIdx

        Select Case e.KeyChar
            ' Backspace re-runs the search with the shorter prefix. When the label is already
            ' empty, the key does nothing.
            Case Chr(Keys.Back)
                If lblSearch.Text.Length > 0 Then
                    lblSearch.Text = Strings.Left(lblSearch.Text, lblSearch.Text.Length - 1)
                    ' For a string column, tmpTable.Select finds every code that starts with the
                    ' prefix, sorted ascending, and the grid then jumps to the first of them. For
                    ' example, prefix "AB" over "ABD", "ABC" and "XYZ" selects "ABC".
                    If tmpTable.Columns(tmpColName).DataType.Name = "String" Then
                        dr = tmpTable.Select(tmpColName & " LIKE '" & lblSearch.Text & "*' ", (tmpColName & " Asc"))
                        If dr.Length > 0 Then
                            MainGrid.Search(0, CType(dr(0)(tmpColName), String), False, True, False, False, 0, tmpColNo, MainGrid.Sheets(0).Rows.Count, tmpColNo, ReturnRow, ReturnCol)
                            MainGrid.Sheets(0).ActiveRowIndex = ReturnRow
                            MainGrid.ShowRow(0, ReturnRow, FarPoint.Win.Spread.VerticalPosition.Top)
                            SelectedSeriesId = CType(MainGrid.Sheets(0).Cells(ReturnRow, MWColArr(27).ColCurrIdx).Value, Integer)
                            DelShift = True
                        End If
                    Else
                        ' For a column that is not a string, the grid is searched directly with
                        ' the typed text, and a ReturnRow of -1 means no match.
                        MainGrid.Search(0, lblSearch.Text, False, False, False, True, 0, tmpColNo, MainGrid.Sheets(0).Rows.Count, tmpColNo, ReturnRow, ReturnCol)
                        If Not ReturnRow = -1 Then
                            MainGrid.Sheets(0).ActiveRowIndex = ReturnRow
                            MainGrid.ShowRow(0, ReturnRow, FarPoint.Win.Spread.VerticalPosition.Top)
                            SelectedSeriesId = CType(MainGrid.Sheets(0).Cells(ReturnRow, MWColArr(27).ColCurrIdx).Value, Integer)
                            DelShift = True
                        End If
                    End If
                End If
            ' Only letters and digits extend the prefix, and Select Case ignores every other
            ' character.
            Case "a" To "z", "A" To "Z", "0" To "9"
                lblSearch.Text = lblSearch.Text & e.KeyChar
                If tmpTable.Columns(tmpColName).DataType.Name = "String" Then
                    dr = tmpTable.Select(tmpColName & " LIKE '" & lblSearch.Text & "*' ", (tmpColName & " Asc"))
                    If dr.Length > 0 Then
                        MainGrid.Search(0, CType(dr(0)(tmpColName), String), False, True, False, True, 0, tmpColNo, MainGrid.Sheets(0).Rows.Count, tmpColNo, ReturnRow, ReturnCol)
                        MainGrid.Sheets(0).ActiveRowIndex = ReturnRow
                        MainGrid.ShowRow(0, ReturnRow, FarPoint.Win.Spread.VerticalPosition.Top)
                        SelectedSeriesId = CType(MainGrid.Sheets(0).Cells(ReturnRow, MWColArr(27).ColCurrIdx).Value, Integer)
                        DelShift = True
                    Else
                        ' A character that produces no match is taken back off, so lblSearch only
                        ' ever holds a prefix that matched at least one row.
                        lblSearch.Text = Strings.Left(lblSearch.Text, lblSearch.Text.Length - 1)
                    End If
                Else
                    MainGrid.Search(0, lblSearch.Text, False, False, False, True, 0, tmpColNo, MainGrid.Sheets(0).Rows.Count, tmpColNo, ReturnRow, ReturnCol)
                    If Not ReturnRow = -1 Then
                        MainGrid.Sheets(0).ActiveRowIndex = ReturnRow
                        MainGrid.ShowRow(0, ReturnRow, FarPoint.Win.Spread.VerticalPosition.Top)
                        SelectedSeriesId = CType(MainGrid.Sheets(0).Cells(ReturnRow, MWColArr(27).ColCurrIdx).Value, Integer)
                        DelShift = True
                    Else
                        lblSearch.Text = Strings.Left(lblSearch.Text, lblSearch.Text.Length - 1)
                    End If
                End If
        End Select

        ' When a row was found, the whole row is selected, from column 0 across every column, so
        ' the match stands out.
        If DelShift Then
            MainGrid.ActiveSheet.AddSelection( _
                MainGrid.ActiveSheet.ActiveRowIndex, 0, 1, MainGrid.ActiveSheet.ColumnCount)
        End If

    End Sub
    ''' <summary>
    ''' Clears the search prefix when the user moves to a different column, so type-ahead restarts.
    ''' Moving within the same column keeps the prefix.
    ''' </summary>
    Private Sub MainGrid_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles MainGrid.LeaveCell

        If LastCol <> e.NewColumn Then
            lblSearch.Text = ""
            LastCol = e.NewColumn
        End If
        Dim tmpArrIdx As Integer
        ' The ContractId column is looked up by name rather than by a fixed entry. If it is not
        ' found (-1), SelectedSeriesId keeps its previous value.
        tmpArrIdx = MWArrFindByColName("ContractId")
        If Not tmpArrIdx = -1 Then
            SelectedSeriesId = CType(Val(MainGrid.ActiveSheet.Cells(e.NewRow, MWColArr(tmpArrIdx).ColCurrIdx).Value), Integer)
        End If
    End Sub

    ''' <summary>
    ''' The link's own text holds the filter state. Clicking it flips the text and turns auto-filter
    ''' on or off for every column of the active sheet.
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
    ''' Opens the watch configuration dialog on the tab at index 3. The list name is taken from the
    ''' window title by dropping its first 14 characters and last 2 characters.
    ''' </summary>
    Private Sub mnuColumnSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColumnSel.Click

        Dim EntryNm As String, ArrName As String
        Dim tmpuctl As New frmWMConfig

        EntryNm = Me.Text
        ' Titles of 14 characters or fewer do nothing. For example, a 25-character title leaves 11
        ' characters after the first cut and about 9 after the second, with trimming applied each
        ' time.
        If Len(EntryNm) > 14 Then

            ArrName = Trim(Strings.Right(EntryNm, Len(EntryNm) - 14))
            ArrName = Trim(Strings.Left(ArrName, Len(ArrName) - 2))

            ' All four fill routines run before the dialog is shown, so each of its tabs starts
            ' populated from this form's current state.
            FillWMConfGeneralTab(tmpuctl)
            FillWMConfSeriesGrid(tmpuctl)
            FillWMConfColor(tmpuctl)
            FillWMConfColSel(tmpuctl)

            tmpuctl.TabControl1.SelectedIndex = 3

            ' The list named "IIBX Default" cannot be configured here; instead of the dialog, the
            ' user sees NMCEDfltMsg.
            If Not ArrName = "IIBX Default" Then
                tmpuctl.tmpfrmMW = Me
                tmpuctl.ShowDialog()
            Else
                MsgBox(Me.NMCEDfltMsg, MsgBoxStyle.Critical)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Builds the column-choice table for the configuration dialog and binds it, together with this
    ''' form's data table and font, to the dialog. Returns True in every case.
    ''' </summary>
    Function FillWMConfColSel(ByVal tmpWMConf As frmWMConfig) As Boolean

        Dim i As Integer
        Dim dcCol As New DataColumn
        Dim drRow As DataRow

        Dim tmpSelTbl As New DataTable
        Dim tmpArrIdx As Integer


        ' Three columns are created: SelFlag (the visibility checkbox), ColName (the description
        ' shown to the user, up to 50 characters) and ColCode (the internal column name, up to 15
        ' characters).
        dcCol = New DataColumn
        dcCol.ColumnName = "SelFlag"
        dcCol.DataType = Type.GetType("System.Boolean")
        tmpSelTbl.Columns.Add(dcCol)

        dcCol = New DataColumn
        dcCol.ColumnName = "ColName"
        dcCol.DataType = Type.GetType("System.String")
        dcCol.MaxLength = 50
        tmpSelTbl.Columns.Add(dcCol)

        dcCol = New DataColumn
        dcCol.ColumnName = "ColCode"
        dcCol.DataType = Type.GetType("System.String")
        dcCol.MaxLength = 15
        tmpSelTbl.Columns.Add(dcCol)
        ' Walking the display positions 0..n-1 and mapping each back through MWArrFindByCurrIdx
        ' lists the columns in their current on-screen order. A position with no entry (-1) is
        ' skipped.
        For i = 0 To MWColArr.Length - 1
            tmpArrIdx = MWArrFindByCurrIdx(i)
            If Not tmpArrIdx = -1 Then
                drRow = tmpSelTbl.NewRow()
                drRow("SelFlag") = MWColArr(tmpArrIdx).ColVisible
                drRow("ColName") = MWColArr(tmpArrIdx).ColDesc
                drRow("ColCode") = MWColArr(tmpArrIdx).ColName
                tmpSelTbl.Rows.Add(drRow)
            End If
        Next i

        With tmpWMConf
            .ExpGrid.Sheets(0).DataSource = tmpSelTbl
            ' If the grid has no default font set, the dialog falls back to mwDefaultFont.
            If Not MainGrid.Sheets(0).DefaultStyle.Font Is Nothing Then
                .TmpFont = MainGrid.Sheets(0).DefaultStyle.Font
            Else
                .TmpFont = mwDefaultFont
            End If
            ' Unlocking the first column lets the user tick or untick SelFlag while the rest of
            ' the grid stays read-only.
            .ExpGrid.Sheets(0).Columns(0).Locked = False
            .PassEntryName = FormName
            .NewExpGrid.Sheets(0).DataSource = tmpTable
            .tmpPassColTbl = tmpTable
        End With
        Return True

    End Function

    ''' <summary>
    ''' Shared handler for every export menu item. It builds the list of visible columns in display
    ''' order and a copy of the data holding only rows that are not hidden. Both go to
    ''' SetExportFlagTrue, along with the clicked item, which tells it the export format, before the
    ''' export dialog is shown.
    ''' </summary>
    Private Sub MnuMark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuMark.Click, ExportToXmlToolStripMenuItem.Click, MnuExpToxlswithHD.Click, ExportToCSVToolStripMenuItem.Click, ExportToPDFToolStripMenuItem.Click, ExportToHTMLToolStripMenuItem.Click
        Dim tmpIfrmExport As New frmExport
        Dim dcCol As New DataColumn
        Dim drRow As DataRow
        Dim tmpTblExport As New DataTable
        Dim i, j As Integer
        Dim tmpTableFiltered As New DataTable
        Dim tmpDeleteRows As Integer

        ' The first export column, named with a single space, is left empty and untyped, so
        ' DataTable defaults it to String.
        dcCol = New DataColumn
        dcCol.ColumnName = " "
        tmpTblExport.Columns.Add(dcCol)

        dcCol = New DataColumn
        dcCol.ColumnName = "ColName"
        dcCol.DataType = Type.GetType("System.String")
        dcCol.MaxLength = 50
        tmpTblExport.Columns.Add(dcCol)

        ' Only columns marked ColVisible are offered for export, in their current on-screen order.
        For i = 0 To MWColArr.Length - 1
            j = MWArrFindByCurrIdx(i)
            If Not j = -1 Then
                If MWColArr(j).ColVisible Then
                    drRow = tmpTblExport.NewRow()
                    drRow("ColName") = MWColArr(j).ColName
                    tmpTblExport.Rows.Add(drRow)
                End If
            End If
        Next i

        ' ToTable makes a separate copy of the view, so removing rows below leaves the grid's data
        ' unchanged.
        tmpTableFiltered = tmpDataView.ToTable

        With MainGrid.Sheets(0)
            ' Each hidden grid row removes at most one table row: the first one whose ContractId
            ' matches the row's entry-27 cell text. Entry 27 is the column read as the series id
            ' elsewhere in this form. The search rescans the table for each hidden row, so the
            ' cost grows with hidden rows times table rows.
            For j = .Rows.Count - 1 To 0 Step -1
                If Not .Rows(j).Visible Then
                    tmpDeleteRows = -1
                    For i = 0 To tmpTableFiltered.Rows.Count - 1
                        If .Cells(j, MWColArr(27).ColCurrIdx).Text = tmpTableFiltered.Rows(i)("ContractId") Then
                            tmpDeleteRows = i
                            Exit For
                        End If
                    Next i
                    If Not tmpDeleteRows = -1 Then
                        tmpTableFiltered.Rows.RemoveAt(tmpDeleteRows)
                    End If
                End If
            Next j
            ' The clicked menu item is passed through as sender to SetExportFlagTrue, and the
            ' modal export dialog then opens.
            SetExportFlagTrue(sender, FormName, tmpTblExport, tmpTableFiltered)
            frmExport.ShowDialog()
        End With
    End Sub

End Class
