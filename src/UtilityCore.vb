Partial Module Utility

#Region " Byte and packet helpers "

    ''' <summary>
    ''' Reads 1 to 4 bytes least significant first, as an unsigned value: 0x10 0x27 gives 10000.
    ''' A value that does not fit an Integer, or an array too short for the field, gives 0.
    ''' </summary>
    Public Function GetNumberLE(ByVal ByteArr() As Byte, ByVal ByteArrIndex As Integer, ByVal NoBytes As Integer) As Integer
        Dim Num As Integer = 0
        Dim j As Integer

        If ByteArr.Length < ByteArrIndex + NoBytes Then
            GetNumberLE = 0
            Exit Function
        End If

        Try
            For j = ByteArrIndex To ByteArrIndex + NoBytes - 1
                Num = CInt(Num + ByteArr(j) * (2 ^ ((j - ByteArrIndex) * 8)))
            Next
        Catch ex As Exception
            Num = 0
        End Try
        GetNumberLE = Num
    End Function

    ''' <summary>
    ''' Reads a signed 2-byte (NoBytes = 2) or 4-byte (any other NoBytes) little-endian integer. An
    ''' array too short for the field gives 0.
    ''' </summary>
    Public Function GetNumber(ByVal ByteArr() As Byte, ByVal ByteArrIndex As Integer, ByVal NoBytes As Integer) As Integer

        If ByteArr.Length < ByteArrIndex + NoBytes Then
            GetNumber = 0
            Exit Function
        End If

        Try
            If NoBytes = 2 Then
                GetNumber = BitConverter.ToInt16(ByteArr, ByteArrIndex)
            Else
                GetNumber = BitConverter.ToInt32(ByteArr, ByteArrIndex)
            End If
        Catch ex As Exception
            GetNumber = 0
        End Try
        Exit Function
    End Function

    ''' <summary>
    ''' Signed 4-byte value (prices that may be negative); GetNumber already reads it signed.
    ''' </summary>
    Public Function GetNumberBoth(ByVal ByteArr() As Byte, ByVal Index As Integer, ByVal NoBytes As Integer) As Integer
        Return GetNumber(ByteArr, Index, NoBytes)
    End Function

    ''' <summary>
    ''' Signed little-endian 4-byte value of the broadcast records; the same read as GetNumberBoth.
    ''' </summary>
    Public Function GetNumberBothLE(ByVal ByteArr() As Byte, ByVal Index As Integer, ByVal NoBytes As Integer) As Integer
        Return GetNumber(ByteArr, Index, NoBytes)
    End Function

    ''' <summary>
    ''' Signed 8-byte little-endian value (total traded value); 0 if the array is too short.
    ''' </summary>
    Public Function GetNumberLong(ByVal ByteArr() As Byte, ByVal Index As Integer, ByVal NoBytes As Integer) As Long
        If ByteArr.Length < Index + 8 Then Return 0
        Return BitConverter.ToInt64(ByteArr, Index)
    End Function

    ''' <summary>
    ''' True when all Count bytes from StartIndex are 0xFF, which marks a field that is not set.
    ''' </summary>
    Public Function AreAll255(ByVal ByteArr() As Byte, ByVal StartIndex As Integer, ByVal Count As Integer) As Boolean
        For j As Integer = StartIndex To StartIndex + Count - 1
            If ByteArr(j) <> 255 Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Row count of an old-protocol (512-byte) reply: the Int16 at CountOffset (68 or 70) of the
    ''' first packet holds the total; later packets hold 0. An empty reply gives 0.
    ''' </summary>
    Public Function GetDLRows(ByVal ReplyArr() As Byte, ByVal CountOffset As Integer) As Integer
        Return GetNumber(ReplyArr, CountOffset, 2)
    End Function

    ''' <summary>
    ''' Row count of a new-protocol (700-byte) reply; the count sits at 230 the same way.
    ''' </summary>
    Public Function GetDLRows_New(ByVal ReplyArr() As Byte, ByVal CountOffset As Integer) As Integer
        Return GetDLRows(ReplyArr, CountOffset)
    End Function

    ''' <summary>
    ''' Old-protocol request of ReqPacketSize zero bytes: the request id at 0, the message tag (0)
    ''' at 4 and 0 at 8. The payload starts at cSendArrOffset (12).
    ''' </summary>
    Public Function GetSendArr(ByVal MsgType As Integer) As Byte()
        Dim SendArr(ReqPacketSize - 1) As Byte
        Array.Copy(GetInt2ByteArr(MsgType), 0, SendArr, 0, 4)
        Return SendArr
    End Function

    ''' <summary>
    ''' New-protocol request of ReqPacketSize zero bytes: the request id at 0, the message tag (0) at
    ''' 4, MemberCd at 8 and TraderCd at 18 (10 characters each, space padded). The payload starts at
    ''' 70; callers write their single parameter there.
    ''' </summary>
    Public Function GetSendArr_New(ByVal MsgType As Integer) As Byte()
        Dim SendArr() As Byte = GetSendArr(MsgType)
        Array.Copy(System.Text.Encoding.ASCII.GetBytes(PadR(Init.MemberCd, 10)), 0, SendArr, 8, 10)
        Array.Copy(System.Text.Encoding.ASCII.GetBytes(PadR(Init.TraderCd, 10)), 0, SendArr, 18, 10)
        Return SendArr
    End Function

    ''' <summary>
    ''' Fetches the new version's files before AppUpdater.exe is started: every file in the home
    ''' folder of the update host's SFTP log-in goes into the Update folder beside the program. The
    ''' host ("name" or "name:port"), user and password are the DefSet.xml tags UPDHOST, UPDUSER and
    ''' UPDPWD (value for the current server type). False when they are missing, or the host cannot
    ''' be reached or refuses the log-in (the caller then asks the user to check the VPN connection).
    ''' </summary>
    Public Function DownloadUpdateFilesSFTP() As Boolean
        Dim DefDet As New DefaultSettings
        Dim UpdVal = Function(Tag As String) As String
                         Dim Itm As Def_Setting = DefDet.GetElementByName(Tag)
                         If Itm Is Nothing Then Return ""
                         Return IIf(ServerType = eCurrEvnt.PRODUCTION_SERVER, Itm.DefVal_ProdServer, Itm.DefVal_TestServer)
                     End Function
        Dim HostPort() As String = UpdVal("UPDHOST").Split(":"c)
        Dim Sftp As Renci.SshNet.SftpClient

        Try
            Sftp = New Renci.SshNet.SftpClient(HostPort(0), IIf(HostPort.Length > 1, CInt(Val(HostPort(HostPort.Length - 1))), 22), UpdVal("UPDUSER"), UpdVal("UPDPWD"))
            Sftp.Connect()
        Catch ex As Exception
            Return False
        End Try
        Using Sftp
            System.IO.Directory.CreateDirectory(PathStr & "\Update")
            For Each RemoteFile As Renci.SshNet.Sftp.SftpFile In Sftp.ListDirectory(".")
                If RemoteFile.IsRegularFile Then
                    Using LocalFile As System.IO.FileStream = System.IO.File.Create(PathStr & "\Update\" & RemoteFile.Name)
                        Sftp.DownloadFile(RemoteFile.FullName, LocalFile)
                    End Using
                End If
            Next
            Sftp.Disconnect()
        End Using
        Return True
    End Function

    ''' <summary>
    ''' Milliseconds since the system started, for debug traces.
    ''' </summary>
    Public Function GetTick() As Long
        Return Environment.TickCount
    End Function

#End Region

#Region " Look-ups "

    ''' <summary>
    ''' MWArr index of a series, -1 when it is not in the market watch. MWArr(i) mirrors
    ''' SeriesArr(i), so the index also serves SeriesArr.
    ''' </summary>
    Public Function FindSeriesId(ByVal SeriesId As Integer) As Integer
        Return GetMWArrIdx(SeriesId)
    End Function

    Public Function FindSeriesDCId(ByVal SeriesId As Integer) As Integer
        Return GetMWDCArrIdx(SeriesId)
    End Function

    Public Function GetSeriesIdxFromSeriesId(ByVal SeriesId As Integer) As Integer
        Return FindSeriesArrIndex(SeriesId)
    End Function

    Public Function GetUnderlyingIdxFromUnderlyingId(ByVal UnderlyingId As Integer) As Integer
        For i As Integer = 0 To UnderlyingArr.Length - 1
            If UnderlyingArr(i).ULId = UnderlyingId Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' SpreadSeriesArr index of a spread contract, -1 when there is none.
    ''' </summary>
    Public Function GetSpreadSeriesIndex(ByVal SpreadSeriesId As Integer) As Integer
        For i As Integer = 0 To SpreadSeriesArr.Length - 1
            If SpreadSeriesArr(i).SpreadSeriesId = SpreadSeriesId Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' SeriesArr indexes of every spread contract that has SeriesId as its near or far leg; an empty
    ''' array when there is none.
    ''' </summary>
    Public Function FindSpreadSeriesArr(ByVal SeriesId As Integer) As Integer()
        Dim RetArr As New List(Of Integer)
        If SpreadSeriesArr IsNot Nothing Then
            For i As Integer = 0 To SpreadSeriesArr.Length - 1
                If SpreadSeriesArr(i).NrMthSeriesId = SeriesId Or SpreadSeriesArr(i).FrMthSeriesId = SeriesId Then
                    RetArr.Add(FindSeriesArrIndex(SpreadSeriesArr(i).SpreadSeriesId))
                End If
            Next
        End If
        Return RetArr.ToArray
    End Function

    ''' <summary>
    ''' Tick size of a contract: the tick size of its product (see GetProductTS).
    ''' </summary>
    Public Function FindTickSize(ByVal SeriesId As Integer) As Integer
        Return GetProductTS(GetProductIdfromSeriesId(SeriesId))
    End Function

    ''' <summary>
    ''' Caption of a quota id from the LU_Quota master; "" when unknown. AssetId is not needed by the
    ''' master as downloaded.
    ''' </summary>
    Public Function GetQuotaName(ByVal LU_QuotaId As Integer, ByVal AssetId As Integer) As String
        Dim QuotaName As String = ""
        Init.dictQuota.TryGetValue(LU_QuotaId, QuotaName)
        Return QuotaName
    End Function

    Public Function GetSeriesStatus(ByVal Status As String) As String
        Return GetStatus(Status, True)
    End Function

    ''' <summary>
    ''' Text of the limit-alert level code of a 1610 message: F 70 %, S 90 %, E 100 %, V over 100 %.
    ''' It completes "Your group's limit used(...)" and "of the limit (...)".
    ''' </summary>
    Public Function GetAlertFlag(ByVal AlertFlagCode As String) As String
        Select Case AlertFlagCode
            Case "F"
                Return " exceeds 70%"
            Case "S"
                Return " exceeds 90%"
            Case "E"
                Return " reaches 100%"
            Case "V"
                Return " exceeds 100%"
        End Select
        Return ""
    End Function

#End Region

#Region " Master loaders "

    ''' <summary>The pipe-separated fields of each line of a book file in PathStr (none if it is missing).</summary>
    Public Function ReadBook(ByVal FileName As String) As List(Of String())
        Dim Lines As New List(Of String())
        If System.IO.File.Exists(Init.PathStr & "\" & FileName) Then
            For Each LineStr As String In System.IO.File.ReadAllLines(Init.PathStr & "\" & FileName)
                If LineStr.Trim <> "" Then Lines.Add(LineStr.Split("|"c))
            Next
        End If
        Return Lines
    End Function

    ''' <summary>
    ''' Loads UnderlyingArr from underlying.mas (ULId|Symbol|Name|Close|PrevClose, no header line).
    ''' </summary>
    Public Function FillUnderlyingArr() As Boolean
        Dim Fld() As String
        Dim Cnt As Integer = 0

        ReDim UnderlyingArr(-1)
        For Each LineStr As String In IO.File.ReadAllLines(PathStr & "\underlying.mas")
            Fld = LineStr.Split("|"c)
            If Fld.Length >= 5 AndAlso Val(Fld(0)) > 0 Then
                ReDim Preserve UnderlyingArr(Cnt)
                UnderlyingArr(Cnt).ULId = Val(Fld(0))
                UnderlyingArr(Cnt).AssetCode = Fld(1)
                UnderlyingArr(Cnt).ClosePrice = Val(Fld(3))
                Cnt += 1
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Loads ProdArr from product.mas (19 fields, see frmDownload.saveProductList). As in SeriesArr,
    ''' records start at index 1 and slot 0 stays empty; the header and trailer lines are skipped.
    ''' Must run before FillSeriesArr, which links each series to its product.
    ''' </summary>
    Public Function FillProdArr() As Boolean
        Dim Fld() As String
        Dim Cnt As Integer = 0

        ReDim ProdArr(0)
        For Each LineStr As String In IO.File.ReadAllLines(PathStr & "\product.mas")
            Fld = LineStr.Split("|"c)
            If Fld.Length >= 19 AndAlso Val(Fld(0)) > 0 Then
                Cnt += 1
                ReDim Preserve ProdArr(Cnt)
                ProdArr(Cnt).ProdId = Val(Fld(0))
                ProdArr(Cnt).ProdCode = Fld(2)
                ProdArr(Cnt).ISIN = Fld(4)
                ProdArr(Cnt).AssetId = Val(Fld(5))
                ProdArr(Cnt).AssetCode = Fld(6)
                ProdArr(Cnt).TickSize = Val(Fld(14))
                ProdArr(Cnt).PQFactStr = Fld(16)
                ProdArr(Cnt).PQFact = Val(Fld(16))
                ProdArr(Cnt).BlockingPerc = Val(Fld(17))
                ProdArr(Cnt).TreadingUnit = Fld(18)
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Institutional clients: no download writes inst.mas and nothing reads such a list, so there is
    ''' nothing to load.
    ''' </summary>
    Public Sub FillInstClientArr()
    End Sub

    ''' <summary>
    ''' Loads SpotPriceArr from SPOTPRICE.TXT (AssetName|Location|date|time|price x 100|trend, as
    ''' UpdateSpotPriceArr writes it) and builds each ticker text. No file gives an empty array.
    ''' </summary>
    Public Sub FillSpotPriceArr()
        Dim Cnt As Integer = 0

        ReDim SpotPriceArr(-1)
        For Each Fld As String() In ReadBook("SPOTPRICE.TXT")
            If Fld.Length >= 6 Then
                ReDim Preserve SpotPriceArr(Cnt)
                With SpotPriceArr(Cnt)
                    .AssetName = Fld(0)
                    .Location = Fld(1)
                    .Price = Val(Fld(4)) / 100
                    .Trend = Fld(5).Trim
                    If .Trend = "D" Then
                        .DispStr = .AssetName.Trim & " ▼ "
                        .DispColor = System.Drawing.Color.Red
                    ElseIf .Trend = "U" Then
                        .DispStr = .AssetName.Trim & " ▲ "
                        .DispColor = System.Drawing.Color.Green
                    Else
                        .DispStr = .AssetName.Trim & " ◄► "
                        .DispColor = System.Drawing.Color.Blue
                    End If
                    .DispStr &= .Location.Trim & " " & Format(.Price, "####0.00")
                End With
                Cnt += 1
            End If
        Next
    End Sub

#End Region

#Region " Market data "

    ''' <summary>
    ''' Reprices one calendar spread from its legs' depth (levels 0 to 4). The sell side buys the
    ''' near month at its offers and sells the far month at its bids; the buy side does the reverse.
    ''' Level j holds the quantity matched up to that level and its average spread price (far price
    ''' minus near price); a level where nothing more matches has quantity 0.
    ''' </summary>
    Public Sub ProcessSpreadArr(ByVal SpreadIdx As Integer)
        Dim NrPrice(4), FrPrice(4), AvgPrice(4) As Decimal
        Dim NrQty(4), FrQty(4), Qty(4) As Integer

        With SpreadSeriesArr(SpreadIdx)
            For k As Integer = 0 To 4
                NrPrice(k) = .NrMthSeriesArr(k).OfferPrice : NrQty(k) = .NrMthSeriesArr(k).OfferQty
                FrPrice(k) = .FrMthSeriesArr(k).BidPrice : FrQty(k) = .FrMthSeriesArr(k).BidQty
            Next
            MatchLegDepth(NrPrice, NrQty, FrPrice, FrQty, Qty, AvgPrice)
            For k As Integer = 0 To 4
                .SpreadPriceArr(k).SQty = Qty(k) : .SpreadPriceArr(k).SAvgPrice = AvgPrice(k)
                NrPrice(k) = .NrMthSeriesArr(k).BidPrice : NrQty(k) = .NrMthSeriesArr(k).BidQty
                FrPrice(k) = .FrMthSeriesArr(k).OfferPrice : FrQty(k) = .FrMthSeriesArr(k).OfferQty
            Next
            MatchLegDepth(NrPrice, NrQty, FrPrice, FrQty, Qty, AvgPrice)
            For k As Integer = 0 To 4
                .SpreadPriceArr(k).BQty = Qty(k) : .SpreadPriceArr(k).BAvgPrice = AvgPrice(k)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Pairs the two legs' levels best-first (NrQty and FrQty are used up). Qty(j) and AvgPrice(j)
    ''' get the quantity matched so far and its average of FrPrice - NrPrice.
    ''' </summary>
    Private Sub MatchLegDepth(ByVal NrPrice() As Decimal, ByVal NrQty() As Integer, ByVal FrPrice() As Decimal, ByVal FrQty() As Integer, ByVal Qty() As Integer, ByVal AvgPrice() As Decimal)
        Dim a, b, q, CumQty As Integer
        Dim CumVal As Decimal = 0

        For j As Integer = 0 To 4
            Do While a < 5 AndAlso NrQty(a) <= 0 : a += 1 : Loop
            Do While b < 5 AndAlso FrQty(b) <= 0 : b += 1 : Loop
            If a < 5 And b < 5 Then
                q = Math.Min(NrQty(a), FrQty(b))
                NrQty(a) -= q : FrQty(b) -= q
                CumQty += q : CumVal += q * (FrPrice(b) - NrPrice(a))
                Qty(j) = CumQty : AvgPrice(j) = CumVal / CumQty
            Else
                Qty(j) = 0 : AvgPrice(j) = 0
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies a 7003 broadcast (the L2 record layout, series id at 12) to MWArr through the
    ''' download's own L2 reader. Idx gets the MWArr index. True when the entry was updated and the
    ''' series has traded, since the caller divides by TotVol.
    ''' </summary>
    Public Function UpdateMWArr(ByVal ByteArr() As Byte, ByRef Idx As Integer) As Boolean
        Idx = FindSeriesId(GetNumberLE(ByteArr, 12, 4))
        If Idx < 0 Then Return False
        frmDownload.UpdateMktBBO_L2Feed(ByteArr)
        Return MWArr(Idx).TotVol > 0
    End Function

    ''' <summary>
    ''' Same for a 1707 broadcast of a DC contract, into MWDCArr (trade fields of the L2 layout).
    ''' </summary>
    Public Function UpdateMWDCArr(ByVal ByteArr() As Byte, ByRef Idx As Integer) As Boolean
        Idx = FindSeriesDCId(GetNumberLE(ByteArr, 12, 4))
        If Idx < 0 Then Return False
        MWDCArr(Idx).OpenPrice = GetNumberBothLE(ByteArr, 25, 4)
        MWDCArr(Idx).LastTradePrice = GetNumberBothLE(ByteArr, 29, 4)
        MWDCArr(Idx).LastTradeQty = GetNumberLE(ByteArr, 33, 4)
        MWDCArr(Idx).NoOfTrades = GetNumberLE(ByteArr, 45, 4)
        MWDCArr(Idx).TotVol = GetNumberLE(ByteArr, 49, 4)
        MWDCArr(Idx).TotValue = GetNumberLong(ByteArr, 53, 8)
        MWDCArr(Idx).HighPrice = GetNumberBothLE(ByteArr, 61, 4)
        MWDCArr(Idx).LowPrice = GetNumberBothLE(ByteArr, 73, 4)
        Return MWDCArr(Idx).TotVol > 0
    End Function

    ''' <summary>
    ''' Applies a 1704 close-price broadcast: series id at 12, close price (raw) at 16.
    ''' </summary>
    Public Sub UpdateCP(ByVal ByteArr() As Byte)
        Dim Idx As Integer = FindSeriesId(GetNumberLE(ByteArr, 12, 4))
        If Idx >= 0 Then MWArr(Idx).ClosePrice = GetNumberBothLE(ByteArr, 16, 4)
    End Sub

    ''' <summary>
    ''' Compares a traded series with the user's alert settings for its product (AlertSetArr,
    ''' ProductName = product code). A check field "Y" turns a rule on: LTP less than LTPL, LTP more
    ''' than LTPM, volume more than QtyM, value more than ValM, average price more than PriceM. Prices
    ''' and value arrive raw (x 100). Returns the alert text, "" when nothing fires; AudibleFlag is
    ''' set from DefAlertTicker = "Y".
    ''' </summary>
    Public Function CheckAlertSetting(ByVal SeriesId As Integer, ByVal LTP As Decimal, ByVal TotVol As Decimal, ByVal AvgPrice As Decimal, ByVal TotValue As Decimal, ByRef AudibleFlag As Boolean) As String
        Dim AlertStr As String = ""
        Dim ProdCode As String = GetProductName(GetProductIdfromSeriesId(SeriesId))

        For Each Alt As Utility.AlertGrid_Settings In AlertSetArr
            If Alt.ProductName = ProdCode Then
                If Alt.ChkLTPL = "Y" And LTP / 100 < Val(Alt.LTPL) Then AlertStr &= " LTP " & Format(LTP / 100, "0.00") & " below " & Alt.LTPL & ";"
                If Alt.ChkLTPM = "Y" And LTP / 100 > Val(Alt.LTPM) Then AlertStr &= " LTP " & Format(LTP / 100, "0.00") & " above " & Alt.LTPM & ";"
                If Alt.ChkQtyM = "Y" And TotVol > Val(Alt.QtyM) Then AlertStr &= " Volume " & TotVol & " above " & Alt.QtyM & ";"
                If Alt.ChkValM = "Y" And TotValue / 100 > Val(Alt.ValM) Then AlertStr &= " Value " & Format(TotValue / 100, "0.00") & " above " & Alt.ValM & ";"
                If Alt.ChkPriceM = "Y" And AvgPrice / 100 > Val(Alt.PriceM) Then AlertStr &= " Avg. Price " & Format(AvgPrice / 100, "0.00") & " above " & Alt.PriceM & ";"
                AudibleFlag = (Alt.DefAlertTicker = "Y")
                Exit For
            End If
        Next
        If AlertStr <> "" Then AlertStr = GetCorrTime() & " " & GetSeriesCode(SeriesId) & ":" & AlertStr
        Return AlertStr
    End Function

    ''' <summary>
    ''' Appends a fired alert as one line to FiredAlert.txt (emptied when the program starts).
    ''' </summary>
    Public Sub FiredAlertWriteToFile(ByVal Msg As String)
        My.Computer.FileSystem.WriteAllText(PathStr & "\FiredAlert.txt", Msg & vbCrLf, True)
    End Sub

#End Region

#Region " Display "

    ''' <summary>
    ''' Shows a feedback icon and text: green success, blue warning, red error. The icons are
    ''' My.Resources.FBSuccess, FBWarning and FBError.
    ''' </summary>
    Public Sub UpdateFBStatus(ByVal lblImage As Label, ByVal lblText As Label, ByVal Status As eFBStatus, ByVal Msg As String)
        If Status = eFBStatus.eFBStatus_Success Then
            lblImage.Image = My.Resources.FBSuccess.ToBitmap
            lblText.ForeColor = Color.DarkGreen
        ElseIf Status = eFBStatus.eFBStatus_Warning Then
            lblImage.Image = My.Resources.FBWarning.ToBitmap
            lblText.ForeColor = Color.Blue
        Else
            lblImage.Image = My.Resources.FBError.ToBitmap
            lblText.ForeColor = Color.Red
        End If
        lblText.Text = Msg
        lblImage.Refresh()
        lblText.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the status of a reply and returns it. A reply made of 700-byte packets (new protocol)
    ''' has its status at 59 and text at 63 (150); an old 512-byte reply its code at 8 and text at 12
    ''' (40). 0 is success, 1 (success, no records) a warning, anything else an error.
    ''' </summary>
    Public Function UpdateFBStatus(ByVal lblImage As Label, ByVal lblText As Label, ByVal ReplyArr() As Byte) As eFBStatus
        Dim Code As Integer
        Dim Msg As String
        Dim Status As eFBStatus

        If ReplyArr.Length Mod RepPacketSize_New = 0 Then
            Code = GetNumber(ReplyArr, 59, 4)
            Msg = System.Text.Encoding.UTF8.GetString(ReplyArr, 63, 150)
        Else
            Code = GetNumber(ReplyArr, 8, 4)
            Msg = System.Text.Encoding.UTF8.GetString(ReplyArr, 12, 40)
        End If
        If Code = 0 Then
            Status = eFBStatus.eFBStatus_Success
        ElseIf Code = 1 Then
            Status = eFBStatus.eFBStatus_Warning
        Else
            Status = eFBStatus.eFBStatus_Error
        End If
        UpdateFBStatus(lblImage, lblText, Status, Msg.Replace(Chr(0), "").Trim)
        Return Status
    End Function

    ''' <summary>
    ''' Current time "HH:mm:ss" shifted by TCorrection.
    ''' </summary>
    Public Function GetCorrTime() As String
        Return GetNewTime(Format(Now, "HH:mm:ss"))
    End Function

    ''' <summary>
    ''' Flag True (logged out) enables Log On and disables Log Off, in the menu and the tool bar;
    ''' False does the reverse.
    ''' </summary>
    Public Sub ChangeLogOnStat(ByVal Flag As Boolean)
        Start.LogOnToolStripMenuItem.Enabled = Flag
        Start.tsbLogon.Enabled = Flag
        Start.LogOffToolStripMenuItem.Enabled = Not Flag
        Start.tsbLogOff.Enabled = Not Flag
    End Sub

    ''' <summary>
    ''' Dotted IPv4 address of a host name (an address is returned as it is); String.Empty when it
    ''' cannot be resolved.
    ''' </summary>
    Public Function GetIPAddress(ByVal HostName As String) As String
        Try
            For Each Addr As System.Net.IPAddress In System.Net.Dns.GetHostAddresses(HostName)
                If Addr.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then Return Addr.ToString
            Next
        Catch ex As Exception
        End Try
        Return String.Empty
    End Function

    ''' <summary>Text right-aligned in Width characters (cut to Width).</summary>
    Public Function PadL(ByVal Str As String, ByVal Width As Integer) As String
        Return Left(Str, Width).PadLeft(Width)
    End Function

    ''' <summary>Text left-aligned in Width characters (cut to Width).</summary>
    Public Function PadR(ByVal Str As String, ByVal Width As Integer) As String
        Return Left(Str, Width).PadRight(Width)
    End Function

    ''' <summary>Text centred in Width characters (cut to Width).</summary>
    Public Function PadC(ByVal Str As String, ByVal Width As Integer) As String
        Str = Left(Str, Width)
        Return Str.PadLeft((Width + Str.Length) \ 2).PadRight(Width)
    End Function

    ''' <summary>
    ''' "Apply Grouping" link of the query grids: turns grouping on (column headers can be dragged to
    ''' the group bar) and shows the policy box, or turns it off and restores the ungrouped rows.
    ''' </summary>
    Public Sub SetGrouping(ByVal llGrouping As LinkLabel, ByVal Grid As FarPoint.Win.Spread.FpSpread, ByVal lblGroupingPolicy As Label, ByVal cbGroupingPolicy As ComboBox)
        Dim GroupOn As Boolean = (llGrouping.Text = "Apply Grouping")

        Grid.AllowColumnMove = GroupOn
        Grid.ActiveSheet.AllowGroup = GroupOn
        Grid.ActiveSheet.GroupBarVisible = GroupOn
        If Not GroupOn AndAlso TypeOf Grid.ActiveSheet.Models.Data Is FarPoint.Win.Spread.Model.GroupDataModel Then
            Grid.ActiveSheet.Models.Data = CType(Grid.ActiveSheet.Models.Data, FarPoint.Win.Spread.Model.GroupDataModel).TargetModel
        End If
        llGrouping.Text = IIf(GroupOn, "Remove Grouping", "Apply Grouping")
        lblGroupingPolicy.Visible = GroupOn
        cbGroupingPolicy.Visible = GroupOn
    End Sub

    ''' <summary>
    ''' Applies the chosen policy to the groups of a grouped grid: "Collapse All", "Expand All", or
    ''' "Expand Parents" (top-level groups open, inner groups closed).
    ''' </summary>
    Public Sub ApplyGroupingPolicy(ByVal Grid As FarPoint.Win.Spread.FpSpread, ByVal cbGroupingPolicy As ComboBox)
        If TypeOf Grid.ActiveSheet.Models.Data Is FarPoint.Win.Spread.Model.GroupDataModel Then
            For Each Grp As Object In CType(Grid.ActiveSheet.Models.Data, FarPoint.Win.Spread.Model.GroupDataModel).Groups
                SetGroupExpanded(Grp, cbGroupingPolicy.Text, True)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens or closes one group and the groups inside it; a group's Rows hold its inner groups or,
    ''' at the last level, row indexes, which are left alone.
    ''' </summary>
    Private Sub SetGroupExpanded(ByVal Grp As Object, ByVal Policy As String, ByVal TopLevel As Boolean)
        If TypeOf Grp Is FarPoint.Win.Spread.Model.Group Then
            CType(Grp, FarPoint.Win.Spread.Model.Group).Expanded = (Policy = "Expand All") Or (Policy = "Expand Parents" And TopLevel)
            For Each Itm As Object In CType(Grp, FarPoint.Win.Spread.Model.Group).Rows
                SetGroupExpanded(Itm, Policy, False)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Applies the settings of the market watch being opened (Init.mw*, read by Start from
    ''' MWConfig.xml) after the shared grid skin: header, odd/even row and selection colours and the
    ''' font. Nothing changes while those settings have not been read (mwZoomFactor = 0).
    ''' </summary>
    Public Sub SetMarketWatchGridSkin(ByVal Grid As FarPoint.Win.Spread.FpSpread)
        If Init.mwZoomFactor = 0 Then Exit Sub
        With Grid.Sheets(0)
            .ColumnHeader.DefaultStyle.BackColor = Init.mwHeaderRowBG
            .ColumnHeader.DefaultStyle.ForeColor = Init.mwHeaderRowFG
            .AlternatingRows(0).ForeColor = Init.mwNormalOddFG
            .AlternatingRows(0).BackColor = Init.mwNormalOddBG
            .AlternatingRows(1).ForeColor = Init.mwNormalEvenFG
            .AlternatingRows(1).BackColor = Init.mwNormalEvenBG
            .SelectionBackColor = Init.mwSelectedRBG
            .SelectionForeColor = Init.mwSelectedRFG
            If Init.mwDefaultFont IsNot Nothing Then .DefaultStyle.Font = Init.mwDefaultFont
        End With
    End Sub

    ''' <summary>
    ''' Text typed into a type-ahead search, made literal inside a DataTable LIKE pattern: the
    ''' wildcards and brackets are bracketed and a quote is doubled.
    ''' </summary>
    Public Function EscapeLikeValue(ByVal s As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In s
            If c = "*"c OrElse c = "%"c OrElse c = "["c OrElse c = "]"c Then
                sb.Append("[").Append(c).Append("]")
            ElseIf c = "'"c Then
                sb.Append("''")
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString()
    End Function

#End Region

End Module
