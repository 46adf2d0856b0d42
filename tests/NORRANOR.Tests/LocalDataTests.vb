' The local database (Data.SELDAREX through the OleDb stand-in): the daily rollover and the order log / serials.
Public Class LocalDataTests

    Private Sub AddSpreadOrder(ByVal SeriesId As Integer, ByVal Retention As String, ByVal Days As Integer, ByVal RemQty As Integer, ByVal Placed As Date, ByVal DelFlag As Boolean)
        Exec("INSERT INTO SpreadOrders(BadlaType, SpreadSeriesId, Qty, RemQty, Price, Retention, Days, OrdDateTime, TraderCode, MemberCode, OrderId, DelFlag) VALUES('U', @p0, 10, @p1, 5, @p2, @p3, @p4, 'T0001', 'M0001', 'X', @p5)",
             SeriesId, RemQty, Retention, Days, Placed, DelFlag)
    End Sub

    <Fact>
    Public Sub BeginSessionRollsTheDayOverKeepingLiveGtdOrders()
        FreshDatabase()
        Init.FirstFlag = False
        Init.ServerDate = Date.Today
        ' Setting yesterday in DefSetup makes BeginSession see a new day. Of the orders below,
        ' only series 42 survives: a three-day GTD order placed two days ago, with quantity left
        ' and no delete flag. The expired GFD order, the GTD order placed three days ago, the
        ' filled order and the deleted order all go.
        Exec("UPDATE DefSetup SET DateToday=@p0", Date.Today.AddDays(-1))
        AddSpreadOrder(41, "GFD", 1, 5, Date.Today.AddDays(-1), False)
        AddSpreadOrder(42, "GTD", 3, 5, Date.Today.AddDays(-2).AddHours(14), False)
        AddSpreadOrder(43, "GTD", 3, 5, Date.Today.AddDays(-3), False)
        AddSpreadOrder(44, "GTD", 3, 0, Date.Today, False)
        AddSpreadOrder(45, "GTD", 3, 5, Date.Today, True)
        Utility.AddtoOrderLog(0, 1, 42, True, 10, 5D, 0)
        ' Each series' counter is taken to 1 here. After the rollover, 42 goes on to 2, while 43,
        ' which has no order left, starts again at 1.
        Utility.GetOrderId(42)
        Utility.GetOrderId(43)

        Assert.True(Utility.BeginSession())

        Assert.Equal(ConnectionState.Open, Init.Cn.State)
        Assert.False(IO.File.Exists(IO.Path.Combine(ProgramDir, "Data1.SELDAREX")))
        Assert.Equal(1, CInt(Exec("SELECT COUNT(*) FROM SpreadOrders")))
        Assert.Equal(42, CInt(Exec("SELECT SpreadSeriesId FROM SpreadOrders")))
        Assert.Equal(0, CInt(Exec("SELECT COUNT(*) FROM OrderLog")))
        Assert.Equal(Date.Today, CDate(Exec("SELECT DateToday FROM DefSetup")).Date)
        ' The counter of the series that still holds an order carries on; the other starts again.
        Assert.Equal("000042000000002", Utility.GetOrderId(42))
        Assert.Equal("000043000000001", Utility.GetOrderId(43))
    End Sub

    <Fact>
    Public Sub BeginSessionOnTheSameDayOnlyReleasesOrdersUnderProcess()
        FreshDatabase()
        Init.FirstFlag = False
        ' DateToday is already today, so there is no rollover: the order stays, and BeginSession
        ' only clears the flag set below.
        Exec("UPDATE DefSetup SET DateToday=@p0", Date.Now)
        AddSpreadOrder(41, "GFD", 1, 5, Date.Today, False)
        Exec("UPDATE SpreadOrders SET UnderProcessFlag=True")

        Assert.True(Utility.BeginSession())

        Assert.Equal(1, CInt(Exec("SELECT COUNT(*) FROM SpreadOrders WHERE UnderProcessFlag=False")))
    End Sub

    <Fact>
    Public Sub OrderLogRecordsOrdersTradesAndExchangeIds()
        FreshDatabase()
        ' AddtoOrderLog returns the new row's TranId, one more on each call. Trade quantities add
        ' up, so 5 then 3 gives 8. On a fresh database, a series' order ids count up from
        ' 000000001 after the six-digit series number.
        Dim First As Integer = Utility.AddtoOrderLog(0, 1, 42, True, 10, 101.5D, 0)
        Dim Second As Integer = Utility.AddtoOrderLog(First, 1, 42, False, 4, 99D, 0)
        Assert.Equal(First + 1, Second)

        Utility.UpdateOrderLogTradeQty(First, 5)
        Utility.UpdateOrderLogTradeQty(First, 3)
        Utility.UpdateOrderLogOrderId(First, "000042000000007")

        Assert.Equal(8, CInt(Exec("SELECT TradeQty FROM OrderLog WHERE TranId=@p0", First)))
        Assert.Equal("000042000000007", CStr(Exec("SELECT OrderId FROM OrderLog WHERE TranId=@p0", First)))
        Assert.Equal("000042000000001", Utility.GetOrderId(42))
        Assert.Equal("000042000000002", Utility.GetOrderId(42))
    End Sub

End Class
