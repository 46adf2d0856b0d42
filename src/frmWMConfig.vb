''' <summary>
''' Market watch configuration. The frmMarketwatch FillWMConf* functions fill the four tabs before
''' the dialog opens; Save writes the record to MWConfig.xml and opens the watch again from it.
''' </summary>
Public Class frmWMConfig

    ' The window the settings come from. For Save As it is a new, unshown window whose SaveFrom is
    ' the source window.
    Public tmpfrmMW As frmMarketwatch
    Public isNewMW As Boolean = False
    Public ModiFlag As Boolean = False
    Public SaveAS As Boolean = False
    Public SetDef As Boolean = False
    Public Bline As Boolean = False
    Public TouchActSr As Boolean = False
    Public SortStr1, SortStr2, SortStr3, SortStr4 As String
    Public PassEntryName As String
    Public TmpFont As Font
    Public tmpPassTbl As DataTable
    Public tmpPassColTbl As DataTable

    ' The colour rule of each market watch column (ColorArr form, 22 fields), taken from the source
    ' window when first needed and changed by the Colours tab.
    Dim ColorStrArr(27) As String
    Dim NMCEDfltMsg As String = "Cannot Make changes to default Market Watch"
    ' Colour cells of ColorGrid: column 4 normal, 7 up, 10 down; field of the fore RGB in ColorArr.
    Dim ColorCellCols() As Integer = {4, 7, 10}

    Public Sub New()
        Dim i As Integer
        InitializeComponent()
        ' One row per market watch column, in Init.MWColArr order, as ColorArr.
        With ColorGrid.Sheets(0)
            .Rows.Count = Init.MWColArr.Length
            .Columns.Count = 12
            .ColumnHeader.Cells(0, 0).Text = "Value Column"
            .ColumnHeader.Cells(0, 1).Text = "Compare With"
            .ColumnHeader.Cells(0, 2).Text = "Column"
            .ColumnHeader.Cells(0, 4).Text = "Normal"
            .ColumnHeader.Cells(0, 7).Text = "Up"
            .ColumnHeader.Cells(0, 10).Text = "Down"
            .ColumnHeader.Cells(0, 11).Text = "On Trade"
            For Each i In New Integer() {3, 5, 6, 8, 9}
                .Columns(i).Visible = False
            Next
            For i = 0 To .Rows.Count - 1
                .Cells(i, 2).Text = Init.MWColArr(i).ColDesc
                .Cells(i, 4).Text = "Normal"
                .Cells(i, 7).Text = "Up"
                .Cells(i, 10).Text = "Down"
            Next
        End With
    End Sub

    Private Sub frmWMConfig_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Callers set the flags, some set the boxes directly; a set flag ticks its box.
        If SetDef Then ChkSetDef.Checked = True
        If Bline Then ChkBlnkLine.Checked = True
        If TouchActSr Then ChkTouchLine.Checked = True
        If isNewMW Then Me.Text = "Create Market Watch"
        If SaveAS Then Me.Text = "Save Market Watch As"
        ' The tick columns are narrow and the names wide.
        SeriesGrid.Sheets(0).Columns(0).Width = 40
        SeriesGrid.Sheets(0).Columns(5).Width = 200
        ExpGrid.Sheets(0).Columns(0).Width = 40
        ExpGrid.Sheets(0).Columns(1).Width = 250
        ExpGrid.Sheets(0).Columns(2).Width = 150
        ColorGrid.Sheets(0).Columns(0).Width = 100
        ColorGrid.Sheets(0).Columns(1).Width = 100
        ColorGrid.Sheets(0).Columns(2).Width = 130
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim MWName As String = Trim(txtMWName.Text)
        Dim ms As New MarketWatchSettings

        If MWName = "" Then
            MsgBox("Please enter the Market Watch name.", MsgBoxStyle.Exclamation)
            TabControl1.SelectedIndex = 0
            txtMWName.Focus()
            Exit Sub
        End If
        If MWName = "IIBX Default" Then
            MsgBox(NMCEDfltMsg, MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' A name may be kept by the watch being changed, but not taken from another one.
        If (SaveAS Or Not ModiFlag Or MWName <> tmpfrmMW.MarketWatchName) AndAlso Not ms.GetElementByName(MWName) Is Nothing Then
            MsgBox("Market Watch " & MWName & " already exists.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        MakeLineStr()

        ' The window is opened again from the saved record, so it shows the new settings. A Save As
        ' window was never shown and the source window stays as it is. Both happen once this
        ' dialog has gone, since a window behind a modal dialog does not close.
        Dim OldMW As frmMarketwatch = IIf(Not SaveAS AndAlso tmpfrmMW.Visible, tmpfrmMW, Nothing)
        Me.Close()
        Start.BeginInvoke(New MethodInvoker(Sub()
                                                If OldMW IsNot Nothing Then OldMW.Close()
                                                frmMarketwatch.OpenSavedMW(MWName)
                                            End Sub))
    End Sub

    ''' <summary>
    ''' Builds the record from the four tabs and writes it to MWConfig.xml, replacing the record of
    ''' the same name (and, when a watch is renamed, its old record). A new default clears the
    ''' others. The Start drop-down is then built again from the file.
    ''' </summary>
    Public Function MakeLineStr() As Boolean
        Dim ms As New MarketWatchSettings
        Dim mw As New MWClass
        Dim OldName As String = ""
        Dim SelStr As String = ""
        Dim Flds() As String
        Dim i As Integer

        mw.Name = Trim(txtMWName.Text)
        mw.FROZENCOLS = udFrozenCl.Value.ToString
        mw.ZOOMLEVEL = udZoomFactor.Value.ToString
        mw.HEAD_ROW_FG_BG = RGBPairStr(lblHDFG.BackColor, lblHBG.BackColor)
        mw.NOR_ROW_FG_BG_ODD = RGBPairStr(lblForeColor.BackColor, lblBackColor.BackColor)
        mw.NOR_ROW_FG_BG_EVEN = RGBPairStr(lblERowFG.BackColor, lblERBG.BackColor)
        mw.SEL_ROW_FG_BG = RGBPairStr(lblSRowFG.BackColor, lblSRowBG.BackColor)
        If TmpFont Is Nothing Then TmpFont = New Font("Arial", 8.25!, FontStyle.Regular)
        ' "Arial,Regular,9": the readers know Bold and Italic together only as "BoldItalic".
        mw.FONT = TmpFont.Name & "," & IIf(TmpFont.Bold And TmpFont.Italic, "BoldItalic", TmpFont.Style.ToString) & "," & TmpFont.Size.ToString
        mw.IS_DEFAULT = IIf(ChkSetDef.Checked, "Y", "N")
        mw.BLANK_LINE_PRODUCT = IIf(ChkBlnkLine.Checked, "Y", "N")

        If ChkTouchLine.Checked Then
            mw.SEL_SERIES = "-1"
        Else
            ' frmMarketwatch_Load hides the contracts listed, so the unticked codes are written.
            With SeriesGrid.Sheets(0)
                For i = 0 To .Rows.Count - 1
                    If Not IsCellTicked(.Cells(i, 0).Value) Then
                        If SelStr <> "" Then SelStr = SelStr & ","
                        SelStr = SelStr & .Cells(i, 4).Text
                    End If
                Next
            End With
            mw.SEL_SERIES = SelStr
        End If

        ' Column code, ":" and 1 or 0, in the order shown.
        SelStr = ""
        With ExpGrid.Sheets(0)
            For i = 0 To .Rows.Count - 1
                If SelStr <> "" Then SelStr = SelStr & ","
                SelStr = SelStr & .Cells(i, 2).Text & ":" & IIf(IsCellTicked(.Cells(i, 0).Value), "1", "0")
            Next
        End With
        mw.SEL_COLUMNS = SelStr

        ' The second-to-last field is the width, which Save Configuration has copied into MWColArr.
        For i = 0 To Init.MWColArr.Length - 1
            Flds = GetColorStr(i).Split(",")
            Flds(Flds.Length - 2) = Init.MWColArr(i).ColWidth.ToString
            mw.SetVal(Init.MWColArr(i).ColName, String.Join(",", Flds))
        Next
        mw.SortStr1 = SortStr1 & ""
        mw.SortStr2 = SortStr2 & ""
        mw.SortStr3 = SortStr3 & ""
        mw.SortStr4 = SortStr4 & ""

        If ModiFlag And Not SaveAS Then OldName = tmpfrmMW.MarketWatchName
        ms.ReadSettings()
        For i = ms.MWDet.Count - 1 To 0 Step -1
            With CType(ms.MWDet(i), MWClass)
                If .Name = mw.Name Or .Name = OldName Then
                    ms.MWDet.RemoveAt(i)
                ElseIf mw.IS_DEFAULT = "Y" Then
                    .IS_DEFAULT = "N"
                End If
            End With
        Next
        ms.MWDet.Add(mw)
        ms.WriteSettings()

        ' The saved names stand before the last four fixed items of the drop-down.
        With Start.ToolStripDropDownButton1
            For i = .DropDownItems.Count - 5 To 0 Step -1
                .DropDownItems(i).Dispose()
            Next
        End With
        Utility.AddMenuItem()
        For Each MDIChildForm As Form In Start.MdiChildren
            If MDIChildForm.Name = "frmMarketwatch" Then
                For Each MWItem As ToolStripItem In Start.ToolStripDropDownButton1.DropDownItems
                    If TypeOf MWItem Is ToolStripMenuItem AndAlso MDIChildForm.Text = "Market Watch [ " & MWItem.Text & " ]" Then
                        CType(MWItem, ToolStripMenuItem).Checked = True
                    End If
                Next
                If mw.IS_DEFAULT = "Y" Then
                    CType(MDIChildForm, frmMarketwatch).SetMnuCheckSetDefMW(MDIChildForm.Text = "Market Watch [ " & mw.Name & " ]")
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>"fgR,fgG,fgB,bgR,bgG,bgB", the form of the row colour elements.</summary>
    Private Function RGBPairStr(ByVal FG As Color, ByVal BG As Color) As String
        Return FG.R & "," & FG.G & "," & FG.B & "," & BG.R & "," & BG.G & "," & BG.B
    End Function

    Private Function GetColorStr(ByVal Idx As Integer) As String
        Dim SrcMW As frmMarketwatch
        If ColorStrArr(Idx) Is Nothing Then
            SrcMW = IIf(tmpfrmMW.SaveFrom Is Nothing, tmpfrmMW, tmpfrmMW.SaveFrom)
            ColorStrArr(Idx) = SrcMW.ColorArr(Idx)
            If ColorStrArr(Idx) Is Nothing Then
                ColorStrArr(Idx) = NoColorRuleStr(Init.MWColArr(Idx).ColWidth)
            End If
        End If
        Return ColorStrArr(Idx)
    End Function

    Private Sub SetColorField(ByVal Idx As Integer, ByVal FieldNo As Integer, ByVal FieldVal As String)
        Dim Flds() As String = GetColorStr(Idx).Split(",")
        Flds(FieldNo) = FieldVal
        ColorStrArr(Idx) = String.Join(",", Flds)
    End Sub

    Private Sub ColorLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblHBG.Click, lblHDFG.Click, lblBackColor.Click, lblForeColor.Click, lblERBG.Click, lblERowFG.Click, lblSRowBG.Click, lblSRowFG.Click
        Dim ColorDlg As New ColorDialog
        ColorDlg.Color = CType(sender, Label).BackColor
        If ColorDlg.ShowDialog() = DialogResult.OK Then
            CType(sender, Label).BackColor = ColorDlg.Color
        End If
    End Sub

    Private Sub btnFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFont.Click
        Dim FontDlg As New FontDialog
        If TmpFont IsNot Nothing Then FontDlg.Font = TmpFont
        If FontDlg.ShowDialog() = DialogResult.OK Then
            TmpFont = FontDlg.Font
            lblFont.Text = TmpFont.Name & ", " & TmpFont.Style.ToString & ", " & TmpFont.Size.ToString
        End If
    End Sub

    Private Sub ColorGrid_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles ColorGrid.CellClick
        Dim ColorDlg As New ColorDialog
        With ColorGrid.Sheets(0)
            If e.Column = 11 Then
                .Cells(e.Row, 11).Value = Not IsCellTicked(.Cells(e.Row, 11).Value)
                SetColorField(e.Row, 21, IIf(IsCellTicked(.Cells(e.Row, 11).Value), "Y", "N"))
            ElseIf e.Button = MouseButtons.Right AndAlso Array.IndexOf(ColorCellCols, e.Column) <> -1 Then
                If ColorDlg.ShowDialog() = DialogResult.OK Then
                    .Cells(e.Row, e.Column).ForeColor = ColorDlg.Color
                    SetColorFields(e.Row, 2 + Array.IndexOf(ColorCellCols, e.Column) * 3, ColorDlg.Color)
                End If
            End If
        End With
    End Sub

    Private Sub ColorGrid_CellDoubleClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles ColorGrid.CellDoubleClick
        Dim ColorDlg As New ColorDialog
        Dim ColName As String
        With ColorGrid.Sheets(0)
            If e.Column = 0 Or e.Column = 1 Then
                ' A blank value column switches the rule of this row off.
                ColName = Trim(InputBox("Column name (e.g. LastTrdPrice, ClosePrice), blank for none:", Me.Text, .Cells(e.Row, e.Column).Text))
                If ColName <> "" And MWArrFindByColName(ColName) = -1 Then
                    MsgBox("No Market Watch column is named " & ColName & ".", MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
                .Cells(e.Row, e.Column).Text = ColName
                SetColorField(e.Row, e.Column, ColName)
            ElseIf Array.IndexOf(ColorCellCols, e.Column) <> -1 Then
                If ColorDlg.ShowDialog() = DialogResult.OK Then
                    .Cells(e.Row, e.Column).BackColor = ColorDlg.Color
                    SetColorFields(e.Row, 11 + Array.IndexOf(ColorCellCols, e.Column) * 3, ColorDlg.Color)
                End If
            End If
        End With
    End Sub

    Private Sub SetColorFields(ByVal Idx As Integer, ByVal FirstField As Integer, ByVal NewColor As Color)
        SetColorField(Idx, FirstField, NewColor.R.ToString)
        SetColorField(Idx, FirstField + 1, NewColor.G.ToString)
        SetColorField(Idx, FirstField + 2, NewColor.B.ToString)
    End Sub

    Private Sub SeriesGrid_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles SeriesGrid.CellClick
        ' In touch-line mode the contracts are chosen by their quotes, not by the ticks.
        If e.Column = 0 And Not ChkTouchLine.Checked Then
            SeriesGrid.Sheets(0).Cells(e.Row, 0).Value = Not IsCellTicked(SeriesGrid.Sheets(0).Cells(e.Row, 0).Value)
        End If
    End Sub

    Private Sub ExpGrid_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles ExpGrid.CellClick
        If e.Column = 0 Then
            ExpGrid.Sheets(0).Cells(e.Row, 0).Value = Not IsCellTicked(ExpGrid.Sheets(0).Cells(e.Row, 0).Value)
        End If
    End Sub

    Private Sub ChkTouchLine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkTouchLine.CheckedChanged
        SeriesGrid.Sheets(0).Columns(0).Locked = ChkTouchLine.Checked
    End Sub

    Private Sub SelAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelAll.Click, btnDeSelAll.Click
        Dim i As Integer
        For i = 0 To SeriesGrid.Sheets(0).Rows.Count - 1
            SeriesGrid.Sheets(0).Cells(i, 0).Value = (sender Is btnSelAll)
        Next
    End Sub

End Class
