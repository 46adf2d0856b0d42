' Turns exchange codes into display text (order-return reasons, member status, session names),
' manages the client's market-watch files and menu, and decodes binary exchange replies into
' shared arrays kept in Init. FillMktWatchArr builds MWArr row by row from SeriesArr, so MWArr(i)
' describes the same series as SeriesArr(i). UpdateAssetCloseInMWArr, FillClosePrice and message
' 1716 of UpdateAssetViewArr then write into those rows, so they expect FillMktWatchArr to have
' run first. MWArr, MWDCArr and AssetViewArr are filled from index 1, and their slot 0 is never
' written here.
Imports System.Net.Sockets
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread
Imports System.IO.Ports

Partial Module Utility

    ''' <summary>
    ''' Maps reason codes 1 to 26 to their text. Any other code, including 0 or a negative one,
    ''' falls through the Select and returns "", so a caller can test for "" to spot an unknown
    ''' code.
    ''' </summary>
    Public Function GetReasonForRetOrd(ReasonId As Integer) As String

        Dim ReasonStr As String = ""

        Select Case ReasonId
            Case 1
                ReasonStr = "Contract Suspension"
            Case 2
                ReasonStr = "Trading Member Suspension"
            Case 3
                ReasonStr = "Clearing Member Suspension"
            Case 4
                ReasonStr = "Trading Member Limit Violation"
            Case 5
                ReasonStr = "Clearing Member Limit Violation"
            Case 6
                ReasonStr = "Client Limit Violation"
            Case 7
                ReasonStr = "Trading Member put under Risk Reduction"
            Case 8
                ReasonStr = "Clearing Member put under Risk Reduction"
            Case 9
                ReasonStr = "Client Suspension"
            Case 10
                ReasonStr = "Order outside Daily Price Range"
            Case 11
                ReasonStr = "Dealer's trading right removed"
            Case 12
                ReasonStr = "Order Price is out of Daily Price Range"
            Case 13
                ReasonStr = "Order Fully rejected due to Self Match Trade Prevention"
            Case 14
                ReasonStr = "Order Partial rejected due to Self Match Trade Prevention"
            Case 15
                ReasonStr = "Order returned due to Blocked Qty Violation"
            Case 16
                ReasonStr = "Order returned due to Square Off Check Failure"
            Case 17
                ReasonStr = "Trading Member under Square Off Mode"
            Case 18
                ReasonStr = "Client under Square Off Mode"
            Case 19
                ReasonStr = "UniqueId Blocking"
            Case 20
                ReasonStr = "Order returned on Market Resumed from Halt"
            Case 21
                ReasonStr = "Order cancelled by the Exchange"
            Case 22
                ReasonStr = "Short TRQ due to Certificate Expiry"
            Case 23
                ReasonStr = "Order returned due to BDR Deallocation"
            Case 24
                ReasonStr = "Order returned due to Funds Deallocation"
            Case 25
                ReasonStr = "Auto Order return on LogOff Or Disconnection"
            Case 26
                ReasonStr = "Order Returned due to TRQ Change"
        End Select

        Return ReasonStr

    End Function
    ''' <summary>
    ''' Maps another set of codes, 1 to 25, to different texts: code 1 gives "Member Trader
    ''' suspension" here but "Contract Suspension" in GetReasonForRetOrd. An unmatched code returns
    ''' "".
    ''' </summary>
    Public Function GetReasonForRetOrd_old(ReasonId As Integer) As String

        Dim ReasonStr As String = ""

        If ReasonId = 1 Then
            ReasonStr = "Member Trader suspension"
        ElseIf ReasonId = 2 Then
            ReasonStr = "Limit reduced"
        ElseIf ReasonId = 3 Then
            ReasonStr = "System failure"
        ElseIf ReasonId = 4 Then
            ReasonStr = "Series suspension"
        ElseIf ReasonId = 5 Then
            ReasonStr = "Opposite Member Trader suspension"
        ElseIf ReasonId = 6 Then
            ReasonStr = "Stop-Loss convert failed"
        ElseIf ReasonId = 7 Then
            ReasonStr = "Custodian suspended"
        ElseIf ReasonId = 8 Then
            ReasonStr = "Member Trader expelled"
        ElseIf ReasonId = 9 Then
            ReasonStr = "Member Trader inactive"
        ElseIf ReasonId = 10 Then
            ReasonStr = "Member Trader default"
        ElseIf ReasonId = 11 Then
            ReasonStr = "One side suspension"
        ElseIf ReasonId = 12 Then
            ReasonStr = "Circuit Filter violation"
        ElseIf ReasonId = 13 Then
            ReasonStr = "Opposite Member Trader expelled"
        ElseIf ReasonId = 14 Then
            ReasonStr = "Opposite Member Trader inactive"
        ElseIf ReasonId = 15 Then
            ReasonStr = "Opposite Member Trader default"
        ElseIf ReasonId = 16 Then
            ReasonStr = "Custodian expelled"
        ElseIf ReasonId = 17 Then
            ReasonStr = "Custodian inactive"
        ElseIf ReasonId = 18 Then
            ReasonStr = "Custodian default"
        ElseIf ReasonId = 19 Then
            ReasonStr = "Custodian Limit reduced"
        ElseIf ReasonId = 20 Then
            ReasonStr = "Limit Violated"
        ElseIf ReasonId = 21 Then
            ReasonStr = "Custodian Limit violated"
        ElseIf ReasonId = 22 Then
            ReasonStr = "Trading rights removed"
        ElseIf ReasonId = 23 Then
            ReasonStr = "Opposite Member Trading rights removed"
        ElseIf ReasonId = 24 Then
            ReasonStr = "Trader Group changed"
        ElseIf ReasonId = 25 Then
            ReasonStr = "Member Blocked"
        End If

        Return ReasonStr

    End Function
    ''' <summary>
    ''' FullFlag chooses between the full word and the bare letter, so "D" gives "Defaulter" or "D".
    ''' Letters outside the six listed return "". IIf evaluates both branches and returns an Object,
    ''' which is converted to String on assignment.
    ''' </summary>
    Public Function GetStatus(OrdType As String, FullFlag As Boolean) As String

        Dim StatusStr As String = ""

        If OrdType = "A" Then
            StatusStr = IIf(FullFlag = True, "Active", "A")
        ElseIf OrdType = "S" Then
            StatusStr = IIf(FullFlag = True, "Suspended", "S")
        ElseIf OrdType = "I" Then
            StatusStr = IIf(FullFlag = True, "Inactive", "I")
        ElseIf OrdType = "E" Then
            StatusStr = IIf(FullFlag = True, "Expelled", "E")
        ElseIf OrdType = "D" Then
            StatusStr = IIf(FullFlag = True, "Defaulter", "D")
        ElseIf OrdType = "C" Then
            StatusStr = IIf(FullFlag = True, "Close Out", "C")
        End If

        Return StatusStr
    End Function
    ''' <summary>
    ''' Both branches return the same path, &lt;startup folder&gt;\Client. The folder is created
    ''' only when it is missing.
    ''' </summary>
    Public Function CheckClientDir() As String

        Dim ClientDirPath As String
        ClientDirPath = Application.StartupPath.ToString & "\Client"

        If IO.Directory.Exists(ClientDirPath) = False Then
            IO.Directory.CreateDirectory(ClientDirPath)
            Return ClientDirPath
        End If

        Return ClientDirPath

    End Function
    ''' <summary>
    ''' tFileName must be an existing folder, such as the path CheckClientDir returns, because
    ''' GetFileSystemEntries throws when the directory is absent. Files and subfolders both count
    ''' towards the starting number.
    ''' </summary>
    Public Function CheckFileExist(tFileName As String) As String
        Dim RtrStr As String
        Dim FileArr As Array
        Dim e As Integer
        Dim fileind As Integer = 0
        Dim FN As String
        FileArr = System.IO.Directory.GetFileSystemEntries(tFileName)

        ' The loop only leaves fileind at the last index, which is the entry count minus one. For
        ' an empty array UBound is -1, the loop never runs, and fileind stays 0.
        For e = 0 To UBound(FileArr)
            fileind = e

        Next
        fileind += 1
        FN = tFileName & "\MW" & fileind & ".Ini"
        ' Existing names are skipped. With 3 entries, MW3.Ini is chosen, or the next free
        ' numbered name if MW3 exists. An empty folder gives MW1.Ini.
        While IO.File.Exists(FN) = True
            fileind += 1
            FN = tFileName & "\MW" & fileind & ".Ini"
        End While
        RtrStr = FN
        Return RtrStr

    End Function
    ''' <summary>
    ''' Rebuilds the market-watch entries at the top of Start's drop-down from MWConfig.xml. Saved
    ''' item i is inserted at position i, so the saved order is kept ahead of the items already
    ''' there. When the file is missing, CreateIsDefXMLFile is called and no item is added. Always
    ''' returns True.
    ''' </summary>
    Public Function AddMenuItem() As Boolean

        Dim i As Integer
        Dim MW As MWClass = New MWClass
        Dim MWSettingsInstance As MarketWatchSettings = New MarketWatchSettings
        Dim FileName As String = Init.PathStr & "\MWConfig.xml"
        Dim ToolStripMenuDropDownItem As ToolStripMenuItem
        Dim FontStyle As Font

        If IO.File.Exists(FileName) = True Then

            MWSettingsInstance.ReadSettings()

            For i = 0 To MWSettingsInstance.MWDet.Count - 1

                With Start
                    .ToolStripDropDownButton1.DropDownItems.Insert(i, New ToolStripMenuItem(Trim(CType(MWSettingsInstance.MWDet(i), MWClass).Name)))
                    Dim j As Integer
                    If CType(MWSettingsInstance.MWDet(i), MWClass).IS_DEFAULT = "Y" Then
                        ' The scan covers indices 0 to Count-5, so the last four drop-down items
                        ' are never compared. Every checked item whose text equals the default
                        ' name turns bold, so duplicate names all become bold.
                        For j = 0 To .ToolStripDropDownButton1.DropDownItems.Count - 5
                            ToolStripMenuDropDownItem = CType(.ToolStripDropDownButton1.DropDownItems(j), ToolStripMenuItem)
                            If Trim(CType(MWSettingsInstance.MWDet(i), MWClass).Name) = ToolStripMenuDropDownItem.Text Then
                                ' A new Font is built because a Font's style is read-only. Family
                                ' and size are kept and only the style becomes Bold.
                                FontStyle = New Font(ToolStripMenuDropDownItem.Font.FontFamily, ToolStripMenuDropDownItem.Font.Size, System.Drawing.FontStyle.Bold, GraphicsUnit.Point)
                                .ToolStripDropDownButton1.DropDownItems(j).Font = FontStyle
                            End If
                        Next


                    End If
                End With

            Next

        Else
            CreateIsDefXMLFile()


        End If
        Return True

    End Function
    ''' <summary>
    ''' The first 13 slots of INIFileFldArr get the section and key names. Each MWColArr column name
    ''' follows at 13 + c, so INIFileFldArr must hold at least 13 plus the length of MWColArr. The
    ''' StreamReader throws if Client\MW3.Ini does not exist.
    ''' </summary>
    Public Function ReadIniFile() As Boolean

        Dim c As Integer
        Dim FldLen As Integer
        Dim StmRdr As IO.StreamReader
        Dim Line As String

        Init.INIFileFldArr(0).FldName = "[MW3]"
        Init.INIFileFldArr(1).FldName = "NAME"
        Init.INIFileFldArr(2).FldName = "FROZENCOLS"
        Init.INIFileFldArr(3).FldName = "ZOOMLEVEL"
        Init.INIFileFldArr(4).FldName = "HEAD_ROW_FG_BG"
        Init.INIFileFldArr(5).FldName = "NOR_ROW_FG_BG_ODD"
        Init.INIFileFldArr(6).FldName = "NOR_ROW_FG_BG_EVEN"
        Init.INIFileFldArr(7).FldName = "SEL_ROW_FG_BG"
        Init.INIFileFldArr(8).FldName = "FONT"
        Init.INIFileFldArr(9).FldName = "IS_DEFAULT"
        Init.INIFileFldArr(10).FldName = "BLANK_LINE_PRODUCT"
        Init.INIFileFldArr(11).FldName = "SEL_SERIES"
        Init.INIFileFldArr(12).FldName = "SEL_COLUMNS"

        FldLen = 13
        For c = 0 To UBound(Init.MWColArr)
            Init.INIFileFldArr(FldLen + c).FldName = Init.MWColArr(c).ColName
        Next

        StmRdr = New IO.StreamReader(Application.StartupPath.ToString & "\Client\MW3.Ini")
        Line = StmRdr.ReadLine()

        While Line IsNot Nothing
            Console.WriteLine(Line)
            Line = StmRdr.ReadLine()
        End While

        StmRdr.Close()
        Console.ReadLine()

        Return True
    End Function

    ''' <summary>
    ''' Session 0 gives "N/A" and 99 gives "Break". Any other unlisted id returns "".
    ''' </summary>
    Public Function GetSession(PassSessionId As Integer) As String

        Dim SessionStr As String = ""

        Select Case PassSessionId
            Case 0
                SessionStr = "N/A"
            Case 1
                SessionStr = "BoD"
            Case 2
                SessionStr = "Login"
            Case 3
                SessionStr = "Trading"
            Case 4
                SessionStr = "CCM"
            Case 5
                SessionStr = "Pos. Xfer"
            Case 6
                SessionStr = "Post Trading"
            Case 7
                SessionStr = "EoD"
                'new session added 
            Case 99
                SessionStr = "Break"
        End Select

        Return SessionStr

    End Function
    ''' <summary>
    ''' Returns the number written on the first line of the chosen master file, or -1 when the file
    ''' is absent. A MasterName other than the three handled leaves FileName empty. The path then
    ''' names the PathStr folder itself, File.Exists reports False for it, and the result is -1.
    ''' </summary>
    Public Function GetMasterVersion(MasterName As Init.eMastName) As Integer

        Dim FileName As String
        Dim MastName As String

        Dim PathFileName As String
        Dim MastStr As String
        Dim IfTotalLen As Integer

        FileName = ""
        PathFileName = ""
        IfTotalLen = 0

        If MasterName = Init.eMastName.Series Then
            FileName = "series.mas"
        ElseIf MasterName = Init.eMastName.Product Then
            FileName = "product.mas"
        ElseIf MasterName = Init.eMastName.InstClient Then
            FileName = "inst.mas"
        End If

        PathFileName = Init.PathStr & "\" & FileName

        If IO.File.Exists(PathFileName) = False Then
            IfTotalLen = -1
        Else
            MastStr = My.Computer.FileSystem.ReadAllText(PathFileName)

            'read the number on the 1st line, up to the carriage return
            Dim c As Integer
            ' Mid is 1-based, so c runs from 1 to Length. For a file starting "1045" & vbCrLf, the
            ' CR is at c = 5 and Val("1045") gives 1045. A file with no CR returns 0. Val stops at
            ' the first non-numeric character, so "12ab" gives 12.
            For c = 1 To MastStr.Length()
                If Asc(Mid(MastStr, c, 1)) = 13 Then
                    IfTotalLen = Val(Mid(MastStr, 1, c - 1))
                    Exit For
                End If
            Next
        End If

        Return IfTotalLen

    End Function
    ''' <summary>
    ''' Decodes a spot-price reply. It updates the matching SpotPriceArr entries with price, trend
    ''' and a display string, then rewrites SPOTPRICE.TXT from the whole array, not just from the
    ''' entries updated.
    ''' </summary>
    Public Sub UpdateSpotPriceArr(ReplyArr As Object)
        Dim FileStr As String
        Dim PriceRecCount As Integer
        Dim i As Integer
        Dim PriceId As Integer
        Dim PriceArrInd As Integer
        Dim AssetName As String
        Dim Location As String
        Dim DispStr As String

        PriceId = 460

        PriceRecCount = GetNumberLE(ReplyArr, 12, 4)
        ' Records start at byte 20 and are 44 bytes long. Within a record, offset 0 holds the
        ' price (4 bytes, in hundredths), 4 the trend letter, 5 the location (31 bytes) and 36 the
        ' asset name (8 bytes).
        PriceId = 20
        For i = 1 To PriceRecCount


            AssetName = GetZTString(System.Text.Encoding.UTF8.GetString(ReplyArr, PriceId + 36, 8))
            Location = GetZTString(System.Text.Encoding.UTF8.GetString(ReplyArr, PriceId + 5, 31))
            ' Only assets already in SpotPriceArr are updated. A record with no match is skipped
            ' but still advances the offset.
            PriceArrInd = FindAssetInSpotArr(AssetName, Location)
            If PriceArrInd >= 0 Then

                ' The raw value is in hundredths, so 12345 becomes 123.45.
                Init.SpotPriceArr(PriceArrInd).Price = GetNumberLE(ReplyArr, PriceId + 0, 4) / 100
                Init.SpotPriceArr(PriceArrInd).Trend = GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ReplyArr, PriceId + 4, 1))

                ' The display text is asset name, trend arrow, location, then the price with two
                ' decimals, e.g. "X ▲ Y 123.45". D shows red, U shows green, and any other letter
                ' shows blue.
                Init.SpotPriceArr(PriceArrInd).DispStr = Init.SpotPriceArr(PriceArrInd).AssetName.Trim & " "

                If Init.SpotPriceArr(PriceArrInd).Trend.Trim = "D" Then
                    Init.SpotPriceArr(PriceArrInd).DispStr &= "▼ "
                    Init.SpotPriceArr(PriceArrInd).DispColor = System.Drawing.Color.Red
                ElseIf Init.SpotPriceArr(PriceArrInd).Trend.Trim = "U" Then
                    Init.SpotPriceArr(PriceArrInd).DispStr &= "▲ "
                    Init.SpotPriceArr(PriceArrInd).DispColor = System.Drawing.Color.Green
                Else
                    Init.SpotPriceArr(PriceArrInd).DispStr &= "◄► "
                    Init.SpotPriceArr(PriceArrInd).DispColor = System.Drawing.Color.Blue
                End If

                Init.SpotPriceArr(PriceArrInd).DispStr &= Init.SpotPriceArr(PriceArrInd).Location.Trim & " "
                Init.SpotPriceArr(PriceArrInd).DispStr &= Format(Init.SpotPriceArr(PriceArrInd).Price, "####0.00")
            End If
            PriceId += 44
            ' After every 10 records, 20 extra bytes are skipped. Record 10 sits at 20 + 9*44 =
            ' 416, and record 11 at 416 + 44 + 20 = 480.
            If i Mod 10 = 0 Then
                PriceId += 20
            End If
        Next

        ' Each line reads asset|location|today dd/MM/yyyy|GetCorrTime|price*100|trend. Multiplying
        ' by 100 turns 123.45 back into 12345. WriteAllText with append False replaces the
        ' previous file.
        FileStr = ""
        For i = 0 To Init.SpotPriceArr.GetLength(0) - 1

            FileStr &= Init.SpotPriceArr(i).AssetName & "|"
            FileStr &= Init.SpotPriceArr(i).Location & "|"
            FileStr &= Format(Now.Date, "dd/MM/yyyy") & "|"
            FileStr &= GetCorrTime() & "|"
            FileStr &= CStr(Init.SpotPriceArr(i).Price * 100).Trim() & "|"
            FileStr &= Init.SpotPriceArr(i).Trend & vbCrLf

        Next

        My.Computer.FileSystem.WriteAllText(Init.PathStr & "\SPOTPRICE.TXT", FileStr, False)
    End Sub

    ''' <summary>
    ''' The asset name must match exactly after trimming. The location matches as a prefix: the
    ''' incoming text is cut to the stored location's trimmed length, so stored "AB" matches
    ''' incoming "ABCD", and an empty stored location matches any location. The first match wins,
    ''' and the result is -1 when nothing matches.
    ''' </summary>
    Public Function FindAssetInSpotArr(AssetName As String, Location As String) As Integer

        Dim i As Integer
        Dim FoundIndex As Integer = -1

        For i = 0 To Init.SpotPriceArr.GetLength(0) - 1

            If Init.SpotPriceArr(i).AssetName.Trim.Equals(AssetName.Trim) And Init.SpotPriceArr(i).Location.Trim.Equals(Mid(Location, 1, Init.SpotPriceArr(i).Location.Trim.Length)) Then

                FoundIndex = i
                Exit For
            End If
        Next

        Return FoundIndex

    End Function
    ''' <summary>
    ''' A linear search from index 0 returns the code of the first product with this AssetId, or ""
    ''' if none has it.
    ''' </summary>
    Public Function GetAssetCdInProdArr(AssetId As Integer) As String
        Dim AssetCdS As String = ""
        Dim i As Integer
        For i = 0 To Init.ProdArr.GetLength(0) - 1
            If Init.ProdArr(i).AssetId = AssetId Then
                AssetCdS = Init.ProdArr(i).AssetCode
                Exit For
            End If
        Next

        Return AssetCdS
    End Function

    ''' <summary>
    ''' Every character with code 32 or lower is dropped, not only those at the ends, so spaces
    ''' inside the text vanish. Reading stops at the first NUL, so "AB C" &amp; Chr(0) &amp; "X"
    ''' gives "ABC".
    ''' </summary>
    Function GetZTString(ByRef PassStr As String) As String

        'Function removes unprintable character from string

        GetZTString = ""
        Dim c As Integer

        If String.IsNullOrEmpty(PassStr) = False Then
            For c = 0 To PassStr.Length - 1
                If Asc(PassStr(c)) > 32 Then
                    GetZTString &= PassStr.Substring(c, 1)
                ElseIf Asc(PassStr(c)) = 0 Then
                    Exit For
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Same as GetZTString, except that characters with code 32 and above are kept, so inner spaces
    ''' survive: "AB C" &amp; Chr(0) &amp; "X" gives "AB C".
    ''' </summary>
    Function GetZTString32(ByRef PassStr As String) As String

        'Function removes unprintable character from string

        GetZTString32 = ""
        Dim c As Integer

        If String.IsNullOrEmpty(PassStr) = False Then
            For c = 0 To PassStr.Length - 1
                If Asc(PassStr(c)) >= 32 Then
                    GetZTString32 &= PassStr.Substring(c, 1)
                ElseIf Asc(PassStr(c)) = 0 Then
                    Exit For
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Merges asset records from message 1714 (VaR and volatility figures) or 1716 (asset value)
    ''' into AssetViewArr. Each asset keeps one slot from index 1 up, and an unknown AssetId appends
    ''' a new slot. Any other MsgId leaves everything unchanged.
    ''' </summary>
    Public Sub UpdateAssetViewArr(ByRef ByteArr() As Byte, MsgId As Integer)

        Dim AssetId As Integer
        Dim i As Integer
        Dim AssetInd As Integer
        Dim RecCount As Integer
        Dim TotRepeatCnt As Integer
        Dim RepeatCnt As Integer
        Dim RepeatStartLoc As Integer
        Dim ArrLen As Integer

        If MsgId = 1714 Then

            ' GetLength on an array that is still Nothing throws NullReferenceException, which is
            ' taken to mean zero entries.
            Try
                ArrLen = Init.AssetViewArr.GetLength(0)
            Catch ex As NullReferenceException
                ArrLen = 0
            End Try

            ' The reply comes in 504-byte blocks holding up to 15 records of 32 bytes each, plus
            ' 24 bytes per block that are not record data. For 1008 bytes that is 2 blocks and
            ' (1008 - 48) / 32 = 30 records.
            TotRepeatCnt = Int(ByteArr.GetLength(0) / 504)

            RecCount = (ByteArr.GetLength(0) - TotRepeatCnt * 24) / 32
            ' At 15 or fewer computed records, the count is read instead from the 2-byte field at
            ' offset 12.
            If RecCount <= 15 Then
                RecCount = GetNumberLE(ByteArr, 12, 2)
            End If

            For i = 1 To RecCount

                ' Record i lies in block (i-1)\15. For i = 15 the start is 14*32 = 448, and for i
                ' = 16 it is 504, the start of the second block. The field offsets below are
                ' relative to that start.
                RepeatCnt = Int((i - 1) / 15)
                RepeatStartLoc = RepeatCnt * 504 + ((i - RepeatCnt * 15 - 1) * 32)

                AssetId = GetNumberLE(ByteArr, RepeatStartLoc + 16, 4)
                If ArrLen > 0 Then
                    AssetInd = FindAssetId(AssetId)
                Else
                    ' The first record on an empty array sizes it to indices 0..1 and uses slot 1,
                    ' in line with FindAssetId searching from 1.
                    ReDim Preserve Init.AssetViewArr(1)
                    AssetInd = 1
                End If
                If AssetInd < 0 Then
                    ' When the asset is not found, the array grows by one and the new last slot
                    ' receives it.
                    ReDim Preserve Init.AssetViewArr(Init.AssetViewArr.GetLength(0))
                    AssetInd = Init.AssetViewArr.GetLength(0) - 1
                End If
                Init.AssetViewArr(AssetInd).AssetId = AssetId
                Init.AssetViewArr(AssetInd).CurrVaRPerc = GetNumberLE(ByteArr, RepeatStartLoc + 20, 4)
                Init.AssetViewArr(AssetInd).DayHighVaRPerc = GetNumberLE(ByteArr, RepeatStartLoc + 24, 4)
                Init.AssetViewArr(AssetInd).DayLowVaRPerc = GetNumberLE(ByteArr, RepeatStartLoc + 28, 4)
                Init.AssetViewArr(AssetInd).DayVol = GetNumberLE(ByteArr, RepeatStartLoc + 32, 4)
                Init.AssetViewArr(AssetInd).AnnVol = GetNumberLE(ByteArr, RepeatStartLoc + 36, 4)
                Init.AssetViewArr(AssetInd).AssetCode = GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ByteArr, RepeatStartLoc + 40, 8))
                ' ArrLen is refreshed so that later records in the same reply search the slots
                ' added here.
                ArrLen = Init.AssetViewArr.GetLength(0)
            Next

        ElseIf MsgId = 1716 Then

            Try
                ArrLen = Init.AssetViewArr.GetLength(0)
            Catch ex As NullReferenceException
                ArrLen = 0
            End Try

            ' Message 1716 uses 512-byte blocks with up to 31 records of 16 bytes each, plus 16
            ' bytes per block that are not record data. When 31 or fewer records are computed, the
            ' count is read from the 4-byte field at offset 12. Record 32 starts at 512.
            TotRepeatCnt = Int(ByteArr.GetLength(0) / 512)

            RecCount = (ByteArr.GetLength(0) - TotRepeatCnt * 16) / 16
            If RecCount <= 31 Then
                RecCount = GetNumberLE(ByteArr, 12, 4)
            End If

            For i = 1 To RecCount

                RepeatCnt = Int((i - 1) / 31)
                RepeatStartLoc = RepeatCnt * 512 + ((i - RepeatCnt * 31 - 1) * 16)
                AssetId = GetNumberLE(ByteArr, RepeatStartLoc + 16, 4)

                If ArrLen > 0 Then
                    AssetInd = FindAssetId(AssetId)
                Else
                    ReDim Preserve Init.AssetViewArr(1)
                    AssetInd = 1
                End If
                If AssetInd < 0 Then
                    ReDim Preserve Init.AssetViewArr(Init.AssetViewArr.GetLength(0))
                    AssetInd = Init.AssetViewArr.GetLength(0) - 1
                End If
                Init.AssetViewArr(AssetInd).AssetId = AssetId
                Init.AssetViewArr(AssetInd).AssetValue = GetNumberLE(ByteArr, RepeatStartLoc + 20, 4)
                Init.AssetViewArr(AssetInd).AssetCode = GetTrimmedStr(System.Text.Encoding.UTF8.GetString(ByteArr, RepeatStartLoc + 24, 8))

                ' Only after DLCompleteFlag is set is the new value also pushed into every MWArr
                ' row with the same AssetId, row 0 included.
                If Init.DLCompleteFlag = True Then
                    If Init.MWArr IsNot Nothing Then
                        Dim j As Integer
                        For j = 0 To Init.MWArr.Length - 1
                            If Init.MWArr(j).AssetId = Init.AssetViewArr(AssetInd).AssetId Then
                                Init.MWArr(j).AssetValue = Init.AssetViewArr(AssetInd).AssetValue
                            End If
                        Next
                    End If
                End If

                ArrLen = Init.AssetViewArr.GetLength(0)
            Next
        End If

    End Sub

    ''' <summary>
    ''' The search starts at 1 because slot 0 of AssetViewArr is never filled. It returns the first
    ''' matching slot, or -1. It throws if the array is Nothing, which is why UpdateAssetViewArr
    ''' calls it only when ArrLen &gt; 0.
    ''' </summary>
    Public Function FindAssetId(PassAssetId As Integer) As Integer

        Dim i As Integer
        Dim AssetInd As Integer

        AssetInd = -1
        For i = 1 To Init.AssetViewArr.GetLength(0) - 1
            If Init.AssetViewArr(i).AssetId = PassAssetId Then
                AssetInd = i
                Exit For
            End If
        Next

        Return AssetInd

    End Function

    ''' <summary>
    ''' Puts each underlying's close (underlying.mas, in rupees) into AssetValue of the market-watch rows of
    ''' that asset, in the row's price units (x PriceDenom), as FillGrid reads it.
    ''' </summary>
    Public Function UpdateAssetCloseInMWArr() As Boolean
        Dim ULIdx As Integer
        ' SeriesArr(i) is used for row i's PriceDenom because MWArr rows share their index with
        ' SeriesArr. A close of 250.5 with PriceDenom 100 stores 25050. Rows whose asset is not
        ' found keep their earlier AssetValue.
        For i As Integer = 1 To Init.MWArr.GetLength(0) - 1
            ULIdx = GetUnderlyingIdxFromUnderlyingId(Init.MWArr(i).AssetId)
            If ULIdx >= 0 Then Init.MWArr(i).AssetValue = Init.UnderlyingArr(ULIdx).ClosePrice * Init.SeriesArr(i).PriceDenom
        Next
        Return True
    End Function
    ''' <summary>
    ''' Each pass resizes MWArr to upper bound i with ReDim Preserve. MWArr therefore ends exactly
    ''' as long as SeriesArr and keeps the rows it already had. When SeriesArr holds only slot 0,
    ''' MWArr is left as it was.
    ''' </summary>
    Public Sub FillMktWatchArr()
        Dim i As Integer
        Dim j As Integer
        Dim Ind As Integer

        Ind = 0
        ' User defined market watch window
        For i = 1 To Init.SeriesArr.GetLength(0) - 1

            ReDim Preserve Init.MWArr(i)

            Init.MWArr(i).SeriesType = Init.SeriesArr(i).SeriesType
            Init.MWArr(i).SeriesCode = Init.SeriesArr(i).SeriesCode
            Init.MWArr(i).SeriesId = Init.SeriesArr(i).SeriesId
            Init.MWArr(i).ProdCode = Init.SeriesArr(i).ProdCode
            Init.MWArr(i).ProdId = Init.SeriesArr(i).ProdId
            Init.MWArr(i).MarketLot = Init.SeriesArr(i).LotSize
            Init.MWArr(i).ProdType = Init.SeriesArr(i).ProdType
            Init.MWArr(i).Maturity = ""
            ' Asset code, PQF and trading unit come through the product id found from the series
            ' id. Tick size uses the series' own ProdId.
            Init.MWArr(i).AssetCode = GetAssetCode(GetProductIdfromSeriesId(Init.SeriesArr(i).SeriesId))
            Init.MWArr(i).AssetId = Init.SeriesArr(i).AssetId
            Init.MWArr(i).SeriesName = Init.SeriesArr(i).SeriesName
            Init.MWArr(i).PQF = GetProductPQF(GetProductIdfromSeriesId(Init.SeriesArr(i).SeriesId))
            Init.MWArr(i).TradingUnit = GetProductTU(GetProductIdfromSeriesId(Init.SeriesArr(i).SeriesId))
            Init.MWArr(i).Multiplier = Init.SeriesArr(i).Multiplier
            Init.MWArr(i).TickSize = GetProductTS(Init.SeriesArr(i).ProdId)
            Init.MWArr(i).SeriesStartDate = Init.SeriesArr(i).SeriesStartDate
            ' The expiry date, empty maturity and zero last-trade time are fixed starting values,
            ' not copied from the series.
            Init.MWArr(i).SeriesExpDate = "01/01/1900"
            Init.MWArr(i).ClosePrice = Init.SeriesArr(i).ClosePrice
            Init.MWArr(i).PrevOpenInt = Init.SeriesArr(i).PrevOpenInt
            Init.MWArr(i).LastTrdTime = "00:00:00"

            ' Each row gets a fresh five-entry BBOArr (indices 0 to 4), which drops any depth the
            ' row held before.
            ReDim Init.MWArr(i).BBOArr(4)

        Next

        If Init.EnableSpreadFlag = True Then

        End If

    End Sub
    ''' <summary>
    ''' Builds MWDCArr from SeriesDCArr in the same index-for-index way as FillMktWatchArr. Here
    ''' maturity and expiry are copied from the series, and product fields are read through ProdArr
    ''' at the index FindProductArrIndex returns.
    ''' </summary>
    Public Sub FillMktWatchDCArr()
        Dim i As Integer
        Dim j As Integer
        Dim Ind As Integer

        Ind = 0
        Dim SeriesId As Integer
        Dim ProdId As Integer
        Dim ProdInd As Integer

        ' User defined market watch window
        For i = 1 To Init.SeriesDCArr.GetLength(0) - 1

            ReDim Preserve Init.MWDCArr(i)

            SeriesId = Init.SeriesDCArr(i).SeriesId
            ProdId = Init.SeriesDCArr(i).ProdId
            ' ProdInd is used directly as a ProdArr index, so each series' product must be present
            ' in ProdArr.
            ProdInd = FindProductArrIndex(ProdId)

            Init.MWDCArr(i).SeriesType = Init.SeriesDCArr(i).SeriesType
            Init.MWDCArr(i).SeriesCode = Init.SeriesDCArr(i).SeriesCode
            Init.MWDCArr(i).SeriesId = Init.SeriesDCArr(i).SeriesId
            Init.MWDCArr(i).ProdCode = Init.SeriesDCArr(i).ProdCode
            Init.MWDCArr(i).ProdId = Init.SeriesDCArr(i).ProdId
            Init.MWDCArr(i).MarketLot = Init.SeriesDCArr(i).MarketLot
            Init.MWDCArr(i).ProdType = Init.SeriesDCArr(i).ProdType
            Init.MWDCArr(i).Maturity = Init.SeriesDCArr(i).ContractMonth
            Init.MWDCArr(i).AssetCode = GetAssetCode(Init.ProdArr(ProdInd).ProdId)
            Init.MWDCArr(i).AssetId = Init.SeriesDCArr(i).AssetId
            Init.MWDCArr(i).SeriesName = Init.SeriesDCArr(i).SeriesName
            Init.MWDCArr(i).PQF = GetProductPQF(Init.ProdArr(ProdInd).ProdId)
            Init.MWDCArr(i).TradingUnit = GetProductTU(Init.ProdArr(ProdInd).ProdId)
            Init.MWDCArr(i).Multiplier = Init.SeriesDCArr(i).Multiplier
            Init.MWDCArr(i).TickSize = GetProductTS(Init.ProdArr(ProdInd).ProdId)
            Init.MWDCArr(i).SeriesStartDate = Init.SeriesDCArr(i).SeriesStartDate
            Init.MWDCArr(i).SeriesExpDate = Init.SeriesDCArr(i).SeriesExpDate
            Init.MWDCArr(i).LastTrdTime = "00:00:00"

            ReDim Init.MWDCArr(i).BBOArr(4)

        Next


    End Sub
    ''' <summary>
    ''' Loads closing prices from CLOSEPRICE.TXT into MWArr. A missing file changes nothing.
    ''' </summary>
    Public Sub FillClosePrice()

        Dim FileName As String
        Dim FilePath As String
        Dim fileStrm As IO.StreamReader
        Dim FileLine As String
        Dim LineArr As String
        Dim LineArr1() As String
        Dim LineCnt As Integer
        Dim j As Integer
        Dim ArrInd As Integer
        Dim ListArr As ArrayList = New ArrayList

        FileName = "CLOSEPRICE.TXT"
        FilePath = Init.PathStr & "\" & FileName

        If IO.File.Exists(FilePath) Then
            fileStrm = New IO.StreamReader(FilePath)

            ' All lines are read into ListArr first and the file is closed before any parsing.
            FileLine = fileStrm.ReadLine()

            While FileLine IsNot Nothing

                LineCnt += 1

                ListArr.Add(FileLine)
                FileLine = fileStrm.ReadLine()
            End While
            fileStrm.Close()

            For j = 0 To ListArr.Count - 1
                LineArr = ListArr.Item(j)
                ' Field 0 is the series id and field 2 the close. A line with fewer than three "|"
                ' fields throws IndexOutOfRangeException.
                LineArr1 = LineArr.Split("|")

                ' The index FindSeriesId returns is applied directly to MWArr, so it must be an
                ' MWArr row index.
                ArrInd = FindSeriesId(LineArr1(0))
                If ArrInd >= 0 Then
                    ' The close is scaled by 100, so "56.75" becomes 5675. CType parses with the
                    ' current culture's number format.
                    Init.MWArr(ArrInd).ClosePrice = Val(CType(LineArr1(2), Double) * 100)
                End If

            Next

            Console.ReadLine()
        End If

    End Sub


End Module
