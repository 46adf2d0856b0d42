' Colours Market Watch grid cells by comparing numeric fields of each contract's data row, and
' handles the settings and export menu commands. Each ColorArr entry is a comma-separated spec for
' the column at the same index in Init.MWColArr: field 0 is the value field, field 1 the field it
' is compared with, fields 5–10 and 14–19 are RGB triples, and field 21 is a Y/N flag.
' UpdtColorOnLoad colours every series from tmpTable in one pass, while UpdateSpreadColor
' recolours a single cell, using LastValArr as the previous value when a spec compares a field
' with itself. The settings handlers find the saved layout by trimming the form caption, then use
' frmWMConfig, the shared settings store and the Start form's drop-down menu.
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports System.Net.Sockets
Imports FarPoint.Win.Spread.Model
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Data.SqlClient
Imports System.Data
Imports FarPoint.Win

Partial Public Class frmMarketwatch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recolours one cell from spec ColorArr(ColIndx), using FindSprRow(0) and grid row
    ''' FindRowIndx. Rises get the foreground from fields 5–7 and the background from 14–16. Falls
    ''' get 8–10 and 17–19. An equal value gets the row's alternating default colours. A zero value,
    ''' or a null in either compared field, resets the cell to the sheet defaults. The return value
    ''' is True on every path.
    ''' </summary>
    Private Function UpdateSpreadColor(ByVal FindSprRow() As System.Data.DataRow, ByVal FindIndx As Integer, ByVal FindRowIndx As Integer, ByVal TradeFlag As Boolean, ByVal ColIndx As Integer) As Boolean

        Dim IndArr() As String
        Dim lCount As Integer = ColIndx
        UpdateSpreadColor = True
        ' Val turns the RGB fields into numbers, and Color.FromArgb needs each one to be 0–255 or
        ' it throws.
        IndArr = ColorArr(lCount).Split(",")
        ' A blank value field means this column has no colour rule, so the cell is left as it is.
        If String.IsNullOrEmpty(IndArr(0).Trim()) Then
            Exit Function
        End If
        ' A null on either side cannot be compared, so any earlier up/down colouring is cleared
        ' instead of left stale.
        If FindSprRow(0).Item(IndArr(0)).GetType.Equals(System.Type.GetType("System.DBNull")) Or FindSprRow(0).Item(IndArr(1)).GetType.Equals(System.Type.GetType("System.DBNull")) Then
            MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).ResetForeColor()
            MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).ResetBackColor()
            GoTo lnext
        End If
        ' When a spec compares a field with itself, the baseline is the previous value held in
        ' LastValArr under that field name, so the cell shows tick direction. Otherwise the
        ' baseline is another field of the same row.
        If (IndArr(0).Equals(IndArr(1))) Then
            ' Flag "N" colours on every update. Flag "Y" colours only when TradeFlag is True. Any
            ' other flag value leaves the cell's colours unchanged.
            If (IndArr(21) = "N" Or (IndArr(21) = "Y" And TradeFlag = True)) Then
                ' RemoveBraces runs on the raw item before Val parses it. A value that parses to 0
                ' clears the colours, so an empty quote is not shown as a fall.
                If (Val(RemoveBraces(FindSprRow(0).Item(IndArr(0)))) = 0.0) Then
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).ResetForeColor()
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).ResetBackColor()
                    Exit Function
                ElseIf Val(RemoveBraces(FindSprRow(0).Item(IndArr(0)))) > Val(LastValArr.Item(IndArr(1))) Then
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).ForeColor = Color.FromArgb(Val(IndArr(5)), Val(IndArr(6)), Val(IndArr(7)))
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).BackColor = Color.FromArgb(Val(IndArr(14)), Val(IndArr(15)), Val(IndArr(16)))
                ElseIf Val(RemoveBraces(FindSprRow(0).Item(IndArr(0)))) < Val(LastValArr.Item(IndArr(1))) Then
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).ForeColor = Color.FromArgb(Val(IndArr(8)), Val(IndArr(9)), Val(IndArr(10)))
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).BackColor = Color.FromArgb(Val(IndArr(17)), Val(IndArr(18)), Val(IndArr(19)))
                Else 'Equal
                    ' The even/odd test compares the half with its rounded value. For row 4, 2 =
                    ' 2, so the even colours apply. For row 5, 2.5 against CInt(2.5) = 2 fails, so
                    ' the odd colours apply.
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).ForeColor = IIf(FindRowIndx / 2 = CInt(FindRowIndx / 2), GridDefFG_EVEN, GridDefFG_ODD)
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).BackColor = IIf(FindRowIndx / 2 = CInt(FindRowIndx / 2), GridDefBG_EVEN, GridDefBG_ODD)
                End If
            End If

        Else
            ' Same flag rule as the self-comparison branch, but the baseline is the second field
            ' of the current row.
            If (IndArr(21) = "N" Or (IndArr(21) = "Y" And TradeFlag = True)) Then
                If (Val(RemoveBraces(FindSprRow(0).Item(IndArr(0)))) = 0.0) Then
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).ResetForeColor()
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).ResetBackColor()
                    Exit Function
                ElseIf Val(RemoveBraces(FindSprRow(0).Item(IndArr(0)))) > Val(RemoveBraces(FindSprRow(0).Item(IndArr(1)))) Then
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).ForeColor = Color.FromArgb(Val(IndArr(5)), Val(IndArr(6)), Val(IndArr(7)))
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).BackColor = Color.FromArgb(Val(IndArr(14)), Val(IndArr(15)), Val(IndArr(16)))
                ElseIf Val(RemoveBraces(FindSprRow(0).Item(IndArr(0)))) < Val(RemoveBraces(FindSprRow(0).Item(IndArr(1)))) Then
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).ForeColor = Color.FromArgb(Val(IndArr(8)), Val(IndArr(9)), Val(IndArr(10)))
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).BackColor = Color.FromArgb(Val(IndArr(17)), Val(IndArr(18)), Val(IndArr(19)))
                Else 'Equal
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).ForeColor = IIf(FindRowIndx / 2 = CInt(FindRowIndx / 2), GridDefFG_EVEN, GridDefFG_ODD)
                    MainGrid.ActiveSheet.Cells(FindRowIndx, MainGrid.ActiveSheet.Columns(Init.MWColArr(lCount).ColName).Index).BackColor = IIf(FindRowIndx / 2 = CInt(FindRowIndx / 2), GridDefBG_EVEN, GridDefBG_ODD)
                End If
            End If
        End If
lnext:

        Exit Function

    End Function

    ''' <summary>
    ''' Scans every sheet row and compares PassSeriesId with the numeric value of the ContractId
    ''' cell text. The loop does not stop at a match, so the last matching row wins. The result is
    ''' -1 when nothing matches. The parameter is read but never changed.
    ''' </summary>
    Private Function FindSeriesIdRow(ByRef PassSeriesId As Integer) As Integer
        Dim lp As Integer
        FindSeriesIdRow = -1
        With MainGrid.ActiveSheet
            For lp = 0 To .RowCount - 1
                If (PassSeriesId = Val(.GetText(lp, .Columns("ContractId").Index))) Then
                    FindSeriesIdRow = lp
                End If
            Next
        End With
    End Function

    ''' <summary>
    ''' Colours every series once, starting from index 1 of Init.SeriesArr. It looks up each series'
    ''' grid row and its tmpTable row, then applies each column's spec. Unlike UpdateSpreadColor, it
    ''' never resets colours, and equal values leave the cell untouched.
    ''' </summary>
    Private Sub UpdtColorOnLoad()
        Dim BaseCurrIdx, BaseRow, lp As Integer
        Dim FindShSpRdrArr() As System.Data.DataRow
        Dim IndexArr() As String
        With MainGrid
            For lp = 1 To Init.SeriesArr.GetLength(0) - 1
                Dim PassSeriesId As Integer
                PassSeriesId = Init.SeriesArr(lp).SeriesId
                BaseCurrIdx = Utility.FindSeriesId(PassSeriesId)
                BaseRow = FindSeriesIdRow(PassSeriesId)
                ' Each series must have a row in tmpTable, because element 0 of the Select result
                ' is used without a length check.
                FindShSpRdrArr = tmpTable.Select("ContractId=" & PassSeriesId.ToString())
                For lcol As Integer = 0 To ColorArr.Length - 1
                    IndexArr = ColorArr(lcol).Split(",")
                    If String.IsNullOrEmpty(IndexArr(0).Trim()) Then
                        Continue For
                    End If
                    ' The lnext label sits inside the column loop, so a null moves on to the next
                    ' column spec, not the next series.
                    If FindShSpRdrArr(0).Item(IndexArr(0)).GetType.Equals(System.Type.GetType("System.DBNull")) Or FindShSpRdrArr(0).Item(IndexArr(1)).GetType.Equals(System.Type.GetType("System.DBNull")) Then
                        GoTo lnext
                    End If


                    ''''''''' FOR LAST TRD PRICE '''''
                    If (IndexArr(1).Trim = "ClosePrice") Then
                        ' Only specs compared against ClosePrice with flag "N" are coloured here.
                        ' Specs with flag "Y" wait for a trade-driven update in UpdateSpreadColor.
                        If (IndexArr(21) = "N") Then
                            If (Val(FindShSpRdrArr(0).Item(IndexArr(0))) = 0.0) Then
                                GoTo lnext
                            ElseIf Val(FindShSpRdrArr(0).Item(IndexArr(0))) > Val(FindShSpRdrArr(0).Item(IndexArr(1))) Then
                                MainGrid.ActiveSheet.Cells(BaseRow, MainGrid.ActiveSheet.Columns(Init.MWColArr(lcol).ColName).Index).ForeColor = Color.FromArgb(Val(IndexArr(5)), Val(IndexArr(6)), Val(IndexArr(7)))
                                MainGrid.ActiveSheet.Cells(BaseRow, MainGrid.ActiveSheet.Columns(Init.MWColArr(lcol).ColName).Index).BackColor = Color.FromArgb(Val(IndexArr(14)), Val(IndexArr(15)), Val(IndexArr(16)))
                            ElseIf Val(FindShSpRdrArr(0).Item(IndexArr(0))) < Val(FindShSpRdrArr(0).Item(IndexArr(1))) Then
                                MainGrid.ActiveSheet.Cells(BaseRow, MainGrid.ActiveSheet.Columns(Init.MWColArr(lcol).ColName).Index).ForeColor = Color.FromArgb(Val(IndexArr(8)), Val(IndexArr(9)), Val(IndexArr(10)))
                                MainGrid.ActiveSheet.Cells(BaseRow, MainGrid.ActiveSheet.Columns(Init.MWColArr(lcol).ColName).Index).BackColor = Color.FromArgb(Val(IndexArr(17)), Val(IndexArr(18)), Val(IndexArr(19)))
                            Else
                            End If
                        End If
                    End If

                    ' For bid and ask columns the direction comes from the last traded price
                    ' against the close, not from the bid or ask itself. This block runs after the
                    ' ClosePrice block, so a BuyPrice or SellPrice spec that matches both ends
                    ' with these colours.
                    If (IndexArr(0).Trim = "BuyPrice" Or IndexArr(0).Trim = "SellPrice") And Not (IsDBNull(FindShSpRdrArr(0).Item("LastTrdPrice"))) Then
                        If (Val(FindShSpRdrArr(0).Item(IndexArr(0))) = 0.0) Then
                            GoTo lnext
                        ElseIf Val(FindShSpRdrArr(0).Item("LastTrdPrice")) > Val(FindShSpRdrArr(0).Item("ClosePrice")) Then
                            MainGrid.ActiveSheet.Cells(BaseRow, MainGrid.ActiveSheet.Columns(Init.MWColArr(lcol).ColName).Index).ForeColor = Color.FromArgb(Val(IndexArr(5)), Val(IndexArr(6)), Val(IndexArr(7)))
                            MainGrid.ActiveSheet.Cells(BaseRow, MainGrid.ActiveSheet.Columns(Init.MWColArr(lcol).ColName).Index).BackColor = Color.FromArgb(Val(IndexArr(14)), Val(IndexArr(15)), Val(IndexArr(16)))
                        ElseIf Val(FindShSpRdrArr(0).Item("LastTrdPrice")) < Val(FindShSpRdrArr(0).Item("ClosePrice")) Then
                            MainGrid.ActiveSheet.Cells(BaseRow, MainGrid.ActiveSheet.Columns(Init.MWColArr(lcol).ColName).Index).ForeColor = Color.FromArgb(Val(IndexArr(8)), Val(IndexArr(9)), Val(IndexArr(10)))
                            MainGrid.ActiveSheet.Cells(BaseRow, MainGrid.ActiveSheet.Columns(Init.MWColArr(lcol).ColName).Index).BackColor = Color.FromArgb(Val(IndexArr(17)), Val(IndexArr(18)), Val(IndexArr(19)))
                        Else
                        End If
                    End If
lnext:
                Next

            Next
        End With
    End Sub

    ''' <summary>
    ''' Prepares the export dialog for Excel-with-headers output. It builds a one-column list of the
    ''' visible grid columns and a copy of the view data with hidden grid rows removed, then shows
    ''' the dialog modally.
    ''' </summary>
    Private Sub MnuExpToxlswithHD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim tmpDlg As New frmExport
        Dim tmpCol As DataColumn = New DataColumn
        Dim tmpRow As DataRow
        Dim ExpTable As New DataTable
        Dim i, j As Integer
        Dim DeltaTable As New DataTable
        With frmExport
            .lblExpDet.Text = ""
            .lblExpDet.Text = "You have chosen  to export " & FormName & " in MS Excel with Headers Format......."
            ' The first column has a blank name and no type set. Every row is later set to True in
            ' it, so each listed column starts selected.
            tmpCol = New DataColumn
            tmpCol.ColumnName = " "
            ExpTable.Columns.Add(tmpCol)
            tmpCol = New DataColumn
            tmpCol.ColumnName = "ColName"
            tmpCol.DataType = System.Type.GetType("System.String")
            tmpCol.MaxLength = 50
            ExpTable.Columns.Add(tmpCol)
            ' i is a display position. MWArrFindByCurrIdx maps it to an Init.MWColArr index, so
            ' the list follows the current on-screen column order, and -1 means no column sits at
            ' that position.
            For i = 0 To Init.MWColArr.Length - 1
                j = Utility.MWArrFindByCurrIdx(i)
                If (j = -1) Then Continue For
                If Init.MWColArr(j).ColVisible = True Then
                    tmpRow = ExpTable.NewRow
                    tmpRow.Item("ColName") = Init.MWColArr(j).ColName
                    ExpTable.Rows.Add(tmpRow)
                End If
            Next

            ' ToTable gives a separate table, so removing rows here leaves tmpDataView untouched.
            DeltaTable = tmpDataView.ToTable
            With MainGrid.Sheets(0)
                ' For each hidden grid row, the first data row whose ContractId equals that row's
                ' text in the column of Init.MWColArr(27) is removed. Rows that are not hidden
                ' stay in the export.
                For i = (.Rows.Count - 1) To 0 Step -1
                    If .Rows(i).Visible = False Then
                        Dim FindSeriesIndex As Integer = -1
                        For tmp As Integer = 0 To DeltaTable.Rows.Count - 1
                            If .Cells(i, Init.MWColArr(27).ColCurrIdx).Text = DeltaTable.Rows(tmp)("ContractId") Then
                                FindSeriesIndex = tmp
                                Exit For
                            End If
                        Next
                        If Not FindSeriesIndex = -1 Then
                            DeltaTable.Rows.RemoveAt(FindSeriesIndex)
                        End If
                    End If
                Next
            End With
            ' Binding ExpTable and then setting column 0 to True relies on the bound sheet having
            ' one row per listed column.
            With .ExpGrid
                .Sheets(0).DataSource = ExpTable
                For i = 0 To .Sheets(0).Rows.Count - 1
                    .Sheets(0).Cells(i, 0).Value = True
                Next
            End With
            .PassEntryName = FormName
            .NewExpGrid.Sheets(0).DataSource = DeltaTable
            ' Only ExcelWithHDFlag is set, which selects the headers format among the dialog's
            ' three export modes.
            .ExcelFlag = False
            .XMLFlag = False
            .ExcelWithHDFlag = True
            .tmpPassTbl = DeltaTable
        End With

        frmExport.ShowDialog()
    End Sub

    ''' <summary>
    ''' Marks the layout shown in this window as the default in saved settings. It then rebuilds the
    ''' layout entries of the Start form's drop-down, bolding the default, and updates every open
    ''' Market Watch window's check marks and default-menu state.
    ''' </summary>
    Private Sub SetAsDefToolStripMnuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetAsDefToolStripMnuItem.Click
        Dim tmpMWC As Utility.MWClass = New MWClass
        Dim tmpMW As Utility.MarketWatchSettings = New MarketWatchSettings
        Dim tmpIndex As Integer
        Dim FrmATxt As String = Me.Text
        Dim HoldFrmTxt As String
        Dim HoldFrmTxt1 As String
        ' The layout name is the caption minus its first 14 and last 2 characters. For a
        ' 24-character caption, Right keeps the last 10 characters and Left drops 2 of them,
        ' leaving an 8-character name.
        If Len(FrmATxt) > 14 Then
            HoldFrmTxt1 = Trim(Microsoft.VisualBasic.Right(FrmATxt, Len(FrmATxt) - 14))
            HoldFrmTxt = Trim(Microsoft.VisualBasic.Left(HoldFrmTxt1, Len(HoldFrmTxt1) - 2))
            ' Nothing is changed or saved unless a stored layout has exactly that name.
            tmpMWC = tmpMW.GetElementByName(HoldFrmTxt)
            If Not tmpMWC Is Nothing Then
                tmpMWC.IS_DEFAULT = "Y"
                Me.DefFlag = True
                ' Settings are reloaded before editing. Every entry is cleared to "N" and then
                ' entries with the same name are set to "Y", so the written settings hold one
                ' default for each unique name.
                tmpMW.ReadSettings()
                For tmpIndex = 0 To tmpMW.MWDet.Count - 1
                    CType(tmpMW.MWDet.Item(tmpIndex), MWClass).IS_DEFAULT = "N"
                Next
                For tmpIndex = 0 To tmpMW.MWDet.Count - 1
                    If CType(tmpMW.MWDet.Item(tmpIndex), MWClass).Name = tmpMWC.Name Then
                        CType(tmpMW.MWDet.Item(tmpIndex), MWClass).IS_DEFAULT = "Y"
                    End If
                Next
                tmpMW.WriteSettings()
            End If
            If Not tmpMWC Is Nothing AndAlso tmpMWC.IS_DEFAULT = "Y" Then
                With Start
                    Dim ts1 As ToolStripMenuItem
                    Dim i As Integer
                    ' The last four drop-down items are fixed and kept. Disposing a ToolStripItem
                    ' removes it from its owner's collection, so the loop walks the removable
                    ' range downward to avoid skipping items as indexes shift.
                    For i = .ToolStripDropDownButton1.DropDownItems.Count - 5 To 0 Step -1
                        ts1 = CType(.ToolStripDropDownButton1.DropDownItems(i), ToolStripMenuItem)
                        ts1.Dispose()
                    Next

                    ' Layouts are inserted in stored order ahead of the four fixed items.
                    For i = 0 To tmpMW.MWDet.Count - 1
                        With Start
                            .ToolStripDropDownButton1.DropDownItems.Insert(i, New ToolStripMenuItem(Trim(CType(tmpMW.MWDet.Item(i), MWClass).Name)))

                        End With
                        If CType(tmpMW.MWDet.Item(i), MWClass).IS_DEFAULT = "Y" Then
                            With Start
                                ' After i + 1 insertions the count is i + 5, so this loop covers
                                ' indexes 0 to i, which are exactly the layout items added so far.
                                For cnt As Integer = 0 To .ToolStripDropDownButton1.DropDownItems.Count - 5
                                    Dim item As ToolStripMenuItem = .ToolStripDropDownButton1.DropDownItems.Item(cnt)
                                    If (Trim(CType(tmpMW.MWDet.Item(i), MWClass).Name) = item.Text()) Then
                                        Dim dropfont As New Font(item.Font.FontFamily, item.Font.Size, FontStyle.Bold, GraphicsUnit.Point)
                                        .ToolStripDropDownButton1.DropDownItems.Item(cnt).Font = dropfont
                                    End If
                                Next
                            End With
                        End If
                    Next
                    Dim HoldFrmTxt1A As String
                    Dim HoldFrmTxtA As String
                    ' Other open Market Watch windows are matched by form name. Each gets the same
                    ' caption trimming, and its late-bound SetMnuCheckSetDefMW call receives True
                    ' only when its layout is the new default.
                    For Each MDIChildForm As Form In Start.MdiChildren
                        If MDIChildForm.Name = "frmMarketwatch" Then
                            FrmATxt = MDIChildForm.Text
                            HoldFrmTxt1A = Trim(Microsoft.VisualBasic.Right(FrmATxt, Len(FrmATxt) - 14))
                            HoldFrmTxtA = Trim(Microsoft.VisualBasic.Left(HoldFrmTxt1A, Len(HoldFrmTxt1A) - 2))
                            For ind As Integer = .ToolStripDropDownButton1.DropDownItems.Count - 5 To 0 Step -1
                                With Start
                                    Dim item As ToolStripMenuItem = .ToolStripDropDownButton1.DropDownItems.Item(ind)
                                    If (HoldFrmTxtA = item.Text) Then
                                        item.Checked = True
                                    End If
                                End With
                            Next
                            If HoldFrmTxtA = tmpMWC.Name Then
                                CallByName(MDIChildForm, "SetMnuCheckSetDefMW", CallType.Method, True)
                            Else
                                CallByName(MDIChildForm, "SetMnuCheckSetDefMW", CallType.Method, False)
                            End If
                        End If
                    Next
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the configuration dialog in Save As mode. It is pre-filled from this window's current
    ''' setup, with an empty name, so the result is stored as a new layout instead of overwriting
    ''' this one.
    ''' </summary>
    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Dim DefDlg As frmWMConfig = New frmWMConfig
        FillWMConfGeneralTab(DefDlg)
        FillWMConfSeriesGrid(DefDlg)
        FillWMConfColSel(DefDlg)
        FillWMConfColor(DefDlg)

        With DefDlg
            .SaveAS = True
            .TabControl1.SelectedIndex = 0
            .txtMWName.Text = ""
            .ModiFlag = False
            .SetDef = DefFlag
            .TouchActSr = TouchLineActFlag
            .Bline = BlankLineFlag
            ' A fresh Market Watch form is the target for the new layout. Its Tag is "MW" and its
            ' SaveFrom points back to this window as the source.
            .tmpfrmMW = New frmMarketwatch
            .tmpfrmMW.Tag = "MW"
            .tmpfrmMW.SaveFrom = Me
        End With
        DefDlg.ShowDialog()
    End Sub

    ''' <summary>
    ''' Saves this window's current setup over its own stored layout. It first copies on-screen
    ''' column widths into Init.MWColArr, then passes the window's flags to a configuration dialog
    ''' and calls MakeLineStr on it.
    ''' </summary>
    Private Sub SaveSettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSettingsToolStripMenuItem.Click
        Dim DefDlg As frmWMConfig = New frmWMConfig
        Dim i, CrntW As Integer
        Dim CrntCol As Integer
        Dim FrmATxt As String = Me.Text
        Dim HoldFrmTxt As String

        ' The stored name comes from the same caption trimming used by
        ' SetAsDefToolStripMnuItem_Click.
        If Len(FrmATxt) > 14 Then
            HoldFrmTxt = Trim(Microsoft.VisualBasic.Right(FrmATxt, Len(FrmATxt) - 14))
            HoldFrmTxt = Trim(Microsoft.VisualBasic.Left(HoldFrmTxt, Len(HoldFrmTxt) - 2))
            FillWMConfGeneralTab(DefDlg)
            FillWMConfSeriesGrid(DefDlg)
            FillWMConfColSel(DefDlg)
            FillWMConfColor(DefDlg)
            ' The layout named "IIBX Default" cannot be overwritten here. For that name,
            ' NMCEDfltMsg is shown and nothing is saved.
            If Not (HoldFrmTxt = "IIBX Default") Then
                With MainGrid
                    ' Grid column i is a display position, so it is mapped to the Init.MWColArr
                    ' index before its width is stored. Positions that map to -1 are skipped.
                    For i = 0 To .Sheets(0).Columns.Count - 1
                        CrntW = .Sheets(0).Columns(i).Width
                        CrntCol = Utility.MWArrFindByCurrIdx(i)
                        If CrntCol = -1 Then Continue For
                        Init.MWColArr(CrntCol).ColWidth = CrntW
                    Next
                    ' MarketModiFlag set to True, with SaveAS False, marks this as a modification
                    ' of an existing layout, not a new one.
                    Me.MarketModiFlag = True
                    With DefDlg
                        .SaveAS = False
                        .ModiFlag = Me.MarketModiFlag
                        .SetDef = Me.DefFlag
                        If (Me.DefFlag = True) Then
                            .ChkSetDef.Checked = True
                        Else
                            .ChkSetDef.Checked = False
                        End If
                        .TouchActSr = Me.TouchLineActFlag
                        If (Me.TouchLineActFlag = True) Then
                            .ChkTouchLine.Checked = True
                        Else
                            .ChkTouchLine.Checked = False
                        End If
                        .Bline = Me.BlankLineFlag
                        If (Me.BlankLineFlag = True) Then
                            .ChkBlnkLine.Checked = True
                        Else
                            .ChkBlnkLine.Checked = False
                        End If
                        ' Pointing tmpfrmMW at this window makes the dialog save from this
                        ' window's own state.
                        .tmpfrmMW = Me
                        .MakeLineStr()
                    End With
                End With
            Else
                MsgBox(NMCEDfltMsg, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
            End If

        End If
    End Sub

End Class
