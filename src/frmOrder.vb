' Order entry for one buy or sell order. It fills the asset, product, contract, client and
' duty-category combos from the downloaded masters, with each choice narrowing the next list. It
' checks the entry against the quantity, tick and daily-range rules, then either hands the built
' request to the batch window or sends it and waits for the reply. Load starts the chain by
' calling the LostFocus handlers in the order asset, product, contract, client, so each combo is
' filled before the next one reads it. FillSeriesId, TickSize and IdxSeriesArr are shared state,
' rewritten by both the contract handler and the submit path. The shared GetOrdSendArr, SendOrder
' and SavePendOrd build the request bytes, wait for the reply by polling the form's Tag, and
' append an accepted order to a pending-order file.
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.ComponentModel
Imports System.Collections.Concurrent
Imports System.Drawing.Font
Imports System
Imports System.Collections.Generic
Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOrder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only on an explicit dispose; when disposing is False,
        ' only the base class cleanup runs.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbDutyCategoryCode As System.Windows.Forms.ComboBox

    ''' <summary>
    ''' SetWindowsPara treats "B" as buy and any other value as sell;
    ''' cmbOrdType_SelectedIndexChanged rewrites it as "B" or "S".
    ''' </summary>
    Public FormType As Char 'Form Type (BUY / SELL)
    ''' <summary>
    ''' Zero means no contract was preselected. The contract lookups write straight into this field,
    ''' and TryGetValue stores 0 on a miss.
    ''' </summary>
    Public FillSeriesId As Integer 'Input Series id (gTokenNo)
    Public FillQty As Integer 'Input Order Quantity (int)
    Public FillPrice As Decimal 'Input Price (decimal)
    Public ModiFormRef As frmPendingOrders 'Input Order Modify Form Object
    Public ModiFlag As Boolean 'Modify order Flag
    Public OrgQty As Integer
    Public OrderId As String
    Public frmMWW As frmMarketwatch 'Input MarketWatch Object
    Public frmBBO As frmMWBBO 'Input BiddOffer Object
    Public ExitFlag As Boolean 'Input Order Exit Flag
    Public ConfFlag As Boolean = False
    ''' <summary>
    ''' This is the prefix typed so far in the focused code combo. It is cleared when a combo is
    ''' entered and on Up or Down.
    ''' </summary>
    Dim FindStr As String = ""
    Dim SubmitErrCode As Integer 'Return Order Submission error code
    ''' <summary>
    ''' It is True between the first and second Enter of a two-Enter submission; any other key or a
    ''' click of btnLimit clears it.
    ''' </summary>
    Dim EnterPressed As Boolean
    ''' <summary>
    ''' The tick is in hundredths of the currency unit, because the price check multiplies Price by
    ''' 100 before taking Mod TickSize.
    ''' </summary>
    Public TickSize As Integer
    ''' <summary>
    ''' This is written into the price box when Market is chosen; BlnkQtyStr is written into the
    ''' quantity box after an accepted send.
    ''' </summary>
    Public BlnkPriceStr As String = "0.00"
    Public BlnkQtyStr As String = "0"
    Public CellClickFlag As Boolean
    Public IdxSeriesArr As Integer
    ''' <summary>
    ''' Each dictionary maps a code shown in its combo to the id behind it; dictClient maps a client
    ''' code to its client type.
    ''' </summary>
    Private dictAsset As New ConcurrentDictionary(Of String, Integer)
    Private dictProduct As New ConcurrentDictionary(Of String, Integer)
    Private dictContract As New ConcurrentDictionary(Of String, Integer)
    Private dictClient As New ConcurrentDictionary(Of String, String)
    Private dictClientDutyCategory As New ConcurrentDictionary(Of String, Integer)
    ''' <summary>
    ''' This holds the last client of type "O" in enumeration order. When it is non-empty, it
    ''' becomes the default client on load.
    ''' </summary>
    Private OwnClientCode As String

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub frmOrder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Integer
        Utility.setFormPosition(Me)
        EnterPressed = False
        UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Success, "")
        ' The price input is capped at 100000 currency units.
        ipOrdPrice.MaxValue = 100000
        ' The combos list only codes the downloaded masters know; the dictionaries map each code
        ' back to its id (or, for a client, to its client type).
        For i = 0 To UnderlyingArr.Length - 1
            ' Blank asset codes are skipped, and TryAdd refuses a repeated code, so each code is
            ' listed once with the first ULId seen.
            If UnderlyingArr(i).AssetCode <> "" AndAlso dictAsset.TryAdd(UnderlyingArr(i).AssetCode, UnderlyingArr(i).ULId) Then cmbAssetCode.Items.Add(UnderlyingArr(i).AssetCode)
        Next
        For Each Client As Init.struClientDet In Init.dictClientList.Values
            If dictClient.TryAdd(Client.ClientCode, Client.ClientTypeCode) Then cmbClientCode.Items.Add(Client.ClientCode)
            If Client.ClientTypeCode = "O"c Then OwnClientCode = Client.ClientCode
        Next
        ' Index 0 selects Limit and GFD; the change fires their SelectedIndexChanged handlers,
        ' which set up the price, trigger and days inputs.
        cmbTranType.SelectedIndex = 0
        cmbRetention.SelectedIndex = 0
        ' A window opened from the market watch starts on that row's contract, quantity and price.
        If FillSeriesId <> 0 Then
            IdxSeriesArr = GetSelSeriesId()
            cmbAssetCode.Text = MWArr(IdxSeriesArr).AssetCode
            cmbProductCode.Text = MWArr(IdxSeriesArr).ProdCode
        End If
        ' The handlers are called directly instead of waiting for focus changes. The product list
        ' needs the asset text, the contract list the product text, and the contract lookup the
        ' refilled dictContract.
        cmbAssetCode_LostFocus(cmbAssetCode, e)
        cmbProductCode_LostFocus(cmbProductCode, e)
        ' The contract text is set only after cmbProductCode_LostFocus has refilled dictContract,
        ' so the lookup on the next line can find it.
        If FillSeriesId <> 0 Then cmbContractCode.Text = GetSeriesCode(FillSeriesId)
        cmbContractCode_LostFocus(cmbContractCode, e)
        If OwnClientCode <> "" Then cmbClientCode.Text = OwnClientCode
        cmbClientCode_LostFocus(cmbClientCode, e)
        ipOrdQty.Text = FillQty
        ipOrdPrice.Value = FillPrice
        ' This runs last so the colour and title follow the final FormType and contract. Setting
        ' cmbOrdType here also fires its handler, which calls SetWindowsPara again.
        SetWindowsPara()
    End Sub

    Private Sub SetWindowsPara()
        ' IIf evaluates both branches and compares FormType with "B" only, so anything else shows
        ' red and "Sell".
        Me.BackColor = IIf(FormType = "B", Color.Blue, Color.Red)
        Me.Text = IIf(FormType = "B", "Buy", "Sell") & " Order Entry" & IIf(FillSeriesId <> 0, " ( " & GetSeriesCode(FillSeriesId) & " ) ", "")
        cmbOrdType.SelectedIndex = IIf(FormType = "B", 0, 1)
    End Sub

    Private Sub frmOrder_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Label8.Text = "Price" & " (" & CurrSymbol & ")"
        lblTriggerPrice.Text = "Trigger Price" & " (" & CurrSymbol & ")"
        ' With no preset quantity the cursor starts on quantity; otherwise quantity is already
        ' filled and the cursor starts on price.
        If FillQty = 0 Then ipOrdQty.Focus() Else ipOrdPrice.Focus()
    End Sub

    Private Sub frmOrder_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' frmOrder has no ParentFormId: the pending-orders window is told only in modify mode.
        If ModiFlag AndAlso ModiFormRef IsNot Nothing Then ModiFormRef.OrderFormClosing()
        ExitFlag = True
        ModiFlag = False
        getFormPosition(Me)
        RTAFlag = True
    End Sub

    Private Sub frmOrder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Same submit keys as frmOrderMod_KeyDown; F1/+ and F2/- switch between Buy and Sell, and
        ' an order meant for the batch needs no second Enter.
        If btnLimit.Enabled = False Then
            e.Handled = True
            Exit Sub
        End If
        ' Any key other than Enter cancels a half-finished two-Enter submission and clears its
        ' prompt.
        If e.KeyCode <> Keys.Enter And EnterPressed Then
            EnterPressed = False
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Success, "")
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Exit Sub
        ElseIf e.KeyCode = Keys.Enter Then
            ' When ALT_L is the submit key, Enter does nothing here; Alt+L is handled after this
            ' chain.
            If OrdSubmitKey <> eOrdSubmitKey.ALT_L Then
                If Init.SingleEnterOrderSubmission Or OrdSubmitKey = eOrdSubmitKey.ENTER_ONLY Or chkSubmit2Batch.Checked Then
                    btnLimit_Click(btnLimit, Nothing)
                Else
                    ' The flag toggles on each Enter: the first Enter arms it and shows the
                    ' prompt, and the second clears it and submits.
                    EnterPressed = Not EnterPressed
                    If EnterPressed Then
                        UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Success, "Press ENTER again to Submit Order !")
                    Else
                        btnLimit_Click(btnLimit, Nothing)
                    End If
                End If
            End If
        ElseIf e.KeyCode = Keys.Add Or e.KeyCode = Keys.F1 Then
            cmbOrdType.SelectedIndex = 0
        ElseIf e.KeyCode = Keys.Subtract Or e.KeyCode = Keys.F2 Then
            cmbOrdType.SelectedIndex = 1
        End If
        ' Because this check sits outside the chain, Alt+L submits whatever OrdSubmitKey is set
        ' to.
        If e.Alt And e.KeyCode = Keys.L Then
            btnLimit_Click(btnLimit, New System.EventArgs)
        End If
    End Sub

    Private Sub ipOrdQty_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles ipOrdQty.KeyDown, ipOrdPrice.KeyDown, ipProtPrice.KeyDown, ipNoDays.KeyDown
        ' KeyPreview has already run frmOrder_KeyDown for this key, so only the stepping is left.
        IdxSeriesArr = GetSelSeriesId()
        frmOrderMod.StepValue(sender, e, TickSize)
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        frmOrderMod.FillFromMW(FormType, FillSeriesId, ipOrdQty, ipOrdPrice)
    End Sub

    Private Sub btnInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfo.Click
    End Sub

    Private Sub chkAlertSetting_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAlertSetting.CheckedChanged
    End Sub

    Private Sub chkAlertSetting_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAlertSetting.LostFocus
    End Sub

    Private Sub chkSubmit2Batch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSubmit2Batch.CheckedChanged
        ' The ampersand makes the following letter the access key, so Alt+A or Alt+S presses the
        ' button too.
        btnLimit.Text = IIf(chkSubmit2Batch.Checked, "&Add to Batch", "&Submit")
    End Sub

    Private Sub FindHelp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmbAssetCode.Enter, cmbClientCode.Enter, cmbContractCode.Enter, cmbProductCode.Enter
        ' Each time a code combo gains focus, the search starts again from an empty prefix.
        FindStr = ""
    End Sub

    Private Sub FindHelp_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) _
        Handles cmbAssetCode.KeyPress, cmbClientCode.KeyPress, cmbContractCode.KeyPress, cmbProductCode.KeyPress
        FindItemHelpString(sender, e)
    End Sub

    Private Sub FindItemHelpString(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim cbo As ComboBox = sender
        Dim lngCboItemNum As Integer

        ' This is an incremental prefix search. With items ABC and ABD, typing A then B selects
        ' ABC. A further X finds no match, so X is dropped and FindStr stays "AB". Handled stops
        ' the combo from also inserting the character.
        If Char.IsLetterOrDigit(e.KeyChar) Or Char.IsPunctuation(e.KeyChar) Or Char.IsWhiteSpace(e.KeyChar) Then
            FindStr &= e.KeyChar
            lngCboItemNum = cbo.FindString(FindStr)
            If lngCboItemNum <> -1 Then
                cbo.SelectedIndex = lngCboItemNum
            Else
                If Len(FindStr) > 0 Then
                    FindStr = Mid(FindStr, 1, Len(FindStr) - 1)
                End If
            End If
            e.Handled = True
        End If

        ' Character code 8 is Backspace. It shortens the prefix by one, and an empty prefix goes
        ' back to the first item.
        If Asc(e.KeyChar) = 8 Then
            If Len(FindStr) > 0 Then
                FindStr = Mid(FindStr, 1, Len(FindStr) - 1)
            End If
            If FindStr.Length = 0 Then
                cbo.SelectedIndex = 0
                e.Handled = True
            Else
                lngCboItemNum = cbo.FindString(FindStr)
                If lngCboItemNum <> 0 Then
                    cbo.SelectedIndex = lngCboItemNum
                End If
                e.Handled = True
            End If
        End If
        ' The highlighted part of the text is as long as the matched prefix.
        cbo.SelectionLength = FindStr.Length
    End Sub

    Private Sub FindCboHelp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles cmbAssetCode.KeyDown, cmbClientCode.KeyDown, cmbContractCode.KeyDown, cmbProductCode.KeyDown
        Dim cbo As ComboBox = sender
        ' Up and Down move by whole items, so the typed prefix no longer applies and is discarded.
        If e.KeyCode = System.Windows.Forms.Keys.Down Or e.KeyCode = System.Windows.Forms.Keys.Up Then
            FindStr = ""
            cbo.SelectedText = ""
        End If
    End Sub

    ''' <summary>
    ''' Refills cbo and its dictionary from Codes, keeping the current choice when it is still
    ''' listed.
    ''' </summary>
    Private Sub FillCombo(ByVal cbo As ComboBox, ByVal dict As ConcurrentDictionary(Of String, Integer), ByVal Codes As IEnumerable(Of KeyValuePair(Of String, Integer)))
        ' The text is kept before Clear, because clearing the items can change what the combo
        ' shows.
        Dim SelStr As String = cbo.Text
        cbo.Items.Clear()
        dict.Clear()
        For Each Code As KeyValuePair(Of String, Integer) In Codes
            ' A blank code is skipped, and a repeated code keeps the first id it was added with.
            If Code.Key <> "" AndAlso dict.TryAdd(Code.Key, Code.Value) Then cbo.Items.Add(Code.Key)
        Next
        ' FindStringExact returns -1 when the old code is no longer listed, which leaves nothing
        ' selected.
        cbo.SelectedIndex = cbo.FindStringExact(SelStr)
    End Sub

    Private Sub cmbAssetCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAssetCode.LostFocus
        ' An empty asset lists every product in ProdArr; otherwise only that asset's products are
        ' listed. The contract list is refreshed only when the product combo loses focus.
        FillCombo(cmbProductCode, dictProduct, From P In ProdArr Where cmbAssetCode.Text = "" OrElse P.AssetCode = cmbAssetCode.Text Select New KeyValuePair(Of String, Integer)(P.ProdCode, P.ProdId))
    End Sub

    Private Sub cmbProductCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbProductCode.LostFocus
        ' An empty product lists every series in SeriesArr; otherwise only that product's series
        ' are listed.
        FillCombo(cmbContractCode, dictContract, From S In SeriesArr Where cmbProductCode.Text = "" OrElse S.ProdCode = cmbProductCode.Text Select New KeyValuePair(Of String, Integer)(S.SeriesCode, S.SeriesId))
    End Sub

    Private Sub cmbContractCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbContractCode.LostFocus
        ' TryGetValue writes the series id straight into FillSeriesId, so the tick size, title and
        ' quote below all follow the typed contract.
        If dictContract.TryGetValue(cmbContractCode.Text, FillSeriesId) Then
            TickSize = FindTickSize(FillSeriesId)
            IdxSeriesArr = GetSelSeriesId()
            SetWindowsPara()
            ' UpdateOrderWnd fills the position labels and the snap quote of this window.
            My.Forms.Start.UpdateOrderWnd(FillSeriesId)
        End If
    End Sub

    Private Sub cmbClientCode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClientCode.LostFocus
        Dim Client As New Init.struClientDet
        ' The duty categories offered are those listed for the client's category.
        If Not (Init.dictClientList.TryGetValue(cmbClientCode.Text, Client) AndAlso Init.dictClientCategoryDetails.TryGetValue(Client.ClientUCCTypeId, dictClientDutyCategory)) Then
            dictClientDutyCategory = New ConcurrentDictionary(Of String, Integer)
        End If
        ' A throwaway dictionary is passed because only the combo items are needed; the codes and
        ' ids stay in dictClientDutyCategory.
        FillCombo(cmbDutyCategoryCode, New ConcurrentDictionary(Of String, Integer), dictClientDutyCategory)
        ' When any category is listed, the first one is always selected, overriding the choice
        ' FillCombo may have kept.
        If cmbDutyCategoryCode.Items.Count > 0 Then cmbDutyCategoryCode.SelectedIndex = 0
    End Sub

    Private Sub cmbOrdType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmbOrdType.SelectedIndexChanged, cmbOrdType.LostFocus
        ' Index 1 is Sell; any other index, including -1, gives Buy.
        FormType = IIf(cmbOrdType.SelectedIndex = 1, "S"c, "B"c)
        SetWindowsPara()
    End Sub

    Private Sub cmbTranType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTranType.SelectedIndexChanged
        ' Limit / SL / Market: only SL takes a trigger price, a market order takes no price.
        ipProtPrice.Enabled = (cmbTranType.SelectedIndex = 1)
        ' Choosing Market (index 2) disables the price and writes "0.00" into it; the trigger
        ' input is enabled only for SL (index 1).
        ipOrdPrice.Enabled = (cmbTranType.SelectedIndex <> 2)
        If cmbTranType.SelectedIndex = 2 Then ipOrdPrice.Text = BlnkPriceStr
        ' The retention rule is re-applied, because switching to SL can conflict with an IOC that
        ' is already selected.
        cmbRetention_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub cmbRetention_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmbRetention.SelectedIndexChanged, cmbRetention.LostFocus
        ' Only GFD and IOC are offered here, so the days field stays off; an IOC order cannot wait
        ' for a trigger, so IOC goes back to GFD for a stop-loss order.
        ipNoDays.Enabled = False
        ' For example, IOC (index 1) with SL (index 1) resets retention to GFD. That change fires
        ' this handler again, which then changes nothing.
        If cmbRetention.SelectedIndex = 1 And cmbTranType.SelectedIndex = 1 Then cmbRetention.SelectedIndex = 0
    End Sub

    Public Function GetSelSeriesId() As Integer
        ' The result indexes MWArr, the market-watch array that SetSnapQuote reads with the same
        ' lookup.
        Return FindSeriesId(FillSeriesId)
    End Function

    Public Sub RefreshSeriesLine()
        SetSnapQuote(FillSeriesId)
    End Sub

    ''' <summary>
    ''' Shows the market-watch line of the series: best buy and sell, last trade, and their change
    ''' from the close price (prices are raw hundredths).
    ''' </summary>
    Public Function SetSnapQuote(ByVal tmpSeriesId As Integer) As Boolean
        Dim Idx As Integer = FindSeriesId(tmpSeriesId)
        ' A series not found in the market watch leaves every label unchanged and returns False.
        If Idx < 0 Then Return False
        With MWArr(Idx)
            lblSeriesName.Text = .SeriesName
            sqBuyQty.Text = .BuyQty
            ' For example, a BuyPrice of 12345 with a ClosePrice of 12000 shows 123.45, and the
            ' difference shows 3.45.
            sqBuyPrice.Text = Format(.BuyPrice / 100, "0.00")
            sqBPDiff.Text = Format((.BuyPrice - .ClosePrice) / 100, "0.00")
            sqSellQty.Text = .SellQty
            sqSellPrice.Text = Format(.SellPrice / 100, "0.00")
            sqSPDiff.Text = Format((.SellPrice - .ClosePrice) / 100, "0.00")
            sqLTPrice.Text = Format(.LastTradePrice / 100, "0.00") & "/" & .LastTradeQty
            sqLTPDiff.Text = Format((.LastTradePrice - .ClosePrice) / 100, "0.00")
        End With
        Return True
    End Function

    ''' <summary>
    ''' Checks the entry as the exchange would and sends it (2001 limit/market, 2030 SL), or hands
    ''' it to the batch window. A refused entry is only reported, nothing is sent.
    ''' </summary>
    Private Sub btnLimit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLimit.Click
        Dim SendArr(), ReplyArr() As Byte
        ' SL (index 1) uses 2030. Limit and Market share 2001, and a market order is marked only
        ' by "P" in the order-type byte.
        Dim MsgId As Integer = IIf(cmbTranType.SelectedIndex = 1, 2030, 2001)
        Dim ClientType As String = ""
        Dim ErrStr As String = ""
        ' Val gives 0 for blank or non-numeric text, so such a price fails the price check unless
        ' the order is Market.
        Dim Price As Decimal = Val(ipOrdPrice.Text)
        Dim TranId As Integer

        EnterPressed = False
        ' The checks run in order, and only the first failure is reported. The lookup also writes
        ' the series id into FillSeriesId.
        If Not dictContract.TryGetValue(cmbContractCode.Text, FillSeriesId) Then
            ErrStr = "Invalid Contract !"
        ElseIf Not dictClient.TryGetValue(cmbClientCode.Text, ClientType) Then
            ErrStr = "Invalid Client Code !"
        ElseIf Val(ipOrdQty.Text) <= 0 Then
            ErrStr = "Invalid Quantity !"
        ElseIf cmbTranType.SelectedIndex <> 2 Then
            ' The price must sit on a tick and inside the daily price range around the close.
            TickSize = FindTickSize(FillSeriesId)
            With SeriesArr(FindSeriesArrIndex(FillSeriesId))
                If Price <= 0 Or (TickSize <> 0 AndAlso (Price * 100) Mod TickSize <> 0) Then
                    ErrStr = "Price must be a multiple of the tick size (" & Format(TickSize / 100, "0.00") & ") !"
                ' Range example: with ClosePrice 10000 and both DPR percentages at 10, prices from
                ' 9000 to 11000 hundredths (90.00 to 110.00) pass. A ClosePrice of 0 skips the
                ' range check.
                ElseIf .ClosePrice > 0 AndAlso (Price * 100 < .ClosePrice * (1 - .DPRPerc_Low / 100) Or Price * 100 > .ClosePrice * (1 + .DPRPerc_High / 100)) Then
                    ErrStr = GetReasonForRetOrd(12) & " !"
                End If
            End With
        End If
        If ErrStr <> "" Then
            ' A refused entry keeps every field as typed, so the user can correct it and submit
            ' again.
            Beep()
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, ErrStr)
            Exit Sub
        End If

        ' The trigger price is read even when its input is disabled. A blank order id marks a new
        ' order.
        SendArr = GetOrdSendArr(MsgId, FillSeriesId, Val(ipOrdQty.Text), Price, Val(ipProtPrice.Text), cmbClientCode.Text, cmbRetention.Text, Val(ipNoDays.Text), FormType, ClientType, IIf(cmbTranType.SelectedIndex = 2, "P", "L"), "")
        Init.OrderInfoString = cmbOrdType.Text & " " & ipOrdQty.Text & " " & cmbContractCode.Text & " @ " & Format(Price, "0.00") & " Client: " & cmbClientCode.Text
        ' A batched order is neither logged nor sent, and its quantity is left in place.
        If chkSubmit2Batch.Checked Then
            frmBatchEntry.AddOrder(SendArr, Init.OrderInfoString)
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Success, "Added to batch: " & Init.OrderInfoString)
            Exit Sub
        End If

        ' The button is disabled before the send so that the KeyDown guard swallows keys while
        ' SendOrder pumps messages.
        btnLimit.Enabled = False
        ' The log entry is created before the send, whatever the outcome; TranId lets the reply's
        ' order id be attached to it afterwards.
        TranId = AddtoOrderLog(0, 0, FillSeriesId, FormType = "B", Val(ipOrdQty.Text), Price, 0)
        ReplyArr = SendOrder(SendArr, MsgId, Me, lblReplyImage, lblReplyText)
        btnLimit.Enabled = True
        If ReplyArr IsNot Nothing Then
            ' The order id is the 25 bytes at offset 234 of the reply, the same bytes SavePendOrd
            ' stores.
            UpdateOrderLogOrderId(TranId, System.Text.Encoding.ASCII.GetString(ReplyArr, 234, 25).Trim)
            SavePendOrd(SendArr, ReplyArr)
            ' Only the quantity is cleared after an accepted send; the contract, client and price
            ' stay for the next order.
            ipOrdQty.Text = BlnkQtyStr
        End If
    End Sub

    ''' <summary>
    ''' Builds a new-protocol order request: 2001/2030 add, 2002/2031 modify, 2003/2032 cancel
    ''' (OrdId is blank for a new order). Prices are in currency units and sent as hundredths.
    ''' </summary>
    Public Shared Function GetOrdSendArr(ByVal MsgId As Integer, ByVal SeriesId As Integer, ByVal Qty As Integer, ByVal Price As Decimal, ByVal TrigPrice As Decimal, _
        ByVal ClientCode As String, ByVal Retention As String, ByVal Days As Integer, ByVal BuySell As String, ByVal ClientType As String, ByVal OrdType As String, ByVal OrdId As String) As Byte()
        Dim SendArr() As Byte = GetSendArr_New(MsgId)
        ' Integer fields take 4 bytes each from offset 70, and the days field takes 2 bytes at
        ' 105.
        Array.Copy(GetInt2ByteArr(SeriesId), 0, SendArr, 70, 4)
        Array.Copy(GetInt2ByteArr(Qty), 0, SendArr, 74, 4)
        ' Prices go out as whole hundredths: for example, 123.45 is sent as CInt(12345).
        Array.Copy(GetInt2ByteArr(CInt(Price * 100)), 0, SendArr, 78, 4)
        Array.Copy(GetInt2ByteArr(CInt(TrigPrice * 100)), 0, SendArr, 82, 4)
        Array.Copy(GetInt2ByteArr(Qty), 0, SendArr, 86, 4)
        ' The client code is padded to 12 characters and the retention to 3, and 15 bytes are
        ' copied to offset 90. SavePendOrd reads them back as 90 to 101 and 102 to 104.
        Array.Copy(System.Text.Encoding.ASCII.GetBytes(PadR(ClientCode, 12) & PadR(Retention, 3)), 0, SendArr, 90, 15)
        Array.Copy(GetShort2ByteArr(Days), 0, SendArr, 105, 2)
        SendArr(107) = Asc(BuySell)
        ' Asc takes the first character, so an empty ClientType sends "N".
        SendArr(108) = Asc(ClientType & "N")
        ' Any order type other than "P" is sent as "L".
        SendArr(117) = Asc(IIf(OrdType = "P", "P", "L"))
        Array.Copy(System.Text.Encoding.ASCII.GetBytes(PadR(OrdId, 25)), 0, SendArr, 118, 25)
        Return SendArr
    End Function

    ''' <summary>
    ''' Sends an order request through NIML_MsgBridge and waits for its reply (request id + 500),
    ''' which is shown with UpdateFBStatus. Both go to the event log. Returns the reply when the
    ''' exchange accepted the request, otherwise Nothing.
    ''' </summary>
    Public Shared Function SendOrder(ByVal SendArr() As Byte, ByVal MsgId As Integer, ByVal frm As Form, ByVal lblImage As Label, ByVal lblText As Label) As Byte()
        Dim ReplyArr() As Byte
        My.Forms.Start.PostUMSFetchArr.CQ_Append(SendArr, SendArr.Length)
        ' A new Button in Tag marks a request that has not yet been answered; the wait below ends
        ' when Tag holds a byte array instead.
        frm.Tag = New Button
        ' A dispatch count different from the request length counts as not sent, and no reply is
        ' awaited.
        If NIML_MsgBridge.DispatchMsg(SendArr, MsgId, MsgId + 500, frm) <> SendArr.Length Then
            UpdateFBStatus(lblImage, lblText, eFBStatus.eFBStatus_Error, "Order could not be sent !")
            Return Nothing
        End If
        UpdateFBStatus(lblImage, lblText, eFBStatus.eFBStatus_Warning, "Order Sent, Waiting for Reply !")
        ' DoEvents keeps the window painting and handling input during the wait. The loop has no
        ' time limit and ends only when Tag holds an array.
        While (Not (frm.Tag.GetType.IsArray))
            Application.DoEvents()
        End While
        ReplyArr = frm.Tag
        ' Tag is cleared so that the next send starts from a fresh marker.
        frm.Tag = Nothing
        My.Forms.Start.PostUMSFetchArr.CQ_Append(ReplyArr, ReplyArr.Length)
        ' A rejected reply still has its text shown, but Nothing is returned, so the callers skip
        ' the order-id logging and SavePendOrd.
        If UpdateFBStatus(lblImage, lblText, ReplyArr) <> eFBStatus.eFBStatus_Success Then Return Nothing
        Return ReplyArr
    End Function

    ''' <summary>
    ''' Appends an accepted order (add or modify request and its reply) to the pending book in the
    ''' columns the download writes: DL_PEND_ORD.dat, or DL_PEND_SL_ORD.dat for a stop-loss order.
    ''' TradedQty is the part of a modified order already traded.
    ''' </summary>
    Public Shared Sub SavePendOrd(ByVal SendArr() As Byte, ByVal ReplyArr() As Byte, Optional ByVal TradedQty As Integer = 0)
        Dim Enc As System.Text.Encoding = System.Text.Encoding.ASCII
        Dim Qty As String = GetNumber(SendArr, 74, 4).ToString
        ' For example, 100 ordered with 30 already traded writes 100 as the quantity and 70 as
        ' pending.
        Dim PendQty As String = (GetNumber(SendArr, 74, 4) - TradedQty).ToString
        Dim Days As String = BitConverter.ToInt16(SendArr, 105).ToString
        Dim OrdId As String = Enc.GetString(ReplyArr, 234, 25).Trim
        Dim Client As String = Enc.GetString(SendArr, 90, 12).Trim
        Dim Retention As String = Enc.GetString(SendArr, 102, 3).Trim
        ' Message ids below 2030 (2001 and 2002) are written to the normal pending file; 2030 and
        ' above are written to the stop-loss file.
        If GetNumber(SendArr, 0, 4) < 2030 Then
            ' The price stays in raw hundredths, and the row is appended to the file with the
            ' current time.
            My.Computer.FileSystem.WriteAllText(PathStr & "\" & PendOrdFileName, String.Join("|", GetNumber(SendArr, 70, 4), Qty, PendQty, GetNumber(SendArr, 78, 4), Days, Chr(SendArr(107)), _
                Chr(SendArr(117)), OrdId, Retention, Client, Chr(SendArr(108)), 0, "N", Format(Now, "HH:mm:ss")) & vbCrLf, True)
        Else
            ' The stop-loss row adds the trigger price from offset 82 and uses its own column
            ' order.
            My.Computer.FileSystem.WriteAllText(PathStr & "\" & PendStockLSFileName, String.Join("|", GetNumber(SendArr, 70, 4), Qty, PendQty, GetNumber(SendArr, 78, 4), GetNumber(SendArr, 82, 4), _
                Retention, Days, "N", Chr(SendArr(107)), Chr(SendArr(108)), 0, OrdId, Client, Format(Now, "HH:mm:ss")) & vbCrLf, True)
        End If
        ' The file is re-read only after the append, so the re-read includes the new row.
        My.Forms.Start.ReReadPendOrdFile()
    End Sub
End Class
