''' <summary>
''' Trader Group: the member's branches and traders (TM Limits, 3087) with the group each trader
''' belongs to in the group file (GroupFileName), fetched as frmGroupLimit does; empty = none.
''' </summary>
Public Class frmTraderGroupNew

    Protected Overrides Sub DefineColumns()
        MyBase.DefineColumns()
        AddColumn("GroupId", "Group Id", GetType(Integer), 70)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim DLForm As New frmDownload
        MyBase.FillGridData(ReplyArr)
        DLForm.DL_Groups()
        DLForm.Dispose()
        For Each Fld As String() In ReadBook(Init.GroupFileName)
            If Fld.Length > 4 Then
                For Each Row As DataRow In tmpTable.Select("TraderCd = '" & Fld(4).Trim.Replace("'", "''") & "'")
                    Row("GroupId") = Val(Fld(0))
                Next
            End If
        Next
    End Sub

End Class
