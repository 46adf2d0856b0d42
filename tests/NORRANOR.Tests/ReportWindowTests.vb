' The query, report, admin and view windows: each opened from its menu item fills its grid from the downloaded
' masters, the session's books or the exchange stand-in's answer to its request.
<Collection("Program")>
Public Class ReportWindowTests

    ''' <summary>
    ''' Set once the trades below have been placed, so later tests in the class skip placing them
    ''' again. It is never reset here, so it stays True for the rest of the run.
    ''' </summary>
    Private Shared SessionHasTrades As Boolean

    ''' <summary>One trade between two clients and one resting order, so the order and trade windows have rows.</summary>
    Private Shared Sub EnsureOrdersAndTrades()
        ' Logging on comes first, so the session is live even when the trades already exist and
        ' the orders are skipped.
        ProgramFixture.EnsureLoggedOn()
        If SessionHasTrades Then Exit Sub
        ' The OWN buy and the C0002 sell both ask 62300 for 4, so they match into one trade. The
        ' C0001 buy at 61000 has no seller at that price and rests. Each window Place returns is
        ' closed at once.
        OrderTests.Place("B", "OWN", "4", "62300").Close()
        OrderTests.Place("S", "C0002", "4", "62300").Close()
        OrderTests.Place("B", "C0001", "1", "61000").Close()
        ProgramFixture.Pump(3000)
        SessionHasTrades = True
    End Sub

    ''' <summary>
    ''' Each case gives the name of a menu-item property on Start, the type name of the window it
    ''' opens, and the fewest rows that window's tmpTable must reach.
    ''' </summary>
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
        ' The menu items arrive as strings, so the property is looked up by reflection, public or
        ' not. A wrong name gives Nothing, and the next line then throws.
        Dim Item = GetType(Start).GetProperty(MenuItem, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public)
        DirectCast(Item.GetValue(ProgramFixture.MainForm), ToolStripMenuItem).PerformClick()
        Dim Window As frmQR_Base = Nothing
        ' The lambda looks up the window again on each poll, because it may open or fill only
        ' after a few passes of the loop. The window must derive from frmQR_Base and have the
        ' exact runtime type name. After a time-out, Window holds whatever the last poll found.
        ProgramFixture.Pump(10000, Function()
                                       Window = Application.OpenForms.OfType(Of frmQR_Base)().FirstOrDefault(Function(F) F.GetType.Name = FormName)
                                       Return Window IsNot Nothing AndAlso Window.tmpTable.Rows.Count >= MinRows
                                   End Function)
        Assert.NotNull(Window)
        ' The message carries the actual row count, so a failing case shows how far short it fell.
        Assert.True(Window.tmpTable.Rows.Count >= MinRows, FormName & " has " & Window.tmpTable.Rows.Count & " rows")
        ' More than one column shows the table was built with its fields, not left as an empty
        ' shell.
        Assert.True(Window.tmpTable.Columns.Count > 1)
        Window.Close()
    End Sub

    <Fact>
    Public Sub TMLimitUtilisationCountsANewOpenOrder()
        EnsureOrdersAndTrades()
        ProgramFixture.MainForm.TMsUtilizationToolStripMenuItem.PerformClick()
        Dim Window As frmQR_TMLimitUtilization = Global.NORRANOR.My.MyProject.Forms.frmQR_TMLimitUtilization
        Dim Sheet = Window.MainGrid.ActiveSheet
        ' Row 0 must be this trader, T0001, before column 4 is read. The text is trimmed because
        ' the grid cell may be padded.
        Assert.True(ProgramFixture.Pump(10000, Function() Sheet.RowCount > 0 AndAlso Sheet.GetText(0, 2).Trim = "T0001"))
        Dim Before As Decimal = CDec(Sheet.GetText(0, 4))

        ' A new buy of 2 at 60000 should raise the utilisation in column 4 by 2 × 60000 = 120000.
        OrderTests.Place("B", "C0002", "2", "60000").Close()
        Window.btnRefresh.PerformClick()

        ' The cell text is converted again on every poll, so the check passes as soon as the
        ' refreshed value lands.
        Assert.True(ProgramFixture.Pump(10000, Function() CDec(Sheet.GetText(0, 4)) = Before + 120000D))
        Window.Close()
    End Sub

    <Fact>
    Public Sub TypingInTheGridFindsTheRowAndLeavesTheWindowOpen()
        EnsureOrdersAndTrades()
        ProgramFixture.MainForm.AssetViewToolStripMenuItem.PerformClick()
        Dim Window As frmAssetView = Global.NORRANOR.My.MyProject.Forms.frmAssetView
        Assert.True(ProgramFixture.Pump(10000, Function() Window.tmpTable.Rows.Count >= 3))
        ' A typed "c", then a "[" that no row holds.
        For Each Key As Char In "c["
            ' After "c" the first matching row, COTTON, is active. The "[" matches nothing, so the
            ' active row must stay on COTTON and the window must not close.
            TypeInto(Window.MainGrid, Key)
            Assert.True(Window.Visible)
            Assert.Equal("COTTON", Window.MainGrid.Sheets(0).GetText(Window.MainGrid.Sheets(0).ActiveRowIndex, 0))
        Next
        ' The label still reads "c", so the unmatched "[" was not added to the search text.
        Assert.Equal("c", Window.lblSearch.Text)
        Window.Close()
        ' The same "[" in BDR Utilization's grid, whose search builds its own filter.
        ProgramFixture.MainForm.BDRUtilizationToolStripMenuItem.PerformClick()
        Dim BDR As frmQR_BDRUtilization = Global.NORRANOR.My.MyProject.Forms.frmQR_BDRUtilization
        Assert.True(ProgramFixture.Pump(10000, Function() BDR.MainGrid.ActiveSheet.RowCount >= 2))
        TypeInto(BDR.MainGrid, "["c)
        Assert.True(BDR.Visible)
        ' Here the unmatched "[" leaves this window's search label empty.
        Assert.Equal("", BDR.lblSearch.Text)
        BDR.Close()
    End Sub

    ''' <summary>A key typed into a grid as the message loop hands it on: first to PreProcessMessage, then, if not taken there, to the grid.</summary>
    Private Shared Sub TypeInto(ByVal Grid As Control, ByVal Key As Char)
        ' &H102 is WM_CHAR, with the character code in wParam, as a keyboard press would post it.
        Dim Typed As Message = Message.Create(Grid.Handle, &H102, New IntPtr(AscW(Key)), IntPtr.Zero)
        ' PreProcessMessage returns True when it has taken the key. Only when it has not does the
        ' grid's window procedure get the message through WindowTarget.
        If Not Grid.PreProcessMessage(Typed) Then Grid.WindowTarget.OnMessage(Typed)
        ' The pump lets any work the key set off run before the caller asserts.
        ProgramFixture.Pump(500)
    End Sub

    <Fact>
    Public Sub ProductMasterShowsTheTickSizeInRupeesAsContractMaster()
        ProgramFixture.EnsureLoggedOn()
        ProgramFixture.MainForm.ProductMasterToolStripMenuItem.PerformClick()
        Dim Window As frmQR_ProductMaster = Global.NORRANOR.My.MyProject.Forms.frmQR_ProductMaster
        Assert.True(ProgramFixture.Pump(10000, Function() Window.tmpTable.Rows.Count >= 3))
        For Each Row As DataRow In Window.tmpTable.Rows
            ' Each product row's TickSize must equal the TickSize of the first downloaded series
            ' with the same ProdId. First throws if a product has no series at all.
            Assert.Equal(Init.SeriesArr.First(Function(S) S.ProdId = Row("ProdId")).TickSize, Row("TickSize"))
        Next
        Window.Close()
    End Sub

    ''' <summary>Admin > Trader Group, shown twice in a row (a modal default instance), in the log-in session.</summary>
    <Fact>
    Public Sub TraderGroupShowsEachTradersGroupEachTimeItOpens()
        ProgramFixture.EnsureLoggedOn()
        ' The current session and trader are kept so the Finally block can put them back for the
        ' other tests.
        Dim Session As Integer = Init.CurrSess, TraderId As String = Init.Def_Trade_Id
        Dim Failure As Exception = Nothing
        ' Exceptions raised while the modal window runs its loop surface through
        ' Application.ThreadException, not in the test. Catcher keeps the last one so it can be
        ' asserted afterwards.
        Dim Catcher As Threading.ThreadExceptionEventHandler = Sub(s, e) Failure = e.Exception
        ProgramFixture.SetSession(2)
        Init.Def_Trade_Id = Init.Def_Trad_Mem_Id
        AddHandler Application.ThreadException, Catcher
        Try
            ' The window opens twice because it is a default instance; the second opening must
            ' fill its rows again.
            For Showing As Integer = 1 To 2
                Dim Groups As New Dictionary(Of String, Integer)
                Dim Watcher As New Timer With {.Interval = 200}
                Dim Started As Date = Now
                ' Once the window has shown its rows, or after 15 s, the groups are read and the dialogs closed.
                AddHandler Watcher.Tick, Sub()
                                             Dim Window As frmTraderGroupNew = Global.NORRANOR.My.MyProject.Forms.frmTraderGroupNew
                                             Dim Rows = Window.tmpTable.Rows.Cast(Of DataRow)().Where(Function(R) Not IsDBNull(R("GroupId"))).ToList()
                                             ' Filled needs the window visible, Refresh enabled
                                             ' again, and at least two rows that carry a GroupId.
                                             Dim Filled As Boolean = Window.Visible AndAlso Window.btnRefresh.Enabled AndAlso Rows.Count >= 2
                                             If Not Filled AndAlso Now < Started.AddSeconds(15) Then Exit Sub
                                             Watcher.Stop()
                                             ' Rows are copied only when Filled. After a time-out
                                             ' Groups stays empty, so the Groups("T0001") lookup
                                             ' below throws and the test fails.
                                             For Each R As DataRow In Rows.Where(Function(x) Filled)
                                                 Groups(R("TraderCd")) = R("GroupId")
                                             Next
                                             ' The list is copied first, because closing forms
                                             ' changes Application.OpenForms while it is being
                                             ' walked. Closing every modal form lets the blocked
                                             ' PerformClick return.
                                             For Each F As Form In Application.OpenForms.Cast(Of Form)().Where(Function(M) M.Modal).ToList()
                                                 F.Close()
                                             Next
                                         End Sub
                Watcher.Start()
                ' This call returns only once the timer has closed the modal dialog.
                ProgramFixture.MainForm.TraderToolStripMenuItem.PerformClick()
                Watcher.Stop()
                Assert.Null(Failure)
                Assert.Equal(1, Groups("T0001"))
                Assert.Equal(2, Groups("T0002"))
            Next
        Finally
            ' The handler, session and trader are restored even after a failure, so later tests
            ' see the log-in state.
            RemoveHandler Application.ThreadException, Catcher
            ProgramFixture.SetSession(Session)
            Init.Def_Trade_Id = TraderId
        End Try
    End Sub

End Class
