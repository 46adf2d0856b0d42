''' <summary>
''' Assigned Options: the option contracts assigned to the trader's clients, asked with 4002; the
''' reply 4502 holds 10 rows of 42 bytes from 232 of each packet (count at 230): +0 Int32
''' SeriesId, +4 client code (25), +29 Int32 quantity, +33 'C' call / 'P' put, +34 packed
''' date-time (8). Options Exercise reads the same rows.
''' </summary>
Public Class frmAssignedOptions

    Protected Overrides Sub DefineColumns()
        PacketRequestId = 4002
        PacketReplyId = 4502
        AddColumn("SeriesCode", "Contract Symbol", GetType(String), 110)
        AddColumn("ClientCd", "Client Code", GetType(String), 100)
        AddColumn("CallPut", "Call/Put", GetType(String), 60)
        AddColumn("Qty", "Quantity", GetType(Integer), 70)
        AddColumn("DateTime", "Date/Time", GetType(String), 130)
        AddColumn("SeriesId", "ContractID", GetType(Integer), 0)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim Off, SeriesId As Integer
        tmpTable.Rows.Clear()
        For RecNo As Integer = 1 To Utility.GetDLRows_New(ReplyArr, Init.PayloadStart)
            Off = RowOffset(RecNo, 42, 10)
            SeriesId = Utility.GetNumber(ReplyArr, Off, 4)
            tmpTable.Rows.Add(Utility.GetSeriesCode(SeriesId).Trim, GetText(ReplyArr, Off + 4, 25), IIf(Chr(ReplyArr(Off + 33)) = "C", "Call", "Put"), Utility.GetNumber(ReplyArr, Off + 29, 4), Utility.GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, Off + 34, 8)), SeriesId)
        Next
    End Sub

End Class
