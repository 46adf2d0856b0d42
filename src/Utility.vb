' Loads the pipe-delimited series master files into the shared SeriesArr and SeriesDCArr arrays,
' answers id lookups against those arrays and ProdArr, and supplies byte, string, time and label
' conversions plus a spread-grid setup routine. Records are stored from index 1 upward, so every
' lookup scans from 1 and treats slot 0 as empty. FillSeriesArr must run after ProdArr is filled,
' because it stores each series' position in ProdArr. GetToken and GetToken13 extract fields for
' both loaders. GetTimeStr decodes character-coded timestamps, shifts them through GetNewTime
' using the shared TCorrection offset, and GetDateTimeArr packs that text back into bytes.
#Region " Imports "

Option Explicit On
Imports System.Drawing.Printing
Imports System.Math
Imports System.Text
Imports System.Windows.Forms
Imports System.Drawing
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports System.Security.Cryptography.X509Certificates
Imports System.Data.SqlClient
Imports NORRANOR.Init


#End Region
Partial Module Utility

#Region " Mater Files Read "

    ''' <summary>
    ''' Parses PathStr\series.mas into SeriesArr, one element per record line, then links each
    ''' series to its product. It always returns True; a missing file or a malformed numeric field
    ''' surfaces as an exception from ReadAllText or Convert instead.
    ''' </summary>
    Public Function FillSeriesArr() As Boolean

        Dim k, n As Integer
        Dim IsASCWithPrev10, IsFirstToken As Boolean
        Dim FileStr As String
        Dim aStr As String
        Dim SeriesCnt As Int32

        FileStr = My.Computer.FileSystem.ReadAllText(PathStr & "\series.mas")

        ' The flag starts False, so text before the first line feed is never parsed as a record
        ' and the first line acts as a header.
        IsASCWithPrev10 = False
        SeriesCnt = 0

        ' Mid is 1-based, so starting at 5 means a line feed among the first four characters is
        ' never seen.
        For i As Integer = 5 To FileStr.Length

            ' A line feed only arms the flag; the record is read at the next non-line-feed
            ' character, which is the start of the following line.
            If (Asc(Mid(FileStr, i, 1)) = 10) Then
                IsASCWithPrev10 = True
            Else
                If IsASCWithPrev10 = True Then

                    ' Lines whose first field does not evaluate to a positive number (blank or
                    ' text lines) are skipped without using a slot.
                    If Val(GetToken(i, 1, FileStr)) > 0 Then

                        SeriesCnt = SeriesCnt + 1

                        ' The array grows by one element per record and slot 0 is left at its
                        ' default, which is why the Get* lookups start at 1.
                        ReDim Preserve SeriesArr(SeriesCnt)

                        '---- Set header fields ----

                        aStr = GetToken(i, 1, FileStr)
                        SeriesArr(SeriesCnt).ProdId = Val(aStr)

                        aStr = GetToken(i, 2, FileStr)
                        SeriesArr(SeriesCnt).ProdType = (aStr)

                        aStr = GetToken(i, 3, FileStr)
                        SeriesArr(SeriesCnt).AssetId = Val(aStr)

                        aStr = GetToken(i, 4, FileStr)
                        SeriesArr(SeriesCnt).ProdCode = (aStr)

                        aStr = GetToken(i, 5, FileStr)
                        SeriesArr(SeriesCnt).SeriesName = (aStr)

                        aStr = GetToken(i, 6, FileStr)
                        SeriesArr(SeriesCnt).SeriesCode = (aStr)

                        aStr = GetToken(i, 7, FileStr)
                        SeriesArr(SeriesCnt).SeriesId = Val(aStr)

                        aStr = GetToken(i, 8, FileStr)
                        SeriesArr(SeriesCnt).SeriesType = (aStr)

                        aStr = GetToken(i, 9, FileStr)
                        SeriesArr(SeriesCnt).Multiplier = Val(aStr)

                        aStr = GetToken(i, 10, FileStr)
                        SeriesArr(SeriesCnt).LotSize = Val(aStr)

                        aStr = GetToken(i, 11, FileStr)
                        SeriesArr(SeriesCnt).PriceDenom = Val(aStr)

                        aStr = GetToken(i, 12, FileStr)
                        SeriesArr(SeriesCnt).MarketLot = Val(aStr)

                        aStr = GetToken(i, 13, FileStr)
                        SeriesArr(SeriesCnt).SeriesStartDate = (aStr)

                        aStr = GetToken(i, 14, FileStr)
                        SeriesArr(SeriesCnt).SOQ_Min = Val(aStr)

                        aStr = GetToken(i, 15, FileStr)
                        SeriesArr(SeriesCnt).SOQ_Max = Val(aStr)

                        aStr = GetToken(i, 16, FileStr)
                        ' Fields read with Val become 0 when empty or non-numeric, but
                        ' Convert.ToDecimal and Convert.ToInt32 throw FormatException on an empty
                        ' or non-numeric token, aborting the whole load.
                        SeriesArr(SeriesCnt).DPRPerc_High = Convert.ToDecimal(aStr)

                        aStr = GetToken(i, 17, FileStr)
                        SeriesArr(SeriesCnt).DPRPerc_Low = Convert.ToDecimal(aStr)

                        aStr = GetToken(i, 18, FileStr)
                        SeriesArr(SeriesCnt).ClosePrice = Convert.ToDecimal(aStr)

                        aStr = GetToken(i, 19, FileStr)
                        SeriesArr(SeriesCnt).PrevOpenInt = Convert.ToInt32(aStr)

                        aStr = GetToken(i, 20, FileStr)
                        SeriesArr(SeriesCnt).LU_DealId = Convert.ToInt32(aStr)

                        aStr = GetToken(i, 21, FileStr)
                        SeriesArr(SeriesCnt).LU_SettlementTypeId = Convert.ToInt32(aStr)

                        aStr = GetToken(i, 22, FileStr)
                        SeriesArr(SeriesCnt).LU_QuotaId = Convert.ToInt32(aStr)

                        aStr = GetToken(i, 23, FileStr)
                        SeriesArr(SeriesCnt).DeliCenterId = Convert.ToInt32(aStr)

                        aStr = GetToken(i, 24, FileStr)
                        SeriesArr(SeriesCnt).PriceProtectionPerc = Convert.ToDecimal(aStr)

                        aStr = GetToken(i, 25, FileStr)
                        SeriesArr(SeriesCnt).TickSize = Convert.ToDecimal(aStr)

                        aStr = GetToken(i, 26, FileStr)
                        SeriesArr(SeriesCnt).TUFact = (aStr)

                        ' The last field has no closing pipe, so GetToken13 also treats a carriage
                        ' return as a delimiter to stop at the end of the line.
                        aStr = GetToken13(i, 27, FileStr)
                        If aStr.IndexOf(ChrW(13)) > 0 Then
                            aStr = aStr.Substring(0, aStr.IndexOf(ChrW(13)))
                        End If
                        SeriesArr(SeriesCnt).TokenNo = (aStr)

                        ' Every loaded series starts with status "A".
                        SeriesArr(SeriesCnt).SeriesStatus = "A"

                    End If

                    ' Clearing the flag ensures the remaining characters of this line are not
                    ' treated as further record starts.
                    IsASCWithPrev10 = False
                End If
            End If

        Next

        '---- to set res values ----

        For k = 0 To SeriesArr.Length - 1
            ' Links each series to the first ProdArr entry with the same ProdCode; a series with
            ' no match keeps its existing ProdArrIdx.
            For n = 0 To ProdArr.Length - 1
                If SeriesArr(k).ProdCode = ProdArr(n).ProdCode Then
                    SeriesArr(k).ProdArrIdx = n
                    Exit For
                End If
            Next
        Next

        Return True

    End Function

    ''' <summary>
    ''' Parses PathStr\seriesDC.mas into SeriesDCArr with the same line and record rules as
    ''' FillSeriesArr, but with its own column order and without linking to ProdArr.
    ''' </summary>
    Public Function FillSeriesDCArr() As Boolean

        Dim IsASCWithPrev10, IsFirstToken As Boolean
        Dim FileStr As String
        Dim aStr As String
        Dim SeriesCnt As Int32

        FileStr = My.Computer.FileSystem.ReadAllText(PathStr & "\seriesDC.mas")

        IsASCWithPrev10 = False
        SeriesCnt = 0

        For i As Integer = 5 To FileStr.Length

            If (Asc(Mid(FileStr, i, 1)) = 10) Then
                IsASCWithPrev10 = True

            Else
                If IsASCWithPrev10 = True Then

                    If Val(GetToken(i, 1, FileStr)) > 0 Then

                        SeriesCnt = SeriesCnt + 1
                        ReDim Preserve SeriesDCArr(SeriesCnt)

                        '---- Set header fields ----

                        aStr = GetToken(i, 1, FileStr)
                        SeriesDCArr(SeriesCnt).ProdId = Val(aStr)

                        aStr = GetToken(i, 2, FileStr)
                        SeriesDCArr(SeriesCnt).ProdType = (aStr)

                        aStr = GetToken(i, 3, FileStr)
                        SeriesDCArr(SeriesCnt).AssetId = Val(aStr)

                        aStr = GetToken(i, 4, FileStr)
                        SeriesDCArr(SeriesCnt).ProdCode = (aStr)

                        aStr = GetToken(i, 5, FileStr)
                        SeriesDCArr(SeriesCnt).SeriesName = (aStr)

                        aStr = GetToken(i, 6, FileStr)
                        SeriesDCArr(SeriesCnt).SeriesCode = (aStr)

                        aStr = GetToken(i, 7, FileStr)
                        SeriesDCArr(SeriesCnt).SeriesId = Val(aStr)

                        aStr = GetToken(i, 8, FileStr)
                        SeriesDCArr(SeriesCnt).SeriesType = (aStr)

                        aStr = GetToken(i, 9, FileStr)
                        SeriesDCArr(SeriesCnt).Multiplier = Val(aStr)

                        aStr = GetToken(i, 10, FileStr)
                        ' Column positions differ from series.mas: here token 10 is PriceDenom,
                        ' whereas series.mas holds LotSize at token 10.
                        SeriesDCArr(SeriesCnt).PriceDenom = Val(aStr)

                        aStr = GetToken(i, 11, FileStr)
                        SeriesDCArr(SeriesCnt).MarketLot = Val(aStr)

                        aStr = GetToken(i, 12, FileStr)
                        SeriesDCArr(SeriesCnt).C_Depth = Val(aStr)

                        aStr = GetToken(i, 13, FileStr)
                        SeriesDCArr(SeriesCnt).Call_Put = (aStr)

                        aStr = GetToken(i, 14, FileStr)
                        SeriesDCArr(SeriesCnt).OptionType = (aStr)

                        aStr = GetToken(i, 15, FileStr)
                        SeriesDCArr(SeriesCnt).StrikePrice = Val(aStr)

                        aStr = GetToken(i, 16, FileStr)
                        SeriesDCArr(SeriesCnt).NearSeriesId = Val(aStr)

                        aStr = GetToken(i, 17, FileStr)
                        SeriesDCArr(SeriesCnt).FarSeriesId = Val(aStr)

                        aStr = GetToken(i, 18, FileStr)
                        SeriesDCArr(SeriesCnt).SeriesStartDate = (aStr)

                        aStr = GetToken(i, 19, FileStr)
                        SeriesDCArr(SeriesCnt).SeriesExpDate = (aStr)

                        aStr = GetToken(i, 20, FileStr)
                        SeriesDCArr(SeriesCnt).DPRPerc_High = Convert.ToDecimal(aStr)

                        aStr = GetToken(i, 21, FileStr)
                        SeriesDCArr(SeriesCnt).DPRPerc_Low = Convert.ToDecimal(aStr)

                        ' ContractMonth is the last field of the line, so the carriage return must
                        ' act as its terminator.
                        aStr = GetToken13(i, 22, FileStr)
                        If aStr.IndexOf(ChrW(13)) > 0 Then
                            aStr = aStr.Substring(0, aStr.IndexOf(ChrW(13)))
                        End If
                        SeriesDCArr(SeriesCnt).ContractMonth = (aStr)

                    End If

                    IsASCWithPrev10 = False
                End If
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' Returns the TokenNo-th field counted from position i, where field n is the text after the
    ''' (n-1)th pipe and before the nth; for "12|F|7|" read from its first character, token 1 is
    ''' "12" and token 2 is "F".
    ''' </summary>
    Private Function GetToken(ByVal i As Integer, ByVal TokenNo As Integer, ByVal SearchStr As String) As String

        Dim k As Integer
        Dim TokenCnt As Integer
        Dim RetStr As String

        'Return to calling program after reading token
        RetStr = ""
        TokenCnt = 0
        ' The scan does not stop at line breaks, so a line with too few pipes takes its later
        ' tokens from the text of the next line.
        For k = i To Len(SearchStr)
            If Mid(SearchStr, k, 1) = "|" Then
                TokenCnt = TokenCnt + 1
                If TokenCnt = TokenNo Then Exit For
                RetStr = ""

            Else
                RetStr = RetStr & Mid(SearchStr, k, 1)
            End If
        Next

        ' If fewer than TokenNo pipes remain before the end of the string, the result is empty.
        If TokenCnt = TokenNo Then
            GetToken = RetStr
        Else
            GetToken = ""
        End If

    End Function

    ''' <summary>
    ''' Same counting as GetToken, except that a carriage return also closes a field, so on "5|X"
    ''' followed by CR LF token 2 is "X".
    ''' </summary>
    Private Function GetToken13(ByVal i As Integer, ByVal TokenNo As Integer, ByVal SearchStr As String) As String

        Dim k As Integer
        Dim TokenCnt As Integer
        Dim RetStr As String

        'Return to calling program after reading token
        RetStr = ""
        TokenCnt = 0
        For k = i To Len(SearchStr)
            If Mid(SearchStr, k, 1) = "|" Or Mid(SearchStr, k, 1) = ChrW(13) Then
                TokenCnt = TokenCnt + 1
                If TokenCnt = TokenNo Then Exit For
                RetStr = ""

            Else
                RetStr = RetStr & Mid(SearchStr, k, 1)
            End If
        Next

        If TokenCnt = TokenNo Then
            GetToken13 = RetStr
        Else
            GetToken13 = ""
        End If

    End Function

    ''' <summary>
    ''' Linear search from index 1; returns the first matching SeriesName, or an empty string when
    ''' the id is not loaded.
    ''' </summary>
    Public Function GetSeriesName(ByVal SeriesId As Int32) As String

        Dim j As Integer
        Dim RetStr As String

        RetStr = ""
        For j = 1 To SeriesArr.GetLength(0) - 1
            If SeriesArr(j).SeriesId = SeriesId Then
                RetStr = SeriesArr(j).SeriesName
                Exit For
            End If
        Next

        Return RetStr

    End Function

    Public Function GetSeriesCode(ByVal SeriesId As Int32) As String

        Dim j As Integer
        Dim RetStr As String

        RetStr = ""
        For j = 1 To SeriesArr.GetLength(0) - 1
            If SeriesArr(j).SeriesId = SeriesId Then
                RetStr = SeriesArr(j).SeriesCode
                Exit For
            End If
        Next

        Return RetStr

    End Function

    ''' <summary>
    ''' Searches SeriesDCArr rather than SeriesArr, so ids loaded only from series.mas are not found
    ''' here.
    ''' </summary>
    Public Function GetSeriesDCCode(ByVal SeriesId As Int32) As String

        Dim j As Integer
        Dim RetStr As String

        RetStr = ""
        For j = 1 To SeriesDCArr.GetLength(0) - 1
            If SeriesDCArr(j).SeriesId = SeriesId Then
                RetStr = SeriesDCArr(j).SeriesCode
                Exit For
            End If
        Next

        Return RetStr

    End Function

    Public Function GetSeriesType(ByVal SeriesId As Int32) As String

        Dim j As Integer
        Dim RetStr As String

        RetStr = ""
        For j = 1 To SeriesArr.GetLength(0) - 1
            If SeriesArr(j).SeriesId = SeriesId Then
                RetStr = SeriesArr(j).SeriesType
                Exit For
            End If
        Next

        Return RetStr

    End Function

    Public Function GetSeriesMaturity(ByVal SeriesId As Int32) As String

        Dim RetStr As String

        RetStr = ""

        Return RetStr

    End Function

    Public Function GetSeriesContractMonth(ByVal SeriesId As Int32) As String

        Dim RetStr As String

        RetStr = ""
        Return RetStr

    End Function

    '---- Get Product type from Trading Member Series Mast ----

    Public Function GetProductType(ByVal SeriesId As Int32) As String

        Dim j As Integer
        Dim RetStr As String

        RetStr = ""
        For j = 1 To SeriesArr.GetLength(0) - 1
            If SeriesArr(j).SeriesId = SeriesId Then
                RetStr = SeriesArr(j).ProdType
                Exit For
            End If
        Next

        Return RetStr

    End Function

    '---- Get Product id from Trading Member series Mast ----

    Public Function GetProductIdfromSeriesId(ByVal SeriesId As Int32) As Int32

        Dim j As Integer
        Dim RetStr As String

        ' RetStr is a String, so the numeric ProdId round-trips through text and CInt; an unknown
        ' id yields 0.
        RetStr = 0
        For j = 1 To SeriesArr.GetLength(0) - 1
            If SeriesArr(j).SeriesId = SeriesId Then
                RetStr = SeriesArr(j).ProdId
                Exit For
            End If
        Next

        Return CInt(RetStr)

    End Function

    Public Function GetProductIdfromSeriesDCId(ByVal SeriesDCId As Int32) As Int32

        Dim j As Integer
        Dim RetStr As String

        RetStr = 0
        For j = 1 To SeriesDCArr.GetLength(0) - 1
            If SeriesDCArr(j).SeriesId = SeriesDCId Then
                RetStr = SeriesDCArr(j).ProdId
                Exit For
            End If
        Next

        Return CInt(RetStr)

    End Function

    Public Function GetSeriesCallPut(ByVal SeriesId As Int32) As String

        Dim RetStr As String

        RetStr = ""
        Return RetStr

    End Function

    Public Function GetSeriesStrikePrice(ByVal SeriesId As Int32) As Int32

        Dim RetInt As Int32

        RetInt = 0
        Return RetInt

    End Function

    ''' <summary>
    ''' Returns the product's ProdCode field for the id, or an empty string if ProdArr has no match
    ''' from index 1.
    ''' </summary>
    Public Function GetProductName(ByVal ProductId As Int32) As String

        Dim j As Integer
        Dim RetStr As String

        RetStr = ""
        For j = 1 To ProdArr.GetLength(0) - 1
            If ProdArr(j).ProdId = ProductId Then
                RetStr = ProdArr(j).ProdCode
                Exit For
            End If
        Next

        Return RetStr

    End Function

    ''' <summary>
    ''' Any value other than "A" or "U", including an empty string, is reported as "Delete".
    ''' </summary>
    Public Function GetAUDCode(ByVal PassAUD As String) As String

        If PassAUD = "A" Then
            Return "Add"
        ElseIf PassAUD = "U" Then
            Return "Update"
        Else
            Return "Delete"
        End If

    End Function

    Public Function GetProductPQF(ByVal ProductId As Int32) As String

        Dim j As Integer
        Dim RetStr As String

        RetStr = ""
        For j = 1 To ProdArr.GetLength(0) - 1
            If ProdArr(j).ProdId = ProductId Then
                RetStr = ProdArr(j).PQFactStr
                Exit For
            End If
        Next

        Return RetStr

    End Function

    Public Function GetProductTU(ByVal ProductId As Int32) As String

        Dim j As Integer
        Dim RetStr As String

        RetStr = ""
        For j = 1 To ProdArr.GetLength(0) - 1
            If ProdArr(j).ProdId = ProductId Then
                RetStr = ProdArr(j).TreadingUnit
                Exit For
            End If
        Next

        Return RetStr

    End Function

    Public Function GetProductTS(ByVal ProductId As Int32) As Integer

        Dim j As Integer
        Dim RetStr As Integer

        RetStr = 0
        For j = 1 To ProdArr.GetLength(0) - 1
            If ProdArr(j).ProdId = ProductId Then
                ' The Integer conversion rounds away any fraction, so a tick size of 0.05 comes
                ' back as 0.
                RetStr = CType(ProdArr(j).TickSize, Integer)
                Exit For
            End If
        Next

        Return RetStr

    End Function

    Public Function GetAssetCode(ByVal ProductId As Int32) As String

        Dim j As Integer
        Dim RetStr As String

        RetStr = ""
        For j = 1 To ProdArr.GetLength(0) - 1
            If ProdArr(j).ProdId = ProductId Then
                RetStr = ProdArr(j).AssetCode
                Exit For
            End If
        Next

        Return RetStr

    End Function

    ''' <summary>
    ''' Builds a little-endian 4-byte array by masking each byte and dividing it down; for 258 the
    ''' masks give 2 and 256, so the result is 2, 1, 0, 0.
    ''' </summary>
    Public Function GetInt2ByteArrLE(ByVal NumVal As Int32) As Byte()

        Dim ByteArr(3) As Byte
        Dim OPVal As Int32

        OPVal = NumVal And 255
        ByteArr(0) = CByte(OPVal)

        OPVal = NumVal And 65280
        ByteArr(1) = CByte(OPVal / (2 ^ 8))

        OPVal = NumVal And 16711680
        ByteArr(2) = CByte(OPVal / (2 ^ 16))

        ' The mask literal does not fit in Int32, so the And is done as Long and CInt throws
        ' OverflowException when the top byte is 128 or more, which includes every negative
        ' NumVal.
        OPVal = CInt(NumVal And 4278190080)
        ByteArr(3) = CByte(OPVal / (2 ^ 24))

        Return ByteArr

    End Function

    ''' <summary>
    ''' BitConverter uses the machine's byte order, which is little-endian on x86 and x64.
    ''' </summary>
    Public Function GetInt2ByteArr(ByVal NumVal As Int32) As Byte()
        Return BitConverter.GetBytes(NumVal)
    End Function

    Public Function GetSignInt2ByteArr(ByVal NumVal As Int32) As Byte()
        Return BitConverter.GetBytes(NumVal)
    End Function

    Public Function GetShort2ByteArr(ByVal NumVal As UInt16) As Byte()
        Return BitConverter.GetBytes(NumVal)
    End Function

    ''' <summary>
    ''' Reverses only on little-endian hosts so the high byte always comes first; 258 gives 1, 2.
    ''' </summary>
    Public Function GetShort2ByteArrBE(ByVal NumVal As UInt16) As Byte()
        Dim ByteArr() As Byte = BitConverter.GetBytes(NumVal)
        If BitConverter.IsLittleEndian Then Array.Reverse(ByteArr)
        Return ByteArr
    End Function
#End Region

#Region "Function SetGridRow"

    ' Set Headers and grid properties

    Public Function SetGridRow(ByRef PassGrid As FpSpread, ByVal SheetIndex As Int32) As Boolean

        Dim k As Integer

        ' Sheet 0's header height is set before the index check, so it changes even when
        ' SheetIndex is out of range, and sheet 0 must exist.
        PassGrid.Sheets(0).ColumnHeader.Rows(0).Height = 30

        If SheetIndex <= PassGrid.Sheets.Count - 1 Then

            With PassGrid.Sheets(SheetIndex)
                ' With two or more header rows, the top row is blanked and takes the alignment of
                ' the row below it.
                If .ColumnHeader.Rows.Count >= 2 Then
                    For k = 0 To .ColumnHeader.Columns.Count - 1
                        .ColumnHeader.Cells(0, k).Text = ""
                        .ColumnHeader.Cells(0, k).HorizontalAlignment = .ColumnHeader.Cells(1, k).HorizontalAlignment
                    Next
                End If
                ' Every data column is made read-only and aligned like header row 0, so after the
                ' step above columns follow header row 1's alignment.
                For k = 0 To .Columns.Count - 1
                    .Columns(k).Locked = True
                    .Columns(k).HorizontalAlignment = .ColumnHeader.Cells(0, k).HorizontalAlignment
                Next
            End With
        End If
        Return True

    End Function

#End Region

#Region " String Conversions "

    ''' <summary>
    ''' Removes every character with code 32 or lower anywhere in the string, not just at the ends;
    ''' " A B" plus a tab becomes "AB". Null or empty input returns an empty string.
    ''' </summary>
    Public Function GetTrimmedStr(ByRef PassStr As String) As String

        Dim AStr As String

        GetTrimmedStr = ""
        If String.IsNullOrEmpty(PassStr) Then Exit Function
        AStr = ""
        For i As Integer = 0 To PassStr.Length - 1
            If Asc(PassStr(i)) > 32 Then
                AStr = AStr & PassStr.Substring(i, 1)
            End If
        Next i
        GetTrimmedStr = AStr

    End Function

    Public Function GetTrimmedStrWO32(ByRef PassStr As String) As String

        Dim AStr As String

        GetTrimmedStrWO32 = ""
        If String.IsNullOrEmpty(PassStr) Then Exit Function
        AStr = ""
        For i As Integer = 0 To PassStr.Length - 1
            If Asc(PassStr(i)) > 32 Then
                AStr = AStr & PassStr.Substring(i, 1)
            End If
        Next i
        GetTrimmedStrWO32 = AStr

    End Function

    ''' <summary>
    ''' Keeps spaces and drops only control characters below code 32, so "A B" followed by CR LF
    ''' becomes "A B".
    ''' </summary>
    Public Function GetTrimmedStr32(ByRef PassStr As String) As String

        Dim AStr As String

        GetTrimmedStr32 = ""
        If String.IsNullOrEmpty(PassStr) Then Exit Function
        AStr = ""
        For i As Integer = 0 To PassStr.Length - 1
            If Not (Asc(PassStr(i)) < 32) Then
                AStr = AStr & PassStr.Substring(i, 1)
            End If
        Next i
        GetTrimmedStr32 = AStr

    End Function

    Public Function GetNewTime(ByVal PassTime As String) As String

        Dim dt As Date
        Dim HCorrection As Double
        Dim MCorrection As Double

        ' PassTime is parsed with the current culture and gets the date part of Date.MinValue.
        ' A day is added so that shifting a time back past midnight stays above Date.MinValue.
        dt = CType(PassTime, Date).AddDays(1)

        ' TCorrection is read as a sign followed by "HH:MM"; any sign other than "+" subtracts the
        ' offset.
        If Mid(TCorrection, 2) <> "00:00" Then
            HCorrection = Mid(TCorrection, 2, 2) * IIf(Mid(TCorrection, 1, 1) = "+", 1, -1)
            MCorrection = Mid(TCorrection, 5, 2) * IIf(Mid(TCorrection, 1, 1) = "+", 1, -1)
            dt = dt.AddHours(HCorrection)
            dt = dt.AddMinutes(MCorrection)
        End If

        ' Only the time of day is returned, so a shift across midnight loses the date change:
        ' "23:50:00" with "+05:30" gives "05:20:00".
        Return Format(dt.Hour, "00") & ":" & Format(dt.Minute, "00") & ":" & Format(dt.Second, "00")

    End Function

    ''' <summary>
    ''' Decodes a string whose character codes hold binary values: characters 1 to 3 give the time,
    ''' characters 4 and 5 give a four-digit value as hundreds and units, and characters 7 and 6
    ''' give the first two date fields.
    ''' </summary>
    Public Function GetTimeStr(ByVal TimeStr As String, Optional ByVal WithoutCorrection As Boolean = False)

        Dim RetStr As String = ""
        Dim TStr As String = ""

        GetTimeStr = "00-00-0000 00:00:00"
        Try

            ' Input shorter than seven characters returns an empty string, not the zero pattern,
            ' because Return RetStr replaces the default value.
            If Len(TimeStr) < 7 Then

            Else

                RetStr = RetStr & Format(Asc(Mid(TimeStr, 7, 1)), "00") & "-"
                RetStr = RetStr & Format(Asc(Mid(TimeStr, 6, 1)), "00") & "-"
                ' Codes 12 and 34 in characters 4 and 5 produce "1234".
                RetStr = RetStr & Format(Asc(Mid(TimeStr, 4, 1)) * 100 + Asc(Mid(TimeStr, 5, 1)), "0000") & " "

                TStr = Format(Asc(Mid(TimeStr, 1, 1)), "00") & ":"
                TStr = TStr & Format(Asc(Mid(TimeStr, 2, 1)), "00") & ":"
                TStr = TStr & Format(Asc(Mid(TimeStr, 3, 1)), "00")

                ' The offset applies only to the time; the date fields are kept even if the shift
                ' crosses midnight.
                If WithoutCorrection = False Then TStr = GetNewTime(TStr)
                RetStr = RetStr & TStr

            End If
            Return RetStr

        Catch ex As Exception

            ' Reached when GetNewTime cannot parse the time, for example when an hour code is 25.
            Return "00-00-0000 00:00:00"

        End Try

    End Function

    ''' <summary>
    ''' Reverses GetTimeStr's text into an 8-byte array using the same slots as its character
    ''' positions: 0 to 2 for the time, 3 and 4 for the year, 5 and 6 for the date fields, with slot
    ''' 7 left at 0.
    ''' </summary>
    Public Function GetDateTimeArr(ByVal TimeStr As String) As Byte()

        Dim ResultArr(7) As Byte
        Dim RetStr As String = ""
        Dim TStr As String = ""

        Try
            ' Short input returns all zeros; a string of 7 to 18 characters throws in Substring,
            ' and the catch returns the bytes filled so far.
            If Len(TimeStr) < 7 Then
            Else
                ResultArr(6) = CType(Val(TimeStr.Substring(0, 2)), Byte)
                ResultArr(5) = CType(Val(TimeStr.Substring(3, 2)), Byte)
                ' Only the last two year digits are kept; a field that is larger than 255
                ' overflows the Byte conversion and is handled by the catch.
                ResultArr(4) = CType(Val(TimeStr.Substring(8, 2)), Byte) 'YY
                ' The century byte is always 20, so any other century is lost on the round trip.
                ResultArr(3) = 20
                ResultArr(0) = CType(Val(TimeStr.Substring(11, 2)), Byte)
                ResultArr(1) = CType(Val(TimeStr.Substring(14, 2)), Byte)
                ResultArr(2) = CType(Val(TimeStr.Substring(17, 2)), Byte)
            End If

            Return ResultArr
        Catch ex As Exception
            Return ResultArr
        End Try

    End Function

    ''' <summary>
    ''' Decodes a four-character code string like GetTimeStr: characters 1 and 2 form the year as
    ''' hundreds and units, and characters 4 and 3 form the date fields; the result ends with a
    ''' trailing space.
    ''' </summary>
    Public Function GetDateStr(ByVal TimeStr As String)

        Dim RetStr As String = ""
        Dim TStr As String = ""

        GetDateStr = ""

        ' Strings shorter than five characters return an empty string, even though only the first
        ' four characters are read.
        If Len(TimeStr) < 5 Then

        Else

            RetStr = RetStr & Format(Asc(Mid(TimeStr, 4, 1)), "00") & "-"
            RetStr = RetStr & Format(Asc(Mid(TimeStr, 3, 1)), "00") & "-"
            RetStr = RetStr & Format(Asc(Mid(TimeStr, 1, 1)) * 100 + Asc(Mid(TimeStr, 2, 1)), "0000") & " "
            RetStr = RetStr & TStr

        End If

        Return RetStr

    End Function

#End Region

#Region "  Get Text Message's"

    ''' <summary>
    ''' Maps a short order-type label to its one-letter code; an unknown label returns an empty
    ''' string.
    ''' </summary>
    Public Function GetOrderType(ByVal OrdType As String) As String

        GetOrderType = ""
        Select Case OrdType
            Case "Limit"
                GetOrderType = "L"
            Case "PFRC"
                GetOrderType = "C"
            Case "PFRK"
                GetOrderType = "P"
            Case "SL-C"
                GetOrderType = "S"
            Case "SL-N"
                GetOrderType = "N"
            Case "ERT"
                GetOrderType = "E"
        End Select

    End Function

    ''' <summary>
    ''' FullFlag selects the long label; "L" gives "Limit" either way, and only the short labels
    ''' round-trip through GetOrderType.
    ''' </summary>
    Public Function GetOrderTypeName(ByVal OrdType As String, ByVal FullFlag As Boolean) As String

        GetOrderTypeName = ""
        If OrdType = "L" Then
            GetOrderTypeName = CType(IIf(FullFlag, "Limit", "Limit"), String)
        ElseIf OrdType = "C" Then
            GetOrderTypeName = CType(IIf(FullFlag, "Partial Fill Rest Convert", "PFRC"), String)
        ElseIf OrdType = "P" Then
            GetOrderTypeName = CType(IIf(FullFlag, "Partial Fill Rest Kill", "PFRK"), String)
        ElseIf OrdType = "S" Then
            GetOrderTypeName = CType(IIf(FullFlag, "Stoploss (Converted)", "SL-C"), String)
        ElseIf OrdType = "N" Then
            GetOrderTypeName = CType(IIf(FullFlag, "Stoploss (Non Converted)", "SL-N"), String)
        ElseIf OrdType = "E" Then
            GetOrderTypeName = CType(IIf(FullFlag, "Error Rectification", "ERT"), String)
        End If

    End Function

    ''' <summary>
    ''' Reads the shared Init.TraderStatus; an unknown code yields an empty string.
    ''' </summary>
    Public Function GetTraderStatusName() As String

        GetTraderStatusName = ""

        If Init.TraderStatus = "A" Then
            GetTraderStatusName = "ACTIVE"
        ElseIf Init.TraderStatus = "S" Then
            GetTraderStatusName = "SUSPENDED"
        ElseIf Init.TraderStatus = "I" Then
            GetTraderStatusName = "INACTIVE"
        ElseIf Init.TraderStatus = "E" Then
            GetTraderStatusName = "EXPELLED"
        ElseIf Init.TraderStatus = "D" Then
            GetTraderStatusName = "DEFAULTER"
        ElseIf Init.TraderStatus = "C" Then
            GetTraderStatusName = "CLOSE-OUT"
        ElseIf Init.TraderStatus = "N" Then
            GetTraderStatusName = "NO STATUS"
        ElseIf Init.TraderStatus = "Q" Then
            GetTraderStatusName = "SQUARE OFF"
        End If

    End Function

    ''' <summary>
    ''' Enum values without a branch return an empty string.
    ''' </summary>
    Public Function GetConnStatusName(ByVal PassConnStat As eConnStatus) As String

        GetConnStatusName = ""

        If PassConnStat = eConnStatus.NO_STATUS Then
            GetConnStatusName = "IDLE"
        ElseIf PassConnStat = eConnStatus.CONNECTING Then
            GetConnStatusName = "Connecting"
        ElseIf PassConnStat = eConnStatus.CONNECTED Then
            GetConnStatusName = "Connected"
        ElseIf PassConnStat = eConnStatus.FAILED Then
            GetConnStatusName = "Failed"
        End If

    End Function

    ''' <summary>
    ''' Enum values without a branch return an empty string.
    ''' </summary>
    Public Function GetLogOnStatusName(ByVal PassLOStat As eLogOnStatus) As String

        GetLogOnStatusName = ""
        If PassLOStat = eLogOnStatus.NOT_LOGGED_ON Then
            GetLogOnStatusName = "Not Logged On"
        ElseIf PassLOStat = eLogOnStatus.LOGGED_ON Then
            GetLogOnStatusName = "Logged On"

        ElseIf PassLOStat = eLogOnStatus.LOGGED_OUT Then
            GetLogOnStatusName = "Logged Out"

        End If

    End Function

#End Region

End Module
