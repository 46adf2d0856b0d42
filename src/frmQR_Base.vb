''' <summary>
''' The part every query and report window shares (the pattern of frmQR_TMLimitUtilization and
''' frmQR_SeriesMaster): MainGrid bound to tmpTable, type-ahead search, Apply/Remove Filter,
''' grouping, export through frmExport, print through printopts, Esc/Close and the window position
''' in Forms.xml. A window inherits it, declares its columns in DefineColumns and fills tmpTable in
''' FillGridData. A window that asks the exchange sets PacketRequestId/PacketReplyId there; Refresh
''' (and Shown) then sends the request, waits for the reply and its 7505 marker and hands the reply
''' to FillGridData. Without a request id FillGridData gets Nothing and reads what the program holds.
''' </summary>
Public Class frmQR_Base

    Public WithEvents UMSRouteObj As New UMSRoute()
    ''' <summary>Data source of the grid; its column order is the grid's column order.</summary>
    Friend tmpTable As New DataTable
    Protected PacketRequestId As Integer
    Protected PacketReplyId As Integer
    Dim ExitFlag As Boolean
    Dim LastCol As Integer
    Dim ColCaption As New List(Of String)
    Dim ColWidth As New List(Of Integer)
    Dim ColDecimals As New List(Of Integer)

    ''' <summary>Adds the window's columns with AddColumn (and sets the request ids, if any).</summary>
    Protected Overridable Sub DefineColumns()
    End Sub

    ''' <summary>
    ''' Refills tmpTable: from ReplyArr (the whole reply, 700-byte packets) when the window asks the
    ''' exchange, otherwise (ReplyArr = Nothing) from the program's own data.
    ''' </summary>
    Public Overridable Sub FillGridData(ByVal ReplyArr() As Byte)
    End Sub

    ''' <summary>
    ''' One column: its tmpTable name, caption, data type and width. Decimal columns show Decimals
    ''' places, Integer columns none; a width of 0 hides the column (kept out of the export).
    ''' </summary>
    Protected Sub AddColumn(ByVal ColName As String, ByVal Caption As String, ByVal DataType As Type, ByVal Width As Integer, Optional ByVal Decimals As Integer = 2)
        tmpTable.Columns.Add(ColName, DataType)
        ColCaption.Add(Caption)
        ColWidth.Add(Width)
        ColDecimals.Add(Decimals)
    End Sub

    ''' <summary>Offset of row RecNo (from 1) of a reply with RowsPerPkt rows of RowLen bytes from 232 in each packet.</summary>
    Protected Shared Function RowOffset(ByVal RecNo As Integer, ByVal RowLen As Integer, ByVal RowsPerPkt As Integer) As Integer
        Return ((RecNo - 1) \ RowsPerPkt) * Init.RepPacketSize_New + Init.PayloadStart + 2 + ((RecNo - 1) Mod RowsPerPkt) * RowLen
    End Function

    Protected Shared Function GetText(ByVal ReplyArr() As Byte, ByVal Offset As Integer, ByVal Len As Integer) As String
        Return System.Text.Encoding.UTF8.GetString(ReplyArr, Offset, Len).Trim
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Set before Close so a query still waiting in btnRefresh_Click leaves its loop.
        ExitFlag = True
        Me.Close()
    End Sub

    Private Sub frmQR_Base_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ExitFlag = True
        If PacketRequestId <> 0 Then Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
        Utility.getFormPosition(Me)
    End Sub

    Private Sub frmQR_Base_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Utility.setFormPosition(Me)
        SetColor()
        ' A window shown again (a default instance's ShowDialog) keeps its columns.
        If tmpTable.Columns.Count = 0 Then DefineColumns()
        If PacketRequestId <> 0 Then
            UMSRouteObj.RegisterUMSType(7505)
            Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        End If
        MainGrid.Sheets(0).DataSource = tmpTable
        MainGrid.Sheets(0).SetColumnAllowAutoSort(-1, True)
        ConfMainGrid()
        LastCol = 0
    End Sub

    Private Sub frmQR_Base_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' The first query runs once the window is visible, as in the existing query windows.
        btnRefresh_Click(sender, e)
    End Sub

    ''' <summary>Captions, alignment, widths and number/date formats by column; safe to repeat.</summary>
    Function ConfMainGrid() As Boolean
        Dim inp As FarPoint.Win.Spread.InputMap
        Dim NumType As FarPoint.Win.Spread.CellType.NumberCellType
        Dim DateType As FarPoint.Win.Spread.CellType.DateTimeCellType

        inp = MainGrid.GetInputMap(FarPoint.Win.Spread.InputMapMode.WhenAncestorOfFocused)
        inp.Put(New FarPoint.Win.Spread.Keystroke(Keys.Tab, Keys.None), FarPoint.Win.Spread.SpreadActions.None)
        inp.Put(New FarPoint.Win.Spread.Keystroke(Keys.Escape, Keys.None), FarPoint.Win.Spread.SpreadActions.None)

        With MainGrid.Sheets(0)
            .ColumnHeader.RowCount = 1
            For c As Integer = 0 To ColCaption.Count - 1
                .ColumnHeader.Cells(0, c).Text = ColCaption(c)
                .ColumnHeader.Cells(0, c).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                .Columns(c).VerticalAlignment = FarPoint.Win.Spread.CellVerticalAlignment.Center
                .Columns(c).Width = ColWidth(c)
                .Columns(c).Visible = (ColWidth(c) > 0)
                Select Case tmpTable.Columns(c).DataType.Name
                    Case "String"
                        .ColumnHeader.Cells(0, c).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                    Case "DateTime"
                        DateType = New FarPoint.Win.Spread.CellType.DateTimeCellType
                        DateType.DateTimeFormat = FarPoint.Win.Spread.CellType.DateTimeFormat.ShortDate
                        .Columns(c).CellType = DateType
                        .ColumnHeader.Cells(0, c).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Left
                    Case Else
                        NumType = New FarPoint.Win.Spread.CellType.NumberCellType
                        NumType.DecimalPlaces = IIf(tmpTable.Columns(c).DataType.Name = "Decimal", ColDecimals(c), 0)
                        NumType.MaximumValue = 99999999999999.99
                        .Columns(c).CellType = NumType
                        .ColumnHeader.Cells(0, c).HorizontalAlignment = FarPoint.Win.Spread.CellHorizontalAlignment.Right
                End Select
            Next
        End With
        Utility.SetGridRow(MainGrid, 0)
        Return True
    End Function

    ''' <summary>
    ''' Fills the grid. A window asking the exchange sends its request and waits until the 7505
    ''' marker of its reply id arrives (or the window closes), as frmQR_TMLimitUtilization does.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Dim SendArr() As Byte
        Dim ReplyArr() As Byte

        btnRefresh.Enabled = False
        If PacketRequestId = 0 Then
            FillGridData(Nothing)
            ConfMainGrid()
            Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Success, "Get " & Me.Text & " Query Successfuly !")
            btnRefresh.Enabled = True
            Exit Sub
        End If

        SendArr = Utility.GetSendArr_New(PacketRequestId)
        Me.Tag = New Button()
        Init.SocketRcvArr = New Byte(-1) {}
        ' Reset before sending, so a reply notice arriving before the wait loop is not wiped out.
        ExitFlag = False
        If Init.NIML_MsgBridge.DispatchMsg(SendArr, PacketRequestId, PacketReplyId, Me, False, True) = SendArr.Length Then
            Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Get " & Me.Text & " Query Sent, Waiting for Reply !")
            While ExitFlag = False
                Application.DoEvents()
            End While
            ReplyArr = Init.SocketRcvArr
            Init.NIML_MsgBridge.RemoveMsgNode(PacketReplyId)
            If Me.IsDisposed Then Exit Sub

            If ReplyArr.Length = 0 Then
                tmpTable.Rows.Clear()
                Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Success, "Get " & Me.Text & " Query Processed!")
            ElseIf Utility.UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = Init.eFBStatus.eFBStatus_Success Then
                FillGridData(ReplyArr)
                ConfMainGrid()
            End If
        Else
            Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If
        btnRefresh.Enabled = True
    End Sub

    Private Sub UMSRouteObj_UMSArrived(ByVal UMSType As Integer) Handles UMSRouteObj.UMSArrived
        Dim tempArr() As Byte = UMSRouteObj.Fetch
        If UMSType = 7505 And Utility.GetNumber(tempArr, 24, 4) = PacketReplyId Then ExitFlag = True
    End Sub

    Private Sub MainGrid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MainGrid.KeyDown
        If e.Control And e.KeyCode = Keys.F Then MainGrid.SearchWithDialog(MainGrid.ActiveSheetIndex, "", False, False, False, False, 0, 0)
    End Sub

    ''' <summary>
    ''' Type-ahead search on the active column (lblSearch holds the prefix); a key that matches no
    ''' row is dropped, Backspace shortens the prefix.
    ''' </summary>
    Private Sub MainGrid_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MainGrid.KeyPress
        Dim tmpcell, tmpcol As Integer
        Dim tmpRow() As DataRow
        Dim ActCol As Integer = MainGrid.Sheets(0).ActiveColumnIndex
        Dim ColName As String = tmpTable.Columns(ActCol).ColumnName
        Dim Found As Boolean

        If e.KeyChar = Chr(Keys.Back) Then
            If lblSearch.Text.Length = 0 Then Exit Sub
            lblSearch.Text = Strings.Left(lblSearch.Text, lblSearch.Text.Length - 1)
        Else
            lblSearch.Text = lblSearch.Text & e.KeyChar
        End If

        If tmpTable.Columns(ColName).DataType.Name = "String" Then
            tmpRow = tmpTable.Select(ColName & " LIKE '" & Utility.EscapeLikeValue(lblSearch.Text) & "*' ", ColName & " Asc")
            Found = tmpRow.Length > 0
            If Found Then
                MainGrid.Search(0, tmpRow(0).Item(ColName), False, True, False, False, 0, ActCol, MainGrid.Sheets(0).Rows.Count, ActCol, tmpcell, tmpcol)
                MainGrid.Sheets(0).ActiveRowIndex = tmpcell
            End If
        Else
            MainGrid.Search(0, lblSearch.Text, False, False, False, True, 0, ActCol, MainGrid.Sheets(0).Rows.Count, ActCol, tmpcell, tmpcol)
            Found = tmpcell <> -1
            If Found Then MainGrid.Sheets(0).ActiveRowIndex = tmpcell
        End If
        If Not Found And e.KeyChar <> Chr(Keys.Back) Then lblSearch.Text = Strings.Left(lblSearch.Text, lblSearch.Text.Length - 1)
    End Sub

    Private Sub MainGrid_LeaveCell(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.LeaveCellEventArgs) Handles MainGrid.LeaveCell
        If LastCol <> e.NewColumn Then
            lblSearch.Text = ""
            LastCol = e.NewColumn
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The caption is the toggle state.
        If LinkLabel1.Text = "Apply Filter" Then
            LinkLabel1.Text = "Remove Filter"
            MainGrid.ActiveSheet.Columns(0, MainGrid.ActiveSheet.Columns.Count - 1).AllowAutoFilter = True
        Else
            LinkLabel1.Text = "Apply Filter"
            MainGrid.ActiveSheet.Columns(0, MainGrid.ActiveSheet.Columns.Count - 1).AllowAutoFilter = False
        End If
    End Sub

    ''' <summary>
    ''' Export through frmExport: the shown columns, named by their captions, with the rows of
    ''' tmpTable. One handler serves all six menu items; the item clicked chooses the format.
    ''' </summary>
    Private Sub MnuMark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuExpToxlswithHD.Click, ExportToCSVToolStripMenuItem.Click, ExportToHTMLToolStripMenuItem.Click, ExportToPDFToolStripMenuItem.Click, ExportToXmlToolStripMenuItem.Click, MnuMark.Click
        Dim tblExport As New DataTable
        Dim ColExportDet As New DataTable
        Dim Dr As DataRow

        ColExportDet.Columns.Add(" ")
        ColExportDet.Columns.Add("ColName", GetType(String)).MaxLength = 50
        For c As Integer = 0 To ColCaption.Count - 1
            If ColWidth(c) > 0 Then
                tblExport.Columns.Add(ColCaption(c), tmpTable.Columns(c).DataType)
                Dr = ColExportDet.NewRow
                Dr.Item("ColName") = ColCaption(c)
                ColExportDet.Rows.Add(Dr)
            End If
        Next
        For Each Row As DataRow In tmpTable.Rows
            Dr = tblExport.NewRow
            For c As Integer = 0 To ColCaption.Count - 1
                If ColWidth(c) > 0 Then Dr.Item(ColCaption(c)) = Row.Item(c)
            Next
            tblExport.Rows.Add(Dr)
        Next
        Utility.SetExportFlagTrue(sender, Me.Text, ColExportDet, tblExport)
        frmExport.ShowDialog()
    End Sub

    ''' <summary>Prints the selected cells through printopts, headed with the window's caption.</summary>
    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        Utility.PrintGridSelection(Me, MainGrid, Me.Text)
    End Sub

    Private Sub llGrouping_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles llGrouping.LinkClicked
        Utility.SetGrouping(llGrouping, MainGrid, lblGroupingPolicy, cbGroupingPolicy)
        ConfMainGrid()
    End Sub

    Private Sub cbGroupingPolicy_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbGroupingPolicy.SelectedIndexChanged
        Utility.ApplyGroupingPolicy(MainGrid, cbGroupingPolicy)
    End Sub

    Function SetColor() As Boolean
        Panel2.BackColor = clsCustColor.ActionHeaderBar_BackColor
        FlowLayoutPanel1.ForeColor = clsCustColor.Label_ForeColor
        FlowLayoutPanel1.BackColor = clsCustColor.Label_BackColor
        Label5.ForeColor = clsCustColor.Label_ForeColor
        Label5.BackColor = clsCustColor.Label_BackColor
        lblSearch.ForeColor = clsCustColor.Label_ForeColor
        lblSearch.BackColor = clsCustColor.Label_BackColor
        lblGroupingPolicy.ForeColor = clsCustColor.Label_ForeColor
        lblGroupingPolicy.BackColor = clsCustColor.Label_BackColor
        cbGroupingPolicy.ForeColor = clsCustColor.cmbBox_foreColor
        cbGroupingPolicy.BackColor = clsCustColor.cmbBox_BackColor
        For Each ll As LinkLabel In New LinkLabel() {llGrouping, LinkLabel1}
            ll.ForeColor = clsCustColor.Link_ForeColor
            ll.BackColor = clsCustColor.Link_BackColor
            ll.DisabledLinkColor = clsCustColor.Link_DisableLinkColor
            ll.ActiveLinkColor = clsCustColor.Link_ActiveColor
            ll.LinkColor = clsCustColor.Link_LinkColor
            ll.VisitedLinkColor = clsCustColor.Link_VisitedLinkColor
        Next
        Panel3.BackColor = clsCustColor.ActionBar_BackColor
        For Each btn As Button In New Button() {BtnPrint, btnRefresh, btnCancel}
            btn.ForeColor = clsCustColor.ActionButton_ForeColor
            btn.BackColor = clsCustColor.ActionButton_BackColor
        Next
        lblReplyText.ForeColor = clsCustColor.ReplyText_ForeColor
        lblReplyText.BackColor = clsCustColor.ReplyText_BackColor
        clsCustColor.SetGridSkin(MainGrid)
        Return True
    End Function

End Class
