''' <summary>
''' Group Limits: the group file (GroupFileName) that frmDownload.DL_Groups writes from the groups
''' download 1214 → 1314, fetched again on each refresh. A line is
''' group id|buy limit|sell limit|active flag (Y/N)|trader code.
''' </summary>
Public Class frmGroupLimit

    Protected Overrides Sub DefineColumns()
        AddColumn("GroupId", "Group Id", GetType(Integer), 70)
        AddColumn("TraderCd", "Trader Code", GetType(String), 90)
        AddColumn("BuyLimit", "Buy Limit", GetType(Decimal), 110)
        AddColumn("SellLimit", "Sell Limit", GetType(Decimal), 110)
        AddColumn("Active", "Active", GetType(String), 60)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim DLForm As New frmDownload
        DLForm.DL_Groups()
        DLForm.Dispose()
        FillFromGroupFile()
    End Sub

    ''' <summary>The rows of the group file as it stands.</summary>
    Friend Sub FillFromGroupFile()
        tmpTable.Rows.Clear()
        For Each Fld As String() In ReadBook(Init.GroupFileName)
            If Fld.Length > 4 Then tmpTable.Rows.Add(Val(Fld(0)), Fld(4).Trim, Val(Fld(1)), Val(Fld(2)), Fld(3).Trim)
        Next
    End Sub

End Class
