''' <summary>
''' Broadcast Message: the broadcast packets (the types Start routes, 512 bytes, type Int32 LE at
''' 0, the contract of a 7003/7004/1707/1709 at 12) received since the window opened, newest
''' first; Refresh shows the ones that came meanwhile.
''' </summary>
Public Class frmBroadcastTest

    ''' <summary>
    ''' The route is declared WithEvents so that UMSArrived below is raised for every packet of a
    ''' registered type that the bridge hands to it.
    ''' </summary>
    Public WithEvents BCastObj As New UMSRoute()
    Dim Received As New List(Of Object())

    Private Sub frmBroadcastTest_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only the types registered here reach this route. Of them, 1707, 1709, 7003 and 7004 also
        ' carry a contract id.
        For Each MsgType As Integer In New Integer() {1707, 1709, 7003, 7004, 7005, 7006, 7007, 7008, 7009, 7010, 7011}
            BCastObj.RegisterUMSType(MsgType)
        Next
        ' The route joins the bridge's register when the form loads and leaves it in FormClosed,
        ' so packets are collected only while the window is open.
        Init.NIML_MsgBridge.BCastRouteRegister.Add(BCastObj)
    End Sub

    Protected Overrides Sub DefineColumns()
        AddColumn("RcvTime", "Received At", GetType(String), 80)
        AddColumn("MsgType", "Message Type", GetType(Integer), 90)
        AddColumn("SeriesCode", "Contract Symbol", GetType(String), 110)
        AddColumn("Length", "Length", GetType(Integer), 60)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        tmpTable.Rows.Clear()
        ' Received is locked here and in UMSArrived, so a packet added while the grid is being
        ' filled cannot change the list mid-loop.
        SyncLock Received
            ' Walking backwards puts the newest packet on top.
            For i As Integer = Received.Count - 1 To 0 Step -1
                tmpTable.Rows.Add(Received(i))
            Next
        End SyncLock
    End Sub

    Private Sub BCastObj_UMSArrived(ByVal UMSType As Integer) Handles BCastObj.UMSArrived
        Dim MsgArr() As Byte = BCastObj.Fetch
        Dim SeriesCode As String = ""
        ' For the four contract-bearing types, the contract id is a little-endian Int32 at offset
        ' 12. Every other type leaves the symbol blank.
        If Array.IndexOf(New Integer() {1707, 1709, 7003, 7004}, UMSType) >= 0 Then SeriesCode = Utility.GetSeriesCode(Utility.GetNumberLE(MsgArr, 12, 4)).Trim
        SyncLock Received
            ' Each entry is stored in the column order of DefineColumns, so FillGridData can add
            ' it as a row unchanged.
            Received.Add(New Object() {Format(Now, "HH:mm:ss"), UMSType, SeriesCode, MsgArr.Length})
        End SyncLock
    End Sub

    Private Sub frmBroadcastTest_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Init.NIML_MsgBridge.BCastRouteRegister.Remove(BCastObj)
    End Sub

End Class
