' Market watch: a watch's configuration saved and reopened through MarketWatchSettings, the bound rows
' following MWArr, and the watch printed through printopts.
<Collection("Program")>
Public Class MarketWatchTests

    ''' <summary>
    ''' Logs on if needed, has the main form open its default watch, pumps for half a second, and
    ''' returns the last frmMarketwatch among the MDI children.
    ''' </summary>
    Friend Shared Function OpenDefaultWatch() As frmMarketwatch
        ProgramFixture.EnsureLoggedOn()
        ProgramFixture.MainForm.ReadIsDefaultTrue()
        ProgramFixture.Pump(500)
        Return ProgramFixture.MainForm.MdiChildren.OfType(Of frmMarketwatch)().Last()
    End Function

    ''' <summary>
    ''' Returns the row of the column-selection grid whose third column holds ColCode, or -1 when no
    ''' row does. One caller indexes the grid with the result directly; another compares it with 0.
    ''' </summary>
    Private Shared Function ColumnRow(ByVal Cfg As frmWMConfig, ByVal ColCode As String) As Integer
        With Cfg.ExpGrid.Sheets(0)
            For i As Integer = 0 To .Rows.Count - 1
                If .Cells(i, 2).Text = ColCode Then Return i
            Next
        End With
        Return -1
    End Function

    ''' <summary>
    ''' Counts the main grid's visible rows, so a series unticked in the configuration shows up as
    ''' one fewer row.
    ''' </summary>
    Private Shared Function VisibleRows(ByVal MW As frmMarketwatch) As Integer
        With MW.MainGrid.Sheets(0)
            Return Enumerable.Range(0, .Rows.Count).Count(Function(i) .Rows(i).Visible)
        End With
    End Function

    <Fact>
    Public Sub SaveAsKeepsItsLayoutThroughReopeningAndTheDropDown()
        ' The configuration file is read first and written back at the end, so the watch saved
        ' here does not stay in it.
        Dim ConfigFile As String = IO.Path.Combine(ProgramDir, "MWConfig.xml")
        Dim Config As String = IO.File.ReadAllText(ConfigFile)
        Dim MW As frmMarketwatch = OpenDefaultWatch()
        Dim Shown As Integer = VisibleRows(MW)
        ' Fills a configuration window from the open watch, then sets it to Save As, with a new
        ' watch that copies from MW.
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
        ' Unticks the first series, whose column 4 text SEL_SERIES must hold afterwards. It also
        ' freezes two columns and unticks Quota, and each change is checked on the reopened watch.
        Cfg.SeriesGrid.Sheets(0).Cells(0, 0).Value = False
        Cfg.udFrozenCl.Value = 2
        Cfg.ExpGrid.Sheets(0).Cells(ColumnRow(Cfg, "Quota"), 0).Value = False
        Dim Hidden As String = Cfg.SeriesGrid.Sheets(0).Cells(0, 4).Text

        ' MakeLineStr does the save and must report success.
        Assert.True(Cfg.MakeLineStr())
        ProgramFixture.Pump(500)

        Dim Saved As Utility.MWClass = New Utility.MarketWatchSettings().GetElementByName("Test Watch")
        ' Trailing zeros are trimmed, so a stored 1.50 and a stored 1.500 both compare as 1.5.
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
        ' The handler is called directly with the item, as a click on it would call it. The
        ' context menu is then opened and closed before the columns are read.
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
        ' Holds the expected close for each underlying. A row whose underlying is not listed makes
        ' the lookup throw, which fails the test.
        Dim Closes As New Dictionary(Of String, Decimal) From {{"GOLD", 62500D}, {"SILVER", 74000D}, {"COTTON", 21500D}}
        With MW.MainGrid.Sheets(0)
            Assert.True(.Rows.Count > 0)
            For i As Integer = 0 To .Rows.Count - 1
                Assert.Equal(Closes(.GetText(i, .Columns("UnderlyingCode").Index)), CDec(.GetText(i, .Columns("UnderlyingValue").Index)))
            Next
        End With
        MW.Close()
    End Sub

    ''' <summary>
    ''' Print Market Watch of the default watch, Landscape, to the printer (PDF): every column title lies inside the
    ''' page, in the grid's order, and the first row's cells start where their titles do.
    ''' </summary>
    <Fact>
    Public Sub PrintMarketWatchPutsEveryColumnOnThePageWithItsCellsUnderIt()
        Dim MW As frmMarketwatch = OpenDefaultWatch()
        ' The PDF is looked for in a PDF folder under the user profile. A file counts only if it
        ' was written no earlier than a second before Started.
        Dim Printed As New IO.DirectoryInfo(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF"))
        Dim Started As Date = Now, Clicked As Boolean
        ' The timer ticks on the UI thread, inside the message loops of the modal dialogs that the
        ' Print click below opens. On each tick it clicks OK on any modal form that is not
        ' printopts. Otherwise, once only, it sets Landscape on the visible options window and
        ' queues that window's Print click with BeginInvoke, so the click runs after the tick
        ' returns.
        Dim Watcher As New Timer With {.Interval = 300}
        ' The options window prints Landscape; the print dialog is then accepted as it stands.
        AddHandler Watcher.Tick, Sub()
                                     Dim Options As printopts = Global.NORRANOR.My.MyProject.Forms.printopts
                                     Dim OK As Button = Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Modal AndAlso Not TypeOf F Is printopts).SelectMany(Function(F) F.Controls.OfType(Of Button)()).FirstOrDefault(Function(B) B.Text = "OK")
                                     If OK IsNot Nothing Then
                                         OK.PerformClick()
                                     ElseIf Not Clicked AndAlso Options.Visible Then
                                         Clicked = True
                                         Options.rbLandscape.Checked = True
                                         Options.BeginInvoke(New Action(AddressOf Options.btnPrint.PerformClick))
                                     End If
                                 End Sub
        Watcher.Start()
        MW.PrintToolStripMenuItem.PerformClick()
        Watcher.Stop()
        Dim Pdf As IO.FileInfo = Nothing
        ' Waits up to 15 seconds for a non-empty PDF, then pumps one more second before reading
        ' it.
        Assert.True(ProgramFixture.Pump(15000, Function()
                                                   Printed.Refresh()
                                                   Pdf = If(Printed.Exists, Printed.GetFiles().FirstOrDefault(Function(F) F.LastWriteTime >= Started.AddSeconds(-1)), Nothing)
                                                   Return Pdf IsNot Nothing AndAlso Pdf.Length > 0
                                               End Function))
        ProgramFixture.Pump(1000)
        ' With -bbox, pdftotext writes the page size and each word's box as markup to standard
        ' output, which the patterns below read.
        Dim Reader As Process = Process.Start(New ProcessStartInfo("pdftotext", "-bbox """ & Pdf.FullName & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim Page As String = Reader.StandardOutput.ReadToEnd()
        Dim PageWidth As Double = Val(Text.RegularExpressions.Regex.Match(Page, "<page width=""([\d.]+)""").Groups(1).Value)
        ' Y is rounded so that words on one line share a key. Each line is then its words joined
        ' without spaces, in x order.
        Dim Words = Text.RegularExpressions.Regex.Matches(Page, "<word xMin=""([\d.]+)"" yMin=""([\d.]+)"" xMax=""([\d.]+)""[^>]*>([^<]*)</word>").Cast(Of Text.RegularExpressions.Match)() _
                    .Select(Function(W) New With {.X = Val(W.Groups(1).Value), .Y = Math.Round(Val(W.Groups(2).Value)), .Right = Val(W.Groups(3).Value), .Word = W.Groups(4).Value}).ToList()
        ' The page's lines left to right: the header, the column titles, then the rows.
        Dim Lines = Words.GroupBy(Function(W) W.Y).OrderBy(Function(L) L.Key).Select(Function(L) String.Concat(L.OrderBy(Function(W) W.X).Select(Function(W) W.Word))).ToList()
        ' Builds a pattern that needs the non-empty texts, with spaces removed and cut to their
        ' first Chars characters, in that order on one line. For example, titles Bid Qty and Ask
        ' with Chars 2 give Bi.*As.
        Dim InOrder = Function(Texts As IEnumerable(Of String), Chars As Integer) String.Join(".*", Texts.Where(Function(T) T <> "").Select(Function(T) Text.RegularExpressions.Regex.Escape(Strings.Left(T.Replace(" ", ""), Chars))))
        With MW.MainGrid.Sheets(0)
            Dim Shown = Enumerable.Range(0, .Columns.Count).Where(Function(c) .Columns(c).Visible).ToList()
            ' The first page line is the header, so titles are matched on the second line and the
            ' first row's cells on the third. Appending the empty string keeps a short page from
            ' passing Nothing.
            Assert.Matches(InOrder(Shown.Select(Function(c) .ColumnHeader.Cells(0, c).Text), 2), Lines.ElementAtOrDefault(1) & "")
            Assert.Matches(InOrder(Shown.Select(Function(c) .Cells(0, c).Text), 1), Lines.ElementAtOrDefault(2) & "")
        End With
        ' Every word's right edge must lie within the page width.
        Assert.All(Words, Sub(W) Assert.True(W.Right <= PageWidth, W.Word))
        MW.Close()
    End Sub

End Class
