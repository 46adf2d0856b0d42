' Stand-in for the exchange (connection allocator, trading server, broadcast feed), which can't be had here.
' Downloads and queries (3xxx -> 3xxx + 500, old-protocol 1xxx -> 1xxx + 100), built from ExchangeHost.xml and the orders and trades so far.
Module Replies
    ' The packets of one reply; Nothing for a request id it does not know.
    Function Download(c As Conn, id As Integer, r() As Byte) As List(Of Byte())
        Dim rep = id + 500
        Dim mine = Orders.Where(Function(o) o.Trader = c.Trader)
        Select Case id
            Case 3097
                Return Pack(rep, Data.Elements("Underlying"), 3, 132,
                    Sub(b, p, u)
                        PutInt(b, p, I(u, "Id")) : PutText(b, p + 4, 20, S(u, "Code")) : PutText(b, p + 24, 100, S(u, "Name"))
                        PutInt(b, p + 124, CInt(Val(S(u, "Close")) * 10000)) : PutInt(b, p + 128, CInt(Val(S(u, "PrevClose")) * 10000))
                    End Sub)
            Case 3098
                Return Pack(rep, Data.Elements("Product"), 1, 329,
                    Sub(b, p, e)
                        Dim u = Underlying(I(e, "AssetId"))
                        PutInt(b, p, I(e, "Id")) : PutText(b, p + 4, 2, S(e, "Type")) : PutText(b, p + 6, 30, S(e, "Code"))
                        PutText(b, p + 36, 100, S(e, "Name")) : PutText(b, p + 136, 15, S(e, "ISIN")) : PutInt(b, p + 151, I(e, "AssetId"))
                        PutText(b, p + 155, 20, S(u, "Code")) : PutText(b, p + 175, 100, S(u, "Name")) : PutText(b, p + 275, 1, S(e, "AssetType"))
                        PutInt(b, p + 276, 0) : PutInt(b, p + 280, I(e, "Multiplier")) : PutInt(b, p + 284, I(e, "MktLot"))
                        PutText(b, p + 288, 1, S(e, "SettleType")) : PutInt(b, p + 289, I(e, "PQFQty")) : PutInt(b, p + 293, I(e, "TickSize"))
                        PutInt(b, p + 297, I(e, "FPLPrice")) : PutText(b, p + 301, 10, S(e, "PQFact")) : PutText(b, p + 311, 10, S(e, "TUFact"))
                        PutInt(b, p + 321, 1) : PutInt(b, p + 325, CInt(Val(S(e, "Blocking")) * 100))
                    End Sub)
            Case 3099
                Return Pack(rep, Contracts, 1, 301,
                    Sub(b, p, k)
                        Dim x = k.X, pr = Data.Elements("Product").First(Function(e) I(e, "Id") = I(x, "ProdId"))
                        PutInt(b, p, I(x, "ProdId")) : PutText(b, p + 4, 2, S(pr, "Type")) : PutInt(b, p + 6, k.Asset)
                        PutText(b, p + 10, 30, S(pr, "Code")) : PutText(b, p + 40, 100, S(x, "Name")) : PutText(b, p + 140, 40, S(x, "Code"))
                        PutInt(b, p + 180, k.Id) : PutText(b, p + 184, 1, S(x, "Type")) : PutInt(b, p + 185, k.Multiplier)
                        PutInt(b, p + 189, I(x, "LotSize")) : PutInt(b, p + 193, 100) : PutInt(b, p + 197, I(x, "MktLot"))
                        PutText(b, p + 201, 10, S(x, "StartDate")) : PutInt(b, p + 211, 1) : PutInt(b, p + 215, I(x, "SOQMin"))
                        PutInt(b, p + 219, I(x, "SOQMax")) : PutInt(b, p + 223, I(x, "DPRHigh") * 100) : PutInt(b, p + 227, I(x, "DPRLow") * 100)
                        PutInt(b, p + 231, k.Close) : PutInt(b, p + 235, k.TickSize) : PutInt(b, p + 239, 2) : PutInt(b, p + 243, k.Close)
                        PutInt(b, p + 247, I(x, "PrevOI")) : PutInt(b, p + 251, I(x, "Deal")) : PutInt(b, p + 255, I(x, "Settle"))
                        PutInt(b, p + 259, I(x, "Quota")) : PutInt(b, p + 263, I(x, "DeliCentre")) : PutInt(b, p + 267, I(x, "PriceProt") * 100)
                        PutText(b, p + 271, 15, S(x, "Token")) : PutText(b, p + 286, 15, S(pr, "TUFact"))
                    End Sub)
            Case 3001, 3002
                Dim list = mine.Where(Function(o) Not o.Waiting AndAlso If(id = 3001, o.Open, o.Reason > 0))
                Return Pack(rep, list, 3, 119,
                    Sub(b, p, o)
                        PutInt(b, p, o.SeriesId) : PutInt(b, p + 4, o.Qty) : PutInt(b, p + 8, o.Pending) : PutInt(b, p + 12, o.Price)
                        b(p + 24) = AscW(o.Side) : b(p + 25) = AscW(o.OrdType) : PutText(b, p + 26, 25, o.Id) : PutText(b, p + 51, 3, o.Retention)
                        PutInt(b, p + 54, o.Days) : PutText(b, p + 58, 25, o.Client) : b(p + 83) = AscW(o.ClientType) : PutShort(b, p + 84, 0)
                        b(p + 86) = Asc("N") : PutTime(b, p + 87, o.Time, 8) : PutInt(b, p + 95, o.Reason)
                    End Sub)
            Case 3009, 3010
                Dim list = mine.Where(Function(o) o.Waiting AndAlso If(id = 3009, o.Open, o.Reason > 0))
                Return Pack(rep, list, 3, 123,
                    Sub(b, p, o)
                        PutInt(b, p, o.SeriesId) : PutInt(b, p + 4, o.Qty) : PutInt(b, p + 8, o.Pending) : PutInt(b, p + 12, o.Price)
                        PutInt(b, p + 16, o.Trigger) : b(p + 28) = AscW(o.Side) : b(p + 29) = AscW(o.OrdType) : PutText(b, p + 30, 25, o.Id)
                        PutText(b, p + 55, 3, o.Retention) : PutInt(b, p + 58, o.Days) : PutText(b, p + 62, 25, o.Client)
                        b(p + 87) = AscW(o.ClientType) : PutShort(b, p + 88, 0) : PutTime(b, p + 91, o.Time, 8) : PutInt(b, p + 99, o.Reason)
                    End Sub)
            Case 3006
                Dim list = Trades.SelectMany(Function(t) {New Order() {t.Buy, t.Sell}, New Order() {t.Sell, t.Buy}}.Select(Function(m) New With {t, .Own = m(0), .Other = m(1)})) _
                    .Where(Function(x) x.Own.Trader = c.Trader)
                Return Pack(rep, list, 4, 117,
                    Sub(b, p, x)
                        PutInt(b, p, x.t.SeriesId) : PutText(b, p + 4, 25, x.t.No) : PutInt(b, p + 29, x.t.Qty) : PutInt(b, p + 33, x.t.Price)
                        PutInt(b, p + 37, 0) : PutText(b, p + 41, 25, x.Own.Id) : PutTime(b, p + 66, x.t.Time, 8) : PutTime(b, p + 74, x.t.Time, 8)
                        Dim own = x.Other.Member = x.Own.Member
                        PutText(b, p + 82, 25, If(own, "OWN", x.Other.Member)) : b(p + 107) = Asc(If(own, "O", "N")) : PutShort(b, p + 108, 0)
                        b(p + 110) = AscW(x.Own.Side) : b(p + 111) = AscW(x.Own.ClientType)
                    End Sub)
            Case 3096
                Dim want = GetI(r, 70)
                Return Pack(rep, Contracts.Where(Function(k) want = 0 OrElse k.Id = want), 1, 209, AddressOf PutPicture, 269)
            Case 3055
                Dim want = GetI(r, 70)
                Return Pack(rep, Contracts.Where(Function(k) want = 0 OrElse k.Id = want), 1, 466, AddressOf MarketPicture, 234)
            Case 3007
                Return Pack(rep, Data.Elements("News"), 3, 122,
                    Sub(b, p, n)
                        PutInt(b, p, I(n, "Id")) : PutShort(b, p + 4, I(n, "Priority")) : PutText(b, p + 6, 100, S(n, "Text"))
                        PutTime(b, p + 106, Today, 8) : PutTime(b, p + 114, Today.AddDays(1).AddSeconds(-1), 8)
                    End Sub)
            Case 3058
                Return Pack(rep, Data.Elements("Lookup"), 4, 104,
                    Sub(b, p, e)
                        PutText(b, p, 50, S(e, "Name")) : PutInt(b, p + 50, I(e, "Code")) : PutText(b, p + 54, 50, S(e, "Value"))
                    End Sub)
            Case 3059
                Return Pack(rep, Data.Elements("Category"), 58, 8,
                    Sub(b, p, e)
                        PutInt(b, p, I(e, "UCCType")) : PutInt(b, p + 4, I(e, "Duty"))
                    End Sub)
            Case 3081
                Return Pack(rep, Clients(c), 2, 183,
                    Sub(b, p, e)
                        PutText(b, p, 25, S(e, "Code")) : PutText(b, p + 25, 150, S(e, "Name"))
                        PutInt(b, p + 175, I(e, "UCCType")) : PutInt(b, p + 179, I(e, "Type"))
                    End Sub)
            Case 3054, 3061, 3071
                ' Member's trades 3554, group trades 3561 (only the traders of the asker's group), clientwise
                ' position 3571: each side of a trade that is the member's, 4 rows of 106 bytes.
                Dim groups = Data.Elements("Group").Where(Function(g) S(g, "Trader") = c.Trader).Select(Function(g) S(g, "Id")).ToList()
                Dim group = Data.Elements("Group").Where(Function(g) groups.Contains(S(g, "Id"))).Select(Function(g) S(g, "Trader")).ToList()
                Dim list = Trades.SelectMany(Function(t) {New With {t, .Own = t.Buy}, New With {t, .Own = t.Sell}}).Where(Function(x) x.Own.Member = c.Member AndAlso (id <> 3061 OrElse group.Contains(x.Own.Trader)))
                Return Pack(rep, list, 4, 106,
                    Sub(b, p, x)
                        PutInt(b, p, x.t.SeriesId) : PutText(b, p + 4, 25, x.t.No) : PutInt(b, p + 29, x.t.Qty) : PutInt(b, p + 33, x.t.Price)
                        PutText(b, p + 37, 25, x.Own.Id) : PutText(b, p + 62, 10, x.Own.Trader) : PutText(b, p + 72, 25, x.Own.Client)
                        b(p + 97) = AscW(x.Own.Side) : PutTime(b, p + 98, x.t.Time, 8)
                    End Sub)
            Case 3020
                ' Pending session timing 3520: today's sessions not yet over, 20 rows of 20 bytes.
                Return Pack(rep, Data.Elements("SessionTime").Where(Function(e) Today.Add(TimeSpan.Parse(S(e, "End"))) > Now), 20, 20,
                    Sub(b, p, e)
                        PutInt(b, p, I(e, "Id")) : PutTime(b, p + 4, Today.Add(TimeSpan.Parse(S(e, "Start"))), 8) : PutTime(b, p + 12, Today.Add(TimeSpan.Parse(S(e, "End"))), 8)
                    End Sub)
            Case 3086
                ' Exchange calendar 3586: 7 rows of 59 bytes (date, day type T/H/W, description).
                Return Pack(rep, Data.Elements("Calendar"), 7, 59,
                    Sub(b, p, e)
                        PutTime(b, p, Date.ParseExact(S(e, "Date"), "dd-MM-yyyy", Nothing), 8) : b(p + 8) = Asc(S(e, "Type")) : PutText(b, p + 9, 50, S(e, "Text"))
                    End Sub)
            Case 3087
                Return Pack(rep, Data.Elements("Member").Where(Function(m) S(m, "Code") = c.Member).Elements("Trader"), 9, 50,
                    Sub(b, p, e)
                        Dim t = S(e, "Code")
                        b(p) = Asc("T") : PutText(b, p + 1, 15, S(e, "Branch")) : PutText(b, p + 16, 10, t)
                        PutLong(b, p + 26, CLng(Val(S(e, "Limit")) * 100))
                        PutLong(b, p + 34, Orders.Where(Function(o) o.Open AndAlso o.Trader = t).Sum(Function(o) Amount(o.SeriesId, o.Pending, o.Price)))
                        PutLong(b, p + 42, Trades.Where(Function(x) x.Buy.Trader = t).Sum(Function(x) Amount(x.SeriesId, x.Qty, x.Price)) +
                                           Trades.Where(Function(x) x.Sell.Trader = t).Sum(Function(x) Amount(x.SeriesId, x.Qty, x.Price)))
                    End Sub)
            Case 3082
                Return Pack(rep, Data.Elements("Fund").Where(Function(f) Clients(c).Any(Function(e) S(e, "Code") = S(f, "Client"))), 4, 97,
                    Sub(b, p, f)
                        Dim cl = S(f, "Client"), u = I(f, "Underlying")
                        Allocation(b, p, c, f) : PutInt(b, p + 69, u) : PutLong(b, p + 73, CLng(Val(S(f, "Amount")) * 100))
                        PutLong(b, p + 81, Orders.Where(Function(o) o.Open AndAlso o.Side = "B"c AndAlso o.Client = cl AndAlso FindContract(o.SeriesId).Asset = u).Sum(Function(o) Amount(o.SeriesId, o.Pending, o.Price)))
                        PutLong(b, p + 89, Trades.Where(Function(x) x.Buy.Client = cl AndAlso FindContract(x.SeriesId).Asset = u).Sum(Function(x) Amount(x.SeriesId, x.Qty, x.Price)))
                    End Sub, 230, False)
            Case 3083
                Return Pack(rep, Data.Elements("BDR").Where(Function(f) Clients(c).Any(Function(e) S(e, "Code") = S(f, "Client"))), 5, 85,
                    Sub(b, p, f)
                        Dim cl = S(f, "Client"), k = I(f, "Contract")
                        Allocation(b, p, c, f) : PutInt(b, p + 69, k) : PutInt(b, p + 73, I(f, "Qty"))
                        PutInt(b, p + 77, Orders.Where(Function(o) o.Open AndAlso o.Side = "S"c AndAlso o.Client = cl AndAlso o.SeriesId = k).Sum(Function(o) o.Pending))
                        PutInt(b, p + 81, Trades.Where(Function(x) x.Sell.Client = cl AndAlso x.SeriesId = k).Sum(Function(x) x.Qty))
                    End Sub, 230, False)
            Case 1214
                ' Trader groups 1314 (old protocol): 21 rows of 20 bytes.
                Return OldPack(1314, Data.Elements("Group"), 21, 20,
                    Sub(b, p, g)
                        PutInt(b, p, I(g, "Id")) : PutInt(b, p + 4, I(g, "BuyLimit")) : PutInt(b, p + 8, I(g, "SellLimit"))
                        b(p + 12) = Asc(S(g, "Active")) : PutText(b, p + 13, 7, S(g, "Trader"))
                    End Sub)
            Case 1470
                ' Asset details 1570 (old protocol), 22 rows of 20 bytes as saveAssetDet reads them: asset id, value
                ' (raw), applied IM % x 100 (the largest blocking % of its products) and the OR IM % as bytes 12/13.
                Return OldPack(1570, Data.Elements("Underlying"), 22, 20,
                    Sub(b, p, u)
                        Dim im = Data.Elements("Product").Where(Function(e) I(e, "AssetId") = I(u, "Id")).Select(Function(e) I(e, "Blocking")).DefaultIfEmpty(0).Max()
                        PutInt(b, p, I(u, "Id")) : PutInt(b, p + 4, SpotPrice(u)) : PutInt(b, p + 8, im * 100) : b(p + 12) = 11 : b(p + 13) = im
                    End Sub)
            Case 1417
                ' Spot prices 1517 (old protocol), 7 rows of 56 bytes as saveSpot reads them: asset id, price (raw),
                ' trend against the previous close, time and date, code, and the delivery centre of its first contract.
                Return OldPack(1517, Data.Elements("Underlying"), 7, 56,
                    Sub(b, p, u)
                        Dim v = SpotPrice(u), pc = CInt(Val(S(u, "PrevClose")) * 100), k = Contracts.First(Function(x) x.Asset = I(u, "Id"))
                        PutInt(b, p, I(u, "Id")) : PutInt(b, p + 4, v) : b(p + 8) = Asc(If(v > pc, "U", If(v < pc, "D", "S")))
                        PutTime(b, p + 9, Now, 8) : PutText(b, p + 17, 8, S(u, "Code"))
                        PutText(b, p + 25, 31, S(Data.Elements("Lookup").FirstOrDefault(Function(e) S(e, "Name") = "MAST_DeliCenter" AndAlso S(e, "Code") = S(k.X, "DeliCentre")), "Value"))
                    End Sub)
            Case 4001, 4002
                ' Exercisable (4501) and assigned (4502) option positions: 10 rows of 42 bytes.
                Return Pack(rep, Data.Elements(If(id = 4001, "OptionPosition", "AssignedOption")).Where(Function(e) I(e, "Qty") > 0), 10, 42,
                    Sub(b, p, e)
                        PutInt(b, p, I(e, "SeriesId")) : PutText(b, p + 4, 25, S(e, "Client")) : PutInt(b, p + 29, I(e, "Qty"))
                        b(p + 33) = Asc(S(e, "Type")) : PutTime(b, p + 34, Date.ParseExact(S(e, "Date"), "dd-MM-yyyy", Nothing), 8)
                    End Sub)
            Case 4003
                ' Exercise (4503): takes the quantity off the client's exercisable position.
                Dim pos = Data.Elements("OptionPosition").FirstOrDefault(Function(e) I(e, "SeriesId") = GetI(r, 70) AndAlso S(e, "Client") = GetS(r, 90, 12).Trim AndAlso I(e, "Qty") >= GetI(r, 74))
                Dim b = NewFrame(700, 4503)
                If pos Is Nothing Then
                    PutInt(b, 59, 2) : PutText(b, 63, 150, "No exercisable position")
                Else
                    pos.SetAttributeValue("Qty", I(pos, "Qty") - GetI(r, 74)) : PutText(b, 63, 150, "Exercise of " & GetI(r, 74) & " accepted")
                End If
                Return New List(Of Byte()) From {b}
        End Select
        Return Nothing
    End Function

    ' Rows into 700-byte packets: per rows of size bytes from start, unused slots space-padded, and the
    ' total row count (Int16 @230) in the first packet only. An empty result gives no packets.
    Function Pack(Of T)(reply As Integer, items As IEnumerable(Of T), per As Integer, size As Integer,
                        w As Action(Of Byte(), Integer, T), Optional start As Integer = 232, Optional count As Boolean = True) As List(Of Byte())
        Dim list = items.ToList(), res As New List(Of Byte())
        For n = 0 To list.Count - 1
            If n Mod per = 0 Then
                Dim b = NewFrame(700, reply)
                For j = start To start + per * size - 1
                    b(j) = 32
                Next
                If count Then PutShort(b, 230, If(n = 0, list.Count, 0))
                res.Add(b)
            End If
            w(res(res.Count - 1), start + (n Mod per) * size, list(n))
        Next
        Return res
    End Function

    ' Rows into 512-byte old-protocol packets: per rows of size bytes from 72, the total row count (Int16 @68 and
    ' @70) in the first packet only, then the reply's end marker.
    Function OldPack(Of T)(reply As Integer, items As IEnumerable(Of T), per As Integer, size As Integer, w As Action(Of Byte(), Integer, T)) As List(Of Byte())
        Dim list = items.ToList(), res As New List(Of Byte())
        For n = 0 To list.Count - 1
            If n Mod per = 0 Then
                res.Add(NewFrame(512, reply))
                PutShort(res.Last, 68, If(n = 0, list.Count, 0)) : PutShort(res.Last, 70, If(n = 0, list.Count, 0))
            End If
            w(res.Last, 72 + (n Mod per) * size, list(n))
        Next
        res.Add(Marker(reply))
        Return res
    End Function

    ' An underlying's value (raw, x 100): the last price traded this session in its contracts, else its close.
    Function SpotPrice(u As XElement) As Integer
        Dim t = Trades.LastOrDefault(Function(x) FindContract(x.SeriesId).Asset = I(u, "Id"))
        Return If(t Is Nothing, CInt(Val(S(u, "Close")) * 100), t.Price)
    End Function

    ' 3555 market picture (eMktPicQryReply) from the record at 234.
    Sub MarketPicture(b() As Byte, p As Integer, k As Contract)
        Dim bl = Levels(k, "B"c), sl = Levels(k, "S"c)
        For j = p To 699
            b(j) = 0
        Next
        PutInt(b, 234, k.Id) : PutInt(b, 238, k.LTP) : PutInt(b, 242, k.LTQ) : PutInt(b, 246, k.High) : PutInt(b, 250, k.Low)
        PutInt(b, 254, k.Open) : PutInt(b, 258, k.Close) : PutInt(b, 262, k.Close)
        If bl.Count > 0 Then PutInt(b, 266, bl(0)(0)) : PutInt(b, 270, bl(0)(1)) : b(299) = Asc(If(bl(0)(2) > 1, "Y", "N"))
        If sl.Count > 0 Then PutInt(b, 274, sl(0)(0)) : PutInt(b, 278, sl(0)(1)) : b(300) = Asc(If(sl(0)(2) > 1, "Y", "N"))
        PutInt(b, 282, k.Trades) : PutInt(b, 286, k.Vol) : PutLong(b, 290, k.Value)
        b(298) = Asc(If(k.LTP = 0 OrElse k.LTP = k.Close, "S", If(k.LTP > k.Close, "U", "D")))
        PutInt(b, 301, I(k.X, "PrevOI")) : PutInt(b, 305, I(k.X, "PrevOI"))
        PutInt(b, 309, Math.Min(5, Math.Max(bl.Count, sl.Count))) : PutInt(b, 313, Math.Min(5, bl.Count)) : PutInt(b, 317, Math.Min(5, sl.Count))
        For Each x In {New With {.L = bl, .D = 321}, New With {.L = sl, .D = 329}}
            Dim q = x.L.Sum(Function(a) a(1))
            PutInt(b, x.D, q) : PutInt(b, x.D + 4, If(q = 0, 0, CInt(x.L.Sum(Function(a) CLng(a(0)) * a(1)) \ q)))
        Next
        If k.Trades > 0 Then PutTime(b, 337, k.LastTime, 8)
        For n = 0 To 4
            If n < bl.Count Then PutInt(b, 345 + 16 * n, bl(n)(0)) : PutInt(b, 349 + 16 * n, bl(n)(1))
            If n < sl.Count Then PutInt(b, 353 + 16 * n, sl(n)(0)) : PutInt(b, 357 + 16 * n, sl(n)(1))
        Next
    End Sub

    ' Common head of a fund or BDR slot: instance, routing key, settlement type, client, client type.
    Sub Allocation(b() As Byte, p As Integer, c As Conn, f As XElement)
        Dim cl = Data.Elements("Client").First(Function(e) S(e, "Code") = S(f, "Client"))
        PutInt(b, p, 1) : PutText(b, p + 4, 35, c.Member) : PutInt(b, p + 39, I(f, "Settle"))
        PutText(b, p + 43, 25, S(cl, "Code")) : b(p + 68) = Asc(If(I(cl, "Type") = 1, "O", "N"))
    End Sub

    Function Clients(c As Conn) As IEnumerable(Of XElement)
        Return Data.Elements("Client").Where(Function(e) S(e, "Member") = c.Member)
    End Function

    Function Underlying(id As Integer) As XElement
        Return Data.Elements("Underlying").FirstOrDefault(Function(u) I(u, "Id") = id)
    End Function

    ' Value in hundredths of a rupee: qty x raw price (already x100) x multiplier.
    Function Amount(series As Integer, qty As Integer, price As Integer) As Long
        Return CLng(qty) * price * FindContract(series).Multiplier
    End Function
End Module
