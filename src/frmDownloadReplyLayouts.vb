' Describes the byte layouts of several request and reply messages as enums, where each member is
' either a field offset or a field length. Each offset is built from the previous offset plus that
' field's length, so fields are packed with no padding. Most offsets are anchored to PayloadStart.
' A reply with repeating records uses two enums: one for the leading record count, and one for a
' single detail record whose first field sits just past that count. Offset and length members
' share one enum, so some members have equal values, and turning a value back into a name is
' ambiguous.
Partial Public Class frmDownload
    Inherits Form

#Region "SELDAREX Defines"

    ''' <summary>
    ''' Header of the product reply: a 2-byte detail count at PayloadStart, so TotalLen works out to
    ''' 2.
    ''' </summary>
    Public Enum eProdReply
        ProdDetCount = PayloadStart
        ProdDetCount_Len = 2
        TotalLen = ProdDetCount + ProdDetCount_Len - PayloadStart
    End Enum

    ''' <summary>
    ''' Offsets of one product detail record, starting 2 bytes past PayloadStart to skip the count
    ''' in eProdReply. Changing a field's length means updating both its _Len member and every
    ''' offset chained after it.
    ''' </summary>
    Public Enum eProdReplyDet
        ProdId = PayloadStart + 2
        ProdType = ProdId + 4
        ProdCode = ProdType + 2
        ProdName = ProdCode + 30
        ISIN = ProdName + 100
        AssetId = ISIN + 15
        AssetCode = AssetId + 4
        AssetName = AssetCode + 20
        AssetType = AssetName + 100
        Reserved1 = AssetType + 1
        Multiplier = Reserved1 + 4
        MktLot = Multiplier + 4
        SettleType = MktLot + 4
        PQF_Qty = SettleType + 1
        TickSize = PQF_Qty + 4
        FPL_Price = TickSize + 4
        PQFact = FPL_Price + 4
        TUFact = PQFact + 10
        FPL_Mult = TUFact + 10
        BlockingPerc = FPL_Mult + 4
        ProdId_Len = 4
        ProdType_Len = 2
        ProdCode_Len = 30
        ProdName_Len = 100
        ISIN_Len = 15
        AssetId_Len = 4
        AssetCode_Len = 20
        AssetType_Len = 1
        AssetName_Len = 100
        Reserved1_Len = 4
        Multiplier_Len = 4
        MktLot_Len = 4
        SettleType_Len = 1
        PQF_Qty_Len = 4
        TickSize_Len = 4
        FPL_Price_Len = 4
        PQFact_Len = 10
        TUFact_Len = 10
        FPL_Mult_Len = 4
        BlockingPerc_Len = 4
        ''' <summary>
        ''' Spans ProdId through the end of FPL_Mult: 4+2+30+100+15+4+20+100+1+4+4+4+1+4+4+4+10+10+4
        ''' = 325 bytes. BlockingPerc lies beyond that span.
        ''' </summary>
        TotalLen = FPL_Mult + FPL_Mult_Len - ProdId
    End Enum

    ''' <summary>
    ''' Same count-header pattern as eProdReply, applied to the UL records.
    ''' </summary>
    Public Enum eULReply
        ULDetCount = PayloadStart
        ULDetCount_Len = 2
        TotalLen = ULDetCount + ULDetCount_Len - PayloadStart
    End Enum
    Public Enum eULReplyDet
        ULId = PayloadStart + 2
        Symbol = ULId + 4
        ULName = Symbol + 20
        ClosePrice = ULName + 100
        PrevClosePrice = ClosePrice + 4
        ULId_Len = 4
        Symbol_Len = 20
        ULName_Len = 100
        ClosePrice_Len = 4
        PrevClosePrice_Len = 4
        ''' <summary>
        ''' 4+20+100+4+4 = 132 bytes per UL detail record.
        ''' </summary>
        TotalLen = PrevClosePrice + PrevClosePrice_Len - ULId
    End Enum

    Public Enum eNewsReply
        NewsDetCount = PayloadStart
        NewsDetCount_Len = 2
        TotalLen = NewsDetCount + NewsDetCount_Len - PayloadStart
    End Enum
    Public Enum eNewsReplyDet
        NewsId = PayloadStart + 2
        Priority = NewsId + 4
        NewsHeadLine = Priority + 2
        StartTime = NewsHeadLine + 100
        EndTime = StartTime + 8
        NewsId_Len = 4
        Priority_Len = 2
        NewsHeadLine_Len = 100
        StartTime_Len = 8
        EndTime_Len = 8
        ''' <summary>
        ''' 4+2+100+8+8 = 122 bytes per news detail record.
        ''' </summary>
        TotalLen = EndTime + EndTime_Len - NewsId
    End Enum

    ''' <summary>
    ''' Request offsets are fixed at 70 rather than built on PayloadStart, and both request enums
    ''' give the same 4-byte ContractId slot.
    ''' </summary>
    Public Enum eMktPicDCQryReq
        ContractId = 70
        ContractId_Len = 4
    End Enum
    Public Enum eMktPicQryReq
        ContractId = 70
        ContractId_Len = 4
    End Enum
    Public Enum eMktPicDCQryReply
        ''' <summary>
        ''' ContractCount takes 4 bytes here, unlike the 2-byte counts above, so ContractId begins
        ''' at PayloadStart + 4.
        ''' </summary>
        ContractCount = PayloadStart
        ContractId = PayloadStart + 4
        LTP = ContractId + 4
        LTQ = LTP + 4
        DayHighPrice = LTQ + 4
        DayLowPrice = DayHighPrice + 4
        OpenPrice = DayLowPrice + 4
        ClosePrice = OpenPrice + 4
        BasePrice = ClosePrice + 4
        BuyPrice = BasePrice + 4
        BuyQty = BuyPrice + 4
        SellPrice = BuyQty + 4
        SellQty = SellPrice + 4
        NoOfTrades = SellQty + 4
        TotalVol = NoOfTrades + 4
        TotalVal = TotalVol + 4
        ''' <summary>
        ''' TotalVal is 8 bytes, so Trend lands at PayloadStart + 68. The three 1-byte fields that
        ''' follow leave PrevOpenInt at the odd offset PayloadStart + 71, which shows the layout has
        ''' no alignment padding.
        ''' </summary>
        Trend = TotalVal + 8
        MultipleOrd_B = Trend + 1
        MultipleOrd_S = MultipleOrd_B + 1
        PrevOpenInt = MultipleOrd_S + 1
        OpenInt = PrevOpenInt + 4
        NoOfBBO = OpenInt + 4
        NoOfBBO_B = NoOfBBO + 4
        NoOfBBO_S = NoOfBBO_B + 4
        BuyDepth = NoOfBBO_S + 4
        BuyAvgPrice = BuyDepth + 4
        SellDepth = BuyAvgPrice + 4
        SellAvgPrice = SellDepth + 4
        LTDtTime = SellAvgPrice + 4
        ContractCount_Len = 4
        ContractId_Len = 4
        LTP_len = 4
        LTQ_Len = 4
        DayHighPrice_Len = 4
        DayLowPrice_Len = 4
        OpenPrice_Len = 4
        ClosePrice_Len = 4
        BasePrice_Len = 4
        BuyPrice_Len = 4
        BuyQty_Len = 4
        SellPrice_Len = 4
        SellQty_Len = 4
        NoOfTrades_Len = 4
        TotalVol_Len = 4
        TotalVal_Len = 8
        Trend_Len = 1
        MultipleOrd_B_Len = 1
        MultipleOrd_S_Len = 1
        PrevOpenInt_Len = 4
        OpenInt_Len = 4
        NoOfBBO_Len = 4
        NoOfBBO_B_Len = 4
        NoOfBBO_S_Len = 4
        BuyDepth_Len = 4
        BuyAvgPrice_Len = 4
        SellDepth_Len = 4
        SellAvgPrice_Len = 4
        LTDtTime_Len = 8

        ''' <summary>
        ''' Following the chain, LTDtTime sits at PayloadStart + 107, so the BBO block starts at
        ''' PayloadStart + 115 and runs BBOStructLen = 5 * 16 = 80 bytes.
        ''' </summary>
        BBODetStart = LTDtTime + LTDtTime_Len
        BBODetRowLen = 16
        BBORowCount = 5
        BBOStructLen = BBORowCount * BBODetRowLen

        ''' <summary>
        ''' Offsets within one 16-byte BBO row, not within the message: buy price, buy quantity,
        ''' sell price and sell quantity at 0, 4, 8 and 12. For example, the third row's sell price
        ''' sits at BBODetStart + 2 * 16 + 8.
        ''' </summary>
        BBOBuyPrice = 0
        BBOBuyQty = 4
        BBOSellPrice = 8
        BBOSellQty = 12
        BBOBuyPrice_Len = 4
        BBOBuyQty_Len = 4
        BBOSellPrice_Len = 4
        BBOSellQty_Len = 4

    End Enum
    ''' <summary>
    ''' Holds exactly the same values as eMktPicDCQryReply, member for member. An edit to either
    ''' enum does not carry over to the other.
    ''' </summary>
    Public Enum eMktPicQryReply
        ContractCount = PayloadStart
        ContractId = PayloadStart + 4
        LTP = ContractId + 4
        LTQ = LTP + 4
        DayHighPrice = LTQ + 4
        DayLowPrice = DayHighPrice + 4
        OpenPrice = DayLowPrice + 4
        ClosePrice = OpenPrice + 4
        BasePrice = ClosePrice + 4
        BuyPrice = BasePrice + 4
        BuyQty = BuyPrice + 4
        SellPrice = BuyQty + 4
        SellQty = SellPrice + 4
        NoOfTrades = SellQty + 4
        TotalVol = NoOfTrades + 4
        TotalVal = TotalVol + 4
        Trend = TotalVal + 8
        MultipleOrd_B = Trend + 1
        MultipleOrd_S = MultipleOrd_B + 1
        PrevOpenInt = MultipleOrd_S + 1
        OpenInt = PrevOpenInt + 4
        NoOfBBO = OpenInt + 4
        NoOfBBO_B = NoOfBBO + 4
        NoOfBBO_S = NoOfBBO_B + 4
        BuyDepth = NoOfBBO_S + 4
        BuyAvgPrice = BuyDepth + 4
        SellDepth = BuyAvgPrice + 4
        SellAvgPrice = SellDepth + 4
        LTDtTime = SellAvgPrice + 4
        ContractCount_Len = 4
        ContractId_Len = 4
        LTP_len = 4
        LTQ_Len = 4
        DayHighPrice_Len = 4
        DayLowPrice_Len = 4
        OpenPrice_Len = 4
        ClosePrice_Len = 4
        BasePrice_Len = 4
        BuyPrice_Len = 4
        BuyQty_Len = 4
        SellPrice_Len = 4
        SellQty_Len = 4
        NoOfTrades_Len = 4
        TotalVol_Len = 4
        TotalVal_Len = 8
        Trend_Len = 1
        MultipleOrd_B_Len = 1
        MultipleOrd_S_Len = 1
        PrevOpenInt_Len = 4
        OpenInt_Len = 4
        NoOfBBO_Len = 4
        NoOfBBO_B_Len = 4
        NoOfBBO_S_Len = 4
        BuyDepth_Len = 4
        BuyAvgPrice_Len = 4
        SellDepth_Len = 4
        SellAvgPrice_Len = 4
        LTDtTime_Len = 8

        BBODetStart = LTDtTime + LTDtTime_Len
        BBODetRowLen = 16
        BBORowCount = 5
        BBOStructLen = BBORowCount * BBODetRowLen

        BBOBuyPrice = 0
        BBOBuyQty = 4
        BBOSellPrice = 8
        BBOSellQty = 12
        BBOBuyPrice_Len = 4
        BBOBuyQty_Len = 4
        BBOSellPrice_Len = 4
        BBOSellQty_Len = 4
    End Enum

#End Region
End Class
