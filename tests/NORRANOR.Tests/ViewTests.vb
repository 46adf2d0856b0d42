' Start's own jobs on the session's broadcasts: alerts, the market-trades ticker, printed trade slips and the saved layout.
<Collection("Program")>
Public Class ViewTests

    Private Shared ReadOnly Property Main As Start
        Get
            Return ProgramFixture.MainForm
        End Get
    End Property

    ''' <summary>
    ''' The OWN buy and the C0001 sell of one lot at the same price match into one trade.
    ''' </summary>
    Private Shared Sub Trade(ByVal Price As String)
        OrderTests.Place("B", "OWN", "1", Price).Close()
        OrderTests.Place("S", "C0001", "1", Price).Close()
    End Sub

    <Fact>
    Public Sub AlertCrossedByABroadcastIsWrittenToFiredAlerts()
        ProgramFixture.EnsureLoggedOn()
        Dim Rules As New Utility.AlertSettingsGrid
        ' The rule fires for series 1's product when the last traded price goes above 100, which a
        ' trade at 62500 crosses.
        Dim Rule As New Utility.AlertGrid_Settings With {.ProductName = Utility.GetProductName(Utility.GetProductIdfromSeriesId(Init.SeriesArr(1).SeriesId)), .ChkLTPM = "Y", .LTPM = "100"}
        Rules.DefDet.Add(Rule)
        Rules.WriteSettings()
        ' Reloading puts the written rule into the program's alert array, which broadcasts are
        ' checked against.
        Utility.ReadAlertSetToArr()
        Dim Fired As String = IO.Path.Combine(ProgramDir, "FiredAlert.txt")
        ' The file is emptied so that only alerts fired by this trade count.
        IO.File.WriteAllText(Fired, "")

        Trade("62500")

        Assert.True(ProgramFixture.Pump(8000, Function() IO.File.ReadAllText(Fired).Contains(Init.SeriesArr(1).SeriesCode.Trim)))
        Assert.Contains("above 100", IO.File.ReadAllText(Fired))
        ' Deleting the settings file and reloading drops the rule for the tests that follow.
        IO.File.Delete(IO.Path.Combine(ProgramDir, "AlertGridSet.xml"))
        Utility.ReadAlertSetToArr()
    End Sub

    <Fact>
    Public Sub MarketTradesTickerHonoursTheSeriesFilter()
        ProgramFixture.EnsureLoggedOn()
        ' With only GOLD-FEB27 in the filter, the trade's series, GOLD-JAN27, must be left out of
        ' the ticker.
        IO.File.WriteAllText(IO.Path.Combine(ProgramDir, "Series_Filter.txt"), "GOLD-FEB27")
        Main.rtbTicker_F.Text = ""
        Trade("62500")
        ' A fixed wait is used here, because the absence of text cannot be polled for.
        ProgramFixture.Pump(3000)
        Assert.DoesNotContain("GOLD-JAN27", Main.rtbTicker_F.Text)

        ' With the filter removed, the same trade must now reach the ticker.
        Main.RemoveSeriesFilterToolStripMenuItem.PerformClick()
        Trade("62500")
        Assert.True(ProgramFixture.Pump(8000, Function() Main.rtbTicker_F.Text.Contains("GOLD-JAN27")))
    End Sub

    <Fact>
    Public Sub LayoutSavedOnExitReopensTheSameWatches()
        Dim MW As frmMarketwatch = MarketWatchTests.OpenDefaultWatch()
        Dim Name As String = MW.Text
        Main.SaveLayoutOnExitToolStripMenuItem.Checked = True
        Main.SaveLayoutToFile()
        MW.Close()
        ProgramFixture.Pump(300)
        ' The watch window must be gone before the layout is read back, or the later Contains
        ' check would prove nothing.
        Assert.DoesNotContain(Main.MdiChildren, Function(F) F.Text = Name)

        Main.ReadLayoutSetFromFile()
        ProgramFixture.Pump(500)

        Assert.Contains(Main.MdiChildren, Function(F) F.Text = Name)
        For Each F As Form In Main.MdiChildren
            F.Close()
        Next
        Main.SaveLayoutOnExitToolStripMenuItem.PerformClick()
    End Sub

    <Fact>
    Public Sub PrintTradesOnlinePrintsTheSlipOfATrade()
        ProgramFixture.EnsureLoggedOn()
        ' Slips are counted as files in the PDF folder under the user profile, before and after
        ' the trade.
        Dim Printed As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim Before As Integer = If(IO.Directory.Exists(Printed), IO.Directory.GetFiles(Printed).Length, 0)
        ' This click turns online printing on. The click in Finally turns it off again, even if
        ' the wait fails.
        Main.PrintTradeOnlineToolStripMenuItem.PerformClick()
        Try
            Trade("62500")
            ' Up to 15 s are allowed for at least one new file to appear.
            Assert.True(ProgramFixture.Pump(15000, Function() IO.Directory.Exists(Printed) AndAlso IO.Directory.GetFiles(Printed).Length > Before))
        Finally
            Main.PrintTradeOnlineToolStripMenuItem.PerformClick()
        End Try
    End Sub

End Class
