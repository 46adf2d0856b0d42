' The core parts the program's jobs rest on: the bridge's framing and routing over a real socket, and the
' feedback status read from a reply header.
Public Class CoreTests

    ''' <summary>
    ''' Builds a Size-byte frame with Id in its first four bytes, then reads Ints as (offset, value)
    ''' pairs and writes each value's four bytes at its offset in the machine's byte order. For
    ''' example, Frame(700, 3597, 59, 0, 230, 1) puts 0 at byte 59 and 1 at byte 230. An odd count
    ''' of Ints throws, and so does an offset less than four bytes from the end.
    ''' </summary>
    Private Shared Function Frame(ByVal Size As Integer, ByVal Id As Integer, ByVal ParamArray Ints() As Integer) As Byte()
        Dim Arr(Size - 1) As Byte
        BitConverter.GetBytes(Id).CopyTo(Arr, 0)
        For I As Integer = 0 To Ints.Length - 1 Step 2
            BitConverter.GetBytes(Ints(I + 1)).CopyTo(Arr, Ints(I))
        Next
        Return Arr
    End Function

    ''' <summary>
    ''' Pumps the form message loop every 10 ms until Done returns True or ten seconds pass. It does
    ''' not fail on timeout, so the asserts after it decide the result.
    ''' </summary>
    Private Shared Sub WaitFor(ByVal Done As Func(Of Boolean))
        Dim Limit As Date = Now.AddSeconds(10)
        Do Until Done() OrElse Now > Limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    <Fact>
    Public Sub ReplyAndMarkerReachTheWaitingFormAndTheRoute()
        ' Port 0 lets the system pick free ports, which are read back from LocalEndpoint for the
        ' two connects.
        Dim Listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Dim Feed As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        Feed.Start()
        Dim Bridge As New MsgBridge
        Dim Route As New UMSRoute
        Route.RegisterUMSType(7505)
        Bridge.UMSRouteRegister.Add(Route)
        Dim Waiter As New Form
        Dim Request(299) As Byte
        Dim Peer As Net.Sockets.Socket = Nothing
        ' The thread calls Receive until all 300 request bytes are in, since TCP may deliver them
        ' in pieces. It then sends a 700-byte reply with 1 at offset 230. After 150 ms it sends a
        ' 512-byte frame holding 7505, the type Route registered, at offset 4 and the reply id
        ' 3597 at offset 24.
        Dim Server As New Threading.Thread(Sub()
                                               Peer = Listener.AcceptSocket()
                                               Dim Got As Integer = 0
                                               Do While Got < 300
                                                   Got += Peer.Receive(Request, Got, 300 - Got, Net.Sockets.SocketFlags.None)
                                               Loop
                                               Peer.Send(Frame(700, 3597, 59, 0, 230, 1))
                                               Threading.Thread.Sleep(150)
                                               Peer.Send(Frame(512, 7500, 4, 7505, 24, 3597))
                                           End Sub)
        Server.Start()
        ' This is emptied first so that the id and length checked below can only come from this
        ' test's reply.
        Init.SocketRcvArr = New Byte() {}
        Assert.True(Bridge.ConnectTCP("127.0.0.1", CType(Listener.LocalEndpoint, Net.IPEndPoint).Port))
        Assert.True(Bridge.ConnectUDP("127.0.0.1", CType(Feed.LocalEndpoint, Net.IPEndPoint).Port))
        Bridge.StartMsgBridge()
        Bridge.DispatchMsg(Utility.GetSendArr_New(3097), 3097, 3597, Waiter, False)

        Dim Marker() As Byte = Nothing
        WaitFor(Function()
                    Marker = Route.Fetch()
                    Return Marker IsNot Nothing
                End Function)

        Assert.Equal(3097, BitConverter.ToInt32(Request, 0))
        Assert.Equal(3597, BitConverter.ToInt32(Init.SocketRcvArr, 0))
        Assert.Equal(700, Init.SocketRcvArr.Length)
        Assert.NotNull(Waiter.Tag)
        Assert.Equal(1, Utility.GetDLRows_New(Init.SocketRcvArr, 230))
        Assert.NotNull(Marker)
        Assert.Equal(3597, BitConverter.ToInt32(Marker, 24))
        Bridge.StopMsgBridge()
        Bridge.DisConnectAll()
        Listener.Stop()
        Feed.Stop()
    End Sub

    <Theory>
    <InlineData(700, 59, 0, 63, Init.eFBStatus.eFBStatus_Success)>
    <InlineData(700, 59, 1, 63, Init.eFBStatus.eFBStatus_Warning)>
    <InlineData(512, 8, 5, 12, Init.eFBStatus.eFBStatus_Error)>
    Public Sub UpdateFBStatusReadsTheReplyHeader(ByVal Size As Integer, ByVal StatusAt As Integer, ByVal Status As Integer, ByVal TextAt As Integer, ByVal Expected As Init.eFBStatus)
        ' Status goes as four bytes at StatusAt and 40 padded characters at TextAt. Txt must come
        ' back without the padding.
        Dim Reply() As Byte = Frame(Size, 3599, StatusAt, Status)
        Text.Encoding.ASCII.GetBytes("Reply text".PadRight(40)).CopyTo(Reply, TextAt)
        Dim Img As New Label, Txt As New Label

        Assert.Equal(Expected, Utility.UpdateFBStatus(Img, Txt, Reply))
        Assert.Equal("Reply text", Txt.Text)
    End Sub

End Class
