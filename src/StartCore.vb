Partial Public Class Start

    ''' <summary>
    ''' Enable False (start-up, forced log-out): every menu entry and tool-bar button that needs a
    ''' session is disabled; Log On, Exit, the Window and Help menus stay usable. Enable True (after
    ''' the log-on download) turns them on, with Log Off instead of Log On.
    ''' </summary>
    Public Sub SetMenuOption(ByVal Enable As Boolean)
        For Each TopItem As ToolStripMenuItem In New ToolStripMenuItem() {mnuAccess, MarketViewToolStripMenuItem, WindowsToolStripMenuItem, QueryToolStripMenuItem, AdminToolStripMenuItem, ReportToolStripMenuItem, AlertToolStripMenuItem, ProfileToolStripMenuItem}
            For Each Itm As ToolStripItem In TopItem.DropDownItems
                Itm.Enabled = Enable
            Next
        Next
        For Each Itm As ToolStripItem In ToolStrip1.Items
            If Not TypeOf Itm Is ToolStripLabel Then Itm.Enabled = Enable
        Next
        ExitToolStripMenuItem.Enabled = True
        Utility.ChangeLogOnStat(Not Enable)
    End Sub

    ''' <summary>
    ''' The pending-order files changed: the open pending-order book reloads them.
    ''' </summary>
    Public Sub ReReadPendOrdFile()
        For Each frm As Form In Me.MdiChildren
            If TypeOf frm Is frmPendingOrders Then CType(frm, frmPendingOrders).RefreshBook()
        Next
    End Sub

    ''' <summary>
    ''' The returned-order files changed: the open returned-order book reloads them.
    ''' </summary>
    Public Sub ReReadRetPendOrdFile()
        For Each frm As Form In Me.MdiChildren
            If TypeOf frm Is frmReturnedOrders Then CType(frm, frmReturnedOrders).RefreshBook()
        Next
    End Sub

    ''' <summary>
    ''' Init.TradeFileName changed: the open trade book reloads it.
    ''' </summary>
    Public Sub ReReadTradeFile()
        For Each frm As Form In Me.MdiChildren
            If TypeOf frm Is frmTradeBook Then CType(frm, frmTradeBook).RefreshBook()
        Next
    End Sub

    ''' <summary>
    ''' Counterpart of StartNIML: stops Process1 if it was started and still runs.
    ''' </summary>
    Private Sub CloseNIML()
        Try
            If Not Process1.HasExited Then Process1.Kill()
        Catch ex As InvalidOperationException
            ' Process1 was never started.
        End Try
    End Sub

End Class
