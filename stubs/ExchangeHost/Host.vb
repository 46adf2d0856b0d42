' Stand-in for the exchange (connection allocator, trading server, broadcast feed), which can't be had here.
' It listens on 127.0.0.1 only, on the ports in ExchangeHost.xml, and answers from that file and from what
' happened since it started. Its frames are laid out as the program's own readers take them apart.
Module Host
    Public Gate As New Object
    Public Data As XElement
    Public Contracts As New List(Of Contract)
    Public TradeConns As New List(Of Conn)
    Public BcastConns As New List(Of Conn)
    Public Session As Integer
    Dim ReqSize, Pace, BPace, TPort, BPort As Integer
    Dim Seen As New HashSet(Of Integer)

    Sub Main(args As String())
        Dim file As String = If(args.Length > 0, args(0), System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ExchangeHost.xml"))
        Data = XElement.Load(file)
        Dim st = Data.Element("Settings")
        ReqSize = I(st, "ReqPacketSize") : Pace = I(st, "PaceMs") : BPace = I(st, "BroadcastPaceMs")
        TPort = I(st, "TradingPort") : BPort = I(st, "BroadcastPort") : Session = I(st, "Session")
        For Each e In Data.Elements("Contract")
            Contracts.Add(New Contract(e))
        Next
        Listen(I(st, "AllocatorPort"), AddressOf Allocate)
        Listen(TPort, AddressOf Trading)
        Listen(BPort, AddressOf Broadcasting)
        Log("Exchange stand-in: data " & file & "; allocator 127.0.0.1:" & I(st, "AllocatorPort") & ", trading " & TPort & ", broadcast " & BPort)
        Log("Console: 'session N' changes the session, 'news TEXT' broadcasts news, 'quit' stops.")
        Dim tick As New System.Threading.Thread(AddressOf Ticker) With {.IsBackground = True}
        tick.Start()
        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then System.Threading.Thread.Sleep(System.Threading.Timeout.Infinite)
            line = line.Trim()
            If line = "quit" Then Exit Do
            SyncLock Gate
                If line.StartsWith("session ") Then
                    Session = CInt(Val(line.Substring(8)))
                    Broadcast(SessionFrame())
                    Log("session " & Session)
                ElseIf line.StartsWith("news ") Then
                    Dim n As New XElement("News", New XAttribute("Id", Data.Elements("News").Select(Function(x) I(x, "Id")).DefaultIfEmpty(0).Max() + 1),
                                          New XAttribute("Priority", 1), New XAttribute("High", "Y"), New XAttribute("Text", line.Substring(5)))
                    Data.Add(n)
                    Dim f = NewFrame(512, 7010)
                    PutInt(f, 8, I(n, "Id")) : f(12) = Asc("H")
                    PutTime(f, 13, Today, 7) : PutTime(f, 20, Today.AddDays(1).AddSeconds(-1), 7)
                    PutText(f, 27, 100, S(n, "Text"))
                    Broadcast(f)
                End If
            End SyncLock
        Loop
        SyncLock Gate
            For Each c In TradeConns
                c.Send(Ums(7501, c.Member))
            Next
        End SyncLock
        System.Threading.Thread.Sleep(Pace + 200)
    End Sub

    Sub Listen(port As Integer, handler As Action(Of System.Net.Sockets.Socket))
        Dim l As New System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, port)
        l.Start()
        Dim t As New System.Threading.Thread(
            Sub()
                Do
                    Dim s = l.AcceptSocket()
                    s.NoDelay = True
                    Dim w As New System.Threading.Thread(Sub() handler(s)) With {.IsBackground = True}
                    w.Start()
                Loop
            End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    ' Port allocator, as Start.OpenPMBConnection and Start.TempTCP_OnDataArrival read it: a 128-byte greeting,
    ' the 24-byte request 1000|member|trader, then 256 bytes with the trading and broadcast addresses.
    Sub Allocate(s As System.Net.Sockets.Socket)
        Try
            Dim r1(127) As Byte
            PutText(r1, 8, 100, "Exchange stand-in ready")
            s.Send(r1)
            s.ReceiveTimeout = 30000
            Dim req = ReadFull(s, 24)
            If req IsNot Nothing Then
                Log("allocator: " & BitConverter.ToInt32(req, 0) & " member '" & GetS(req, 4, 10) & "' trader '" & GetS(req, 14, 10) & "'")
                Dim r2(255) As Byte
                PutText(r2, 28, 150, "Ports allocated")
                PutText(r2, 178, 15, "127.0.0.1") : PutInt(r2, 193, TPort)
                PutText(r2, 197, 15, "127.0.0.1") : PutInt(r2, 212, BPort)
                s.Send(r2)
                s.ReceiveTimeout = 5000
                s.Receive(New Byte(0) {})
            End If
        Catch ex As Exception
        End Try
        s.Close()
    End Sub

    ' Trading connection: fixed ReqPacketSize requests, XOR-decoded with their byte 3.
    Sub Trading(s As System.Net.Sockets.Socket)
        Dim c As New Conn(s, Pace)
        SyncLock Gate
            TradeConns.Add(c)
        End SyncLock
        Log("trading connection opened")
        Do
            Dim r = ReadFull(s, ReqSize)
            If r Is Nothing Then Exit Do
            Dim key = r(3)
            If key <> 0 Then
                For k = 0 To r.Length - 1
                    r(k) = r(k) Xor key
                Next
            End If
            Dim id = BitConverter.ToInt32(r, 0)
            SyncLock Gate
                If Seen.Add(id) Then Log("first " & id & " (key " & key & "): " & Hex(r))
                If id = 9499 Then Continue Do
                Log(If(c.Trader = "", GetS(r, 18, 10), c.Trader) & " -> " & id)
                Try
                    Handle(c, id, r)
                Catch ex As Exception
                    Log("error on " & id & ": " & ex.Message)
                    c.Send(Marker(id + 500))
                End Try
            End SyncLock
        Loop
        SyncLock Gate
            TradeConns.Remove(c)
        End SyncLock
        c.Close()
        Log("trading connection closed (" & c.Trader & ")")
    End Sub

    Sub Handle(c As Conn, id As Integer, r() As Byte)
        Dim reply = id + 500
        Select Case id
            Case 1001 : LogOn(c, r)
            Case 1002
                Dim p = NewFrame(700, 1502)
                PutText(p, 63, 150, "Logged off")
                c.Send(p)
                c.Trader = ""
            Case 1003
                reply = 1103
                Dim tr = FindTrader(c.Trader)
                Dim p = NewFrame(512, 1103)
                If tr Is Nothing OrElse S(tr, "Password") <> GetS(r, 70, 20) Then
                    PutInt(p, 8, 1) : PutText(p, 12, 40, "Old password is wrong")
                ElseIf GetS(r, 90, 20) = "" Then
                    PutInt(p, 8, 2) : PutText(p, 12, 40, "New password is empty")
                Else
                    tr.SetAttributeValue("Password", GetS(r, 90, 20))
                    PutText(p, 12, 40, "Password changed")
                End If
                c.Send(p)
            Case 2001, 2030 : AddOrder(c, id, r)
            Case 2002, 2031 : ModifyOrder(c, id, r)
            Case 2003, 2032 : CancelOrder(c, id, r)
            Case Else
                Dim packets = Download(c, id, r)
                If packets Is Nothing Then
                    Log("unknown request " & id & ": markers for " & (id + 500) & " and " & (id + 100))
                    c.Send(Marker(id + 100))
                Else
                    For Each p In packets
                        c.Send(p)
                    Next
                End If
        End Select
        c.Send(Marker(reply))
    End Sub

    ' Log-on 1001 -> 1501: trader status @230, dealer type @231, session @235, server time @239, message @247.
    Sub LogOn(c As Conn, r() As Byte)
        Dim m = GetS(r, 70, 10), t = GetS(r, 80, 10)
        Dim tr = FindTrader(t)
        Dim p = NewFrame(700, 1501)
        Dim st = 0, msg = "Log-on successful"
        If tr Is Nothing OrElse S(tr.Parent, "Code") <> m Then
            st = 3 : msg = "Invalid member or trader code"
        ElseIf S(tr, "Password") <> GetS(r, 90, 20) Then
            st = 2 : msg = "Invalid password"
        ElseIf S(tr, "Status") = "S" Then
            st = 4 : msg = "Trader is suspended"
        Else
            c.Member = m : c.Trader = t
            p(230) = Asc(S(tr, "Status") & "A")
            PutInt(p, 231, I(tr, "DealerType"))
            PutInt(p, 235, Session)
            PutTime(p, 239, Now, 8)
            PutText(p, 247, 150, S(Data.Element("Settings"), "MessageOfTheDay"))
            Dim v = S(Data.Element("Settings"), "Version")
            PutInt(p, 397, If(v <> "" AndAlso String.CompareOrdinal(GetS(r, 110, 10), v) < 0, 1, 0))
            p(401) = Asc(S(tr, "Custodian") & "N")
        End If
        PutInt(p, 59, st) : PutText(p, 63, 150, msg)
        c.Send(p)
        Log("log-on " & m & "/" & t & ": " & msg)
    End Sub

    ' Broadcast connection: push-only 512-byte frames.
    Sub Broadcasting(s As System.Net.Sockets.Socket)
        Dim c As New Conn(s, BPace)
        SyncLock Gate
            BcastConns.Add(c)
            c.Send(SessionFrame())
        End SyncLock
        Log("broadcast connection opened")
        Try
            Do While s.Receive(New Byte(511) {}) > 0
            Loop
        Catch ex As Exception
        End Try
        SyncLock Gate
            BcastConns.Remove(c)
        End SyncLock
        c.Close()
    End Sub

    ' 7011 time every second, 7009 session every 10 seconds.
    Sub Ticker()
        Dim n = 0
        Do
            System.Threading.Thread.Sleep(1000)
            n += 1
            SyncLock Gate
                Dim f = NewFrame(512, 7011)
                PutTime(f, 8, Now, 7)
                Broadcast(f)
                If n Mod 10 = 0 Then Broadcast(SessionFrame())
            End SyncLock
        Loop
    End Sub

    Function SessionFrame() As Byte()
        Dim f = NewFrame(512, 7009)
        PutInt(f, 8, Session) : f(12) = Asc("N")
        Return f
    End Function

    Sub Broadcast(f() As Byte)
        For Each c In BcastConns
            c.Send(f)
        Next
    End Sub

    Sub ToTrader(trader As String, f() As Byte)
        For Each c In TradeConns
            If c.Trader = trader Then c.Send(f)
        Next
    End Sub

    Function FindTrader(code As String) As XElement
        Return Data.Elements("Member").Elements("Trader").FirstOrDefault(Function(x) S(x, "Code") = code AndAlso code <> "")
    End Function

    ' ---- frame helpers: little-endian numbers, space-padded text, packed date-time ----
    Function NewFrame(size As Integer, id As Integer) As Byte()
        Dim b(size - 1) As Byte
        PutInt(b, 0, id)
        Return b
    End Function

    ' UMS wrapper 7500: inner type @4, member @8, body from 28; 7504 is 700 bytes.
    Function Ums(type As Integer, member As String) As Byte()
        Dim b = NewFrame(If(type = 7504, 700, 512), 7500)
        PutInt(b, 4, type) : PutText(b, 8, 10, member)
        Return b
    End Function

    ' End-of-reply marker: 7500/7505 with the reply id at 24.
    Function Marker(replyId As Integer) As Byte()
        Dim b = Ums(7505, "")
        PutInt(b, 24, replyId)
        Return b
    End Function

    Sub PutInt(b() As Byte, off As Integer, v As Integer)
        Array.Copy(BitConverter.GetBytes(v), 0, b, off, 4)
    End Sub

    Sub PutShort(b() As Byte, off As Integer, v As Short)
        Array.Copy(BitConverter.GetBytes(v), 0, b, off, 2)
    End Sub

    Sub PutLong(b() As Byte, off As Integer, v As Long)
        Array.Copy(BitConverter.GetBytes(v), 0, b, off, 8)
    End Sub

    Sub PutText(b() As Byte, off As Integer, len As Integer, s As String)
        Dim t = System.Text.Encoding.UTF8.GetBytes(If(s, ""))
        For k = 0 To len - 1
            b(off + k) = If(k < t.Length, t(k), CByte(32))
        Next
    End Sub

    ' Packed [hh, mm, ss, 20, yy, MM, dd, 0]; len 7 leaves out the pad byte.
    Sub PutTime(b() As Byte, off As Integer, t As DateTime, len As Integer)
        Dim v() As Byte = {t.Hour, t.Minute, t.Second, t.Year \ 100, t.Year Mod 100, t.Month, t.Day, 0}
        Array.Copy(v, 0, b, off, len)
    End Sub

    Function GetS(b() As Byte, off As Integer, len As Integer) As String
        Return System.Text.Encoding.UTF8.GetString(b, off, len).Trim(" "c, Chr(0))
    End Function

    Function GetI(b() As Byte, off As Integer) As Integer
        Return BitConverter.ToInt32(b, off)
    End Function

    Function S(e As XElement, name As String) As String
        Return If(e Is Nothing OrElse e.Attribute(name) Is Nothing, "", e.Attribute(name).Value)
    End Function

    Function I(e As XElement, name As String) As Integer
        Return CInt(Val(S(e, name)))
    End Function

    Function ReadFull(s As System.Net.Sockets.Socket, n As Integer) As Byte()
        Dim b(n - 1) As Byte, got = 0
        Try
            Do While got < n
                Dim k = s.Receive(b, got, n - got, System.Net.Sockets.SocketFlags.None)
                If k <= 0 Then Return Nothing
                got += k
            Loop
        Catch ex As Exception
            Return Nothing
        End Try
        Return b
    End Function

    ' Hex of a frame without its trailing zeros.
    Function Hex(b() As Byte) As String
        Dim last = b.Length - 1
        Do While last > 0 AndAlso b(last) = 0
            last -= 1
        Loop
        Return BitConverter.ToString(b, 0, last + 1).Replace("-", " ")
    End Function

    Sub Log(s As String)
        Console.WriteLine(Now.ToString("HH:mm:ss.fff") & " " & s)
    End Sub
End Module

' One client connection with its own writer: one frame per send, at least Pace ms apart.
Class Conn
    Public Member As String = "", Trader As String = ""
    Dim Sock As System.Net.Sockets.Socket
    Dim Q As New System.Collections.Concurrent.BlockingCollection(Of Byte())
    Dim Pace As Integer

    Sub New(s As System.Net.Sockets.Socket, paceMs As Integer)
        Sock = s : Pace = paceMs
        Dim t As New System.Threading.Thread(AddressOf WriteLoop) With {.IsBackground = True}
        t.Start()
    End Sub

    Sub Send(f() As Byte)
        Try
            Q.Add(f)
        Catch ex As InvalidOperationException
        End Try
    End Sub

    Sub WriteLoop()
        For Each f In Q.GetConsumingEnumerable()
            Try
                Sock.Send(f)
            Catch ex As Exception
                Exit For
            End Try
            System.Threading.Thread.Sleep(Pace)
        Next
    End Sub

    Sub Close()
        Q.CompleteAdding()
        Try
            Sock.Close()
        Catch ex As Exception
        End Try
    End Sub
End Class
