''' <summary>
''' Collateral Status: each client's funds lodged as collateral and how much of them orders block
''' and trades use, summed over the underlyings. Asked with 3082 (the reply 3582 of Fund
''' Utilization: 4 slots of 97 bytes from 230 of each packet, no count, a space at +39 marks an
''' empty slot; +39 Int32 settlement type, +43 client code (25), +69 Int32 underlying,
''' +73 Int64 allocated, +81 Int64 blocked by orders, +89 Int64 used by trades, in hundredths).
''' </summary>
Public Class frmCollStatus

    Protected Overrides Sub DefineColumns()
        PacketRequestId = 3082
        PacketReplyId = 3582
        AddColumn("ClientCd", "Client Code", GetType(String), 100)
        AddColumn("ClientName", "Client Name", GetType(String), 180)
        AddColumn("Collateral", "Collateral", GetType(Decimal), 110)
        AddColumn("Blocked", "Blocked (Orders)", GetType(Decimal), 110)
        AddColumn("Utilized", "Utilized (Trades)", GetType(Decimal), 110)
        AddColumn("Available", "Available", GetType(Decimal), 110)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        Dim Off As Integer
        Dim ClientCd As String
        Dim ClientDet As New Init.struClientDet
        Dim Row As DataRow
        tmpTable.Rows.Clear()
        tmpTable.PrimaryKey = New DataColumn() {tmpTable.Columns("ClientCd")}
        For Slot As Integer = 0 To (ReplyArr.Length \ Init.RepPacketSize_New) * 4 - 1
            Off = (Slot \ 4) * Init.RepPacketSize_New + Init.PayloadStart + (Slot Mod 4) * 97
            If ReplyArr(Off + 39) = 32 Then Continue For
            ClientCd = GetText(ReplyArr, Off + 43, 25)
            Row = tmpTable.Rows.Find(ClientCd)
            If Row Is Nothing Then
                Init.dictClientList.TryGetValue(ClientCd, ClientDet)
                Row = tmpTable.Rows.Add(ClientCd, ClientDet.ClientName, 0, 0, 0, 0)
            End If
            Row("Collateral") += BitConverter.ToInt64(ReplyArr, Off + 73) / 100D
            Row("Blocked") += BitConverter.ToInt64(ReplyArr, Off + 81) / 100D
            Row("Utilized") += BitConverter.ToInt64(ReplyArr, Off + 89) / 100D
            Row("Available") = Row("Collateral") - Row("Blocked") - Row("Utilized")
        Next
    End Sub

End Class
