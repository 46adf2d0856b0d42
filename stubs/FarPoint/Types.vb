' Stand-in for FarPoint Spread for WinForms, which can't be had here: the small types (enums, skins, grid
' lines, input map, event arguments, cell types) that the program's grids use.

Namespace FarPoint.Win
    Public Enum VisualStyles
        Auto
        [On]
        Off
    End Enum
End Namespace

Namespace FarPoint.Win.Spread
    Public Enum ScrollBarPolicy
        AsNeeded
        Always
        Never
    End Enum
    <Flags> Public Enum SelectionBlockOptions
        None = 0
        Cells = 1
        Rows = 2
        Columns = 4
        Sheet = 8
    End Enum
    Public Enum OperationMode
        Normal
        [ReadOnly]
        RowMode
        SingleSelect
        MultiSelect
        ExtendedSelect
    End Enum
    Public Enum SelectionStyles
        None
        SelectionColors
        SelectionRenderer
        Both
    End Enum
    Public Enum GridLines
        None
        Horizontal
        Vertical
        Both
    End Enum
    Public Enum GridLineType
        None
        Flat
        Raised
        Lowered
        FlatVert
    End Enum
    Public Enum CellHorizontalAlignment
        General
        Left
        Center
        Right
    End Enum
    Public Enum CellVerticalAlignment
        General
        Top
        Center
        Bottom
    End Enum
    Public Enum VerticalPosition
        Top
        Center
        Bottom
        Nearest
    End Enum
    Public Enum InputMapMode
        WhenFocused
        WhenAncestorOfFocused
    End Enum

    Public NotInheritable Class SpreadActions
        Public Shared ReadOnly None As Object = New Object()
        Private Sub New()
        End Sub
    End Class

    Public Class Keystroke
        Friend ReadOnly KeyData As Keys
        Public Sub New(keyCode As Keys, modifiers As Keys)
            KeyData = keyCode Or modifiers
        End Sub
    End Class

    ' Keystroke -> action. The grid lets a key mapped to SpreadActions.None through to the form.
    Public Class InputMap
        Private ReadOnly mMap As New Dictionary(Of Keys, Object)
        Public Sub New()
        End Sub
        Public Sub Put(keystroke As Keystroke, actionKey As Object)
            mMap(keystroke.KeyData) = actionKey
        End Sub
        Friend Function IsNone(keyData As Keys) As Boolean
            Dim a As Object = Nothing
            Return mMap.TryGetValue(keyData, a) AndAlso a Is SpreadActions.None
        End Function
    End Class

    Public Class GridLine
        Friend ReadOnly Type As GridLineType
        Friend ReadOnly Color As Color
        Public Sub New(type As GridLineType, color As Color)
            Me.Type = type
            Me.Color = color
        End Sub
    End Class

    ' A skin only keeps its colours; SheetView.ActiveSkin copies them onto the sheet's styles.
    Public Class SheetSkin
        Friend BackColor, CellBackColor, CellForeColor, GridLineColor, HeaderBackColor, HeaderForeColor,
               SelectionBackColor, SelectionForeColor, EvenRowBackColor, OddRowBackColor As Color
        Friend GridLines As GridLines
        Friend ShowColumnHeader, ShowRowHeader As Boolean
        ''' <summary>
        ''' Only the colours, grid lines and the two header flags are kept here. The name, footer
        ''' colours, flat header and footer flags, bold fonts, the column footer flag and the parent
        ''' style names are accepted but dropped, whereas the FarPoint skin keeps and applies them.
        ''' </summary>
        Public Sub New(name As String, backColor As Color, cellBackColor As Color, cellForeColor As Color,
                       gridLineColor As Color, gridLines As GridLines, headerBackColor As Color,
                       footerBackColor As Color, headerForeColor As Color, footerForeColor As Color,
                       selectionBackColor As Color, selectionForeColor As Color, evenRowBackColor As Color,
                       oddRowBackColor As Color, flatColumnHeader As Boolean, flatColumnFooter As Boolean,
                       flatRowHeader As Boolean, headerFontBold As Boolean, footerFontBold As Boolean,
                       showColumnHeader As Boolean, showColumnFooter As Boolean, showRowHeader As Boolean,
                       columnHeaderParent As String, columnFooterParent As String, rowHeaderParent As String,
                       dataAreaParent As String, cornerParent As String)
            Me.BackColor = backColor
            Me.CellBackColor = cellBackColor
            Me.CellForeColor = cellForeColor
            Me.GridLineColor = gridLineColor
            Me.GridLines = gridLines
            Me.HeaderBackColor = headerBackColor
            Me.HeaderForeColor = headerForeColor
            Me.SelectionBackColor = selectionBackColor
            Me.SelectionForeColor = selectionForeColor
            Me.EvenRowBackColor = evenRowBackColor
            Me.OddRowBackColor = oddRowBackColor
            Me.ShowColumnHeader = showColumnHeader
            Me.ShowRowHeader = showRowHeader
        End Sub
    End Class

    ' Must contain exactly this one member: two program classes implement it.
    Public Interface ISelectionRenderer
        Sub PaintSelection(g As Graphics, x As Integer, y As Integer, width As Integer, height As Integer)
    End Interface

    Public Class LeaveCellEventArgs
        Inherits EventArgs
        Friend Sub New(row As Integer, column As Integer, newRow As Integer, newColumn As Integer)
            Me.Row = row
            Me.Column = column
            Me.NewRow = newRow
            Me.NewColumn = newColumn
        End Sub
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property NewRow As Integer
        Public ReadOnly Property NewColumn As Integer
    End Class

    Public Class CellClickEventArgs
        Inherits EventArgs
        Friend Sub New(row As Integer, column As Integer, button As MouseButtons)
            Me.Row = row
            Me.Column = column
            Me.Button = button
        End Sub
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property Button As MouseButtons
    End Class
End Namespace

Namespace FarPoint.Win.Spread.Model
    Public Enum ReferenceStyle
        A1
        R1C1
    End Enum
    Public Enum SelectionPolicy
        [Single]
        Range
        MultiRange
    End Enum
    Public Enum SelectionUnit
        Cell
        Row
        Column
    End Enum
    Public Interface ISheetSelectionModel
        ReadOnly Property AnchorRow As Integer
        ReadOnly Property AnchorColumn As Integer
        ReadOnly Property LeadRow As Integer
        ReadOnly Property LeadColumn As Integer
    End Interface
End Namespace

Namespace FarPoint.Win.Spread.CellType
    ' A cell type only changes how a value is shown (every grid is locked).
    ' It has no members: ButtonCellType is imported as a type (frmDownload), so it must bring no names in.
    Public Interface ICellType
    End Interface

    Public Enum DateTimeFormat
        ShortDate
        UserDefined
    End Enum

    Public Class NumberCellType
        Implements ICellType
        Public Property DecimalPlaces As Integer = 2
        ''' <summary>
        ''' Stored but never read here, so values above it are neither refused nor clipped, unlike
        ''' the FarPoint number cell type, which limits what can be entered.
        ''' </summary>
        Public Property MaximumValue As Double = 10000000.0
        Friend Function Format(value As Object) As String
            If TypeOf value Is Boolean OrElse TypeOf value Is String OrElse Not IsNumeric(value) Then Return Convert.ToString(value)
            Return Convert.ToDouble(value).ToString("F" & DecimalPlaces)
        End Function
    End Class

    Public Class DateTimeCellType
        Implements ICellType
        Public Property DateTimeFormat As DateTimeFormat
        Public Property UserDefinedFormat As String = ""
        Friend Function Format(value As Object) As String
            If Not TypeOf value Is Date Then Return Convert.ToString(value)
            If DateTimeFormat = DateTimeFormat.UserDefined Then Return CDate(value).ToString(UserDefinedFormat)
            Return CDate(value).ToShortDateString()
        End Function
    End Class

    ''' <summary>
    ''' Has an empty body, so no button is drawn and no click is reported, unlike the FarPoint
    ''' button cell type, which paints a button and raises a button-clicked event on the control.
    ''' </summary>
    Public Class ButtonCellType
        Implements ICellType
    End Class
End Namespace

Namespace FarPoint.Win.Spread.Model
    ' The sheet's own (ungrouped) rows; Models.Data holds it until the user groups.
    Friend Class PlainDataModel
    End Class

    ' Rows grouped by one or more columns (dragged to the group bar). The sheet shows a header row for
    ' each group and the rows of the expanded ones.
    Public Class GroupDataModel
        Friend ReadOnly Sheet As SheetView
        Friend ReadOnly GroupColumns As New List(Of Integer)
        Friend ReadOnly Collapsed As New HashSet(Of String)
        Friend Built As New List(Of Group)
        Friend Sub New(sheet As SheetView, target As Object)
            Me.Sheet = sheet
            TargetModel = target
        End Sub
        Public ReadOnly Property TargetModel As Object
        Public ReadOnly Property Groups As List(Of Group)
            Get
                Sheet.EnsureMap()
                Return Built
            End Get
        End Property
    End Class

    ' Rows holds the group's inner groups, or its rows (storage row numbers).
    Public Class Group
        Friend ReadOnly Model As GroupDataModel
        Friend ReadOnly Key, Text As String
        Friend ReadOnly Level As Integer
        Friend Sub New(model As GroupDataModel, key As String, text As String, level As Integer)
            Me.Model = model
            Me.Key = key
            Me.Text = text
            Me.Level = level
        End Sub
        Public ReadOnly Property Rows As New List(Of Object)
        Public Property Expanded As Boolean
            Get
                Return Not Model.Collapsed.Contains(Key)
            End Get
            Set(value As Boolean)
                If value Then Model.Collapsed.Remove(Key) Else Model.Collapsed.Add(Key)
                Model.Sheet.Regroup()
            End Set
        End Property
        Friend ReadOnly Property Count As Integer
            Get
                Return Rows.Sum(Function(o) If(TypeOf o Is Group, CType(o, Group).Count, 1))
            End Get
        End Property
    End Class
End Namespace
