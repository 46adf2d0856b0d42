' The query, report, admin and view windows: each opened from its menu item fills its grid from the downloaded
' masters, the session's books or the exchange stand-in's answer to its request.
<Collection("Program")>
Public Class ReportWindowTests

    Private Shared SessionHasTrades As Boolean

    ''' <summary>One trade between two clients and one resting order, so the order and trade windows have rows.</summary>
    Private Shared Sub EnsureOrdersAndTrades()
        ProgramFixture.EnsureLoggedOn()
        If SessionHasTrades Then Exit Sub
        OrderTests.Place("B", "OWN", "4", "62300").Close()
        OrderTests.Place("S", "C0002", "4", "62300").Close()
        OrderTests.Place("B", "C0001", "1", "61000").Close()
        ProgramFixture.Pump(3000)
        SessionHasTrades = True
    End Sub

    <Theory>
    <InlineData("ProductMasterToolStripMenuItem", "frmQR_ProductMaster", 3)>
    <InlineData("UnderlyingAssetMasterToolStripMenuItem", "frmQR_UnderlyingAssetMaster", 3)>
    <InlineData("InstMasterToolStripMenuItem", "frmQR_InstMaster", 3)>
    <InlineData("MarketSummaryToolStripMenuItem", "frmQR_MarketSummary", 6)>
    <InlineData("MembersOrdersToolStripMenuItem", "frmQR_MemberOrders", 1)>
    <InlineData("TMsTradesToolStripMenuItem", "frmQR_TMTrades", 1)>
    <InlineData("MembersTradesToolStripMenuItem", "frmQR_MemberTrades", 2)>
    <InlineData("GroupToolStripMenuItem", "frmQR_GroupTrades", 2)>
    <InlineData("ClientwisePositionToolStripMenuItem", "frmQR_ClientwisePosition", 2)>
    <InlineData("PendingSessionToolStripMenuItem", "frmQR_PendingSession", 1)>
    <InlineData("ExchangeCalendarToolStripMenuItem", "frmQR_ExchCalendar", 3)>
    <InlineData("TMLimitsToolStripMenuItem", "frmTMLimit", 2)>
    <InlineData("MarginCollectingReportToolStripMenuItem", "frmMarginCollRep_New", 2)>
    <InlineData("MemberTurnoverToolStripMenuItem", "frmMemberTurnOver", 1)>
    <InlineData("CollateralToolStripMenuItem", "frmCollStatus", 1)>
    <InlineData("GroupToolStripMenuItem1", "frmGroupLimit", 2)>
    <InlineData("MarginViewToolStripMenuItem", "frmMarginView", 6)>
    <InlineData("OptExeToolStripMenuItem", "frmOptionExercise", 1)>
    <InlineData("AssOptToolStripMenuItem", "frmAssignedOptions", 1)>
    <InlineData("ExchangeMessagesToolStripMenuItem", "frmNewsHeadLines", 2)>
    <InlineData("AssetViewToolStripMenuItem", "frmAssetView", 3)>
    <InlineData("SpotPriceToolStripMenuItem", "frmSpotPriceWindow", 3)>
    Public Sub WindowFillsFromTheSession(ByVal MenuItem As String, ByVal FormName As String, ByVal MinRows As Integer)
        EnsureOrdersAndTrades()
        Dim Item = GetType(Start).GetProperty(MenuItem, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
        DirectCast(Item.GetValue(ProgramFixture.MainForm), ToolStripMenuItem).PerformClick()
        Dim Window As frmQR_Base = Nothing
        ProgramFixture.Pump(10000, Function()
                                       Window = Application.OpenForms.OfType(Of frmQR_Base)().FirstOrDefault(Function(F) F.GetType.Name = FormName)
                                       Return Window IsNot Nothing AndAlso Window.tmpTable.Rows.Count >= MinRows
                                   End Function)
        Assert.NotNull(Window)
        Assert.True(Window.tmpTable.Rows.Count >= MinRows, FormName & " has " & Window.tmpTable.Rows.Count & " rows")
        Assert.True(Window.tmpTable.Columns.Count > 1)
        Window.Close()
    End Sub

    <Fact>
    Public Sub TMLimitUtilisationCountsANewOpenOrder()
        EnsureOrdersAndTrades()
        ProgramFixture.MainForm.TMsUtilizationToolStripMenuItem.PerformClick()
        Dim Window As frmQR_TMLimitUtilization = Global.NORRANOR.My.MyProject.Forms.frmQR_TMLimitUtilization
        Dim Sheet = Window.MainGrid.ActiveSheet
        Assert.True(ProgramFixture.Pump(10000, Function() Sheet.RowCount > 0 AndAlso Sheet.GetText(0, 2).Trim = "T0001"))
        Dim Before As Decimal = CDec(Sheet.GetText(0, 4))

        OrderTests.Place("B", "C0002", "2", "60000").Close()
        Window.btnRefresh.PerformClick()

        Assert.True(ProgramFixture.Pump(10000, Function() CDec(Sheet.GetText(0, 4)) = Before + 120000D))
        Window.Close()
    End Sub

End Class
