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
    ''' True when a tick cell holds True. Tick columns without a data type keep it as the text
    ''' "True".
    ''' </summary>
    Public Function IsCellTicked(ByVal CellVal As Object) As Boolean
        Return CellVal IsNot Nothing AndAlso Not IsDBNull(CellVal) AndAlso CellVal.ToString = "True"
    End Function

End Module
