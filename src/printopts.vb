''' <summary>
''' Print options and preview for a window's grid (MainGrid). The caller fills Module1.pi with the
''' selected range and the header (RepHeaderStr), sets printingfrm and calls StartPage.
''' </summary>
Public Class printopts

    Public printingfrm As Form
    Dim PrintGrid As FarPoint.Win.Spread.FpSpread
    Dim PrintRows As New List(Of Integer)
    Dim PrintCols As New List(Of Integer)
    Dim NextRow, PageNo As Integer

    Public Sub StartPage(ByVal frm As Form)
        printingfrm = frm
        PrintGrid = CType(frm.Controls.Find("MainGrid", True)(0), FarPoint.Win.Spread.FpSpread)
        ' A single cell is no selection worth printing on its own.
        rbSelection.Enabled = (pi.RowStart <> pi.RowEnd Or pi.ColStart <> pi.ColEnd) And pi.RowStart >= 0 And pi.ColStart >= 0
        If Not rbSelection.Enabled Then rbAll.Checked = True
        Me.ShowDialog()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPreview.Click
        Dim PreviewDlg As New PrintPreviewDialog
        Dim Controller As System.Drawing.Printing.PrintController = Pdoc.PrintController
        Pdoc.DefaultPageSettings.Landscape = rbLandscape.Checked
        PreviewDlg.Document = Pdoc
        PreviewDlg.WindowState = FormWindowState.Maximized
        PreviewDlg.ShowDialog()
        ' Mono's preview leaves its own controller on the document; Print after a preview goes to the printer again.
        Pdoc.PrintController = Controller
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Dim PrintDlg As New PrintDialog
        Pdoc.DefaultPageSettings.Landscape = rbLandscape.Checked
        PrintDlg.Document = Pdoc
        If PrintDlg.ShowDialog() = DialogResult.OK Then
            Pdoc.Print()
            Me.Close()
        End If
    End Sub

    ''' <summary>The shown rows and columns of the range chosen, in grid order.</summary>
    Private Sub Pdoc_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Pdoc.BeginPrint
        Dim i As Integer
        NextRow = 0
        PageNo = 0
        PrintRows.Clear()
        PrintCols.Clear()
        With PrintGrid.Sheets(0)
            For i = 0 To .Rows.Count - 1
                If .Rows(i).Visible And (rbAll.Checked Or (i >= Math.Min(pi.RowStart, pi.RowEnd) And i <= Math.Max(pi.RowStart, pi.RowEnd))) Then PrintRows.Add(i)
            Next
            For i = 0 To .Columns.Count - 1
                If .Columns(i).Visible And (rbAll.Checked Or (i >= Math.Min(pi.ColStart, pi.ColEnd) And i <= Math.Max(pi.ColStart, pi.ColEnd))) Then PrintCols.Add(i)
            Next
        End With
    End Sub

    ''' <summary>
    ''' One page: the header text (RepHeaderStr without its font codes, /p as the page number), the
    ''' column titles, then as many rows as fit. Column widths follow the grid, scaled to the page.
    ''' </summary>
    Private Sub Pdoc_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Pdoc.PrintPage
        Dim TxtFont As New Font("Arial", 8)
        Dim HdFont As New Font("Arial", 8, FontStyle.Bold)
        Dim Fmt As New StringFormat(StringFormatFlags.NoWrap)
        Dim K As Single = 1
        ' Mono draws text on the printer page at 100/72 of its place in the default unit; in points it lands where asked.
        If Not Pdoc.PrintController.IsPreview Then e.Graphics.PageUnit = GraphicsUnit.Point : K = 0.72F
        Dim Bounds As New RectangleF(e.MarginBounds.Left * K, e.MarginBounds.Top * K, e.MarginBounds.Width * K, e.MarginBounds.Height * K)
        Dim LineH As Single = TxtFont.GetHeight(e.Graphics) + 4
        Dim y As Single = Bounds.Top
        Dim x, ScaleW, TotW As Single
        Dim HdrStr As String

        Fmt.Trimming = StringTrimming.EllipsisCharacter
        PageNo = PageNo + 1
        HdrStr = System.Text.RegularExpressions.Regex.Replace(pi.Header & "", "/f[nz]""[^""]*""|/f[biuk]\d|/[lcn]", "")
        HdrStr = HdrStr.Replace("/r", "     ").Replace("/p", "Page " & PageNo)
        e.Graphics.DrawString(HdrStr, HdFont, Brushes.Black, Bounds.Left, y)
        y = y + LineH * 2

        With PrintGrid.Sheets(0)
            For Each c As Integer In PrintCols
                TotW = TotW + .Columns(c).Width
            Next
            ScaleW = IIf(TotW * K > Bounds.Width, Bounds.Width / TotW, K)
            x = Bounds.Left
            For Each c As Integer In PrintCols
                e.Graphics.DrawString(.ColumnHeader.Cells(0, c).Text, HdFont, Brushes.Black, New RectangleF(x, y, .Columns(c).Width * ScaleW, LineH), Fmt)
                x = x + .Columns(c).Width * ScaleW
            Next
            y = y + LineH
            e.Graphics.DrawLine(Pens.Black, Bounds.Left, y, x, y)
            y = y + 2
            While NextRow < PrintRows.Count And y + LineH <= Bounds.Bottom
                x = Bounds.Left
                For Each c As Integer In PrintCols
                    e.Graphics.DrawString(.Cells(PrintRows(NextRow), c).Text, TxtFont, Brushes.Black, New RectangleF(x, y, .Columns(c).Width * ScaleW, LineH), Fmt)
                    x = x + .Columns(c).Width * ScaleW
                Next
                y = y + LineH
                NextRow = NextRow + 1
            End While
        End With
        e.HasMorePages = NextRow < PrintRows.Count
    End Sub

End Class
