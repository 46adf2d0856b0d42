' Stand-in for the exchange (connection allocator, trading server, broadcast feed), which can't be had here.
' Orders: one book per contract with price-time priority; replies 25xx, UMS 7502/7503/7504/7516/7540, and
' broadcasts 7003/7004 follow what the book did.
Class Contract
    Public X As XElement
    Public Id, Close, TickSize, Multiplier, Asset As Integer
    Public Open, High, Low, LTP, LTQ, Trades, Vol As Integer
    Public Value As Long
    Public LastTime As DateTime

    Sub New(e As XElement)
        X = e
        Id = I(e, "Id") : Close = I(e, "Close") : TickSize = I(e, "TickSize")
        Dim p = Data.Elements("Product").FirstOrDefault(Function(x) I(x, "Id") = I(e, "ProdId"))
        Multiplier = Math.Max(1, I(p, "Multiplier")) : Asset = I(p, "AssetId")
    End Sub
End Class

Class Order
    Public Id, Member, Trader, Client, Retention As String
    Public SeriesId, Qty, Pending, Price, Trigger, Days, Reason, Seq As Integer
    Public Side, OrdType, ClientType As Char
    Public SL, Waiting As Boolean
    Public Open As Boolean = True
    Public Time As DateTime = Now
End Class

Class Trade
    Public No As String
    Public SeriesId, Qty, Price As Integer
    Public Buy, Sell As Order
    Public Time As DateTime = Now
End Class

Module Book
    Public Orders As New List(Of Order)
    Public Trades As New List(Of Trade)
    Dim OrdSeq, TrdSeq As Integer

    Function FindContract(id As Integer) As Contract
        Return Contracts.FirstOrDefault(Function(k) k.Id = id)
    End Function

    ' 2001 add / 2030 stop-loss add -> 2501 / 2530.
    Sub AddOrder(c As Conn, id As Integer, r() As Byte)
        Dim o As New Order With {.SeriesId = GetI(r, 70), .Qty = GetI(r, 74), .Price = GetI(r, 78), .Trigger = GetI(r, 82),
            .Client = GetS(r, 90, 12), .Retention = GetS(r, 102, 3), .Days = BitConverter.ToInt16(r, 105), .Side = Chr(r(107)),
            .ClientType = Chr(r(108)), .OrdType = Chr(r(117)), .SL = (id = 2030), .Member = c.Member, .Trader = c.Trader}
        Dim k = FindContract(o.SeriesId)
        Dim p = NewFrame(700, id + 500)
        PutInt(p, 230, o.SeriesId)
        Dim err = Check(c, o, k)
        If err = "" AndAlso o.Side <> "B"c AndAlso o.Side <> "S"c Then err = "Invalid buy/sell indicator"
        If err = "" AndAlso o.Client <> "" AndAlso Not Data.Elements("Client").Any(Function(x) S(x, "Code") = o.Client) Then err = "Invalid client code"
        If err <> "" Then
            PutInt(p, 59, 2) : PutText(p, 63, 150, err)
            c.Send(p)
            Log("order rejected: " & err)
            Return
        End If
        OrdSeq += 1
        o.Id = o.SeriesId.ToString("000000") & OrdSeq.ToString("000000000")
        o.Seq = OrdSeq : o.Pending = o.Qty : o.Waiting = o.SL
        Orders.Add(o)
        PutText(p, 63, 150, If(o.SL, "Stop loss order accepted", "Order accepted")) : PutText(p, 234, 25, o.Id)
        c.Send(p)
        Log("order " & o.Id & " " & o.Side & " " & o.Qty & " @" & o.Price & If(o.SL, " trigger " & o.Trigger, "") & " " & o.OrdType & " " & o.Retention)
        If Not o.Waiting Then Match(o, k)
        Publish(k)
    End Sub

    ' Checks shared by add and modify; "" when the order may go to the book.
    Function Check(c As Conn, o As Order, k As Contract) As String
        If c.Trader = "" Then Return "Not logged on"
        If Session <> 3 Then Return "Market is not open for trading"
        If k Is Nothing Then Return "Invalid contract"
        If o.Qty <= 0 Then Return "Invalid quantity"
        If o.OrdType = "P"c AndAlso Not o.SL Then Return ""
        If o.Price <= 0 OrElse o.Price Mod k.TickSize <> 0 Then Return "Price is not a multiple of the tick size"
        If o.Price > k.Close * (100 + I(k.X, "DPRHigh")) / 100 OrElse o.Price < k.Close * (100 - I(k.X, "DPRLow")) / 100 Then Return "Order price is out of the daily price range"
        If o.SL Then
            Dim ltp = If(k.LTP = 0, k.Close, k.LTP)
            If If(o.Side = "B"c, o.Trigger > o.Price, o.Trigger < o.Price) Then Return "Invalid trigger price"
            If If(o.Side = "B"c, o.Trigger <= ltp, o.Trigger >= ltp) Then Return "Trigger price already crossed"
        End If
        Return ""
    End Function

    ' The trader's open order with the order id @118; SL requests only reach untriggered stop-loss orders.
    Function FindOrder(c As Conn, r() As Byte, sl As Boolean) As Order
        Dim oid = GetS(r, 118, 25)
        Return Orders.FirstOrDefault(Function(o) o.Id = oid AndAlso o.Open AndAlso o.Trader = c.Trader AndAlso o.Waiting = sl)
    End Function

    ' 2002 modify / 2031 stop-loss modify -> 2502 / 2531 (order id @234).
    Sub ModifyOrder(c As Conn, id As Integer, r() As Byte)
        Dim o = FindOrder(c, r, id = 2031)
        Dim p = NewFrame(700, id + 500)
        PutText(p, 234, 25, GetS(r, 118, 25))
        Dim err = "Order not found"
        Dim k As Contract = Nothing
        If o IsNot Nothing Then
            k = FindContract(o.SeriesId)
            Dim n As New Order With {.SeriesId = o.SeriesId, .Side = o.Side, .SL = o.Waiting, .OrdType = "L"c,
                .Qty = GetI(r, 74), .Price = GetI(r, 78), .Trigger = GetI(r, 82)}
            err = Check(c, n, k)
            If err = "" AndAlso n.Qty <= o.Qty - o.Pending Then err = "Quantity is not above the traded quantity"
            If err = "" Then
                If n.Price <> o.Price OrElse n.Qty > o.Qty Then
                    OrdSeq += 1 : o.Seq = OrdSeq
                End If
                o.Pending = n.Qty - (o.Qty - o.Pending) : o.Qty = n.Qty : o.Price = n.Price : o.Trigger = n.Trigger
                If o.OrdType = "P"c Then o.OrdType = "L"c
            End If
        End If
        PutInt(p, 59, If(err = "", 0, 2)) : PutText(p, 63, 150, If(err = "", "Order modified", err))
        c.Send(p)
        If err = "" Then
            Log("order " & o.Id & " modified: " & o.Qty & " @" & o.Price)
            If Not o.Waiting Then Match(o, k)
            Publish(k)
        End If
    End Sub

    ' 2003 cancel / 2032 stop-loss cancel -> 2503 / 2532 (order id @238).
    Sub CancelOrder(c As Conn, id As Integer, r() As Byte)
        Dim o = FindOrder(c, r, id = 2032)
        Dim p = NewFrame(700, id + 500)
        PutText(p, 238, 25, GetS(r, 118, 25))
        If o Is Nothing Then
            PutInt(p, 59, 2) : PutText(p, 63, 150, "Order not found")
            c.Send(p)
            Return
        End If
        o.Open = False
        PutText(p, 63, 150, "Order cancelled")
        c.Send(p)
        Log("order " & o.Id & " cancelled")
        Publish(FindContract(o.SeriesId))
    End Sub

    ' Matches o against the opposite side of its book, best price first, then time.
    Sub Match(o As Order, k As Contract)
        Dim traded = 0, last = 0
        Dim book = Orders.Where(Function(x) x.Open AndAlso Not x.Waiting AndAlso x.SeriesId = o.SeriesId AndAlso x.Side <> o.Side AndAlso x IsNot o) _
            .OrderBy(Function(x) If(x.Side = "S"c, x.Price, -x.Price)).ThenBy(Function(x) x.Seq).ToList()
        For Each r In book
            If o.Pending = 0 Then Exit For
            If o.OrdType <> "P"c AndAlso If(o.Side = "B"c, r.Price > o.Price, r.Price < o.Price) Then Exit For
            If r.Trader = o.Trader AndAlso r.Client = o.Client Then
                ' Self-match prevention: the incoming remainder is returned (7540, reasons 13/14).
                Dim u = Ums(7540, o.Member)
                PutInt(u, 28, o.SeriesId) : PutInt(u, 32, o.Qty) : PutInt(u, 36, o.Pending) : PutText(u, 40, 25, o.Id)
                ToTrader(o.Trader, u)
                o.Open = False : o.Reason = If(traded > 0, 14, 13)
                Log("order " & o.Id & " returned: self match")
                Exit For
            End If
            Dim q = Math.Min(o.Pending, r.Pending)
            Fill(o, r, q, r.Price, k)
            traded += q : last = r.Price
        Next
        If o.Open AndAlso o.Pending > 0 Then
            If o.Retention = "IOC" OrElse (o.OrdType = "P"c AndAlso traded = 0) Then
                Dim u = Ums(7502, o.Member)
                PutInt(u, 28, o.SeriesId) : PutInt(u, 32, o.Pending) : PutText(u, 36, 25, o.Id) : u(61) = AscW(o.OrdType)
                ToTrader(o.Trader, u)
                o.Open = False
                Log("order " & o.Id & " killed: " & o.Pending)
            ElseIf o.OrdType = "P"c Then
                o.OrdType = "C"c : o.Price = last
                Dim u = Ums(7503, o.Member)
                PutInt(u, 28, o.SeriesId) : PutInt(u, 32, o.Pending) : PutInt(u, 40, last) : PutText(u, 44, 25, o.Id)
                ToTrader(o.Trader, u)
            End If
        End If
        Triggers(k)
    End Sub

    Sub Fill(o As Order, r As Order, q As Integer, price As Integer, k As Contract)
        o.Pending -= q : r.Pending -= q
        If o.Pending = 0 Then o.Open = False
        If r.Pending = 0 Then r.Open = False
        TrdSeq += 1
        Dim t As New Trade With {.No = Now.ToString("yyMMdd") & TrdSeq.ToString("00000000"), .SeriesId = k.Id, .Qty = q, .Price = price,
            .Buy = If(o.Side = "B"c, o, r), .Sell = If(o.Side = "B"c, r, o)}
        Trades.Add(t)
        If k.Trades = 0 Then k.Open = price : k.High = price : k.Low = price
        k.High = Math.Max(k.High, price) : k.Low = Math.Min(k.Low, price)
        k.LTP = price : k.LTQ = q : k.Trades += 1 : k.Vol += q : k.Value += CLng(q) * price * k.Multiplier : k.LastTime = t.Time
        ToTrader(o.Trader, TradeUms(t, o, r))
        ToTrader(r.Trader, TradeUms(t, r, o))
        Dim f = NewFrame(512, 7004)
        PutInt(f, 12, k.Id) : PutInt(f, 24, q) : PutInt(f, 28, price)
        Broadcast(f)
        Log("trade " & t.No & " " & k.Id & " " & q & " @" & price & " buy " & t.Buy.Id & " sell " & t.Sell.Id)
    End Sub

    ' UMS 7504 (700 bytes) for one side of a trade.
    Function TradeUms(t As Trade, mine As Order, other As Order) As Byte()
        Dim u = Ums(7504, mine.Member)
        PutInt(u, 28, t.SeriesId) : PutText(u, 32, 25, t.No) : PutInt(u, 57, t.Qty) : PutInt(u, 61, t.Price)
        PutText(u, 65, 25, mine.Id) : PutText(u, 90, 25, other.Member) : PutLong(u, 115, t.Time.Ticks)
        u(123) = AscW(mine.Side) : u(124) = AscW(mine.ClientType) : u(125) = Asc(If(other.Member = mine.Member, "O", "N"))
        Return u
    End Function

    ' Stop-loss orders whose trigger the last traded price has reached go to the book (7516 'Y').
    Sub Triggers(k As Contract)
        If k.LTP = 0 Then Return
        Dim o = Orders.Where(Function(x) x.Open AndAlso x.Waiting AndAlso x.SeriesId = k.Id AndAlso
            If(x.Side = "B"c, k.LTP >= x.Trigger, k.LTP <= x.Trigger)).OrderBy(Function(x) x.Seq).FirstOrDefault()
        If o Is Nothing Then Return
        o.Waiting = False : o.OrdType = "S"c
        OrdSeq += 1 : o.Seq = OrdSeq
        Dim u = Ums(7516, o.Member)
        PutInt(u, 28, k.Id) : PutInt(u, 32, o.Price) : u(38) = Asc("Y") : PutText(u, 39, 25, o.Id) : PutInt(u, 64, o.Pending)
        ToTrader(o.Trader, u)
        Log("stop loss " & o.Id & " triggered at " & k.LTP)
        Match(o, k)
    End Sub

    ' 7003 market picture after every change of a contract's book or trades.
    Sub Publish(k As Contract)
        If k Is Nothing Then Return
        Dim f = NewFrame(512, 7003)
        PutInt(f, 4, k.Trades)
        PutPicture(f, 0, k)
        Broadcast(f)
    End Sub

    ' Open, non-triggered orders of one side, aggregated by price, best first: (price, qty, count).
    Function Levels(k As Contract, side As Char) As List(Of Integer())
        Return Orders.Where(Function(x) x.Open AndAlso Not x.Waiting AndAlso x.SeriesId = k.Id AndAlso x.Side = side) _
            .GroupBy(Function(x) x.Price).Select(Function(g) New Integer() {g.Key, g.Sum(Function(x) x.Pending), g.Count()}) _
            .OrderBy(Function(a) If(side = "S"c, a(0), -a(0))).ToList()
    End Function

    ' The 209-byte L2 record of 3596 (at base 269) and 7003 (at base 0).
    Sub PutPicture(b() As Byte, base As Integer, k As Contract)
        PutInt(b, base + 12, k.Id) : PutInt(b, base + 25, k.Open) : PutInt(b, base + 29, k.LTP) : PutInt(b, base + 33, k.LTQ)
        PutInt(b, base + 45, k.Trades) : PutInt(b, base + 49, k.Vol) : PutLong(b, base + 53, k.Value)
        PutInt(b, base + 61, k.High) : PutInt(b, base + 73, k.Low) : PutInt(b, base + 125, I(k.X, "PrevOI"))
        For Each sd In {"B"c, "S"c}
            Dim lv = Levels(k, sd), q = lv.Sum(Function(a) a(1))
            Dim off = If(sd = "B"c, 0, 4)
            PutInt(b, base + 109 + off, q)
            PutInt(b, base + 117 + off, If(q = 0, 0, CInt(lv.Sum(Function(a) CLng(a(0)) * a(1)) \ q)))
            For n = 0 To 4
                PutInt(b, base + 129 + off * 10 + n * 8, If(n < lv.Count, lv(n)(1), 0))
                PutInt(b, base + 133 + off * 10 + n * 8, If(n < lv.Count, lv(n)(0), 0))
            Next
        Next
    End Sub
End Module
