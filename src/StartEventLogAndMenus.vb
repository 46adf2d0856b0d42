' Handlers on the Start MDI form open child windows, keep a status-bar clock running, toggle a
' panel's height, and keep a per-member, per-trader event log in a text file. The window-opening
' handlers all follow one order: attach the form as an MDI child, push PictureBox1 to the back,
' then show the form as a normal, centred window. The log is written by WriteToEvenLogFile as
' delimited lines and read back by ReadFromEvenLogFile into txtEventLog. The clock depends on
' ServerDateAndTime being set before tmrServerTime first ticks.
Option Explicit On
Partial Public Class Start
    Inherits System.Windows.Forms.Form

    Private Sub MarginViewToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarginViewToolStripMenuItem.Click

        ' Setting MdiParent before Show makes the window open inside this form, and sending
        ' PictureBox1 back keeps the background image from covering it; the other window handlers
        ' below repeat these steps.
        frmMarginView.MdiParent = Me
        PictureBox1.SendToBack()
        frmMarginView.BringToFront()
        frmMarginView.Dock = DockStyle.None
        frmMarginView.StartPosition = FormStartPosition.CenterScreen
        frmMarginView.Show()
        frmMarginView.WindowState = FormWindowState.Normal

    End Sub

    Private Sub MarketWatchQueryToolStripMenuItem_Click(sender As Object, e As EventArgs)

        ' Any existing child named "frmMarketWatchQuery" is closed first, so each click starts
        ' from a newly shown query window.
        For Each cf As Form In Me.MdiChildren
            If cf.Name = "frmMarketWatchQuery" Then
                cf.Close()
            End If
        Next

        frmMarketWatchQuery_130816.MdiParent = Me
        PictureBox1.SendToBack()
        frmMarketWatchQuery_130816.BringToFront()
        frmMarketWatchQuery_130816.Dock = DockStyle.None
        frmMarketWatchQuery_130816.StartPosition = FormStartPosition.CenterScreen
        ' ActiveMdiChild is read before Show, so ActiveWinName gets the caption of the child that
        ' was active before the query window appears; with no children open it stays unset.
        If IsNothing(Me.ActiveMdiChild) = False Then
            frmMarketWatchQuery_130816.ActiveWinName = Me.ActiveMdiChild.Text
        End If
        frmMarketWatchQuery_130816.Show()
        frmMarketWatchQuery_130816.WindowState = FormWindowState.Normal

    End Sub

    Private Sub tmrServerTime_Tick(sender As Object, e As EventArgs) Handles tmrServerTime.Tick
        ' The first tick uses whatever interval was set elsewhere, and that interval is then
        ' replaced by one minute; for example, an interval of 15000 ms adds 15 seconds to
        ' ServerDateAndTime, and every later tick adds exactly one minute.
        Dim Q_Timer As Double = tmrServerTime.Interval
        If Not (Q_Timer = 60000) Then
            Q_Timer = Q_Timer / 1000
            ServerDateAndTime = ServerDateAndTime.AddSeconds(Q_Timer)

            ' The timer is stopped and restarted so the new 60000 ms interval counts from this
            ' tick.
            tmrServerTime.Stop()
            tmrServerTime.Interval = 60000
            tmrServerTime.Start()
        Else
            ServerDateAndTime = ServerDateAndTime.AddMinutes(1)
        End If
        ' Only hours and minutes are shown, in 24-hour form, which matches a clock that moves in
        ' whole-minute steps after the first tick.
        tsslTime.Text = ServerDateAndTime.ToString("HH:mm")

    End Sub

    Private Sub btnDown_and_Up_Click(sender As Object, e As EventArgs) Handles btnDown_and_Up.Click


        ' Tag holds the current state. Any value other than "Down", including an unset Tag, takes
        ' the Else branch, so the first click from an unset state expands the panel to 125.
        If btnDown_and_Up.Tag = "Down" Then
            btnDown_and_Up.Tag = "Up"
            btnDown_and_Up.Image = My.Resources.up_arrow1
            TableLayoutPanel1.Size = New Size(TableLayoutPanel1.Size.Width, 24)
        Else
            btnDown_and_Up.Tag = "Down"
            btnDown_and_Up.Image = My.Resources.down_arrow1
            TableLayoutPanel1.Size = New Size(TableLayoutPanel1.Size.Width, 125)
        End If

    End Sub

    Private Sub NewToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub SubToolStripMenuItem_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub BroadcastTestingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BroadcastTestingToolStripMenuItem.Click

        frmBroadcastTest.MdiParent = Me
        PictureBox1.SendToBack()
        frmBroadcastTest.BringToFront()
        frmBroadcastTest.Dock = DockStyle.None
        frmBroadcastTest.StartPosition = FormStartPosition.CenterScreen
        frmBroadcastTest.Show()
        frmBroadcastTest.WindowState = FormWindowState.Normal

    End Sub

    Private Sub OrderGenratorToolStripMenuItem_Click(sender As Object, e As EventArgs)


    End Sub

    ''' <summary>
    ''' Appends one line per call and creates the log folder on first use. The return value is
    ''' always True.
    ''' </summary>
    Public Function WriteToEvenLogFile(EventLogStr As String) As Boolean

        Dim [cStr] As String = ""

        [cStr] = PathStr & "\" & ELFolderName & "\" & ELFileName
        If My.Computer.FileSystem.DirectoryExists(PathStr & "\" & ELFolderName) = False Then
            My.Computer.FileSystem.CreateDirectory(PathStr & "\" & ELFolderName)
        End If

        ' Each line becomes member code, Chr(1), trader code, Chr(1), message, CRLF, which is the
        ' three-field layout that ReadFromEvenLogFile splits on.
        EventLogStr = MemberCd & Chr(1) & TraderCd & Chr(1) & EventLogStr & vbCrLf

        ' The True argument appends to the file instead of overwriting it.
        My.Computer.FileSystem.WriteAllText([cStr], EventLogStr, True)

        Return True

    End Function
    ''' <summary>
    ''' Rebuilds txtEventLog from the log file and keeps only the entries whose member and trader
    ''' codes match the current ones. If the file does not exist, the textbox is cleared.
    ''' </summary>
    Public Function ReadFromEvenLogFile() As Boolean

        Dim EvenLogText As New Text.StringBuilder("")

        Dim [cStr] As String
        [cStr] = PathStr & "\" & ELFolderName & "\\" & ELFileName

        If My.Computer.FileSystem.FileExists([cStr]) Then

            Dim FileText As String = My.Computer.FileSystem.ReadAllText([cStr])

            ' Splitting on Cr alone leaves the Lf of each CRLF at the start of the next piece, and
            ' the Trim on the member field below removes it before the comparison.
            Dim FileLine() As String = FileText.Split(CType(ControlChars.Cr, Char))
            If FileLine.Length > 0 Then
                Dim StrArr() As String

                For i = 0 To FileLine.Length - 1
                    StrArr = FileLine(i).Split(Chr(1))
                    ' Pieces with fewer than three fields are skipped, such as the empty piece
                    ' after the final CRLF.
                    If StrArr.Length >= 3 Then
                        If StrArr(0).Trim = MemberCd And StrArr(1).Trim = TraderCd Then
                            ' Inserting at position 0 reverses the file order, so the newest entry
                            ' appears at the top of the textbox.
                            EvenLogText.Insert(0, StrArr(2) & ControlChars.NewLine)
                        End If
                    End If
                Next
            End If
        End If

        txtEventLog.Text = EvenLogText.ToString
        Return True


    End Function

    Private Sub ToolStripDropDownButton1_Click(sender As Object, e As EventArgs) Handles ToolStripDropDownButton1.Click

    End Sub
    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs)

        Dim WinTit As String = "Market Watch"
        Dim WinTag As String = "MWDC"
        Dim OpenWinText As String

        For Each [OF] As Form In Me.MdiChildren
            ' "Market Watch" is 12 characters long, so only the start of each caption is compared,
            ' and captions with any suffix still match; the Tag check limits the match to windows
            ' tagged "MWDC".
            OpenWinText = Strings.Left([OF].Text, 12)
            If OpenWinText = WinTit And [OF].Tag = WinTag Then
                [OF].Close()
            End If
        Next


    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs)
    End Sub

    Private Sub ToolStripDropDownButtonDC_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs)


    End Sub

    Private Sub DCOrderBookPendingToolStripMenuItem_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub DCOrderBookReturnedToolStripMenuItem_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub DCTradeBookToolStripMenuItem1_Click(sender As Object, e As EventArgs)


    End Sub

    Private Sub ClientwisePositionToolStripMenuItem1_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub TMsUtilizationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TMsUtilizationToolStripMenuItem.Click
        frmQR_TMLimitUtilization.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_TMLimitUtilization.BringToFront()
        frmQR_TMLimitUtilization.Dock = DockStyle.None
        frmQR_TMLimitUtilization.StartPosition = FormStartPosition.CenterScreen

        frmQR_TMLimitUtilization.Show()
        frmQR_TMLimitUtilization.WindowState = FormWindowState.Normal

    End Sub

    Private Sub FundUtilizationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FundUtilizationToolStripMenuItem.Click
        frmQR_FundUtilization.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_FundUtilization.BringToFront()
        frmQR_FundUtilization.Dock = DockStyle.None
        frmQR_FundUtilization.StartPosition = FormStartPosition.CenterScreen
        frmQR_FundUtilization.Show()
        frmQR_FundUtilization.WindowState = FormWindowState.Normal

    End Sub

    Private Sub BDRUtilizationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles BDRUtilizationToolStripMenuItem.Click
        frmQR_BDRUtilization.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_BDRUtilization.BringToFront()
        frmQR_BDRUtilization.Dock = DockStyle.None
        frmQR_BDRUtilization.StartPosition = FormStartPosition.CenterScreen
        frmQR_BDRUtilization.Show()
        frmQR_BDRUtilization.WindowState = FormWindowState.Normal

    End Sub

    Private Sub UnderlyingAssetMasterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnderlyingAssetMasterToolStripMenuItem.Click

        frmQR_UnderlyingAssetMaster.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_UnderlyingAssetMaster.BringToFront()
        frmQR_UnderlyingAssetMaster.Dock = DockStyle.None
        frmQR_UnderlyingAssetMaster.StartPosition = FormStartPosition.CenterScreen
        frmQR_UnderlyingAssetMaster.Show()
        frmQR_UnderlyingAssetMaster.WindowState = FormWindowState.Normal

    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click


    End Sub

    Private Sub tsbOrderBook_Returned_Click(sender As Object, e As EventArgs) Handles tsbOrderBook_Returned.Click

        ' Forwards the same sender and arguments to RetToolStripMenuItem_Click, so this button and
        ' that handler share one behaviour.
        RetToolStripMenuItem_Click(sender, e)

    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only releases the designer components container when disposing is True, then lets the
        ' base Form finish disposal.
        If disposing AndAlso components IsNot Nothing Then components.Dispose()
        MyBase.Dispose(disposing)
    End Sub

End Class
