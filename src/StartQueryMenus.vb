' Menu handlers on the Start form open each query, report and utility window inside Start as an
' MDI child, and incoming UMS messages are copied onto two queues. Every window handler runs the
' same steps: attach the form to Start, push PictureBox1 behind it, undock it, centre it, show it,
' then set it back to normal size. The handlers refer to each form by name, so clicking a menu
' again acts on the same form object rather than creating a new one. The Touchline handler focuses
' an open market watch window whose title matches the default setting; otherwise it calls
' ReadIsDefaultTrue and ticks the matching drop-down entry.
Imports System.Windows.Forms.ListViewItem

Imports NORRANOR.Utility
Partial Public Class Start
    Inherits System.Windows.Forms.Form

#Region " Forms Menu Instantiation "
#Region " Transactions "
    ''' <summary>
    ''' MdiParent is set before Show so the form opens inside Start. WindowState is set after Show,
    ''' so a child that was minimized or maximized comes back at normal size.
    ''' </summary>
    Private Sub MembersTradesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MembersTradesToolStripMenuItem.Click
        frmQR_MemberTrades.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_MemberTrades.BringToFront()
        frmQR_MemberTrades.Dock = DockStyle.None
        frmQR_MemberTrades.StartPosition = FormStartPosition.CenterScreen
        frmQR_MemberTrades.Show()
        frmQR_MemberTrades.WindowState = FormWindowState.Normal

    End Sub

    ''' <summary>
    ''' Same steps and order as the member trades handler.
    ''' </summary>
    Private Sub GroupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GroupToolStripMenuItem.Click

        frmQR_GroupTrades.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_GroupTrades.BringToFront()
        frmQR_GroupTrades.Dock = DockStyle.None
        frmQR_GroupTrades.StartPosition = FormStartPosition.CenterScreen
        frmQR_GroupTrades.Show()
        frmQR_GroupTrades.WindowState = FormWindowState.Normal

    End Sub
#End Region


#Region " Maintenance "


    Private Sub ProductMasterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ProductMasterToolStripMenuItem.Click
        frmQR_ProductMaster.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_ProductMaster.BringToFront()
        frmQR_ProductMaster.Dock = DockStyle.None
        frmQR_ProductMaster.StartPosition = FormStartPosition.CenterScreen
        frmQR_ProductMaster.Show()
        frmQR_ProductMaster.WindowState = FormWindowState.Normal

    End Sub

    Private Sub SeriesMasterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeriesMasterToolStripMenuItem.Click
        frmQR_SeriesMaster.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_SeriesMaster.BringToFront()
        frmQR_SeriesMaster.Dock = DockStyle.None
        frmQR_SeriesMaster.StartPosition = FormStartPosition.CenterScreen
        frmQR_SeriesMaster.Show()
        frmQR_SeriesMaster.WindowState = FormWindowState.Normal

    End Sub

    Private Sub InstMasterToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InstMasterToolStripMenuItem.Click
        frmQR_InstMaster.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_InstMaster.BringToFront()
        frmQR_InstMaster.Dock = DockStyle.None
        frmQR_InstMaster.StartPosition = FormStartPosition.CenterScreen
        frmQR_InstMaster.Show()
        frmQR_InstMaster.WindowState = FormWindowState.Normal

    End Sub


#End Region
#Region " Views "
    Private Sub MarketSummaryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MarketSummaryToolStripMenuItem.Click
        frmQR_MarketSummary.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_MarketSummary.BringToFront()
        frmQR_MarketSummary.Dock = DockStyle.None
        frmQR_MarketSummary.StartPosition = FormStartPosition.CenterScreen
        frmQR_MarketSummary.Show()
        frmQR_MarketSummary.WindowState = FormWindowState.Normal

    End Sub
#End Region
#Region " Reports "
    ''' <summary>
    ''' Follows the shared sequence; only the target form differs.
    ''' </summary>
    Private Sub PendingSessionToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles PendingSessionToolStripMenuItem.Click
        frmQR_PendingSession.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_PendingSession.BringToFront()
        frmQR_PendingSession.Dock = DockStyle.None
        frmQR_PendingSession.StartPosition = FormStartPosition.CenterScreen
        frmQR_PendingSession.Show()

        frmQR_PendingSession.WindowState = FormWindowState.Normal

    End Sub
#End Region
#Region " Utilities "
    Private Sub ExchangeCalendarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExchangeCalendarToolStripMenuItem.Click


        frmQR_ExchCalendar.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_ExchCalendar.BringToFront()
        frmQR_ExchCalendar.Dock = DockStyle.None
        frmQR_ExchCalendar.StartPosition = FormStartPosition.CenterScreen
        frmQR_ExchCalendar.Show()


        frmQR_ExchCalendar.WindowState = FormWindowState.Normal
    End Sub
    ''' <summary>
    ''' The collateral status form uses the same child-window sequence as the query forms.
    ''' </summary>
    Private Sub CollateralToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles CollateralToolStripMenuItem.Click


        frmCollStatus.MdiParent = Me
        PictureBox1.SendToBack()
        frmCollStatus.BringToFront()
        frmCollStatus.Dock = DockStyle.None
        frmCollStatus.StartPosition = FormStartPosition.CenterScreen
        frmCollStatus.Show()

        frmCollStatus.WindowState = FormWindowState.Normal
    End Sub


#End Region
#End Region

    ''' <summary>
    ''' UMSType is not read; every arrival is handled the same way.
    ''' </summary>
    Private Sub UMSRouteObj_UMSArrived(UMSType As Integer) Handles UMSRouteObj.UMSArrived

        Dim BytesArrd() As Byte
        Dim msgStr As String = ""
        BytesArrd = UMSRouteObj.Fetch

        ' The whole fetched array, with its full length, is appended to both queues, so each
        ' queue's reader receives every message.
        PostUMSFetchArr.CQ_Append(BytesArrd, BytesArrd.GetLength(0))

        PostUMSFetchArr1.CQ_Append(BytesArrd, BytesArrd.GetLength(0))

    End Sub

    Private Sub TouchlineToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles TouchlineToolStripMenuItem.Click
        'Touch line
        Dim elem As Utility.MWClass
        Dim MktWatchSetting As New Utility.MarketWatchSettings

        Dim defName As String

        elem = MktWatchSetting.GetDefElement

        ' The title is built from the trimmed name. For example, a name of "  Main " gives "Market
        ' Watch [ Main ]", which must equal a child's Text exactly to count as already open.
        defName = "Market Watch [ " & Trim(elem.Name) & " ]"

        ' If a match is found, that window is focused and the sub exits, so no second window is
        ' opened and the menu checks are not touched.
        For Each childForm As Form In Me.MdiChildren

            If defName = childForm.Text Then
                childForm.Focus()
                Exit Sub
            End If

        Next

        ' Reached only when no open child has the default title.
        ReadIsDefaultTrue()

        Dim Int As Integer

        Dim mts As ToolStripMenuItem

        ' defName is reused to hold the bare trimmed name, because the drop-down entries hold
        ' names without the "Market Watch" wrapper.
        defName = Trim(elem.Name)

        'check and enable the name 
        For Int = 0 To ToolStripDropDownButton1.DropDownItems.Count - 5
            ' The loop stops at Count - 5, so the last four drop-down entries are never compared.
            ' With 10 entries, indices 0 to 5 are checked; with fewer than 5, the loop does not
            ' run.
            mts = ToolStripDropDownButton1.DropDownItems.Item(Int)

            ' Only the first entry whose text matches is ticked. Other entries keep their current
            ' check state.
            If defName = mts.Text Then
                mts.Checked = True
                Exit For
            End If

        Next


    End Sub


    ''' <summary>
    ''' ShowDialog is modal, so the main form takes no input until frmLockWS closes.
    ''' </summary>
    Private Sub LockWorkstatipnToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles LockWorkstatipnToolStripMenuItem.Click

        frmLockWS.StartPosition = FormStartPosition.CenterScreen
        frmLockWS.ShowDialog()
    End Sub

End Class
