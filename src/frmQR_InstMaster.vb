''' <summary>
''' Inst. Master: the clients (institutions) the download holds (Init.dictClientList, from the
''' client list download; no inst.mas is written).
''' </summary>
Public Class frmQR_InstMaster

    Protected Overrides Sub DefineColumns()
        AddColumn("ClientCode", "Client Code", GetType(String), 120)
        AddColumn("ClientName", "Client Name", GetType(String), 200)
        AddColumn("ClientType", "Client Type", GetType(String), 80)
        AddColumn("ClientTypeId", "Client Type Id", GetType(Integer), 90)
        AddColumn("UCCTypeId", "UCC Type Id", GetType(Integer), 90)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        tmpTable.Rows.Clear()
        For Each Client As Init.struClientDet In Init.dictClientList.Values
            tmpTable.Rows.Add(Client.ClientCode, Client.ClientName, Client.ClientTypeCode.ToString, Client.ClientTypeId, Client.ClientUCCTypeId)
        Next
        tmpTable.DefaultView.Sort = "ClientCode"
    End Sub

End Class
