''' <summary>
''' Exchange Messages Details: the exchange's news from the news file (NEWSHDLNFileName), one line
''' per message, seq|flag|text|from|to, written by the download and the news broadcasts.
''' </summary>
Public Class frmNewsHeadLines

    Protected Overrides Sub DefineColumns()
        AddColumn("NewsId", "Message No.", GetType(Integer), 80)
        AddColumn("Priority", "Priority", GetType(Integer), 60)
        AddColumn("Headline", "Message", GetType(String), 450)
        AddColumn("ValidFrom", "Valid From", GetType(String), 130)
        AddColumn("ValidTo", "Valid To", GetType(String), 130)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        tmpTable.Rows.Clear()
        For Each Fld As String() In ReadBook(Init.NEWSHDLNFileName)
            If Fld.Length >= 5 Then tmpTable.Rows.Add(Val(Fld(0)), Val(Fld(1)), Fld(2), Fld(3), Fld(4))
        Next
    End Sub

End Class
