' Builds the fixed set of column definitions for the MW columns by filling MWColArr slots 0
' through 27 in place, one block of assignments per column. Every block sets the same twelve
' properties: ColId and ColCurrIdx, both equal to the slot index; internal name and display
' caption; a category from eMWColType and eMWColSubType; width; a .NET type name held as text;
' size and scale; visibility; and whether DB nulls are allowed. Nothing is read or computed. The
' function only writes the shared array and then returns True, so MWColArr must already hold at
' least 28 elements before it is called.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ControlChars

Imports System.Data.OleDb

Partial Module Utility

    ''' <summary>
    ''' There is no branch or error handling here, so a failing assignment propagates to the caller
    ''' instead of producing False; the result is True whenever the function returns.
    ''' </summary>
    Public Function MakeMWColArr() As Boolean

        ' Setup Token Col.
        MWColArr(0).ColId = 0
        MWColArr(0).ColName = "TokenNo"
        ' ColName and ColDesc are identical here, as they are for DealType, LotSize, Quota and a
        ' few others; elsewhere, such as ContractCode, ColDesc is a spaced caption while ColName
        ' keeps the unspaced form.
        MWColArr(0).ColDesc = "TokenNo"
        MWColArr(0).ColType = eMWColType.CHARACTER
        MWColArr(0).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(0).ColWidth = 150
        MWColArr(0).ColCurrIdx = 0
        MWColArr(0).ColDataType = "System.String"
        ' ColDataSize is positive only for System.String columns (15 here); every Decimal and
        ' Int32 column below uses 0.
        MWColArr(0).ColDataSize = 15
        MWColArr(0).ColVisible = True
        ' Every CHARACTER column, this one included, disallows DB nulls and has ColScale 0.
        MWColArr(0).ColAllowDBNull = False
        MWColArr(0).ColScale = 0

        MWColArr(1).ColId = 1
        MWColArr(1).ColName = "ContractCode"
        MWColArr(1).ColDesc = "Contract Code"
        MWColArr(1).ColType = eMWColType.CHARACTER
        MWColArr(1).ColSubType = eMWColSubType.STATIC_VAL
        ' Widths range from 50 for the two quantity columns up to 500 for ContractName; this one
        ' is 200.
        MWColArr(1).ColWidth = 200
        MWColArr(1).ColCurrIdx = 1
        MWColArr(1).ColDataSize = 40
        MWColArr(1).ColDataType = "System.String"
        MWColArr(1).ColVisible = True
        MWColArr(1).ColAllowDBNull = False
        MWColArr(1).ColScale = 0

        MWColArr(2).ColId = 2
        MWColArr(2).ColName = "SettlementType"
        MWColArr(2).ColDesc = "Settlement Type"
        MWColArr(2).ColType = eMWColType.CHARACTER
        MWColArr(2).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(2).ColWidth = 100
        MWColArr(2).ColCurrIdx = 2
        ' From this block on, ColDataSize is written before ColDataType; the values are what
        ' matter, not the order they appear in.
        MWColArr(2).ColDataSize = 20
        MWColArr(2).ColDataType = "System.String"
        MWColArr(2).ColVisible = True
        MWColArr(2).ColAllowDBNull = False
        MWColArr(2).ColScale = 0

        MWColArr(3).ColId = 3
        MWColArr(3).ColName = "Quota"
        MWColArr(3).ColDesc = "Quota"
        MWColArr(3).ColType = eMWColType.CHARACTER
        MWColArr(3).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(3).ColWidth = 100
        MWColArr(3).ColCurrIdx = 3
        MWColArr(3).ColDataSize = 20
        MWColArr(3).ColDataType = "System.String"
        MWColArr(3).ColVisible = True
        MWColArr(3).ColAllowDBNull = False
        MWColArr(3).ColScale = 0


        MWColArr(4).ColId = 4
        MWColArr(4).ColName = "DealType"
        MWColArr(4).ColDesc = "DealType"
        MWColArr(4).ColType = eMWColType.CHARACTER
        MWColArr(4).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(4).ColWidth = 100
        MWColArr(4).ColCurrIdx = 4
        MWColArr(4).ColDataSize = 20
        MWColArr(4).ColDataType = "System.String"
        MWColArr(4).ColVisible = True
        MWColArr(4).ColAllowDBNull = False
        MWColArr(4).ColScale = 0


        MWColArr(5).ColId = 5
        MWColArr(5).ColName = "DeliveryCenter"
        MWColArr(5).ColDesc = "Delivery Center"
        MWColArr(5).ColType = eMWColType.CHARACTER
        MWColArr(5).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(5).ColWidth = 100
        MWColArr(5).ColCurrIdx = 5
        ' DeliveryCenter has size 50, the largest among slots 0 to 5.
        MWColArr(5).ColDataSize = 50
        MWColArr(5).ColDataType = "System.String"
        MWColArr(5).ColVisible = True
        MWColArr(5).ColAllowDBNull = False
        MWColArr(5).ColScale = 0

        ' This is the first NUMERIC and first DYNAMIC_VAL column, since slots 0 to 5 are all
        ' CHARACTER and STATIC_VAL. From here the sub-type no longer follows the type; for
        ' example, ClosePrice is NUMERIC but STATIC_VAL.
        MWColArr(6).ColId = 6
        MWColArr(6).ColName = "BuyPrice"
        MWColArr(6).ColDesc = "Buy Price"
        MWColArr(6).ColType = eMWColType.NUMERIC
        MWColArr(6).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(6).ColWidth = 100
        MWColArr(6).ColCurrIdx = 6
        MWColArr(6).ColDataSize = 0
        MWColArr(6).ColDataType = "System.Decimal"
        MWColArr(6).ColVisible = True
        MWColArr(6).ColAllowDBNull = True
        ' Price columns use ColScale 4 and allow DB nulls. The only scale-2 columns are
        ' DeviationPerc, ValTraded and UnderlyingValue.
        MWColArr(6).ColScale = 4

        MWColArr(7).ColId = 7
        MWColArr(7).ColName = "BuyQty"
        MWColArr(7).ColDesc = "Buy Qty"
        ' ColType and ColDataType are set independently. BuyQty is NUMERIC, but its data type is
        ' System.String with size 15, so code reading these entries cannot infer the .NET type
        ' from ColType alone.
        MWColArr(7).ColType = eMWColType.NUMERIC
        MWColArr(7).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(7).ColWidth = 50
        MWColArr(7).ColCurrIdx = 7
        MWColArr(7).ColDataSize = 15
        MWColArr(7).ColDataType = "System.String"
        MWColArr(7).ColVisible = True
        MWColArr(7).ColAllowDBNull = True
        MWColArr(7).ColScale = 0

        ' SellPrice repeats the BuyPrice settings: Decimal, scale 4, width 100, nullable,
        ' DYNAMIC_VAL.
        MWColArr(8).ColId = 8
        MWColArr(8).ColName = "SellPrice"
        MWColArr(8).ColDesc = "Sell Price"
        MWColArr(8).ColType = eMWColType.NUMERIC
        MWColArr(8).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(8).ColWidth = 100
        MWColArr(8).ColCurrIdx = 8
        MWColArr(8).ColDataSize = 0
        MWColArr(8).ColDataType = "System.Decimal"
        MWColArr(8).ColVisible = True
        MWColArr(8).ColAllowDBNull = True
        MWColArr(8).ColScale = 4

        ' SellQty repeats BuyQty: NUMERIC type with a System.String data type of size 15, width 50
        ' and nulls allowed.
        MWColArr(9).ColId = 9
        MWColArr(9).ColName = "SellQty"
        MWColArr(9).ColDesc = "Sell Qty"
        MWColArr(9).ColType = eMWColType.NUMERIC
        MWColArr(9).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(9).ColWidth = 50
        MWColArr(9).ColCurrIdx = 9
        MWColArr(9).ColDataSize = 15
        MWColArr(9).ColDataType = "System.String"
        MWColArr(9).ColVisible = True
        MWColArr(9).ColAllowDBNull = True
        MWColArr(9).ColScale = 0

        MWColArr(10).ColId = 10
        MWColArr(10).ColName = "LastTrdPrice"
        MWColArr(10).ColDesc = "Last Trade Price"
        MWColArr(10).ColType = eMWColType.NUMERIC
        MWColArr(10).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(10).ColWidth = 100
        MWColArr(10).ColCurrIdx = 10
        MWColArr(10).ColDataSize = 0
        MWColArr(10).ColDataType = "System.Decimal"
        MWColArr(10).ColVisible = True
        MWColArr(10).ColAllowDBNull = True
        MWColArr(10).ColScale = 4

        MWColArr(11).ColId = 11
        MWColArr(11).ColName = "ClosePrice"
        MWColArr(11).ColDesc = "Close Price"
        MWColArr(11).ColType = eMWColType.NUMERIC
        ' ClosePrice is the only price column marked STATIC_VAL. BuyPrice, SellPrice,
        ' LastTrdPrice, AvgTrdPrice, HighPrice and LowPrice are all DYNAMIC_VAL.
        MWColArr(11).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(11).ColWidth = 100
        MWColArr(11).ColCurrIdx = 11
        MWColArr(11).ColDataSize = 0
        MWColArr(11).ColDataType = "System.Decimal"
        MWColArr(11).ColVisible = True
        MWColArr(11).ColAllowDBNull = True
        MWColArr(11).ColScale = 4

        MWColArr(12).ColId = 12
        MWColArr(12).ColName = "DeviationPerc"
        MWColArr(12).ColDesc = "Deviation %"
        MWColArr(12).ColType = eMWColType.NUMERIC
        MWColArr(12).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(12).ColWidth = 100
        MWColArr(12).ColCurrIdx = 12
        MWColArr(12).ColDataSize = 0
        MWColArr(12).ColDataType = "System.Decimal"
        MWColArr(12).ColVisible = True
        MWColArr(12).ColAllowDBNull = True
        ' DeviationPerc uses scale 2 where the neighbouring prices use 4.
        MWColArr(12).ColScale = 2

        MWColArr(13).ColId = 13
        MWColArr(13).ColName = "VolTraded"
        MWColArr(13).ColDesc = "Vol. Traded"
        MWColArr(13).ColType = eMWColType.NUMERIC
        MWColArr(13).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(13).ColWidth = 90
        MWColArr(13).ColCurrIdx = 13
        MWColArr(13).ColDataSize = 0
        ' Int32 is used by VolTraded, LotSize and ContractId only, each with size 0 and scale 0.
        MWColArr(13).ColDataType = "System.Int32"
        MWColArr(13).ColVisible = True
        ' Among DYNAMIC_VAL columns, only VolTraded, ValTraded and LotSize disallow DB nulls. The
        ' other nine, the prices, quantities and DeviationPerc, allow them.
        MWColArr(13).ColAllowDBNull = False
        MWColArr(13).ColScale = 0

        MWColArr(14).ColId = 14
        MWColArr(14).ColName = "ValTraded"
        MWColArr(14).ColDesc = "Val. Traded"
        MWColArr(14).ColType = eMWColType.NUMERIC
        MWColArr(14).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(14).ColWidth = 100
        MWColArr(14).ColCurrIdx = 14
        MWColArr(14).ColDataSize = 0
        MWColArr(14).ColDataType = "System.Decimal"
        MWColArr(14).ColVisible = True
        MWColArr(14).ColAllowDBNull = False
        ' ValTraded is a non-null Decimal with scale 2, unlike the nullable scale-4 prices around
        ' it.
        MWColArr(14).ColScale = 2

        MWColArr(15).ColId = 15
        MWColArr(15).ColName = "AvgTrdPrice"
        MWColArr(15).ColDesc = "Avg. Trade Price"
        MWColArr(15).ColType = eMWColType.NUMERIC
        MWColArr(15).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(15).ColWidth = 100
        MWColArr(15).ColCurrIdx = 15
        MWColArr(15).ColDataSize = 0
        MWColArr(15).ColDataType = "System.Decimal"
        MWColArr(15).ColVisible = True
        MWColArr(15).ColAllowDBNull = True
        MWColArr(15).ColScale = 4

        ' HighPrice and LowPrice form a matching pair with identical settings apart from id, name
        ' and caption.
        MWColArr(16).ColId = 16
        MWColArr(16).ColName = "HighPrice"
        MWColArr(16).ColDesc = "High Price"
        MWColArr(16).ColType = eMWColType.NUMERIC
        MWColArr(16).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(16).ColWidth = 100
        MWColArr(16).ColCurrIdx = 16
        MWColArr(16).ColDataSize = 0
        MWColArr(16).ColDataType = "System.Decimal"
        MWColArr(16).ColVisible = True
        MWColArr(16).ColAllowDBNull = True
        MWColArr(16).ColScale = 4

        MWColArr(17).ColId = 17
        MWColArr(17).ColName = "LowPrice"
        MWColArr(17).ColDesc = "Low Price"
        MWColArr(17).ColType = eMWColType.NUMERIC
        MWColArr(17).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(17).ColWidth = 100
        MWColArr(17).ColCurrIdx = 17
        MWColArr(17).ColDataSize = 0
        MWColArr(17).ColDataType = "System.Decimal"
        MWColArr(17).ColVisible = True
        MWColArr(17).ColAllowDBNull = True
        MWColArr(17).ColScale = 4

        ' Slots 18 to 20 and 22 to 24 go back to CHARACTER, STATIC_VAL, String, non-null columns.
        ' Their sizes are 30, 15, 20, 100, 10 and 15 in that order.
        MWColArr(18).ColId = 18
        MWColArr(18).ColName = "ProductCode"
        MWColArr(18).ColDesc = "Product Code"
        MWColArr(18).ColType = eMWColType.CHARACTER
        MWColArr(18).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(18).ColWidth = 100
        MWColArr(18).ColCurrIdx = 18
        MWColArr(18).ColDataSize = 30
        MWColArr(18).ColDataType = "System.String"
        MWColArr(18).ColVisible = True
        MWColArr(18).ColAllowDBNull = False
        MWColArr(18).ColScale = 0

        MWColArr(19).ColId = 19
        MWColArr(19).ColName = "ISIN"
        MWColArr(19).ColDesc = "ISIN"
        MWColArr(19).ColType = eMWColType.CHARACTER
        MWColArr(19).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(19).ColWidth = 100
        MWColArr(19).ColCurrIdx = 19
        MWColArr(19).ColDataSize = 15
        MWColArr(19).ColDataType = "System.String"
        MWColArr(19).ColVisible = True
        MWColArr(19).ColAllowDBNull = False
        MWColArr(19).ColScale = 0

        MWColArr(20).ColId = 20
        MWColArr(20).ColName = "UnderlyingCode"
        MWColArr(20).ColDesc = "Underlying Code"
        MWColArr(20).ColType = eMWColType.CHARACTER
        MWColArr(20).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(20).ColWidth = 200
        MWColArr(20).ColCurrIdx = 20
        MWColArr(20).ColDataSize = 20
        MWColArr(20).ColDataType = "System.String"
        MWColArr(20).ColVisible = True
        MWColArr(20).ColAllowDBNull = False
        MWColArr(20).ColScale = 0

        MWColArr(21).ColId = 21
        MWColArr(21).ColName = "UnderlyingValue"
        MWColArr(21).ColDesc = "Underlying Value"
        ' UnderlyingValue is a nullable NUMERIC, STATIC_VAL Decimal with scale 2. It sits between
        ' the text columns UnderlyingCode and ContractName.
        MWColArr(21).ColType = eMWColType.NUMERIC
        MWColArr(21).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(21).ColWidth = 100
        MWColArr(21).ColCurrIdx = 21
        MWColArr(21).ColDataSize = 0
        MWColArr(21).ColDataType = "System.Decimal"
        MWColArr(21).ColVisible = True
        MWColArr(21).ColAllowDBNull = True
        MWColArr(21).ColScale = 2

        MWColArr(22).ColId = 22
        MWColArr(22).ColName = "ContractName"
        MWColArr(22).ColDesc = "Contract Name"
        MWColArr(22).ColType = eMWColType.CHARACTER
        MWColArr(22).ColSubType = eMWColSubType.STATIC_VAL
        ' ContractName has the widest display width (500) and the largest size (100) of all 28
        ' columns.
        MWColArr(22).ColWidth = 500
        MWColArr(22).ColCurrIdx = 22
        MWColArr(22).ColDataSize = 100
        MWColArr(22).ColDataType = "System.String"
        MWColArr(22).ColVisible = True
        MWColArr(22).ColAllowDBNull = False
        MWColArr(22).ColScale = 0

        MWColArr(23).ColId = 23
        MWColArr(23).ColName = "PQF"
        MWColArr(23).ColDesc = "PQF"
        MWColArr(23).ColType = eMWColType.CHARACTER
        MWColArr(23).ColSubType = eMWColSubType.STATIC_VAL
        ' PQF has the smallest text size, 10, and a narrow width of 75.
        MWColArr(23).ColWidth = 75
        MWColArr(23).ColCurrIdx = 23
        MWColArr(23).ColDataSize = 10
        MWColArr(23).ColDataType = "System.String"
        MWColArr(23).ColVisible = True
        MWColArr(23).ColAllowDBNull = False
        MWColArr(23).ColScale = 0

        MWColArr(24).ColId = 24
        MWColArr(24).ColName = "TradingUnit"
        MWColArr(24).ColDesc = "Trading Unit"
        MWColArr(24).ColType = eMWColType.CHARACTER
        MWColArr(24).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(24).ColWidth = 90
        MWColArr(24).ColCurrIdx = 24
        MWColArr(24).ColDataSize = 15
        MWColArr(24).ColDataType = "System.String"
        MWColArr(24).ColVisible = True
        MWColArr(24).ColAllowDBNull = False
        MWColArr(24).ColScale = 0

        MWColArr(25).ColId = 25
        MWColArr(25).ColName = "LotSize"
        MWColArr(25).ColDesc = "LotSize"
        MWColArr(25).ColType = eMWColType.NUMERIC
        ' LotSize is an Int32 marked DYNAMIC_VAL and non-null, the same combination as VolTraded.
        MWColArr(25).ColSubType = eMWColSubType.DYNAMIC_VAL
        MWColArr(25).ColWidth = 90
        MWColArr(25).ColCurrIdx = 25
        MWColArr(25).ColDataSize = 0
        MWColArr(25).ColDataType = "System.Int32"
        MWColArr(25).ColVisible = True
        MWColArr(25).ColAllowDBNull = False
        MWColArr(25).ColScale = 0

        MWColArr(26).ColId = 26
        MWColArr(26).ColName = "Multiplier"
        MWColArr(26).ColDesc = "Multiplier"
        MWColArr(26).ColType = eMWColType.NUMERIC
        ' Multiplier is the only STATIC_VAL Decimal that disallows DB nulls. ClosePrice and
        ' UnderlyingValue, the other STATIC_VAL Decimals, allow them.
        MWColArr(26).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(26).ColWidth = 120
        MWColArr(26).ColCurrIdx = 26
        MWColArr(26).ColDataSize = 0
        MWColArr(26).ColDataType = "System.Decimal"
        MWColArr(26).ColVisible = True
        MWColArr(26).ColAllowDBNull = False
        MWColArr(26).ColScale = 4

        ' Slot 27 is the last block. Adding a column means a new block at slot 28, with ColId and
        ' ColCurrIdx set to 28, and MWColArr holding at least 29 elements.
        MWColArr(27).ColId = 27
        MWColArr(27).ColName = "ContractId"
        MWColArr(27).ColDesc = "Contract Id"
        MWColArr(27).ColType = eMWColType.NUMERIC
        MWColArr(27).ColSubType = eMWColSubType.STATIC_VAL
        MWColArr(27).ColWidth = 70
        MWColArr(27).ColCurrIdx = 27
        MWColArr(27).ColDataSize = 0
        ' ContractId is held as Int32, while the related ContractCode and ContractName are String
        ' columns.
        MWColArr(27).ColDataType = "System.Int32"
        MWColArr(27).ColVisible = True
        MWColArr(27).ColAllowDBNull = False
        MWColArr(27).ColScale = 0

        ' This line is reached only after all 28 blocks have been written, and nothing in the
        ' function yields False.
        Return True
    End Function
End Module
