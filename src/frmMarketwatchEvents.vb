Partial Public Class frmMarketwatch
    Inherits System.Windows.Forms.Form

#Region "Form events"

    ''' <summary>
    ''' Subscribes this window to the market broadcasts, starts its fetch timer and gives the rows
    ''' their first colours. FormClosing undoes the subscription and stops the timer.
    ''' </summary>
    Private Sub frmMarketwatch_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        BCastRouteObj.RegisterUMSType(7003)
        BCastRouteObj.RegisterUMSType(7004)
        BCastRouteObj.RegisterUMSType(1704)
        ' Before log-on there is no bridge, and the window then only shows the saved layout.
        If Init.NIML_MsgBridge IsNot Nothing Then
            Init.NIML_MsgBridge.BCastRouteRegister.Add(BCastRouteObj)
        End If
        BCastFetchTimer.Enabled = True
        ' A watch with no saved layout has no columns, so there is nothing to colour.
        If tmpTable.Columns.Contains("ContractId") Then
            UpdtColorOnLoad()
        End If
    End Sub

    ''' <summary>
    ''' Takes the queued broadcasts of 512 bytes each. A 7003/7004 record rewrites its contract's
    ''' row from MWArr and a 1704 record its close price. Rows coloured by a quote are kept in
    ''' SeriesIdArr and go back to the grid colours after 20 passes.
    ''' </summary>
    Private Sub BCastFetchTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BCastFetchTimer.Tick
        Dim MsgLen As Integer = RepPacketSize
        Dim QueueDataBuff() As Byte
        Dim MsgBuff(MsgLen - 1) As Byte
        Dim TickIndx, SeriesId, l As Integer

        BCastFetchTimer.Enabled = False
        MWRefreshTimer = MWRefreshTimer + 1
        If MWRefreshTimer >= 20 Then
            ResetUpdtTmpTable(True)
            LastSeriesIdArr = -1
            MWRefreshTimer = 0
        End If
        If PostBCastFetchArr.CQ_Length > 0 Then
            QueueDataBuff = PostBCastFetchArr.CQ_Fetch(PostBCastFetchArr.CQ_Length, False)
            ' As in Start.BCastFetchTimer_Tick, a batch that is not a whole number of records is
            ' skipped.
            If QueueDataBuff.Length Mod MsgLen = 0 Then
                For TickIndx = 0 To QueueDataBuff.Length - 1 Step MsgLen
                    Array.Copy(QueueDataBuff, TickIndx, MsgBuff, 0, MsgLen)
                    SeriesId = GetNumberLE(MsgBuff, 12, 4)
                    ' Contracts this window does not list are passed over.
                    If FindSeriesIdRow(SeriesId) = -1 Then Continue For
                    Select Case GetNumberLE(MsgBuff, 0, 4)
                        Case 7003, 7004
                            UpdtTmpTable(SeriesId)
                            For l = 0 To LastSeriesIdArr
                                If SeriesIdArr(l, 0, 0) = SeriesId Then Exit For
                            Next
                            If l > LastSeriesIdArr And LastSeriesIdArr < SeriesIdArr.GetUpperBound(0) Then
                                LastSeriesIdArr = LastSeriesIdArr + 1
                                SeriesIdArr(LastSeriesIdArr, 0, 0) = SeriesId
                            End If
                        Case 1704
                            UpdtTmpTable_CP(SeriesId)
                    End Select
                Next
            End If
        End If
        BCastFetchTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Brings the menu in line with the window before it shows.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuStrip1.Opened
        Dim i, VisCols As Integer
        Start.ALOStartTime = Now
        SetAsDefToolStripMnuItem.Checked = DefFlag
        ' The configuration dialogs work on the shared MWColArr: this window's columns.
        MyMWColArr.CopyTo(Init.MWColArr, 0)
        ' The combo counts visible frozen columns, as cmbFrozenColumns_SelectedIndexChanged does.
        With MainGrid.ActiveSheet
            For i = 0 To .FrozenColumnCount - 1
                If .Columns(i).Visible Then VisCols = VisCols + 1
            Next
        End With
        If VisCols < cmbFrozenColumns.Items.Count And VisCols <> cmbFrozenColumns.SelectedIndex Then
            cmbFrozenColumns.SelectedIndex = VisCols
        End If
    End Sub

#End Region

#Region "Menu handlers"

    Private Sub ApplySortToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplySortToolStripMenuItem.Click
        Dim SortStr As String = ""
        ' Same joining as the saved sort in frmMarketwatch_Load.
        For Each SortCmb As ToolStripComboBox In New ToolStripComboBox() {ToolStripComboBox1, ToolStripComboBox2, ToolStripComboBox3, ToolStripComboBox4}
            If SortCmb.Text <> "" Then
                If SortStr <> "" Then SortStr = SortStr + ","
                SortStr = SortStr + SortCmb.Text
            End If
        Next
        RebindMainGrid(SortStr)
    End Sub

    Private Sub RemoveSortToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveSortToolStripMenuItem.Click
        For Each SortCmb As ToolStripComboBox In New ToolStripComboBox() {ToolStripComboBox1, ToolStripComboBox2, ToolStripComboBox3, ToolStripComboBox4}
            SortCmb.SelectedIndex = -1
            SortCmb.Text = ""
        Next
        RebindMainGrid("")
    End Sub

    ''' <summary>
    ''' Writes the codes of the shown contracts to Series_Filter.txt, which the Market Trades ticker
    ''' (Start.BCastFetchTimer_Tick) searches. Profile > Remove Series Filter empties it.
    ''' </summary>
    Private Sub ApplySeriesSelectionToTickerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplySeriesSelectionToTickerToolStripMenuItem.Click
        Dim FilterStr As New System.Text.StringBuilder
        Dim i As Integer
        With MainGrid.Sheets(0)
            For i = 0 To .Rows.Count - 1
                If .Rows(i).Visible Then
                    FilterStr.AppendLine(.GetText(i, .Columns("ContractCode").Index))
                End If
            Next
        End With
        My.Computer.FileSystem.WriteAllText(Init.PathStr & "\Series_Filter.txt", FilterStr.ToString, False)
    End Sub

    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        PrintGridSelection(Me, MainGrid, Me.Text)
    End Sub

    ''' <summary>
    ''' Throws away the changes made since the window opened (sort, zoom, widths, shown contracts)
    ''' by building the grid again from this watch's saved record.
    ''' </summary>
    Private Sub RestoreDefToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RestoreDefToolStripMenuItem.Click
        tmpTable = New DataTable
        For Each SortCmb As ToolStripComboBox In New ToolStripComboBox() {ToolStripComboBox1, ToolStripComboBox2, ToolStripComboBox3, ToolStripComboBox4}
            SortCmb.Items.Clear()
            SortCmb.Text = ""
        Next
        ResetGridColours()
        frmMarketwatch_Load(Me, EventArgs.Empty)
        If tmpTable.Columns.Contains("ContractId") Then
            UpdtColorOnLoad()
        End If
    End Sub

    ''' <summary>Level 1: the colours only.</summary>
    Private Sub Level1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Level1ToolStripMenuItem.Click
        ResetUpdtTmpTable(True)
        LastSeriesIdArr = -1
        UpdtColorOnLoad()
    End Sub

    ''' <summary>Level 2: every row again from MWArr.</summary>
    Private Sub Level2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Level2ToolStripMenuItem.Click
        Dim i As Integer
        For i = 1 To Init.SeriesArr.GetLength(0) - 1
            If FindSeriesIdRow(Init.SeriesArr(i).SeriesId) <> -1 Then
                UpdtTmpTable(Init.SeriesArr(i).SeriesId)
            End If
        Next
    End Sub

    ''' <summary>Level 3: the table is filled again and the grid rebuilt.</summary>
    Private Sub Level3ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Level3ToolStripMenuItem.Click
        tmpTable.Rows.Clear()
        UpdateAssetCloseInMWArr()
        FillGrid()
        RebindMainGrid(tmpDataView.Sort)
    End Sub

#End Region

    ''' <summary>
    ''' Called late-bound by Set as Default on every open watch: ticks the menu item of the new
    ''' default watch and clears it on the others.
    ''' </summary>
    Public Sub SetMnuCheckSetDefMW(ByVal SetFlag As Boolean)
        SetAsDefToolStripMnuItem.Checked = SetFlag
        DefFlag = SetFlag
    End Sub

    ''' <summary>
    ''' Opens the saved watch MWName as a click on its Start drop-down item does. Returns False when
    ''' no item has that name.
    ''' </summary>
    Friend Shared Function OpenSavedMW(ByVal MWName As String) As Boolean
        For Each MWItem As ToolStripItem In Start.ToolStripDropDownButton1.DropDownItems
            If MWItem.Text = MWName AndAlso TypeOf MWItem Is ToolStripMenuItem Then
                CType(MWItem, ToolStripMenuItem).Checked = False
                Start.ToolStripDropDownButton1_DropDownItemClicked(Start.ToolStripDropDownButton1, New ToolStripItemClickedEventArgs(MWItem))
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Sorts the view, binds it again and keeps hidden the contracts that were hidden, since rows
    ''' are hidden by grid position and a new order moves them.
    ''' </summary>
    Private Sub RebindMainGrid(ByVal SortStr As String)
        Dim HiddenIds As New List(Of String)
        Dim i As Integer
        With MainGrid.Sheets(0)
            For i = 0 To .Rows.Count - 1
                If Not .Rows(i).Visible Then HiddenIds.Add(.GetText(i, .Columns("ContractId").Index))
            Next
            tmpDataView.Sort = SortStr
            .DataSource = tmpDataView
            ConfMainGrid()
            ResetGridColours()
            For i = 0 To .Rows.Count - 1
                .Rows(i).Visible = Not HiddenIds.Contains(.GetText(i, .Columns("ContractId").Index))
            Next
        End With
        UpdtColorOnLoad()
    End Sub

    ''' <summary>Cell colours belong to grid positions, so they are cleared when rows move.</summary>
    Private Sub ResetGridColours()
        Dim i, j As Integer
        With MainGrid.Sheets(0)
            For i = 0 To .Rows.Count - 1
                For j = 0 To .Columns.Count - 1
                    .Cells(i, j).ResetForeColor()
                    .Cells(i, j).ResetBackColor()
                Next
            Next
        End With
    End Sub

End Class
