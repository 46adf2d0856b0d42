Imports System.ComponentModel
Imports System.Threading

''' <summary>
''' Component that owns one TCP and one UDP channel object, starts a worker thread per channel when
''' data arrives, rebuilds fixed-size packets from a circular byte queue, and hands each packet to
''' registered route objects, waiting forms or the order-reply queue; it also sends keyed requests
''' and a periodic heartbeat.
''' </summary>
Public Class MsgBridge
    Inherits System.ComponentModel.Component

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()
    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only the designer container is released here; the channel objects are disposed and
        ' replaced in DisConnectAll.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ConnNIML_TCP = New NORRANOR.compTCP()
        '
        'ConnNIML_TCP
        '
        Me.ConnNIML_TCP.SocketName = If(Me.ConnNIML_TCP.SocketName.Equals("NoName"), "MsgBridge", "NoName")
        Me.ConnNIML_TCP.DataChannelType = NORRANOR.DataChannelTypes.TypeTCP
        Me.ConnNIML_UDP = New NORRANOR.compTCP()
        '
        'ConnNIML_UDP
        '
        Me.ConnNIML_UDP.DataChannelType = NORRANOR.DataChannelTypes.TypeUDP

    End Sub

    ''' <summary>
    ''' Because these are WithEvents fields, assigning new objects to them in DisConnectAll moves
    ''' the Handles bindings of the OnDataArrival handlers to the new objects.
    ''' </summary>
    Public WithEvents ConnNIML_TCP As NORRANOR.compTCP
    Public WithEvents ConnNIML_UDP As NORRANOR.compTCP

    ''' <summary>
    ''' A busy flag is set before its receive thread starts and cleared when the loop ends; an
    ''' arrival while it is set starts no thread, and the running loop collects that data through
    ''' its next FetchData.
    ''' </summary>
    Public TCP_MsgRecBusyFlag, UDP_MsgRecBusyFlag As Boolean
    Public MsgRecThread, UDP_MsgRecThread As Threading.Thread

    ''' <summary>
    ''' Pending-reply nodes, locked on the list itself by DispatchMsg, RemoveMsgNode and
    ''' MsgReceiveLoop; the two registers hold route objects fed by TCP and UDP packets
    ''' respectively.
    ''' </summary>
    Public MsgQueue As ArrayList = New ArrayList
    Public UMSRouteRegister As ArrayList = New ArrayList
    Public BCastRouteRegister As ArrayList = New ArrayList

    ''' <summary>
    ''' MsgReplyId is compared with the first header number of incoming TCP packets; a node with a
    ''' form gets the packet in the form's Tag, a node without one sends it to
    ''' SpreadMon.OrdReplyArr; AutoRemoveFlag drops the node on its first match.
    ''' </summary>
    Public Structure tMsgNode
        Dim MsgId As Integer
        Dim MsgReplyId As Integer
        Dim MsgFormObj As System.Windows.Forms.Form
        Dim AutoRemoveFlag As Boolean
    End Structure

    ''' <summary>
    ''' Scratch node filled by DispatchMsg; adding a structure to an ArrayList boxes a copy, so
    ''' later changes here do not touch queued nodes.
    ''' </summary>
    Public MsgNode As tMsgNode

    ''' <summary>
    ''' Bytes fetched from each channel wait here, between loop runs as well, until a whole packet
    ''' is queued.
    ''' </summary>
    Public PostFetchArr As New CirQueue(20000)
    Public UDP_PostFetchArr As New CirQueue(20000)

    ''' <summary>
    ''' Restarted after every send, so a heartbeat goes out only after 15 seconds with no other
    ''' send; HBMsgArr is built once and cloned per tick because DispatchMsg XORs its array in
    ''' place.
    ''' </summary>
    Public hbTimer As System.Timers.Timer
    Public HBMsgArr As Byte()

    ''' <summary>
    ''' While False, the next complete TCP packet is used only to derive TheKey and is not routed.
    ''' </summary>
    Public FirstPacketFlag As Boolean = True

    Private MsgThrdCnt As Integer

    ''' <summary>
    ''' At least 8 queued bytes are needed because the loop reads two 4-byte header numbers, at
    ''' offsets 0 and 4.
    ''' </summary>
    Private Sub ConnNIML_TCP_OnDataArrival(ByVal NoBytes As Integer, ByVal QLen As Integer) Handles ConnNIML_TCP.OnDataArrival
        If QLen >= 8 And (Not TCP_MsgRecBusyFlag) Then
            TCP_MsgRecBusyFlag = True
            MsgRecThread = New System.Threading.Thread(AddressOf MsgReceiveLoop)
            Debug.Print("OnDataArrival: " & "Time: " & CStr(GetTick) & " NoBytes: " & NoBytes)
            MsgRecThread.Start()
        End If
    End Sub

    Private Sub ConnNIML_UDP_OnDataArrival(ByVal NoBytes As Integer, ByVal QLen As Integer) Handles ConnNIML_UDP.OnDataArrival
        If QLen >= 8 And (Not UDP_MsgRecBusyFlag) Then
            UDP_MsgRecBusyFlag = True
            UDP_MsgRecThread = New System.Threading.Thread(AddressOf UDP_MsgReceiveLoop)
            UDP_MsgRecThread.Start()
        End If
    End Sub

    ''' <summary>
    ''' Returns the channel's Connect result and logs it.
    ''' </summary>
    Public Function ConnectTCP(ByVal ConnIP As String, ByVal ConnPort As Integer) As Boolean
        If ConnNIML_TCP.Connect(ConnIP, ConnPort) Then
            ConnectTCP = True
        Else
            ConnectTCP = False
        End If
        Debug.Print("MsgBridge ConnectTCP " + IIf(ConnectTCP = True, " connected.", " not connected.") + " " + ConnNIML_TCP.DataChannelType.ToString)
    End Function

    Public Function ConnectUDP(ByVal ConnIP As String, ByVal ConnPort As Integer) As Boolean
        If ConnNIML_UDP.Connect(ConnIP, ConnPort) Then
            ConnectUDP = True
        Else
            ConnectUDP = False
        End If
        Debug.Print("MsgBridge ConnectUDP " + IIf(ConnectUDP = True, " connected.", " not connected.") + " " + ConnNIML_UDP.DataChannelType.ToString)
    End Function

    ''' <summary>
    ''' The timer stops first so a tick cannot send on a disposed channel; the replacement channels
    ''' have not had StartReceive called, so StartMsgBridge is needed again to receive on them.
    ''' </summary>
    Public Function DisConnectAll() As Boolean
        If Not hbTimer Is Nothing Then
            hbTimer.Stop()
        End If
        ConnNIML_TCP.DisConnect()
        ConnNIML_UDP.DisConnect()

        ConnNIML_TCP.Dispose()
        ConnNIML_UDP.Dispose()
        ConnNIML_TCP = New compTCP
        ConnNIML_TCP.DataChannelType = DataChannelTypes.TypeTCP
        ConnNIML_UDP = New compTCP
        ConnNIML_UDP.DataChannelType = DataChannelTypes.TypeUDP
        Debug.Print("MsgBridge DisConnectAll ")
        Return True
    End Function

    ''' <summary>
    ''' Runs on a worker thread; each pass appends the newly fetched chunk, peeks the 8-byte header,
    ''' picks the packet size, takes a whole packet if queued, routes it, then fetches again; it
    ''' runs while a fetch returns data or at least 8 bytes remain queued.
    ''' </summary>
    Private Sub MsgReceiveLoop()
        Dim IPDAT(-1) As Byte
        Dim RepPacketSize As Integer
        Dim MsgArr() As Byte
        Dim SHLen, j As Integer
        Dim QPtr As Integer
        Dim MsgNode As tMsgNode
        Dim UMSRoute As UMSRoute
        Dim FoundFlag As Boolean = False

        ' A nonzero result means IPDAT holds a new chunk to append.
        QPtr = ConnNIML_TCP.FetchData(IPDAT, 0)
        Do While QPtr > 0 Or PostFetchArr.CQ_Length >= 8
            If QPtr <> 0 Then
                PostFetchArr.CQ_Append(IPDAT, IPDAT.GetLength(0))
            End If

            Start.ALOStartTime = Now
            ' The size comes from the packet at the head of the queue (peeked). The chunk just
            ' fetched is Nothing when nothing new came in, and is not the head while an earlier
            ' packet of a multi-packet read is still queued.
            IPDAT = PostFetchArr.CQ_Fetch(8, True)
            SHLen = GetNumber(IPDAT, 0, 4)

            ' A header in this set, or 7500 followed by 7504, uses RepPacketSize_New; any other
            ' header uses Init.RepPacketSize, so 7500 followed by 7540 takes the Init size.
            If SHLen = 1501 Or SHLen = 1502 Or SHLen = 1503 Or SHLen = 1504 Or SHLen = 2501 Or SHLen = 2502 Or SHLen = 2503 Or SHLen = 2530 _
                Or SHLen = 2531 Or SHLen = 2532 Or SHLen = 2560 Or SHLen = 3501 Or SHLen = 3502 Or SHLen = 3506 Or SHLen = 3507 Or SHLen = 3509 _
                Or SHLen = 3510 Or SHLen = 3520 Or SHLen = 3551 Or SHLen = 3552 Or SHLen = 3554 Or SHLen = 3555 Or SHLen = 3558 Or SHLen = 3559 _
                Or SHLen = 3561 Or SHLen = 3571 Or SHLen = 3581 Or SHLen = 3582 Or SHLen = 3583 Or SHLen = 3586 Or SHLen = 3587 Or SHLen = 3596 _
                Or SHLen = 3597 Or SHLen = 3598 Or SHLen = 3599 Or SHLen = 9999 Or SHLen = 4501 Or SHLen = 4502 Or SHLen = 4503 Or SHLen = 5501 _
                Or SHLen = 5502 Or SHLen = 5506 Or SHLen = 5555 Or SHLen = 5561 Or SHLen = 5599 Then
                RepPacketSize = RepPacketSize_New
            ElseIf SHLen = 7500 And GetNumber(IPDAT, 4, 4) = 7504 Then
                RepPacketSize = RepPacketSize_New
            Else
                RepPacketSize = Init.RepPacketSize
            End If

            ' If a packet needs 512 bytes but only 300 are queued, nothing is removed and the loop
            ' ends.
            If PostFetchArr.CQ_Length >= RepPacketSize Then
                MsgArr = PostFetchArr.CQ_Fetch(RepPacketSize, False)

                ' The key packet holds a 2-byte length at offset 8; the byte just after that
                ' field's data, at 12 plus the length, XOR 1 becomes TheKey; with length 5 the
                ' byte at offset 17 is used, and the loop ends even if more bytes are queued.
                If FirstPacketFlag = False Then
                    Dim lLen As Integer = GetNumber(MsgArr, 8, 2)
                    TheKey = GetNumberLE(MsgArr, 12 + lLen, 1)
                    TheKey = (TheKey Xor 1)
                    FirstPacketFlag = True
                    Exit Do
                Else
                    SHLen = GetNumber(MsgArr, 0, 4)
                    ' The second header number selects routes; every route reporting a positive
                    ' ExistsUMSType count gets the packet, so one packet can reach several routes;
                    ' SMTPRetQty is reset to 0 for other types so an old count does not remain.
                    If SHLen = 1600 Or SHLen = 7500 Then
                        If GetNumber(MsgArr, 4, 4) = 7540 Then
                            SMTPRetQty = GetNumber(MsgArr, 36, 4)
                        Else
                            SMTPRetQty = 0
                        End If
                        For j = 0 To UMSRouteRegister.Count - 1
                            UMSRoute = UMSRouteRegister(j)
                            If UMSRoute.ExistsUMSType(GetNumber(MsgArr, 4, 4)) > 0 Then
                                UMSRoute.Add(GetNumber(MsgArr, 4, 4), MsgArr)
                            End If
                        Next
                    ElseIf SHLen = 9999 Then

                    Else
                        ' Scanning from the end lets RemoveAt run without shifting entries not yet
                        ' visited; every matching form node gets the packet and appends it to
                        ' SocketRcvArr, but only the first matching formless node gets it, then
                        ' the scan stops; unmatched packets are dropped.
                        SyncLock MsgQueue
                            For j = MsgQueue.Count - 1 To 0 Step -1
                                MsgNode = CType(MsgQueue(j), tMsgNode)
                                If Not MsgNode.MsgFormObj Is Nothing Then
                                    If MsgNode.MsgReplyId = SHLen Then
                                        If MsgNode.AutoRemoveFlag Then
                                            MsgQueue.RemoveAt(j)
                                        End If
                                        MsgNode.MsgFormObj.Tag = CObj(MsgArr)
                                        ' Grows the buffer by the packet length and copies into
                                        ' the new tail: 100 bytes plus a 512-byte packet gives
                                        ' 612, with the copy starting at index 100.
                                        ReDim Preserve SocketRcvArr(SocketRcvArr.Length + MsgArr.Length - 1)
                                        Array.Copy(MsgArr, 0, SocketRcvArr, SocketRcvArr.Length - MsgArr.Length, MsgArr.Length)
                                    End If
                                Else
                                    If MsgNode.MsgReplyId = SHLen Then
                                        FoundFlag = True
                                        If MsgNode.AutoRemoveFlag Then
                                            MsgQueue.RemoveAt(j)
                                        End If
                                        SpreadMon.OrdReplyArr.CQ_Append(MsgArr, MsgArr.GetLength(0))
                                        Exit For
                                    End If
                                End If
                            Next
                        End SyncLock
                    End If
                End If
            Else
                ' A packet not yet wholly queued stays there; the next arrival restarts this loop.
                Exit Do
            End If

            ' After an order reply is queued, an empty fetch is tried once more before the loop
            ' condition falls back on the queued length.
            QPtr = ConnNIML_TCP.FetchData(IPDAT, 0)
            If QPtr = 0 Then
                If FoundFlag Then
                    FoundFlag = False
                    QPtr = ConnNIML_TCP.FetchData(IPDAT, 0)
                End If
            End If
        Loop

        ' Clearing the flag lets the next arrival start a fresh thread.
        TCP_MsgRecBusyFlag = False
    End Sub

    ''' <summary>
    ''' Same arrival-driven pattern for UDP, with a fixed 512-byte packet and little-endian headers
    ''' routed through BCastRouteRegister; the loop runs while a fetch returns data or any bytes
    ''' stay queued.
    ''' </summary>
    Private Sub UDP_MsgReceiveLoop()
        Dim IPDAT(-1) As Byte
        Dim RepPacketSize As Integer
        Dim MsgArr() As Byte
        Dim MsgArrTemp() As Byte
        Dim SHLen, j As Integer
        Dim QPtr As Integer
        Dim UMSRoute As UMSRoute

        QPtr = ConnNIML_UDP.FetchData(IPDAT, 0)
        Dim FPRP_Flag, InsertToClient, AdjustSeq4Extra As Boolean
        Dim FPRPN, MinLen As Integer
        Do While QPtr <> 0 Or UDP_PostFetchArr.CQ_Length > 0
            If QPtr <> 0 Then
                UDP_PostFetchArr.CQ_Append(IPDAT, IPDAT.GetLength(0))
            End If

            RepPacketSize = 512

            If UDP_PostFetchArr.CQ_Length >= MinLen Then
                ' This branch prefixes the 512 bytes with their 4-byte length, giving 516 bytes;
                ' the next branch fetches 520 and drops the first 4, also giving 516.
                If FPRP_Flag Then
                    MsgArrTemp = UDP_PostFetchArr.CQ_Fetch(RepPacketSize, False)
                    ReDim MsgArr(MsgArrTemp.Length + 3)
                    Array.Copy(GetInt2ByteArr(MsgArrTemp.Length), 0, MsgArr, 0, 4)
                    Array.Copy(MsgArrTemp, 0, MsgArr, 4, MsgArrTemp.Length)
                ElseIf AdjustSeq4Extra Then
                    MsgArrTemp = UDP_PostFetchArr.CQ_Fetch(RepPacketSize + 8, False)
                    ReDim MsgArr(MsgArrTemp.Length - 5)
                    Array.Copy(MsgArrTemp, 4, MsgArr, 0, MsgArrTemp.Length - 4)
                Else
                    MsgArr = UDP_PostFetchArr.CQ_Fetch(RepPacketSize, False)
                End If

                SHLen = GetNumberLE(MsgArr, 0, 4)
                For j = 0 To BCastRouteRegister.Count - 1
                    UMSRoute = BCastRouteRegister(j)
                    If UMSRoute.ExistsUMSType(SHLen) > 0 Then
                        UMSRoute.Add(SHLen, MsgArr)
                    End If
                Next
            End If

            QPtr = ConnNIML_UDP.FetchData(IPDAT, 0)
            ' Packet-shape flags apply to one pass only and are reset before the next.
            FPRP_Flag = False
            AdjustSeq4Extra = False
            FPRPN = 0
        Loop

        UDP_MsgRecBusyFlag = False
    End Sub

    ''' <summary>
    ''' Tracks a pending reply unless the message is a login or heartbeat, XORs the first
    ''' ReqPacketSize bytes of the caller's array in place with TheKey, sends over TCP and restarts
    ''' the heartbeat timer; SendArr needs at least ReqPacketSize bytes and StartMsgBridge must have
    ''' created hbTimer first.
    ''' </summary>
    Public Function DispatchMsg(ByVal SendArr() As Byte, ByVal MsgId As Integer, ByVal MsgReplyId As Integer, ByVal MsgFormObj As System.Windows.Forms.Form, Optional ByVal ARFlag As Boolean = True, Optional ByVal EncryptFlag As Boolean = True) As Integer
        Dim RetValue As Integer

        If MsgId <> TAA_MessageTypes.LogIn1501 And _
            MsgId <> TAA_MessageTypes.HeartBeat Then
            MsgNode = New tMsgNode
            MsgNode.MsgId = MsgId
            MsgNode.MsgReplyId = MsgReplyId
            MsgNode.MsgFormObj = MsgFormObj
            MsgNode.AutoRemoveFlag = ARFlag
            SyncLock MsgQueue
                MsgQueue.Add(MsgNode)
            End SyncLock
        End If

        If EncryptFlag Then
            Dim j As Integer
            For j = 0 To ReqPacketSize - 1
                SendArr(j) = SendArr(j) Xor TheKey
            Next
        End If
        RetValue = ConnNIML_TCP.SendData(SendArr)
        hbTimer.Stop()
        hbTimer.Start()
        Return RetValue
    End Function

    ''' <summary>
    ''' Removes every node whose MsgReplyId, not MsgId, equals the argument, and returns True if any
    ''' was removed.
    ''' </summary>
    Public Function RemoveMsgNode(ByVal MsgId As Integer) As Boolean
        Dim MsgNode As tMsgNode
        Dim j As Integer
        Dim RetFlag As Boolean

        RetFlag = False
        SyncLock MsgQueue
            For j = MsgQueue.Count - 1 To 0 Step -1
                MsgNode = CType(MsgQueue(j), tMsgNode)
                If MsgNode.MsgReplyId = MsgId Then
                    MsgQueue.RemoveAt(j)
                    RetFlag = True
                End If
            Next
        End SyncLock

        RemoveMsgNode = RetFlag
    End Function

    ''' <summary>
    ''' Resets both busy flags before starting to receive so a flag left set cannot block new
    ''' receive threads; the timer's Elapsed event fires on a thread-pool thread, so heartbeats can
    ''' be sent alongside other DispatchMsg calls.
    ''' </summary>
    Public Sub StartMsgBridge()
        TCP_MsgRecBusyFlag = False
        UDP_MsgRecBusyFlag = False

        ConnNIML_TCP.StartReceive()
        ConnNIML_UDP.StartReceive()

        HBMsgArr = GetSendArr_New(TAA_MessageTypes.HeartBeat)
        hbTimer = New System.Timers.Timer(15000)
        hbTimer.Stop()
        AddHandler hbTimer.Elapsed, AddressOf hbTimer_Tick
        hbTimer.Start()
    End Sub

    ''' <summary>
    ''' Only the TCP receive thread is aborted; a running UDP loop is left to finish.
    ''' </summary>
    Public Sub StopMsgBridge()
        If Not hbTimer Is Nothing Then
            hbTimer.Stop()
        End If
        ConnNIML_TCP.StopReceive()
        ConnNIML_UDP.StopReceive()
        If Not MsgRecThread Is Nothing Then
            MsgRecThread.Abort()
        End If
    End Sub

    ''' <summary>
    ''' Sends a copy of the heartbeat template with no form, so DispatchMsg keeps no pending node
    ''' for it.
    ''' </summary>
    Private Sub hbTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
        DispatchMsg(CType(HBMsgArr.Clone(), Byte()), TAA_MessageTypes.HeartBeat, TAA_MessageTypes.HeartBeat, Nothing)
    End Sub
End Class
