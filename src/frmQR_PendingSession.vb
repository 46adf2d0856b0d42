''' <summary>
''' Pending Session Timing: the sessions of the day still to come, asked of the exchange with 3020;
''' the reply 3520 holds 20 rows of 20 bytes from 232 of each packet (count at 230): +0 Int32
''' session id (as in 7009, named by GetSession), +4 packed start time (8), +12 packed end time (8).
''' </summary>
Public Class frmQR_PendingSession

    Protected Overrides Sub DefineColumns()
        PacketRequestId = 3020
        PacketReplyId = 3520
        AddColumn("Session", "Session", GetType(String), 120)
        AddColumn("StartTime", "Start Time", GetType(String), 90)
        AddColumn("EndTime", "End Time", GetType(String), 90)
        AddColumn("SessionId", "Session Id", GetType(Integer), 0)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim Off As Integer
        tmpTable.Rows.Clear()
        For RecNo As Integer = 1 To Utility.GetDLRows_New(ReplyArr, Init.PayloadStart)
            Off = RowOffset(RecNo, 20, 20)
            tmpTable.Rows.Add(Utility.GetSession(Utility.GetNumber(ReplyArr, Off, 4)), Mid(Utility.GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, Off + 4, 8)), 12, 8), _
                              Mid(Utility.GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, Off + 12, 8)), 12, 8), Utility.GetNumber(ReplyArr, Off, 4))
        Next
    End Sub

End Class
