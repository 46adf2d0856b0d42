' Downloads five data sets over NIML_MsgBridge and stores each as a pipe-delimited text file under
' PathStr: pending institutional orders, pending orders in a legacy and a newer message format, an
' underlying list and a product list. Every DL_ routine follows the same order: register a
' UMSRoute, reset Me.Tag and SocketRcvArr, dispatch the request, spin in a DoEvents loop until
' ExitFlag is set, remove the reply node, check the reply status, call its save routine and
' finally unregister the route. UMSRouteObj, CurrReq, ExitFlag, SocketRcvArr and Me.Tag are
' form-level state shared by all of these routines, so they have to run one at a time. Each save
' routine walks fixed-size records packed a set number per reply packet (RepPacketSize or
' RepPacketSize_New) and writes one line per record.
Imports System.IO.Compression

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType.ButtonCellType

Partial Public Class frmDownload
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends request 1414 and waits for reply 1514, then colours lblPendInstOrd and writes the file
    ''' through savePendInstOrd. There is no early exit, so every run that does not throw reaches
    ''' the route removal at the end.
    ''' </summary>
    Private Sub DL_PendInstOrd()
        Dim SndArr(), RcvArr(), ReplyArr() As Byte
        Dim TotArrSize As Integer
        Dim ActRcvLength As Integer
        Dim ValidRR As Boolean

        ReDim ReplyArr(-1)

        ' UMSRouteObj is a shared field replaced on every download. It is added to the register
        ' here and removed again at the end of this method.
        UMSRouteObj = New UMSRoute

        ' CurrReq is set to the reply code, the same value that is passed to DispatchMsg and
        ' RemoveMsgNode below.
        CurrReq = 1514

        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

        Label1.ForeColor = Color.Gold
        lblPendInstOrd.BackColor = Color.Yellow
        lblPendInstOrd.Refresh()

        SndArr = GetSendArr(1414)
        ' A fresh Button acts as a non-array placeholder in Tag. The wait loop treats a byte array
        ' appearing in Tag as the next received chunk, and Me is passed to DispatchMsg for that
        ' purpose.
        Me.Tag = New System.Windows.Forms.Button
        ' Clearing SocketRcvArr first means the length test after the loop cannot pick up a reply
        ' left over from an earlier download.
        ReDim SocketRcvArr(-1)

        ' DispatchMsg returns a size. The request only counts as sent when that size equals the
        ' whole send buffer; any other value goes to the transmission-error branch.
        TotArrSize = NIML_MsgBridge.DispatchMsg(SndArr, 1414, 1514, Me, False, True)

        If TotArrSize = SndArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning,
                           "Get Pending Institutional Order Query Sent, Waiting for Reply !")

            ExitFlag = False
            ValidRR = False
            ' The only place inside this loop that sets ExitFlag is the 72-byte check below, so
            ' the wait otherwise depends on ExitFlag being set while DoEvents runs.
            While Not ExitFlag
                If Me.Tag.GetType.IsArray Then
                    RcvArr = CType(Me.Tag, Byte())
                    ' Tag is reset straight away so that the next chunk shows up as a new array
                    ' instead of being read twice.
                    Me.Tag = New System.Windows.Forms.Button
                    If Not ValidRR Then
                        ' The first chunk sizes the buffer and later chunks are appended to its
                        ' end. For example, a 100-byte chunk followed by a 50-byte chunk gives 150
                        ' bytes, with the second chunk copied in at index 150 - 50 = 100.
                        ReDim Preserve ReplyArr(RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, ReplyArr, 0, RcvArr.GetLength(0))
                    Else
                        ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, ReplyArr, ReplyArr.GetLength(0) - RcvArr.GetLength(0),
                                   RcvArr.GetLength(0))
                    End If

                    ValidRR = True
                    ' A total of exactly 72 bytes is everything before the first record offset
                    ' that savePendInstOrd reads, so a reply with no record bytes ends the wait
                    ' here.
                    If ReplyArr.GetLength(0) = 72 Then
                        ExitFlag = True
                    End If
                End If
                ' DoEvents processes queued window messages on this thread, which lets Tag and
                ' ExitFlag change while the loop spins.
                Application.DoEvents()
            End While

            ' The bytes that are parsed and saved come from SocketRcvArr, not from the chunks
            ' gathered in the loop. An empty SocketRcvArr makes ValidRR False.
            ReplyArr = SocketRcvArr
            ValidRR = IIf(ReplyArr.Length = 0, False, True)
            NIML_MsgBridge.RemoveMsgNode(1514)

            If ValidRR Then
                ' UpdateFBStatus reads the status from the reply itself and also shows it. Only a
                ' success status leads to the real data being saved.
                If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = eFBStatus.eFBStatus_Success Then
                    If ValidRR Then
                        savePendInstOrd(ReplyArr)
                    End If

                    lblPendInstOrd.BackColor = Color.GreenYellow
                    lblPendInstOrd.Text = TickSign
                    lblPendInstOrd.Refresh()
                Else
                    lblPendInstOrd.BackColor = Color.Red
                    lblPendInstOrd.Refresh()

                    ' On a non-success reply, an empty array is saved so that the file is
                    ' rewritten from whatever row count GetDLRows gives for no data, rather than
                    ' from the rejected reply.
                    ReDim ReplyArr(-1)
                    savePendInstOrd(ReplyArr)
                End If
            Else
                ' An empty reply is shown as completed with a tick, and the file is still written
                ' from an empty array.
                lblPendInstOrd.BackColor = Color.GreenYellow
                lblPendInstOrd.Text = TickSign

                lblPendInstOrd.Refresh()

                ReDim ReplyArr(-1)
                savePendInstOrd(ReplyArr)
            End If
        Else
            ' On a send failure no save routine runs, so the file from any earlier download is
            ' left as it was.
            lblPendInstOrd.BackColor = Color.Red
            lblPendInstOrd.Refresh()

            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If

        Label1.ForeColor = Color.WhiteSmoke

        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' Parses the reply into lines of 13 pipe-separated columns. Records are 68 bytes long, the
    ''' first one starts at byte 72, and six records fill each packet of RepPacketSize bytes.
    ''' </summary>
    Private Sub savePendInstOrd(ByRef ReplyArr() As Byte)
        Dim i As Integer
        Dim FileContentStr As String
        Dim RecCount As Integer
        Dim ByteCnt As Integer
        Dim PackCnt As Integer
        Dim FieldCnt As Integer

        FileContentStr = ""

        RecCount = GetDLRows(ReplyArr, 68)

        ByteCnt = 72
        ' The columns are not written in byte order. For example, the 4-byte text at record offset
        ' 42 is the fifth column, while the 1-byte text at offset 22 comes second from last.
        ' Record bytes 8 to 11 and 24 are never read.
        For i = 1 To RecCount
            PackCnt = 0
            FieldCnt = 0


            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 0, 4).ToString & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 4, 4).ToString & "|"
            FileContentStr = FileContentStr & GetNumberBoth(ReplyArr, ByteCnt + 12, 4).ToString & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 16, 4).ToString & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 42, 4)) & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 20, 2).ToString & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 23, 1)) & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 25, 1)) & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 26, 16)) & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 46, 12)) & "|"
            ' The same 8-byte time field at offset 58 is formatted twice. Characters 12 to 19 of
            ' GetTimeStr's result go in column 11, and characters 1 to 10 form the last column.
            FileContentStr = FileContentStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 58, 8), False), 12, 8) & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 22, 1)) & "|"
            FileContentStr = FileContentStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 58, 8), False), 1, 10)

            FileContentStr = FileContentStr & vbCrLf

            ' The default step moves to the next 68-byte record inside the current packet.
            ByteCnt = ByteCnt + 68

            ' After every sixth record the offset jumps to the next packet. For example, after
            ' record 6 it becomes 1 * RepPacketSize + 72, so record 7 starts 72 bytes into the
            ' second packet. Because i is a multiple of 6 here, i / 6 is a whole number.
            If i Mod 6 = 0 Then
                ByteCnt = i / 6 * RepPacketSize + 70 + 2
            End If
        Next

        ' With append set to False, the file is replaced on every call.
        My.Computer.FileSystem.WriteAllText(PathStr & "\" & PendInstOrdFileName, FileContentStr, False)

    End Sub

    ''' <summary>
    ''' This is the newer-format pending order download: it sends 3001, waits for 3501 and saves
    ''' through savePendOrd_New. It differs from DL_PendOrd in the page field, the label blink and
    ''' the handling of a non-success reply.
    ''' </summary>
    Private Sub DL_PendOrd_New()
        Dim SndArr(), RcvArr(), ReplyArr(), SMsgCntArr(), PageCntArr() As Byte
        Dim ActRcvLength As Integer
        Dim TotArrSize As Integer
        Dim ValidRR As Boolean

        ReDim ReplyArr(-1)

        CurrReq = 3501

        UMSRouteObj = New UMSRoute
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

        lblHDFG.ForeColor = Color.Gold
        lblPendOrd.BackColor = Color.Gold
        lblPendOrd.Refresh()

        SndArr = GetSendArr_New(3001)
        ' A page count of 0 is converted with GetInt2ByteArr and copied as 4 bytes into the
        ' request at offset 70, after GetSendArr_New has built it.
        PageCntArr = GetInt2ByteArr(0)
        Array.Copy(PageCntArr, 0, SndArr, 70, 4)

        Me.Tag = New System.Windows.Forms.Button

        ReDim SocketRcvArr(-1)

        TotArrSize = NIML_MsgBridge.DispatchMsg(SndArr, 3001, 3501, Me, False, True)
        If TotArrSize = SndArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning,
                           "Pending Order Query Sent, Waiting for Reply !")

            ExitFlag = False
            ValidRR = False
            While Not ExitFlag
                If Me.Tag.GetType.IsArray Then
                    RcvArr = CType(Me.Tag, Byte())
                    Me.Tag = New System.Windows.Forms.Button
                    If Not ValidRR Then
                        ReDim Preserve ReplyArr(RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, ReplyArr, 0, RcvArr.GetLength(0))
                    Else
                        ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, ReplyArr, ReplyArr.GetLength(0) - RcvArr.GetLength(0),
                                   RcvArr.GetLength(0))
                    End If

                    ValidRR = True

                    ' Each arriving chunk switches the label between Gold and Yellow, giving a
                    ' visible blink while a multi-packet reply comes in.
                    If lblPendOrd.BackColor = Color.Gold Then
                        lblPendOrd.BackColor = Color.Yellow
                        lblPendOrd.Refresh()
                    Else
                        lblPendOrd.BackColor = Color.Gold
                        lblPendOrd.Refresh()
                    End If
                End If
                Application.DoEvents()
            End While

            ReplyArr = SocketRcvArr
            ValidRR = IIf(ReplyArr.Length = 0, False, True)
            NIML_MsgBridge.RemoveMsgNode(3501)

            If ValidRR Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = eFBStatus.eFBStatus_Success Then
                    If ValidRR Then
                        savePendOrd_New(ReplyArr)
                    End If

                    lblPendOrd.BackColor = Color.GreenYellow
                    lblPendOrd.Text = TickSign
                    lblPendOrd.Refresh()
                Else
                    ' A non-success reply still counts as completed when the 4-byte number at
                    ' offset 59 equals 1; any other value turns the label red. In both cases the
                    ' file is rewritten from an empty array.
                    If GetNumber(ReplyArr, 59, 4) = 1 Then
                        lblPendOrd.BackColor = Color.GreenYellow
                        lblPendOrd.Text = TickSign
                    Else
                        lblPendOrd.BackColor = Color.Red
                    End If
                    lblPendOrd.Refresh()

                    ReDim ReplyArr(-1)
                    savePendOrd_New(ReplyArr)
                End If
            Else
                lblPendOrd.BackColor = Color.GreenYellow
                lblPendOrd.Text = TickSign

                lblPendOrd.Refresh()

                ReDim ReplyArr(-1)
                savePendOrd_New(ReplyArr)
            End If
        Else
            lblPendOrd.BackColor = Color.Red
            lblPendOrd.Refresh()

            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If

        lblHDFG.ForeColor = Color.WhiteSmoke

        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' Writes 14 columns per record to PendOrdFileName. Records are 119-byte slots, three per
    ''' RepPacketSize_New packet, and record data starts at byte 232.
    ''' </summary>
    Private Sub savePendOrd_New(ByRef ReplyArr() As Byte)
        Dim i, j, k As Integer
        Dim FileContentStr As String
        Dim RecCount As Integer
        Dim ByteCnt As Integer
        Dim PackCnt As Integer

        FileContentStr = ""

        RecCount = GetDLRows_New(ReplyArr, 230)

        For i = 1 To RecCount
            ' PackCnt is the zero-based packet index and the second term is the slot within that
            ' packet. For i = 5, PackCnt = Int(4 / 3) = 1 and the slot is 5 - 3 - 1 = 1, so
            ' ByteCnt = RepPacketSize_New + 119 and the first field is read at RepPacketSize_New +
            ' 351.
            PackCnt = Int((i - 1) / 3)
            ByteCnt = PackCnt * RepPacketSize_New + (i - PackCnt * 3 - 1) * 119

            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 232, 4).ToString & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 236, 4).ToString & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 240, 4).ToString & "|"
            FileContentStr = FileContentStr & GetNumberBoth(ReplyArr, ByteCnt + 244, 4).ToString & "|"
            ' The number at offset 286 is written as the fifth column, ahead of the bytes at 256
            ' to 285, so the column order does not follow byte order.
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 286, 4).ToString & "|"
            ' Chr turns a single raw byte into a one-character column, without the trimming used
            ' on the multi-byte text fields.
            FileContentStr = FileContentStr & Chr(ReplyArr(ByteCnt + 256)) & "|"
            FileContentStr = FileContentStr & Chr(ReplyArr(ByteCnt + 257)) & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 258, 25).Trim & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 283, 3).Trim & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 290, 25).Trim & "|"
            FileContentStr = FileContentStr & Chr(ReplyArr(ByteCnt + 315)) & "|"
            ' BitConverter.ToInt16 reads these two bytes in the machine's byte order. The other
            ' numeric fields are read through GetNumber instead.
            FileContentStr = FileContentStr & BitConverter.ToInt16(ReplyArr, ByteCnt + 316).ToString & "|"
            FileContentStr = FileContentStr & Chr(ReplyArr(ByteCnt + 318)) & "|"
            FileContentStr = FileContentStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 319, 8), False), 12, 8)

            FileContentStr = FileContentStr & vbCrLf

        Next

        ' This writes to the same file as savePendOrd, but with 14 columns instead of 13. The
        ' file's layout therefore depends on which of the two pending order routines ran last.
        My.Computer.FileSystem.WriteAllText(PathStr & "\" & PendOrdFileName, FileContentStr, False)
    End Sub

    ''' <summary>
    ''' This is the legacy pending order download: it sends 1401, waits for 1501 and saves through
    ''' savePendOrd. Its send, wait, status and save steps are the same as in DL_PendInstOrd, except
    ''' that nothing in the loop ends it by size.
    ''' </summary>
    Private Sub DL_PendOrd()
        Dim SndArr(), RcvArr(), ReplyArr() As Byte
        Dim ActRcvLength As Integer
        Dim TotArrSize As Integer
        Dim ValidRR As Boolean

        ReDim ReplyArr(-1)

        CurrReq = 1501

        UMSRouteObj = New UMSRoute
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

        lblHDFG.ForeColor = Color.Gold
        lblPendOrd.BackColor = Color.Gold
        lblPendOrd.Refresh()

        SndArr = GetSendArr(1401)
        Me.Tag = New System.Windows.Forms.Button
        ReDim SocketRcvArr(-1)

        TotArrSize = NIML_MsgBridge.DispatchMsg(SndArr, 1401, 1501, Me, False, True)

        If TotArrSize = SndArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning,
                           "Pending Order Query Sent, Waiting for Reply !")

            ExitFlag = False
            ValidRR = False
            While Not ExitFlag
                If Me.Tag.GetType.IsArray Then
                    RcvArr = CType(Me.Tag, Byte())
                    Me.Tag = New System.Windows.Forms.Button
                    If Not ValidRR Then
                        ReDim Preserve ReplyArr(RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, ReplyArr, 0, RcvArr.GetLength(0))
                    Else
                        ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, ReplyArr, ReplyArr.GetLength(0) - RcvArr.GetLength(0),
                                   RcvArr.GetLength(0))
                    End If

                    ValidRR = True

                End If
                Application.DoEvents()
            End While

            ' As in the other routines, the data that gets saved is SocketRcvArr and not the
            ' chunks appended in the loop.
            ReplyArr = SocketRcvArr
            ValidRR = IIf(ReplyArr.Length = 0, False, True)
            NIML_MsgBridge.RemoveMsgNode(1501)

            If ValidRR Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = eFBStatus.eFBStatus_Success Then
                    If ValidRR Then
                        savePendOrd(ReplyArr)
                    End If

                    lblPendOrd.BackColor = Color.GreenYellow
                    lblPendOrd.Text = TickSign
                    lblPendOrd.Refresh()
                Else
                    lblPendOrd.BackColor = Color.Red
                    lblPendOrd.Refresh()

                    ReDim ReplyArr(-1)
                    savePendOrd(ReplyArr)
                End If
            Else
                lblPendOrd.BackColor = Color.GreenYellow
                lblPendOrd.Text = TickSign

                lblPendOrd.Refresh()

                ReDim ReplyArr(-1)
                savePendOrd(ReplyArr)
            End If
        Else
            lblPendOrd.BackColor = Color.Red
            lblPendOrd.Refresh()

            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If

        lblHDFG.ForeColor = Color.WhiteSmoke

        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' Writes 13 columns per record, read from consecutive fields that start at byte 72 and run in
    ''' byte order. Slots are 64 bytes apart, six per RepPacketSize packet.
    ''' </summary>
    Private Sub savePendOrd(ByRef ReplyArr() As Byte)
        Dim i, j, k As Integer
        Dim FileContentStr As String
        Dim RecCount As Integer
        Dim ByteCnt As Integer
        Dim PackCnt As Integer

        FileContentStr = ""

        RecCount = GetDLRows(ReplyArr, 68)

        For i = 1 To RecCount
            ' Unlike savePendInstOrd, the offset is computed fresh for each record. For i = 8,
            ' PackCnt = Int(7 / 6) = 1 and the slot is 8 - 6 - 1 = 1, so ByteCnt = RepPacketSize +
            ' 64 and the first field is at RepPacketSize + 136.
            PackCnt = Int((i - 1) / 6)
            ByteCnt = PackCnt * RepPacketSize + (i - PackCnt * 6 - 1) * 64

            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 72, 4).ToString & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 76, 4).ToString & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 80, 4).ToString & "|"
            FileContentStr = FileContentStr & GetNumberBoth(ReplyArr, ByteCnt + 84, 4).ToString & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 88, 2).ToString & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 90, 1)) & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 91, 1)) & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 92, 16)) & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 108, 4)) & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 112, 12)) & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 124, 1)) & "|"
            FileContentStr = FileContentStr & GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 125, 1)) & "|"
            ' Only characters 12 to 19 of the formatted time are kept here. The date part that
            ' savePendInstOrd also writes is not included.
            FileContentStr = FileContentStr & Mid(GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 126, 8), False), 12, 8)

            FileContentStr = FileContentStr & vbCrLf

        Next

        My.Computer.FileSystem.WriteAllText(PathStr & "\" & PendOrdFileName, FileContentStr, False)
    End Sub

    ''' <summary>
    ''' Sends 3097, waits for 3597 and writes the underlying list through saveULList. It uses the
    ''' newer request builder but sets no page field.
    ''' </summary>
    Private Sub DL_ULList()
        Dim SndArr(), RcvArr(), ReplyArr() As Byte
        Dim ActRcvLength As Integer
        Dim TotArrSize As Integer
        Dim ValidRR As Boolean

        ReDim ReplyArr(-1)

        CurrReq = 3597

        UMSRouteObj = New UMSRoute
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

        lblULListH.ForeColor = Color.Gold
        lblULList.BackColor = Color.Gold
        lblULList.Refresh()

        SndArr = GetSendArr_New(3097)
        Me.Tag = New System.Windows.Forms.Button
        ReDim SocketRcvArr(-1)

        TotArrSize = NIML_MsgBridge.DispatchMsg(SndArr, 3097, 3597, Me, False, True)

        If TotArrSize = SndArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning,
                           "Underlying Asset List Query Sent, Waiting for Reply !")

            ExitFlag = False
            ValidRR = False
            While Not ExitFlag
                If Me.Tag.GetType.IsArray Then
                    RcvArr = CType(Me.Tag, Byte())
                    Me.Tag = New System.Windows.Forms.Button
                    If Not ValidRR Then
                        ReDim Preserve ReplyArr(RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, ReplyArr, 0, RcvArr.GetLength(0))
                    Else
                        ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, ReplyArr, ReplyArr.GetLength(0) - RcvArr.GetLength(0),
                                   RcvArr.GetLength(0))
                    End If

                    ValidRR = True

                End If
                Application.DoEvents()
            End While

            ReplyArr = SocketRcvArr
            ValidRR = IIf(ReplyArr.Length = 0, False, True)
            NIML_MsgBridge.RemoveMsgNode(3597)

            If ValidRR Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = eFBStatus.eFBStatus_Success Then
                    If ValidRR Then
                        saveULList(ReplyArr)
                    End If

                    lblULList.BackColor = Color.GreenYellow
                    lblULList.Text = TickSign
                    lblULList.Refresh()
                Else
                    lblULList.BackColor = Color.Red
                    lblULList.Refresh()

                    ReDim ReplyArr(-1)
                    saveULList(ReplyArr)
                End If
            Else
                lblULList.BackColor = Color.GreenYellow
                lblULList.Text = TickSign

                lblULList.Refresh()

                ReDim ReplyArr(-1)
                saveULList(ReplyArr)
            End If
        Else
            lblULList.BackColor = Color.Red
            lblULList.Refresh()

            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If

        lblULListH.ForeColor = Color.WhiteSmoke

        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' Each 132-byte record holds exactly the five fields read here: 4 + 20 + 100 + 4 + 4 bytes.
    ''' There are three records per RepPacketSize_New packet, and data starts at byte 232.
    ''' </summary>
    Private Sub saveULList(ByRef ReplyArr() As Byte)
        Dim i, j, k As Integer
        Dim FileContentStr As String
        Dim RecCount As Integer
        Dim ByteCnt As Integer
        Dim PackCnt As Integer

        FileContentStr = ""

        RecCount = GetDLRows_New(ReplyArr, 230)

        For i = 1 To RecCount
            PackCnt = Int((i - 1) / 3)
            ' For i = 4, PackCnt = 1 and the slot is 0, so the record begins at RepPacketSize_New
            ' + 232.
            ByteCnt = PackCnt * RepPacketSize_New + (i - PackCnt * 3 - 1) * 132

            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 232, 4).ToString & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 236, 20).Trim & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 256, 100).Trim & "|"
            ' The last two numbers are scaled down by 10000. A stored 1234500 is written as
            ' 123.45, with the decimal separator of the current culture.
            FileContentStr = FileContentStr & (GetNumber(ReplyArr, ByteCnt + 356, 4) / 10000).ToString & "|"
            FileContentStr = FileContentStr & (GetNumber(ReplyArr, ByteCnt + 360, 4) / 10000).ToString
            FileContentStr = FileContentStr & vbCrLf
        Next

        ' The file name is fixed here instead of coming from a field like the order files, and the
        ' file is overwritten on each call.
        My.Computer.FileSystem.WriteAllText(PathStr & "\" & "underlying.mas", FileContentStr, False)
    End Sub

    ''' <summary>
    ''' Sends 3098, waits for 3598 and writes the product list through saveProductList. The flow is
    ''' the same as DL_ULList apart from the labels and the save routine.
    ''' </summary>
    Private Sub DL_ProductList()
        Dim SndArr(), RcvArr(), ReplyArr() As Byte
        Dim ActRcvLength As Integer
        Dim TotArrSize As Integer
        Dim ValidRR As Boolean

        ReDim ReplyArr(-1)

        CurrReq = 3598

        UMSRouteObj = New UMSRoute
        UMSRouteObj.RegisterUMSType(7505)
        NIML_MsgBridge.UMSRouteRegister.Add(UMSRouteObj)

        lblProdListH.ForeColor = Color.Gold
        lblProdList.BackColor = Color.Gold
        lblProdList.Refresh()

        SndArr = GetSendArr_New(3098)
        Me.Tag = New System.Windows.Forms.Button
        ReDim SocketRcvArr(-1)

        TotArrSize = NIML_MsgBridge.DispatchMsg(SndArr, 3098, 3598, Me, False, True)

        If TotArrSize = SndArr.Length Then
            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Warning,
                           "Product List Query Sent, Waiting for Reply !")

            ExitFlag = False
            ValidRR = False
            While Not ExitFlag
                If Me.Tag.GetType.IsArray Then
                    RcvArr = CType(Me.Tag, Byte())
                    Me.Tag = New System.Windows.Forms.Button
                    If Not ValidRR Then
                        ReDim Preserve ReplyArr(RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, ReplyArr, 0, RcvArr.GetLength(0))
                    Else
                        ReDim Preserve ReplyArr(ReplyArr.GetLength(0) + RcvArr.GetLength(0) - 1)
                        Array.Copy(RcvArr, 0, ReplyArr, ReplyArr.GetLength(0) - RcvArr.GetLength(0),
                                   RcvArr.GetLength(0))
                    End If

                    ValidRR = True

                End If
                Application.DoEvents()
            End While

            ReplyArr = SocketRcvArr
            ValidRR = IIf(ReplyArr.Length = 0, False, True)
            NIML_MsgBridge.RemoveMsgNode(3598)

            If ValidRR Then
                If UpdateFBStatus(lblReplyImage, lblReplyText, ReplyArr) = eFBStatus.eFBStatus_Success Then
                    If ValidRR Then
                        saveProductList(ReplyArr)
                    End If

                    lblProdList.BackColor = Color.GreenYellow
                    lblProdList.Text = TickSign
                    lblProdList.Refresh()
                Else
                    lblProdList.BackColor = Color.Red
                    lblProdList.Refresh()

                    ReDim ReplyArr(-1)
                    saveProductList(ReplyArr)
                End If
            Else
                lblProdList.BackColor = Color.GreenYellow
                lblProdList.Text = TickSign

                lblProdList.Refresh()

                ReDim ReplyArr(-1)
                saveProductList(ReplyArr)
            End If
        Else
            lblProdList.BackColor = Color.Red
            lblProdList.Refresh()

            UpdateFBStatus(lblReplyImage, lblReplyText, eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        End If

        lblProdListH.ForeColor = Color.WhiteSmoke

        NIML_MsgBridge.UMSRouteRegister.Remove(UMSRouteObj)
    End Sub

    ''' <summary>
    ''' Each record takes one whole RepPacketSize_New packet. The fields from byte 232 up to byte
    ''' 560 cover 329 bytes.
    ''' </summary>
    Private Sub saveProductList(ByRef ReplyArr() As Byte)
        Dim i, j, k As Integer
        Dim FileContentStr As String
        Dim RecCount As Integer
        Dim ByteCnt As Integer
        Dim PackCnt As Integer

        FileContentStr = ""

        RecCount = GetDLRows_New(ReplyArr, 230)

        For i = 1 To RecCount
            ' Dividing by 1 makes PackCnt equal i - 1 and the slot term always 0, so record i is
            ' read at (i - 1) * RepPacketSize_New and the 329 multiplier never has any effect.
            PackCnt = Int((i - 1) / 1)
            ByteCnt = PackCnt * RepPacketSize_New + (i - PackCnt * 1 - 1) * 329

            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 232, 4).ToString & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 236, 2).Trim & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 238, 30).Trim & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 268, 100).Trim & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 368, 15).Trim & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 383, 4).ToString & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 387, 20).Trim & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 407, 100).Trim & "|"
            FileContentStr = FileContentStr & Chr(ReplyArr(ByteCnt + 507)) & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 508, 4).ToString & "|"
            ' This column is the ratio of the number at offset 512 to the number at offset 553.
            ' The field at 553 is never written out on its own.
            FileContentStr = FileContentStr & (GetNumber(ReplyArr, ByteCnt + 512, 4) / GetNumber(ReplyArr, ByteCnt + 553, 4)).ToString & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 516, 4).ToString & "|"
            FileContentStr = FileContentStr & Chr(ReplyArr(ByteCnt + 520)) & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 521, 4).ToString & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 525, 4).ToString & "|"
            FileContentStr = FileContentStr & GetNumber(ReplyArr, ByteCnt + 529, 4).ToString & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 533, 10).Trim & "|"
            ' The number at 557 is divided by 100, so a stored 1250 becomes 12.5. It is written
            ' before the 10-byte text at 543, which becomes the last column.
            FileContentStr = FileContentStr & (GetNumber(ReplyArr, ByteCnt + 557, 4) / 100).ToString & "|"
            FileContentStr = FileContentStr & System.Text.Encoding.UTF8.GetString(ReplyArr, ByteCnt + 543, 10).Trim
            FileContentStr = FileContentStr & vbCrLf
        Next

        ' The records are wrapped in fixed text lines: "8458" first, then the records, then
        ' "#8458" and "58700615" last. Anything that reads product.mas must skip these lines in
        ' this order.
        FileContentStr = "8458" & vbCrLf & FileContentStr
        FileContentStr = FileContentStr & "#8458" & vbCrLf
        FileContentStr = FileContentStr & "58700615" & vbCrLf

        My.Computer.FileSystem.WriteAllText(PathStr & "\" & "product.mas", FileContentStr, False)
    End Sub

End Class
