' Downloads order-book depth and price bands for every series used by the spread list, then
' instrument trades, and colours the download form. DL_MarketPicture gathers the distinct near-
' and far-leg series ids from Init.SpreadSeriesArr into Init.BaseSeriesArr. It queries each id
' through QueryMarketPicture, whose reply ProcessMPReply decodes into the spread legs and
' Init.MWArr. DL_MWQuery reads that same Init.BaseSeriesArr, so it has to run after the
' market-picture step. Each query passes Me to DispatchMsg, sets Me.Tag to a Button placeholder
' and pumps events until Tag holds the reply byte array, so only one query can be in flight at a
' time.
Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Net.Sockets
Imports System
Imports System.Text
Imports System.Math


Partial Public Class frmDownload
	Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------------------------------
	Public Function DL_MarketPicture() As Boolean
		' The result is set to True and nothing resets it, so a caller cannot tell from the return
		' value whether any query failed.
		DL_MarketPicture = True

		' Each colour change is followed by Refresh, so the label repaints even while this method
		' keeps the UI thread busy. Yellow marks the step as running and GreenYellow with TickSign
		' marks it as done.
		Label10.Text = "Market Picture"
		lblAsset.Text = ""
		lblAsset.BackColor = System.Drawing.Color.WhiteSmoke
		lblAsset.Refresh()

		lblAsset.BackColor = System.Drawing.Color.Yellow
		lblAsset.Refresh()

		' ReDim to upper bound -1 leaves an empty array of Length 0, so the duplicate scans below
		' start with nothing to compare.
		ReDim Init.BaseSeriesArr(-1)

		' This first pass adds each near-leg id once. The second pass adds any far-leg id not yet
		' present. For spreads (A,B) and (B,C), the first pass gives [A,B] and the second adds
		' only C, giving [A,B,C].
		For tmpSpreadIdx As Integer = 0 To Init.SpreadSeriesArr.Length - 1

			Dim tmpSeriesFound As Boolean = False

			For tmpMWArrIdx As Integer = 0 To Init.BaseSeriesArr.Length - 1

				If Init.BaseSeriesArr(tmpMWArrIdx) = Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesId Then

					tmpSeriesFound = True
					Exit For
				End If
			Next

			If tmpSeriesFound = False Then

				' The new upper bound equals the old Length, so the array grows by exactly one
				' slot and the id goes into that last slot.
				ReDim Preserve Init.BaseSeriesArr(Init.BaseSeriesArr.Length)
				Init.BaseSeriesArr(Init.BaseSeriesArr.Length - 1) = Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesId
			End If
		Next

		For tmpSpreadIdx As Integer = 0 To Init.SpreadSeriesArr.Length - 1

			Dim tmpSeriesFound As Boolean = False

			For tmpMWArrIdx As Integer = 0 To Init.BaseSeriesArr.Length - 1

				If Init.BaseSeriesArr(tmpMWArrIdx) = Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesId Then

					tmpSeriesFound = True
					Exit For
				End If
			Next

			If tmpSeriesFound = False Then

				ReDim Preserve Init.BaseSeriesArr(Init.BaseSeriesArr.Length)
				Init.BaseSeriesArr(Init.BaseSeriesArr.Length - 1) = Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesId
			End If
		Next

		' Each distinct series is requested once, in list order, and each call blocks until its
		' reply arrives or the send fails.
		For TmpCnt = 0 To Init.BaseSeriesArr.Length - 1

			QueryMarketPicture(Init.BaseSeriesArr(TmpCnt))
		Next

		' Spread processing runs only after every leg's depth has been filled by the replies
		' above.
		For tmpSpreadIdx As Integer = 0 To Init.SpreadSeriesArr.Length - 1
			Call Utility.ProcessSpreadArr(tmpSpreadIdx)
		Next

		lblAsset.BackColor = System.Drawing.Color.GreenYellow
		lblAsset.Text = TickSign
		lblAsset.Refresh()

	End Function

	Public Function QueryMarketPicture(SeriesId As Integer) As Boolean
		QueryMarketPicture = True

		'Retrieve and Save Market Picture for Base Series
		Try

			Dim tmpSendArr() As Byte
			' The 1452 request carries only the series id: 4 bytes copied to the start of the
			' payload at cSendArrOffset.
			tmpSendArr = Utility.GetSendArr(1452)

			Dim tmpByte2Arr() As Byte
			tmpByte2Arr = Utility.GetInt2ByteArr(SeriesId)
			Array.Copy(tmpByte2Arr, 0, tmpSendArr, cSendArrOffset + 0, 4)

			' Me.Tag is set to a non-array placeholder before sending. The wait loop below ends
			' only once Tag has been replaced by an array.
			Me.Tag = New Button
			' The reply is expected under code 1552 and is delivered to this form (Me).
			Dim lngBytes As Integer = NIML_MsgBridge.DispatchMsg(tmpSendArr, 1452, 1552, Me, True, True)

			' If fewer bytes were sent than the buffer holds, the method neither waits nor updates
			' any data for this series.
			If lngBytes = tmpSendArr.Length Then

				While (Not (Me.Tag.GetType.IsArray))
					' DoEvents keeps the message pump running so the reply can be delivered into
					' Me.Tag while this loop spins. The loop has no other exit.
					Application.DoEvents()
				End While

				Dim tmpRepArr() As Byte = Me.Tag
				' Tag is cleared so the next query starts from a known state before it sets its
				' own placeholder.
				Me.Tag = Nothing

				Call ProcessMPReply(tmpRepArr, SeriesId)
			End If
		Catch ex As Exception
		End Try

	End Function

	''' <summary>
	''' Decodes five depth levels, each 20 bytes, starting at reply offset 188. For level n, bid
	''' price is at 188+20n, bid quantity at +4, offer price at +8 and offer quantity at +12. Level
	''' 4 starts at 268 and its last byte is 283, so the reply needs at least 284 bytes.
	''' </summary>
	Public Function ProcessMPReply(ReplyArr() As Byte, SeriesId As Integer) As Boolean
		ProcessMPReply = True

		' -1 means no spread uses this series. Each matching leg overwrites it, so the last match
		' in the spread list decides which Init.MWArr entry is updated.
		Dim MWBSeriesIdx As Integer = -1

		Dim tmpCnt As Integer
		Dim tmpRepArrIdx As Integer

		' One series can be the near leg of some spreads and the far leg of others, so both checks
		' run for every spread.
		For tmpSpreadIdx As Integer = 0 To Init.SpreadSeriesArr.Length - 1

			If Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesId = SeriesId Then

				MWBSeriesIdx = Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesIdx
				' The offset is reset for each matching leg, because every leg reads the same five
				' levels from the same reply.
				tmpRepArrIdx = 188

				For tmpCnt = 0 To 4
					Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesArr(tmpCnt).BidQty = GetNumber(ReplyArr, tmpRepArrIdx + 4, 4)
					' Spread-leg prices are divided by 100, e.g. a raw 12345 becomes 123.45. The
					' Init.MWArr copy below keeps the raw integer.
					Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesArr(tmpCnt).BidPrice = GetNumberBoth(ReplyArr, tmpRepArrIdx + 0, 4) / 100
					' The remaining quantities are zeroed on every refresh, so earlier values
					' never survive a new market picture.
					Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesArr(tmpCnt).RemBidQty = 0

					Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesArr(tmpCnt).OfferQty = GetNumber(ReplyArr, tmpRepArrIdx + 12, 4)
					Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesArr(tmpCnt).OfferPrice = GetNumberBoth(ReplyArr, tmpRepArrIdx + 8, 4) / 100
					Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesArr(tmpCnt).RemOfferQty = 0

					tmpRepArrIdx += 20
				Next
			End If

			If Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesId = SeriesId Then

				MWBSeriesIdx = Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesIdx
				tmpRepArrIdx = 188

				For tmpCnt = 0 To 4
					Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesArr(tmpCnt).BidQty = GetNumber(ReplyArr, tmpRepArrIdx + 4, 4)
					Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesArr(tmpCnt).BidPrice = GetNumberBoth(ReplyArr, tmpRepArrIdx + 0, 4) / 100
					Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesArr(tmpCnt).RemBidQty = 0

					Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesArr(tmpCnt).OfferQty = GetNumber(ReplyArr, tmpRepArrIdx + 12, 4)
					Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesArr(tmpCnt).OfferPrice = GetNumberBoth(ReplyArr, tmpRepArrIdx + 8, 4) / 100
					Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesArr(tmpCnt).RemOfferQty = 0

					tmpRepArrIdx += 20
				Next
			End If
		Next

		' Init.MWArr is written once per reply, with raw prices, and only when at least one spread
		' leg matched.
		If MWBSeriesIdx <> -1 Then

			tmpRepArrIdx = 188

			For tmpCnt = 0 To 4
				Init.MWArr(MWBSeriesIdx).BBOArr(tmpCnt).BuyQty = GetNumber(ReplyArr, tmpRepArrIdx + 4, 4)
				Init.MWArr(MWBSeriesIdx).BBOArr(tmpCnt).BuyPrice = GetNumberBoth(ReplyArr, tmpRepArrIdx + 0, 4)

				Init.MWArr(MWBSeriesIdx).BBOArr(tmpCnt).SellQty = GetNumber(ReplyArr, tmpRepArrIdx + 12, 4)
				Init.MWArr(MWBSeriesIdx).BBOArr(tmpCnt).SellPrice = GetNumberBoth(ReplyArr, tmpRepArrIdx + 8, 4)
				tmpRepArrIdx += 20
			Next
		End If

	End Function 'ProcessMPReply


	''' <summary>
	''' Runs the same steps as DL_MarketPicture, but sends each request through
	''' QueryMarketPicture_New and so decodes with ProcessMPReply_New. Like DL_MarketPicture, it
	''' must run before DL_MWQuery.
	''' </summary>
	Public Function DL_MarketPicture_New() As Boolean
		DL_MarketPicture_New = True

		Label10.Text = "Market Picture"
		lblAsset.Text = ""
		lblAsset.BackColor = System.Drawing.Color.WhiteSmoke
		lblAsset.Refresh()

		lblAsset.BackColor = System.Drawing.Color.Yellow
		lblAsset.Refresh()

		ReDim Init.BaseSeriesArr(-1)

		For tmpSpreadIdx As Integer = 0 To Init.SpreadSeriesArr.Length - 1

			Dim tmpSeriesFound As Boolean = False

			For tmpMWArrIdx As Integer = 0 To Init.BaseSeriesArr.Length - 1

				If Init.BaseSeriesArr(tmpMWArrIdx) = Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesId Then

					tmpSeriesFound = True
					Exit For
				End If
			Next

			If tmpSeriesFound = False Then

				ReDim Preserve Init.BaseSeriesArr(Init.BaseSeriesArr.Length)
				Init.BaseSeriesArr(Init.BaseSeriesArr.Length - 1) = Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesId
			End If
		Next

		For tmpSpreadIdx As Integer = 0 To Init.SpreadSeriesArr.Length - 1

			Dim tmpSeriesFound As Boolean = False

			For tmpMWArrIdx As Integer = 0 To Init.BaseSeriesArr.Length - 1

				If Init.BaseSeriesArr(tmpMWArrIdx) = Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesId Then

					tmpSeriesFound = True
					Exit For
				End If
			Next

			If tmpSeriesFound = False Then

				ReDim Preserve Init.BaseSeriesArr(Init.BaseSeriesArr.Length)
				Init.BaseSeriesArr(Init.BaseSeriesArr.Length - 1) = Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesId
			End If
		Next

		For TmpCnt = 0 To Init.BaseSeriesArr.Length - 1

			QueryMarketPicture_New(Init.BaseSeriesArr(TmpCnt))
		Next

		For tmpSpreadIdx As Integer = 0 To Init.SpreadSeriesArr.Length - 1
			Call Utility.ProcessSpreadArr(tmpSpreadIdx)
		Next

		lblAsset.BackColor = System.Drawing.Color.GreenYellow
		lblAsset.Text = TickSign
		lblAsset.Refresh()

	End Function

	''' <summary>
	''' Sends the same 1452 request and waits on Me.Tag in the same way as QueryMarketPicture, then
	''' hands the reply to ProcessMPReply_New. Exceptions are dropped and the result is always True.
	''' </summary>
	Public Function QueryMarketPicture_New(SeriesId As Integer) As Boolean
		QueryMarketPicture_New = True

		'Retrieve and Save Market Picture for Base Series
		Try

			Dim tmpSendArr() As Byte
			tmpSendArr = Utility.GetSendArr(1452)

			Dim tmpByte2Arr() As Byte
			tmpByte2Arr = Utility.GetInt2ByteArr(SeriesId)
			Array.Copy(tmpByte2Arr, 0, tmpSendArr, cSendArrOffset + 0, 4)

			Me.Tag = New Button
			Dim lngBytes As Integer = NIML_MsgBridge.DispatchMsg(tmpSendArr, 1452, 1552, Me, True, True)

			If lngBytes = tmpSendArr.Length Then

				While (Not (Me.Tag.GetType.IsArray))
					Application.DoEvents()
				End While

				Dim tmpRepArr() As Byte = Me.Tag
				Me.Tag = Nothing

				Call ProcessMPReply_New(tmpRepArr, SeriesId)
			End If
		Catch ex As Exception
		End Try

	End Function

	''' <summary>
	''' Decodes the reply with the same layout as ProcessMPReply: five 20-byte levels from offset
	''' 188, with spread-leg prices divided by 100 and Init.MWArr prices kept raw.
	''' </summary>
	Public Function ProcessMPReply_New(ReplyArr() As Byte, SeriesId As Integer) As Boolean
		ProcessMPReply_New = True

		Dim MWBSeriesIdx As Integer = -1

		Dim tmpCnt As Integer
		Dim tmpRepArrIdx As Integer

		For tmpSpreadIdx As Integer = 0 To Init.SpreadSeriesArr.Length - 1

			If Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesId = SeriesId Then

				MWBSeriesIdx = Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesIdx
				tmpRepArrIdx = 188

				For tmpCnt = 0 To 4
					Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesArr(tmpCnt).BidQty = GetNumber(ReplyArr, tmpRepArrIdx + 4, 4)
					Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesArr(tmpCnt).BidPrice = GetNumberBoth(ReplyArr, tmpRepArrIdx + 0, 4) / 100
					Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesArr(tmpCnt).RemBidQty = 0

					Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesArr(tmpCnt).OfferQty = GetNumber(ReplyArr, tmpRepArrIdx + 12, 4)
					Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesArr(tmpCnt).OfferPrice = GetNumberBoth(ReplyArr, tmpRepArrIdx + 8, 4) / 100
					Init.SpreadSeriesArr(tmpSpreadIdx).NrMthSeriesArr(tmpCnt).RemOfferQty = 0

					tmpRepArrIdx += 20
				Next
			End If

			If Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesId = SeriesId Then

				MWBSeriesIdx = Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesIdx
				tmpRepArrIdx = 188

				For tmpCnt = 0 To 4
					Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesArr(tmpCnt).BidQty = GetNumber(ReplyArr, tmpRepArrIdx + 4, 4)
					Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesArr(tmpCnt).BidPrice = GetNumberBoth(ReplyArr, tmpRepArrIdx + 0, 4) / 100
					Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesArr(tmpCnt).RemBidQty = 0

					Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesArr(tmpCnt).OfferQty = GetNumber(ReplyArr, tmpRepArrIdx + 12, 4)
					Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesArr(tmpCnt).OfferPrice = GetNumberBoth(ReplyArr, tmpRepArrIdx + 8, 4) / 100
					Init.SpreadSeriesArr(tmpSpreadIdx).FrMthSeriesArr(tmpCnt).RemOfferQty = 0

					tmpRepArrIdx += 20
				Next
			End If
		Next

		If MWBSeriesIdx <> -1 Then

			tmpRepArrIdx = 188

			For tmpCnt = 0 To 4
				Init.MWArr(MWBSeriesIdx).BBOArr(tmpCnt).BuyQty = GetNumber(ReplyArr, tmpRepArrIdx + 4, 4)
				Init.MWArr(MWBSeriesIdx).BBOArr(tmpCnt).BuyPrice = GetNumberBoth(ReplyArr, tmpRepArrIdx + 0, 4)

				Init.MWArr(MWBSeriesIdx).BBOArr(tmpCnt).SellQty = GetNumber(ReplyArr, tmpRepArrIdx + 12, 4)
				Init.MWArr(MWBSeriesIdx).BBOArr(tmpCnt).SellPrice = GetNumberBoth(ReplyArr, tmpRepArrIdx + 8, 4)
				tmpRepArrIdx += 20
			Next
		End If

	End Function 'ProcessMPReply_New


	''' <summary>
	''' Sends one price-band query per id in Init.BaseSeriesArr, which DL_MarketPicture or
	''' DL_MarketPicture_New must have filled. If that array is still empty, the loop does nothing
	''' and the label still ends with TickSign.
	''' </summary>
	Public Function DL_MWQuery() As Boolean
		DL_MWQuery = True
		Label10.Text = "Priceband Information "
		lblAsset.Text = ""
		lblAsset.BackColor = System.Drawing.Color.WhiteSmoke
		lblAsset.Refresh()

		lblAsset.BackColor = System.Drawing.Color.Yellow
		lblAsset.Refresh()

		Dim TmpSeriesIdArr() As Integer

		For intCtr = 0 To Init.BaseSeriesArr.Length - 1
			' Only the first element carries the series id. MWQuery reads element 0 alone, so the
			' five trailing zeros never reach the request.
			TmpSeriesIdArr = New Integer() {Init.BaseSeriesArr(intCtr), 0, 0, 0, 0, 0}
			MWQuery(TmpSeriesIdArr)
		Next

		lblAsset.BackColor = System.Drawing.Color.GreenYellow
		lblAsset.Text = TickSign

		lblAsset.Refresh()

	End Function

    ''' <summary>
    ''' Registers a UMS route for type 7505 for the duration of the query and removes it at the end.
    ''' Removal happens after the Try block, so it runs even when the send or decoding throws.
    ''' </summary>
    Public Function MWQuery(ByVal tmpSeriesId() As Integer) As Boolean
        MWQuery = True
        Dim tmpPriceTypeId As Integer = 1

		UMSRouteObj = New UMSRoute
		' CurrReq records 1553 as the reply code this form is currently waiting for.
		CurrReq = 1553
		UMSRouteObj.RegisterUMSType(7505)
		NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

		Dim tmpSendArr() As Byte
        Dim tmpByte2Arr() As Byte
        Dim tmpRcvArr() As Byte

        Try
			tmpSendArr = Utility.GetSendArr(1453)

			tmpByte2Arr = Utility.GetInt2ByteArr(tmpPriceTypeId)
			' GetInt2ByteArr yields four bytes. Only bytes 2 and 3 are copied, filling the
			' two-byte price-type field at payload offset 0. The serial number below is placed the
			' same way at offset 2.
			Array.Copy(tmpByte2Arr, 2, tmpSendArr, cSendArrOffset + 0, 2)

			tmpByte2Arr = Utility.GetInt2ByteArr(Init.cSrNo)
			Array.Copy(tmpByte2Arr, 2, tmpSendArr, cSendArrOffset + 2, 2)

			Dim tmpByte4Arr() As Byte
			' The six four-byte fields at payload offsets 4 through 24 each receive
			' tmpSeriesId(0).
			tmpByte4Arr = Utility.GetInt2ByteArr(tmpSeriesId(0))
			Array.Copy(tmpByte4Arr, 0, tmpSendArr, cSendArrOffset + 4, 4)

			tmpByte4Arr = Utility.GetInt2ByteArr(tmpSeriesId(0))
			Array.Copy(tmpByte4Arr, 0, tmpSendArr, cSendArrOffset + 8, 4)

			tmpByte4Arr = Utility.GetInt2ByteArr(tmpSeriesId(0))
			Array.Copy(tmpByte4Arr, 0, tmpSendArr, cSendArrOffset + 12, 4)

			tmpByte4Arr = Utility.GetInt2ByteArr(tmpSeriesId(0))
			Array.Copy(tmpByte4Arr, 0, tmpSendArr, cSendArrOffset + 16, 4)

			tmpByte4Arr = Utility.GetInt2ByteArr(tmpSeriesId(0))
			Array.Copy(tmpByte4Arr, 0, tmpSendArr, cSendArrOffset + 20, 4)

			tmpByte4Arr = Utility.GetInt2ByteArr(tmpSeriesId(0))
			Array.Copy(tmpByte4Arr, 0, tmpSendArr, cSendArrOffset + 24, 4)

			Me.Tag = New Button
			' SocketRcvArr is emptied before the send. After the reply it is read back into
			' tmpRcvArr, but only after MWReply has already used the Tag reply.
			ReDim SocketRcvArr(-1)
			'sends mbq , and get the reply using event
			Dim lngBytes As Integer = NIML_MsgBridge.DispatchMsg(tmpSendArr, 1453, 1553, Me, False, True) 'Send the Query !

			If lngBytes = tmpSendArr.Length Then

				While (Not (Me.Tag.GetType.IsArray))
					Application.DoEvents()
				End While

				tmpRcvArr = Me.Tag
				Me.Tag = Nothing
				' The 1553 message node is removed here once a reply arrives, and again after the
				' If block, so it is also removed when the send was short.
				NIML_MsgBridge.RemoveMsgNode(1553)

				Call MWReply(tmpRcvArr, tmpSeriesId)

			End If

			tmpRcvArr = SocketRcvArr

			NIML_MsgBridge.RemoveMsgNode(1553)

		Catch ex As Exception
		End Try

		NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
	End Function
    ''' <summary>
    ''' Reads one record from the reply: the series id at offset 72 and the price band at offset 148
    ''' (72+76), divided by 100, so a raw 550 becomes 5.50. The band is written to every spread
    ''' whose near or far leg matches the series, which can be several spreads or none.
    ''' </summary>
    Public Function MWReply(ByVal ReplyArr() As Byte, ByVal tmpSeriesId() As Integer) As Boolean
        MWReply = True

        Dim tmpRepArrIdx As Integer = 0

        Dim tmpPband As Decimal, tmpDisSer As Integer

        tmpPband = 0.0 : tmpDisSer = 0

        tmpDisSer = GetNumber(ReplyArr, tmpRepArrIdx + 72 + 0, 4)
        tmpPband = GetNumber(ReplyArr, tmpRepArrIdx + 72 + 76, 4) / 100

        For i As Integer = 0 To Init.SpreadSeriesArr.Length - 1
            If Init.SpreadSeriesArr(i).NrMthSeriesId = tmpDisSer Then
                Init.SpreadSeriesArr(i).NrMthSeriesPriceband = tmpPband
            End If
        Next

        For i As Integer = 0 To Init.SpreadSeriesArr.Length - 1
            If Init.SpreadSeriesArr(i).FrMthSeriesId = tmpDisSer Then
                Init.SpreadSeriesArr(i).FrMthSeriesPriceband = tmpPband
            End If
        Next

    End Function

    ''' <summary>
    ''' Requests instrument trades with code 1415, expects replies under 1515 and writes the result
    ''' to the trades file. This uses the same UMS route registration and Me.Tag handoff as MWQuery,
    ''' but gathers several reply blocks.
    ''' </summary>
    Private Sub DL_InstTradesCM()
        Dim tmpSendArr() As Byte
        Dim tmpRcvArr() As Byte
        Dim tmpTradeArr() As Byte = New Byte() {} 'Init to Zero len
        Dim lngBytes As Integer

        UMSRouteObj = New UMSRoute
        CurrReq = 1515
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        lblTrades.BackColor = System.Drawing.Color.Yellow

        lblTrades.Refresh()
        tmpSendArr = Utility.GetSendArr(1415)

        Me.Tag = New Button

        ReDim SocketRcvArr(-1)
        'sends mbq , and get the reply using event
        lngBytes = NIML_MsgBridge.DispatchMsg(tmpSendArr, 1415, 1515, Me, False, True) 'Send the Query !

        If lngBytes = tmpSendArr.Length Then

            Dim blnHasData As Boolean

            Call Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Get Inst. Trades Query Sent, Waiting for Reply !")

            ' ExitFlag is cleared here and nothing in this method sets it again, so the loop runs
            ' until other code sets it.
            ExitFlag = False

            Dim FirstBlock As Boolean = False

            While ExitFlag = False
                If Me.Tag.GetType.IsArray Then

                    tmpRcvArr = Me.Tag
                    ' Tag is put back to a placeholder immediately, so the next block can be
                    ' detected as a new array.
                    Me.Tag = New Button
                    If FirstBlock = False Then
                        ' The first block sizes the buffer to its own length. Each later block
                        ' grows the buffer by its length and is copied to the tail. For example,
                        ' blocks of 300 and 200 bytes give a 500-byte buffer with the second block
                        ' at offset 300.
                        ReDim Preserve tmpTradeArr(tmpRcvArr.GetLength(0) - 1)
                        Array.Copy(tmpRcvArr, 0, tmpTradeArr, 0, tmpRcvArr.GetLength(0))
                    Else
                        ReDim Preserve tmpTradeArr(tmpTradeArr.GetLength(0) + tmpRcvArr.GetLength(0) - 1)

                        Array.Copy(tmpRcvArr, 0, tmpTradeArr, tmpTradeArr.GetLength(0) - tmpRcvArr.GetLength(0), tmpRcvArr.GetLength(0))
                    End If
                    FirstBlock = True
                End If
                Application.DoEvents()
            End While

            ' The data that is checked and saved comes from SocketRcvArr, which was emptied before
            ' the send, not from the blocks gathered in the loop above.
            tmpTradeArr = SocketRcvArr

            blnHasData = IIf(tmpTradeArr.Length = 0, False, True)

            NIML_MsgBridge.RemoveMsgNode(1515)
            If blnHasData Then
                ' The status update reads the reply itself. Only a success status leads to saving
                ' the received data; any other status turns the label red and saves an empty array
                ' instead.
                If Utility.UpdateFBStatus(lblReplyImage, lblReplyText, tmpTradeArr) = Init.eFBStatus.eFBStatus_Success Then

                    If blnHasData Then
                        saveInstTradesCM(tmpTradeArr)
                    End If

                    lblTrades.BackColor = System.Drawing.Color.GreenYellow
                    lblTrades.Text = TickSign

                    lblTrades.Refresh()
                Else
                    lblTrades.BackColor = System.Drawing.Color.Red

                    lblTrades.Refresh()

                    tmpTradeArr = New Byte() {}

                    saveInstTradesCM(tmpTradeArr)
                End If

            Else

                ' An empty reply counts as success: the label shows TickSign and an empty array is
                ' passed on for saving.
                lblTrades.BackColor = System.Drawing.Color.GreenYellow
                lblTrades.Text = TickSign

                lblTrades.Refresh()

                tmpTradeArr = New Byte() {}

                saveInstTradesCM(tmpTradeArr)

            End If
        Else 'Failed to SendMsg
            lblTrades.BackColor = System.Drawing.Color.Red
            lblTrades.Refresh()
            Call Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If

        ' The route is removed on every path, including a failed send.
        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)

    End Sub

    ''' <summary>
    ''' Turns trade records into pipe-separated lines and overwrites the trades file under
    ''' Init.PathStr. The row count is read at offset 68 and records start at 72. Each record is 84
    ''' bytes: six 4-byte numbers, three 1-byte flags, a 16-byte string, three 7-byte strings, an
    ''' 8-byte time and a 12-byte trimmed string at record offset 72.
    ''' </summary>
    Private Sub saveInstTradesCM(ByRef ReplyArr() As Byte)

        Dim tmpRecCnt As Integer
        Dim tmpRepArrIdx As Integer
        Dim tmpLine As String = ""
        Dim intNoOfRows As Integer = Utility.GetDLRows(ReplyArr, 68)
        tmpRepArrIdx = 72

        For tmpRecCnt = 1 To intNoOfRows

            tmpLine &= GetNumber(ReplyArr, tmpRepArrIdx + 0, 4).ToString() & "|"
            tmpLine &= GetNumber(ReplyArr, tmpRepArrIdx + 4, 4).ToString() & "|"
            tmpLine &= GetNumber(ReplyArr, tmpRepArrIdx + 8, 4).ToString() & "|"
            tmpLine &= GetNumberBoth(ReplyArr, tmpRepArrIdx + 12, 4).ToString() & "|"
            tmpLine &= GetNumber(ReplyArr, tmpRepArrIdx + 16, 4).ToString() & "|"
            tmpLine &= GetNumber(ReplyArr, tmpRepArrIdx + 20, 4).ToString() & "|"
            tmpLine &= GetTrimmedStr(Encoding.UTF8.GetString(ReplyArr, tmpRepArrIdx + 24, 1)) & "|"
            tmpLine &= GetTrimmedStr(Encoding.UTF8.GetString(ReplyArr, tmpRepArrIdx + 25, 1)) & "|"
            tmpLine &= GetTrimmedStr(Encoding.UTF8.GetString(ReplyArr, tmpRepArrIdx + 26, 1)) & "|"
            tmpLine &= GetZTString(Encoding.UTF8.GetString(ReplyArr, tmpRepArrIdx + 27, 16)) & "|"
            tmpLine &= GetZTString(Encoding.UTF8.GetString(ReplyArr, tmpRepArrIdx + 43, 7)) & "|"
            tmpLine &= GetZTString(Encoding.UTF8.GetString(ReplyArr, tmpRepArrIdx + 50, 7)) & "|"
            tmpLine &= GetZTString(Encoding.UTF8.GetString(ReplyArr, tmpRepArrIdx + 57, 7)) & "|"
            ' The 8 bytes at record offset 64 are formatted by GetTimeStr. The last field has no
            ' trailing separator, so each line ends with the 12-byte string and then CRLF.
            tmpLine += (GetTimeStr(Encoding.UTF8.GetString(ReplyArr, tmpRepArrIdx + 64, 8), False) + "|")
            tmpLine &= GetTrimmedStr(Encoding.UTF8.GetString(ReplyArr, tmpRepArrIdx + 72, 12))

            tmpLine &=
             vbCrLf
            tmpRepArrIdx += 12 + 72
            ' Replies carry five records per packet. After every fifth record, the index jumps to
            ' the next packet's first record, e.g. after record 5 it becomes Init.RepPacketSize +
            ' 72, and after record 10 it becomes 2 × Init.RepPacketSize + 72.
            If tmpRecCnt Mod 5 = 0 Then
                tmpRepArrIdx = CInt(((tmpRecCnt / 5) * Init.RepPacketSize) + 72)
            End If

        Next

        ' Passing False overwrites the file, so each download replaces the previous trades. Zero
        ' rows write an empty file.
        My.Computer.FileSystem.WriteAllText(Init.PathStr & "\" & Init.InstTradeCMFileName, tmpLine, False)

    End Sub
	''' <summary>
	''' Applies the clsCustColor scheme to the form. Plain captions use the Label pair, download
	''' status labels use the Label_Download pair, and btnContinue and lblReplyText use their own
	''' pairs. Always returns True.
	''' </summary>
	Public Function SetColor() As Boolean

		Panel1.BackColor = clsCustColor.ActionHeaderBar_BackColor

		Label28.ForeColor = clsCustColor.Label_ForeColor
		Label28.BackColor = clsCustColor.Label_BackColor

		lblMOD.ForeColor = clsCustColor.Label_Download_ForeColor
		lblMOD.BackColor = clsCustColor.Label_Download_BackColor

		PictureBox1.BackColor = clsCustColor.Download_PictureBox_BackColor

		lblHDFG.ForeColor = clsCustColor.Label_ForeColor
		lblHDFG.BackColor = clsCustColor.Label_BackColor

		Label1.ForeColor = clsCustColor.Label_ForeColor
		Label1.BackColor = clsCustColor.Label_BackColor

		Label2.ForeColor = clsCustColor.Label_ForeColor
		Label2.BackColor = clsCustColor.Label_BackColor

		Label8.ForeColor = clsCustColor.Label_ForeColor
		Label8.BackColor = clsCustColor.Label_BackColor

		Label7.ForeColor = clsCustColor.Label_ForeColor
		Label7.BackColor = clsCustColor.Label_BackColor

		Label6.ForeColor = clsCustColor.Label_ForeColor
		Label6.BackColor = clsCustColor.Label_BackColor

		Label3.ForeColor = clsCustColor.Label_ForeColor
		Label3.BackColor = clsCustColor.Label_BackColor

		Label5.ForeColor = clsCustColor.Label_ForeColor
		Label5.BackColor = clsCustColor.Label_BackColor

		Label11.ForeColor = clsCustColor.Label_ForeColor
		Label11.BackColor = clsCustColor.Label_BackColor

		Label9.ForeColor = clsCustColor.Label_ForeColor
		Label9.BackColor = clsCustColor.Label_BackColor

		Label15.ForeColor = clsCustColor.Label_ForeColor
		Label15.BackColor = clsCustColor.Label_BackColor

		Label16.ForeColor = clsCustColor.Label_ForeColor
		Label16.BackColor = clsCustColor.Label_BackColor

		Label4.ForeColor = clsCustColor.Label_ForeColor
		Label4.BackColor = clsCustColor.Label_BackColor

		Label12.ForeColor = clsCustColor.Label_ForeColor
		Label12.BackColor = clsCustColor.Label_BackColor

		Label10.ForeColor = clsCustColor.Label_ForeColor
		Label10.BackColor = clsCustColor.Label_BackColor

		lblPendOrd.ForeColor = clsCustColor.Label_Download_ForeColor
		lblPendOrd.BackColor = clsCustColor.Label_Download_BackColor

		lblPendInstOrd.ForeColor = clsCustColor.Label_Download_ForeColor
		lblPendInstOrd.BackColor = clsCustColor.Label_Download_BackColor

		lblPendSLOrd.ForeColor = clsCustColor.Label_Download_ForeColor
		lblPendSLOrd.BackColor = clsCustColor.Label_Download_BackColor

		lblRetOrd1.ForeColor = clsCustColor.Label_Download_ForeColor
		lblRetOrd1.BackColor = clsCustColor.Label_Download_BackColor

		lblRetInstOrd.ForeColor = clsCustColor.Label_Download_ForeColor
		lblRetInstOrd.BackColor = clsCustColor.Label_Download_BackColor

		lblRetSLOrd.ForeColor = clsCustColor.Label_Download_ForeColor
		lblRetSLOrd.BackColor = clsCustColor.Label_Download_BackColor

		lblTrades.ForeColor = clsCustColor.Label_Download_ForeColor
		lblTrades.BackColor = clsCustColor.Label_Download_BackColor

		lblErrRect.ForeColor = clsCustColor.Label_Download_ForeColor
		lblErrRect.BackColor = clsCustColor.Label_Download_BackColor

		lblAdminSett.ForeColor = clsCustColor.Label_Download_ForeColor
		lblAdminSett.BackColor = clsCustColor.Label_Download_BackColor

		lblNews.ForeColor = clsCustColor.Label_Download_ForeColor
		lblNews.BackColor = clsCustColor.Label_Download_BackColor

		lblGroups.ForeColor = clsCustColor.Label_Download_ForeColor
		lblGroups.BackColor = clsCustColor.Label_Download_BackColor

		lblBBO.ForeColor = clsCustColor.Label_Download_ForeColor
		lblBBO.BackColor = clsCustColor.Label_Download_BackColor

		lblSSD.ForeColor = clsCustColor.Label_Download_ForeColor
		lblSSD.BackColor = clsCustColor.Label_Download_BackColor

		lblSpot.ForeColor = clsCustColor.Label_Download_ForeColor
		lblSpot.BackColor = clsCustColor.Label_Download_BackColor

		lblAsset.ForeColor = clsCustColor.Label_Download_ForeColor
		lblAsset.BackColor = clsCustColor.Label_Download_BackColor

		'******************************************************************
		'Action Buttons 
		'******************************************************************
		btnContinue.ForeColor = clsCustColor.DownloadButton_ForeColor
		btnContinue.BackColor = clsCustColor.DownloadButton_BackColor

		lblReplyText.ForeColor = clsCustColor.ReplyText_ForeColor
		lblReplyText.BackColor = clsCustColor.ReplyText_BackColor

		Return True

	End Function 'SetColor

End Class
