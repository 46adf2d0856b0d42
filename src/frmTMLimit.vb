''' <summary>
''' TM Limits: the exposure limits the trading member has set on its branches and traders, asked
''' with 3087 (the reply 3587 of TM Limit Utilization: 9 rows of 50 bytes from 232, count at 230;
''' +0 'B' branch / 'T' trader, +1 branch code (15), +16 trader code (10), +26 Int64 limit in
''' hundredths, -1 = no cap).
''' </summary>
Public Class frmTMLimit

    Protected Overrides Sub DefineColumns()
        PacketRequestId = 3087
        PacketReplyId = 3587
        AddColumn("EntityType", "Entity Type", GetType(String), 80)
        AddColumn("BranchCd", "Branch Code", GetType(String), 110)
        AddColumn("TraderCd", "Trader Code", GetType(String), 90)
        AddColumn("ExposureLimit", "Exposure Limit", GetType(Decimal), 130)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim Off As Integer
        tmpTable.Rows.Clear()
        For RecNo As Integer = 1 To Utility.GetDLRows_New(ReplyArr, Init.PayloadStart)
            Off = RowOffset(RecNo, 50, 9)
            tmpTable.Rows.Add(IIf(Chr(ReplyArr(Off)) = "B", "Branch", "Trader"), GetText(ReplyArr, Off + 1, 15), GetText(ReplyArr, Off + 16, 10), BitConverter.ToInt64(ReplyArr, Off + 26) / 100D)
        Next
    End Sub

End Class
