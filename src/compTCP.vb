' Wraps one blocking IPv4 TCP client socket in a designer component and delivers incoming bytes by
' polling rather than by a blocking read loop. Connect opens the socket and prepares a stopped 50
' ms Windows Forms timer. StartReceive starts that timer, and each Tick reads what is waiting into
' MsgArr, appends it to RecQueue and raises OnDataArrival with the chunk size and the queue
' length. Consumers then pull bytes with FetchData. DataChannelType chooses between two read
' strategies, and socket failures are stored in LastSockErr instead of being thrown.
Option Strict On
Imports System
Imports System.Net.Sockets
Imports System.Threading.Thread
Imports System.ComponentModel

Public Class compTCP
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
        ' The timer and the socket built in InitializeComponent belong to this component, so they
        ' are released only on an explicit Dispose, not from a finalizer.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            If sockTimer IsNot Nothing Then sockTimer.Dispose()
            If tcpSock IsNot Nothing Then tcpSock.Close()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        SocketName = "NoName"
        tcpSock = New Socket(System.Net.Sockets.AddressFamily.InterNetwork, System.Net.Sockets.SocketType.Stream, System.Net.Sockets.ProtocolType.Tcp)
        tcpSock.ExclusiveAddressUse = False
        tcpSock.Blocking = True
        tcpSock.ReceiveTimeout = 500
        tcpSock.SetSocketOption(System.Net.Sockets.SocketOptionLevel.Socket, System.Net.Sockets.SocketOptionName.ReuseAddress, True)
        tcpSock.SetSocketOption(System.Net.Sockets.SocketOptionLevel.Socket, System.Net.Sockets.SocketOptionName.KeepAlive, True)
        tcpSock.ReceiveBufferSize = 100000
    End Sub

#End Region

    ''' <summary>
    ''' Set by Connect, SendData, BytesAvaliable and both receive routines whenever they catch a
    ''' SocketException; no method here clears it.
    ''' </summary>
    Public LastSockErr As System.Net.Sockets.SocketException
    Public SocketName As String = ""
    WithEvents RecQueue As New CirQueue(5000)
    Private tcpSock As System.Net.Sockets.Socket
    WithEvents sockTimer As System.Windows.Forms.Timer
    ''' <summary>
    ''' Scratch buffer of 10001 bytes (VB upper bound 10000) that each receive pass overwrites
    ''' before appending ReadSize bytes of it to RecQueue.
    ''' </summary>
    Private MsgArr(10000) As Byte
    Private TotBytes As Integer
    ''' <summary>
    ''' A value of 1 makes each timer tick run ReceiveLoop; any other value runs ReceiveLoop_MF.
    ''' </summary>
    Public DataChannelType As Integer = 0

    Public ReceiveThread As System.Threading.Thread

#Region " OnDataArrival "

    ''' <summary>
    ''' NoBytes is the size of the chunk just queued, and QLen is the queue length after appending
    ''' it.
    ''' </summary>
    Public Delegate Sub OnDataArrivalEventHandler(ByVal NoBytes As Integer, ByVal QLen As Integer)

    Public Event OnDataArrival As OnDataArrivalEventHandler

#End Region

    ''' <summary>
    ''' A port outside 1 to 65535 returns False without touching LastSockErr. A connected socket is
    ''' shut down first. The timer is created only once and left stopped, so StartReceive has to
    ''' follow a successful Connect.
    ''' </summary>
    Public Function Connect(ByVal ConnIP As String, ByVal ConnPort As Integer) As Boolean
        Try
            If ConnPort < 1 OrElse ConnPort > 65535 Then Return False
            If tcpSock.Connected Then Call DisConnect()
            tcpSock.Connect(ConnIP, ConnPort)
            If sockTimer Is Nothing Then sockTimer = New System.Windows.Forms.Timer
            sockTimer.Stop()
            sockTimer.Interval = 50
            Return True
        Catch sEx As SocketException
            LastSockErr = sEx
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Stops polling and shuts down both directions but leaves the socket object open; always
    ''' returns True.
    ''' </summary>
    Public Function DisConnect() As Boolean
        If sockTimer IsNot Nothing Then sockTimer.Stop()
        If tcpSock.Connected Then tcpSock.Shutdown(System.Net.Sockets.SocketShutdown.Both)
        Return True
    End Function

    ''' <summary>
    ''' Returns -1 when Available raises a SocketException, so callers test for a value above zero.
    ''' </summary>
    Public ReadOnly Property BytesAvaliable() As Integer
        Get
            Dim ReadarrSize As Integer = -1
            Try
                ReadarrSize = tcpSock.Available
            Catch sEx As SocketException
                LastSockErr = sEx
            End Try
            Return ReadarrSize
        End Get
    End Property

    Public ReadOnly Property ConnStatus() As Boolean
        Get
            Return tcpSock.Connected
        End Get
    End Property


    ''' <summary>
    ''' Returns the count the blocking Send accepted, or 0 after a SocketException.
    ''' </summary>
    Public Function SendData(ByVal SendArr() As Byte) As Integer
        Dim Sent As Integer
        Try
            Sent = tcpSock.Send(SendArr)

        Catch sEx As SocketException
            Sent = 0
            LastSockErr = sEx
        End Try
        Return Sent
    End Function

    Public ReadOnly Property ReqThreadState() As System.Threading.ThreadState
        Get
            Return ReceiveThread.ThreadState
        End Get
    End Property

    ''' <summary>
    ''' The timer is stopped while reading and restarted at the end while the socket is connected,
    ''' even when the read raised a SocketException. An OnDataArrival handler may dispose the
    ''' component, and its closed socket is not polled again.
    ''' </summary>
    Private Sub ReceiveLoop()
        Dim ReadSize As Integer
        Dim MsgLen As Integer = 0
        Dim MsgCode As Integer = 0
        sockTimer.Stop()
        ReadSize = 0
        Try
            If BytesAvaliable > 0 Then
                ' BytesAvaliable is queried again here. Above 700 waiting bytes, the first 8 bytes
                ' are peeked without being consumed and read as two Int32 values in machine byte
                ' order. MsgLen 7500 with MsgCode 7504 reads RepPacketSize_New bytes. MsgLen 7500
                ' with any other code reads RepPacketSize bytes. Any other MsgLen reads
                ' RepPacketSize_New bytes.
                If BytesAvaliable > 700 Then
                    ReadSize = tcpSock.Receive(MsgArr, 8, SocketFlags.Peek)
                    MsgLen = BitConverter.ToInt32(MsgArr, 0)
                    MsgCode = BitConverter.ToInt32(MsgArr, 4)
                    If Not (MsgLen = 7500) Then
                        ReadSize = tcpSock.Receive(MsgArr, RepPacketSize_New, SocketFlags.None)
                    ElseIf MsgLen = 7500 And MsgCode = 7504 Then
                        ReadSize = tcpSock.Receive(MsgArr, RepPacketSize_New, SocketFlags.None)
                    Else
                        ReadSize = tcpSock.Receive(MsgArr, RepPacketSize, SocketFlags.None)
                    End If
                Else
                    ' With 1 to 700 bytes waiting, Receive takes as many as are available, up to
                    ' the size of MsgArr.
                    ReadSize = tcpSock.Receive(MsgArr)
                End If
            End If
        Catch sEx As SocketException
            LastSockErr = sEx
        End Try
        ' ReadSize is still 0 when nothing was waiting or the read threw, so neither the queue nor
        ' the event is touched in those cases.
        If ReadSize > 0 Then
            Debug.Print("From compTCP ReceiveLoop: Avaliable Bytes: " & BytesAvaliable.ToString & " Received Bytes: " & ReadSize.ToString & " Message Type: " & GetNumber(MsgArr, 0, 4).ToString & " " & Now.Minute.ToString & ":" & Now.Second.ToString)
            RecQueue.CQ_Append(MsgArr, ReadSize)
            RaiseEvent OnDataArrival(ReadSize, RecQueue.CQ_Length)
        End If
        If tcpSock.Connected Then sockTimer.Start()
    End Sub

    ''' <summary>
    ''' Has no header peek. If more than RepPacketSize bytes wait, exactly that many are requested;
    ''' otherwise everything waiting is read. The timer handling is the same as in ReceiveLoop.
    ''' </summary>
    Private Sub ReceiveLoop_MF()
        Dim ReadSize As Integer
        sockTimer.Stop()
        ReadSize = 0
        Try
            If BytesAvaliable > 0 Then
                If BytesAvaliable > RepPacketSize Then ' one full packet
                    ReadSize = tcpSock.Receive(MsgArr, RepPacketSize, SocketFlags.None)
                Else
                    ReadSize = tcpSock.Receive(MsgArr)
                End If
            End If
        Catch sEx As SocketException
            LastSockErr = sEx
        End Try
        If ReadSize > 0 Then
            Debug.Print("From compTCP ReceiveLoop_MF: Avaliable Bytes: " & BytesAvaliable.ToString & " Received Bytes: " & ReadSize.ToString & " Message Type: " & GetNumber(MsgArr, 0, 4).ToString & " " & Now.Minute.ToString & ":" & Now.Second.ToString)
            RecQueue.CQ_Append(MsgArr, ReadSize)
            RaiseEvent OnDataArrival(ReadSize, RecQueue.CQ_Length)
        End If
        If tcpSock.Connected Then sockTimer.Start()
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
        Debug.Print("REceive Queue full")
    End Sub

    ''' <summary>
    ''' FetchArr is replaced by whatever CQ_Fetch returns. A Nothing result shows up as a
    ''' NullReferenceException from GetLength and is reported as 0 bytes.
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
    ''' A Windows Forms timer raises Tick on the thread running the message loop, so the reads and
    ''' every OnDataArrival handler run there.
    ''' </summary>
    Private Sub sockTimer_Tick(sender As Object, e As System.EventArgs) Handles sockTimer.Tick
        If DataChannelType = 1 Then
            Call ReceiveLoop()
        Else
            Call ReceiveLoop_MF()
        End If
    End Sub

End Class
