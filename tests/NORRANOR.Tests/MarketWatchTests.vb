' Market watch: a watch's configuration saved and reopened through MarketWatchSettings, and the bound rows
' following MWArr.
<Collection("Program")>
Public Class MarketWatchTests

    Friend Shared Function OpenDefaultWatch() As frmMarketwatch
        ProgramFixture.EnsureLoggedOn()
        ProgramFixture.MainForm.ReadIsDefaultTrue()
        ProgramFixture.Pump(500)
        Return ProgramFixture.MainForm.MdiChildren.OfType(Of frmMarketwatch)().Last()
    End Function

    Private Shared Function ColumnRow(ByVal Cfg As frmWMConfig, ByVal ColCode As String) As Integer
        With Cfg.ExpGrid.Sheets(0)
            For i As Integer = 0 To .Rows.Count - 1
                If .Cells(i, 2).Text = ColCode Then Return i
            Next
        End With
        Return -1
    End Function

    Private Shared Function VisibleRows(ByVal MW As frmMarketwatch) As Integer
        With MW.MainGrid.Sheets(0)
            Return Enumerable.Range(0, .Rows.Count).Count(Function(i) .Rows(i).Visible)
        End With
    End Function

    <Fact>
    Public Sub SaveAsKeepsItsLayoutThroughReopeningAndTheDropDown()
        Dim ConfigFile As String = IO.Path.Combine(ProgramDir, "MWConfig.xml")
        Dim Config As String = IO.File.ReadAllText(ConfigFile)
        Dim MW As frmMarketwatch = OpenDefaultWatch()
        Dim Shown As Integer = VisibleRows(MW)
        Dim Cfg As New frmWMConfig
        MW.FillWMConfGeneralTab(Cfg)
        MW.FillWMConfSeriesGrid(Cfg)
        MW.FillWMConfColSel(Cfg)
        MW.FillWMConfColor(Cfg)
        Cfg.SaveAS = True
        Cfg.ModiFlag = False
        Cfg.tmpfrmMW = New frmMarketwatch
        Cfg.tmpfrmMW.Tag = "MW"
        Cfg.tmpfrmMW.SaveFrom = MW
        Cfg.txtMWName.Text = "Test Watch"
        Cfg.udZoomFactor.Value = 1.5D
        Cfg.SeriesGrid.Sheets(0).Cells(0, 0).Value = False
        Cfg.udFrozenCl.Value = 2
        Cfg.ExpGrid.Sheets(0).Cells(ColumnRow(Cfg, "Quota"), 0).Value = False
        Dim Hidden As String = Cfg.SeriesGrid.Sheets(0).Cells(0, 4).Text

        Assert.True(Cfg.MakeLineStr())
        ProgramFixture.Pump(500)

        Dim Saved As Utility.MWClass = New Utility.MarketWatchSettings().GetElementByName("Test Watch")
        Assert.Equal("1.5", Saved.ZOOMLEVEL.TrimEnd("0"c))
        Assert.Equal(Hidden, Saved.SEL_SERIES)
        Assert.Contains(ProgramFixture.MainForm.ToolStripDropDownButton1.DropDownItems.Cast(Of ToolStripItem), Function(I) I.Text = "Test Watch")
        Assert.True(frmMarketwatch.OpenSavedMW("Test Watch"))
        ProgramFixture.Pump(500)
        Dim Reopened As frmMarketwatch = ProgramFixture.MainForm.MdiChildren.OfType(Of frmMarketwatch)().First(Function(F) F.MarketWatchName = "Test Watch")
        Assert.Equal(Shown - 1, VisibleRows(Reopened))
        Assert.Equal(2, Reopened.MainGrid.Sheets(0).FrozenColumnCount)

        ' Chosen again in the drop-down, the open watch only gets the focus; its menu's Columns Selection
        ' then shows the window's own columns.
        Dim Item As ToolStripItem = ProgramFixture.MainForm.ToolStripDropDownButton1.DropDownItems.Cast(Of ToolStripItem).First(Function(I) I.Text = "Test Watch")
        ProgramFixture.MainForm.ToolStripDropDownButton1_DropDownItemClicked(ProgramFixture.MainForm.ToolStripDropDownButton1, New ToolStripItemClickedEventArgs(Item))
        Reopened.ContextMenuStrip1.Show(Reopened, Point.Empty)
        ProgramFixture.Pump(300)
        Reopened.ContextMenuStrip1.Close()
        Dim Columns As New frmWMConfig
        Reopened.FillWMConfColSel(Columns)
        Assert.True(ColumnRow(Columns, "ISIN") >= 0)
        Assert.False(Columns.ExpGrid.Sheets(0).Cells(ColumnRow(Columns, "Quota"), 0).Value)
        For Each F As Form In ProgramFixture.MainForm.MdiChildren
            F.Close()
        Next
        IO.File.WriteAllText(ConfigFile, Config)
    End Sub

    <Fact>
    Public Sub DefaultWatchShowsTheUnderlyingsClose()
        Dim MW As frmMarketwatch = OpenDefaultWatch()
        Dim Closes As New Dictionary(Of String, Decimal) From {{"GOLD", 62500D}, {"SILVER", 74000D}, {"COTTON", 21500D}}
        With MW.MainGrid.Sheets(0)
            Assert.True(.Rows.Count > 0)
            For i As Integer = 0 To .Rows.Count - 1
                Assert.Equal(Closes(.GetText(i, .Columns("UnderlyingCode").Index)), CDec(.GetText(i, .Columns("UnderlyingValue").Index)))
            Next
        End With
        MW.Close()
    End Sub

End Class
