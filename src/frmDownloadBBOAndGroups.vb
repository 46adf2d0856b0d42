' Downloads BBO and market-depth data and group definitions from the host, then stores them: BBO
' replies update the matching entries of Init.MWArr, and group replies are written to a text file.
' Each DL_ method registers a UMSRoute for type 7505, builds a query and dispatches it through
' Init.NIML_MsgBridge with this form as the reply target. It then pumps the message loop until
' ExitFlag is set, while reply chunks arrive in Me.Tag. Afterwards it parses Init.SocketRcvArr
' with the matching save method, which splits the reply into fixed-size records and hands each one
' to an Update method keyed by series ID. The DL_ methods share UMSRouteObj, CurrReq, ExitFlag,
' Me.Tag and Init.SocketRcvArr, so one must finish before another starts.
Imports System.Text
Imports System.Threading
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports System.Net.Sockets

Partial Public Class frmDownload
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends query 1460 and waits for reply 1560, with CurrReq holding the reply code while it
    ''' waits. On every path Label16 is restored at the end and the route added here is removed from
    ''' the register.
    ''' </summary>
    Private Sub DL_BBO()
        'Purpose : Send Download BBO Query to Host 

        Dim ReplyArr(), tmpArr() As Byte
        Dim RetCode As Integer

        ReplyArr = New Byte() {}

        ' A fresh route is created on each call and registered for type 7505; the same object is
        ' removed from the register at the end of the method.
        UMSRouteObj = New UMSRoute
        CurrReq = 1560

        UMSRouteObj.RegisterUMSType(7505)
        Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        Label16.ForeColor = Color.Gold
        lblBBO.BackColor = Color.Yellow
        lblBBO.Refresh()
        ' Get the Query Message for Get BBO
        tmpArr = GetSendArr(1460)
        ' The wait loop treats Tag turning into a Byte array as a newly arrived reply chunk, so a
        ' Button is stored here as the "nothing yet" value and is stored again after each chunk is
        ' taken.
        Me.Tag = New Button()
        ' SocketRcvArr is cleared before dispatch, so the bytes read from it after the loop belong
        ' only to this request.
        Init.SocketRcvArr = New Byte() {}

        ' Only a return value equal to the query length counts as a complete send and enters the
        ' wait loop; any other value takes the transmission-error branch.
        RetCode = Init.NIML_MsgBridge.DispatchMsg(tmpArr, 1460, 1560, Me, False, True)
        If RetCode = tmpArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get BBO Query Sent, Waiting for Reply !")
            ExitFlag = False
            Dim FirstPass As Boolean = False
            BBOTimer.Start()
            ' The loop ends in one of two ways: the joined chunks total exactly 72 bytes, the
            ' offset where saveBBO starts reading records, or ExitFlag is set outside this method
            ' during DoEvents. The timer is stopped while a chunk is handled and restarted
            ' afterwards.
            While ExitFlag = False
                If Me.Tag.GetType().IsArray = True Then
                    BBOTimer.Stop()
                    tmpArr = CType(Me.Tag, Byte())
                    Me.Tag = New Button()
                    If FirstPass = False Then
                        ReDim Preserve ReplyArr(tmpArr.GetLength(0) - 1)
                        Array.Copy(tmpArr, 0, ReplyArr, 0, tmpArr.GetLength(0))
                    Else
                        ' Appends the chunk. For example, with 72 bytes already held and a
                        ' 100-byte chunk, the array grows to 172 bytes and the chunk is copied in
                        ' at 172 - 100 = 72.
                        ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + tmpArr.GetLength(0) - 1)
                        Array.Copy(tmpArr, 0, ReplyArr, ReplyArr.GetLength(0) - tmpArr.GetLength(0), tmpArr.GetLength(0))
                    End If
                    FirstPass = True
                    If ReplyArr.GetLength(0) = 72 Then
                        ExitFlag = True
                    End If
                    BBOTimer.Start()
                End If
                ' DoEvents lets other handlers run so that Tag and ExitFlag can change; without it
                ' this loop would never see a reply.
                Application.DoEvents()
            End While
            BBOTimer.Stop()
            ' The bytes that get parsed come from Init.SocketRcvArr, not from the chunks joined
            ' above. From here on, FirstPass means that this array is non-empty.
            ReplyArr = Init.SocketRcvArr
            FirstPass = IIf(ReplyArr.Length = 0, False, True)
            ' Removes the pending message node for the reply code before the reply is parsed.
            Init.NIML_MsgBridge.RemoveMsgNode(1560)

            If FirstPass = True Then
                ' UpdateFBStatus checks the reply and shows its status; only a success result
                ' passes the real records to saveBBO.
                If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = eFBStatus.eFBStatus_Success Then
                    If FirstPass Then
                        saveBBO(ReplyArr)
                    End If
                    lblBBO.BackColor = Color.GreenYellow
                    lblBBO.Text = TickSign
                    lblBBO.Refresh()
                Else
                    lblBBO.BackColor = Color.Red
                    lblBBO.Refresh()
                    ' On failure, and on an empty reply below, saveBBO still runs, but with the
                    ' zero-length array that ReDim (-1) produces.
                    ReDim ReplyArr(-1)
                    saveBBO(ReplyArr)
                End If
            Else
                ' An empty reply is shown as completed with a tick, not as an error.
                lblBBO.BackColor = Color.GreenYellow
                lblBBO.Text = TickSign
                lblBBO.Refresh()
                ReDim ReplyArr(-1)
                saveBBO(ReplyArr)
            End If
        Else
            lblBBO.BackColor = Color.Red
            lblBBO.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText,
                                         eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If
        Label16.ForeColor = Color.WhiteSmoke
        Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' The record count comes from GetDLRows at offset 68 of the reply. Records are 100 bytes, four
    ''' per host packet, and each packet starts with a 72-byte header. After every fourth record the
    ''' pointer jumps to the next packet instead of running on.
    ''' </summary>
    Private Sub saveBBO(ByRef ReplyArr() As Byte)
        'Purpose : catch reply for BBO Query

        Dim i, RepCount As Integer
        Dim FieldStr, tmpstr As String
        Dim ColArr As DataColumn = New DataColumn

        Dim BBODetArr(99) As Byte
        RepCount = GetDLRows(ReplyArr, 68)
        Dim RepPntr As Integer = 72

        FieldStr = ""
        'Read each Entry
        For i = 1 To RepCount
            ' Each 100-byte record is copied into the reused 100-byte buffer before
            ' UpdateDynamicBBO reads it.
            Array.Copy(ReplyArr, RepPntr, BBODetArr, 0, 100)
            UpdateDynamicBBO(BBODetArr)
            RepPntr += 100
            ' Example: records 1 to 4 sit at 72, 172, 272 and 372. After i = 4 the pointer becomes
            ' RepPacketSize + 72, the first record of the second packet; i / 4 is exact here
            ' because i Mod 4 = 0.
            If i Mod 4 = 0 Then
                RepPntr = CInt((i / 4) * (Init.RepPacketSize) + 72)
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Copies one 100-byte record into the Init.MWArr entry for its series. A record whose series
    ''' ID gets a negative result from FindSeriesId is ignored. The numeric fields are 4-byte values
    ''' at fixed offsets from 0 to 63.
    ''' </summary>
    Private Sub UpdateDynamicBBO(ByRef BBODetArr() As Byte)
        Dim SeriesID As Integer
        Dim CtrWin As Integer

        SeriesID = GetNumber(BBODetArr, 0, 4)
        CtrWin = FindSeriesId(SeriesID)
        If CtrWin >= 0 Then
            Init.MWArr(CtrWin).LastTradePrice = GetNumber(BBODetArr, 4, 4)
            Init.MWArr(CtrWin).LastTradeQty = GetNumber(BBODetArr, 8, 4)
            Init.MWArr(CtrWin).HighPrice = GetNumber(BBODetArr, 12, 4)
            Init.MWArr(CtrWin).LowPrice = GetNumber(BBODetArr, 16, 4)
            Init.MWArr(CtrWin).OpenPrice = GetNumber(BBODetArr, 20, 4)
            Init.MWArr(CtrWin).ClosePrice = GetNumber(BBODetArr, 24, 4)
            Init.MWArr(CtrWin).SeriesOpenPrice = GetNumber(BBODetArr, 28, 4)
            Init.MWArr(CtrWin).BuyPrice = GetNumberBoth(BBODetArr, 32, 4)
            Init.MWArr(CtrWin).BuyQty = GetNumber(BBODetArr, 36, 4)
            Init.MWArr(CtrWin).SellPrice = GetNumber(BBODetArr, 40, 4)
            Init.MWArr(CtrWin).SellQty = GetNumber(BBODetArr, 44, 4)
            Init.MWArr(CtrWin).NoOfTrades = GetNumber(BBODetArr, 48, 4)
            Init.MWArr(CtrWin).TotVol = GetNumber(BBODetArr, 52, 4)
            ' Total value arrives in two parts: the number at 56 plus the number at 60 times
            ' 10,000,000, with the L suffix making the product Long. Example: 1234 and 5 give
            ' 50,001,234.
            Init.MWArr(CtrWin).TotValue = GetNumber(BBODetArr, 56, 4) +
                GetNumber(BBODetArr, 60, 4) * 10000000L
            ' Bytes 65 and 66 are flags; a trimmed "Y" becomes "#", and anything else becomes an
            ' empty string.
            Init.MWArr(CtrWin).BuyInd = IIf(Utility.GetTrimmedStr((UTF8Encoding.UTF8.GetString(BBODetArr, 65, 1))) = "Y", "#", "")
            Init.MWArr(CtrWin).SellInd = IIf(Utility.GetTrimmedStr((UTF8Encoding.UTF8.GetString(BBODetArr, 66, 1))) = "Y", "#", "")
            ' Open interest is stored as text, 10 bytes at 80 and 10 bytes at 90, passed through
            ' GetZTString and converted with Val, which yields 0 for text that does not start with
            ' a number.
            Init.MWArr(CtrWin).PrevOpenInt = Val(Utility.GetZTString(UTF8Encoding.UTF8.GetString(BBODetArr, 80, 10)))
            Init.MWArr(CtrWin).OpenInt = Val(Utility.GetZTString(UTF8Encoding.UTF8.GetString(BBODetArr, 90, 10)))
        End If
    End Sub

    ''' <summary>
    ''' Runs the same request, wait and parse sequence as DL_BBO, for query 3096 and reply 3596, but
    ''' builds the query with GetSendArr_New and adds ContractId. This wait loop has no 72-byte exit
    ''' and no timer, so it ends only when ExitFlag is set outside this method.
    ''' </summary>
    Private Sub DL_MktBBO_L2Feed(ByVal ContractId As Integer, ByVal ContractName As String)
        'Purpose : Send Download Market BBO Query to Host 

        Dim ReplyArr(), tmpArr() As Byte
        Dim RetCode As Integer


        ReplyArr = New Byte() {}

        UMSRouteObj = New UMSRoute
        CurrReq = 3596

        UMSRouteObj.RegisterUMSType(7505)
        Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        Label16.ForeColor = Color.Gold
        lblBBO.BackColor = Color.Yellow
        lblBBO.Refresh()
        ' Get the Query Message for Get BBO
        tmpArr = GetSendArr_New(3096)

        ' Writes the contract ID as 4 bytes at offset 70 of the query, so GetSendArr_New must
        ' return at least 74 bytes.
        System.Array.Copy(GetInt2ByteArr(ContractId), 0, tmpArr, 70, 4)

        Me.Tag = New Button()
        Init.SocketRcvArr = New Byte() {}

        RetCode = Init.NIML_MsgBridge.DispatchMsg(tmpArr, 3096, 3596, Me, False, True)
        If RetCode = tmpArr.Length Then
            ' An empty ContractName gives the generic status text.
            If ContractName = "" Then
                UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get Market Picture.")
            Else
                UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get Market Picture for " & ContractName & " .")
            End If
            ExitFlag = False

            Dim FirstPass As Boolean = False
            While ExitFlag = False
                If Me.Tag.GetType().IsArray = True Then
                    tmpArr = CType(Me.Tag, Byte())
                    Me.Tag = New Button()
                    If FirstPass = False Then
                        ReDim Preserve ReplyArr(tmpArr.GetLength(0) - 1)
                        Array.Copy(tmpArr, 0, ReplyArr, 0, tmpArr.GetLength(0))
                    Else
                        ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + tmpArr.GetLength(0) - 1)
                        Array.Copy(tmpArr, 0, ReplyArr, ReplyArr.GetLength(0) - tmpArr.GetLength(0), tmpArr.GetLength(0))
                    End If
                    FirstPass = True
                    ' Each received chunk toggles lblBBO between Gold and Yellow, so the label
                    ' blinks as data arrives; the first chunk turns the Yellow set above into
                    ' Gold.
                    If lblBBO.BackColor = Color.Gold Then
                        lblBBO.BackColor = Color.Yellow
                        lblBBO.Refresh()
                    Else
                        lblBBO.BackColor = Color.Gold
                        lblBBO.Refresh()
                    End If
                End If
                Application.DoEvents()
            End While
            ReplyArr = Init.SocketRcvArr
            FirstPass = IIf(ReplyArr.Length = 0, False, True)
            Init.NIML_MsgBridge.RemoveMsgNode(3596)

            If FirstPass = True Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = eFBStatus.eFBStatus_Success Then
                    If FirstPass Then
                        saveMktBBO_L2Feed(ReplyArr)
                    End If
                    lblBBO.BackColor = Color.GreenYellow
                    lblBBO.Text = TickSign
                    lblBBO.Refresh()
                Else
                    lblBBO.BackColor = Color.Red
                    lblBBO.Refresh()
                    ReDim ReplyArr(-1)
                    saveMktBBO_L2Feed(ReplyArr)
                End If
            Else
                lblBBO.BackColor = Color.GreenYellow
                lblBBO.Text = TickSign
                lblBBO.Refresh()
                ReDim ReplyArr(-1)
                saveMktBBO_L2Feed(ReplyArr)
            End If
        Else
            lblBBO.BackColor = Color.Red
            lblBBO.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText,
                                         eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If
        Label16.ForeColor = Color.WhiteSmoke
        Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' Splits the reply into packets of Init.HostPacketLen bytes, where packet i carries one
    ''' 209-byte record at i * HostPacketLen + 269. Int on the division drops any trailing partial
    ''' packet.
    ''' </summary>
    Private Sub saveMktBBO_L2Feed(ByRef ReplyArr() As Byte)
        Dim MktBBODetArr(208) As Byte
        Dim RepCount, i As Integer

        RepCount = 0

        RepCount = Int(ReplyArr.Length / Init.HostPacketLen)
        ' 478 is 269 + 209, one packet header plus one record. A reply shorter than that
        ' updates nothing.
        If ReplyArr.Length >= 478 Then
            For i = 0 To RepCount - 1
                ' For example, the record of packet 2 is copied from 2 * HostPacketLen + 269 into
                ' the reused 209-byte buffer.
                Array.Copy(ReplyArr, i * (Init.HostPacketLen) + 269, MktBBODetArr, 0, 209)
                UpdateMktBBO_L2Feed(MktBBODetArr)
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Shared, so it can be called without a form instance. Reads one 209-byte record with the LE
    ''' readers, with the series ID at 12, and updates the matching Init.MWArr entry; a series that
    ''' is not found is ignored.
    ''' </summary>
    Friend Shared Sub UpdateMktBBO_L2Feed(ByRef BBODetArr() As Byte)
        Dim SeriesID As Integer
        Dim CtrWin As Integer
        Dim loop1 As Integer


        SeriesID = GetNumberLE(BBODetArr, 12, 4)
        CtrWin = FindSeriesId(SeriesID)
        If CtrWin >= 0 Then
            Init.MWArr(CtrWin).LastTradePrice = GetNumberBothLE(BBODetArr, 29, 4)
            Init.MWArr(CtrWin).LastTradeQty = GetNumberLE(BBODetArr, 33, 4)
            Init.MWArr(CtrWin).HighPrice = GetNumberBothLE(BBODetArr, 61, 4)
            Init.MWArr(CtrWin).LowPrice = GetNumberBothLE(BBODetArr, 73, 4)
            Init.MWArr(CtrWin).OpenPrice = GetNumberBothLE(BBODetArr, 25, 4)
            Init.MWArr(CtrWin).NoOfTrades = GetNumberLE(BBODetArr, 45, 4)
            Init.MWArr(CtrWin).TotVol = GetNumberLE(BBODetArr, 49, 4)
            Init.MWArr(CtrWin).TotValue = GetNumberLong(BBODetArr, 53, 8)
            ''''Trend 
            If Init.MWArr(CtrWin).LastTradePrice = 0 Then
                ' A zero last trade gives "S". Otherwise the last trade is compared with the
                ' ClosePrice already stored in the entry, because this record does not set it.
                ' Example: a close of 1000 and a last trade of 1005 give "U".
                Init.MWArr(CtrWin).Trend = "S"
            Else
                If Init.MWArr(CtrWin).LastTradePrice > Init.MWArr(CtrWin).ClosePrice Then
                    Init.MWArr(CtrWin).Trend = "U"
                ElseIf Init.MWArr(CtrWin).LastTradePrice < Init.MWArr(CtrWin).ClosePrice Then
                    Init.MWArr(CtrWin).Trend = "D"
                ElseIf Init.MWArr(CtrWin).LastTradePrice = Init.MWArr(CtrWin).ClosePrice Then
                    Init.MWArr(CtrWin).Trend = "S"
                End If
            End If

            ' This record carries no indicator flags, so both indicators are cleared.
            Init.MWArr(CtrWin).BuyInd = ""
            Init.MWArr(CtrWin).SellInd = ""
            Init.MWArr(CtrWin).OpenInt = GetNumberLE(BBODetArr, 125, 4)
            ''"No of BBO------------------------------- ''''''''
            Init.MWArr(CtrWin).NoBBO = 0
            ' NoBBO is counted here, not read from the record; a level counts when either its buy
            ' or its sell quantity is non-zero. There are five levels: buy quantity then price
            ' from 129, and sell quantity then price from 169, 8 bytes per level. Example: the
            ' level 2 buy quantity is at 145 and its price at 149; the level 4 sell price at 205
            ' ends on byte 208, the last byte of the record.
            For loop1 = 0 To 4
                Init.MWArr(CtrWin).BBOArr(loop1).BuyQty = GetNumberLE(BBODetArr, 129 + loop1 * 8, 4)
                Init.MWArr(CtrWin).BBOArr(loop1).SellQty = GetNumberLE(BBODetArr, 169 + loop1 * 8, 4)
                If Init.MWArr(CtrWin).BBOArr(loop1).BuyQty <> 0 Or Init.MWArr(CtrWin).BBOArr(loop1).SellQty <> 0 Then
                    Init.MWArr(CtrWin).NoBBO += 1
                    Init.MWArr(CtrWin).BBOArr(loop1).BuyPrice = GetNumberBothLE(BBODetArr, 133 + loop1 * 8, 4)
                    Init.MWArr(CtrWin).BBOArr(loop1).SellPrice = GetNumberBothLE(BBODetArr, 173 + loop1 * 8, 4)
                Else
                    ' An empty level has its prices and quantities zeroed, so values from an
                    ' earlier update do not remain.
                    Init.MWArr(CtrWin).BBOArr(loop1).BuyPrice = 0
                    Init.MWArr(CtrWin).BBOArr(loop1).BuyQty = 0
                    Init.MWArr(CtrWin).BBOArr(loop1).SellPrice = 0
                    Init.MWArr(CtrWin).BBOArr(loop1).SellQty = 0
                End If
            Next


            ' Top of book is copied from level 0 after the loop, so an empty level 0 leaves the
            ' best prices and quantities at zero.
            Init.MWArr(CtrWin).BuyPrice = Init.MWArr(CtrWin).BBOArr(0).BuyPrice
            Init.MWArr(CtrWin).BuyQty = Init.MWArr(CtrWin).BBOArr(0).BuyQty
            Init.MWArr(CtrWin).SellPrice = Init.MWArr(CtrWin).BBOArr(0).SellPrice
            Init.MWArr(CtrWin).SellQty = Init.MWArr(CtrWin).BBOArr(0).SellQty

            ' Depth totals and average prices come from bytes 109 to 124, which sit ahead of the
            ' level table.
            Init.MWArr(CtrWin).BuyDepth = GetNumberLE(BBODetArr, 109, 4)
            Init.MWArr(CtrWin).BuyAvgPrice = GetNumberBothLE(BBODetArr, 117, 4)
            Init.MWArr(CtrWin).SellDepth = GetNumberLE(BBODetArr, 113, 4)
            Init.MWArr(CtrWin).SellAvgPrice = GetNumberBothLE(BBODetArr, 121, 4)

        End If

    End Sub

    ''' <summary>
    ''' Runs the same sequence as DL_MktBBO_L2Feed for query 3055 and reply 3555, without a contract
    ''' ID, and parses the reply with saveMktBBO.
    ''' </summary>
    Private Sub DL_MktBBO()
        'Purpose : Send Download Market BBO Query to Host 

        Dim ReplyArr(), tmpArr() As Byte
        Dim RetCode As Integer

        ReplyArr = New Byte() {}

        UMSRouteObj = New UMSRoute
        CurrReq = 3555

        UMSRouteObj.RegisterUMSType(7505)
        Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        Label16.ForeColor = Color.Gold
        lblBBO.BackColor = Color.Yellow
        lblBBO.Refresh()
        ' Get the Query Message for Get BBO
        tmpArr = GetSendArr_New(3055)
        Me.Tag = New Button()
        Init.SocketRcvArr = New Byte() {}

        RetCode = Init.NIML_MsgBridge.DispatchMsg(tmpArr, 3055, 3555, Me, False, True)
        If RetCode = tmpArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get Market BBO Query Sent, Waiting for Reply !")
            ExitFlag = False
            Dim FirstPass As Boolean = False
            ' With no length-based exit, this loop ends only when ExitFlag is set outside this
            ' method.
            While ExitFlag = False
                If Me.Tag.GetType().IsArray = True Then
                    tmpArr = CType(Me.Tag, Byte())
                    Me.Tag = New Button()
                    If FirstPass = False Then
                        ReDim Preserve ReplyArr(tmpArr.GetLength(0) - 1)
                        Array.Copy(tmpArr, 0, ReplyArr, 0, tmpArr.GetLength(0))
                    Else
                        ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + tmpArr.GetLength(0) - 1)
                        Array.Copy(tmpArr, 0, ReplyArr, ReplyArr.GetLength(0) - tmpArr.GetLength(0), tmpArr.GetLength(0))
                    End If
                    FirstPass = True
                    If lblBBO.BackColor = Color.Gold Then
                        lblBBO.BackColor = Color.Yellow
                        lblBBO.Refresh()
                    Else
                        lblBBO.BackColor = Color.Gold
                        lblBBO.Refresh()
                    End If
                End If
                Application.DoEvents()
            End While
            ReplyArr = Init.SocketRcvArr
            FirstPass = IIf(ReplyArr.Length = 0, False, True)
            Init.NIML_MsgBridge.RemoveMsgNode(3555)

            If FirstPass = True Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = eFBStatus.eFBStatus_Success Then
                    If FirstPass Then
                        saveMktBBO(ReplyArr)
                    End If
                    lblBBO.BackColor = Color.GreenYellow
                    lblBBO.Text = TickSign
                    lblBBO.Refresh()
                Else
                    lblBBO.BackColor = Color.Red
                    lblBBO.Refresh()
                    ReDim ReplyArr(-1)
                    saveMktBBO(ReplyArr)
                End If
            Else
                lblBBO.BackColor = Color.GreenYellow
                lblBBO.Text = TickSign
                lblBBO.Refresh()
                ReDim ReplyArr(-1)
                saveMktBBO(ReplyArr)
            End If
        Else
            lblBBO.BackColor = Color.Red
            lblBBO.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText,
                                         eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If
        Label16.ForeColor = Color.WhiteSmoke
        Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' Records are Init.RepPacketSize_New bytes each, packed back to back from offset 0, and
    ''' integer division drops a trailing partial record. The 701-byte buffer is reused, so
    ''' RepPacketSize_New must not exceed 701 or Array.Copy throws; UpdateMktBBO reads up to byte
    ''' 424 of it.
    ''' </summary>
    Private Sub saveMktBBO(ByRef ReplyArr() As Byte)
        'Purpose : catch reply for Market BBO Query

        Dim i, RepCount As Integer
        Dim FieldStr As String
        Dim ColArr As DataColumn = New DataColumn

        Dim MktBBODetArr(700) As Byte
        RepCount = ReplyArr.Length \ (Init.RepPacketSize_New)

        FieldStr = ""
        'Read each Entry
        For i = 0 To RepCount - 1 ' Setting Mktdeph
            Array.Copy(ReplyArr, i * (Init.RepPacketSize_New), MktBBODetArr, 0, Init.RepPacketSize_New)
            UpdateMktBBO(MktBBODetArr)
        Next i

    End Sub

    ''' <summary>
    ''' Reads one record with GetNumber, with the series ID at 234, into the matching Init.MWArr
    ''' entry; a series that is not found is ignored. Unlike the L2 feed, NoBBO and the buy and sell
    ''' level counts are read from the record.
    ''' </summary>
    Private Sub UpdateMktBBO(ByRef BBODetArr() As Byte)
        Dim SeriesID As Integer
        Dim CtrWin As Integer
        Dim loop1, offset As Integer


        SeriesID = GetNumber(BBODetArr, 234, 4)
        CtrWin = FindSeriesId(SeriesID)
        If CtrWin >= 0 Then
            Init.MWArr(CtrWin).LastTradePrice = GetNumber(BBODetArr, 238, 4)
            Init.MWArr(CtrWin).LastTradeQty = GetNumber(BBODetArr, 242, 4)
            Init.MWArr(CtrWin).HighPrice = GetNumber(BBODetArr, 246, 4)
            Init.MWArr(CtrWin).LowPrice = GetNumber(BBODetArr, 250, 4)
            Init.MWArr(CtrWin).OpenPrice = GetNumber(BBODetArr, 254, 4)
            Init.MWArr(CtrWin).ClosePrice = GetNumber(BBODetArr, 258, 4)
            Init.MWArr(CtrWin).SeriesOpenPrice = GetNumber(BBODetArr, 262, 4)

            Init.MWArr(CtrWin).NoOfTrades = GetNumber(BBODetArr, 282, 4)
            Init.MWArr(CtrWin).TotVol = GetNumber(BBODetArr, 286, 4)
            ' Here total value is a single 8-byte number.
            Init.MWArr(CtrWin).TotValue = GetNumberLong(BBODetArr, 290, 8)


            ' Bytes 299 and 300 are flags, and "Y" becomes "#".
            Init.MWArr(CtrWin).BuyInd = IIf(Chr(BBODetArr(299)).Equals("Y"c), "#", "")
            Init.MWArr(CtrWin).SellInd = IIf(Chr(BBODetArr(300)).Equals("Y"c), "#", "")

            Init.MWArr(CtrWin).PrevOpenInt = GetNumber(BBODetArr, 301, 4)
            Init.MWArr(CtrWin).OpenInt = GetNumber(BBODetArr, 305, 4)
            ' The 8 bytes at 337 go through GetTimeStr, and Mid keeps the 8 characters starting at
            ' position 12, counted from 1.
            Init.MWArr(CtrWin).LastTrdTime = Mid(GetTimeStr(System.Text.UTF8Encoding.UTF8.GetString(BBODetArr, 337, 8), False), 12, 8)

            Init.MWArr(CtrWin).NoBBO = GetNumber(BBODetArr, 309, 4)
            Dim noBuyBBO As Integer = GetNumber(BBODetArr, 313, 4)
            Dim noSellBBO As Integer = GetNumber(BBODetArr, 317, 4)
            ' The best buy at 266 to 273 and the best sell at 274 to 281 are used only when the
            ' matching count is positive; otherwise they are zeroed.
            If noBuyBBO > 0 Then
                Init.MWArr(CtrWin).BuyPrice = GetNumber(BBODetArr, 266, 4)
                Init.MWArr(CtrWin).BuyQty = GetNumber(BBODetArr, 270, 4)
            Else
                Init.MWArr(CtrWin).BuyPrice = 0
                Init.MWArr(CtrWin).BuyQty = 0
            End If

            If noSellBBO > 0 Then
                Init.MWArr(CtrWin).SellPrice = GetNumber(BBODetArr, 274, 4)
                Init.MWArr(CtrWin).SellQty = GetNumber(BBODetArr, 278, 4)
            Else
                Init.MWArr(CtrWin).SellPrice = 0
                Init.MWArr(CtrWin).SellQty = 0
            End If

            ' Levels start at 345, 16 bytes each: buy price, buy quantity, sell price, sell
            ' quantity. Levels past noBuyBBO or noSellBBO are zeroed. Example: with noBuyBBO = 2
            ' and noSellBBO = 3, buy levels 0 and 1 and sell levels 0 to 2 are read, and the level
            ' 2 sell price is at 345 + 32 + 8 = 385.
            offset = 345
            For loop1 = 0 To 4 Step 1
                If loop1 + 1 <= noBuyBBO Then
                    Init.MWArr(CtrWin).BBOArr(loop1).BuyPrice = GetNumber(BBODetArr, offset + (loop1 * 16) + 0, 4)
                    Init.MWArr(CtrWin).BBOArr(loop1).BuyQty = GetNumber(BBODetArr, offset + (loop1 * 16) + 4, 4)
                Else
                    Init.MWArr(CtrWin).BBOArr(loop1).BuyPrice = 0
                    Init.MWArr(CtrWin).BBOArr(loop1).BuyQty = 0
                End If
                If loop1 + 1 <= noSellBBO Then
                    Init.MWArr(CtrWin).BBOArr(loop1).SellPrice = GetNumber(BBODetArr, offset + (loop1 * 16) + &H8, 4)
                    Init.MWArr(CtrWin).BBOArr(loop1).SellQty = GetNumber(BBODetArr, offset + (loop1 * 16) + &HC, 4)
                Else
                    Init.MWArr(CtrWin).BBOArr(loop1).SellPrice = 0
                    Init.MWArr(CtrWin).BBOArr(loop1).SellQty = 0
                End If
            Next loop1

            ' Depth totals are at 321 and 329, and the average prices use GetNumberBoth.
            Init.MWArr(CtrWin).BuyDepth = GetNumber(BBODetArr, 321, 4)
            Init.MWArr(CtrWin).BuyAvgPrice = GetNumberBoth(BBODetArr, 325, 4)

            Init.MWArr(CtrWin).SellDepth = GetNumber(BBODetArr, 329, 4)
            Init.MWArr(CtrWin).SellAvgPrice = GetNumberBoth(BBODetArr, 333, 4)

        End If
    End Sub
    ''' <summary>
    ''' Runs the same sequence as DL_BBO for query 1214 and reply 1314, using Label15 and lblGroups
    ''' and parsing with saveGroups. BBOTimer is started only after the first chunk arrives, then
    ''' stopped and restarted for each chunk.
    ''' </summary>
    Friend Sub DL_Groups()
        'Purpose : Send Download Groups Query to Host 

        Dim ReplyArr(), tmpArr() As Byte
        Dim RetCode As Integer

        ReplyArr = New Byte() {}

        UMSRouteObj = New UMSRoute
        CurrReq = 1314

        Label15.ForeColor = Color.Gold
        UMSRouteObj.RegisterUMSType(7505)
        Init.NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)
        lblGroups.BackColor = Color.Yellow
        lblGroups.Refresh()
        ' Get the Query Message for Get Groups
        tmpArr = GetSendArr(1214)
        Me.Tag = New Button()
        Init.SocketRcvArr = New Byte() {}

        RetCode = Init.NIML_MsgBridge.DispatchMsg(tmpArr, 1214, 1314, Me, False, True)
        If RetCode = tmpArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning, "Get Group Query Sent, Waiting for Reply !")
            ExitFlag = False
            Dim FirstPass As Boolean = False
            While ExitFlag = False
                If Me.Tag.GetType().IsArray = True Then
                    BBOTimer.Stop()
                    tmpArr = CType(Me.Tag, Byte())
                    Me.Tag = New Button()
                    If FirstPass = False Then
                        ReDim Preserve ReplyArr(tmpArr.GetLength(0) - 1)
                        Array.Copy(tmpArr, 0, ReplyArr, 0, tmpArr.GetLength(0))
                    Else
                        ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + tmpArr.GetLength(0) - 1)
                        Array.Copy(tmpArr, 0, ReplyArr, ReplyArr.GetLength(0) - tmpArr.GetLength(0), tmpArr.GetLength(0))
                    End If
                    FirstPass = True
                    ' A total of exactly 72 bytes ends the wait; saveGroups also starts reading
                    ' its records at offset 72.
                    If ReplyArr.GetLength(0) = 72 Then
                        ExitFlag = True
                    End If
                    BBOTimer.Start()
                End If
                Application.DoEvents()
            End While
            BBOTimer.Stop()
            ReplyArr = Init.SocketRcvArr
            FirstPass = IIf(ReplyArr.Length = 0, False, True)
            Init.NIML_MsgBridge.RemoveMsgNode(1314)

            If FirstPass = True Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = eFBStatus.eFBStatus_Success Then
                    If FirstPass Then
                        saveGroups(ReplyArr)
                    End If
                    lblGroups.BackColor = Color.GreenYellow
                    lblGroups.Text = TickSign
                    lblGroups.Refresh()
                Else
                    lblGroups.BackColor = Color.Red
                    lblGroups.Refresh()
                    ReDim ReplyArr(-1)
                    saveGroups(ReplyArr)
                End If
            Else
                lblGroups.BackColor = Color.GreenYellow
                lblGroups.Text = TickSign
                lblGroups.Refresh()
                ReDim ReplyArr(-1)
                saveGroups(ReplyArr)
            End If
        Else
            lblGroups.BackColor = Color.Red
            lblGroups.Refresh()
            UpdateFBStatus(lblReplyImage, lblReplyText,
                                         eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If
        Label15.ForeColor = Color.WhiteSmoke
        Init.NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' The record count comes from GetDLRows at offset 70, where saveBBO uses 68. Each 20-byte
    ''' record becomes one pipe-separated line: three 4-byte numbers, a 1-byte code and a 7-byte
    ''' text, ending in CR LF.
    ''' </summary>
    Private Sub saveGroups(ByRef ReplyArr() As Byte)
        'Purpose : catch reply for Groups Query

        Dim i, RepCount As Integer
        Dim FieldStr, tmpstr As String
        Dim ColArr As DataColumn = New DataColumn

        RepCount = GetDLRows(ReplyArr, 70)
        Dim RepPntr As Integer = 72
        FieldStr = ""
        'Read each Entry
        For i = 1 To RepCount
            FieldStr = FieldStr & GetNumber(ReplyArr, RepPntr + 0, 4).ToString & "|"
            FieldStr = FieldStr & GetNumber(ReplyArr, RepPntr + 4, 4).ToString & "|"
            FieldStr = FieldStr & GetNumber(ReplyArr, RepPntr + 8, 4).ToString & "|"
            FieldStr = FieldStr & GetTrimmedStr(UTF8Encoding.UTF8.GetString(ReplyArr, RepPntr + 12, 1)) & "|"
            ' The 7-byte text is read only when the reply holds all 20 bytes of the record;
            ' otherwise a single space is written in its place.
            If ReplyArr.GetLength(0) >= RepPntr + 13 + 7 Then
                FieldStr = FieldStr & GetTrimmedStr(UTF8Encoding.UTF8.GetString(ReplyArr, RepPntr + 13, 7))
            Else
                FieldStr = FieldStr & " "
            End If
            FieldStr = FieldStr & Chr(&HD) & Chr(&HA)
            RepPntr += 20
            ' A packet holds 21 records after its 72-byte header (72 + 420 = 492 bytes). After
            ' every 21st record the pointer moves to the next packet; for example, i = 21 gives
            ' RepPacketSize + 72.
            If i Mod 21 = 0 Then
                RepPntr = CInt((i / 21) * Init.RepPacketSize + 72)
            End If
        Next i

        ' The file is overwritten, not appended, so when no records are read it is rewritten
        ' empty.
        My.Computer.FileSystem.WriteAllText(Init.PathStr & "\" & Init.GroupFileName, FieldStr, False)

    End Sub
End Class
