Partial Module Utility

    ''' <summary>
    ''' Prepares the frmExport default instance before frmExport.ShowDialog(). The menu item that
    ''' was clicked (sender) chooses the format; ColTable lists the column names (all ticked) and
    ''' ExpTable holds the rows.
    ''' </summary>
    Public Sub SetExportFlagTrue(ByVal sender As Object, ByVal FormName As String, ByVal ColTable As DataTable, ByVal ExpTable As DataTable)
        Dim FormatStr As String
        Dim i As Integer
        With frmExport
            .ExcelFlag = False
            .ExcelWithHDFlag = False
            .XMLFlag = False
            .CSVFlag = False
            .PDFFlag = False
            .HTMLFlag = False
            Select Case CType(sender, ToolStripItem).Name
                Case "MnuExpToxlswithHD"
                    .ExcelWithHDFlag = True
                    FormatStr = "MS Excel with Headers"
                Case "ExportToXmlToolStripMenuItem"
                    .XMLFlag = True
                    FormatStr = "XML"
                Case "ExportToCSVToolStripMenuItem"
                    .CSVFlag = True
                    FormatStr = "CSV"
                Case "ExportToPDFToolStripMenuItem"
                    .PDFFlag = True
                    FormatStr = "PDF"
                Case "ExportToHTMLToolStripMenuItem"
                    .HTMLFlag = True
                    FormatStr = "HTML"
                Case Else
                    .ExcelFlag = True
                    FormatStr = "MS Excel"
            End Select
            .lblExpDet.Text = "You have chosen  to export " & FormName & " in " & FormatStr & " Format......."
            .ExpGrid.Sheets(0).DataSource = ColTable
            For i = 0 To .ExpGrid.Sheets(0).Rows.Count - 1
                .ExpGrid.Sheets(0).Cells(i, 0).Value = True
            Next
            .ExpGrid.Sheets(0).Columns(0).Width = 40
            .ExpGrid.Sheets(0).Columns(1).Width = 250
            .PassEntryName = FormName
            .NewExpGrid.Sheets(0).DataSource = ExpTable
            .tmpPassTbl = ExpTable
        End With
    End Sub

    ''' <summary>
    ''' Prints the selected cells of Grid (frm's MainGrid) through printopts, headed with Title, the
    ''' member and trader and the time, as the report windows do.
    ''' </summary>
    Public Sub PrintGridSelection(ByVal frm As Form, ByVal Grid As FarPoint.Win.Spread.FpSpread, ByVal Title As String)
        RepHeaderStr = "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/l" & Title & " For ( " & MemberCd & " - " & TraderCd & " ) To " & Format(Now(), "dd-MM-yyyy") & ", " & TimeOfDay & _
                                "/fn""Arial""/fz""9""/fb1/fi0/fu0/fk0/r/p/n"
        With pi
            .ColStart = Grid.ActiveSheet.Models.Selection.AnchorColumn
            .ColEnd = Grid.ActiveSheet.Models.Selection.LeadColumn
            .RowStart = Grid.ActiveSheet.Models.Selection.AnchorRow
            .RowEnd = Grid.ActiveSheet.Models.Selection.LeadRow
            .Header = RepHeaderStr
        End With
        If My.Forms.printopts.IsDisposed Then
            My.Forms.printopts = New printopts
        End If
        My.Forms.printopts.StartPage(frm)
    End Sub

    ''' <summary>
    ''' True when a tick cell holds True. Tick columns without a data type keep it as the text
    ''' "True".
    ''' </summary>
    Public Function IsCellTicked(ByVal CellVal As Object) As Boolean
        Return CellVal IsNot Nothing AndAlso Not IsDBNull(CellVal) AndAlso CellVal.ToString = "True"
    End Function

End Module
