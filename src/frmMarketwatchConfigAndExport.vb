' Handles the market watch form's export, zoom, frozen-column and configuration actions, receives
' broadcast messages and reworks row colours and close prices. The XML export and the three
' configuration menu handlers build DataTables from MainGrid and load them into a frmExport or
' frmWMConfig dialog. That dialog is then shown modally. Grid cells are reached through
' MWColArr(n).ColCurrIdx, so the same fixed entries are read across methods; entry 27 is, for
' example, the column written as ContractId. Each configuration handler calls
' FillWMConfGeneralTab, FillWMConfSeriesGrid, FillWMConfColor and FillWMConfColSel before
' ShowDialog, so every tab is populated whichever tab opens first.
Partial Public Class frmMarketwatch
    Inherits System.Windows.Forms.Form


    Private Sub ExportToXmlToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Cntr As Integer
        Dim Expfrm As New frmExport

        Dim Dcol As DataColumn, Drw As DataRow
        Dim ExptDttable As New DataTable
        Dim ExpDvew As DataView

        Dim i, J As Integer
        Dim BarColTable As New DataTable

        frmExport.lblExpDet.Text = ""
        frmExport.lblExpDet.Text = "You have chosen  to export " + Me.FormName + " in XML Format......."

        ' The unnamed first column sits to the left of ColName and is set to True for every row
        ' further down.
        Dcol = New DataColumn()
        Dcol.ColumnName = " "
        ExptDttable.Columns.Add(Dcol)
        Dcol = New DataColumn()
        Dcol.ColumnName = "ColName"
        Dcol.DataType = Type.GetType("System.String")
        Dcol.MaxLength = 50
        ExptDttable.Columns.Add(Dcol)

        Dim c As Integer
        ' Walks display positions rather than MWColArr order, so the export list follows the
        ' grid's current column order. MWArrFindByCurrIdx returns -1 when no entry sits at
        ' position c, and such positions are skipped. Hidden columns are left out.
        For c = 0 To MWColArr.Length - 1
            i = MWArrFindByCurrIdx(c)
            If i <> -1 Then
                If MWColArr(i).ColVisible = True Then
                    Drw = ExptDttable.NewRow
                    Drw.Item("ColName") = MWColArr(i).ColName
                    ExptDttable.Rows.Add(Drw)
                End If
            End If
        Next

        ' Works on a table copy of tmpDataView so the rows removed below do not touch the view
        ' itself.
        BarColTable = tmpDataView.ToTable

        With MainGrid.Sheets(0)
            ' For each hidden grid row, the first BarColTable row with the same ContractId text is
            ' dropped. The exported data then matches what the user sees. Hidden rows with no
            ' matching ContractId leave the table unchanged.
            For i = .Rows.Count - 1 To 0 Step -1
                If .Rows(i).Visible = False Then

                    Dim a As Integer = -1
                    For J = 0 To BarColTable.Rows.Count - 1
                        If .Cells(i, MWColArr(27).ColCurrIdx).Text = BarColTable.Rows(J).Item("ContractId") Then
                            a = J
                            Exit For
                        End If
                    Next
                    If a <> -1 Then
                        BarColTable.Rows.RemoveAt(a)
                    End If
                End If
            Next
        End With

        With frmExport
            .ExpGrid.Sheets(0).DataSource = ExptDttable

            ' Pre-ticks every listed column, so by default all visible columns are selected for
            ' export.
            For Cntr = 0 To .ExpGrid.Sheets(0).Rows.Count - 1
                .ExpGrid.Sheets(0).Cells(Cntr, 0).Value = True
            Next
            .PassEntryName = FormName
            .NewExpGrid.Sheets(0).DataSource = BarColTable
            ' Only XMLFlag is set, which selects XML output on the export form rather than either
            ' Excel variant.
            .ExcelFlag = False
            .ExcelWithHDFlag = False
            .XMLFlag = True
            .tmpPassTbl = BarColTable
        End With

        frmExport.ShowDialog()

    End Sub


    Private Sub udZoomFactor_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles udZoomFactor.ValueChanged
        ' NumericUpDown.Value is Decimal, while the grid's ZoomFactor is Single, hence the
        ' conversion.
        MainGrid.ZoomFactor = Convert.ToSingle(udZoomFactor.Value)
    End Sub

    Private Sub lblZoom_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblZoom.LinkClicked

        ' Setting the control back to 1 raises udZoomFactor.ValueChanged, which resets the grid
        ' zoom too. If the value is already 1, no event fires.
        udZoomFactor.Value = 1
    End Sub

    Private Sub cmbFrozenColumns_SelectedIndexChanged(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs) Handles cmbFrozenColumns.SelectedIndexChanged

        Dim iIndex As Integer = 0
        Dim iColIndex As Integer = 0

        ' Converts the combo index, which counts visible columns only, into a physical column
        ' count that includes hidden ones. Example: with SelectedIndex 2, column 0 visible, 1
        ' hidden and 2 visible, iIndex ends at 3, so three columns freeze. With index 0 or -1 the
        ' loop does not run and nothing is frozen.
        Do While iColIndex < cmbFrozenColumns.SelectedIndex
            If MainGrid.ActiveSheet.Columns(iIndex).Visible = True Then
                iColIndex = iColIndex + 1
            End If
            iIndex = iIndex + 1
        Loop
        MainGrid.ActiveSheet.FrozenColumnCount = iIndex

        ' Index 0 gives the same state as mnuUnfreezeCols, with single-cell selection. Any other
        ' index, including -1, switches to whole-row selection.
        If cmbFrozenColumns.SelectedIndex = 0 Then
            MainGrid.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.SingleSelect
        Else
            MainGrid.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.RowMode
        End If
    End Sub

    Private Sub mnuUnfreezeCols_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnfreezeCols.Click
        MainGrid.ActiveSheet.FrozenColumnCount = 0
        MainGrid.ActiveSheet.OperationMode = FarPoint.Win.Spread.OperationMode.SingleSelect
    End Sub

    Private Sub mnuSeriesSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSeriesSel.Click

        Dim frmWMCon As New frmWMConfig
        Dim frmStr, frmWMName As String
        frmStr = Me.Text
        ' Titles of 14 characters or fewer do nothing. Otherwise the first 14 characters and then
        ' the last 2 are stripped to get the watch name. Example: a 24-character title keeps its
        ' last 10 characters, and after trimming the final 2 are dropped.
        If Len(frmStr) > 14 Then
            frmWMName = Trim(Microsoft.VisualBasic.Right(frmStr, Len(frmStr) - 14))
            frmWMName = Trim(Microsoft.VisualBasic.Left(frmWMName, Len(frmWMName) - 2))

            FillWMConfGeneralTab(frmWMCon)
            FillWMConfSeriesGrid(frmWMCon)
            FillWMConfColor(frmWMCon)
            FillWMConfColSel(frmWMCon)

            ' Tab 1 is the series tab; the colour and general handlers open tabs 2 and 0 with the
            ' same sequence.
            frmWMCon.TabControl1.SelectedIndex = 1

            ' A watch named "IIBX Default" is never opened for editing; NMCEDfltMsg is shown
            ' instead.
            If frmWMName <> "IIBX Default" Then
                frmWMCon.tmpfrmMW = Me
                frmWMCon.ShowDialog()
            Else
                MsgBox(NMCEDfltMsg, MsgBoxStyle.Critical)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds one row per MainGrid row, hidden rows included, with an unnamed tick column followed
    ''' by ten string columns read through fixed MWColArr entries. Always returns True.
    ''' </summary>
    Public Function FillWMConfSeriesGrid(ByVal tmpWMConf As frmWMConfig) As Boolean

        Dim Dcol As DataColumn, Drw As DataRow

        Dim SerT As New DataTable
        Dim i As Integer

        Dcol = New DataColumn()
        Dcol.ColumnName = " "
        SerT.Columns.Add(Dcol)

        Dcol = New DataColumn()
        Dcol.ColumnName = "ISIN"
        Dcol.DataType = Type.GetType("System.String")
        Dcol.MaxLength = 15
        SerT.Columns.Add(Dcol)

        Dcol = New DataColumn()
        Dcol.ColumnName = "ProdSymbol"
        Dcol.DataType = Type.GetType("System.String")
        Dcol.MaxLength = 30
        SerT.Columns.Add(Dcol)

        Dcol = New DataColumn()
        Dcol.ColumnName = "TokenNo"
        Dcol.DataType = Type.GetType("System.String")
        Dcol.MaxLength = 15
        SerT.Columns.Add(Dcol)

        Dcol = New DataColumn()
        Dcol.ColumnName = "ContractCode"
        Dcol.DataType = Type.GetType("System.String")
        Dcol.MaxLength = 40
        SerT.Columns.Add(Dcol)

        Dcol = New DataColumn()
        Dcol.ColumnName = "MastName"
        Dcol.DataType = Type.GetType("System.String")
        Dcol.MaxLength = 50
        SerT.Columns.Add(Dcol)

        Dcol = New DataColumn()
        Dcol.ColumnName = "DealType"
        Dcol.DataType = Type.GetType("System.String")
        Dcol.MaxLength = 20
        SerT.Columns.Add(Dcol)

        Dcol = New DataColumn()
        Dcol.ColumnName = "SettlementType"
        Dcol.DataType = Type.GetType("System.String")
        Dcol.MaxLength = 20
        SerT.Columns.Add(Dcol)

        Dcol = New DataColumn()
        Dcol.ColumnName = "QuotaType"
        Dcol.DataType = Type.GetType("System.String")
        Dcol.MaxLength = 20
        SerT.Columns.Add(Dcol)

        Dcol = New DataColumn()
        Dcol.ColumnName = "DeliveryCenter"
        Dcol.DataType = Type.GetType("System.String")
        Dcol.MaxLength = 50
        SerT.Columns.Add(Dcol)

        Dcol = New DataColumn()
        Dcol.ColumnName = "ContractId"
        Dcol.DataType = Type.GetType("System.String")
        Dcol.MaxLength = 10
        SerT.Columns.Add(Dcol)

        SerT.Rows.Clear()
        For i = 0 To MainGrid.Sheets(0).Rows.Count - 1

            Drw = SerT.NewRow
            Drw.Item("ISIN") = MainGrid.Sheets(0).Cells(i, MWColArr(19).ColCurrIdx).Text
            Drw.Item("ProdSymbol") = MainGrid.Sheets(0).Cells(i, MWColArr(18).ColCurrIdx).Text
            Drw.Item("TokenNo") = MainGrid.Sheets(0).Cells(i, MWColArr(0).ColCurrIdx).Text
            Drw.Item("ContractCode") = MainGrid.Sheets(0).Cells(i, MWColArr(1).ColCurrIdx).Text
            Drw.Item("MastName") = MainGrid.Sheets(0).Cells(i, MWColArr(22).ColCurrIdx).Text
            Drw.Item("DealType") = MainGrid.Sheets(0).Cells(i, MWColArr(4).ColCurrIdx).Text
            Drw.Item("SettlementType") = MainGrid.Sheets(0).Cells(i, MWColArr(2).ColCurrIdx).Text
            Drw.Item("QuotaType") = MainGrid.Sheets(0).Cells(i, MWColArr(3).ColCurrIdx).Text
            Drw.Item("DeliveryCenter") = MainGrid.Sheets(0).Cells(i, MWColArr(5).ColCurrIdx).Text
            Drw.Item("ContractId") = MainGrid.Sheets(0).Cells(i, MWColArr(27).ColCurrIdx).Text
            SerT.Rows.Add(Drw)

        Next

        With tmpWMConf
            .SeriesGrid.Sheets(0).DataSource = SerT
            ' Ticks are set by row index before the sort below. This relies on SeriesGrid rows
            ' still being in MainGrid order at this point, and a visible grid row becomes a ticked
            ' series.
            For i = 0 To .SeriesGrid.Sheets(0).Rows.Count - 1
                If MainGrid.Sheets(0).Rows(i).Visible = True Then
                    .SeriesGrid.Sheets(0).Cells(i, 0).Value = True
                Else
                    .SeriesGrid.Sheets(0).Cells(i, 0).Value = False
                End If
            Next
            If TouchLineActFlag Then
                .TouchActSr = True
            Else
                .TouchActSr = False
            End If
            ' Sorts on column 2, which is ProdSymbol, since column 0 is the tick column and column
            ' 1 is ISIN.
            .SeriesGrid.Sheets(0).AutoSortColumn(2)
            .PassEntryName = FormName
            ' The same SerT instance is handed to SeriesGrid, NewSeriesGrid and tmpPassTbl.
            .NewSeriesGrid.Sheets(0).DataSource = SerT
            .tmpPassTbl = SerT
        End With
        Return True
    End Function

    Private Sub mnuColorSel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuColorSel.Click

        Dim tmpStr As String
        Dim frmWMName As String, frmWMCon As New frmWMConfig
        tmpStr = Me.Text
        If Len(tmpStr) > 14 Then
            frmWMName = Trim(Microsoft.VisualBasic.Right(tmpStr, Len(tmpStr) - 14))
            frmWMName = Trim(Microsoft.VisualBasic.Left(frmWMName, Len(frmWMName) - 2))

            FillWMConfGeneralTab(frmWMCon)
            FillWMConfSeriesGrid(frmWMCon)
            FillWMConfColor(frmWMCon)
            FillWMConfColSel(frmWMCon)
            frmWMCon.TabControl1.SelectedIndex = 2
            With frmWMCon

                ' Passes the form's default flag so the colour tab knows whether this watch is
                ' marked as the default.
                If DefFlag Then
                    .SetDef = True
                Else
                    .SetDef = False
                End If

            End With
            If frmWMName <> "IIBX Default" Then
                frmWMCon.tmpfrmMW = Me
                frmWMCon.ShowDialog()
            Else
                MsgBox(NMCEDfltMsg, MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Fills ColorGrid only when MarketModiFlag is set, one grid row per ColorArr entry in the same
    ''' order. Always returns True.
    ''' </summary>
    Public Function FillWMConfColor(ByVal tmpWMConf As frmWMConfig) As Boolean
        Dim intCtr As Integer
        Dim TmpColorArr() As String
        Dim btncell As New FarPoint.Win.Spread.CellType.ButtonCellType
        Dim btncell1 As New FarPoint.Win.Spread.CellType.ButtonCellType
        Dim btncell2 As New FarPoint.Win.Spread.CellType.ButtonCellType
        Dim btncell3 As New FarPoint.Win.Spread.CellType.ButtonCellType
        Dim btncell4 As New FarPoint.Win.Spread.CellType.ButtonCellType
        Dim btncell5 As New FarPoint.Win.Spread.CellType.ButtonCellType

        With tmpWMConf
            .PassEntryName = FormName
            With .ColorGrid.Sheets(0)
                If MarketModiFlag Then
                    For intCtr = 0 To ColorArr.Length - 1
                        ' Each entry is comma-separated, with fields 0 and 1 as text. Fields 2–4,
                        ' 5–7 and 8–10 are foreground RGB for columns 4, 7 and 10, and fields
                        ' 11–13, 14–16 and 17–19 are their background RGB. Field 21 drives the
                        ' column 11 checkbox, so every entry needs at least 22 fields.
                        TmpColorArr = ColorArr(intCtr).Split(",")
                        .Cells(intCtr, 0).Text = TmpColorArr(0).ToString
                        .Cells(intCtr, 1).Text = TmpColorArr(1).ToString
                        ' Colours are applied only when both text fields are non-empty. Each RGB
                        ' component must be 0–255, or Color.FromArgb throws ArgumentException.
                        If .Cells(intCtr, 0).Text <> "" And .Cells(intCtr, 1).Text <> "" Then
                            .Cells(intCtr, 4).ForeColor = Color.FromArgb(Val(TmpColorArr(2)), Val(TmpColorArr(3)), Val(TmpColorArr(4)))
                            .Cells(intCtr, 7).ForeColor = Color.FromArgb(Val(TmpColorArr(5)), Val(TmpColorArr(6)), Val(TmpColorArr(7)))
                            .Cells(intCtr, 10).ForeColor = Color.FromArgb(Val(TmpColorArr(8)), Val(TmpColorArr(9)), Val(TmpColorArr(10)))

                            .Cells(intCtr, 4).BackColor = Color.FromArgb(TmpColorArr(11), TmpColorArr(12), TmpColorArr(13))
                            .Cells(intCtr, 7).BackColor = Color.FromArgb(Val(TmpColorArr(14)), Val(TmpColorArr(15)), Val(TmpColorArr(16)))
                            .Cells(intCtr, 10).BackColor = Color.FromArgb(Val(TmpColorArr(17)), Val(TmpColorArr(18)), Val(TmpColorArr(19)))

                        End If
                        ' Only an exact "Y" ticks the box, and this runs even when the colour
                        ' fields were skipped.
                        If TmpColorArr(21).ToString = "Y" Then
                            .Cells(intCtr, 11).Value = True
                        Else
                            .Cells(intCtr, 11).Value = False
                        End If
                    Next

                End If
            End With
        End With
        Return True
    End Function

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click

        Dim tmpStr As String
        Dim frmWMName As String, frmWMCon As New frmWMConfig
        tmpStr = Me.Text
        If Len(tmpStr) > 14 Then
            frmWMName = Trim(Microsoft.VisualBasic.Right(tmpStr, Len(tmpStr) - 14))
            frmWMName = Trim(Microsoft.VisualBasic.Left(frmWMName, Len(frmWMName) - 2))

            FillWMConfGeneralTab(frmWMCon)
            FillWMConfSeriesGrid(frmWMCon)
            FillWMConfColor(frmWMCon)
            FillWMConfColSel(frmWMCon)
            frmWMCon.TabControl1.SelectedIndex = 0
            If frmWMName <> "IIBX Default" Then
                frmWMCon.tmpfrmMW = Me
                frmWMCon.ShowDialog()
            Else
                MsgBox(NMCEDfltMsg, MsgBoxStyle.Critical)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies the grid's current view settings into the dialog's general tab. Always returns True.
    ''' </summary>
    Public Function FillWMConfGeneralTab(ByVal tmpWMConf As frmWMConfig) As Boolean

        With tmpWMConf
            ' Each sort string is reset to empty first, so a combo with nothing selected passes an
            ' empty string rather than an earlier value.
            .SortStr1 = ""
            .SortStr2 = ""
            .SortStr3 = ""
            .SortStr4 = ""

            If ToolStripComboBox1.SelectedItem IsNot Nothing Then
                .SortStr1 = ToolStripComboBox1.SelectedItem.ToString
            End If

            If ToolStripComboBox2.SelectedItem IsNot Nothing Then
                .SortStr2 = ToolStripComboBox2.SelectedItem.ToString
            End If

            If ToolStripComboBox3.SelectedItem IsNot Nothing Then
                .SortStr3 = ToolStripComboBox3.SelectedItem.ToString
            End If

            If ToolStripComboBox4.SelectedItem IsNot Nothing Then
                .SortStr4 = ToolStripComboBox4.SelectedItem.ToString
            End If

            If MarketModiFlag = True Then
                .ModiFlag = True
            Else
                .ModiFlag = False
            End If
            .PassEntryName = FormName
            .txtMWName.Text = MarketWatchName

            Dim Fntfamily As String
            Dim FntStyle As String
            Dim FntSize As String

            ' The labels act as colour swatches, so foreground colours are shown through each
            ' label's BackColor too. AlternatingRows(0) and (1) hold the two alternating row
            ' styles.
            .lblHBG.BackColor = MainGrid.Sheets(0).ColumnHeader.DefaultStyle.BackColor
            .lblHDFG.BackColor = MainGrid.Sheets(0).ColumnHeader.DefaultStyle.ForeColor
            .lblSRowFG.BackColor = MainGrid.Sheets(0).SelectionForeColor
            .lblSRowBG.BackColor = MainGrid.Sheets(0).SelectionBackColor
            .lblForeColor.BackColor = MainGrid.Sheets(0).AlternatingRows(0).ForeColor
            .lblBackColor.BackColor = MainGrid.Sheets(0).AlternatingRows(0).BackColor
            .lblERowFG.BackColor = MainGrid.Sheets(0).AlternatingRows(1).ForeColor
            .lblERBG.BackColor = MainGrid.Sheets(0).AlternatingRows(1).BackColor
            .udFrozenCl.Value = MainGrid.Sheets(0).FrozenColumnCount
            .udZoomFactor.Value = Me.MainGrid.ZoomFactor

            ' When the sheet has no explicit default font, the description comes from
            ' mwDefaultFont.
            If MainGrid.Sheets(0).DefaultStyle.Font Is Nothing Then
                Dim MwFont As New Font("Arial", CSng(8.25), FontStyle.Regular)
                Fntfamily = mwDefaultFont.Name.ToString
                FntStyle = mwDefaultFont.Style.ToString
                FntSize = mwDefaultFont.Size.ToString
            Else
                Fntfamily = MainGrid.Sheets(0).DefaultStyle.Font.Name
                FntStyle = MainGrid.Sheets(0).DefaultStyle.Font.Style.ToString
                FntSize = MainGrid.Sheets(0).DefaultStyle.Font.Size.ToString
            End If
            ' Produces text such as "Arial, Regular, 8.25".
            .lblFont.Text = Fntfamily & ", " & FntStyle & ", " & FntSize

            If DefFlag Then
                .SetDef = True
            Else
                .SetDef = False
            End If
            If BlankLineFlag Then
                .Bline = True
            Else
                .Bline = False
            End If

        End With
        Return True
    End Function

    Private Sub BCastRouteObj_UMSArrived(ByVal UMSType As Integer) Handles BCastRouteObj.UMSArrived
        'Appends data to list
        Dim MesgLen As Integer = -1
        Dim rqucnt As Integer
        Dim UMSPart() As Byte
        ' Fetch returns the pending message bytes, and the whole array is appended to
        ' PostBCastFetchArr along with its length.
        UMSPart = BCastRouteObj.Fetch()
        PostBCastFetchArr.CQ_Append(UMSPart, UMSPart.GetLength(0))
        ' Only messages of type 1707 are counted in MWBCast1707Count.
        If UMSType = 1707 Then
            Start.MWBCast1707Count = Start.MWBCast1707Count + 1
        End If

    End Sub

    ''' <summary>
    ''' Entries 0 to LastSeriesIdArr of SeriesIdArr are processed, and -1 means there are none. A
    ''' true BeforeFlag clears explicit colours on every cell of each matching row and refreshes the
    ''' grid. False writes back the colours stored in SeriesIdArr. Series not found in the grid (row
    ''' -1) are skipped. Always returns True.
    ''' </summary>
    Public Function ResetUpdtTmpTable(ByVal BeforeFlag As Object) As Boolean
        Dim j As Integer = -1
        Dim Ctr, Cntr As Integer
        Dim DumObj As New Utility.MarketWatchSettings
        Dim k, i, l As Integer
        Dim SeriesId As Integer

        If BeforeFlag Then

            If LastSeriesIdArr <> -1 Then

                For l = 0 To LastSeriesIdArr
                    SeriesId = SeriesIdArr(l, 0, 0)
                    k = Me.FindSeriesIdRow(SeriesId)
                    SeriesIdArr(l, 0, 0) = SeriesId
                    i = k
                    If i <> -1 Then
                        With MainGrid.Sheets(0)

                            For j = 0 To .ColumnCount - 1
                                .Cells(i, j).ResetForeColor()
                                .Cells(i, j).ResetBackColor()
                            Next
                        End With

                    End If
                Next
            End If

            MainGrid.Refresh()
        Else
            If LastSeriesIdArr <> -1 Then
                For Ctr = 0 To LastSeriesIdArr
                    SeriesId = SeriesIdArr(Ctr, 0, 0)
                    j = Me.FindSeriesIdRow(SeriesId)
                    SeriesIdArr(Ctr, 0, 0) = SeriesId
                    i = j
                    If i <> -1 Then
                        With MainGrid.Sheets(0)
                            ' Slot Cntr of the second dimension holds back colour at index 0 and
                            ' fore colour at index 1 for grid column Cntr-1. Example: with a
                            ' second dimension of length 30, Cntr runs 1 to 28, restoring columns
                            ' 0 to 27.
                            For Cntr = 1 To SeriesIdArr.GetLength(1) - 2
                                .Cells(i, Cntr - 1).BackColor = SeriesIdArr(Ctr, Cntr, 0)
                                .Cells(i, Cntr - 1).ForeColor = SeriesIdArr(Ctr, Cntr, 1)
                            Next
                        End With
                    End If
                Next
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Updates ClosePrice only when Utility.FindSeriesId returns an index above zero. The price is
    ''' the raw close divided by the series PriceDenom. Example: a close of 12345 with PriceDenom
    ''' 100 stores 123.45. Always returns True.
    ''' </summary>
    Public Function UpdtTmpTable_CP(ByVal PassSeriesId As Integer) As Boolean
        Dim MWIdx As Integer = Utility.FindSeriesId(PassSeriesId)
        Dim Rw As Integer = FindSeriesIdRow(PassSeriesId)

        If MWIdx > 0 Then
            ' Precondition: tmpTable must hold a row with this ContractId. If it does not, rows is
            ' empty and rows(0) throws IndexOutOfRangeException. Only the first match is updated.
            Dim rows() As DataRow = tmpTable.Select("ContractId=" + PassSeriesId.ToString())
            rows(0).Item("ClosePrice") = MWArr(MWIdx).ClosePrice / SeriesArr(MWIdx).PriceDenom

        End If

        Return True
    End Function
End Class
