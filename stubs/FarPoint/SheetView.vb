' Stand-in for FarPoint Spread for WinForms, which can't be had here: the sheet model. A sheet keeps its own
' cells, or is bound to a DataTable/DataView and follows its changes (ListChanged). Rows are addressed by
' display index; a display row maps to a storage row (the view's index, or the unbound row) through the
' grid's own sort. Per-cell and per-row settings are kept by storage row.

Namespace FarPoint.Win.Spread

    ' Base of the parts whose settings change what the grid shows.
    Public MustInherit Class SheetPart
        Friend Sheet As SheetView
        Protected Sub Changed()
            If Sheet IsNot Nothing Then Sheet.Changed()
        End Sub
    End Class

    Public Class StyleInfo
        Inherits SheetPart
        Private mBack, mFore As Color
        Private mFont As Font
        Friend Sub New(sheet As SheetView)
            Me.Sheet = sheet
        End Sub
        Public Property BackColor As Color
            Get
                Return mBack
            End Get
            Set(value As Color)
                mBack = value : Changed()
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return mFore
            End Get
            Set(value As Color)
                mFore = value : Changed()
            End Set
        End Property
        ' Nothing until set: the program tests for that.
        Public Property Font As Font
            Get
                Return mFont
            End Get
            Set(value As Font)
                mFont = value : Changed()
            End Set
        End Property
        Public Property Locked As Boolean
        Public Property NoteIndicatorColor As Color
        Public Property Parent As String
        Public Property VisualStyles As FarPoint.Win.VisualStyles
    End Class

    Public Class AlternatingRow
        Inherits StyleInfo
        Friend Sub New(sheet As SheetView)
            MyBase.New(sheet)
        End Sub
    End Class

    Public Class AlternatingRows
        Private ReadOnly mRows() As AlternatingRow
        Friend Sub New(sheet As SheetView)
            mRows = {New AlternatingRow(sheet), New AlternatingRow(sheet)}
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As AlternatingRow
            Get
                ' This stub holds only two alternating styles, so any index falls back to one of
                ' them by parity (Item(3) gives the same object as Item(1)), whereas Spread's
                ' AlternatingRows has its own settable count of styles.
                Return mRows(index Mod 2)
            End Get
        End Property
        Public Function [Get](index As Integer) As AlternatingRow
            Return Item(index)
        End Function
    End Class

    Public Class Cell
        Inherits SheetPart
        Private ReadOnly mCells As Cells
        Friend ReadOnly Row, Column As Integer
        Private mValue As Object
        Friend Fore, Back As Color
        Friend LockedSet As Boolean?
        Private mHAlign As CellHorizontalAlignment
        Private mVAlign As CellVerticalAlignment

        Friend Sub New(cells As Cells, row As Integer, column As Integer)
            mCells = cells
            Sheet = cells.Sheet
            Me.Row = row
            Me.Column = column
        End Sub

        Public Property Value As Object
            Get
                If mCells.IsData AndAlso Sheet.IsBound Then Return Sheet.BoundValue(Row, Column)
                Return mValue
            End Get
            Set(value As Object)
                If mCells.IsData AndAlso Sheet.IsBound Then
                    Sheet.SetBoundValue(Row, Column, value)
                Else
                    mValue = value
                    mCells.Keep(Me)
                End If
            End Set
        End Property

        ' Data cells show their value through the column's cell type; header cells show their label.
        Public Property Text As String
            Get
                If Not mCells.IsData Then Return If(mValue Is Nothing, Sheet.HeaderLabel(Column), Convert.ToString(mValue))
                Return Sheet.FormatValue(Value, Column)
            End Get
            Set(value As String)
                Dim d As Double
                If mCells.IsData AndAlso TypeOf Sheet.Columns(Column).CellType Is CellType.NumberCellType AndAlso
                   Double.TryParse(value, Globalization.NumberStyles.Any, Globalization.CultureInfo.CurrentCulture, d) Then
                    Me.Value = d
                Else
                    Me.Value = value
                End If
            End Set
        End Property

        Public Property Locked As Boolean
            Get
                Return LockedSet.GetValueOrDefault(Sheet.Columns(Column).Locked)
            End Get
            Set(value As Boolean)
                LockedSet = value : mCells.Keep(Me)
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return Fore
            End Get
            Set(value As Color)
                Fore = value : mCells.Keep(Me)
            End Set
        End Property
        Public Property BackColor As Color
            Get
                Return Back
            End Get
            Set(value As Color)
                Back = value : mCells.Keep(Me)
            End Set
        End Property
        Public Property HorizontalAlignment As CellHorizontalAlignment
            Get
                Return mHAlign
            End Get
            Set(value As CellHorizontalAlignment)
                mHAlign = value : mCells.Keep(Me)
            End Set
        End Property
        Public Property VerticalAlignment As CellVerticalAlignment
            Get
                Return mVAlign
            End Get
            Set(value As CellVerticalAlignment)
                mVAlign = value : mCells.Keep(Me)
            End Set
        End Property
        Public Sub ResetForeColor()
            ForeColor = Color.Empty
        End Sub
        Public Sub ResetBackColor()
            BackColor = Color.Empty
        End Sub
    End Class

    ' Cells of the data area (IsData) or of a header. A cell is stored once something is set on it.
    Public Class Cells
        Friend ReadOnly Sheet As SheetView
        Friend ReadOnly IsData As Boolean
        Private ReadOnly mStore As New Dictionary(Of Long, Cell)

        Friend Sub New(sheet As SheetView, isData As Boolean)
            Me.Sheet = sheet
            Me.IsData = isData
        End Sub
        Private Shared Function Key(row As Integer, column As Integer) As Long
            Return (CLng(row) << 32) Or (column And &HFFFFFFFFL)
        End Function
        Default Public ReadOnly Property Item(row As Integer, column As Integer) As Cell
            Get
                Return Find(If(IsData, Sheet.StorageRow(row), row), column, True)
            End Get
        End Property
        Public Function [Get](row As Integer, column As Integer) As Cell
            Return Item(row, column)
        End Function
        ' By storage row; with orNew a detached cell is returned when none is stored.
        Friend Function Find(row As Integer, column As Integer, orNew As Boolean) As Cell
            Dim c As Cell = Nothing
            If mStore.TryGetValue(Key(row, column), c) OrElse Not orNew Then Return c
            Return New Cell(Me, row, column)
        End Function
        Friend Sub Keep(c As Cell)
            If c.Row >= 0 AndAlso c.Column >= 0 Then mStore(Key(c.Row, c.Column)) = c
            Sheet.Changed()
        End Sub
        Friend Sub Clear()
            mStore.Clear()
        End Sub
    End Class

    Public Class Column
        Inherits SheetPart
        Private ReadOnly mIndex, mLast As Integer
        Private mWidth As Single = 60
        Private mVisible As Boolean = True
        Private mAlign As CellHorizontalAlignment
        Private mCellType As CellType.ICellType
        Private mFilter As Boolean
        Friend AllowAutoSort As Boolean

        ' A range Columns(first, last) is a Column whose AllowAutoFilter goes to every column in it.
        Friend Sub New(sheet As SheetView, index As Integer, Optional last As Integer = -1)
            Me.Sheet = sheet
            mIndex = index
            mLast = last
        End Sub
        Public ReadOnly Property Index As Integer
            Get
                Return mIndex
            End Get
        End Property
        Public Property Width As Single
            Get
                Return mWidth
            End Get
            Set(value As Single)
                mWidth = value : Changed()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return mVisible
            End Get
            Set(value As Boolean)
                mVisible = value : Changed()
            End Set
        End Property
        Public Property Locked As Boolean
        Public Property Tag As Object
        Public Property CellType As CellType.ICellType
            Get
                Return mCellType
            End Get
            Set(value As CellType.ICellType)
                mCellType = value : Changed()
            End Set
        End Property
        Public Property HorizontalAlignment As CellHorizontalAlignment
            Get
                Return mAlign
            End Get
            Set(value As CellHorizontalAlignment)
                mAlign = value : Changed()
            End Set
        End Property
        Public Property VerticalAlignment As CellVerticalAlignment
        Public Property AllowAutoFilter As Boolean
            Get
                Return mFilter
            End Get
            Set(value As Boolean)
                mFilter = value
                If Not value AndAlso Sheet IsNot Nothing Then Sheet.SetFilter(mIndex, Nothing)
                For i As Integer = mIndex To mLast
                    Sheet.Columns(i).AllowAutoFilter = value
                Next
                Changed()
            End Set
        End Property
        Public Property VisualStyles As FarPoint.Win.VisualStyles
    End Class

    ' The sheet's data columns (Sheet set), or a header's own columns.
    Public Class Columns
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mList As New List(Of Column)
        Private ReadOnly mDefault As New Column(Nothing, -1)

        Friend Sub New(sheet As SheetView, Optional ownCount As Integer = -1)
            mSheet = sheet
            For i As Integer = 0 To ownCount - 1
                mList.Add(New Column(Nothing, i))
            Next
        End Sub
        Default Public ReadOnly Property Item(column As Integer) As Column
            Get
                Do While mSheet IsNot Nothing AndAlso mList.Count <= column
                    mList.Add(New Column(mSheet, mList.Count) With {.AllowAutoSort = mSheet.AllowSortAll})
                Loop
                Return mList(column)
            End Get
        End Property
        ' Finds a column by its Tag; Nothing when no column has it.
        Default Public ReadOnly Property Item(tag As String) As Column
            Get
                For i As Integer = 0 To Count - 1
                    If String.Equals(Convert.ToString(Item(i).Tag), tag) Then Return mList(i)
                Next
                Return Nothing
            End Get
        End Property
        Default Public ReadOnly Property Item(column As Integer, column2 As Integer) As Column
            Get
                ' Each call builds a fresh Column that no list keeps. Only AllowAutoFilter is
                ' passed on to the columns in the range. Width, Visible, CellType and the other
                ' settings made through it reach no real column, whereas in Spread a column range
                ' applies every setting to all the columns it spans.
                Return New Column(mSheet, column, column2)
            End Get
        End Property
        Public Property Count As Integer
            Get
                Return If(mSheet Is Nothing, mList.Count, mSheet.ColumnCount)
            End Get
            Set(value As Integer)
                If mSheet IsNot Nothing Then mSheet.ColumnCount = value
            End Set
        End Property
        ''' <summary>
        ''' Columns that Item creates later do not take this column's settings; each starts at width
        ''' 60 and visible. In Spread, the default column supplies the settings of every column that
        ''' has none of its own.
        ''' </summary>
        Public ReadOnly Property [Default] As Column
            Get
                Return mDefault
            End Get
        End Property
    End Class

    Public Class Row
        Inherits SheetPart
        Private ReadOnly mStorage As Integer
        Private mHeight As Single = 20
        Friend Hidden As Boolean

        Friend Sub New(sheet As SheetView, storageRow As Integer)
            Me.Sheet = sheet
            mStorage = storageRow
        End Sub
        Public Property Height As Single
            Get
                Return mHeight
            End Get
            Set(value As Single)
                mHeight = value : Changed()
            End Set
        End Property
        ' A data row is also hidden while the auto-filter leaves it out.
        Public Property Visible As Boolean
            Get
                Return Not Hidden AndAlso (Sheet Is Nothing OrElse mStorage < 0 OrElse Sheet.PassesFilter(mStorage))
            End Get
            Set(value As Boolean)
                Hidden = Not value : Changed()
            End Set
        End Property
        Public Property VisualStyles As FarPoint.Win.VisualStyles
    End Class

    ' The sheet's data rows (Sheet set), or a header's own rows.
    Public Class Rows
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mStore As New Dictionary(Of Integer, Row)
        Private mOwnCount As Integer
        Private ReadOnly mDefault As New Row(Nothing, -1)

        Friend Sub New(sheet As SheetView, Optional ownCount As Integer = 0)
            mSheet = sheet
            mOwnCount = ownCount
        End Sub
        Default Public ReadOnly Property Item(row As Integer) As Row
            Get
                Return ByStorage(If(mSheet Is Nothing, row, mSheet.StorageRow(row)))
            End Get
        End Property
        Friend Function ByStorage(row As Integer) As Row
            Dim r As Row = Nothing
            If Not mStore.TryGetValue(row, r) Then
                r = New Row(mSheet, row)
                If row >= 0 Then mStore(row) = r
            End If
            Return r
        End Function
        Friend Function IsHidden(row As Integer) As Boolean
            Dim r As Row = Nothing
            Return mStore.TryGetValue(row, r) AndAlso r.Hidden
        End Function
        Public Property Count As Integer
            Get
                Return If(mSheet Is Nothing, mOwnCount, mSheet.RowCount)
            End Get
            Set(value As Integer)
                If mSheet Is Nothing Then mOwnCount = value Else mSheet.RowCount = value
            End Set
        End Property
        Public ReadOnly Property [Default] As Row
            Get
                Return mDefault
            End Get
        End Property
        Public Sub Clear()
            If mSheet Is Nothing Then mOwnCount = 0 Else mSheet.ClearRows()
        End Sub
        Friend Sub ClearStore()
            mStore.Clear()
        End Sub
    End Class

    Public Class ColumnHeader
        Friend Visible As Boolean = True
        Private ReadOnly mSheet As SheetView
        Private ReadOnly mRows As New Rows(Nothing, 1)
        Friend Sub New(sheet As SheetView)
            mSheet = sheet
            Cells = New Cells(sheet, False)
            DefaultStyle = New StyleInfo(sheet)
        End Sub
        Public Property RowCount As Integer
            Get
                Return mRows.Count
            End Get
            Set(value As Integer)
                mRows.Count = value
            End Set
        End Property
        Public ReadOnly Property Cells As Cells
        Public ReadOnly Property Columns As Columns
            Get
                Return mSheet.Columns
            End Get
        End Property
        Public ReadOnly Property Rows As Rows
            Get
                Return mRows
            End Get
        End Property
        Public Property DefaultStyle As StyleInfo
        Public Property HorizontalGridLine As GridLine
        Public Property VerticalGridLine As GridLine
    End Class

    Public Class RowHeader
        Friend Sub New(sheet As SheetView)
            DefaultStyle = New StyleInfo(sheet)
        End Sub
        Public Property ColumnCount As Integer
            Get
                Return Columns.Count
            End Get
            Set(value As Integer)
                ' The number itself is ignored here: the row header keeps its single column, and a
                ' value of 0 or less only hides it. Spread's RowHeader.ColumnCount changes how
                ' many row-header columns there are.
                Visible = value > 0 AndAlso Visible
            End Set
        End Property
        Public Property Visible As Boolean = True
        Public ReadOnly Property Columns As New Columns(Nothing, 1)
        Public ReadOnly Property Rows As New Rows(Nothing)
        Public Property DefaultStyle As StyleInfo
    End Class

    ' Never shown (the skins hide it); it only keeps what the designers set.
    Public Class ColumnFooter
        Public ReadOnly Property Columns As New Columns(Nothing)
        Public ReadOnly Property Rows As New Rows(Nothing)
        Public Property DefaultStyle As New StyleInfo(Nothing)
    End Class

    Public Class SheetViewModels
        Friend ReadOnly SelectionModel As New SelectionModel
        Friend Sheet As SheetView
        Private mData As Object = New Model.PlainDataModel
        ' The plain model, or a Model.GroupDataModel while the rows are grouped.
        Public Property Data As Object
            Get
                Return mData
            End Get
            Set(value As Object)
                mData = value
                Sheet.Regroup()
            End Set
        End Property
        Public ReadOnly Property Selection As Model.ISheetSelectionModel
            Get
                Return SelectionModel
            End Get
        End Property
    End Class

    Friend Class SelectionModel
        Implements Model.ISheetSelectionModel
        Friend Anchor, Lead As Point   ' X = column, Y = row
        Public ReadOnly Property AnchorRow As Integer Implements Model.ISheetSelectionModel.AnchorRow
            Get
                Return Anchor.Y
            End Get
        End Property
        Public ReadOnly Property AnchorColumn As Integer Implements Model.ISheetSelectionModel.AnchorColumn
            Get
                Return Anchor.X
            End Get
        End Property
        Public ReadOnly Property LeadRow As Integer Implements Model.ISheetSelectionModel.LeadRow
            Get
                Return Lead.Y
            End Get
        End Property
        Public ReadOnly Property LeadColumn As Integer Implements Model.ISheetSelectionModel.LeadColumn
            Get
                Return Lead.X
            End Get
        End Property
    End Class
End Namespace

Namespace FarPoint.Win.Spread
    Public Class SheetView
        Implements System.ComponentModel.ISupportInitialize

        Friend Owner As FpSpread
        Private mSource As Object
        Private mView As DataView
        Private mRowCount As Integer = 500
        Private mColumnCount As Integer = 500
        Private mMap As List(Of Integer)          ' display row -> storage row; Nothing = same
        Private mMapDirty As Boolean
        Private ReadOnly mFilters As New Dictionary(Of Integer, String)
        Friend SortColumn As Integer = -1
        Friend SortAscending As Boolean = True
        Friend SortIndicator As Boolean
        Friend AllowSortAll As Boolean
        Friend GridColor As Color = Color.LightGray
        Friend GridKind As GridLines = GridLines.Both
        Friend EmptyColor As Color = SystemColors.Control
        Private mActiveRow, mActiveColumn, mFrozen As Integer
        Private mZoom As Single = 1
        Private mSelBack As Color = SystemColors.Highlight
        Private mSelFore As Color = SystemColors.HighlightText
        Private mSkin As SheetSkin

        Public Sub New()
            Cells = New Cells(Me, True)
            Columns = New Columns(Me)
            Rows = New Rows(Me)
            ColumnHeader = New ColumnHeader(Me)
            RowHeader = New RowHeader(Me)
            AlternatingRows = New AlternatingRows(Me)
            DefaultStyle = New StyleInfo(Me)
            SheetCornerStyle = New StyleInfo(Me)
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
        ' A new sheet is already in its default state.
        Public Sub Reset()
        End Sub

        Friend Sub Changed()
            If Owner IsNot Nothing Then Owner.SheetChanged(Me)
        End Sub

        Public Property SheetName As String
        Public Property ReferenceStyle As Model.ReferenceStyle
        Public Property OperationMode As OperationMode
        Public Property SelectionPolicy As Model.SelectionPolicy
        Public Property SelectionUnit As Model.SelectionUnit
        Public Property SelectionStyle As SelectionStyles
        Public Property SheetCornerVerticalGridLine As GridLine
        Public ReadOnly Property Cells As Cells
        Public ReadOnly Property Columns As Columns
        Public ReadOnly Property Rows As Rows
        Public ReadOnly Property ColumnHeader As ColumnHeader
        Public ReadOnly Property RowHeader As RowHeader
        Public ReadOnly Property ColumnFooter As New ColumnFooter
        Public ReadOnly Property AlternatingRows As AlternatingRows
        Public Property DefaultStyle As StyleInfo
        Public Property SheetCornerStyle As StyleInfo
        Public Property ColumnFooterSheetCornerStyle As New StyleInfo(Nothing)
        Public ReadOnly Property Models As New SheetViewModels With {.Sheet = Me}
        Private mGroupBar As Boolean
        Private ReadOnly mGroupRows As New List(Of Model.Group)

        Public Property AllowGroup As Boolean
        Public Property GroupBarVisible As Boolean
            Get
                Return mGroupBar
            End Get
            Set(value As Boolean)
                mGroupBar = value : Changed()
            End Set
        End Property

        Private ReadOnly Property Grouping As Model.GroupDataModel
            Get
                Return TryCast(Models.Data, Model.GroupDataModel)
            End Get
        End Property

        ' Groups the rows by one more column (a header dropped on the group bar).
        Friend Sub GroupBy(column As Integer)
            Dim gm As Model.GroupDataModel = Grouping
            If gm Is Nothing Then
                gm = New Model.GroupDataModel(Me, Models.Data)
                Models.Data = gm
            End If
            If Not gm.GroupColumns.Contains(column) Then gm.GroupColumns.Add(column)
            Regroup()
        End Sub

        ' Drops one grouping level (its box clicked in the group bar).
        Friend Sub Ungroup(level As Integer)
            Dim gm As Model.GroupDataModel = Grouping
            gm.GroupColumns.RemoveAt(level)
            If gm.GroupColumns.Count = 0 Then Models.Data = gm.TargetModel Else Regroup()
        End Sub

        Friend ReadOnly Property GroupColumns As List(Of Integer)
            Get
                Return If(Grouping Is Nothing, New List(Of Integer), Grouping.GroupColumns)
            End Get
        End Property

        Friend Sub Regroup()
            mMapDirty = True
            Changed()
        End Sub

        ' The group whose header is shown at the display row, or Nothing.
        Friend Function GroupAt(row As Integer) As Model.Group
            If Grouping Is Nothing OrElse row < 0 OrElse row >= RowCount OrElse mMap Is Nothing OrElse row >= mMap.Count OrElse mMap(row) >= 0 Then Return Nothing
            Return mGroupRows(-2 - mMap(row))
        End Function

        ' The skin's colours go onto the sheet's styles; settings made afterwards override them.
        Public Property ActiveSkin As SheetSkin
            Get
                Return mSkin
            End Get
            Set(value As SheetSkin)
                mSkin = value
                EmptyColor = value.BackColor
                DefaultStyle.BackColor = value.CellBackColor
                DefaultStyle.ForeColor = value.CellForeColor
                GridColor = value.GridLineColor
                GridKind = value.GridLines
                For Each st As StyleInfo In {ColumnHeader.DefaultStyle, RowHeader.DefaultStyle, SheetCornerStyle}
                    st.BackColor = value.HeaderBackColor
                    st.ForeColor = value.HeaderForeColor
                Next
                SelectionBackColor = value.SelectionBackColor
                SelectionForeColor = value.SelectionForeColor
                AlternatingRows(0).BackColor = value.EvenRowBackColor
                AlternatingRows(1).BackColor = value.OddRowBackColor
                ColumnHeader.Visible = value.ShowColumnHeader
                RowHeader.Visible = value.ShowRowHeader
            End Set
        End Property

        ' A DataTable (through its DefaultView) or a DataView; the sheet follows the view's changes.
        Public Property DataSource As Object
            Get
                Return mSource
            End Get
            Set(value As Object)
                If mView IsNot Nothing Then RemoveHandler mView.ListChanged, AddressOf ViewChanged
                mSource = value
                mView = If(TypeOf value Is DataTable, CType(value, DataTable).DefaultView, TryCast(value, DataView))
                If mView IsNot Nothing Then AddHandler mView.ListChanged, AddressOf ViewChanged
                Cells.Clear()
                Rows.ClearStore()
                mFilters.Clear()
                mMapDirty = True
                Changed()
            End Set
        End Property

        Private Sub ViewChanged(sender As Object, e As System.ComponentModel.ListChangedEventArgs)
            If e.ListChangedType <> System.ComponentModel.ListChangedType.ItemChanged Then mMapDirty = True
            Changed()
        End Sub

        Friend ReadOnly Property IsBound As Boolean
            Get
                Return mView IsNot Nothing
            End Get
        End Property

        ' Display rows: with grouping, the group headers and the rows of the expanded groups.
        Public Property RowCount As Integer
            Get
                If Grouping Is Nothing Then Return DataRowCount()
                EnsureMap()
                Return mMap.Count
            End Get
            Set(value As Integer)
                mRowCount = Math.Max(0, value)
                mMapDirty = True
                Changed()
            End Set
        End Property

        Public Property ColumnCount As Integer
            Get
                Return If(mView Is Nothing, mColumnCount, mView.Table.Columns.Count)
            End Get
            Set(value As Integer)
                mColumnCount = Math.Max(0, value)
                Changed()
            End Set
        End Property

        Private Function DataRowCount() As Integer
            Return If(mView Is Nothing, mRowCount, mView.Count)
        End Function

        Friend Sub ClearRows()
            If mView IsNot Nothing Then Return
            mRowCount = 0
            Cells.Clear()
            Rows.ClearStore()
            mMap = Nothing
            mMapDirty = False
            Changed()
        End Sub

        ' -1 when the display row is out of range.
        Friend Function StorageRow(row As Integer) As Integer
            Dim n As Integer = RowCount
            If row < 0 OrElse row >= n Then Return -1
            EnsureMap()
            If mMap Is Nothing OrElse row >= mMap.Count Then Return row
            Return Math.Max(-1, mMap(row))
        End Function

        Friend Sub EnsureMap()
            If mMapDirty Then BuildMap()
        End Sub

        ' The display order: the grid's sort, then the grouping (a group header is -2 - its index).
        Private Sub BuildMap()
            mMapDirty = False
            mMap = Nothing
            mGroupRows.Clear()
            Dim gm As Model.GroupDataModel = Grouping
            Dim sorted As Boolean = SortColumn >= 0 AndAlso SortColumn < ColumnCount
            If Not sorted AndAlso gm Is Nothing Then Return
            Dim rows As IEnumerable(Of Integer) = Enumerable.Range(0, DataRowCount())
            If sorted Then
                Dim c As Integer = SortColumn
                rows = rows.OrderBy(Function(s) RawValue(s, c), New ValueComparer)
                If Not SortAscending Then rows = rows.Reverse()
            End If
            mMap = New List(Of Integer)
            If gm Is Nothing Then
                mMap.AddRange(rows)
            Else
                gm.Built = MakeGroups(gm, rows.ToList(), 0, "")
                gm.Built.ForEach(AddressOf AddGroup)
            End If
        End Sub

        Private Function MakeGroups(gm As Model.GroupDataModel, rows As List(Of Integer), level As Integer, path As String) As List(Of Model.Group)
            Dim c As Integer = gm.GroupColumns(level)
            Dim result As New List(Of Model.Group)
            For Each grp In rows.GroupBy(Function(s) TextAt(s, c)).OrderBy(Function(x) RawValue(x.First(), c), New ValueComparer)
                Dim g As New Model.Group(gm, path & "/" & grp.Key, ColumnHeader.Cells(0, c).Text & ": " & grp.Key, level)
                If level + 1 < gm.GroupColumns.Count Then
                    g.Rows.AddRange(MakeGroups(gm, grp.ToList(), level + 1, g.Key))
                Else
                    g.Rows.AddRange(grp.Cast(Of Object)())
                End If
                result.Add(g)
            Next
            Return result
        End Function

        Private Sub AddGroup(g As Model.Group)
            mMap.Add(-2 - mGroupRows.Count)
            mGroupRows.Add(g)
            If Not g.Expanded Then Return
            For Each item As Object In g.Rows
                If TypeOf item Is Model.Group Then AddGroup(CType(item, Model.Group)) Else mMap.Add(CInt(item))
            Next
        End Sub

        ' Numbers compare as numbers, dates as dates, everything else as text; empty cells first.
        Private Class ValueComparer
            Implements IComparer(Of Object)
            Public Function Compare(x As Object, y As Object) As Integer Implements IComparer(Of Object).Compare
                If x Is Nothing OrElse y Is Nothing Then Return If(x Is Nothing, 0, 1) - If(y Is Nothing, 0, 1)
                If TypeOf x Is Date AndAlso TypeOf y Is Date Then Return CDate(x).CompareTo(CDate(y))
                If IsNumeric(x) AndAlso IsNumeric(y) AndAlso Not TypeOf x Is Boolean Then Return CDbl(x).CompareTo(CDbl(y))
                Return String.Compare(Convert.ToString(x), Convert.ToString(y), StringComparison.CurrentCultureIgnoreCase)
            End Function
        End Class

        Friend Function BoundValue(row As Integer, column As Integer) As Object
            If row < 0 OrElse row >= mView.Count OrElse column < 0 OrElse column >= mView.Table.Columns.Count Then Return Nothing
            Dim v As Object = mView(row)(column)
            Return If(v Is DBNull.Value, Nothing, v)
        End Function

        Friend Sub SetBoundValue(row As Integer, column As Integer, value As Object)
            If row < 0 OrElse row >= mView.Count OrElse column < 0 OrElse column >= mView.Table.Columns.Count Then Return
            Dim rv As DataRowView = mView(row)
            rv(column) = If(value, DBNull.Value)
            rv.EndEdit()
        End Sub

        ' Value by storage row.
        Friend Function RawValue(row As Integer, column As Integer) As Object
            If mView IsNot Nothing Then Return BoundValue(row, column)
            Dim c As Cell = Cells.Find(row, column, False)
            Return If(c Is Nothing, Nothing, c.Value)
        End Function

        ' Text by storage row.
        Friend Function TextAt(row As Integer, column As Integer) As String
            Return FormatValue(RawValue(row, column), column)
        End Function

        Friend Function FormatValue(value As Object, column As Integer) As String
            If value Is Nothing Then Return ""
            Dim ct As CellType.ICellType = If(column >= 0, Columns(column).CellType, Nothing)
            If TypeOf ct Is CellType.NumberCellType Then Return CType(ct, CellType.NumberCellType).Format(value)
            If TypeOf ct Is CellType.DateTimeCellType Then Return CType(ct, CellType.DateTimeCellType).Format(value)
            Return Convert.ToString(value)
        End Function

        ' A header label not set by the program: the bound column's name, else the column's letters.
        Friend Function HeaderLabel(column As Integer) As String
            If mView IsNot Nothing AndAlso column < mView.Table.Columns.Count Then Return mView.Table.Columns(column).ColumnName
            Dim s As String = ""
            Dim n As Integer = column + 1
            Do While n > 0
                s = Chr(65 + (n - 1) Mod 26) & s
                n = (n - 1) \ 26
            Loop
            Return s
        End Function

        Public Function GetText(row As Integer, column As Integer) As String
            Return TextAt(StorageRow(row), column)
        End Function

        ' -------- auto-filter: rows whose text differs from a column's chosen value are hidden --------
        Friend Function FilterOf(column As Integer) As String
            Dim f As String = Nothing
            mFilters.TryGetValue(column, f)
            Return f
        End Function

        Friend Sub SetFilter(column As Integer, value As String)
            If value Is Nothing Then mFilters.Remove(column) Else mFilters(column) = value
            Changed()
        End Sub

        Friend Function PassesFilter(row As Integer) As Boolean
            For Each f In mFilters
                If TextAt(row, f.Key) <> f.Value Then Return False
            Next
            Return True
        End Function

        Friend Function RowVisible(row As Integer) As Boolean
            Dim s As Integer = StorageRow(row)
            If s < 0 Then Return row >= 0 AndAlso row < RowCount
            Return Not Rows.IsHidden(s) AndAlso (mFilters.Count = 0 OrElse PassesFilter(s))
        End Function

        ' -------- sorting --------
        Public Sub SetColumnAllowAutoSort(column As Integer, value As Boolean)
            If column = -1 Then
                AllowSortAll = value
                For i As Integer = 0 To ColumnCount - 1
                    Columns(i).AllowAutoSort = value
                Next
            Else
                Columns(column).AllowAutoSort = value
            End If
        End Sub

        Public Sub AutoSortColumn(column As Integer)
            AutoSortColumn(column, True, True)
        End Sub

        Public Sub AutoSortColumn(column As Integer, ascending As Boolean, showIndicator As Boolean)
            SortColumn = column
            SortAscending = ascending
            SortIndicator = showIndicator
            mMapDirty = True
            Changed()
        End Sub

        ' -------- active cell and selection --------
        Public Property ActiveRowIndex As Integer
            Get
                Return mActiveRow
            End Get
            Set(value As Integer)
                mActiveRow = value
                Models.SelectionModel.Anchor = New Point(0, value)
                Models.SelectionModel.Lead = New Point(ColumnCount - 1, value)
                Changed()
            End Set
        End Property

        Public Property ActiveColumnIndex As Integer
            Get
                Return mActiveColumn
            End Get
            Set(value As Integer)
                mActiveColumn = value : Changed()
            End Set
        End Property

        ''' <summary>
        ''' This stub keeps a single range, so each call replaces the previous selection. Spread's
        ''' AddSelection adds the range to those already selected when the selection policy allows
        ''' several ranges.
        ''' </summary>
        Public Sub AddSelection(row As Integer, column As Integer, rowCount As Integer, columnCount As Integer)
            Models.SelectionModel.Anchor = New Point(column, row)
            Models.SelectionModel.Lead = New Point(column + columnCount - 1, row + rowCount - 1)
            Changed()
        End Sub

        Friend Function IsSelected(row As Integer) As Boolean
            Dim m As SelectionModel = Models.SelectionModel
            Return row >= 0 AndAlso row >= Math.Min(m.Anchor.Y, m.Lead.Y) AndAlso row <= Math.Max(m.Anchor.Y, m.Lead.Y)
        End Function

        Public Property FrozenColumnCount As Integer
            Get
                Return mFrozen
            End Get
            Set(value As Integer)
                mFrozen = Math.Max(0, value) : Changed()
            End Set
        End Property

        Public Property ZoomFactor As Single
            Get
                Return mZoom
            End Get
            Set(value As Single)
                mZoom = Math.Max(0.1F, Math.Min(4.0F, value)) : Changed()
            End Set
        End Property

        Public Property SelectionBackColor As Color
            Get
                Return mSelBack
            End Get
            Set(value As Color)
                mSelBack = value : Changed()
            End Set
        End Property

        Public Property SelectionForeColor As Color
            Get
                Return mSelFore
            End Get
            Set(value As Color)
                mSelFore = value : Changed()
            End Set
        End Property
    End Class

    Public Class SheetViewCollection
        Private ReadOnly mOwner As FpSpread
        Private ReadOnly mList As New List(Of SheetView)
        Private mImplicit As Boolean

        Friend Sub New(owner As FpSpread)
            mOwner = owner
        End Sub
        ' A grid given no sheet gets one when it is first asked for it.
        Default Public ReadOnly Property Item(index As Integer) As SheetView
            Get
                If mList.Count = 0 AndAlso index = 0 Then
                    AddRange({New SheetView()})
                    mImplicit = True
                End If
                Return mList(index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property
        Public Sub AddRange(sheets As SheetView())
            If mImplicit Then mList.Clear() : mImplicit = False
            For Each s As SheetView In sheets
                s.Owner = mOwner
                mList.Add(s)
            Next
            mOwner.Invalidate()
        End Sub
    End Class
End Namespace
