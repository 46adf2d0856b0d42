''' <summary>
''' Exchange Calendar: the exchange's days, asked with 3086; the reply 3586 holds 7 rows of 59 bytes
''' from 232 of each packet (count at 230): +0 packed date (8, time bytes 0), +8 day type 'T'
''' trading day / 'H' holiday / 'W' weekly off, +9 description (50).
''' </summary>
Public Class frmQR_ExchCalendar

    Protected Overrides Sub DefineColumns()
        PacketRequestId = 3086
        PacketReplyId = 3586
        AddColumn("CalDate", "Date", GetType(Date), 90)
        AddColumn("WeekDay", "Day", GetType(String), 80)
        AddColumn("DayType", "Day Type", GetType(String), 90)
        AddColumn("Description", "Description", GetType(String), 250)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim Off As Integer
        Dim CalDate As Date
        tmpTable.Rows.Clear()
        For RecNo As Integer = 1 To Utility.GetDLRows_New(ReplyArr, Init.PayloadStart)
            Off = RowOffset(RecNo, 59, 7)
            CalDate = New Date(ReplyArr(Off + 3) * 100 + ReplyArr(Off + 4), ReplyArr(Off + 5), ReplyArr(Off + 6))
            tmpTable.Rows.Add(CalDate, CalDate.DayOfWeek.ToString, Choose(InStr("THW", Chr(ReplyArr(Off + 8))) + 1, "", "Trading Day", "Holiday", "Weekly Off"), GetText(ReplyArr, Off + 9, 50))
        Next
    End Sub

End Class
