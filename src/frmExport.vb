''' <summary>
''' Export dialog of the market watch and the report windows. Utility.SetExportFlagTrue fills it:
''' ExpGrid lists the column names with a tick in column 0, tmpPassTbl holds the rows, and one of
''' the flags chooses the format.
''' </summary>
Public Class frmExport

    ''' <summary>
    ''' Used as the suggested file name, as the HTML title and heading, and as the first line of the
    ''' PDF.
    ''' </summary>
    Public PassEntryName As String
    ''' <summary>
    ''' The first flag set, in the order XML, CSV, PDF, HTML, picks the format. With none of these
    ''' set, the output is an Excel XML workbook, and ExcelWithHDFlag only decides whether that
    ''' workbook gets a header row.
    ''' </summary>
    Public ExcelFlag, ExcelWithHDFlag, XMLFlag, CSVFlag, PDFFlag, HTMLFlag As Boolean
    ''' <summary>
    ''' Must be filled before Export is clicked, because every format reads its columns and rows
    ''' from this table.
    ''' </summary>
    Public tmpPassTbl As DataTable

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub ExpGrid_CellClick(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.CellClickEventArgs) Handles ExpGrid.CellClick
        If e.Column = 0 Then
            ' Only a click in column 0 flips that row's tick; clicks in other columns change
            ' nothing.
            ExpGrid.Sheets(0).Cells(e.Row, 0).Value = Not IsCellTicked(ExpGrid.Sheets(0).Cells(e.Row, 0).Value)
        End If
    End Sub

    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim SaveDlg As New SaveFileDialog
        ' The ticks are read again inside ExportToFile, so both calls see the grid as it stands at
        ' the moment of the click.
        If GetExportColumns().Count = 0 Then
            MsgBox("Please select at least one column to export.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If XMLFlag Then
            SaveDlg.Filter = "XML Files (*.xml)|*.xml"
        ElseIf CSVFlag Then
            SaveDlg.Filter = "CSV Files (*.csv)|*.csv"
        ElseIf PDFFlag Then
            SaveDlg.Filter = "PDF Files (*.pdf)|*.pdf"
        ElseIf HTMLFlag Then
            SaveDlg.Filter = "HTML Files (*.html)|*.html"
        Else
            SaveDlg.Filter = "MS Excel Files (*.xls)|*.xls"
        End If
        SaveDlg.FileName = PassEntryName
        If SaveDlg.ShowDialog() = DialogResult.OK Then
            ' The message and the close follow whatever ExportToFile returns. Cancelling the save
            ' dialog leaves the form open with its ticks kept.
            ExportToFile(SaveDlg.FileName)
            MsgBox(PassEntryName & " exported to " & SaveDlg.FileName, MsgBoxStyle.Information)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' The ticked columns of tmpPassTbl, in the order listed. A listed name that is no column of the
    ''' table stands for the table column at the same position.
    ''' </summary>
    Private Function GetExportColumns() As List(Of DataColumn)
        Dim ExpCols As New List(Of DataColumn)
        Dim i As Integer
        With ExpGrid.Sheets(0)
            For i = 0 To .Rows.Count - 1
                If IsCellTicked(.Cells(i, 0).Value) Then
                    ' DataColumnCollection.Contains ignores case. When the name is not found, the
                    ' grid row's position is used instead: for example, ticked row 2 maps to table
                    ' column 2. A row beyond the table's column count is skipped without notice.
                    If tmpPassTbl.Columns.Contains(.Cells(i, 1).Text) Then
                        ExpCols.Add(tmpPassTbl.Columns(.Cells(i, 1).Text))
                    ElseIf i < tmpPassTbl.Columns.Count Then
                        ExpCols.Add(tmpPassTbl.Columns(i))
                    End If
                End If
            Next
        End With
        Return ExpCols
    End Function

    Private Function CellStr(ByVal Rw As DataRow, ByVal Col As DataColumn) As String
        Return IIf(IsDBNull(Rw(Col)), "", Rw(Col).ToString)
    End Function

    ''' <summary>Writes the ticked columns of every row of tmpPassTbl in the chosen format.</summary>
    Public Function ExportToFile(ByVal FileName As String) As Boolean
        Dim ExpCols As List(Of DataColumn) = GetExportColumns()
        Dim Out As New System.Text.StringBuilder
        Dim Rw As DataRow
        Dim i As Integer

        If XMLFlag Then
            Dim ColNames As New List(Of String)
            For Each Col As DataColumn In ExpCols
                ColNames.Add(Col.ColumnName)
            Next
            ' ToTable with distinct False keeps every row but only the named columns, in tick
            ' order. Its rows follow DefaultView's filter and sort, while the other formats walk
            ' tmpPassTbl.Rows directly.
            Dim XmlTbl As DataTable = tmpPassTbl.DefaultView.ToTable(False, ColNames.ToArray)
            XmlTbl.TableName = "Record"
            ' WriteSchema puts the column types into the file, so the table can be read back with
            ' its types.
            XmlTbl.WriteXml(FileName, XmlWriteMode.WriteSchema)
            Return True
        End If

        If CSVFlag Then
            Out.AppendLine(String.Join(",", ExpCols.Select(Function(Col) CsvStr(Col.ColumnName))))
            For Each Rw In tmpPassTbl.Rows
                Out.AppendLine(String.Join(",", ExpCols.Select(Function(Col) CsvStr(CellStr(Rw, Col)))))
            Next
        ElseIf HTMLFlag Then
            Out.AppendLine("<html><head><title>" & System.Net.WebUtility.HtmlEncode(PassEntryName) & "</title></head><body>")
            Out.AppendLine("<h3>" & System.Net.WebUtility.HtmlEncode(PassEntryName) & "</h3><table border=""1"" cellspacing=""0"" cellpadding=""2"">")
            Out.AppendLine("<tr>" & String.Concat(ExpCols.Select(Function(Col) "<th>" & System.Net.WebUtility.HtmlEncode(Col.ColumnName) & "</th>")) & "</tr>")
            For Each Rw In tmpPassTbl.Rows
                Out.AppendLine("<tr>" & String.Concat(ExpCols.Select(Function(Col) "<td>" & System.Net.WebUtility.HtmlEncode(CellStr(Rw, Col)) & "</td>")) & "</tr>")
            Next
            Out.AppendLine("</table></body></html>")
        ElseIf PDFFlag Then
            WritePDF(FileName, ExpCols)
            Return True
        Else
            ' MS Excel as an XML Spreadsheet 2003 workbook; with headers the first row holds the
            ' column names.
            Out.AppendLine("<?xml version=""1.0""?><?mso-application progid=""Excel.Sheet""?>")
            Out.AppendLine("<Workbook xmlns=""urn:schemas-microsoft-com:office:spreadsheet"" xmlns:ss=""urn:schemas-microsoft-com:office:spreadsheet"">")
            Out.AppendLine("<Worksheet ss:Name=""Sheet1""><Table>")
            If ExcelWithHDFlag Then
                Out.AppendLine("<Row>" & String.Concat(ExpCols.Select(Function(Col) XlsCell(Col.ColumnName, False))) & "</Row>")
            End If
            For Each Rw In tmpPassTbl.Rows
                ' A value passing IsNumeric is written as a Number cell, for example 12.5;
                ' anything else, such as ABC or a null, is written as a String cell.
                Out.AppendLine("<Row>" & String.Concat(ExpCols.Select(Function(Col) XlsCell(CellStr(Rw, Col), IsNumeric(Rw(Col))))) & "</Row>")
            Next
            Out.AppendLine("</Table></Worksheet></Workbook>")
        End If
        ' The length is taken before writing, so the result says whether any text was built for
        ' the file.
        i = Out.Length
        System.IO.File.WriteAllText(FileName, Out.ToString)
        Return i > 0
    End Function

    Private Function CsvStr(ByVal FieldStr As String) As String
        ' A field holding a comma, quote or line break is quoted, with each inner quote doubled:
        ' He said "hi" becomes "He said ""hi""".
        If FieldStr.IndexOfAny(New Char() {","c, """"c, ControlChars.Cr, ControlChars.Lf}) <> -1 Then
            Return """" & FieldStr.Replace("""", """""") & """"
        End If
        Return FieldStr
    End Function

    Private Function XlsCell(ByVal FieldStr As String, ByVal NumFlag As Boolean) As String
        ' Escape replaces the XML-special characters, so cell text cannot break the workbook
        ' markup.
        Return "<Cell><Data ss:Type=""" & IIf(NumFlag, "Number", "String") & """>" & System.Security.SecurityElement.Escape(FieldStr) & "</Data></Cell>"
    End Function

    ''' <summary>
    ''' A plain PDF: fixed-width text in Courier 8 pt on landscape A4 pages, with the title and the
    ''' column names on the first page.
    ''' </summary>
    Private Sub WritePDF(ByVal FileName As String, ByVal ExpCols As List(Of DataColumn))
        Dim Lines As New List(Of String)
        Dim Widths As New List(Of Integer)
        Dim LinesPerPage As Integer = 55
        Dim Pdf As New System.Text.StringBuilder
        Dim Offsets As New List(Of Integer)
        Dim PageCnt, p, i As Integer
        Dim PageText As System.Text.StringBuilder

        For Each Col As DataColumn In ExpCols
            ' Each column is as wide as its longest text, capped at 30, plus one separating space.
            ' A name Qty with values of up to 5 characters gives 6; a 45-character value gives 31
            ' and is cut to 30 characters.
            Dim ColW As Integer = Col.ColumnName.Length
            For Each Rw As DataRow In tmpPassTbl.Rows
                ColW = Math.Max(ColW, CellStr(Rw, Col).Length)
            Next
            Widths.Add(Math.Min(ColW, 30) + 1)
        Next
        Lines.Add(PassEntryName & "  " & Format(Now(), "dd-MM-yyyy HH:mm:ss"))
        Lines.Add("")
        ' Left cuts each text to one less than the column width, so PadRight always leaves at
        ' least one space between columns.
        Lines.Add(String.Concat(ExpCols.Select(Function(Col, k) Strings.Left(Col.ColumnName, Widths(k) - 1).PadRight(Widths(k)))))
        Lines.Add(New String("-"c, Widths.Sum()))
        For Each Rw As DataRow In tmpPassTbl.Rows
            Lines.Add(String.Concat(ExpCols.Select(Function(Col, k) Strings.Left(CellStr(Rw, Col), Widths(k) - 1).PadRight(Widths(k)))))
        Next

        ' Ceiling division counts the four title and header lines too. For example, 120 lines give
        ' (120 + 54) \ 55 = 3 pages, and only the first page carries the title.
        PageCnt = (Lines.Count + LinesPerPage - 1) \ LinesPerPage
        Pdf.Append("%PDF-1.4" & vbLf)
        ' Offsets records where objects 1, 2, 3, 4, 5 and so on start, in object-number order, as
        ' the xref table needs. Every character here is ASCII, so character counts equal byte
        ' offsets.
        Offsets.Add(Pdf.Length)
        Pdf.Append("1 0 obj << /Type /Catalog /Pages 2 0 R >> endobj" & vbLf)
        Offsets.Add(Pdf.Length)
        Pdf.Append("2 0 obj << /Type /Pages /Count " & PageCnt & " /Kids [")
        For p = 0 To PageCnt - 1
            ' Page p is object 4 + 2p and its content stream is object 5 + 2p; three pages give
            ' Kids 4, 6 and 8.
            Pdf.Append(" " & (4 + p * 2) & " 0 R")
        Next
        Pdf.Append(" ] >> endobj" & vbLf)
        Offsets.Add(Pdf.Length)
        Pdf.Append("3 0 obj << /Type /Font /Subtype /Type1 /BaseFont /Courier >> endobj" & vbLf)
        For p = 0 To PageCnt - 1
            ' This sets 8 pt Courier with a 10-point line step and starts at x 30, y 565 on the
            ' 842 by 595 landscape page. Each T* moves down one line, so 55 lines end near the
            ' bottom margin.
            PageText = New System.Text.StringBuilder("BT /F1 8 Tf 10 TL 30 565 Td" & vbLf)
            For i = p * LinesPerPage To Math.Min(Lines.Count, (p + 1) * LinesPerPage) - 1
                PageText.Append("(" & PdfStr(Lines(i)) & ") Tj T*" & vbLf)
            Next
            PageText.Append("ET")
            Offsets.Add(Pdf.Length)
            Pdf.Append((4 + p * 2) & " 0 obj << /Type /Page /Parent 2 0 R /MediaBox [0 0 842 595] /Resources << /Font << /F1 3 0 R >> >> /Contents " & (5 + p * 2) & " 0 R >> endobj" & vbLf)
            Offsets.Add(Pdf.Length)
            ' Length counts characters, which match bytes because PdfStr leaves only ASCII.
            Pdf.Append((5 + p * 2) & " 0 obj << /Length " & PageText.Length & " >> stream" & vbLf & PageText.ToString & vbLf & "endstream endobj" & vbLf)
        Next
        ' i now holds the byte position of the xref table, which startxref must point to.
        i = Pdf.Length
        ' Entry 0 is the required free entry, so the table size is the object count plus one.
        Pdf.Append("xref" & vbLf & "0 " & (Offsets.Count + 1) & vbLf & "0000000000 65535 f " & vbLf)
        For Each ObjOffset As Integer In Offsets
            Pdf.Append(ObjOffset.ToString("0000000000") & " 00000 n " & vbLf)
        Next
        Pdf.Append("trailer << /Size " & (Offsets.Count + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & i & vbLf & "%%EOF" & vbLf)
        System.IO.File.WriteAllBytes(FileName, System.Text.Encoding.ASCII.GetBytes(Pdf.ToString))
    End Sub

    ''' <summary>PDF string text: ASCII only, with the brackets and backslash escaped.</summary>
    Private Function PdfStr(ByVal LineStr As String) As String
        Dim Ch As Char
        Dim Res As New System.Text.StringBuilder
        For Each Ch In LineStr
            If Ch = "("c Or Ch = ")"c Or Ch = "\"c Then
                Res.Append("\" & Ch)
            ElseIf AscW(Ch) < 32 Or AscW(Ch) > 126 Then
                Res.Append("?")
            Else
                Res.Append(Ch)
            End If
        Next
        Return Res.ToString
    End Function

End Class
