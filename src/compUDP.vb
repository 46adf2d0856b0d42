' Listens for multicast UDP datagrams on three ports for every IPv4 address of the local machine
' and funnels them into one length-prefixed byte queue. Connect resolves the host's addresses and
' builds three bound, non-blocking UdpClient sockets per IPv4 address, each joined to the group
' ConnIP through that address. It then creates a stopped 100 ms Windows Forms timer. After
' StartReceive, each Tick takes at most one datagram, prefixes it with its four-byte length,
' appends both to RecQueue and raises OnDataArrival; consumers drain the queue with FetchData.
' DisConnect stops the timer and closes every socket.
Option Strict On
Imports System
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports System.Threading.Thread
Imports System.ComponentModel

Public Class compUDP
    Inherits System.ComponentModel.Component

#Region " Component Designer generated code "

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

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            ' Closing the sockets goes through DisConnect, which also stops the timer.
            DisConnect()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    End Sub

#End Region

    Public LastSockErr As SocketException
    WithEvents RecQueue As New CirQueue(20000)
    ''' <summary>
    ''' The three socket arrays and the three endpoint arrays run in parallel, one slot per local
    ''' IPv4 address. The socket arrays start empty so that DisConnect before any Connect loops zero
    ''' times.
    ''' </summary>
    Private udpSock() As System.Net.Sockets.UdpClient = New UdpClient() {}
    Private udpSock_S() As System.Net.Sockets.UdpClient = New UdpClient() {}
    Private udpSock_T() As System.Net.Sockets.UdpClient = New UdpClient() {}
    ''' <summary>
    ''' Each element is passed ByRef to UdpClient.Receive, which overwrites it with the sender of
    ''' the datagram just read.
    ''' </summary>
    Private RemoteEP() As IPEndPoint
    Private RemoteEP_S() As IPEndPoint
    Private RemoteEP_T() As IPEndPoint
    WithEvents sockTimer As System.Windows.Forms.Timer
    Public ReceiveThread As System.Threading.Thread
    Private Enum udpType
        utUDP
        utTick
        utSpot
    End Enum
#Region " OnDataArrival "

    Public Delegate Sub OnDataArrivalEventHandler(ByVal NoBytes As Integer, ByVal QLen As Integer)

    Public Event OnDataArrival As OnDataArrivalEventHandler

#End Region

    ''' <summary>
    ''' Dns.GetHostEntry runs outside the Try, so its exceptions reach the caller. For example, a
    ''' host with two IPv4 addresses and one IPv6 address gives ConnectedNICs = 2, so all six arrays
    ''' get two slots and the IPv6 address is skipped in both passes.
    ''' </summary>
    Public Function Connect(ByVal ConnIP As String, ByVal ConnPort As Integer, ByVal ConnPort_S As Integer, ByVal ConnPort_T As Integer) As Boolean
        Dim host As IPHostEntry
        host = Dns.GetHostEntry(Environment.MachineName)
        Dim ip As IPAddress
        Dim ConnectedNICs As Integer
        Try
            ' Closes any sockets from an earlier Connect before the arrays are resized and their
            ' slots reassigned.
            DisConnect()
            For Each ip In host.AddressList ' Counts the number of connected Network Interfaces
                If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                    ConnectedNICs += 1
                End If
            Next
            Dim index As Integer = 0
            Array.Resize(udpSock, ConnectedNICs)
            Array.Resize(udpSock_T, ConnectedNICs)
            Array.Resize(udpSock_S, ConnectedNICs)
            Array.Resize(RemoteEP, ConnectedNICs)
            Array.Resize(RemoteEP_T, ConnectedNICs)
            Array.Resize(RemoteEP_S, ConnectedNICs)
            For Each ip In host.AddressList
                If ip.AddressFamily = Sockets.AddressFamily.InterNetwork Then
                    udpSock(index) = New UdpClient()
                    ' ReuseAddress is set before Bind so that several sockets, on this or other
                    ' addresses, can share the same port number.
                    udpSock(index).Client.SetSocketOption(Sockets.SocketOptionLevel.Socket, Sockets.SocketOptionName.ReuseAddress, True)
                    udpSock(index).Client.Bind(New IPEndPoint(IPAddress.Parse(ip.ToString), ConnPort))
                    udpSock(index).Client.Blocking = False
                    udpSock(index).Client.ReceiveTimeout = 500
                    ' Passing the local address as the second argument makes the group membership
                    ' apply to that interface only.
                    udpSock(index).JoinMulticastGroup(IPAddress.Parse(ConnIP), IPAddress.Parse(ip.ToString))
                    udpSock(index).EnableBroadcast = True
                    udpSock(index).Ttl = 31
                    RemoteEP(index) = New IPEndPoint(System.Net.IPAddress.Any, ConnPort)
                    udpSock_T(index) = New UdpClient()
                    udpSock_T(index).Client.SetSocketOption(Sockets.SocketOptionLevel.Socket, Sockets.SocketOptionName.ReuseAddress, True)
                    udpSock_T(index).Client.Bind(New IPEndPoint(IPAddress.Parse(ip.ToString), ConnPort_T))
                    udpSock_T(index).Client.Blocking = False
                    udpSock_T(index).Client.ReceiveTimeout = 500
                    udpSock_T(index).JoinMulticastGroup(IPAddress.Parse(ConnIP), IPAddress.Parse(ip.ToString))
                    udpSock_T(index).EnableBroadcast = True
                    udpSock_T(index).Ttl = 31
                    ' The starting address differs from RemoteEP, which uses IPAddress.Any, but
                    ' Receive replaces it either way.
                    RemoteEP_T(index) = New IPEndPoint(IPAddress.Parse(ip.ToString), ConnPort_T)

                    udpSock_S(index) = New UdpClient()
                    udpSock_S(index).Client.SetSocketOption(Sockets.SocketOptionLevel.Socket, Sockets.SocketOptionName.ReuseAddress, True)
                    udpSock_S(index).Client.Bind(New IPEndPoint(IPAddress.Parse(ip.ToString), ConnPort_S))
                    udpSock_S(index).Client.Blocking = False
                    udpSock_S(index).Client.ReceiveTimeout = 500
                    udpSock_S(index).JoinMulticastGroup(IPAddress.Parse(ConnIP), IPAddress.Parse(ip.ToString))
                    udpSock_S(index).EnableBroadcast = True
                    udpSock_S(index).Ttl = 31
                    RemoteEP_S(index) = New IPEndPoint(IPAddress.Parse(ip.ToString), ConnPort_S)
                    ' index advances only for IPv4 addresses, the same filter the counting pass
                    ' used, so every slot is filled exactly once.
                    index = index + 1
                End If
            Next
            ' Assigning a WithEvents field rewires the Handles clause, so sockTimer_Tick follows
            ' each newly created timer.
            sockTimer = New System.Windows.Forms.Timer
            sockTimer.Stop()
            sockTimer.Interval = 100
            Return True
        Catch sEx As SocketException
            LastSockErr = sEx
            ' Slots that were not yet filled are Nothing and skipped, so only the sockets created
            ' before the failure are closed.
            DisConnect()
            Return False
        End Try

    End Function

    Public Function DisConnect() As Boolean
        Dim i As Integer
        If sockTimer IsNot Nothing Then
            sockTimer.Stop()
        End If
        ' Only udpSock.Length is checked; this relies on Connect resizing all three socket arrays
        ' together.
        For i = 0 To (udpSock.Length - 1)
            If udpSock(i) IsNot Nothing Then udpSock(i).Close()
            If udpSock_S(i) IsNot Nothing Then udpSock_S(i).Close()
            If udpSock_T(i) IsNot Nothing Then udpSock_T(i).Close()
        Next
        Return True
    End Function

    ''' <summary>
    ''' As the Default property, comp(k) returns the bytes waiting on the ConnPort socket of address
    ''' k, or -1 after a SocketException.
    ''' </summary>
    Default Public ReadOnly Property BytesAvaliable(ByVal k As Integer) As Integer
        Get
            Dim ReadarrSize As Integer = -1
            Try
                ReadarrSize = udpSock(k).Available
            Catch sEx As SocketException
                LastSockErr = sEx
            End Try
            Return ReadarrSize
        End Get
    End Property

    Public ReadOnly Property BytesAvaliable_T(ByVal k As Integer) As Integer
        Get
            Dim ReadarrSize As Integer = -1
            Try
                ReadarrSize = udpSock_T(k).Available
            Catch sEx As SocketException
                LastSockErr = sEx
            End Try
            Return ReadarrSize
        End Get
    End Property

    Public ReadOnly Property BytesAvaliable_S(ByVal k As Integer) As Integer
        Get
            Dim ReadarrSize As Integer = -1
            Try
                ReadarrSize = udpSock_S(k).Available
            Catch sEx As SocketException
                LastSockErr = sEx
            End Try
            Return ReadarrSize
        End Get
    End Property
    Public ReadOnly Property ConnStatus() As Boolean
        Get

            Return True
        End Get
    End Property


    Public Function SendData(ByVal SendArr() As Byte) As Integer


    End Function

    Public ReadOnly Property ReqThreadState() As System.Threading.ThreadState
        Get
            Return ReceiveThread.ThreadState
        End Get
    End Property

    ''' <summary>
    ''' Within each address, the ConnPort socket is tried first, then the ConnPort_T socket, then
    ''' the ConnPort_S socket. The loop exits after the first datagram, so one tick reads at most
    ''' one. For example, if address 0 is idle and address 1 has data on both _T and _S, only the _T
    ''' datagram is read and the _S one waits for a later tick.
    ''' </summary>
    Private Sub ReceiveLoop()
        Dim ReceivedByteArray(0) As Byte
        Dim UDPMsg As Byte() = New Byte(0) {}
        sockTimer.Stop()
        Dim ReadSize As Integer = 0
        Dim index As Int32
        Try
            For index = 0 To (udpSock.Length - 1)

                If BytesAvaliable(index) > 0 Then
                    UDPMsg = udpSock(index).Receive(RemoteEP(index))
                    ReceivedByteArray = UDPMsg
                    ReadSize = UDPMsg.GetLength(0)
                ElseIf BytesAvaliable_T(index) > 0 Then
                    UDPMsg = udpSock_T(index).Receive(RemoteEP_T(index))
                    ReceivedByteArray = UDPMsg
                    ReadSize = UDPMsg.GetLength(0)
                ElseIf BytesAvaliable_S(index) > 0 Then
                    UDPMsg = udpSock_S(index).Receive(RemoteEP_S(index))
                    ReceivedByteArray = UDPMsg
                    ReadSize = UDPMsg.GetLength(0)
                End If

                If ReadSize > 0 Then
                    Exit For
                End If
            Next
        Catch sEx As SocketException
            LastSockErr = sEx
        End Try
        If ReadSize > 0 Then
            ' The four bytes from GetInt2ByteArrLE go in ahead of the payload. A 120-byte datagram
            ' adds 124 bytes to the queue, and the event reports 124.
            RecQueue.CQ_Append(GetInt2ByteArrLE(ReceivedByteArray.Length), 4)
            RecQueue.CQ_Append(ReceivedByteArray, ReceivedByteArray.Length)
            RaiseEvent OnDataArrival(ReceivedByteArray.Length + 4, RecQueue.CQ_Length)
        End If
        ' Restarts unconditionally, so polling continues until StopReceive, DisConnect or Dispose.
        sockTimer.Start()
    End Sub

    Public Sub StartReceive()
        sockTimer.Start()
    End Sub

    Public Sub StopReceive()
        If sockTimer IsNot Nothing Then
            sockTimer.Stop()
        End If
    End Sub

    Private Sub RecQueue_Err_CQ_Full() Handles RecQueue.Err_CQ_Full
    End Sub

    ''' <summary>
    ''' Behaves as in the TCP component: a Nothing result from CQ_Fetch yields 0 through the caught
    ''' NullReferenceException.
    ''' </summary>
    Public Function FetchData(ByRef FetchArr() As Byte, ByVal NoBytes As Integer) As Integer
        Dim BytesR As Integer
        FetchArr = RecQueue.CQ_Fetch(NoBytes, False)
        Try
            BytesR = FetchArr.GetLength(0)
        Catch ex As NullReferenceException
            BytesR = 0
        End Try
        Return BytesR
    End Function

    ''' <summary>
    ''' Each tick makes one receive pass over all addresses.
    ''' </summary>
    Private Sub sockTimer_Tick(sender As Object, e As System.EventArgs) Handles sockTimer.Tick
        Call ReceiveLoop()
    End Sub

End Class
