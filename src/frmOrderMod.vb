' Edits a pending buy or sell order. Its colour and title follow FormType, and its contract labels
' and tick size come from the market-watch array through SetSnapQuote. Keys in the quantity,
' price, protection-price and days fields go first to StepValue, which does the Up/Down stepping,
' and then to the form's KeyDown handler, which applies the Escape, Enter and Alt+L rules.
' Submitting and closing are handed back to the pending-orders form through ModiFormRef, but only
' when ParentFormId is 1. SaveToFile turns a sent packet and its reply into one pipe-delimited
' line, appends it to one of three files and asks the start form to reread them. FormType and
' FillSeriesId must be set before the form loads, because Load reads them.
Imports System.Runtime.InteropServices
Public Class frmOrderMod
    ''' <summary>
    ''' "B" gives the blue buy layout; any other value gives the red sell layout.
    ''' </summary>
    Public FormType As Char
    Public FillSeriesId As Integer
    Public FillQty As Integer
    Public FillPrice As Decimal
    Public ModiFormRef As frmPendingOrders
    ''' <summary>
    ''' Only the value 1 is acted on: closing and submitting then call ModiFormRef, which must be
    ''' set.
    ''' </summary>
    Public ParentFormId As Integer
    Public ModiFlag As Boolean
    Public OrgQty As Integer
    Public OrderId As String
    Public frmMWW As frmMarketwatch
    Public frmBBO As frmMWBBO
    Public ExitFlag As Boolean
    Public ConfFlag As Boolean = False
    Private FindStr As String = ""
    Private SubmitErrCode As Integer
    ''' <summary>
    ''' True after a first Enter in two-press mode, while the form waits for the second press.
    ''' </summary>
    Private EnterPressed As Boolean
    Public Enum FldReply
        MsgType = 4
        MsgTag = 8
        RepCode = 12
        RepText = 16
        MemberCode = 56
        TraderCode = 63
        Count = 70
        TotSize = 72
        PacketRepCount = 6
    End Enum
    Public Enum FldReplyDet
        SeriesId = 0
        Quantity = 4
        Price = 8
        Protection = 12
        NoofDays = 16
        TransType = 18
        BuySellFlag = 19
        RRFlag = 20
        TransId = 21
        Duration = 37
        InstClientCode = 41
        TimeStamp = 53
        TotSize = 61
    End Enum
    ''' <summary>
    ''' Has the same members and values as FldReply.
    ''' </summary>
    Public Enum PendSLFldReply
        MsgType = 4
        MsgTag = 8
        RepCode = 12
        RepText = 16
        MemberCode = 56
        TraderCode = 63
        Count = 70
        TotSize = 72
        PacketRepCount = 6
    End Enum
    ''' <summary>
    ''' Next to FldReplyDet, this inserts TotQty and PendQty at 4 and 8, so every later field sits 4
    ''' higher: Price 8 becomes 12, Duration 37 becomes 41 and TotSize 61 becomes 65.
    ''' </summary>
    Public Enum PendSLFldReplyDet
        SeriesId = 0
        TotQty = 4
        PendQty = 8
        Price = 12
        Protection = 16
        NoofDays = 20
        OrderType = 22
        BuySellFlag = 23
        ClientType = 24
        OrderId = 25
        Duration = 41
        ClientCode = 45
        TimeStamp = 57
        TotSize = 65
    End Enum
    ''' <summary>
    ''' Set by SetSnapQuote and counted in hundredths of a price unit by StepValue, so a value of 5
    ''' steps the price by 0.05. It stays 0 until SetSnapQuote finds the series, and while it is 0
    ''' the price keys do nothing.
    ''' </summary>
    Public TickSize As Integer
    Public BlnkPriceStr As String = "0.00"
    Public BlnkQtyStr As String = "0"
    Public CellClickFlag As Boolean
    Public IdxSeriesArr As Integer

    ''' <summary>
    ''' Puts the days and protection-price fields back to their starting state and clears ModiFlag
    ''' so the form can be used again. It then tells the parent form that the order form is closing
    ''' and sets the shared RTAFlag.
    ''' </summary>
    Private Sub frmOrderMod_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ExitFlag = True
        ModiFlag = False
        ipNoDays.Enabled = False
        ipProtPrice.Enabled = True
        If ParentFormId = 1 Then
            ModiFormRef.OrderFormClosing()
        End If
        RTAFlag = True
    End Sub

    Private Sub frmOrderMod_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim OrdQty, n As Integer
        Dim Price, BuyPrice As Decimal
        Dim TickMultiply As Integer
        Dim SubmitOrder As String = ""
        ' While the submit button is disabled, every key is marked handled and ignored, including
        ' Escape.
        If btnLimit.Enabled = False Then
            e.Handled = True
            Exit Sub
        End If

        ' Any key other than Enter cancels a waiting first Enter and clears the prompt text.
        If e.KeyCode <> Keys.Enter And EnterPressed Then
            EnterPressed = False
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Success, "")
        End If
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Exit Sub
        ElseIf e.KeyCode = Keys.Enter Then
            ' When the submit key is set to ALT_L, Enter does nothing here, and only the Alt+L
            ' check below submits.
            If OrdSubmitKey <> eOrdSubmitKey.ALT_L Then
                ' With single-Enter submission, or the ENTER_ONLY setting, one Enter submits.
                ' Otherwise the first Enter shows a prompt and the second submits, because the
                ' flag toggles on each press.
                If Init.SingleEnterOrderSubmission Then
                    btnLimit_Click(btnLimit, Nothing)
                Else
                    If OrdSubmitKey = eOrdSubmitKey.ENTER_ONLY Then
                        btnLimit_Click(btnLimit, Nothing)
                    Else
                        EnterPressed = Not EnterPressed
                        If EnterPressed Then
                            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Success, "Press ENTER again to Submit Order !")
                        Else
                            ' The button is checked again because the submit path may have
                            ' disabled it since the first press.
                            If btnLimit.Enabled Then
                                btnLimit_Click(btnLimit, Nothing)
                            End If
                        End If
                    End If
                End If
            End If
        ElseIf e.KeyCode = Keys.Add Or e.KeyCode = Keys.F1 Then

        ElseIf e.KeyCode = Keys.Subtract Or e.KeyCode = Keys.F2 Then

        End If

        ' Alt+L submits whatever OrdSubmitKey is set to, once the disabled-button check at the top
        ' has passed.
        If e.Alt And e.KeyCode = Keys.L Then
            btnLimit_Click(btnLimit, New System.EventArgs)
        End If
    End Sub

    ''' <summary>
    ''' SetWindowsPara runs first because the title and colour depend on FormType and FillSeriesId
    ''' as set by the caller.
    ''' </summary>
    Private Sub frmOrderMod_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetWindowsPara()
        EnterPressed = False
        lblReplyImage.Image = My.Resources.FBWarning.ToBitmap
        lblReplyText.ForeColor = Color.Blue
        lblReplyText.Text = ""
        ipOrdPrice.MaxValue = 100000
    End Sub

    ''' <summary>
    ''' The series code is added to the title only when FillSeriesId is nonzero. For example, a buy
    ''' form gets the title "Buy Order Entry Modification ( code ) ".
    ''' </summary>
    Private Function SetWindowsPara() As Boolean
        If FormType = "B" Then
            Me.BackColor = Color.Blue
            Me.Text = "Buy Order Entry Modification"
            If FillSeriesId <> 0 Then
                Me.Text = Me.Text & " ( " & GetSeriesCode(FillSeriesId) & " ) "
            End If
            lblOrdType.Text = "Buy"
        Else
            Me.BackColor = Color.Red
            Me.Text = "Sell Order Entry Modification"
            If FillSeriesId <> 0 Then
                Me.Text = Me.Text & " ( " & GetSeriesCode(FillSeriesId) & " ) "
            End If
            lblOrdType.Text = "Sell"
        End If
        Return True
    End Function

    Private Function FillContractCombo() As Boolean
        Return True
    End Function

    Private Function GetSelSeriesId() As Integer
        Return FindSeriesId(FillSeriesId)
    End Function

    Private Sub ModifyOrder(ByVal sender As System.Object)
    End Sub

    Public Function SaveStopLoss() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Submission is done wholly by the pending-orders form; with any other ParentFormId the button
    ''' does nothing.
    ''' </summary>
    Private Sub btnLimit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLimit.Click
        If ParentFormId = 1 Then ModiFormRef.SubmitModiOrders()
    End Sub

    ''' <summary>
    ''' Retention indexes 0 and 1 disable the days field. A higher index enables it and moves focus
    ''' to it, so the day count is typed next.
    ''' </summary>
    Private Sub cmbRetention_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbRetention.LostFocus
        If cmbRetention.SelectedIndex <= 1 Then
            ipNoDays.Enabled = False
        Else
            ipNoDays.Enabled = True
            Me.ActiveControl = ipNoDays
        End If
    End Sub

    Private Sub frmOrderMod_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim Str As String = ""

        ' The price labels carry the currency symbol, which is read when the form is shown rather
        ' than at design time.
        Label8.Text = "Price" & " (" & CurrSymbol & ")"
        Label13.Text = "Trigger Price" & " (" & CurrSymbol & ")"
    End Sub

    Public Function ConfOrder1() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Reloads the contract labels and the tick size for the current FillSeriesId, so the arrow
    ''' keys step by the current tick.
    ''' </summary>
    Public Sub RefreshSeriesLine()
        Dim Ret, CommName As Integer
        Ret = FindSeriesId(FillSeriesId)

        SetSnapQuote(FillSeriesId)
    End Sub

    ''' <summary>
    ''' Despite its name, this handles the four entry fields. The series index and the stepping are
    ''' applied before the shared form keys, so an Up/Down change is in place before any Enter logic
    ''' runs.
    ''' </summary>
    Private Sub ipClientCode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles ipOrdQty.KeyDown, ipOrdPrice.KeyDown, ipProtPrice.KeyDown, ipNoDays.KeyDown
        IdxSeriesArr = GetSelSeriesId()
        ' Passes the tick size SetSnapQuote last stored; if that is 0, the price does not step.
        StepValue(sender, e, TickSize)
        frmOrderMod_KeyDown(sender, e)
    End Sub

    ''' <summary>
    ''' Up/Down step the quantity by one and the order price by one tick. Shared with frmOrder,
    ''' whose input controls carry the same names.
    ''' </summary>
    Friend Shared Sub StepValue(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs, ByVal TickSize As Integer)
        Dim ValLng As Integer
        Dim PriceInitVal, QtyInitVal As String
        Dim Count, QuoteIdx As Integer
        Dim Qty As Long
        Dim Price As Decimal = 0.0
        Dim BuyPrice As Decimal
        Dim ConfMsg As Boolean
        Dim SubmitQty, MWQty As Integer
        Dim PrevQty As Integer
        Dim TickMultiply As Integer

        ' The control kind is recognised by matching the type name given by ToString. Senders of
        ' other types are left unchanged.
        If sender.ToString = "FarPoint.Win.Input.FpInteger" Then
            Dim tmpSpdCtrl As FarPoint.Win.Input.FpInteger
            tmpSpdCtrl = sender
            Select Case tmpSpdCtrl.Name
                ' Up adds 1 to the quantity. Down subtracts 1 only from a nonzero value, so the
                ' arrow keys never make the quantity negative. Integer controls with other names,
                ' such as the days field, are not stepped.
                Case "ipOrdQty"
                    If e.KeyCode = Keys.Up Then
                        tmpSpdCtrl.Text = Convert.ToInt32(tmpSpdCtrl.Text) + 1
                    ElseIf e.KeyCode = Keys.Down Then
                        If Convert.ToInt32(tmpSpdCtrl.Text) <> 0 Then
                            tmpSpdCtrl.Text = Convert.ToInt32(tmpSpdCtrl.Text) - 1
                        End If
                    End If
            End Select
        ElseIf (sender.ToString.Trim = "FarPoint.Win.Input.FpDouble") Then
            Dim tmpSpdCtrl As FarPoint.Win.Input.FpDouble
            tmpSpdCtrl = sender
            Select Case tmpSpdCtrl.Name
                ' Only the order price steps; the protection-price field falls through unchanged.
                Case "ipOrdPrice"
                    Price = tmpSpdCtrl.Value
                    If TickSize <> 0 Then
                        If e.KeyCode = Keys.Up Then
                            ' An off-tick price snaps up to the next tick, and an on-tick price
                            ' moves one full tick. With TickSize 5: 10.02 gives 1002 mod 5 = 2, so
                            ' it adds 0.03 to reach 10.05, while 10.05 goes to 10.10.
                            If Price * 100 Mod TickSize <> 0 Then
                                Price = Price + ((TickSize - (Price * 100 Mod TickSize)) / 100)
                            Else
                                Price = Price + (TickSize / 100)
                            End If
                            tmpSpdCtrl.Value = Price
                        ElseIf e.KeyCode = Keys.Down Then
                            If Price <> 0 Then
                                ' An off-tick price snaps down to the tick below it, and an
                                ' on-tick price drops one tick. With TickSize 5: 10.02 drops 0.02
                                ' to 10.00, and 10.05 drops to 10.00. A price of 0 stays 0.
                                If Price * 100 Mod TickSize <> 0 Then
                                    Price = Price - ((Price * 100 Mod TickSize) / 100)
                                Else
                                    Price = Price - (TickSize / 100)
                                End If
                            End If
                            ' A result below zero, such as 0.03 with TickSize 5, is not written
                            ' back, so the field keeps its old value.
                            If Price >= 0 Then
                                tmpSpdCtrl.Value = Price
                            End If
                        End If
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Builds one pipe-delimited line and appends it to a file under PathStr. SenderArr fields are
    ''' read at offsets after cSendArrOffset, and reply fields are read at fixed ReplyArr offsets.
    ''' Client type "I" goes to DL_PEND_INST_ORD.dat. Other client types go to DL_PEND_ORD.dat for
    ''' order type "L" and to DL_PEND_SL_ORD.dat for any other type. The two packet layouts keep
    ''' their fields at different offsets, so each branch reads its own set.
    ''' </summary>
    Public Function SaveToFile(ByVal SenderArr() As Byte, ByRef ReplyArr() As Byte, ByVal ClientType As String, ByVal OrdType As String) As Boolean
        Dim StrToWrite As String

        Dim Qty, PrevQty As Integer
        Dim ValStr As String
        If ClientType = "I" Then
            ' Institutional entries reset OrgQty, so the form's stored original quantity is
            ' cleared.
            OrgQty = 0
            PrevQty = 0
            If OrdType = "L" Then
                StrToWrite = GetNumber(SenderArr, cSendArrOffset + 0, 4).ToString & "|"
                StrToWrite = StrToWrite & GetNumber(SenderArr, cSendArrOffset + 4, 4).ToString & "|"
                StrToWrite = StrToWrite & GetNumberBoth(SenderArr, cSendArrOffset + 8, 4).ToString & "|"
                ' The institutional limit line writes a literal 0 where the other institutional
                ' layout writes the 4-byte number at offset 12.
                StrToWrite = StrToWrite & "0" & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 48, 3)) & "|"
                StrToWrite = StrToWrite & GetNumber(SenderArr, cSendArrOffset + 18, 2).ToString & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 54, 1)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 96, 1)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 72, 16)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 36, 12)) & "|"
                ' Characters 12 to 19 of the reply time string fill this field, and the last field
                ' takes characters 1 to 10 of the same string.
                StrToWrite = StrToWrite & Mid(CStr(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 88, 8), False)), 12, 8) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 53, 1)) & "|"
                StrToWrite = StrToWrite & Mid(CStr(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 88, 8), False)), 1, 10)
                StrToWrite = StrToWrite & vbCrLf
            Else
                StrToWrite = GetNumber(SenderArr, cSendArrOffset + 0, 4).ToString & "|"
                StrToWrite = StrToWrite & GetNumber(SenderArr, cSendArrOffset + 4, 4).ToString & "|"
                StrToWrite = StrToWrite & GetNumberBoth(SenderArr, cSendArrOffset + 8, 4).ToString & "|"
                StrToWrite = StrToWrite & GetNumber(SenderArr, cSendArrOffset + 12, 4).ToString & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 34, 3)) & "|"
                StrToWrite = StrToWrite & GetNumber(SenderArr, cSendArrOffset + 16, 2).ToString & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 19, 1)) & "|"
                StrToWrite = StrToWrite & "N" & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 72, 16)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 22, 12)) & "|"
                StrToWrite = StrToWrite & Mid(CStr(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 88, 8), False)), 12, 8) & "|"
                StrToWrite = StrToWrite & "N" & "|"
                StrToWrite = StrToWrite & Mid(CStr(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 88, 8), False)), 1, 10)
                StrToWrite = StrToWrite & vbCrLf

            End If
            My.Computer.FileSystem.WriteAllText(PathStr & "\DL_PEND_INST_ORD.dat", StrToWrite, True)
        Else
            If OrdType = "L" Then
                StrToWrite = ""
                StrToWrite = GetNumber(SenderArr, cSendArrOffset + 0, 4).ToString & "|"
                ' The quantity, less SMTPRetQty, is written twice, filling two fields of the
                ' pending-order line with the same number.
                StrToWrite = StrToWrite & (GetNumber(SenderArr, cSendArrOffset + 4, 4) - SMTPRetQty).ToString & "|"
                StrToWrite = StrToWrite & (GetNumber(SenderArr, cSendArrOffset + 4, 4) - SMTPRetQty).ToString & "|"
                StrToWrite = StrToWrite & GetNumberBoth(SenderArr, cSendArrOffset + 8, 4).ToString & "|"
                StrToWrite = StrToWrite & GetNumber(SenderArr, cSendArrOffset + 18, 2).ToString & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 54, 1)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 53, 1)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 72, 16)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 48, 3)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 36, 12)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 52, 1)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 96, 1)) & "|"
                StrToWrite = StrToWrite & Mid(CStr(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 88, 8), False)), 12, 8)
                StrToWrite = StrToWrite & vbCrLf
                ' Resetting the global after writing makes the subtraction apply to this one line
                ' only.
                SMTPRetQty = 0
                My.Computer.FileSystem.WriteAllText(PathStr & "\DL_PEND_ORD.dat", StrToWrite, True)
            Else
                StrToWrite = GetNumber(SenderArr, cSendArrOffset + 0, 4).ToString & "|"
                StrToWrite = StrToWrite & GetNumber(SenderArr, cSendArrOffset + 4, 4).ToString & "|"
                ' The stop-loss line also writes the sent quantity twice, but without subtracting
                ' SMTPRetQty.
                StrToWrite = StrToWrite & GetNumber(SenderArr, cSendArrOffset + 4, 4).ToString & "|"
                StrToWrite = StrToWrite & GetNumberBoth(SenderArr, cSendArrOffset + 8, 4).ToString & "|"
                StrToWrite = StrToWrite & GetNumber(SenderArr, cSendArrOffset + 12, 4).ToString & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 34, 3)) & "|"
                StrToWrite = StrToWrite & GetNumber(SenderArr, cSendArrOffset + 16, 2).ToString & "|"
                StrToWrite = StrToWrite & "N" & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 19, 1)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 21, 1)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 72, 16)) & "|"
                StrToWrite = StrToWrite & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(SenderArr, cSendArrOffset + 22, 12)) & "|"
                StrToWrite = StrToWrite & Mid(CStr(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, 88, 8), False)), 12, 8)
                StrToWrite = StrToWrite & vbCrLf
                My.Computer.FileSystem.WriteAllText(PathStr & "\DL_PEND_SL_ORD.dat", StrToWrite, True)
            End If
        End If

        ' The start form rereads the pending-order files so that its lists include the line just
        ' appended.
        My.Forms.Start.ReReadPendOrdFile()
        Return True
    End Function

    ''' <summary>
    ''' Clears quantity and price. Since the price passed on is 0, the status always shows the
    ''' no-opposite-order error and beeps.
    ''' </summary>
    Public Function UpdateMe() As Boolean
        Dim Qty As Integer = 0
        Dim Price As Decimal = 0.0

        ipOrdQty.Value = Qty
        ipOrdPrice.Value = Price
        ShowMsgAndBeep(Price)
        Return True
    End Function

    ''' <summary>
    ''' A zero value beeps and shows an error. Any other value resets the status to a warning with
    ''' empty text.
    ''' </summary>
    Public Function ShowMsgAndBeep(ByVal PassVal As Decimal) As Boolean
        If PassVal = 0.0 Then
            Beep()
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "No opposit order on Marketwatch.")
        Else
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "")
        End If
        Return True
    End Function

    Private Sub cmbRetention_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles cmbRetention.SelectedIndexChanged
        If cmbRetention.SelectedIndex <= 1 Then
            ipNoDays.Enabled = False
        Else
            ipNoDays.Enabled = True
        End If
    End Sub

    Private Sub btnInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnInfo.Click
    End Sub

    ''' <summary>
    ''' This window has no quote panel: its series line is the contract, asset and product labels
    ''' and the tick size the price keys step by.
    ''' </summary>
    Public Function SetSnapQuote(ByVal tmpSeriesId As Integer) As Boolean
        ' When the series is not in MWArr, the method returns False and leaves the labels and
        ' TickSize unchanged.
        Dim Idx As Integer = FindSeriesId(tmpSeriesId)
        If Idx < 0 Then Return False
        lblContractCode.Text = MWArr(Idx).SeriesCode
        lblAssetCode.Text = MWArr(Idx).AssetCode
        lblProdType.Text = MWArr(Idx).ProdCode
        TickSize = FindTickSize(tmpSeriesId)
        Return True
    End Function

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Refills quantity and price from the market watch for this form's side and series.
        FillFromMW(FormType, FillSeriesId, ipOrdQty, ipOrdPrice)
    End Sub

    ''' <summary>
    ''' Copies the opposite best quantity and price of the series into the entry fields (shared
    ''' with frmOrder).
    ''' </summary>
    Friend Shared Sub FillFromMW(ByVal FormType As Char, ByVal FillSeriesId As Integer, ByVal ipOrdQty As FarPoint.Win.Input.FpInteger, ByVal ipOrdPrice As FarPoint.Win.Input.FpDouble)
        Dim MWArrIdx As Integer
        MWArrIdx = GetMWArrIdx(FillSeriesId)
        ' A buy form takes the best sell side and a sell form takes the best buy side. Stored
        ' prices are in hundredths, so a SellPrice of 10050 shows as 100.50.
        If FormType = "B" Then
            ipOrdQty.Value = MWArr(MWArrIdx).SellQty
            ipOrdPrice.Value = MWArr(MWArrIdx).SellPrice / 100
        Else
            ipOrdQty.Value = MWArr(MWArrIdx).BuyQty
            ipOrdPrice.Value = MWArr(MWArrIdx).BuyPrice / 100
        End If
        ' Focus moves to the quantity so the user can adjust it straight away.
        ipOrdQty.Focus(True)
    End Sub

    Private Sub frmOrderMod_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
        Handles Me.Paint
    End Sub

End Class
