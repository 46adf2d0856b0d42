' Fills two module-level column tables for a market-watch grid and finds entries in them by column
' name or by position. MakeMWDCColArr writes entries 0 to 19 of MWDCColArr with full metadata:
' type name, size, scale, visibility and null rule. MakeMWColArr1 writes entries 0 to 30 of
' MWColArr, but only id, name, label, kind and width. In MWDCColArr, ColCurrIdx holds the MWColArr
' position of the column with the matching name, so the two tables are linked by that number
' (BuyPrice is 5, AvgTrdPrice is 30). Both arrays must already be allocated large enough before
' either builder runs, because the builders assign fields in place and never resize. The four
' finder functions scan one table from index 0 and return the first matching position, or -1.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports ObvoRia40

Partial Module Utility

    ''' <summary>
    ''' Overwrites entries 0 through 19 in place, one field at a time, so MWDCColArr must already
    ''' have at least 20 usable slots. Slots past 19 are left as they were.
    ''' </summary>
    Public Function MakeMWDCColArr() As Boolean

        ' Array index and ColId agree for every entry here, from 0 to 19. An index returned by
        ' MWDCArrFindByColName can therefore be used as a ColId without conversion.
        MWDCColArr(0).ColId = 0
        MWDCColArr(0).ColName = "ContractId"
        MWDCColArr(0).ColDesc = "Contract Id"
        MWDCColArr(0).ColType = eMWColType.NUMERIC
        MWDCColArr(0).ColSubType = eMWColSubType.STATIC_VAL
        MWDCColArr(0).ColWidth = 70
        ' ColCurrIdx 2 points at MWColArr(2), SeriesId, which is the numeric id column of the
        ' other table.
        MWDCColArr(0).ColCurrIdx = 2
        ' ColDataSize is 0 for every entry whose ColDataType is not System.String. For string
        ' entries it is a character length: 20 for the codes, 15 for the quantities and
        ' TradingUnit, 10 for PQF and 100 for ContractName.
        MWDCColArr(0).ColDataSize = 0
        ' ColDataType holds the .NET type name as text, not a Type object. Anything that builds
        ' columns from it must resolve the name itself.
        MWDCColArr(0).ColDataType = "System.Int32"
        MWDCColArr(0).ColVisible = True
        MWDCColArr(0).ColAllowDBNull = False
        ' ColScale counts decimal places. It is 0 for integers and text, 4 for the prices and the
        ' multiplier, and 2 only for ValTraded.
        MWDCColArr(0).ColScale = 0

        MWDCColArr(1).ColId = 1
        MWDCColArr(1).ColName = "ContractCode"
        MWDCColArr(1).ColDesc = "Contract Code"
        MWDCColArr(1).ColType = eMWColType.CHARACTER
        MWDCColArr(1).ColSubType = eMWColSubType.STATIC_VAL
        MWDCColArr(1).ColWidth = 200
        MWDCColArr(1).ColCurrIdx = 1
        MWDCColArr(1).ColDataSize = 20
        MWDCColArr(1).ColDataType = "System.String"
        MWDCColArr(1).ColVisible = True
        MWDCColArr(1).ColAllowDBNull = False
        MWDCColArr(1).ColScale = 0

        ' FContractId reuses ColCurrIdx 2, the same value as ContractId. MWDCArrFindByCurrIdx(2)
        ' stops at the first match and returns 0, so it never returns 2.
        MWDCColArr(2).ColId = 2
        MWDCColArr(2).ColName = "FContractId"
        MWDCColArr(2).ColDesc = "FContract Id"
        MWDCColArr(2).ColType = eMWColType.NUMERIC
        MWDCColArr(2).ColSubType = eMWColSubType.STATIC_VAL
        MWDCColArr(2).ColWidth = 70
        MWDCColArr(2).ColCurrIdx = 2
        MWDCColArr(2).ColDataSize = 0
        MWDCColArr(2).ColDataType = "System.Int32"
        MWDCColArr(2).ColVisible = True
        MWDCColArr(2).ColAllowDBNull = False
        MWDCColArr(2).ColScale = 0

        ' FContractCode shares ColCurrIdx 1 with ContractCode. A lookup by position 1 therefore
        ' returns entry 1, never entry 3.
        MWDCColArr(3).ColId = 3
        MWDCColArr(3).ColName = "FContractCode"
        MWDCColArr(3).ColDesc = "Fut.Cont. Code"
        MWDCColArr(3).ColType = eMWColType.CHARACTER
        MWDCColArr(3).ColSubType = eMWColSubType.STATIC_VAL
        MWDCColArr(3).ColWidth = 200
        MWDCColArr(3).ColCurrIdx = 1
        MWDCColArr(3).ColDataSize = 20
        MWDCColArr(3).ColDataType = "System.String"
        MWDCColArr(3).ColVisible = True
        MWDCColArr(3).ColAllowDBNull = False
        MWDCColArr(3).ColScale = 0

        MWDCColArr(4).ColId = 4
        MWDCColArr(4).ColName = "ProductCode"
        MWDCColArr(4).ColDesc = "Product Code"
        MWDCColArr(4).ColType = eMWColType.CHARACTER
        MWDCColArr(4).ColSubType = eMWColSubType.STATIC_VAL
        MWDCColArr(4).ColWidth = 100
        MWDCColArr(4).ColCurrIdx = 3
        MWDCColArr(4).ColDataSize = 20
        MWDCColArr(4).ColDataType = "System.String"
        MWDCColArr(4).ColVisible = True
        MWDCColArr(4).ColAllowDBNull = False
        MWDCColArr(4).ColScale = 0

        ' This is the first DYNAMIC_VAL entry. Entries 5 to 11 and 19 allow DBNull, while every
        ' STATIC_VAL entry here (0 to 4 and 12 to 16) does not.
        MWDCColArr(5).ColId = 5
        MWDCColArr(5).ColName = "BuyPrice"
        MWDCColArr(5).ColDesc = "Buy Price"
        MWDCColArr(5).ColType = eMWColType.NUMERIC
        MWDCColArr(5).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWDCColArr(5).ColWidth = 100
        ' MWColArr(4), BuySpread, has no counterpart in this table. The positions therefore jump
        ' from ProductCode at 3 to BuyPrice at 5.
        MWDCColArr(5).ColCurrIdx = 5
        MWDCColArr(5).ColDataSize = 0
        MWDCColArr(5).ColDataType = "System.Decimal"
        MWDCColArr(5).ColVisible = True
        MWDCColArr(5).ColAllowDBNull = True
        MWDCColArr(5).ColScale = 4

        ' BuyQty is NUMERIC in ColType but stored as System.String of up to 15 characters. ColType
        ' and ColDataType must be read separately when building a column.
        MWDCColArr(6).ColId = 6
        MWDCColArr(6).ColName = "BuyQty"
        MWDCColArr(6).ColDesc = "Buy Qty"
        MWDCColArr(6).ColType = eMWColType.NUMERIC
        MWDCColArr(6).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWDCColArr(6).ColWidth = 50
        MWDCColArr(6).ColCurrIdx = 6
        MWDCColArr(6).ColDataSize = 15
        MWDCColArr(6).ColDataType = "System.String"
        MWDCColArr(6).ColVisible = True
        MWDCColArr(6).ColAllowDBNull = True
        MWDCColArr(6).ColScale = 0

        MWDCColArr(7).ColId = 7
        MWDCColArr(7).ColName = "SellPrice"
        MWDCColArr(7).ColDesc = "Sell Price"
        MWDCColArr(7).ColType = eMWColType.NUMERIC
        MWDCColArr(7).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWDCColArr(7).ColWidth = 100
        ' SellPrice maps to 8 because MWColArr(7) is SellSpread, which this table leaves out.
        MWDCColArr(7).ColCurrIdx = 8
        MWDCColArr(7).ColDataSize = 0
        MWDCColArr(7).ColDataType = "System.Decimal"
        MWDCColArr(7).ColVisible = True
        MWDCColArr(7).ColAllowDBNull = True
        MWDCColArr(7).ColScale = 4

        MWDCColArr(8).ColId = 8
        MWDCColArr(8).ColName = "SellQty"
        MWDCColArr(8).ColDesc = "Sell Qty"
        MWDCColArr(8).ColType = eMWColType.NUMERIC
        MWDCColArr(8).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWDCColArr(8).ColWidth = 50
        MWDCColArr(8).ColCurrIdx = 9
        MWDCColArr(8).ColDataSize = 15
        MWDCColArr(8).ColDataType = "System.String"
        MWDCColArr(8).ColVisible = True
        MWDCColArr(8).ColAllowDBNull = True
        MWDCColArr(8).ColScale = 0

        MWDCColArr(9).ColId = 9
        MWDCColArr(9).ColName = "LastTrdPrice"
        MWDCColArr(9).ColDesc = "Last Trade Price"
        MWDCColArr(9).ColType = eMWColType.NUMERIC
        MWDCColArr(9).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWDCColArr(9).ColWidth = 100
        MWDCColArr(9).ColCurrIdx = 10
        MWDCColArr(9).ColDataSize = 0
        MWDCColArr(9).ColDataType = "System.Decimal"
        MWDCColArr(9).ColVisible = True
        MWDCColArr(9).ColAllowDBNull = True
        MWDCColArr(9).ColScale = 4

        MWDCColArr(10).ColId = 10
        MWDCColArr(10).ColName = "HighPrice"
        MWDCColArr(10).ColDesc = "High Price"
        MWDCColArr(10).ColType = eMWColType.NUMERIC
        MWDCColArr(10).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWDCColArr(10).ColWidth = 100
        ' HighPrice and LowPrice map to 13 and 14. This skips MWColArr(11) ClosePrice and
        ' MWColArr(12) DeviationPerc.
        MWDCColArr(10).ColCurrIdx = 13
        MWDCColArr(10).ColDataSize = 0
        MWDCColArr(10).ColDataType = "System.Decimal"
        MWDCColArr(10).ColVisible = True
        MWDCColArr(10).ColAllowDBNull = True
        MWDCColArr(10).ColScale = 4

        MWDCColArr(11).ColId = 11
        MWDCColArr(11).ColName = "LowPrice"
        MWDCColArr(11).ColDesc = "Low Price"
        MWDCColArr(11).ColType = eMWColType.NUMERIC
        MWDCColArr(11).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWDCColArr(11).ColWidth = 100
        MWDCColArr(11).ColCurrIdx = 14
        MWDCColArr(11).ColDataSize = 0
        MWDCColArr(11).ColDataType = "System.Decimal"
        MWDCColArr(11).ColVisible = True
        MWDCColArr(11).ColAllowDBNull = True
        MWDCColArr(11).ColScale = 4

        MWDCColArr(12).ColId = 12
        MWDCColArr(12).ColName = "MarketLot"
        MWDCColArr(12).ColDesc = "Market Lot"
        MWDCColArr(12).ColType = eMWColType.NUMERIC
        MWDCColArr(12).ColSubType = eMWColSubType.STATIC_VAL
        MWDCColArr(12).ColWidth = 70
        ' MarketLot keeps the position 16 it has in MWColArr. No entry here points at positions 15
        ' or 17 to 20.
        MWDCColArr(12).ColCurrIdx = 16
        MWDCColArr(12).ColDataSize = 0
        ' MarketLot is the only Int16 entry, so its values are limited to the Int16 range, at most
        ' 32767.
        MWDCColArr(12).ColDataType = "System.Int16"
        MWDCColArr(12).ColVisible = True
        MWDCColArr(12).ColAllowDBNull = False
        MWDCColArr(12).ColScale = 0

        MWDCColArr(13).ColId = 13
        MWDCColArr(13).ColName = "ContractName"
        MWDCColArr(13).ColDesc = "Contract Name"
        MWDCColArr(13).ColType = eMWColType.CHARACTER
        MWDCColArr(13).ColSubType = eMWColSubType.STATIC_VAL
        MWDCColArr(13).ColWidth = 500
        ' ContractName maps to MWColArr(21), SeriesName, and has the widest cell and largest size
        ' in this table.
        MWDCColArr(13).ColCurrIdx = 21
        MWDCColArr(13).ColDataSize = 100
        MWDCColArr(13).ColDataType = "System.String"
        MWDCColArr(13).ColVisible = True
        MWDCColArr(13).ColAllowDBNull = False
        MWDCColArr(13).ColScale = 0

        MWDCColArr(14).ColId = 14
        MWDCColArr(14).ColName = "PQF"
        MWDCColArr(14).ColDesc = "PQF"
        MWDCColArr(14).ColType = eMWColType.CHARACTER
        MWDCColArr(14).ColSubType = eMWColSubType.STATIC_VAL
        MWDCColArr(14).ColWidth = 75
        ' From here to the end, ColCurrIdx runs 25 to 30 with the same names as MWColArr(25) to
        ' MWColArr(30). Positions 22 to 24, the open-interest columns, have no counterpart.
        MWDCColArr(14).ColCurrIdx = 25
        MWDCColArr(14).ColDataSize = 10
        MWDCColArr(14).ColDataType = "System.String"
        MWDCColArr(14).ColVisible = True
        MWDCColArr(14).ColAllowDBNull = False
        MWDCColArr(14).ColScale = 0

        MWDCColArr(15).ColId = 15
        MWDCColArr(15).ColName = "TradingUnit"
        MWDCColArr(15).ColDesc = "Trading Unit"
        MWDCColArr(15).ColType = eMWColType.CHARACTER
        MWDCColArr(15).ColSubType = eMWColSubType.STATIC_VAL
        MWDCColArr(15).ColWidth = 90
        MWDCColArr(15).ColCurrIdx = 26
        MWDCColArr(15).ColDataSize = 15
        MWDCColArr(15).ColDataType = "System.String"
        MWDCColArr(15).ColVisible = True
        MWDCColArr(15).ColAllowDBNull = False
        MWDCColArr(15).ColScale = 0

        MWDCColArr(16).ColId = 16
        MWDCColArr(16).ColName = "Multiplier"
        MWDCColArr(16).ColDesc = "Multiplier"
        MWDCColArr(16).ColType = eMWColType.NUMERIC
        MWDCColArr(16).ColSubType = eMWColSubType.STATIC_VAL
        ' Widths are set per table: Multiplier is 120 here and 80 in MWColArr.
        MWDCColArr(16).ColWidth = 120
        MWDCColArr(16).ColCurrIdx = 27
        MWDCColArr(16).ColDataSize = 0
        MWDCColArr(16).ColDataType = "System.Decimal"
        MWDCColArr(16).ColVisible = True
        MWDCColArr(16).ColAllowDBNull = False
        MWDCColArr(16).ColScale = 4

        MWDCColArr(17).ColId = 17
        MWDCColArr(17).ColName = "VolTraded"
        MWDCColArr(17).ColDesc = "Vol. Traded"
        MWDCColArr(17).ColType = eMWColType.NUMERIC
        MWDCColArr(17).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWDCColArr(17).ColWidth = 90
        MWDCColArr(17).ColCurrIdx = 28
        MWDCColArr(17).ColDataSize = 0
        MWDCColArr(17).ColDataType = "System.Int32"
        MWDCColArr(17).ColVisible = True
        ' VolTraded and ValTraded are dynamic but, unlike the dynamic prices and quantities, do
        ' not allow DBNull.
        MWDCColArr(17).ColAllowDBNull = False
        MWDCColArr(17).ColScale = 0

        MWDCColArr(18).ColId = 18
        MWDCColArr(18).ColName = "ValTraded"
        MWDCColArr(18).ColDesc = "Val. Traded"
        MWDCColArr(18).ColType = eMWColType.NUMERIC
        MWDCColArr(18).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWDCColArr(18).ColWidth = 100
        MWDCColArr(18).ColCurrIdx = 29
        MWDCColArr(18).ColDataSize = 0
        MWDCColArr(18).ColDataType = "System.Decimal"
        MWDCColArr(18).ColVisible = True
        MWDCColArr(18).ColAllowDBNull = False
        MWDCColArr(18).ColScale = 2

        MWDCColArr(19).ColId = 19
        MWDCColArr(19).ColName = "AvgTrdPrice"
        MWDCColArr(19).ColDesc = "Avg. Trade Price"
        MWDCColArr(19).ColType = eMWColType.NUMERIC
        MWDCColArr(19).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWDCColArr(19).ColWidth = 100
        MWDCColArr(19).ColCurrIdx = 30
        MWDCColArr(19).ColDataSize = 0
        MWDCColArr(19).ColDataType = "System.Decimal"
        MWDCColArr(19).ColVisible = True
        MWDCColArr(19).ColAllowDBNull = True
        MWDCColArr(19).ColScale = 4

        ' Always returns True, because there is no failure branch. An array with fewer than 20
        ' slots raises an exception during the assignments instead of making the function return
        ' False.
        Return True

    End Function

    ''' <summary>
    ''' Finds a column by name, ignoring case, because both sides go through UCase. Returns the
    ''' first matching MWColArr index, or -1 when nothing matches or the array has zero length.
    ''' </summary>
    Public Function MWArrFindByColName(ByVal pColName As String) As Integer

        Dim lRet As Integer = -1
        Dim I As Integer = 0

        ' The loop bound is the allocated length, not the 31 entries MakeMWColArr1 fills. Any
        ' extra slots are compared too.
        For I = 0 To MWColArr.GetLength(0) - 1
            If (UCase(MWColArr(I).ColName) = UCase(pColName)) Then
                lRet = I
                Exit For
            End If
        Next I

        ' The -1 result is a sentinel, not a valid index. Callers must test for it before indexing
        ' MWColArr.
        Return lRet

    End Function

    ''' <summary>
    ''' Same search over MWDCColArr. For example, "buyqty" returns 6, and "BuySpread" returns -1
    ''' because that name is only in MWColArr.
    ''' </summary>
    Public Function MWDCArrFindByColName(ByVal pColName As String) As Integer

        Dim lRet As Integer = -1
        Dim I As Integer = 0

        ' The whole allocated length is scanned. An empty array skips the loop and yields -1.
        For I = 0 To MWDCColArr.GetLength(0) - 1
            If (UCase(MWDCColArr(I).ColName) = UCase(pColName)) Then
                lRet = I
                Exit For
            End If
        Next I

        Return lRet

    End Function

    ''' <summary>
    ''' Finds by exact integer equality on ColCurrIdx and returns the first hit or -1. MakeMWColArr1
    ''' does not assign ColCurrIdx, so the result depends on values MWColArr already holds.
    ''' </summary>
    Public Function MWArrFindByCurrIdx(ByVal pCurrIdx As Integer) As Integer

        Dim lRet As Integer = -1

        Dim I As Integer = 0

        For I = 0 To MWColArr.GetLength(0) - 1
            If (MWColArr(I).ColCurrIdx = pCurrIdx) Then
                lRet = I
                Exit For
            End If
        Next I

        Return lRet

    End Function

    ''' <summary>
    ''' Maps an MWColArr position back to an MWDCColArr index. For example, 29 returns 18
    ''' (ValTraded), and 4 returns -1 because no entry points at BuySpread.
    ''' </summary>
    Public Function MWDCArrFindByCurrIdx(ByVal pCurrIdx As Integer) As Integer

        Dim lRet As Integer = -1

        Dim I As Integer = 0

        For I = 0 To MWDCColArr.GetLength(0) - 1
            ' Exit For keeps the first match. Duplicate positions therefore always resolve to the
            ' lower index: 1 gives 1 and 2 gives 0.
            If (MWDCColArr(I).ColCurrIdx = pCurrIdx) Then
                lRet = I
                Exit For
            End If
        Next I

        Return lRet

    End Function

    ''' <summary>
    ''' Writes only six fields per entry, for 31 entries. ColCurrIdx, ColDataType, ColDataSize,
    ''' ColVisible, ColAllowDBNull and ColScale keep whatever the array already held, and MWColArr
    ''' needs at least 31 slots.
    ''' </summary>
    Public Function MakeMWColArr1() As Boolean
        ' Array index and ColId agree for all entries, 0 through 30. These indexes are the
        ' positions that MWDCColArr's ColCurrIdx values refer to.
        MWColArr(0).ColId = 0
        MWColArr(0).ColName = "SeriesType"
        MWColArr(0).ColDesc = "Series Type"
        MWColArr(0).ColType = eMWColType.CHARACTER
        MWColArr(0).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(0).ColWidth = 20

        MWColArr(1).ColId = 1
        MWColArr(1).ColName = "SeriesCode"
        MWColArr(1).ColDesc = "Series Code"
        MWColArr(1).ColType = eMWColType.CHARACTER
        MWColArr(1).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(1).ColWidth = 100

        MWColArr(2).ColId = 2
        MWColArr(2).ColName = "SeriesId"
        MWColArr(2).ColDesc = "Series Id"
        MWColArr(2).ColType = eMWColType.NUMERIC
        MWColArr(2).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(2).ColWidth = 70

        MWColArr(3).ColId = 3
        MWColArr(3).ColName = "ProductCode"
        MWColArr(3).ColDesc = "Product Code"
        MWColArr(3).ColType = eMWColType.CHARACTER
        MWColArr(3).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(3).ColWidth = 100

        MWColArr(4).ColId = 4
        MWColArr(4).ColName = "BuySpread"
        MWColArr(4).ColDesc = "Buy Spread"
        MWColArr(4).ColType = eMWColType.NUMERIC
        ' BuySpread and SellSpread are dynamic columns that exist only in this table. They shift
        ' BuyPrice to 5 and SellPrice to 8.
        MWColArr(4).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(4).ColWidth = 100

        MWColArr(5).ColId = 5
        MWColArr(5).ColName = "BuyPrice"
        MWColArr(5).ColDesc = "Buy Price"
        MWColArr(5).ColType = eMWColType.NUMERIC
        MWColArr(5).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(5).ColWidth = 100

        MWColArr(6).ColId = 6
        MWColArr(6).ColName = "BuyQty"
        MWColArr(6).ColDesc = "Buy Qty"
        MWColArr(6).ColType = eMWColType.NUMERIC
        MWColArr(6).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(6).ColWidth = 50

        MWColArr(7).ColId = 7
        MWColArr(7).ColName = "SellSpread"
        MWColArr(7).ColDesc = "Sell Spread"
        MWColArr(7).ColType = eMWColType.NUMERIC
        MWColArr(7).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(7).ColWidth = 100

        MWColArr(8).ColId = 8
        MWColArr(8).ColName = "SellPrice"
        MWColArr(8).ColDesc = "Sell Price"
        MWColArr(8).ColType = eMWColType.NUMERIC
        MWColArr(8).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(8).ColWidth = 100

        MWColArr(9).ColId = 9
        MWColArr(9).ColName = "SellQty"
        MWColArr(9).ColDesc = "Sell Qty"
        MWColArr(9).ColType = eMWColType.NUMERIC
        MWColArr(9).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(9).ColWidth = 50

        MWColArr(10).ColId = 10
        MWColArr(10).ColName = "LastTrdPrice"
        MWColArr(10).ColDesc = "Last Trade Price"
        MWColArr(10).ColType = eMWColType.NUMERIC
        MWColArr(10).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(10).ColWidth = 100

        MWColArr(11).ColId = 11
        MWColArr(11).ColName = "ClosePrice"
        MWColArr(11).ColDesc = "Close Price"
        MWColArr(11).ColType = eMWColType.NUMERIC
        ' ClosePrice is STATIC_VAL although it sits among dynamic prices. DeviationPerc, right
        ' after it, is DYNAMIC_VAL.
        MWColArr(11).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(11).ColWidth = 100

        MWColArr(12).ColId = 12
        MWColArr(12).ColName = "DeviationPerc"
        MWColArr(12).ColDesc = "Deviation %"
        MWColArr(12).ColType = eMWColType.NUMERIC
        MWColArr(12).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(12).ColWidth = 100

        MWColArr(13).ColId = 13
        MWColArr(13).ColName = "HighPrice"
        MWColArr(13).ColDesc = "High Price"
        MWColArr(13).ColType = eMWColType.NUMERIC
        MWColArr(13).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(13).ColWidth = 100

        MWColArr(14).ColId = 14
        MWColArr(14).ColName = "LowPrice"
        MWColArr(14).ColDesc = "Low Price"
        MWColArr(14).ColType = eMWColType.NUMERIC
        MWColArr(14).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(14).ColWidth = 100

        MWColArr(15).ColId = 15
        MWColArr(15).ColName = "CostOfCarry"
        MWColArr(15).ColDesc = "Cost Of Carry"
        MWColArr(15).ColType = eMWColType.NUMERIC
        MWColArr(15).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(15).ColWidth = 80

        MWColArr(16).ColId = 16
        MWColArr(16).ColName = "MarketLot"
        MWColArr(16).ColDesc = "Market Lot"
        MWColArr(16).ColType = eMWColType.NUMERIC
        MWColArr(16).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(16).ColWidth = 70

        MWColArr(17).ColId = 17
        MWColArr(17).ColName = "ProductType"
        MWColArr(17).ColDesc = "Prod. Type"
        MWColArr(17).ColType = eMWColType.CHARACTER
        MWColArr(17).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(17).ColWidth = 60

        MWColArr(18).ColId = 18
        MWColArr(18).ColName = "Maturity"
        MWColArr(18).ColDesc = "Maturity"
        MWColArr(18).ColType = eMWColType.CHARACTER
        MWColArr(18).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(18).ColWidth = 75

        MWColArr(19).ColId = 19
        MWColArr(19).ColName = "AssetCode"
        MWColArr(19).ColDesc = "Asset Code"
        MWColArr(19).ColType = eMWColType.CHARACTER
        MWColArr(19).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(19).ColWidth = 100

        MWColArr(20).ColId = 20
        MWColArr(20).ColName = "AssetValue"
        MWColArr(20).ColDesc = "Asset Value"
        ' AssetValue is numeric but static, like CostOfCarry. Neither column has an entry in
        ' MWDCColArr.
        MWColArr(20).ColType = eMWColType.NUMERIC
        MWColArr(20).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(20).ColWidth = 100

        MWColArr(21).ColId = 21
        MWColArr(21).ColName = "SeriesName"
        MWColArr(21).ColDesc = "Series Name"
        MWColArr(21).ColType = eMWColType.CHARACTER
        MWColArr(21).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(21).ColWidth = 250

        MWColArr(22).ColId = 22
        MWColArr(22).ColName = "PrevOpenInt"
        MWColArr(22).ColDesc = "Prev. Open Int."
        MWColArr(22).ColType = eMWColType.NUMERIC
        ' PrevOpenInt is static, while OpenInt and ChangeInOpenInt below it are dynamic. None of
        ' the three is referenced from MWDCColArr.
        MWColArr(22).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(22).ColWidth = 90

        MWColArr(23).ColId = 23
        MWColArr(23).ColName = "OpenInt"
        MWColArr(23).ColDesc = "Open Int."
        MWColArr(23).ColType = eMWColType.NUMERIC
        MWColArr(23).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(23).ColWidth = 75

        MWColArr(24).ColId = 24
        MWColArr(24).ColName = "ChangeInOpenInt"
        MWColArr(24).ColDesc = "Change in Open Int."
        MWColArr(24).ColType = eMWColType.NUMERIC
        MWColArr(24).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(24).ColWidth = 90

        MWColArr(25).ColId = 25
        MWColArr(25).ColName = "PQF"
        MWColArr(25).ColDesc = "PQF"
        MWColArr(25).ColType = eMWColType.CHARACTER
        MWColArr(25).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(25).ColWidth = 75

        MWColArr(26).ColId = 26
        MWColArr(26).ColName = "TradingUnit"
        MWColArr(26).ColDesc = "Trading Unit"
        MWColArr(26).ColType = eMWColType.CHARACTER
        MWColArr(26).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(26).ColWidth = 90

        MWColArr(27).ColId = 27
        MWColArr(27).ColName = "Multiplier"
        MWColArr(27).ColDesc = "Multiplier"
        MWColArr(27).ColType = eMWColType.NUMERIC
        MWColArr(27).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(27).ColWidth = 80

        MWColArr(28).ColId = 28
        MWColArr(28).ColName = "VolTraded"
        MWColArr(28).ColDesc = "Vol. Traded"
        MWColArr(28).ColType = eMWColType.NUMERIC
        MWColArr(28).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(28).ColWidth = 90

        MWColArr(29).ColId = 29
        MWColArr(29).ColName = "ValTraded"
        MWColArr(29).ColDesc = "Val. Traded"
        MWColArr(29).ColType = eMWColType.NUMERIC
        MWColArr(29).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(29).ColWidth = 100

        MWColArr(30).ColId = 30
        MWColArr(30).ColName = "AvgTrdPrice"
        MWColArr(30).ColDesc = "Avg. Trade Price"
        MWColArr(30).ColType = eMWColType.NUMERIC
        MWColArr(30).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(30).ColWidth = 100
        ' Always returns True, as MakeMWDCColArr does. A too-short array fails with an exception
        ' instead.
        Return True

    End Function

End Module
