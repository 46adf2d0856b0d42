' Downloads three sets of reference data from the server through Init.NIML_MsgBridge and declares
' byte-offset layouts for many query replies and requests. The sets are supporting lookup values,
' client-to-duty-category mappings and the client list. Each DL_ method sends a request and pumps
' the UI loop until the shared ExitFlag is raised, then passes the fixed-width reply to its save
' method, which rebuilds shared dictionaries in Init. The methods share CurrReq, UMSRouteObj,
' ExitFlag, Me.Tag and Init.SocketRcvArr, so only one request can be in flight at a time. Client
' categories are resolved through Init.dictDutyCategory, so supporting information must be
' downloaded first.
Imports IExchangeTradeProtocol

Partial Public Class frmDownload
    Inherits System.Windows.Forms.Form

#Region "Variables"
#End Region

#Region "Supporting Information Request"
  ''' <summary>
  ''' Requests the supporting lookup data with message 3058, waits for reply 3558, and then
  ''' refreshes the five lookup dictionaries through saveSupportingInformation. lblDutyCategoryList
  ''' shows the outcome: gold while waiting, green with a tick when done, red on failure.
  ''' </summary>
  Private Sub DL_SupportingInformation()
    Dim SendArr() As Byte, rcvArr() As Byte
        Dim SenderLen As Integer
        Dim AwaitingReply As Boolean
        Dim DataReceived As Boolean
        Dim ReplyArr() As Byte

        ' ReplyArr starts as an empty array, so the first chunk received can size it from scratch.
        ReDim ReplyArr(-1)
    ' CurrReq holds the same reply code 3558 that is passed to DispatchMsg and later to
    ' RemoveMsgNode.
    CurrReq = 3558
    ' A fresh route for type 7505 is registered only for the life of this request and is removed
    ' after the If block, so every path unregisters it.
    UMSRouteObj = New UMSRoute()
    UMSRouteObj.RegisterUMSType(7505)
    Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
    lblDutyCategoryListH.ForeColor = Color.Gold
    lblDutyCategoryList.BackColor = Color.Gold
    lblDutyCategoryList.Refresh()
    SendArr = Utility.GetSendArr_New(3058)
    ' Tag is reset to a Button so that the loop's IsArray test stays false until a byte array is
    ' placed in Tag.
    Me.Tag = New Button
    ' Clearing the shared receive buffer keeps bytes left over from an earlier request from being
    ' read as this reply.
    Init.SocketRcvArr = New Byte(-1) {}
    ' DispatchMsg returns the number of bytes sent. A count that differs from SendArr.Length is
    ' handled below as a transmission error.
    SenderLen = Init.NIML_MsgBridge.DispatchMsg(SendArr, 3058, 3558, Me, False, True)
    If SenderLen = SendArr.Length Then
      Call Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Supporting Information Query Sent, Waiting for Reply !")
      ExitFlag = False
      AwaitingReply = False
      DataReceived = False
      ' The loop only ends once ExitFlag becomes True, which no statement in this method does.
      ' Application.DoEvents lets the form keep processing messages while it waits.
      While Not ExitFlag
        If Me.Tag.GetType.IsArray Then
          rcvArr = CType(Me.Tag, Byte())
          Me.Tag = New Button
          ' The first chunk replaces ReplyArr. Later chunks are appended: after a 100-byte chunk,
          ' a 60-byte one grows ReplyArr to 160 and is copied in at index 160 - 60 = 100.
          If Not AwaitingReply Then
            ReDim Preserve ReplyArr(rcvArr.GetLength(0) - 1)
            Array.Copy(rcvArr, 0, ReplyArr, 0, rcvArr.GetLength(0))
          Else
            ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + rcvArr.GetLength(0) - 1)
            Array.Copy(rcvArr, 0, ReplyArr, ReplyArr.GetLength(0) - rcvArr.GetLength(0), rcvArr.GetLength(0))
          End If
          AwaitingReply = True
        End If
        Application.DoEvents()
      End While
      ' The bytes that are checked and parsed from here on are those in Init.SocketRcvArr,
      ' replacing what the loop gathered.
      ReplyArr = Init.SocketRcvArr
      DataReceived = IIf(ReplyArr.Length = 0, False, True)
      ' The pending request for reply 3558 is dropped from the bridge before the reply is handled.
      Init.NIML_MsgBridge.RemoveMsgNode(3558)
      If DataReceived Then
        ' Only a reply whose status comes back as success is parsed into the dictionaries.
        If Utility.UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = Init.eFBStatus.eFBStatus_Success Then
          If DataReceived Then Call saveSupportingInformation(ReplyArr)
          lblDutyCategoryList.BackColor = Color.GreenYellow
          lblDutyCategoryList.Text = TickSign
          lblDutyCategoryList.Refresh()
        Else
          lblDutyCategoryList.BackColor = Color.Red
          lblDutyCategoryList.Refresh()
          ' A failed reply is parsed as an empty array, so all five dictionaries are cleared
          ' instead of keeping stale lookups.
          ReDim ReplyArr(-1)
          Call saveSupportingInformation(ReplyArr)
        End If
      Else
        ' An empty reply still counts as done (green tick), with the dictionaries emptied by
        ' parsing an empty array.
        lblDutyCategoryList.BackColor = Color.GreenYellow
        lblDutyCategoryList.Text = TickSign
        lblDutyCategoryList.Refresh()
        ReDim ReplyArr(-1)
        Call saveSupportingInformation(ReplyArr)
      End If
    Else
      ' On a send failure the dictionaries are left as they were.
      lblDutyCategoryList.BackColor = Color.Red
      lblDutyCategoryList.Refresh()
      Call Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
    End If
    lblDutyCategoryListH.ForeColor = Color.WhiteSmoke
    Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
  End Sub

  ''' <summary>
  ''' Parses the supporting-information reply into Init.dictDeal, dictDutyCategory,
  ''' dictSettlementType, dictQuota and dictDeliCenter. Each row names its target list, a numeric
  ''' code and a text value.
  ''' </summary>
  Private Sub saveSupportingInformation(ByRef ReplyArr() As Byte)
    Dim Pointer As Integer, DLCount As Integer
    Dim RowNo As Integer, PacketNo As Integer, PacketStartPos As Integer
    Dim MasterFldName As String, FieldValue As String
    Dim MasterCode As Integer


    ' All five dictionaries are cleared first, so each download fully replaces the previous
    ' contents.
    Call Init.dictDeal.Clear()
    Call Init.dictDutyCategory.Clear()
    Call Init.dictSettlementType.Clear()
    Call Init.dictQuota.Clear()
    Call Init.dictDeliCenter.Clear()

    ' The row count is read from the reply at offset 230. Row data begins two bytes later, at 232.
    DLCount = Utility.GetDLRows_New(ReplyArr, 230)

    For Pointer = 1 To DLCount
      RowNo = Pointer
      ' Rows are packed four per packet, each 104 bytes long. For row 6: PacketNo = Int(5 / 4) = 1
      ' and slot = 6 - 4 - 1 = 1, so PacketStartPos = RepPacketSize_New + 104.
      PacketNo = Int((RowNo - 1) / 4)
      PacketStartPos = PacketNo * Init.RepPacketSize_New + ((RowNo - (PacketNo * 4)) - 1) * 104
      ' Each row holds a 50-byte list name at +232, a 4-byte code at +282 and a 50-byte value at
      ' +286: 50 + 4 + 50 = 104.
      MasterFldName = System.Text.Encoding.UTF8.GetString(ReplyArr, PacketStartPos + 232, 50).Trim()
      MasterCode = Utility.GetNumber(ReplyArr, PacketStartPos + 282, 4)
      FieldValue = System.Text.Encoding.UTF8.GetString(ReplyArr, PacketStartPos + 286, 50).Trim()
      ' Rows with any other list name are skipped. TryAdd keeps the first value when a code
      ' repeats within a list.
      Select Case MasterFldName
        Case "LU_Deal"
          Call Init.dictDeal.TryAdd(MasterCode, FieldValue)
        Case "LU_DutyCategory"
          Call Init.dictDutyCategory.TryAdd(MasterCode, FieldValue)
        Case "LU_SettlementType"
          Call Init.dictSettlementType.TryAdd(MasterCode, FieldValue)
        Case "LU_Quota"
          Call Init.dictQuota.TryAdd(MasterCode, FieldValue)
        Case "MAST_DeliCenter"
          Call Init.dictDeliCenter.TryAdd(MasterCode, FieldValue)
      End Select
    Next
  End Sub

#End Region

#Region "Client Category Details"
  ''' <summary>
  ''' Requests client category details with message 3059 and waits for reply 3559, following the
  ''' same send, wait and status flow as DL_SupportingInformation. It reports through the same
  ''' lblDutyCategoryList labels and passes an empty array to saveClientCategoryDetails on failure
  ''' or empty reply.
  ''' </summary>
  Private Sub DL_ClientCategoryDetails()
    Dim SendArr() As Byte, rcvArr() As Byte
    Dim SenderLen As Integer
    Dim AwaitingReply As Boolean
    Dim DataReceived As Boolean
    Dim ReplyArr() As Byte

    ReDim ReplyArr(-1)
    CurrReq = 3559
    UMSRouteObj = New UMSRoute()
    UMSRouteObj.RegisterUMSType(7505)
    Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
    lblDutyCategoryListH.ForeColor = Color.Gold
    lblDutyCategoryList.BackColor = Color.Gold
    lblDutyCategoryList.Refresh()
    SendArr = Utility.GetSendArr_New(3059)
    Me.Tag = New Button
    ' The shared buffer is emptied before sending, so the reply read afterwards belongs to this
    ' request.
    Init.SocketRcvArr = New Byte(-1) {}
    SenderLen = Init.NIML_MsgBridge.DispatchMsg(SendArr, 3059, 3559, Me, False, True)
    If SenderLen = SendArr.Length Then
      Call Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Client Category Details Query Sent, Waiting for Reply !")
      ExitFlag = False
      AwaitingReply = False
      DataReceived = False
      ' As above, the wait ends only when ExitFlag is set outside this method.
      While Not ExitFlag
        If Me.Tag.GetType.IsArray Then
          rcvArr = CType(Me.Tag, Byte())
          Me.Tag = New Button
          If Not AwaitingReply Then
            ReDim Preserve ReplyArr(rcvArr.GetLength(0) - 1)
            Array.Copy(rcvArr, 0, ReplyArr, 0, rcvArr.GetLength(0))
          Else
            ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + rcvArr.GetLength(0) - 1)
            Array.Copy(rcvArr, 0, ReplyArr, ReplyArr.GetLength(0) - rcvArr.GetLength(0), rcvArr.GetLength(0))
          End If
          AwaitingReply = True
        End If
        Application.DoEvents()
      End While
      ReplyArr = Init.SocketRcvArr
      DataReceived = IIf(ReplyArr.Length = 0, False, True)
      ' Reply code 3559 must match the one given to DispatchMsg, or the pending node would stay
      ' registered.
      Init.NIML_MsgBridge.RemoveMsgNode(3559)
      If DataReceived Then
        If Utility.UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = Init.eFBStatus.eFBStatus_Success Then
          If DataReceived Then Call saveClientCategoryDetails(ReplyArr)
          lblDutyCategoryList.BackColor = Color.GreenYellow
          lblDutyCategoryList.Text = TickSign
          lblDutyCategoryList.Refresh()
        Else
          lblDutyCategoryList.BackColor = Color.Red
          lblDutyCategoryList.Refresh()
          ' Parsing an empty array clears Init.dictClientCategoryDetails.
          ReDim ReplyArr(-1)
          Call saveClientCategoryDetails(ReplyArr)
        End If
      Else
        lblDutyCategoryList.BackColor = Color.GreenYellow
        lblDutyCategoryList.Text = TickSign
        lblDutyCategoryList.Refresh()
        ReDim ReplyArr(-1)
        Call saveClientCategoryDetails(ReplyArr)
      End If
    Else
      lblDutyCategoryList.BackColor = Color.Red
      lblDutyCategoryList.Refresh()
      Call Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
    End If
    lblDutyCategoryListH.ForeColor = Color.WhiteSmoke
    Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
  End Sub

  ''' <summary>
  ''' Builds Init.dictClientCategoryDetails, which maps a first code to an inner dictionary from
  ''' duty category name to duty category code.
  ''' </summary>
  Private Sub saveClientCategoryDetails(ByRef ReplyArr() As Byte)
    Dim Pointer As Integer, DLCount As Integer
    Dim RowNo As Integer, PacketNo As Integer, PacketStartPos As Integer
    Dim FirstMasterCode As Integer, SecondMasterCode As Integer
    Dim dictClientCategoryMap As New Concurrent.ConcurrentDictionary(Of String, Integer)
    Dim DutyCategory As String = ""

    Call Init.dictClientCategoryDetails.Clear()
    ' As in the other parsers, the row count is at offset 230 and rows start at 232.
    DLCount = Utility.GetDLRows_New(ReplyArr, 230)

    For Pointer = 1 To DLCount
      RowNo = Pointer
      ' Rows are 8 bytes long, 58 per packet. Row 58 gives PacketNo = Int(57 / 58) = 0 and offset
      ' 57 * 8 = 456. Row 59 gives PacketNo 1 and slot 0, so PacketStartPos = RepPacketSize_New.
      PacketNo = Int((RowNo - 1) / 58)
      PacketStartPos = PacketNo * Init.RepPacketSize_New + ((RowNo - (PacketNo * 58)) - 1) * 8
      FirstMasterCode = Utility.GetNumber(ReplyArr, PacketStartPos + 232, 4)
      SecondMasterCode = Utility.GetNumber(ReplyArr, PacketStartPos + 236, 4)
      ' An empty inner dictionary is added for a new first code. If the code already exists, the
      ' new instance is discarded and the existing one is kept.
      Call Init.dictClientCategoryDetails.TryAdd(FirstMasterCode, New Concurrent.ConcurrentDictionary(Of String, Integer))
      ' TryGetValue replaces the local dictClientCategoryMap with the stored inner dictionary, so
      ' the TryAdd below writes into Init.dictClientCategoryDetails.
      If Init.dictClientCategoryDetails.TryGetValue(FirstMasterCode, dictClientCategoryMap) Then
        ' Second codes missing from Init.dictDutyCategory are dropped, which is why supporting
        ' information has to be loaded before this runs. The first code's entry still exists, even
        ' if empty.
        If Init.dictDutyCategory.TryGetValue(SecondMasterCode, DutyCategory) Then
          Call dictClientCategoryMap.TryAdd(DutyCategory, SecondMasterCode)
        End If
      End If
    Next
  End Sub
#End Region

#Region "Client List"
  ''' <summary>
  ''' Requests the client list with message 3081 and waits for reply 3581. It uses the same flow as
  ''' the two methods above but reports through lblClientList and lblClientListH.
  ''' </summary>
  Private Sub DL_ClientList()
    Dim SendArr() As Byte, rcvArr() As Byte
    Dim SenderLen As Integer
    Dim AwaitingReply As Boolean
    Dim DataReceived As Boolean
    Dim ReplyArr() As Byte

    ReDim ReplyArr(-1)
    CurrReq = 3581
    UMSRouteObj = New UMSRoute()
    UMSRouteObj.RegisterUMSType(7505)
    Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
    lblClientListH.ForeColor = Color.Gold
    lblClientList.BackColor = Color.Gold
    lblClientList.Refresh()
    SendArr = Utility.GetSendArr_New(3081)
    Me.Tag = New Button
    ' The receive buffer is reset so that an earlier reply is not parsed as the client list.
    Init.SocketRcvArr = New Byte(-1) {}
    SenderLen = Init.NIML_MsgBridge.DispatchMsg(SendArr, 3081, 3581, Me, False, True)
    If SenderLen = SendArr.Length Then
      Call Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Client List Query Sent, Waiting for Reply !")
      ExitFlag = False
      AwaitingReply = False
      DataReceived = False
      While Not ExitFlag
        If Me.Tag.GetType.IsArray Then
          rcvArr = CType(Me.Tag, Byte())
          Me.Tag = New Button
          If Not AwaitingReply Then
            ReDim Preserve ReplyArr(rcvArr.GetLength(0) - 1)
            Array.Copy(rcvArr, 0, ReplyArr, 0, rcvArr.GetLength(0))
          Else
            ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + rcvArr.GetLength(0) - 1)
            Array.Copy(rcvArr, 0, ReplyArr, ReplyArr.GetLength(0) - rcvArr.GetLength(0), rcvArr.GetLength(0))
          End If
          AwaitingReply = True
        End If
        Application.DoEvents()
      End While
      ReplyArr = Init.SocketRcvArr
      DataReceived = IIf(ReplyArr.Length = 0, False, True)
      ' The pending request for reply 3581 is removed before the reply is evaluated.
      Init.NIML_MsgBridge.RemoveMsgNode(3581)
      If DataReceived Then
        If Utility.UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = Init.eFBStatus.eFBStatus_Success Then
          If DataReceived Then Call saveClientList(ReplyArr)
          lblClientList.BackColor = Color.GreenYellow
          lblClientList.Text = TickSign
          lblClientList.Refresh()
        Else
          lblClientList.BackColor = Color.Red
          lblClientList.Refresh()
          ' A failed reply empties Init.dictClientList through an empty parse.
          ReDim ReplyArr(-1)
          Call saveClientList(ReplyArr)
        End If
      Else
        lblClientList.BackColor = Color.GreenYellow
        lblClientList.Text = TickSign
        lblClientList.Refresh()
        ReDim ReplyArr(-1)
        Call saveClientList(ReplyArr)
      End If
    Else
      lblClientList.BackColor = Color.Red
      lblClientList.Refresh()
      Call Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
    End If
    lblClientListH.ForeColor = Color.WhiteSmoke
    Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
  End Sub

  ''' <summary>
  ''' Parses client rows into Init.dictClientList, keyed by client code.
  ''' </summary>
  Private Sub saveClientList(ByRef ReplyArr() As Byte)
    Dim Pointer As Integer, DLCount As Integer
    Dim RowNo As Integer, PacketNo As Integer, PacketStartPos As Integer
    Dim clientDet As Init.struClientDet

    clientDet = New Init.struClientDet
    ' The list is cleared before parsing, so clients missing from this reply disappear.
    Call Init.dictClientList.Clear()
    DLCount = Utility.GetDLRows_New(ReplyArr, 230)

    For Pointer = 1 To DLCount
      RowNo = Pointer
      ' Rows are 183 bytes long, two per packet. Row 3 gives PacketNo = Int(2 / 2) = 1 and slot 0,
      ' so PacketStartPos = RepPacketSize_New.
      PacketNo = Int((RowNo - 1) / 2)
      PacketStartPos = PacketNo * Init.RepPacketSize_New + ((RowNo - (PacketNo * 2)) - 1) * 183
      ' The row layout is a 25-byte code, a 150-byte name, then two 4-byte numbers: 25 + 150 + 4 +
      ' 4 = 183.
      clientDet.ClientCode = System.Text.Encoding.UTF8.GetString(ReplyArr, PacketStartPos + 232, 25).Trim
      clientDet.ClientName = System.Text.Encoding.UTF8.GetString(ReplyArr, PacketStartPos + 257, 150).Trim
      clientDet.ClientUCCTypeId = Utility.GetNumber(ReplyArr, PacketStartPos + 407, 4)
      clientDet.ClientTypeId = Utility.GetNumber(ReplyArr, PacketStartPos + 411, 4)
      ' Only ClientTypeId 1 maps to "O"; every other value, including 0, maps to "N".
      clientDet.ClientTypeCode = IIf(clientDet.ClientTypeId = 1, "O"c, "N"c)
      ' When a client code repeats, TryAdd keeps the first row.
      Call Init.dictClientList.TryAdd(clientDet.ClientCode, clientDet)
    Next
  End Sub
#End Region

#Region "New Protocol: Query Fields"

    ' Enumerations for Query Fields


    Public Enum RetOrdFldReply
        ''' <summary>
        ''' Byte offsets in a query reply header. A field runs up to the next offset, so RepText
        ''' occupies 40 bytes (12 to 51) and MemberCode 7 bytes. TotSize is the offset just past the
        ''' last field.
        ''' </summary>
        MsgType = 0
        MsgTag = 4
        RepCode = 8
        RepText = 12
        MemberCode = 52
        TraderCode = 59
        OrderCount = 68
        TotSize = 72
        PacketRepCount = 6
    End Enum

    Public Enum RetOrdFldReplyDet
        ''' <summary>
        ''' Offsets within one detail row. TotSize marks the end of the last field, so it equals the
        ''' row length.
        ''' </summary>
        SeriresId = 0
        OrgOrdQty = 4
        RetQuantity = 8
        Price = 12
        ReasonId = 16
        NoOfDays = 20
        ClientType = 22
        ByeSellFlag = 23
        TransactType = 24
        OrderId = 25
        Duration = 41
        ClientCode = 45
        TimeStamp = 57
        TotSize = 65
    End Enum


    Public Enum RetSLFldReply
        ''' <summary>
        ''' This header uses the same offsets as RetOrdFldReply, with the count field named Count.
        ''' </summary>
        MsgType = 0
        MsgTag = 4
        RepCode = 8
        RepText = 12
        MemberCode = 52
        TraderCode = 59
        Count = 68
        TotSize = 72
        PacketRepCount = 6
    End Enum

    Public Enum RetSLFldReplyDet
        ''' <summary>
        ''' Unlike RetOrdFldReplyDet, PendQty sits at 8 and Protection adds a 4-byte field before
        ''' ReasonId, which pushes ClientCode to 49.
        ''' </summary>
        SeriesId = 0
        TotQty = 4
        PendQty = 8
        Price = 12
        Protection = 16
        ReasonId = 20
        NoofDays = 24
        TransType = 26
        BuySellFlag = 27
        ClientType = 28
        TransId = 29
        Duration = 45
        ClientCode = 49
        TimeStamp = 61
        TotSize = 69
    End Enum

    Public Enum RetInstOrdFldReply
        MsgType = 0
        MsgTag = 4
        RepCode = 8
        RepText = 12
        MemberCode = 52
        TraderCode = 59
        Count = 68
        TotSize = 72
        PacketRepCount = 6
    End Enum

    Public Enum RetInstOrdFldReplyDet
        SeriesId = 0
        ''' <summary>
        ''' Quantity is given 8 bytes here (4 to 11) before Price at 12.
        ''' </summary>
        Quantity = 4
        Price = 12
        Protection = 16
        ReasonId = 20
        NoofDays = 24
        TransactionId = 26
        Transtype = 42
        BuySellFlag = 43
        Duration = 45
        InstClientCode = 48
        TimeStamp = 60
        TotSize = 68
    End Enum

    Public Enum PendSLFldReply
        MsgType = 0
        MsgTag = 4
        RepCode = 8
        RepText = 12
        MemberCode = 52
        TraderCode = 59
        Count = 68
        TotSize = 72
        PacketRepCount = 6
    End Enum

    Public Enum PendSLFldReplyDet
        ''' <summary>
        ''' NoofDays is two bytes (20 to 21), the single-byte flags follow, and OrderId starts at
        ''' 25.
        ''' </summary>
        SeriesId = 0
        TotQty = 4
        PendQty = 8
        Price = 12
        Protection = 16
        NoofDays = 20
        OrderType = 22
        BuySellFlag = 23
        ClientType = 24
        OrderId = 25
        Duration = 41
        ClientCode = 45
        TimeStamp = 57
        TotSize = 68
    End Enum


    Public Enum TradeFldReply
        MsgType = 0
        MsgTag = 4
        RepCode = 8
        RepText = 12
        MemberCode = 52
        TraderCode = 59
        TradeCount = 68
        TotSize = 72
        PacketRepCount = 6
    End Enum

    Public Enum TradeFldReplyDet
        ''' <summary>
        ''' TransactionId spans 16 bytes (20 to 35), followed by two 8-byte time stamps.
        ''' </summary>
        SeriresId = 0
        TradeId = 4
        Quantity = 8
        Price = 12
        ReasonId = 16
        TransactionId = 20
        TimeStamp = 36
        OrderTimeStamp = 44
        ClientCode = 52
        ClientType = 64
        ByeSellFlag = 65
        TransactType = 66
        Status = 67
        TotSize = 72
    End Enum


    Public Enum AdminFldReply
        MsgType = 0
        MsgTag = 4
        RepCode = 8
        RepText = 12
        MemberCode = 52
        TraderCode = 59
        ''' <summary>
        ''' RowCount sits at 70 rather than 68, leaving two bytes before TotSize 72.
        ''' </summary>
        RowCount = 70
        TotSize = 72
        PacketRepCount = 36
    End Enum

    Public Enum AdminFldReplyDet
        ProdId = 0
        BuyQty = 4
        SellQty = 8
        TotSize = 12
    End Enum

    Public Enum AssetDetFldReply
        ''' <summary>
        ''' Every offset here is 4 bytes later than in RetOrdFldReply, so RepText starts at 16 and
        ''' TraderCode at 63. AssetCount takes the last two bytes before TotSize 72.
        ''' </summary>
        MsgType = 4
        MsgTag = 8
        RepCode = 12
        RepText = 16
        MemberCode = 56
        TraderCode = 63
        AssetCount = 70
        TotSize = 72
        PacketRepCount = 22
    End Enum

    Public Enum AssetDetFldReplyDet
        ''' <summary>
        ''' Each asset row is 20 bytes, and ORIMPerc is given 8 bytes (12 to 19).
        ''' </summary>
        AssetId = 0
        AssetClose = 4
        AppliedIMPerc = 8
        ORIMPerc = 12
        TotSize = 20
    End Enum

    Public Enum DynamicBBOFldReply
        MsgType = 4
        MsgTag = 8
        RepCode = 12
        RepText = 16
        MemberCode = 56
        TraderCode = 63
        SeriesCount = 70
        TotSize = 72
        PacketRepCount = 4
    End Enum

    Public Enum DynamicBBOReplyDet
        ''' <summary>
        ''' Price and quantity fields are 4 bytes each up to NoOfTrades at 48. TotSize 100 leaves
        ''' the bytes from 52 to 99 unnamed.
        ''' </summary>
        SeriesId = 0
        LTP = 4
        LTQ = 8
        HighPrice = 12
        LowPrice = 16
        OpenPrice = 20
        ClosePrice = 24
        RefPrice = 28
        BuyPrice = 32
        BuyQty = 36
        SellPrice = 40
        SellQty = 44
        NoOfTrades = 48
        TotSize = 100
    End Enum


    Public Enum PosXferFldReply
        MsgType = 4
        MsgTag = 8
        RepCode = 12
        RepText = 16
        MemberCode = 56
        TraderCode = 63
        Count = 70
        TotSize = 72
        PacketRepCount = 9
    End Enum

    Public Enum PosXferFldReplyDet
        ''' <summary>
        ''' RequestId spans 16 bytes (12 to 27), leaving a 2-byte ClientCode at 28.
        ''' </summary>
        SeriesId = 0
        Quantity = 4
        Price = 8
        RequestId = 12
        ClientCode = 28
        ConfirmFlag = 30
        BuySell = 31
        TotSize = 32
    End Enum

    Public Enum ERectFldReply
        MsgType = 4
        MsgTag = 8
        RepCode = 12
        RepText = 16
        MemberCode = 56
        TraderCode = 63
        Count = 70
        TotSize = 72
        PacketRepCount = 10
    End Enum

    Public Enum ERectFldReplyDet
        ''' <summary>
        ''' BuyClientCode is 12 bytes (16 to 27), SellClientCode 2 bytes, and TimeStamp 8 bytes.
        ''' </summary>
        Series = 0
        Quantity = 4
        Price = 8
        TradeId = 12
        BuyClientCode = 16
        SellClientCode = 28
        TimeStamp = 30
        BuyClienttype = 38
        SelClienttype = 39
        BuyStatus = 40
        SelStatus = 41
        TotSize = 42
    End Enum

    Public Enum GroupFldReply
        ''' <summary>
        ''' Header layout matches RetOrdFldReply except for the count field at 70.
        ''' </summary>
        MsgType = 0
        MsgTag = 4
        RepCode = 8
        RepText = 12
        MemberCode = 52
        TraderCode = 59
        NoofRec = 70
        TotSize = 72
        PacketRepCount = 21
    End Enum

    Public Enum GroupFldReplyDet
        ''' <summary>
        ''' GroupId and the two exposure limits are 4 bytes each, AdminFlag is one byte, and
        ''' TraderCode fills 13 to 19.
        ''' </summary>
        GroupId = 0
        TradeExpLow = 4
        TradeExpHigh = 8
        AdminFlag = 12
        TraderCode = 13
        TotSize = 20
    End Enum

    Public Enum SSDFldReply
        MsgType = 4
        MsgTag = 8
        RepCode = 12
        RepText = 16
        MemberCode = 56
        TraderCode = 63
        NoofRec = 70
        TotSize = 72
        PacketRepCount = 22
    End Enum

    Public Enum SSDFldReplyDet
        ''' <summary>
        ''' Each row is 17 bytes: four 4-byte numbers and a 1-byte status.
        ''' </summary>
        SeriesId = 0
        LTP = 4
        ClosePrice = 8
        PCP = 12
        Status = 16
        TotSize = 17
    End Enum

    Public Enum MWQueryReply
        ''' <summary>
        ''' The same 4-byte-shifted header layout as AssetDetFldReply, with the field names written
        ''' out in full.
        ''' </summary>
        MsgType = 4
        MsgTag = 8
        ReplyCode = 12
        ReplyText = 16
        MemberCode = 56
        TraderCode = 63
        SeriesCount = 70
        TotalSize = 72
        PacketRepCount = 1
    End Enum

    Public Enum MWQueryReplyDet
        ''' <summary>
        ''' LifeHighTimeStamp and LifeLowTimeStamp are 8 bytes each (80 and 88), ending at 96.
        ''' </summary>
        SeriresId = 0
        LastTradePrice = 4
        LastTradeQty = 8
        HighPrice = 12
        LowPrice = 16
        OpenPrice = 20
        ClosePrice = 24
        RefPrice = 28
        BuyPrice = 32
        BuyQty = 36
        SellPrice = 40
        SellQty = 44
        TotNoOfTrades = 48
        YearSeriesHigh = 52
        YearSeriesLow = 56
        MaxAllowPrice = 60
        MinAllowPrice = 64
        LifeTimeMaxAllowPrice = 68
        LifeTimeMinAllowPrice = 72
        PriceBandPer = 76
        LifeHighTimeStamp = 80
        LifeLowTimeStamp = 88
        TotSize = 96
    End Enum


    Public Enum SpotFldReply
        MsgType = 4
        MsgTag = 8
        RepCode = 12
        RepText = 16
        MemberCode = 56
        TraderCode = 63
        NoofRec = 70
        TotSize = 72
        PacketRepCount = 7
    End Enum

    Public Enum SpotFldReplyDet
        ''' <summary>
        ''' TimeStamp spans 12 to 16, AssetCode 17 to 24, and Place 25 up to TotSize 56.
        ''' </summary>
        Filler = 0
        Price = 4
        Trend = 8
        Filler1 = 9
        TimeStamp = 12
        AssetCode = 17
        Place = 25
        TotSize = 56
    End Enum

    Public Enum SubERTFldReply
        MsgType = 0
        MsgTag = 4
        RepCode = 8
        RepText = 12
        MemberCode = 52
        TraderCode = 59
        NoofRec = 68
        TotSize = 72
        PacketRepCount = 6
    End Enum

    Public Enum SubERTFldReplyDet
        ''' <summary>
        ''' Client codes are 12 bytes each (28 and 40), and the client types sit at 60 and 62.
        ''' </summary>
        SeriesId = 0
        Qty = 4
        Price = 8
        TradeId = 12
        BClientCode = 28
        SClientCode = 40
        TimeStamp = 52
        BClientType = 60
        SClientType = 62
        BStatus = 63
        SStatus = 64
        TotSize = 68
    End Enum

#End Region

#Region "Mixed Request"
    Public Enum MWQueryRequest
        ''' <summary>
        ''' The request carries a 2-byte SeriesCount at 12, then six 4-byte series ids from 14 to
        ''' 37. TotalSize = 34 + 4 = 38.
        ''' </summary>
        MsgType = 4
        MsgTag = 8
        SeriesCount = 12
        SeriesId1 = 14
        SeriesId2 = 18
        SeriesId3 = 22
        SeriesId4 = 26
        SeriesId5 = 30
        SeriesId6 = 34
        TotalSize = 38
    End Enum
#End Region

#Region "PendingInstructions"

    Public Enum PendInstOrdFldReply
        ''' <summary>
        ''' Count is two bytes here, so TotSize is 70 instead of 72.
        ''' </summary>
        MsgType = 0
        MsgTag = 4
        RepCode = 8
        RepText = 12
        MemberCode = 52
        TraderCode = 59
        Count = 68
        TotSize = 70
        PacketRepCount = 6
    End Enum

    Public Enum PendInstOrdFldReplyDet
        ''' <summary>
        ''' As in RetInstOrdFldReplyDet, Quantity spans 4 to 11. RRFlag is one byte at 25, before
        ''' the 16-byte TransId.
        ''' </summary>
        SeriesId = 0
        Quantity = 4
        Price = 12
        Protection = 16
        NoofDays = 20
        TransType = 22
        BuySellFlag = 23
        RRFlag = 25
        TransId = 26
        Duration = 42
        InstClientCode = 46
        TimeStamp = 58
        TotSize = 68
    End Enum
#End Region

#Region "Pending Order"
    Public Enum PendOrdFldReply
        ''' <summary>
        ''' Uses the 4-byte-shifted header, with OrderCount at 70.
        ''' </summary>
        MsgType = 4
        MsgTag = 8
        RepCode = 12
        RepText = 16
        MemberCode = 56
        TraderCode = 63
        OrderCount = 70
        TotSize = 72
        PacketRepCount = 6
    End Enum

    Public Enum PendOrdFldReplyDet
        ''' <summary>
        ''' NoOfDays is two bytes (16 to 17), and the 16-byte OrderId runs from 20 to 35.
        ''' </summary>
        SeriesId = 0
        OrgOrdQty = 4
        PendQuantity = 8
        Price = 12
        NoOfDays = 16
        ByeSellFlag = 18
        TransactType = 19
        OrderId = 20
        Duration = 36
        ClientCode = 40
        ClientType = 52
        RRFlag = 53
        TimeStamp = 54
        TotSize = 62
    End Enum

#End Region

#Region "Inst Trade Rep"
    Public Enum InstTradeCMFldReply
        ''' <summary>
        ''' Header layout matches RetOrdFldReply, with TradeCount at 68.
        ''' </summary>
        MsgType = 0
        MsgTag = 4
        RepCode = 8
        RepText = 12
        MemberCode = 52
        TraderCode = 59
        TradeCount = 68
        TotSize = 72
        PacketRepCount = 5
    End Enum

    Public Enum InstTradeCMFldReplyDet
        ''' <summary>
        ''' ClrMemberCode and MemberCode are 7 bytes each, matching the MemberCode width in the
        ''' reply headers. ClientCode is 12 bytes, ending at 84.
        ''' </summary>
        SeriresId = 0
        TradeId = 4
        Quantity = 8
        Price = 12
        GroupId = 16
        RejReason = 20
        TradeStatus = 24
        BuySellFlag = 25
        TransactType = 26
        TransactionId = 27
        ClrMemberCode = 43
        MemberCode = 50
        TraderCode = 57
        OrderTimeStamp = 64
        ClientCode = 72
        TotSize = 84
    End Enum
#End Region


#Region "ContractDC"
    Public Enum eContractDCReply
        ''' <summary>
        ''' ContDetCount is the 2-byte row count at offset 230, the same offset passed to
        ''' GetDLRows_New. Rows begin at 230 + 2 = 232.
        ''' </summary>
        ContDetCount = 230
        ContDetCount_Len = 2
        TotalLen = 2
    End Enum

    Public Enum eContractDCReplyDet
        ''' <summary>
        ''' These offsets are absolute positions of the first row's fields, with each field ending
        ''' where the next begins. For example, ProdCode 242 + 20 = ContractName 262.
        ''' </summary>
        ProdId = 232
        ProdType = 236
        AssetId = 238
        ProdCode = 242
        ContractName = 262
        ContractCode = 362
        ContractId = 382
        ContractType = 386
        Multiplier = 387
        PriceDenom = 391
        MktLot = 395
        C_Depth = 399
        Call_Put = 403
        OptionType = 404
        StrikePrice = 406
        NearContractId = 410
        FarContractId = 414
        StartDate = 418
        ExpDate = 428
        ContractMonth = 438
        FPL_Mult = 444
        DPRPerc_High = 448
        DPRPerc_Low = 452
        BasePrice = 456
        TickSize = 460
        FractionalPartLen = 464

        ' Lengths
        ProdId_Len = 4
        ProdType_Len = 2
        AssetId_Len = 4
        ProdCode_Len = 20
        ContractName_Len = 100
        ContractCode_Len = 20
        ContractId_Len = 4
        ContractType_Len = 1
        Multiplier_Len = 4
        PriceDenom_Len = 4
        MktLot_Len = 4
        C_Depth_Len = 4
        Call_Put_Len = 1
        OptionType_Len = 2
        StrikePrice_Len = 4
        NearContractId_Len = 4
        FarContractId_Len = 4
        StartDate_Len = 10
        ExpDate_Len = 10
        ContractMonth_Len = 6
        FPL_Mult_Len = 4
        DPRPerc_High_Len = 4
        DPRPerc_Low_Len = 4
        BasePrice_Len = 4
        TickSize_Len = 4
        FractionalPartLen_Len = 4

        ''' <summary>
        ''' The widths sum to 236, and 232 + 236 = 468, the end of FractionalPartLen. Any width
        ''' change must move every later offset by the same amount.
        ''' </summary>
        TotalLen = ProdId_Len + ProdType_Len + AssetId_Len + ProdCode_Len + ContractName_Len + ContractCode_Len + ContractId_Len + ContractType_Len + Multiplier_Len + PriceDenom_Len + MktLot_Len + C_Depth_Len + Call_Put_Len + OptionType_Len _
            + StrikePrice_Len + NearContractId_Len + FarContractId_Len + StartDate_Len + ExpDate_Len + ContractMonth_Len + FPL_Mult_Len + DPRPerc_High_Len + DPRPerc_Low_Len + BasePrice_Len + TickSize_Len + FractionalPartLen_Len
    End Enum
#End Region

#Region "ContractDetail"

    Public Enum eContractReply
        ''' <summary>
        ''' The row count field is at 230 and two bytes wide, as in eContractDCReply.
        ''' </summary>
        ContDetCount = 230
        ContDetCount_Len = 2
        TotalLen = 2
    End Enum

    Public Enum eContractReplyDet
        ' Columns
        ProdId = 232
        ProdType = 236
        AssetId = 238
        ProdCode = 242
        ''' <summary>
        ''' ProdCode is 30 bytes here rather than 20, so ContractName starts at 272 instead of 262.
        ''' ContractCode is 40 bytes, so ContractId starts at 412.
        ''' </summary>
        ContractName = 272
        ContractCode = 372
        ContractId = 412
        ContractType = 416
        Multiplier = 417
        LotSize = 421
        PriceDenom = 425
        MktLot = 429
        StartDate = 433
        FPL_Mult = 443
        SOQ_Min = 447
        SOQ_Max = 451
        DPRPerc_High = 455
        DPRPerc_Low = 459
        BasePrice = 463
        TickSize = 467
        FractionalPartLen = 471
        ClosePrice = 475
        PrevOpenInt = 479
        LU_DealId = 483
        LU_SettlementTypeId = 487
        LU_QuotaId = 491
        DeliCenterId = 495
        PriceProtectionPerc = 499
        TokenNo = 503
        TUFact = 518

        ''' <summary>
        ''' Each length must equal the gap to the next offset. For example, TokenNo 503 + 15 =
        ''' TUFact 518.
        ''' </summary>
        ProdId_Len = 4
        ProdType_Len = 2
        AssetId_Len = 4
        ProdCode_Len = 30
        ContractName_Len = 100
        ContractCode_Len = 40
        ContractId_Len = 4
        ContractType_Len = 1
        Multiplier_Len = 4
        LotSize_Len = 4
        PriceDenom_Len = 4
        MktLot_Len = 4
        StartDate_Len = 10
        FPL_Mult_Len = 4
        SOQ_Min_Len = 4
        SOQ_Max_Len = 4
        DPRPerc_High_Len = 4
        DPRPerc_Low_Len = 4
        BasePrice_Len = 4
        TickSize_Len = 4
        FractionalPartLen_Len = 4
        ClosePrice_Len = 4
        PrevOpenInt_Len = 4
        LU_DealId_Len = 4
        LU_SettlementTypeId_Len = 4
        LU_QuotaId_Len = 4
        DeliCenterId_Len = 4
        PriceProtectionPerc_Len = 4
        TokenNo_Len = 15
        TUFact_Len = 15

        ''' <summary>
        ''' The widths sum to 301, and 232 + 301 = 533, the end of TUFact.
        ''' </summary>
        TotalLen = ProdId_Len + ProdType_Len + AssetId_Len + ProdCode_Len + ContractName_Len + ContractCode_Len + ContractId_Len + ContractType_Len + Multiplier_Len + LotSize_Len + PriceDenom_Len + MktLot_Len + StartDate_Len + FPL_Mult_Len + SOQ_Min_Len + SOQ_Max_Len + DPRPerc_High_Len + DPRPerc_Low_Len + BasePrice_Len + TickSize_Len + FractionalPartLen_Len + ClosePrice_Len + PrevOpenInt_Len + LU_DealId_Len + LU_SettlementTypeId_Len + LU_QuotaId_Len + DeliCenterId_Len + PriceProtectionPerc_Len + TokenNo_Len + TUFact_Len
    End Enum

#End Region
End Class
