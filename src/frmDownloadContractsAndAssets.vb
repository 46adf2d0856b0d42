' Downloads reference data over a message bridge and stores it either as pipe-delimited text files
' or in the shared Init arrays. Each DL_ routine follows the same steps. It registers a UMSRoute
' for message type 7505 and dispatches a request through Init.NIML_MsgBridge. It then pumps the
' message loop until ExitFlag is set by UMSRouteObj_UMSArrived or BBOTimer_Tick. Finally it passes
' Init.SocketRcvArr to a matching save routine. CurrReq, ExitFlag, UMSRouteObj and Me.Tag are
' shared form state, so the downloads must run one after another, never nested.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model

Partial Public Class frmDownload
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Requests the contract list and writes it to series.mas. The status labels show progress:
	''' gold while waiting, blinking gold/yellow per chunk, GreenYellow with a tick when done, red
	''' on failure.
	''' </summary>
	Private Sub DL_ContractList()
		Dim ReqArr(-1), ReplyArr(-1), ReplyArrTmp() As Byte
		Dim ActLen As Integer
		Dim InitialArr(-1) As Byte
		Dim GotFirst As Boolean

		' CurrReq has to equal the reply code passed to DispatchMsg, because
		' UMSRouteObj_UMSArrived compares it with the number at offset 24 of the end message.
		CurrReq = 3599
		UMSRouteObj = New UMSRoute
		UMSRouteObj.RegisterUMSType(7505)
		Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

		lblContractListH.ForeColor = Color.Gold
		lblContractList.BackColor = Color.Gold
		lblContractList.Refresh()

		ReqArr = GetSendArr_New(3099)
		' The wait loop treats a Byte array in Tag as a chunk delivered to this form, so Tag is
		' reset to a non-array placeholder before dispatch.
		Me.Tag = New Windows.Forms.Button

		' Clearing the shared receive buffer keeps a reply left over from an earlier download from
		' being saved; an empty buffer after the loop means nothing arrived.
		Init.SocketRcvArr = New Byte() {}
		ActLen = Init.NIML_MsgBridge.DispatchMsg(ReqArr, 3099, 3599, Me, False, True)
		' DispatchMsg returns the sent length; anything short of the full request goes to the
		' transmission-error branch.
		If ActLen = ReqArr.Length Then
			UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Contract List Query Sent, Waiting for Reply !")
			ExitFlag = False
			GotFirst = False
			' The loop spins until ExitFlag is set by the end-message handler or the timer.
			' DoEvents lets those events and the UI run meanwhile.
			Do While Not ExitFlag
				If Me.Tag.GetType.IsArray Then
					ReplyArrTmp = DirectCast(Me.Tag, Byte())
					Me.Tag = New Windows.Forms.Button
					If Not GotFirst Then
						' Chunks are concatenated. For example, a first chunk of 100 bytes fills
						' indexes 0-99. A second chunk of 50 grows the array to 150, and the copy
						' starts at 150 - 50 = 100.
						ReDim Preserve InitialArr(0 To ReplyArrTmp.GetLength(0) - 1)
						Array.Copy(sourceArray:=ReplyArrTmp, sourceIndex:=0, destinationArray:=InitialArr, destinationIndex:=0, length:=ReplyArrTmp.GetLength(0))
					Else
						ReDim Preserve InitialArr(0 To InitialArr.GetLength(0) + ReplyArrTmp.GetLength(0) - 1)
						Array.Copy(sourceArray:=ReplyArrTmp, sourceIndex:=0, destinationArray:=InitialArr, destinationIndex:=InitialArr.GetLength(0) - ReplyArrTmp.GetLength(0), length:=ReplyArrTmp.GetLength(0))
					End If
					GotFirst = True
					' Alternating the colour on each chunk gives visible progress during long
					' downloads.
					If lblContractList.BackColor = Color.Gold Then
						lblContractList.BackColor = Color.Yellow
						lblContractList.Refresh()
					Else
						lblContractList.BackColor = Color.Gold
						lblContractList.Refresh()
					End If
				End If
				System.Windows.Forms.Application.DoEvents()
			Loop
			' What gets saved is Init.SocketRcvArr, not the chunks gathered above. GotFirst is
			' recomputed from that buffer's length.
			ReplyArr = Init.SocketRcvArr
			GotFirst = IIf(ReplyArr.Length = 0, False, True)
			' Drops the pending reply registration for 3599 so later messages with that code are
			' not routed to this form.
			Init.NIML_MsgBridge.RemoveMsgNode(3599)
			If GotFirst Then
				' This overload inspects the reply itself; only a Success status leads to parsing
				' the rows.
				If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = Init.eFBStatus.eFBStatus_Success Then
					If GotFirst Then saveContractList(ReplyArr)
					lblContractList.BackColor = Color.GreenYellow
					lblContractList.Text = TickSign
					lblContractList.Refresh()
				Else
					' On a non-success reply, series.mas is still rewritten, but from an empty
					' array.
					lblContractList.BackColor = Color.Red
					lblContractList.Refresh()
					ReplyArr = New Byte() {}
					saveContractList(ReplyArr)
				End If
			Else
				' An empty reply counts as completed (tick shown) and also rewrites series.mas
				' from an empty array.
				lblContractList.BackColor = Color.GreenYellow
				lblContractList.Text = TickSign
				lblContractList.Refresh()
				ReplyArr = New Byte() {}
				saveContractList(ReplyArr)
			End If
		Else
			lblContractList.BackColor = Color.Red
			lblContractList.Refresh()
			UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
		End If
		' Runs on every path, so the header colour is restored and the route is always
		' unregistered.
		lblContractListH.ForeColor = Color.WhiteSmoke
		Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
	End Sub

	''' <summary>
	''' Turns each contract record in the reply into one pipe-separated line. Text fields are UTF-8
	''' decoded and trimmed, and numeric fields are 4-byte values read through GetNumber.
	''' </summary>
	Private Sub saveContractList(ByRef ReplyArr() As Byte)
		Dim Ctr, DLRows, Idx, i As Integer
		Dim StrToBeWritten As String = ""
		' The row count is read at offset 230, and record data begins at 232.
		DLRows = GetDLRows_New(ReplyArr, 230)
		For Ctr = 1 To DLRows
			Idx = Int((Ctr - 1) / 1)
			' Since Idx = Ctr - 1, the 301 term is always multiplied by zero, so i = (Ctr - 1) *
			' RepPacketSize_New and each record sits at the start of its own packet. For example,
			' Ctr = 3 gives i = 2 * RepPacketSize_New.
			i = (Idx * Init.RepPacketSize_New) + ((Ctr - (Idx * 1)) - 1) * 301

			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 232 + i, 4).ToString & "|" 'Asset Id
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 236 + i, 2).Trim & "|"  'Product Code
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 238 + i, 4).ToString & "|" 'Series Id
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 242 + i, 30).Trim & "|"  'Series Name
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 272 + i, 100).Trim & "|"  'Series Description
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 372 + i, 40).Trim & "|"  'Underlying Name
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 412 + i, 4).ToString & "|" 'Series Expiry Date
			StrToBeWritten = StrToBeWritten & Chr(ReplyArr(416 + i)) & "|"  'Series type  - FUTURE: "F"/CALL OPTION: "C"/PUT OPTION: "P"
			' Strike is the raw value at 417 divided by the value at 443, so the written text may
			' contain a fraction.
			StrToBeWritten = StrToBeWritten & (GetNumber(ReplyArr, 417 + i, 4) / GetNumber(ReplyArr, 443 + i, 4)).ToString & "|" 'Strike Price
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 421 + i, 4).ToString & "|" 'Lot Size
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 425 + i, 4).ToString & "|" 'Tick Size
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 429 + i, 4).ToString & "|" 'DPR
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 433 + i, 10).Trim & "|"  'ISIN
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 447 + i, 4).ToString & "|" 'Exchange Product Code
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 451 + i, 4).ToString & "|" 'Exchange Series Id
			' The /100 scaling moves two implied decimals: a raw 12345 is written as 123.45.
			StrToBeWritten = StrToBeWritten & (GetNumber(ReplyArr, 455 + i, 4) / 100).ToString & "|" 'Previous Close Price
			StrToBeWritten = StrToBeWritten & (GetNumber(ReplyArr, 459 + i, 4) / 100).ToString & "|" 'Option Price Factor
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 475 + i, 4).ToString & "|" 'Order Value Limit
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 479 + i, 4).ToString & "|" 'Order No Limit
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 483 + i, 4).ToString & "|" 'Qty Lot Size
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 487 + i, 4).ToString & "|" 'Minimum Lot Size
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 491 + i, 4).ToString & "|" 'Maximum Lot Size
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 495 + i, 4).ToString & "|" 'Deviation Limit
			StrToBeWritten = StrToBeWritten & (GetNumber(ReplyArr, 499 + i, 4) / 100).ToString & "|" 'Multiplication Factor
			' Uses the value at 425 as the divisor, the same bytes written above as Tick Size.
			StrToBeWritten = StrToBeWritten & (GetNumber(ReplyArr, 467 + i, 4) / GetNumber(ReplyArr, 425 + i, 4)).ToString & "|" 'Deviation %
			' Series Definition Code (offset 518) is written before Listing ID (offset 503), so
			' the column order differs from the byte order. The last field has no trailing
			' separator.
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 518 + i, 15).Trim & "|"  'Series Definition Code 15
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 503 + i, 15).Trim  'Listing ID 15

			StrToBeWritten = StrToBeWritten & vbCrLf
		Next
		' The file gets a leading "13912" line and two fixed closing lines. WriteAllText with
		' append False replaces any existing file.
		StrToBeWritten = "13912" & vbCrLf & StrToBeWritten
		StrToBeWritten = StrToBeWritten & "#13912" & vbCrLf
		StrToBeWritten = StrToBeWritten & "3009447249" & vbCrLf
		My.Computer.FileSystem.WriteAllText(Init.PathStr & "\series.mas", StrToBeWritten, False)
	End Sub

	''' <summary>
	''' Same request/wait/save flow as DL_ContractList, using codes 5099/5599 and
	''' lblDutyCategoryList. Unlike the contract list, a non-success reply still turns the label
	''' GreenYellow with a tick, and seriesDC.mas is rewritten from an empty array.
	''' </summary>
	Private Sub DL_DCContractList()
		Dim ReqArr(-1), ReplyArr(-1), ReplyArrTmp() As Byte
		Dim ActLen As Integer
		Dim InitialArr(-1) As Byte
		Dim GotFirst As Boolean

		CurrReq = 5599
		UMSRouteObj = New UMSRoute
		UMSRouteObj.RegisterUMSType(7505)
		Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

		lblDutyCategoryListH.ForeColor = Color.Gold
		lblDutyCategoryList.BackColor = Color.Gold
		lblDutyCategoryList.Refresh()

		ReqArr = GetSendArr_New(5099)
		Me.Tag = New Windows.Forms.Button

		Init.SocketRcvArr = New Byte() {}
		ActLen = Init.NIML_MsgBridge.DispatchMsg(ReqArr, 5099, 5599, Me, False, True)
		If ActLen = ReqArr.Length Then
			UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Contract List (DC) Query Sent, Waiting for Reply !")
			ExitFlag = False
			GotFirst = False
			Do While Not ExitFlag
				If Me.Tag.GetType.IsArray Then
					ReplyArrTmp = DirectCast(Me.Tag, Byte())
					Me.Tag = New Windows.Forms.Button
					If Not GotFirst Then
						ReDim Preserve InitialArr(0 To ReplyArrTmp.GetLength(0) - 1)
						Array.Copy(sourceArray:=ReplyArrTmp, sourceIndex:=0, destinationArray:=InitialArr, destinationIndex:=0, length:=ReplyArrTmp.GetLength(0))
					Else
						ReDim Preserve InitialArr(0 To InitialArr.GetLength(0) + ReplyArrTmp.GetLength(0) - 1)
						Array.Copy(sourceArray:=ReplyArrTmp, sourceIndex:=0, destinationArray:=InitialArr, destinationIndex:=InitialArr.GetLength(0) - ReplyArrTmp.GetLength(0), length:=ReplyArrTmp.GetLength(0))
					End If
					GotFirst = True
					If lblDutyCategoryList.BackColor = Color.Gold Then
						lblDutyCategoryList.BackColor = Color.Yellow
						lblDutyCategoryList.Refresh()
					Else
						lblDutyCategoryList.BackColor = Color.Gold
						lblDutyCategoryList.Refresh()
					End If
				End If
				System.Windows.Forms.Application.DoEvents()
			Loop
			ReplyArr = Init.SocketRcvArr
			GotFirst = IIf(ReplyArr.Length = 0, False, True)
			Init.NIML_MsgBridge.RemoveMsgNode(5599)
			If GotFirst Then
				If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = Init.eFBStatus.eFBStatus_Success Then
					' Success path; the rows are parsed into seriesDC.mas.
					If GotFirst Then saveContractDCList(ReplyArr)
					lblDutyCategoryList.BackColor = Color.GreenYellow
					lblDutyCategoryList.Text = TickSign
					lblDutyCategoryList.Refresh()
				Else
					lblDutyCategoryList.BackColor = Color.GreenYellow
					lblDutyCategoryList.Text = TickSign
					lblDutyCategoryList.Refresh()
					ReplyArr = New Byte() {}
					saveContractDCList(ReplyArr)
				End If
			Else
				lblDutyCategoryList.BackColor = Color.GreenYellow
				lblDutyCategoryList.Text = TickSign
				lblDutyCategoryList.Refresh()
				ReplyArr = New Byte() {}
				saveContractDCList(ReplyArr)
			End If
		Else
			lblDutyCategoryList.BackColor = Color.Red
			lblDutyCategoryList.Refresh()
			UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
		End If
		lblDutyCategoryListH.ForeColor = Color.WhiteSmoke
		Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
	End Sub

	''' <summary>
	''' Writes the DC contract records to seriesDC.mas in the same framed, pipe-separated format as
	''' series.mas, with a different field layout.
	''' </summary>
	Private Sub saveContractDCList(ByRef ReplyArr() As Byte)
		Dim Ctr, DLRows, Idx, i As Integer
		Dim StrToBeWritten As String = ""
		DLRows = GetDLRows_New(ReplyArr, 230)
		' IsDCDayFlag is set from the row count before any parsing, so an empty reply clears it.
		If DLRows > 0 Then
			Init.IsDCDayFlag = True
		Else
			Init.IsDCDayFlag = False
		End If

		For Ctr = 1 To DLRows
			Idx = Int((Ctr - 1) / 1)
			' As in saveContractList, the 236 term is multiplied by zero, so each record starts at
			' (Ctr - 1) * RepPacketSize_New.
			i = (Idx * Init.RepPacketSize_New) + ((Ctr - (Idx * 1)) - 1) * 236
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 232 + i, 4).ToString & "|" 'Asset Id
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 236 + i, 2).Trim & "|"  'Product Code
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 238 + i, 4).ToString & "|" 'Series Id
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 242 + i, 20).Trim & "|"  'Series Name
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 262 + i, 100).Trim & "|"  'Series Description
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 362 + i, 20).Trim & "|"  'Underlying Name
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 382 + i, 4).ToString & "|" 'Series Expiry Date
			StrToBeWritten = StrToBeWritten & Chr(ReplyArr(386 + i)) & "|"  'Series type  - FUTURE: "F"/CALL OPTION: "C"/PUT OPTION: "P"
			' Strike here is divided by the value at offset 444.
			StrToBeWritten = StrToBeWritten & (GetNumber(ReplyArr, 387 + i, 4) / GetNumber(ReplyArr, 444 + i, 4)).ToString & "|" 'Strike Price
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 391 + i, 4).ToString & "|" 'Lot Size
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 395 + i, 4).ToString & "|" 'Tick Size
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 399 + i, 4).ToString & "|" 'DPR
			StrToBeWritten = StrToBeWritten & Chr(ReplyArr(403 + i)) & "|"  'DCValuedFlag
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 404 + i, 2).Trim & "|"  'UnderlyingType
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 406 + i, 4).ToString & "|" 'LotQty
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 410 + i, 4).ToString & "|" 'ExchProductCode
			StrToBeWritten = StrToBeWritten & GetNumber(ReplyArr, 414 + i, 4).ToString & "|" 'ExchSeriesID
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 418 + i, 10).Trim & "|"  'ListingID
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 428 + i, 10).Trim & "|"  'EventID
			StrToBeWritten = StrToBeWritten & (GetNumber(ReplyArr, 448 + i, 4) / 100).ToString & "|" 'Multiplication Factor
			' This field is read directly with BitConverter.ToInt32, which uses the platform byte
			' order, rather than through GetNumber.
			StrToBeWritten = StrToBeWritten & (BitConverter.ToInt32(ReplyArr, 452 + i) / 100).ToString & "|" 'Price Numerator

			' Expiry Reference (offset 438) is appended last with no separator, after fields
			' stored at higher offsets.
			StrToBeWritten = StrToBeWritten & System.Text.Encoding.UTF8.GetString(ReplyArr, 438 + i, 6).Trim  'Expiry Reference

			StrToBeWritten = StrToBeWritten & vbCrLf
		Next
		StrToBeWritten = "13912" & vbCrLf & StrToBeWritten
		StrToBeWritten = StrToBeWritten & "#13912" & vbCrLf
		StrToBeWritten = StrToBeWritten & "3009447249" & vbCrLf
		My.Computer.FileSystem.WriteAllText(Init.PathStr & "\seriesDC.mas", StrToBeWritten, False)
	End Sub


	''' <summary>
	''' Ends the wait loop of whichever download is running when a type 7505 message carries that
	''' download's CurrReq at offset 24. Fetch is called for every arrival, matching or not.
	''' </summary>
	Private Sub UMSRouteObj_UMSArrived(ByVal UMSType As Integer) Handles UMSRouteObj.UMSArrived
		Dim RcvBuf() As Byte
		Dim LogText As String = ""

		RcvBuf = UMSRouteObj.Fetch()
		If UMSType = 7505 And GetNumber(RcvBuf, 24, 4) = CurrReq Then
			Me.ExitFlag = True
			Windows.Forms.Application.DoEvents()
		End If

	End Sub

	''' <summary>
	''' Clears AlertSetArr so ReadAlertSetToArr refills it from empty. It then closes the form,
	''' reloads event-log and layout settings, enables the menus and marks the download as done.
	''' </summary>
	Private Sub btnContinue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnContinue.Click

		ReDim Init.AlertSetArr(-1)
		ReadAlertSetToArr()

		Me.Close()
		Start.ReadFromEvenLogFile()
		Start.ReadLayoutSetFromFile()
		Start.SetMenuOption(True)

		Init.DownloadFlag = True

	End Sub

	''' <summary>
	''' Each tick ends the current wait loop whether or not the end message arrived. The reply is
	''' then judged by whatever Init.SocketRcvArr holds.
	''' </summary>
	Private Sub BBOTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BBOTimer.Tick
		ExitFlag = True
	End Sub

	''' <summary>
	''' Returns every status label to blank WhiteSmoke and restores the asset header caption. It
	''' disables Continue until the downloads finish, and always returns True.
	''' </summary>
	Public Function Resetlbls() As Boolean
		lblULList.Text = ""
		lblULList.BackColor = Color.WhiteSmoke
		lblProdList.Text = ""
		lblProdList.BackColor = Color.WhiteSmoke
		lblContractList.Text = ""
		lblContractList.BackColor = Color.WhiteSmoke
		lblDutyCategoryList.Text = ""
		lblDutyCategoryList.BackColor = Color.WhiteSmoke

		lblPendOrd.Text = ""
		lblPendOrd.BackColor = Color.WhiteSmoke
		lblPendSLOrd.Text = ""
		lblPendSLOrd.BackColor = Color.WhiteSmoke
		lblTrades.Text = ""
		lblTrades.BackColor = Color.WhiteSmoke
		lblBBO.Text = ""
		lblBBO.BackColor = Color.WhiteSmoke
		lblRetOrd.Text = ""
		lblRetOrd.BackColor = Color.WhiteSmoke
		lblNews.Text = ""
		lblNews.BackColor = Color.WhiteSmoke
		lblPendInstOrd.Text = ""
		lblPendInstOrd.BackColor = Color.WhiteSmoke
		lblRetInstOrd.Text = ""
		lblRetInstOrd.BackColor = Color.WhiteSmoke
		lblRetSLOrd.Text = ""
		lblRetSLOrd.BackColor = Color.WhiteSmoke
		lblSSD.Text = ""
		lblSSD.BackColor = Color.WhiteSmoke
		lblErrRect.Text = ""
		lblErrRect.BackColor = Color.WhiteSmoke
		lblAdminSett.Text = ""
		lblAdminSett.BackColor = Color.WhiteSmoke
		lblNews.Text = ""
		lblNews.BackColor = Color.WhiteSmoke
		lblGroups.Text = ""
		lblGroups.BackColor = Color.WhiteSmoke
		lblSpot.Text = ""
		lblSpot.BackColor = Color.WhiteSmoke
		Label10.Text = "Asset Details"
		lblAsset.Text = ""
		lblAsset.BackColor = Color.WhiteSmoke
		lblClientList.Text = ""
		lblClientList.BackColor = Color.WhiteSmoke
		btnContinue.Enabled = False

		Return True
	End Function

	''' <summary>
	''' Requests series status through GetSendArr (not the _New variant) with codes 1466/1566. It
	''' has no per-chunk blinking, and its result updates the in-memory arrays instead of a file.
	''' </summary>
	Private Sub DL_SSD()
		Dim ReqArr(-1), ReplyArr(-1), ReplyArrTmp() As Byte
		Dim ActLen As Integer
		Dim InitialArr(-1) As Byte
		Dim GotFirst As Boolean, Updt As Boolean

		UMSRouteObj = New UMSRoute
		CurrReq = 1566
		UMSRouteObj.RegisterUMSType(7505)
		Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

		Label4.ForeColor = Color.Gold
		lblSSD.BackColor = Color.Yellow
		lblSSD.Refresh()

		ReqArr = GetSendArr(1466)
		Me.Tag = New Windows.Forms.Button

		Init.SocketRcvArr = New Byte() {}

		ActLen = Init.NIML_MsgBridge.DispatchMsg(ReqArr, 1466, 1566, Me, False, True)
		If ActLen = ReqArr.Length Then
			UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Get Series Status Query Sent, Waiting for Reply !")
			ExitFlag = False
			GotFirst = False
			Do While Not ExitFlag
				If Me.Tag.GetType.IsArray Then
					ReplyArrTmp = DirectCast(Me.Tag, Byte())
					Me.Tag = New Windows.Forms.Button
					If Not GotFirst Then
						ReDim Preserve InitialArr(0 To ReplyArrTmp.GetLength(0) - 1)
						Array.Copy(sourceArray:=ReplyArrTmp, sourceIndex:=0, destinationArray:=InitialArr, destinationIndex:=0, length:=ReplyArrTmp.GetLength(0))
					Else
						ReDim Preserve InitialArr(0 To InitialArr.GetLength(0) + ReplyArrTmp.GetLength(0) - 1)
						Array.Copy(sourceArray:=ReplyArrTmp, sourceIndex:=0, destinationArray:=InitialArr, destinationIndex:=InitialArr.GetLength(0) - ReplyArrTmp.GetLength(0), length:=ReplyArrTmp.GetLength(0))
					End If
					GotFirst = True
				End If
				System.Windows.Forms.Application.DoEvents()
			Loop
			ReplyArr = Init.SocketRcvArr
			GotFirst = IIf(Init.SocketRcvArr.Length = 0, False, True)
			Init.NIML_MsgBridge.RemoveMsgNode(1566)
			If GotFirst Then
				If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = Init.eFBStatus.eFBStatus_Success Then
					If GotFirst Then saveSSD(ReplyArr)
					lblSSD.BackColor = Color.GreenYellow
					lblSSD.Text = TickSign
					lblSSD.Refresh()
				Else
					lblSSD.BackColor = Color.Red
					lblSSD.Refresh()
					ReplyArr = New Byte() {}
					saveSSD(ReplyArr)
				End If
			Else
				lblSSD.BackColor = Color.GreenYellow
				lblSSD.Text = TickSign
				lblSSD.Refresh()
				ReplyArr = New Byte() {}
				saveSSD(ReplyArr)
			End If
		Else
			lblSSD.BackColor = Color.Red
			lblSSD.Refresh()
			UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
		End If
		Label4.ForeColor = Color.WhiteSmoke
		Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
	End Sub

	''' <summary>
	''' Walks the status records and applies each one through UpdateSSD. The row count is at offset
	''' 70, and records start at 72 with a 20-byte stride, of which the first 17 bytes are copied.
	''' </summary>
	Private Sub saveSSD(ByRef ReplyArr() As Byte)
		Dim Ctr, SSDRows, i As Integer
		Dim SSDArr(0 To 51) As Byte
		SSDRows = GetDLRows(ReplyArr, 70)
		i = 72
		For Ctr = 1 To SSDRows
			Array.Copy(sourceArray:=ReplyArr, sourceIndex:=i, destinationArray:=SSDArr, destinationIndex:=0, length:=17)

			UpdateSSD(SSDArr)

			i = i + 17 + 3
			' A packet holds 22 records, so after the 22nd the offset jumps to the next packet.
			' For example, rows 1-22 start at 72, 92, ..., 492, and row 23 starts at RepPacketSize
			' + 72. Ctr / 22 is an exact whole number whenever Ctr Mod 22 = 0.
			If Ctr Mod 22 = 0 Then i = (Ctr / 22) * Init.RepPacketSize + 72
		Next
	End Sub

	''' <summary>
	''' The index returned by FindSeriesId is used for both MWArr and SeriesArr, so the two arrays
	''' must stay aligned by series.
	''' </summary>
	Private Sub UpdateSSD(ByRef SSDArr() As Byte)
		Dim SeriesID, LoadOffset As Integer
		Dim StrToBeWritten As String = ""

		SeriesID = GetNumber(SSDArr, 0, 4)

		LoadOffset = FindSeriesId(SeriesID)
		' Status for a series that is not loaded is silently ignored.
		If LoadOffset < 0 Then Exit Sub
		Init.MWArr(LoadOffset).LastTradePrice = GetNumberBoth(SSDArr, 4, 4)
		Init.MWArr(LoadOffset).ClosePrice = GetNumberBoth(SSDArr, 8, 4)
		' The status is a single character at byte 16; bytes 12-15 are not read.
		Init.SeriesArr(LoadOffset).SeriesStatus = System.Text.Encoding.UTF8.GetString(SSDArr, 16, 1)

		' For series of type "S" with status "X", the close price just stored is cleared to 0.
		If Init.MWArr(LoadOffset).SeriesType = "S" And Init.SeriesArr(LoadOffset).SeriesStatus = "X" Then Init.MWArr(LoadOffset).ClosePrice = 0

	End Sub

	''' <summary>
	''' Friend, so it can be run from elsewhere in the assembly. It follows the same flow with codes
	''' 1470/1570 and lblAsset, and its result updates Init.AssetViewArr.
	''' </summary>
	Friend Sub DL_AssetDet()
		Dim ReqArr(-1), ReplyArr(-1), ReplyArrTmp() As Byte
		Dim ActLen As Integer
		Dim InitialArr(-1) As Byte
		Dim GotFirst As Boolean

		CurrReq = 1570
		UMSRouteObj = New UMSRoute
		UMSRouteObj.RegisterUMSType(7505)
		Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

		Label10.ForeColor = Color.Gold
		lblAsset.BackColor = Color.Yellow
		lblAsset.Refresh()

		ReqArr = GetSendArr(1470)
		Me.Tag = New Windows.Forms.Button

		Init.SocketRcvArr = New Byte() {}
		ActLen = Init.NIML_MsgBridge.DispatchMsg(ReqArr, 1470, 1570, Me, False, True)
		If ActLen = ReqArr.Length Then
			UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Asset Details Query Sent, Waiting for Reply !")
			ExitFlag = False
			GotFirst = False
			Do While Not ExitFlag
				If Me.Tag.GetType.IsArray Then
					ReplyArrTmp = DirectCast(Me.Tag, Byte())
					Me.Tag = New Windows.Forms.Button
					If Not GotFirst Then
						ReDim Preserve InitialArr(0 To ReplyArrTmp.GetLength(0) - 1)
						Array.Copy(sourceArray:=ReplyArrTmp, sourceIndex:=0, destinationArray:=InitialArr, destinationIndex:=0, length:=ReplyArrTmp.GetLength(0))
					Else
						ReDim Preserve InitialArr(0 To InitialArr.GetLength(0) + ReplyArrTmp.GetLength(0) - 1)
						Array.Copy(sourceArray:=ReplyArrTmp, sourceIndex:=0, destinationArray:=InitialArr, destinationIndex:=InitialArr.GetLength(0) - ReplyArrTmp.GetLength(0), length:=ReplyArrTmp.GetLength(0))
					End If
					GotFirst = True
				End If
				System.Windows.Forms.Application.DoEvents()
			Loop
			ReplyArr = Init.SocketRcvArr
			GotFirst = IIf(ReplyArr.Length = 0, False, True)
			Init.NIML_MsgBridge.RemoveMsgNode(1570)
			If GotFirst Then
				If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = Init.eFBStatus.eFBStatus_Success Then
					If GotFirst Then saveAssetDet(ReplyArr)
					lblAsset.BackColor = Color.GreenYellow
					lblAsset.Text = TickSign
					lblAsset.Refresh()
				Else
					lblAsset.BackColor = Color.Red
					lblAsset.Refresh()
					ReplyArr = New Byte() {}
					saveAssetDet(ReplyArr)
				End If
			Else
				lblAsset.BackColor = Color.GreenYellow
				lblAsset.Text = TickSign
				lblAsset.Refresh()
				ReplyArr = New Byte() {}
				saveAssetDet(ReplyArr)
			End If
		Else
			lblAsset.BackColor = Color.Red
			lblAsset.Refresh()
			UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
		End If
		Label10.ForeColor = Color.WhiteSmoke
		Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
	End Sub

	''' <summary>
	''' Merges the asset records into Init.AssetViewArr, updating rows by asset id and appending
	''' unknown ones. Records are 20 bytes from offset 72, packed 22 per packet as in saveSSD, and
	''' the row count is at offset 68.
	''' </summary>
	Private Sub saveAssetDet(ByRef ReplyArr() As Byte)
		Dim Ctr, AssetRows, i As Integer
		Dim AssetArr(0 To 19) As Byte
		Dim StrToBeWritten As String
		StrToBeWritten = ""

		Dim AssetId, AssetRowOff, TotAssets As Integer
		' A Nothing array surfaces here as NullReferenceException and is treated as an empty
		' table.
		Try
			TotAssets = Init.AssetViewArr.GetLength(0)
		Catch ex As NullReferenceException
			TotAssets = 0
		End Try
		AssetRows = GetDLRows(ReplyArr, 68)
		i = 72
		For Ctr = 1 To AssetRows
			Array.Copy(sourceArray:=ReplyArr, sourceIndex:=i, destinationArray:=AssetArr, destinationIndex:=0, length:=20)

			AssetId = GetNumber(AssetArr, 0, 4)
			If TotAssets > 0 Then
				AssetRowOff = FindAssetId(AssetId)
			Else
				' When the table is empty, the first record goes to index 1 and index 0 stays
				' unfilled. Setting TotAssets to 2 makes later records go through FindAssetId.
				ReDim Preserve Init.AssetViewArr(0 To 1)
				AssetRowOff = 1
				TotAssets = 2

			End If
			If AssetRowOff < 0 Then
				' An unknown id grows the array by one and fills the new last slot; for example,
				' length 2 becomes 0 To 2, and the row goes to index 2.
				ReDim Preserve Init.AssetViewArr(0 To Init.AssetViewArr.GetLength(0))
				AssetRowOff = Init.AssetViewArr.GetLength(0) - 1
			End If
			With Init.AssetViewArr(AssetRowOff)
				.AssetId = AssetId
				.AssetValue = GetNumber(AssetArr, 4, 4)
				.AssetCode = GetAssetCdInProdArr(AssetId)
				.AppliedIMPerc = GetNumber(AssetArr, 8, 4)
				' Computed from bytes 13 and 12. With 2 and 15, this gives 2*100 + (15-11)*10 =
				' 240. The integer literals widen the Byte operands, so a byte 12 below 11 gives a
				' negative term rather than an overflow.
				.ORIMPerc = (AssetArr(13) * 100) + ((AssetArr(12) - 11) * 10)
			End With
			i = i + 20
			If Ctr Mod 22 = 0 Then i = (Ctr / 22) * Init.RepPacketSize + 72
		Next
	End Sub

End Class
