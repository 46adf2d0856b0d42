''' <summary>
''' Print settings handed from the report forms to the printopts dialog.
''' </summary>
Public Module Module1

    ''' <summary>Selected grid range and header markup of the report to print.</summary>
    Public Structure tPrintInfo
        Dim ColStart As Integer
        Dim ColEnd As Integer
        Dim RowStart As Integer
        Dim RowEnd As Integer
        Dim Header As String
    End Structure

    Public pi As tPrintInfo

End Module
