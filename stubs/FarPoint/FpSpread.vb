' Stand-in for FarPoint Spread for WinForms, which can't be had here: the grid control. It paints its active
' sheet (header, cells, grid lines, selection), scrolls, sorts and filters from the header, resizes columns
' by dragging, moves the active cell by mouse and keyboard, and raises the grid's events.

Namespace FarPoint.Win.Spread
    ''' <summary>
    ''' Draws the active sheet of its SheetViewCollection itself and turns mouse and keyboard input
    ''' into changes on that sheet. The paint, mouse-down, mouse-up, double-click and key handlers,
    ''' and ShowRow, first call Measure. Measure rebuilds the visible row list, the frozen and
    ''' scrolling column lists, the header and row-header sizes and the scroll bars from the sheet
    ''' and its zoom. It also records each shown column's index, x and width in mColX, which the hit
    ''' tests read. Scroll position lives in mTop and mLeft, which Measure clamps, and SheetChanged
    ''' turns calls from other threads into at most one pending repaint on the control's thread.
    ''' </summary>
    Public Class FpSpread
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Public Event LeaveCell As EventHandler(Of LeaveCellEventArgs)
        Public Event CellClick As EventHandler(Of CellClickEventArgs)
        Public Event CellDoubleClick As EventHandler(Of CellClickEventArgs)

        Private ReadOnly mV As New VScrollBar
        Private ReadOnly mH As New HScrollBar
        Private ReadOnly mMaps As New Dictionary(Of InputMapMode, InputMap)
        Private ReadOnly mFonts As New Dictionary(Of String, Font)
        Private mBorder As BorderStyle = BorderStyle.Fixed3D
        Private mPending As Boolean
        ' Scroll state: first row shown (index into mRowList) and first scrolling column (index into mScrollCols).
        Private mTop, mLeft As Integer
        ' Layout of the last Measure.
        Private mZoom As Single = 1
        Private mFont, mHeadFont As Font
        Private mRowH, mHeadH, mRowHeadW As Integer
        Private mData, mBar As Rectangle
        Private ReadOnly mBarBoxes As New List(Of Rectangle)  ' group bar: one box per grouping level
        Private mDownCol As Integer = -1                       ' header pressed (click sorts, drop on the bar groups)
        Private ReadOnly mRowList As New List(Of Integer)
        Private ReadOnly mFrozenCols As New List(Of Integer)
        Private ReadOnly mScrollCols As New List(Of Integer)
        Private ReadOnly mColX As New List(Of Integer())      ' {column, x, width} of each column shown
        Private mResizeCol As Integer = -1
        Private mResizeX As Integer
        Private mResizeW As Single

        Public Sub New()
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or
                     ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            Sheets = New SheetViewCollection(Me)
            mV.Visible = False
            mH.Visible = False
            Controls.Add(mV)
            Controls.Add(mH)
            AddHandler mV.ValueChanged, Sub(s, e)
                                            If mTop <> mV.Value Then mTop = mV.Value : Invalidate()
                                        End Sub
            AddHandler mH.ValueChanged, Sub(s, e)
                                            If mLeft <> mH.Value Then mLeft = mH.Value : Invalidate()
                                        End Sub
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property Sheets As SheetViewCollection
        Public Property ActiveSheetIndex As Integer
        Public ReadOnly Property ActiveSheet As SheetView
            Get
                Return Sheets(ActiveSheetIndex)
            End Get
        End Property
        Public Property HorizontalScrollBarPolicy As ScrollBarPolicy
        Public Property VerticalScrollBarPolicy As ScrollBarPolicy
        ''' <summary>
        ''' AllowRowMove, AllowColumnMove and SelectionBlockOptions are only stored in this stub,
        ''' and nothing here drags rows or columns. Spread lets the user move columns or rows by
        ''' dragging their headers when these are set.
        ''' </summary>
        Public Property AllowRowMove As Boolean
        Public Property AllowColumnMove As Boolean
        Public Property SelectionBlockOptions As SelectionBlockOptions
        Public Property BorderStyle As BorderStyle
            Get
                Return mBorder
            End Get
            Set(value As BorderStyle)
                mBorder = value : Invalidate()
            End Set
        End Property
        Public Property ZoomFactor As Single
            Get
                Return ActiveSheet.ZoomFactor
            End Get
            Set(value As Single)
                ActiveSheet.ZoomFactor = value
            End Set
        End Property

        Public Function GetInputMap(mode As InputMapMode) As InputMap
            If Not mMaps.ContainsKey(mode) Then mMaps(mode) = New InputMap
            Return mMaps(mode)
        End Function

        ' Sheets change from any thread (bound tables); the repaint always happens on the grid's own.
        Friend Sub SheetChanged(sheet As SheetView)
            If Not InvokeRequired Then
                Invalidate()
            ElseIf Not mPending Then
                mPending = True
                BeginInvoke(New MethodInvoker(Sub()
                                                  mPending = False
                                                  Invalidate()
                                              End Sub))
            End If
        End Sub

        ' ------------------------------------------------------------------ layout
        Private Function Zoomed(f As Font) As Font
            If mZoom = 1 Then Return f
            Dim key As String = f.GetHashCode() & "/" & mZoom
            If Not mFonts.ContainsKey(key) Then mFonts(key) = New Font(f.FontFamily, Math.Max(1, f.Size * mZoom), f.Style, f.Unit)
            Return mFonts(key)
        End Function

        Private Function ColW(sh As SheetView, c As Integer) As Integer
            Return Math.Max(1, CInt(sh.Columns(c).Width * mZoom))
        End Function

        Private Shared Function Pick(ParamArray colors() As Color) As Color
            For Each c As Color In colors
                If Not c.IsEmpty Then Return c
            Next
            Return Color.Black
        End Function

        ' Works out rows, columns, header sizes and scroll bars for the active sheet.
        Private Function Measure() As SheetView
            Dim sh As SheetView = ActiveSheet
            mZoom = sh.ZoomFactor
            mFont = Zoomed(If(sh.DefaultStyle.Font, Font))
            mHeadFont = Zoomed(If(sh.ColumnHeader.DefaultStyle.Font, Font))
            mRowH = Math.Max(CInt(20 * mZoom), mFont.Height + 2)
            mHeadH = 0
            If sh.ColumnHeader.Visible Then
                For i As Integer = 0 To sh.ColumnHeader.RowCount - 1
                    mHeadH += CInt(sh.ColumnHeader.Rows(i).Height * mZoom)
                Next
            End If
            mRowHeadW = If(sh.RowHeader.Visible, CInt(40 * mZoom), 0)

            mRowList.Clear()
            For r As Integer = 0 To sh.RowCount - 1
                If sh.RowVisible(r) Then mRowList.Add(r)
            Next
            mFrozenCols.Clear()
            mScrollCols.Clear()
            Dim total As Integer = mRowHeadW
            For c As Integer = 0 To sh.ColumnCount - 1
                If sh.Columns(c).Visible Then
                    If c < sh.FrozenColumnCount Then mFrozenCols.Add(c) Else mScrollCols.Add(c)
                    total += ColW(sh, c)
                End If
            Next

            Dim inner As Rectangle = ClientRectangle
            If mBorder <> BorderStyle.None Then inner.Inflate(-1, -1)
            mBar = New Rectangle(inner.X, inner.Y, inner.Width, If(sh.GroupBarVisible, CInt(30 * mZoom), 0))
            inner = New Rectangle(inner.X, mBar.Bottom, inner.Width, Math.Max(0, inner.Height - mBar.Height))
            Dim sbW As Integer = SystemInformation.VerticalScrollBarWidth
            Dim sbH As Integer = SystemInformation.HorizontalScrollBarHeight
            Dim needV As Boolean = VerticalScrollBarPolicy = ScrollBarPolicy.Always OrElse
                (VerticalScrollBarPolicy = ScrollBarPolicy.AsNeeded AndAlso mHeadH + mRowList.Count * mRowH > inner.Height)
            Dim needH As Boolean = HorizontalScrollBarPolicy = ScrollBarPolicy.Always OrElse
                (HorizontalScrollBarPolicy = ScrollBarPolicy.AsNeeded AndAlso total > inner.Width - If(needV, sbW, 0))
            If needH AndAlso Not needV AndAlso VerticalScrollBarPolicy = ScrollBarPolicy.AsNeeded Then
                needV = mHeadH + mRowList.Count * mRowH > inner.Height - sbH
            End If
            mData = New Rectangle(inner.X + mRowHeadW, inner.Y + mHeadH,
                                  Math.Max(0, inner.Width - mRowHeadW - If(needV, sbW, 0)),
                                  Math.Max(0, inner.Height - mHeadH - If(needH, sbH, 0)))
            Dim fit As Integer = RowsFit()
            mTop = Math.Max(0, Math.Min(mTop, mRowList.Count - fit))
            mLeft = Math.Max(0, Math.Min(mLeft, mScrollCols.Count - 1))
            SetBar(mV, needV, New Rectangle(inner.Right - sbW, inner.Y, sbW, inner.Height - If(needH, sbH, 0)), mRowList.Count - 1, fit, mTop)
            SetBar(mH, needH, New Rectangle(inner.X, inner.Bottom - sbH, inner.Width - If(needV, sbW, 0), sbH), mScrollCols.Count - 1, 1, mLeft)

            mColX.Clear()
            Dim x As Integer = mData.X
            For Each c As Integer In mFrozenCols.Concat(mScrollCols.Skip(mLeft))
                If x >= mData.Right Then Exit For
                mColX.Add({c, x, ColW(sh, c)})
                x += ColW(sh, c)
            Next
            Return sh
        End Function

        Private Function RowsFit() As Integer
            Return Math.Max(1, mData.Height \ Math.Max(1, mRowH))
        End Function

        Private Shared Sub SetBar(bar As ScrollBar, show As Boolean, bounds As Rectangle, max As Integer, large As Integer, value As Integer)
            If bar.Visible <> show Then bar.Visible = show
            If Not show Then Return
            If bar.Bounds <> bounds Then bar.Bounds = bounds
            bar.Minimum = 0
            bar.Maximum = Math.Max(0, max)
            bar.LargeChange = Math.Max(1, large)
            bar.SmallChange = 1
            If bar.Value <> value Then bar.Value = Math.Min(value, bar.Maximum)
        End Sub

        ' ------------------------------------------------------------------ painting
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim sh As SheetView = Measure()
            Dim g As Graphics = e.Graphics
            g.Clear(Pick(sh.EmptyColor, SystemColors.Control))
            Dim area As New Rectangle(mData.X, mBar.Bottom, mData.Width, mData.Bottom - mBar.Bottom)
            If mBar.Height > 0 Then PaintGroupBar(g, sh)

            If mHeadH > 0 Then
                Dim y As Integer = mData.Y - mHeadH
                g.SetClip(area)
                For hr As Integer = 0 To sh.ColumnHeader.RowCount - 1
                    Dim h As Integer = CInt(sh.ColumnHeader.Rows(hr).Height * mZoom)
                    For Each col As Integer() In mColX
                        PaintHeaderCell(g, sh, hr, col(0), New Rectangle(col(1), y, col(2), h))
                    Next
                    y += h
                Next
                g.ResetClip()
                If mRowHeadW > 0 Then PaintBox(g, sh.SheetCornerStyle, "", New Rectangle(mData.X - mRowHeadW, mData.Y - mHeadH, mRowHeadW, mHeadH), CellHorizontalAlignment.Center)
            End If

            Dim ry As Integer = mData.Y
            For i As Integer = mTop To mRowList.Count - 1
                If ry >= mData.Bottom Then Exit For
                Dim r As Integer = mRowList(i)
                Dim s As Integer = sh.StorageRow(r)
                g.SetClip(area)
                Dim grp As Model.Group = sh.GroupAt(r)
                If grp IsNot Nothing Then
                    Dim rc As New Rectangle(mData.X, ry, mData.Width, mRowH)
                    g.FillRectangle(SystemBrushes.ControlLight, rc)
                    g.DrawLine(SystemPens.ControlDark, rc.X, rc.Bottom - 1, rc.Right, rc.Bottom - 1)
                    rc.X += grp.Level * 16
                    DrawText(g, If(grp.Expanded, "[-] ", "[+] ") & grp.Text & " (" & grp.Count & ")", mFont, SystemColors.ControlText, rc, CellHorizontalAlignment.Left)
                Else
                    For Each col As Integer() In mColX
                        PaintCell(g, sh, r, s, col(0), New Rectangle(col(1), ry, col(2), mRowH))
                    Next
                End If
                g.ResetClip()
                If mRowHeadW > 0 Then PaintBox(g, sh.RowHeader.DefaultStyle, CStr(r + 1), New Rectangle(mData.X - mRowHeadW, ry, mRowHeadW, mRowH), CellHorizontalAlignment.Center)
                ry += mRowH
            Next

            If mFrozenCols.Count > 0 AndAlso mColX.Count >= mFrozenCols.Count Then
                Dim fx As Integer = mColX(mFrozenCols.Count - 1)(1) + mColX(mFrozenCols.Count - 1)(2) - 1
                g.DrawLine(Pens.DimGray, fx, mData.Y - mHeadH, fx, Math.Min(ry, mData.Bottom))
            End If
            If mBorder = BorderStyle.FixedSingle Then
                ControlPaint.DrawBorder(g, ClientRectangle, Color.DimGray, ButtonBorderStyle.Solid)
            ElseIf mBorder = BorderStyle.Fixed3D Then
                ControlPaint.DrawBorder3D(g, ClientRectangle, Border3DStyle.SunkenOuter)
            End If
        End Sub

        ' The group bar: a box per grouping column, or a hint where to drop a header.
        Private Sub PaintGroupBar(g As Graphics, sh As SheetView)
            g.FillRectangle(SystemBrushes.ControlDark, mBar)
            mBarBoxes.Clear()
            Dim x As Integer = mBar.X + 4
            For Each c As Integer In sh.GroupColumns
                Dim text As String = sh.ColumnHeader.Cells(0, c).Text
                Dim rc As New Rectangle(x, mBar.Y + 4, CInt(g.MeasureString(text, mHeadFont).Width) + 12, mBar.Height - 8)
                PaintBox(g, sh.ColumnHeader.DefaultStyle, text, rc, CellHorizontalAlignment.Center)
                mBarBoxes.Add(rc)
                x = rc.Right + 6
            Next
            If mBarBoxes.Count = 0 Then DrawText(g, "Drag a column header here to group by that column.", mHeadFont, SystemColors.ControlLightLight, mBar, CellHorizontalAlignment.Left)
        End Sub

        ' A header-styled box (corner, row header).
        Private Sub PaintBox(g As Graphics, st As StyleInfo, text As String, rc As Rectangle, align As CellHorizontalAlignment)
            Using b As New SolidBrush(Pick(st.BackColor, SystemColors.Control))
                g.FillRectangle(b, rc)
            End Using
            DrawText(g, text, mHeadFont, Pick(st.ForeColor, SystemColors.ControlText), rc, align)
            g.DrawLine(SystemPens.ControlDark, rc.Right - 1, rc.Y, rc.Right - 1, rc.Bottom - 1)
            g.DrawLine(SystemPens.ControlDark, rc.X, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
        End Sub

        Private Function FilterGlyph(rc As Rectangle) As Rectangle
            Dim w As Integer = Math.Min(16, rc.Width \ 2)
            Return New Rectangle(rc.Right - w - 2, rc.Y + (rc.Height - 16) \ 2, w, Math.Min(16, rc.Height))
        End Function

        Private Sub PaintHeaderCell(g As Graphics, sh As SheetView, hr As Integer, c As Integer, rc As Rectangle)
            Dim cell As Cell = sh.ColumnHeader.Cells(hr, c)
            Dim align As CellHorizontalAlignment = If(cell.HorizontalAlignment = CellHorizontalAlignment.General, CellHorizontalAlignment.Center, cell.HorizontalAlignment)
            Dim textRc As Rectangle = rc
            Dim last As Boolean = hr = sh.ColumnHeader.RowCount - 1
            If last AndAlso sh.Columns(c).AllowAutoFilter Then
                textRc.Width -= FilterGlyph(rc).Width + 2
            End If
            PaintBox(g, sh.ColumnHeader.DefaultStyle, "", rc, align)
            If last AndAlso sh.Columns(c).AllowAutoFilter Then
                ControlPaint.DrawComboButton(g, FilterGlyph(rc), If(sh.FilterOf(c) Is Nothing, ButtonState.Flat, ButtonState.Pushed))
            End If
            If last AndAlso sh.SortIndicator AndAlso sh.SortColumn = c AndAlso textRc.Width > 20 Then
                Dim ax As Integer = textRc.Right - 10, ay As Integer = rc.Y + rc.Height \ 2
                Dim tri() As Point = If(sh.SortAscending,
                    {New Point(ax - 4, ay + 2), New Point(ax + 4, ay + 2), New Point(ax, ay - 3)},
                    {New Point(ax - 4, ay - 2), New Point(ax + 4, ay - 2), New Point(ax, ay + 3)})
                g.FillPolygon(Brushes.DimGray, tri)
                textRc.Width -= 14
            End If
            DrawText(g, cell.Text, mHeadFont, Pick(sh.ColumnHeader.DefaultStyle.ForeColor, SystemColors.ControlText), textRc, align)
        End Sub

        ' Colours: selection > the cell's own > alternating row > sheet default.
        Private Sub PaintCell(g As Graphics, sh As SheetView, r As Integer, s As Integer, c As Integer, rc As Rectangle)
            Dim cell As Cell = sh.Cells.Find(s, c, False)
            Dim sel As Boolean = sh.IsSelected(r)
            Dim alt As AlternatingRow = sh.AlternatingRows(r)
            Dim back As Color = Pick(If(sel, sh.SelectionBackColor, Color.Empty), If(cell Is Nothing, Color.Empty, cell.Back),
                                     alt.BackColor, sh.DefaultStyle.BackColor, Color.White)
            Dim fore As Color = Pick(If(sel, sh.SelectionForeColor, Color.Empty), If(cell Is Nothing, Color.Empty, cell.Fore),
                                     alt.ForeColor, sh.DefaultStyle.ForeColor, Color.Black)
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rc)
            End Using
            Dim v As Object = sh.RawValue(s, c)
            ' Tick columns (Boolean, or untyped columns holding "True"/"False") show a check box.
            If TypeOf v Is Boolean OrElse (TypeOf v Is String AndAlso (CStr(v) = "True" OrElse CStr(v) = "False")) Then
                Dim box As Integer = Math.Min(13, rc.Height - 2)
                ControlPaint.DrawCheckBox(g, New Rectangle(rc.X + (rc.Width - box) \ 2, rc.Y + (rc.Height - box) \ 2, box, box),
                                          If(CStr(v) = "True", ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
            Else
                Dim align As CellHorizontalAlignment = If(cell Is Nothing, CellHorizontalAlignment.General, cell.HorizontalAlignment)
                If align = CellHorizontalAlignment.General Then align = sh.Columns(c).HorizontalAlignment
                If align = CellHorizontalAlignment.General Then
                    align = If(v IsNot Nothing AndAlso Not TypeOf v Is String AndAlso IsNumeric(v), CellHorizontalAlignment.Right, CellHorizontalAlignment.Left)
                End If
                DrawText(g, sh.FormatValue(v, c), mFont, fore, rc, align)
            End If
            Using p As New Pen(sh.GridColor)
                If sh.GridKind = GridLines.Horizontal OrElse sh.GridKind = GridLines.Both Then g.DrawLine(p, rc.X, rc.Bottom - 1, rc.Right - 1, rc.Bottom - 1)
                If sh.GridKind = GridLines.Vertical OrElse sh.GridKind = GridLines.Both Then g.DrawLine(p, rc.Right - 1, rc.Y, rc.Right - 1, rc.Bottom - 1)
            End Using
        End Sub

        Private Shared Sub DrawText(g As Graphics, text As String, font As Font, color As Color, rc As Rectangle, align As CellHorizontalAlignment)
            If String.IsNullOrEmpty(text) OrElse rc.Width <= 4 Then Return
            Using sf As New StringFormat(StringFormatFlags.NoWrap), b As New SolidBrush(color)
                sf.LineAlignment = StringAlignment.Center
                sf.Trimming = StringTrimming.None
                sf.Alignment = If(align = CellHorizontalAlignment.Right, StringAlignment.Far,
                               If(align = CellHorizontalAlignment.Center, StringAlignment.Center, StringAlignment.Near))
                g.DrawString(text, font, b, New RectangleF(rc.X + 2, rc.Y, rc.Width - 4, rc.Height), sf)
            End Using
        End Sub

        ' ------------------------------------------------------------------ mouse
        Private Function HitColumn(x As Integer) As Integer()
            For Each col As Integer() In mColX
                If x >= col(1) AndAlso x < col(1) + col(2) AndAlso x < mData.Right Then Return col
            Next
            Return Nothing
        End Function

        Private Function HitRow(y As Integer) As Integer
            If y < mData.Y OrElse y >= mData.Bottom Then Return -1
            Dim i As Integer = mTop + (y - mData.Y) \ mRowH
            Return If(i < mRowList.Count, mRowList(i), -1)
        End Function

        ' The column whose right edge lies under x in the header, or -1.
        Private Function HitBorder(x As Integer, y As Integer) As Integer
            If y < mData.Y - mHeadH OrElse y >= mData.Y Then Return -1
            For Each col As Integer() In mColX
                If Math.Abs(x - (col(1) + col(2))) <= 3 Then Return col(0)
            Next
            Return -1
        End Function

        Private Sub SetActiveCell(sh As SheetView, r As Integer, c As Integer)
            If r <> sh.ActiveRowIndex OrElse c <> sh.ActiveColumnIndex Then
                RaiseEvent LeaveCell(Me, New LeaveCellEventArgs(sh.ActiveRowIndex, sh.ActiveColumnIndex, r, c))
            End If
            sh.ActiveRowIndex = r
            sh.ActiveColumnIndex = c
        End Sub

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim sh As SheetView = Measure()
            Dim col As Integer() = HitColumn(e.X)
            Dim box As Integer = mBarBoxes.FindIndex(Function(b) b.Contains(e.Location))
            If mBar.Contains(e.Location) AndAlso box >= 0 AndAlso box < sh.GroupColumns.Count Then sh.Ungroup(box)
            If e.Y >= mData.Y - mHeadH AndAlso e.Y < mData.Y Then
                If e.Button <> MouseButtons.Left Then Return
                mResizeCol = HitBorder(e.X, e.Y)
                If mResizeCol >= 0 Then
                    mResizeX = e.X
                    mResizeW = sh.Columns(mResizeCol).Width
                ElseIf col IsNot Nothing Then
                    Dim c As Integer = col(0)
                    Dim rc As New Rectangle(col(1), mData.Y - mHeadH, col(2), mHeadH)
                    If sh.Columns(c).AllowAutoFilter AndAlso FilterGlyph(rc).Contains(e.Location) Then
                        ShowFilterMenu(sh, c, rc)
                    Else
                        mDownCol = c
                    End If
                End If
                Return
            End If
            Dim r As Integer = HitRow(e.Y)
            Dim grp As Model.Group = sh.GroupAt(r)
            If grp IsNot Nothing Then grp.Expanded = Not grp.Expanded : Return
            If r < 0 OrElse col Is Nothing Then Return
            SetActiveCell(sh, r, col(0))
            RaiseEvent CellClick(Me, New CellClickEventArgs(r, col(0), e.Button))
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If mResizeCol >= 0 Then
                ActiveSheet.Columns(mResizeCol).Width = Math.Max(5, mResizeW + (e.X - mResizeX) / mZoom)
            ElseIf e.Button = MouseButtons.None Then
                Cursor = If(HitBorder(e.X, e.Y) >= 0, Cursors.VSplit, Cursors.Default)
            End If
        End Sub

        ' A header released where it was pressed sorts; dropped on the group bar it groups.
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            mResizeCol = -1
            If mDownCol < 0 Then Return
            Dim sh As SheetView = Measure()
            Dim c As Integer = mDownCol
            Dim col As Integer() = HitColumn(e.X)
            mDownCol = -1
            If mBar.Contains(e.Location) AndAlso sh.AllowGroup Then
                sh.GroupBy(c)
            ElseIf e.Y >= mData.Y - mHeadH AndAlso e.Y < mData.Y AndAlso col IsNot Nothing AndAlso col(0) = c AndAlso sh.Columns(c).AllowAutoSort Then
                sh.AutoSortColumn(c, Not (sh.SortColumn = c AndAlso sh.SortAscending), True)
            End If
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Measure()
            Dim r As Integer = HitRow(e.Y)
            Dim col As Integer() = HitColumn(e.X)
            If r >= 0 AndAlso col IsNot Nothing Then RaiseEvent CellDoubleClick(Me, New CellClickEventArgs(r, col(0), e.Button))
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            mTop = Math.Max(0, mTop - Math.Sign(e.Delta) * 3)
            Invalidate()
        End Sub

        ' The header drop-down of the auto-filter: all, or one of the column's texts.
        Private Sub ShowFilterMenu(sh As SheetView, c As Integer, rc As Rectangle)
            Dim values As New SortedSet(Of String)
            For r As Integer = 0 To sh.RowCount - 1
                values.Add(sh.GetText(r, c))
            Next
            Dim m As New ContextMenuStrip
            m.Items.Add("(All)", Nothing, Sub() sh.SetFilter(c, Nothing))
            For Each v As String In values
                Dim t As String = v
                m.Items.Add(If(t = "", "(Blanks)", t), Nothing, Sub() sh.SetFilter(c, t))
            Next
            m.Show(Me, New Point(rc.X, rc.Bottom))
        End Sub

        ' ------------------------------------------------------------------ keyboard
        Private Function MappedToNone(keyData As Keys) As Boolean
            Return mMaps.Values.Any(Function(m) m.IsNone(keyData))
        End Function

        ' Keys mapped to SpreadActions.None (Tab, Escape) are left to the form.
        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
                Case Keys.Tab
                    Return Not MappedToNone(keyData)
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ' Typed characters go to the grid (KeyPress), not to the form's button mnemonics.
        Protected Overrides Function IsInputChar(charCode As Char) As Boolean
            Return True
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled Then Return
            Dim sh As SheetView = Measure()
            Dim cols As List(Of Integer) = mFrozenCols.Concat(mScrollCols).ToList()
            If mRowList.Count = 0 OrElse cols.Count = 0 Then Return
            Dim i As Integer = Math.Max(0, mRowList.IndexOf(sh.ActiveRowIndex))
            Dim j As Integer = Math.Max(0, cols.IndexOf(sh.ActiveColumnIndex))
            Select Case e.KeyCode
                Case Keys.Up : i -= 1
                Case Keys.Down : i += 1
                Case Keys.PageUp : i -= RowsFit()
                Case Keys.PageDown : i += RowsFit()
                Case Keys.Home : If e.Control Then i = 0 Else j = 0
                Case Keys.End : If e.Control Then i = mRowList.Count - 1 Else j = cols.Count - 1
                Case Keys.Left : j -= 1
                Case Keys.Right : j += 1
                Case Keys.Tab : j += If(e.Shift, -1, 1)
                Case Else : Return
            End Select
            i = Math.Max(0, Math.Min(i, mRowList.Count - 1))
            j = Math.Max(0, Math.Min(j, cols.Count - 1))
            SetActiveCell(sh, mRowList(i), cols(j))
            ShowRow(ActiveSheetIndex, mRowList(i), VerticalPosition.Nearest)
            Dim k As Integer = mScrollCols.IndexOf(cols(j))
            If k >= 0 AndAlso k < mLeft Then mLeft = k
            If k >= 0 AndAlso Not mColX.Any(Function(cx) cx(0) = cols(j) AndAlso cx(1) + cx(2) <= mData.Right) Then mLeft = k
            e.Handled = True
        End Sub

        ' ------------------------------------------------------------------ scrolling and searching
        Public Sub ShowRow(sheetIndex As Integer, row As Integer, position As VerticalPosition)
            ' The sheetIndex argument is ignored here, so the row is always looked up and scrolled
            ' on the active sheet. Spread scrolls the sheet the index names.
            Measure()
            Dim i As Integer = mRowList.IndexOf(row)
            If i < 0 Then Return
            Dim fit As Integer = RowsFit()
            Select Case position
                Case VerticalPosition.Top : mTop = i
                Case VerticalPosition.Center : mTop = i - fit \ 2
                Case VerticalPosition.Bottom : mTop = i - fit + 1
                Case Else
                    If i < mTop Then mTop = i Else If i >= mTop + fit Then mTop = i - fit + 1
            End Select
            mTop = Math.Max(0, mTop)
            Invalidate()
        End Sub

        Private Shared Function Matches(text As String, pattern As String, caseSensitive As Boolean, exactMatch As Boolean, useWildcards As Boolean) As Boolean
            If text Is Nothing OrElse pattern Is Nothing Then Return False
            If Not caseSensitive Then
                text = text.ToUpperInvariant()
                pattern = pattern.ToUpperInvariant()
            End If
            If useWildcards Then Return text Like If(exactMatch, pattern, "*" & pattern & "*")
            Return If(exactMatch, text = pattern, text.Contains(pattern))
        End Function

        Private Shared Function CellMatches(sh As SheetView, r As Integer, c As Integer, searchString As String, caseSensitive As Boolean, exactMatch As Boolean, useWildcards As Boolean) As Boolean
            Return Matches(sh.GetText(r, c), searchString, caseSensitive, exactMatch, useWildcards) OrElse
                   Matches(Convert.ToString(sh.Cells(r, c).Value), searchString, caseSensitive, exactMatch, useWildcards)
        End Function

        ' Searches the block from the start cell to the end cell, row by row; -1 when nothing is found.
        Public Function Search(sheetIndex As Integer, searchString As String, caseSensitive As Boolean,
                               exactMatch As Boolean, alternateSearch As Boolean, useWildcards As Boolean,
                               startRowIndex As Integer, startColumnIndex As Integer,
                               endRowIndex As Integer, endColumnIndex As Integer,
                               ByRef foundRowIndex As Integer, ByRef foundColumnIndex As Integer) As String
            ' The alternateSearch argument is ignored in this stub, so the block is always scanned
            ' row by row. In Spread, setting it searches column by column instead.
            Dim sh As SheetView = Sheets(sheetIndex)
            foundRowIndex = -1
            foundColumnIndex = -1
            For r As Integer = Math.Max(0, startRowIndex) To Math.Min(endRowIndex, sh.RowCount - 1)
                For c As Integer = Math.Max(0, startColumnIndex) To Math.Min(endColumnIndex, sh.ColumnCount - 1)
                    If CellMatches(sh, r, c, searchString, caseSensitive, exactMatch, useWildcards) Then
                        foundRowIndex = r
                        foundColumnIndex = c
                        Return sh.GetText(r, c)
                    End If
                Next
            Next
            Return ""
        End Function

        ' A small Find dialog: each Find Next moves the active cell to the next match after it.
        Public Sub SearchWithDialog(sheetIndex As Integer, searchString As String, caseSensitive As Boolean,
                                    exactMatch As Boolean, alternateSearch As Boolean, useWildcards As Boolean,
                                    startRowIndex As Integer, startColumnIndex As Integer)
            ' The startRowIndex, startColumnIndex and alternateSearch arguments are ignored here.
            ' Each Find Next instead searches onward from the active cell and wraps past the last
            ' cell, skipping hidden rows and columns. Spread starts its search at the given cell.
            Dim sh As SheetView = Sheets(sheetIndex)
            Using f As New Form With {.Text = "Find", .FormBorderStyle = FormBorderStyle.FixedDialog, .MinimizeBox = False,
                                      .MaximizeBox = False, .ShowInTaskbar = False, .StartPosition = FormStartPosition.CenterParent,
                                      .ClientSize = New Size(330, 72)}
                Dim tb As New TextBox With {.Text = searchString, .Bounds = New Rectangle(10, 10, 220, 20)}
                Dim cs As New CheckBox With {.Text = "Match case", .Checked = caseSensitive, .Bounds = New Rectangle(10, 40, 100, 22)}
                Dim ex As New CheckBox With {.Text = "Whole cell", .Checked = exactMatch, .Bounds = New Rectangle(120, 40, 100, 22)}
                Dim findB As New Button With {.Text = "Find Next", .Bounds = New Rectangle(240, 8, 80, 24)}
                Dim closeB As New Button With {.Text = "Close", .Bounds = New Rectangle(240, 38, 80, 24), .DialogResult = DialogResult.Cancel}
                f.Controls.AddRange({tb, cs, ex, findB, closeB})
                f.AcceptButton = findB
                f.CancelButton = closeB
                AddHandler findB.Click,
                    Sub()
                        Dim nCols As Integer = sh.ColumnCount
                        Dim total As Integer = sh.RowCount * nCols
                        Dim pos As Integer = Math.Max(0, sh.ActiveRowIndex) * nCols + Math.Max(0, sh.ActiveColumnIndex)
                        For k As Integer = 1 To total
                            Dim p As Integer = (pos + k) Mod total
                            Dim r As Integer = p \ nCols, c As Integer = p Mod nCols
                            If sh.Columns(c).Visible AndAlso sh.RowVisible(r) AndAlso CellMatches(sh, r, c, tb.Text, cs.Checked, ex.Checked, useWildcards) Then
                                SetActiveCell(sh, r, c)
                                ShowRow(sheetIndex, r, VerticalPosition.Nearest)
                                Return
                            End If
                        Next
                        MessageBox.Show(f, "Search text not found.", "Find")
                    End Sub
                f.ShowDialog(FindForm())
            End Using
        End Sub
    End Class
End Namespace
