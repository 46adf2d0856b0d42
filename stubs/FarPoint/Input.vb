' Stand-in for FarPoint Input for WinForms (FpInteger, FpDouble, FpCurrency), which can't be had here:
' numeric text boxes whose Value and Text follow each other, kept within their limits.

Namespace FarPoint.Win.Input
    Public Enum HorizontalAlignment
        Near
        Center
        Far
    End Enum

    Public Enum EditModeCursorPosition
        AllSelected
        [Select]
    End Enum

    Public Interface IBorder
    End Interface

    Public Class EmptyBorder
        Implements IBorder
    End Class

    ' Base of the numeric boxes. ToString gives the type's full name, which the program compares with.
    Public Class SuperEditLicensed
        Inherits TextBox
        Private mAlign As HorizontalAlignment

        Public Property AllowClipboardKeys As Boolean
        ''' <summary>
        ''' Border, ButtonMarginColor and the two margins are only stored here; nothing in this stub
        ''' draws or lays out with them, whereas FarPoint's input controls use them for their frame
        ''' and spacing.
        ''' </summary>
        Public Property Border As IBorder
        Public Property ButtonMarginColor As Color
        Public Property EditModeCursorPosition As EditModeCursorPosition
        Public Property MarginRight As Integer
        Public Property MarginTop As Integer

        Public Property AutoHeight As Boolean
            Get
                Return AutoSize
            End Get
            Set(value As Boolean)
                AutoSize = value
            End Set
        End Property

        Public Property AlignHorz As HorizontalAlignment
            Get
                Return mAlign
            End Get
            Set(value As HorizontalAlignment)
                mAlign = value
                TextAlign = If(value = HorizontalAlignment.Far, System.Windows.Forms.HorizontalAlignment.Right,
                            If(value = HorizontalAlignment.Center, System.Windows.Forms.HorizontalAlignment.Center, System.Windows.Forms.HorizontalAlignment.Left))
            End Set
        End Property

        Public Overloads Sub Focus(selectAll As Boolean)
            Focus()
            If selectAll Then Me.SelectAll()
        End Sub

        ' Up and Down reach KeyDown (the order forms step the quantity with them).
        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Return keyData = Keys.Up OrElse keyData = Keys.Down OrElse MyBase.IsInputKey(keyData)
        End Function

        Public Overrides Function ToString() As String
            Return [GetType]().FullName
        End Function

        Protected Overrides Sub OnEnter(e As EventArgs)
            MyBase.OnEnter(e)
            If EditModeCursorPosition = EditModeCursorPosition.AllSelected Then SelectAll()
        End Sub

        ' Digits, control keys and, where the box allows them, one decimal point and a leading minus.
        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If e.Handled OrElse Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) Then Return
            If e.KeyChar = DecimalChar AndAlso DecimalChar <> "" AndAlso Not Text.Contains(DecimalChar) Then Return
            If e.KeyChar = "-"c AndAlso AllowMinus AndAlso SelectionStart = 0 AndAlso Not Text.Contains("-") Then Return
            e.Handled = True
        End Sub

        Protected Overridable ReadOnly Property DecimalChar As String
            Get
                Return ""
            End Get
        End Property

        Protected Overridable ReadOnly Property AllowMinus As Boolean
            Get
                Return False
            End Get
        End Property

        ' The typed text is brought within the limits when the box is left.
        Protected Overrides Sub OnValidating(e As System.ComponentModel.CancelEventArgs)
            MyBase.OnValidating(e)
            Clamp()
        End Sub

        Protected Overridable Sub Clamp()
        End Sub
    End Class

    Public Class FpInteger
        Inherits SuperEditLicensed
        Public Property MinValue As Long = Integer.MinValue
        Public Property MaxValue As Long = Integer.MaxValue
        Public Property ButtonWidth As Integer

        Public Property Value As Object
            Get
                Dim v As Long
                If Long.TryParse(Text, v) Then Return v
                Return Nothing
            End Get
            Set(value As Object)
                Text = If(value Is Nothing OrElse value Is DBNull.Value, "", CLng(value).ToString(Globalization.CultureInfo.InvariantCulture))
            End Set
        End Property

        Protected Overrides ReadOnly Property AllowMinus As Boolean
            Get
                Return MinValue < 0
            End Get
        End Property

        Protected Overrides Sub Clamp()
            Dim v As Object = Value
            If v IsNot Nothing Then Value = Math.Max(MinValue, Math.Min(MaxValue, CLng(v)))
        End Sub
    End Class

    Public Class FpDouble
        Inherits SuperEditLicensed
        Public Property MinValue As Double = Double.MinValue
        Public Property MaxValue As Double = Double.MaxValue
        Public Property DecimalPlaces As Integer = 2
        Public Property DecimalSeparator As String = "."
        Public Property NumberGroupSeparator As String = ","
        Public Property FixedPoint As Boolean

        ' Read as a Decimal; written with DecimalPlaces when FixedPoint is on, never with group separators.
        Public Property Value As Object
            Get
                Dim v As Decimal
                Dim t As String = Text
                If NumberGroupSeparator <> "" Then t = t.Replace(NumberGroupSeparator, "")
                If DecimalSeparator <> "" Then t = t.Replace(DecimalSeparator, ".")
                If Decimal.TryParse(t,
                                    Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture, v) Then Return v
                Return Nothing
            End Get
            Set(value As Object)
                If value Is Nothing OrElse value Is DBNull.Value Then
                    Text = ""
                Else
                    Dim d As Decimal = CDec(value)
                    Text = If(FixedPoint, d.ToString("F" & DecimalPlaces, Globalization.CultureInfo.InvariantCulture),
                              d.ToString(Globalization.CultureInfo.InvariantCulture)).Replace(".", If(DecimalSeparator, "."))
                End If
            End Set
        End Property

        Protected Overrides ReadOnly Property DecimalChar As String
            Get
                Return DecimalSeparator
            End Get
        End Property

        Protected Overrides ReadOnly Property AllowMinus As Boolean
            Get
                Return MinValue < 0
            End Get
        End Property

        Protected Overrides Sub Clamp()
            Dim v As Object = Value
            If v IsNot Nothing Then Value = CDec(Math.Max(MinValue, Math.Min(MaxValue, CDbl(v))))
        End Sub
    End Class

    ''' <summary>
    ''' Adds nothing to FpDouble in this stub, so the text shows no currency symbol, unlike
    ''' FarPoint's FpCurrency, which shows its value formatted as currency.
    ''' </summary>
    Public Class FpCurrency
        Inherits FpDouble
    End Class
End Namespace
