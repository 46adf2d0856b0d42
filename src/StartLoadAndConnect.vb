' Sets up and runs the main MDI window of the trading terminal. On load it applies a
' number-grouping culture and resets the shared connection and logon state. It registers message
' codes on two route objects, hands them to a new message bridge, and opens the local database.
' OpenPMBConnection reaches the allocation server over TCP, falls back to an address typed by the
' user, and saves a working new address to the settings. ConnectTCP opens the trading TCP link and
' the UDP feed, and only when both succeed does it enable the fetch timers and start the bridge.
' Closing while logged on is intercepted by an exit dialog, and the menu and toolbar handlers
' toggle ticker panels, show logon dialogs or open MDI child windows.
Imports System.IO
Imports System.Windows.Forms.VisualStyles
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Partial Public Class Start
    Inherits System.Windows.Forms.Form

    Public Shared ALOTimer As Integer = 15
    Public Shared ALOFlag As Boolean = False
    Public Shared ALOFlag_XML As Boolean = False
    Public Shared BCastMsgCount As Integer = 0
    Public Shared Var2 As Integer = 0
    Public Shared MWBCast1707Count As Integer = 0
    Public Shared MWRowUpdateCount As Integer = 0
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public WithEvents UMSRouteObj As New UMSRoute
    Public WithEvents BCastRouteObj As New UMSRoute
    ''' <summary>
    ''' Three queues are built with the form, with sizes 20000, 5000 and 20000 passed to CirQueue;
    ''' they exist before any connection is made.
    ''' </summary>
    Public PostUMSFetchArr As New CirQueue(20000)
    Public PostUMSFetchArr1 As New CirQueue(5000)
    Public PostBCastFetchArr As New CirQueue(20000)


    Private WithEvents Pdoc As New System.Drawing.Printing.PrintDocument
    Dim GSFlag As Boolean = False
    Dim LastSessionStr As String = ""
    ''' <summary>
    ''' RTF header: its font table holds Arial as f0, and its colour table makes \cf1 red, \cf2
    ''' green and \cf3 blue. \qr right-aligns the text and \fs18 sets 9 pt, since RTF sizes are in
    ''' half-points. The opening brace here is closed by the one in RtfFooter, so header, detail
    ''' text and footer joined in that order form one complete document.
    ''' </summary>
    Dim RtfMain As String = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fswiss\fcharset0 Arial;}}" & _
    "{\colortbl ;\red255\green0\blue0;\red0\green128\blue0;\red0\green0\blue255;}" & _
    "{\*\generator Msftedit 5.41.15.1515;}\viewkind4\uc1\pard\qr\f0\fs18 "

    Dim RtfDetail As String = ""
    Dim RtfDetail_DI As String = ""
    Dim RtfFooter As String = "\cf0\par}"

    ''' <summary>
    ''' Because the field is WithEvents, each later "TempTCP = New compTCP" moves its Handles-bound
    ''' event handlers to the new socket, and the old instance stops raising into this form.
    ''' </summary>
    Private WithEvents TempTCP As New compTCP
    Dim PortAllocationFlag As Boolean = False
    ''' <summary>
    ''' Runs both for a real close and when called directly from ExitToolStripMenuItem_Click. While
    ''' logged on the close is cancelled and the choice goes to the exit dialog. Otherwise the
    ''' message bridge is closed and the database connection is closed only if it is open, which
    ''' covers a Load that exited before Cn.Open.
    ''' </summary>
    Private Sub Start_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If LogOnStatus = eLogOnStatus.LOGGED_ON Then
            e.Cancel = True
            Dim TempMsgBox_ExitDlg As New MyMsgBox_ExitDlg

            TempMsgBox_ExitDlg.StartPosition = FormStartPosition.CenterScreen
            TempMsgBox_ExitDlg.ShowDialog()
            TempMsgBox_ExitDlg.WindowState = FormWindowState.Normal
            ' A SelButton value other than 1 or 2 leaves the close cancelled, so the form stays
            ' open and still logged on.
            Select Case TempMsgBox_ExitDlg.SelButton
                Case 1 'LogOff Exit
                    frmLogOff.ExitFlag = True
                    frmLogOff.StartPosition = FormStartPosition.CenterScreen
                    frmLogOff.ShowDialog()
                    ' The exit goes ahead only if the log-off dialog actually changed the status.
                    ' The Exit handler then stops the timers and the bridge and calls Me.Close,
                    ' which re-enters this method through the not-logged-on branch.
                    If Not LogOnStatus = eLogOnStatus.LOGGED_ON Then
                        ExitToolStripMenuItem_Click(sender, e)
                    End If
                Case 2                  'Normal Exit
                    ' Status is set to LOGGED_OUT before Application.Exit, because
                    ' Application.Exit raises FormClosing again. That second pass must take the
                    ' Else branch to close the bridge and the database instead of showing the
                    ' dialog again.
                    LogOnStatus = eLogOnStatus.LOGGED_OUT
                    SaveLayoutToFile()
                    Application.Exit()

            End Select

        Else
            CloseNIML()

            If Cn.State = ConnectionState.Open Then Cn.Close()
        End If

    End Sub

    Private Sub Start_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Ctrl+Alt+Shift+M must be pressed twice: the first press only sets GSFlag, and the second
        ' clears it and shows the Untitled dialog modally.
        If e.Control And e.Alt And e.Shift And e.KeyCode = Keys.M Then
            If GSFlag = True Then
                GSFlag = False
                Untitled.StartPosition = FormStartPosition.CenterScreen
                Untitled.ShowDialog()
            Else
                GSFlag = True
            End If
        End If

        If e.Control And e.Alt And e.KeyCode = Keys.I Then Form1.Show()
    End Sub


    Private Sub Start_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The en-GB culture is changed to an empty currency symbol and group sizes {3, 2}. The
        ' lowest group has three digits and every higher group has two, so 1234567 formats as
        ' 12,34,567. Assigning it to Application.CurrentCulture affects formatting on the UI
        ' thread from here on.
        Dim TempCulture As New System.Globalization.CultureInfo("en-GB")
        Dim TempDataTable As New DataTable

        tabresized = False

        TempCulture.NumberFormat.CurrencySymbol = ""
        TempCulture.NumberFormat.CurrencyGroupSeparator = ","
        TempCulture.NumberFormat.CurrencyGroupSizes = New Int32() {3, 2}
        TempCulture.NumberFormat.NumberGroupSeparator = ","
        TempCulture.NumberFormat.NumberGroupSizes = New Int32() {3, 2}
        Application.CurrentCulture = TempCulture

        ' SocketRcvArr gets bounds 0 to 1 here, and the shared state below starts as unconnected
        ' and not logged on, with a zero time offset and server time.
        ReDim SocketRcvArr(1)
        ConnStatus = eConnStatus.NO_STATUS
        LogOnStatus = eLogOnStatus.NOT_LOGGED_ON
        TraderStatus = "N"
        TCorrection = "+00:00"
        ServerTime = "00:00:00"
        Me.Text = "calsaZo Prime ver. " & VersionId & " - IIBX Market Integrated Trading Terminal for SPOT" & BetaStr
        SpotUpdtFlag = False
        SpotUpdtCount = 0
        PathStr = My.Application.Info.DirectoryPath
        ' The bridge has to exist before the route objects are added to its two registers below.
        NIML_MsgBridge = New MsgBridge

        ' Sixteen codes go on the UMS route and eleven on the broadcast route. A code added to
        ' neither list is not registered on either route object here.
        UMSRouteObj.RegisterUMSType(1604)
        UMSRouteObj.RegisterUMSType(1641)
        UMSRouteObj.RegisterUMSType(7501)
        UMSRouteObj.RegisterUMSType(7502)
        UMSRouteObj.RegisterUMSType(7503)
        UMSRouteObj.RegisterUMSType(7504)
        UMSRouteObj.RegisterUMSType(7507)
        UMSRouteObj.RegisterUMSType(7516)
        UMSRouteObj.RegisterUMSType(7518)
        UMSRouteObj.RegisterUMSType(7533)
        UMSRouteObj.RegisterUMSType(7540)
        UMSRouteObj.RegisterUMSType(7541)
        UMSRouteObj.RegisterUMSType(7542)
        UMSRouteObj.RegisterUMSType(7543)
        UMSRouteObj.RegisterUMSType(7544)
        UMSRouteObj.RegisterUMSType(7545)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

        BCastRouteObj.RegisterUMSType(1707)
        BCastRouteObj.RegisterUMSType(1709)
        BCastRouteObj.RegisterUMSType(7003)
        BCastRouteObj.RegisterUMSType(7004)
        BCastRouteObj.RegisterUMSType(7005)
        BCastRouteObj.RegisterUMSType(7006)
        BCastRouteObj.RegisterUMSType(7007)
        BCastRouteObj.RegisterUMSType(7008)
        BCastRouteObj.RegisterUMSType(7009)
        BCastRouteObj.RegisterUMSType(7010)
        BCastRouteObj.RegisterUMSType(7011)
        NIML_MsgBridge.BCastRouteRegister.Add(BCastRouteObj)

        OrdSubmitKey = eOrdSubmitKey.ENTER_ENTER
        Call AddMenuItem()
        Call ReadDefTagSetXMLFile()
        Call ReadOrdKeyFromAlertMainFile()

        ' Menus start with SetMenuOption(False), after the menu items are built and the tag and
        ' order-key files are read. OrdSubmitKey was given ENTER_ENTER just before those reads.
        Call SetMenuOption(False)

        ' Without the template the form closes and Load returns before the database is opened. The
        ' FormClosing Else branch then sees that Cn is not open and skips closing it.
        If Not My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\Template.SELDAREX") Then
            MsgBox("Software cannot find Template.SELDAREX in application path. " & vbCrLf & "Please, contact software vendor.", MsgBoxStyle.Critical)
            Me.Close()
            Exit Sub
        End If

        ' An existing Data.SELDAREX is never overwritten; FirstFlag marks that a fresh copy was made.
        If Not My.Computer.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\Data.SELDAREX") Then
            My.Computer.FileSystem.CopyFile(My.Application.Info.DirectoryPath & "\Template.SELDAREX", My.Application.Info.DirectoryPath & "\Data.SELDAREX")
            FirstFlag = True
        End If
        ' ConnStr is used as a format string, and its {0} receives the full path of the data file
        ' in the application folder. If Cn.Open throws, the exception leaves Load.
        Cn.ConnectionString = String.Format(ConnStr, My.Application.Info.DirectoryPath & "\Data.SELDAREX")
        Cn.Open()
    End Sub

    ''' <summary>
    ''' Returns True only when a TCP connection to the allocation port was made and receiving has
    ''' started. It makes at most two attempts: first to the address looked up from the configured
    ''' URL, then to an address typed into frmCTSConnIP.
    ''' </summary>
    Public Function OpenPMBConnection() As Boolean
        Dim TempStr As String
        Dim TempPort As Integer
        Dim CTSIPAddress As String
        Dim DefDet As Utility.DefaultSettings
        Dim TempItem As Utility.Def_Setting

        ' Both IEC_LUService flags are cleared on every call, whatever the outcome.
        OpenPMBConnection = False
        IEC_LUServiceConnFlag = False
        IEC_LUServiceReqFlag = False
        ' The port is chosen here together with the URL and is reused by the fallback attempt
        ' below.
        If ServerType = eCurrEvnt.PRODUCTION_SERVER Then
            CTSIPAddress = GetIPAddress(NMCE_Central_Trading_Server_URL)
            TempPort = Port_Allocator_Port_No
        Else
            CTSIPAddress = GetIPAddress(TNMCE_Central_Trading_Server_URL)
            TempPort = TPort_Allocator_Port_No
        End If
        ' An empty lookup result skips the first attempt, so control goes straight to the address
        ' dialog.
        If CTSIPAddress <> String.Empty Then
            CTSIPAddress = GetTrimmedStrWO32(CTSIPAddress)
            TempTCP = New compTCP
            ' Renames the fresh socket to "Connection Allocation" when it carries the name
            ' "NoName", and sets it to "NoName" otherwise.
            TempTCP.SocketName = If(TempTCP.SocketName.Equals("NoName"), "Connection Allocation", "NoName")
            TempStr = CTSIPAddress
            If TempTCP.Connect(TempStr, TempPort) Then
                OpenPMBConnection = True
                TempTCP.StartReceive()
            Else
                OpenPMBConnection = False
            End If
        End If
        ' Fallback: the dialog is prefilled with the stored IP for the current server type, and
        ' whatever the user leaves there is trimmed and tried once on the same port. No further
        ' retry follows a second failure.
        If Not OpenPMBConnection Then

            frmCTSConnIP.CTSIPAddress = IIf(ServerType = eCurrEvnt.PRODUCTION_SERVER, NMCE_Central_Trading_Server_IP, TNMCE_Central_Trading_Server_IP)
            frmCTSConnIP.ShowDialog()
            CTSIPAddress = GetTrimmedStrWO32(frmCTSConnIP.CTSIPAddress)
            TempTCP = New compTCP
            TempTCP.SocketName = If(TempTCP.SocketName.Equals("NoName"), "Connection Allocation", "NoName")
            TempStr = CTSIPAddress
            If TempTCP.Connect(TempStr, TempPort) Then
                OpenPMBConnection = True
                TempTCP.StartReceive()
            Else
                OpenPMBConnection = False
            End If
        End If

        ' A working address that differs from the stored one replaces the in-memory IP and is
        ' written to the HOST1 setting for the same server type. For example, a successful
        ' production connect to a newly typed address updates NMCE_Central_Trading_Server_IP and
        ' DefVal_ProdServer, and leaves the test-server value unchanged.
        If OpenPMBConnection Then
            If ServerType = eCurrEvnt.PRODUCTION_SERVER Then
                If CTSIPAddress <> NMCE_Central_Trading_Server_IP Then
                    NMCE_Central_Trading_Server_IP = CTSIPAddress
                    DefDet = New Utility.DefaultSettings
                    DefDet.ReadSettings()
                    For Each TempItem In DefDet.DefDet
                        If TempItem.ParameterTag = "HOST1" Then
                            TempItem.DefVal_ProdServer = CTSIPAddress
                        End If
                    Next
                    DefDet.WriteSettings()
                End If
            Else
                If CTSIPAddress <> TNMCE_Central_Trading_Server_IP Then
                    TNMCE_Central_Trading_Server_IP = CTSIPAddress
                    DefDet = New Utility.DefaultSettings
                    DefDet.ReadSettings()
                    For Each TempItem In DefDet.DefDet
                        If TempItem.ParameterTag = "HOST1" Then
                            TempItem.DefVal_TestServer = CTSIPAddress
                        End If
                    Next
                    DefDet.WriteSettings()
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Connects straight to the stored IP for the current server type, with no lookup, no address
    ''' dialog and no settings update. It returns the result of a single attempt.
    ''' </summary>
    Public Function OpenPMBConnection_old() As Boolean
        Dim TempStr As String
        Dim TempPort As Integer
        TempTCP = New compTCP()
        TempTCP.SocketName = If(TempTCP.SocketName.Equals("NoName"), "Connection Allocation", "NoName")
        If ServerType = eCurrEvnt.PRODUCTION_SERVER Then
            TempStr = NMCE_Central_Trading_Server_IP
            TempPort = Port_Allocator_Port_No
        Else
            TempStr = TNMCE_Central_Trading_Server_IP
            TempPort = TPort_Allocator_Port_No
        End If
        If TempTCP.Connect(TempStr, TempPort) = True Then
            OpenPMBConnection_old = True
            TempTCP.StartReceive()
        Else
            OpenPMBConnection_old = False
        End If
    End Function

    Private Sub TableLayoutPanel1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TableLayoutPanel1.MouseHover
        ' Only sets tabresized to True, which Start_Load set to False; hovering again changes
        ' nothing.
        If tabresized = False Then
            tabresized = True
        End If
    End Sub

    Private Sub ssStart_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ssStart.MouseEnter
    End Sub

    Private Sub ssStart_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ssStart.MouseMove

    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
    End Sub

    Private Sub panelInfoWindow_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles panelInfoWindow.MouseHover
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        If Not LogOnStatus = eLogOnStatus.LOGGED_ON Then
            UMSFetchTimer.Enabled = False
            UMSFetchTimer1.Enabled = False
            BCastFetchTimer.Enabled = False
            NIML_MsgBridge.StopMsgBridge()
            If Not SpreadMon Is Nothing Then SpreadMon.StopSpreadMon()
            Me.Close()
        Else
            Start_FormClosing(sender, New System.Windows.Forms.FormClosingEventArgs(CloseReason.ApplicationExitCall, False))
        End If
    End Sub

    Private Sub MarketTradesTickerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarketTradesTickerToolStripMenuItem.Click
        ' Visible and Enabled both follow the menu check, so a hidden ticker panel is also
        ' disabled. The two ticker handlers below behave the same way.
        MarketTradesTickerToolStripMenuItem.Checked = Not MarketTradesTickerToolStripMenuItem.Checked
        panTicker_F.Visible = MarketTradesTickerToolStripMenuItem.Checked
        panTicker_F.Enabled = MarketTradesTickerToolStripMenuItem.Checked
    End Sub

    Private Sub SelfTickerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelfTickerToolStripMenuItem.Click
        SelfTickerToolStripMenuItem.Checked = Not SelfTickerToolStripMenuItem.Checked
        panTicker_SE.Visible = SelfTickerToolStripMenuItem.Checked
        panTicker_SE.Enabled = SelfTickerToolStripMenuItem.Checked
    End Sub

    Private Sub SpotTickerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpotTickerToolStripMenuItem.Click
        SpotTickerToolStripMenuItem.Checked = Not SpotTickerToolStripMenuItem.Checked
        panTicker_SP.Visible = SpotTickerToolStripMenuItem.Checked
        panTicker_SP.Enabled = SpotTickerToolStripMenuItem.Checked
    End Sub
    Private Sub ToolStripSplitButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripSplitButton1.Click

    End Sub

    Private Sub tsbOrderBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOrderBook.Click
        ' The toolbar button reuses the Pending Orders menu handler, so both open the same child
        ' window in the same way.
        PendingOrderToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub LogOnToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogOnToolStripMenuItem.Click
        frmLogon.StartPosition = FormStartPosition.CenterScreen
        frmLogon.ShowDialog()
    End Sub

    Private Sub tsbLogon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLogon.Click
        frmLogon.StartPosition = FormStartPosition.CenterScreen
        frmLogon.ShowDialog()
    End Sub

    Private Sub LogOffToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogOffToolStripMenuItem.Click
        frmLogOff.StartPosition = FormStartPosition.CenterScreen
        frmLogOff.ShowDialog()
    End Sub

    Private Sub tsbLogOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbLogOff.Click
        frmLogOff.StartPosition = FormStartPosition.CenterScreen
        frmLogOff.ShowDialog()
    End Sub

    Private Sub ChangePasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangePasswordToolStripMenuItem.Click
        frmChangePW.MenuFlag = True
        frmChangePW.StartPosition = FormStartPosition.CenterScreen
        frmChangePW.ShowDialog()
    End Sub
    Private Sub tsbTradeBook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbTradeBook.Click
        TradeToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Tries the TCP ports PortArr(0) to PortArr(2) in order and stops at the first success. For
    ''' example, if port 0 fails and port 1 connects, port 2 is never tried. If all three fail,
    ''' Result holds the failure of the last attempt.
    ''' </summary>
    Public Function ConnectTCP() As Boolean
        Dim BrdIndx As Boolean
        Dim Result As Boolean = False
        Dim i As Integer
        Dim pktArr(ReqPacketSize - 1) As Byte
        Me.Cursor = Cursors.WaitCursor

        BrdIndx = False

        ConnStatus = eConnStatus.CONNECTING
        Call UpdtConnStatus()

        ' The production and test branches differ only in their TCP and UDP addresses; both use
        ' the same PortArr entries and Port_MF.
        If ServerType = eCurrEvnt.PRODUCTION_SERVER Then
            For i = 0 To 2
                Result = NIML_MsgBridge.ConnectTCP(LAN_IP, PortArr(i))
                If Result = True Then Exit For
            Next
            If Result = True Then
                ' The UDP link is tried only after a TCP link is up. The timers and the bridge
                ' start only when both links succeed, so a TCP success with a UDP failure still
                ' reports FAILED and returns False.
                If NIML_MsgBridge.ConnectUDP(LAN_IP_MF, Port_MF) Then
                    BrdIndx = True
                    ConnStatus = eConnStatus.CONNECTED
                    Call UpdtConnStatus()

                    UMSFetchTimer.Enabled = True
                    UMSFetchTimer1.Enabled = True
                    BCastFetchTimer.Enabled = True
                    NIML_MsgBridge.StartMsgBridge()

                Else
                    ConnStatus = eConnStatus.FAILED
                    Call UpdtConnStatus()
                End If
            Else
                ConnStatus = eConnStatus.FAILED
                Call UpdtConnStatus()
            End If
        Else
            For i = 0 To 2
                Result = NIML_MsgBridge.ConnectTCP(TLAN_IP, PortArr(i))
                If Result = True Then Exit For
            Next
            If Result = True Then
                If NIML_MsgBridge.ConnectUDP(TLAN_IP_MF, Port_MF) Then
                    BrdIndx = True
                    ConnStatus = eConnStatus.CONNECTED
                    Call UpdtConnStatus()

                    UMSFetchTimer.Enabled = True
                    UMSFetchTimer1.Enabled = True
                    BCastFetchTimer.Enabled = True
                    NIML_MsgBridge.StartMsgBridge()
                Else
                    ConnStatus = eConnStatus.FAILED
                    Call UpdtConnStatus()
                End If
            Else
                ConnStatus = eConnStatus.FAILED
                Call UpdtConnStatus()
            End If
        End If
        ' BrdIndx is set only on the fully connected path, so the return value matches the
        ' CONNECTED status. The wait cursor is restored on both the success and failure paths.
        ConnectTCP = BrdIndx
        Me.Cursor = Cursors.Default

    End Function

    Private Sub PlaceBuyOrdersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlaceBuyOrdersToolStripMenuItem.Click
        ' Orders cannot be placed when DealerType is 6; the click does nothing then.
        If DealerType <> 6 Then
            frmOrder.MdiParent = Me
            ' frmOrder is one shared instance, so the side set here ('B' for buy, 'S' for sell in
            ' the next handler) stays until the other order menu item sets it again.
            frmOrder.FormType = "B"c
            ' Each child window is opened the same way. PictureBox1 is pushed back in z-order and
            ' the child brought forward, and docking is cleared so the child keeps its own size.
            ' Setting WindowState to Normal after Show restores a child that was left minimised or
            ' maximised.
            PictureBox1.SendToBack()
            frmOrder.BringToFront()
            frmOrder.Dock = DockStyle.None
            frmOrder.StartPosition = FormStartPosition.CenterScreen
            frmOrder.Show()
            frmOrder.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub PlaceSellOrdersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlaceSellOrdersToolStripMenuItem.Click
        If DealerType <> 6 Then
            frmOrder.MdiParent = Me
            frmOrder.FormType = "S"c
            PictureBox1.SendToBack()
            frmOrder.BringToFront()
            frmOrder.Dock = DockStyle.None
            frmOrder.StartPosition = FormStartPosition.CenterScreen
            frmOrder.Show()
            frmOrder.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Opens the batch entry child with the same z-order and window-state steps as the order
    ''' windows, but without the DealerType check.
    ''' </summary>
    Private Sub BatchEntryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BatchEntryToolStripMenuItem.Click
        frmBatchEntry.MdiParent = Me
        PictureBox1.SendToBack()
        frmBatchEntry.BringToFront()
        frmBatchEntry.Dock = DockStyle.None
        frmBatchEntry.StartPosition = FormStartPosition.CenterScreen
        frmBatchEntry.Show()
        frmBatchEntry.WindowState = FormWindowState.Normal
    End Sub

    Private Sub PendingOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PendingOrderToolStripMenuItem.Click
        frmPendingOrders.MdiParent = Me
        PictureBox1.SendToBack()
        frmPendingOrders.BringToFront()
        frmPendingOrders.Dock = DockStyle.None
        frmPendingOrders.StartPosition = FormStartPosition.CenterScreen
        frmPendingOrders.Show()
        frmPendingOrders.WindowState = FormWindowState.Normal
    End Sub

    Private Sub RetToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetToolStripMenuItem.Click
        frmReturnedOrders.MdiParent = Me
        PictureBox1.SendToBack()
        frmReturnedOrders.BringToFront()
        frmReturnedOrders.Dock = DockStyle.None
        frmReturnedOrders.StartPosition = FormStartPosition.CenterScreen
        frmReturnedOrders.Show()
        frmReturnedOrders.WindowState = FormWindowState.Normal
    End Sub

    Private Sub TradeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TradeToolStripMenuItem.Click

        ' tsbTradeBook_Click also calls this handler, so the toolbar and the menu open the same
        ' trade book window.
        frmTradeBook.MdiParent = Me
        PictureBox1.SendToBack()
        frmTradeBook.BringToFront()
        frmTradeBook.Dock = DockStyle.None
        frmTradeBook.StartPosition = FormStartPosition.CenterScreen
        frmTradeBook.Show()
        frmTradeBook.WindowState = FormWindowState.Normal

    End Sub

    Private Sub SubmittedPositionTransferEntriesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ErrorRectificationEntryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub SubmittedErrorRectificationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub PositionTransferEntryToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub ClientwisePositionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClientwisePositionToolStripMenuItem.Click
        frmQR_ClientwisePosition.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_ClientwisePosition.BringToFront()
        frmQR_ClientwisePosition.Dock = DockStyle.None
        frmQR_ClientwisePosition.StartPosition = FormStartPosition.CenterScreen
        frmQR_ClientwisePosition.Show()
        frmQR_ClientwisePosition.WindowState = FormWindowState.Normal

    End Sub

    ''' <summary>
    ''' Declared without a Handles clause, unlike the handlers around it, so it runs only when
    ''' attached to an event elsewhere.
    ''' </summary>
    Private Sub ClientwiseMarginToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        frmQR_ClientwiseMargin.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_ClientwiseMargin.BringToFront()
        frmQR_ClientwiseMargin.Dock = DockStyle.None
        frmQR_ClientwiseMargin.StartPosition = FormStartPosition.CenterScreen
        frmQR_ClientwiseMargin.Show()
        frmQR_ClientwiseMargin.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Opens the member orders query window with the same child-window steps; the TM trades handler
    ''' below differs only in the form it opens.
    ''' </summary>
    Private Sub MembersOrdersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MembersOrdersToolStripMenuItem.Click
        frmQR_MemberOrders.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_MemberOrders.BringToFront()
        frmQR_MemberOrders.Dock = DockStyle.None
        frmQR_MemberOrders.StartPosition = FormStartPosition.CenterScreen
        frmQR_MemberOrders.Show()
        frmQR_MemberOrders.WindowState = FormWindowState.Normal
    End Sub

    Private Sub TMsTradesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TMsTradesToolStripMenuItem.Click
        frmQR_TMTrades.MdiParent = Me
        PictureBox1.SendToBack()
        frmQR_TMTrades.BringToFront()
        frmQR_TMTrades.Dock = DockStyle.None
        frmQR_TMTrades.StartPosition = FormStartPosition.CenterScreen
        frmQR_TMTrades.Show()
        frmQR_TMTrades.WindowState = FormWindowState.Normal

    End Sub


End Class
