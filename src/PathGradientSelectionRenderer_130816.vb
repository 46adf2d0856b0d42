' Fills a Spread selection with translucent blue through a path gradient brush built on each call.
Imports System.Drawing.Drawing2D

'数字の前が"_"なのは、番号で始まるとVBがクラスを読めないため
Public Class PathGradientSelectionRenderer_130816
    Implements FarPoint.Win.Spread.ISelectionRenderer

    Public Sub PaintSelection(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer) Implements FarPoint.Win.Spread.ISelectionRenderer.PaintSelection
        ' Empty or negative sizes draw nothing.
        If width > 0 And height > 0 Then

            Dim gp As New GraphicsPath()
            Dim gr As New Rectangle(x, y, width, height)

            gp.AddRectangle(gr)

            Dim point() As PointF = gp.PathPoints
            Dim pgb As New PathGradientBrush(point)

            pgb.CenterColor = System.Drawing.Color.FromArgb(100, 0, 0, 255)
            ' Center and edge colors match at alpha 100 of 255, so the fill is one even tint.
            Dim clr() As Color = {Color.FromArgb(100, 0, 0, 255)}
            pgb.SurroundColors = clr
            g.FillRectangle(pgb, x, y, width, height)
            ' Brush and path are created on each call, so both are freed here.
            pgb.Dispose()
            gp.Dispose()

        End If

    End Sub

End Class
