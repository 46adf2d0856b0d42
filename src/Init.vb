''' <summary>
''' Shared state of the terminal: packet sizes, enumerations, the master and market-watch arrays, the
''' look-up dictionaries, the message bridge, the database connection and the session settings.
''' Arrays kept per series (SeriesArr, SeriesDCArr, MWArr, MWDCArr, AssetViewArr) leave slot 0 empty.
''' </summary>
Public Module Init

#Region " Constants "

    ''' <summary>Offset of the payload in a new-protocol (700-byte) reply; the row count is here.</summary>
    Public Const PayloadStart As Integer = 230
    ''' <summary>Offset of the payload in an old-protocol request built by GetSendArr.</summary>
    Public Const cSendArrOffset As Integer = 12
    ''' <summary>Every request array is this long.</summary>
    Public Const ReqPacketSize As Integer = 300
    ''' <summary>Old-protocol reply length.</summary>
    Public Const RepPacketSize As Integer = 512
    ''' <summary>New-protocol reply length.</summary>
    Public Const RepPacketSize_New As Integer = 700
    ''' <summary>Packet length of the L2 market-picture feed.</summary>
    Public Const HostPacketLen As Integer = 700

#End Region

#Region " Enumerations "

    Public Enum eFBStatus
        eFBStatus_Success = 0
        eFBStatus_Warning = 1
        eFBStatus_Error = 2
    End Enum

    ''' <summary>The value is written as the Environment attribute of DefSet.xml.</summary>
    Public Enum eCurrEvnt
        PRODUCTION_SERVER = 0
        TEST_SERVER = 1
    End Enum

    Public Enum eConnStatus
        NO_STATUS = 0
        CONNECTING = 1
        CONNECTED = 2
        FAILED = 3
    End Enum

    Public Enum eLogOnStatus
        NOT_LOGGED_ON = 0
        LOGGED_ON = 1
        LOGGED_OUT = 2
    End Enum

    Public Enum eMastName
        Series = 0
        Product = 1
        InstClient = 2
    End Enum

    Public Enum eMWColType
        CHARACTER = 0
        NUMERIC = 1
    End Enum

    ''' <summary>STATIC_VAL columns come from the series master, DYNAMIC_VAL columns from market data.</summary>
    Public Enum eMWColSubType
        STATIC_VAL = 0
        DYNAMIC_VAL = 1
    End Enum

    ''' <summary>
    ''' ENTER_ENTER: the first Enter asks, the second submits. ENTER_ONLY: one Enter submits.
    ''' ALT_L: Enter never submits, only Alt+L does.
    ''' </summary>
    Public Enum eOrdSubmitKey
        ENTER_ENTER = 0
        ENTER_ONLY = 1
        ALT_L = 2
    End Enum

#End Region

#Region " Structures "

    ''' <summary>One market-watch column (a structure despite the prefix).</summary>
    Public Structure eMWColumn
        Dim ColId As Integer
        Dim ColName As String
        Dim ColDesc As String
        Dim ColType As eMWColType
        Dim ColSubType As eMWColSubType
        Dim ColWidth As Integer
        Dim ColCurrIdx As Integer
        Dim ColDataType As String
        Dim ColDataSize As Integer
        Dim ColVisible As Boolean
        Dim ColAllowDBNull As Boolean
        Dim ColScale As Integer
    End Structure

    Public Structure struClientDet
        Dim ClientCode As String
        Dim ClientName As String
        Dim ClientUCCTypeId As Integer
        Dim ClientTypeId As Integer
        Dim ClientTypeCode As Char
    End Structure

    ''' <summary>One depth level of a market-watch row.</summary>
    Public Structure tBBO
        Dim BuyPrice As Integer
        Dim BuyQty As Integer
        Dim SellPrice As Integer
        Dim SellQty As Integer
    End Structure

    ''' <summary>Market-watch row of one series (MWArr and MWDCArr). Prices are raw integers.</summary>
    Public Structure tMarketWatch
        Dim SeriesId As Integer
        Dim SeriesCode As String
        Dim SeriesName As String
        Dim SeriesType As String
        Dim ProdId As Integer
        Dim ProdCode As String
        Dim ProdType As String
        Dim AssetId As Integer
        Dim AssetCode As String
        Dim AssetValue As Integer
        Dim MarketLot As Integer
        Dim Multiplier As Integer
        Dim TickSize As Integer
        Dim PQF As String
        Dim TradingUnit As String
        Dim Maturity As String
        Dim SeriesStartDate As String
        Dim SeriesExpDate As String
        Dim ClosePrice As Integer
        Dim PrevOpenInt As Integer
        Dim OpenInt As Integer
        Dim LastTradePrice As Integer
        Dim LastTradeQty As Integer
        Dim LastTrdTime As String
        Dim OpenPrice As Integer
        Dim SeriesOpenPrice As Integer
        Dim HighPrice As Integer
        Dim LowPrice As Integer
        Dim NoOfTrades As Integer
        Dim TotVol As Integer
        Dim TotValue As Long
        Dim Trend As String
        Dim BuyInd As String
        Dim SellInd As String
        Dim BuyPrice As Integer
        Dim BuyQty As Integer
        Dim SellPrice As Integer
        Dim SellQty As Integer
        Dim NoBBO As Integer
        Dim BuyDepth As Integer
        Dim SellDepth As Integer
        Dim BuyAvgPrice As Integer
        Dim SellAvgPrice As Integer
        Dim TotBuyQty As Integer
        Dim TotSellQty As Integer
        Dim TotBuyVal As Long
        Dim TotSellVal As Long
        Dim BBOArr() As tBBO
    End Structure

    ''' <summary>Contract master record (series.mas).</summary>
    Public Structure tSeries
        Dim ProdId As Integer
        Dim ProdType As String
        Dim AssetId As Integer
        Dim ProdCode As String
        Dim SeriesName As String
        Dim SeriesCode As String
        Dim SeriesId As Integer
        Dim SeriesType As String
        Dim Multiplier As Integer
        Dim LotSize As Integer
        Dim PriceDenom As Integer
        Dim MarketLot As Integer
        Dim SeriesStartDate As String
        Dim SOQ_Min As Integer
        Dim SOQ_Max As Integer
        Dim DPRPerc_High As Decimal
        Dim DPRPerc_Low As Decimal
        Dim ClosePrice As Decimal
        Dim PrevOpenInt As Integer
        Dim LU_DealId As Integer
        Dim LU_SettlementTypeId As Integer
        Dim LU_QuotaId As Integer
        Dim DeliCenterId As Integer
        Dim PriceProtectionPerc As Decimal
        Dim TickSize As Decimal
        Dim TUFact As String
        Dim TokenNo As String
        Dim SeriesStatus As String
        Dim ProdArrIdx As Integer
    End Structure

    ''' <summary>DC contract master record (seriesDC.mas).</summary>
    Public Structure tSeriesDC
        Dim ProdId As Integer
        Dim ProdType As String
        Dim AssetId As Integer
        Dim ProdCode As String
        Dim SeriesName As String
        Dim SeriesCode As String
        Dim SeriesId As Integer
        Dim SeriesType As String
        Dim Multiplier As Integer
        Dim PriceDenom As Integer
        Dim MarketLot As Integer
        Dim C_Depth As Integer
        Dim Call_Put As String
        Dim OptionType As String
        Dim StrikePrice As Integer
        Dim NearSeriesId As Integer
        Dim FarSeriesId As Integer
        Dim SeriesStartDate As String
        Dim SeriesExpDate As String
        Dim DPRPerc_High As Decimal
        Dim DPRPerc_Low As Decimal
        Dim ContractMonth As String
    End Structure

    ''' <summary>Product master record (product.mas).</summary>
    Public Structure tProduct
        Dim ProdId As Integer
        Dim ProdCode As String
        Dim AssetId As Integer
        Dim AssetCode As String
        Dim ISIN As String
        Dim TickSize As Decimal
        Dim PQFact As Decimal
        Dim PQFactStr As String
        Dim TreadingUnit As String
        Dim BlockingPerc As Decimal
    End Structure

    ''' <summary>One spot-price ticker entry (SPOTPRICE.TXT).</summary>
    Public Structure tSpotPrice
        Dim AssetName As String
        Dim Location As String
        Dim Price As Decimal
        Dim Trend As String
        Dim DispStr As String
        Dim DispColor As System.Drawing.Color
    End Structure

    ''' <summary>One depth level of a spread leg. Prices are raw / 100.</summary>
    Public Structure tLegDepth
        Dim BidPrice As Decimal
        Dim BidQty As Integer
        Dim OfferPrice As Decimal
        Dim OfferQty As Integer
        Dim RemBidQty As Integer
        Dim RemOfferQty As Integer
    End Structure

    Public Structure tSpreadPrice
        Dim BAvgPrice As Decimal
        Dim BQty As Integer
        Dim SAvgPrice As Decimal
        Dim SQty As Integer
    End Structure

    ''' <summary>
    ''' Calendar spread of a near-month and a far-month leg. The leg depth arrays hold 6 levels and
    ''' SpreadPriceArr 5; whoever adds an element sizes them.
    ''' </summary>
    Public Structure tSpreadSeries
        Dim SpreadSeriesId As Integer
        Dim NrMthSeriesId As Integer
        Dim FrMthSeriesId As Integer
        Dim NrMthSeriesIdx As Integer
        Dim FrMthSeriesIdx As Integer
        Dim NrMthSeriesPriceband As Decimal
        Dim FrMthSeriesPriceband As Decimal
        Dim NrMthSeriesTickSize As Decimal
        Dim FrMthSeriesTickSize As Decimal
        Dim NrMthSeriesArr() As tLegDepth
        Dim FrMthSeriesArr() As tLegDepth
        Dim SpreadPriceArr() As tSpreadPrice
    End Structure

    Public Structure tAssetView
        Dim AssetId As Integer
        Dim AssetCode As String
        Dim AssetValue As Integer
        Dim CurrVaRPerc As Integer
        Dim DayHighVaRPerc As Integer
        Dim DayLowVaRPerc As Integer
        Dim DayVol As Integer
        Dim AnnVol As Integer
        Dim AppliedIMPerc As Integer
        Dim ORIMPerc As Integer
    End Structure

    ''' <summary>Underlying master record (underlying.mas).</summary>
    Public Structure tUnderlying
        Dim ULId As Integer
        Dim AssetCode As String
        Dim ClosePrice As Decimal
    End Structure

    Public Structure tIniField
        Dim FldName As String
    End Structure

#End Region

#Region " Arrays "

    Public MWArr() As tMarketWatch
    Public MWDCArr() As tMarketWatch
    Public SeriesArr() As tSeries
    Public SeriesDCArr() As tSeriesDC
    Public ProdArr() As tProduct
    Public SpotPriceArr(-1) As tSpotPrice
    ''' <summary>No download fills it yet; it starts empty so the loops over it do nothing.</summary>
    Public SpreadSeriesArr(-1) As tSpreadSeries
    Public AssetViewArr() As tAssetView
    Public UnderlyingArr() As tUnderlying
    ''' <summary>Names 0 to 12, then one per market-watch column from 13.</summary>
    Public INIFileFldArr(40) As tIniField
    Public MWColArr(27) As eMWColumn
    Public MWDCColArr(19) As eMWColumn
    ''' <summary>Per-product alert settings read from AlertGridSet.xml (Friend: Utility is not public).</summary>
    Friend AlertSetArr() As Utility.AlertGrid_Settings
    Public BaseSeriesArr() As Integer
    ''' <summary>Replies for a waiting form are appended here by MsgBridge's receive thread.</summary>
    Public SocketRcvArr(-1) As Byte
    ''' <summary>Trading ports tried in order by Start.ConnectTCP.</summary>
    Public PortArr(2) As Integer

#End Region

#Region " Dictionaries "

    Public dictDeal As New System.Collections.Concurrent.ConcurrentDictionary(Of Integer, String)
    Public dictDutyCategory As New System.Collections.Concurrent.ConcurrentDictionary(Of Integer, String)
    Public dictSettlementType As New System.Collections.Concurrent.ConcurrentDictionary(Of Integer, String)
    Public dictQuota As New System.Collections.Concurrent.ConcurrentDictionary(Of Integer, String)
    Public dictDeliCenter As New System.Collections.Concurrent.ConcurrentDictionary(Of Integer, String)
    Public dictClientList As New System.Collections.Concurrent.ConcurrentDictionary(Of String, struClientDet)
    Public dictClientCategoryDetails As New System.Collections.Concurrent.ConcurrentDictionary(Of Integer, System.Collections.Concurrent.ConcurrentDictionary(Of String, Integer))

#End Region

#Region " Objects "

    ''' <summary>The one message bridge to the trading server; created in Start_Load.</summary>
    Public NIML_MsgBridge As MsgBridge
    Public SpreadMon As New compSpreadMon
    Public Cn As New OleDb.OleDbConnection
    ''' <summary>{0} is the path of the .SELDAREX database.</summary>
    Public ConnStr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source={0};"

#End Region

#Region " Paths and file names "

    Public PathStr As String = ""
    Public TradeFileName As String = "DL_TRADE.dat"
    Public TradeFileDCName As String = "DL_TRADE_DC.dat"
    Public PendOrdFileName As String = "DL_PEND_ORD.dat"
    Public PendStockLSFileName As String = "DL_PEND_SL_ORD.dat"
    Public PendInstOrdFileName As String = "DL_PEND_INST_ORD.dat"
    Public RetOrdFileName As String = "DL_RET_ORD.dat"
    Public RetStockLSFileName As String = "DL_RET_SL_ORD.dat"
    Public RetInstOrdFileName As String = "DL_RET_INST_ORD.dat"
    Public InstTradeCMFileName As String = "DL_INST_TRADE_CM.dat"
    Public GroupFileName As String = "DL_GROUP.dat"
    Public AdminSettFileName As String = "DL_ADMIN_SETT.dat"
    Public ErrorRectFileName As String = "DL_ERROR_RECT.dat"
    Public NEWSHDLNFileName As String = "NEWSHDLN.txt"
    Public ELFolderName As String = "EventLog"
    Public ELFileName As String = "EventLog.txt"

#End Region

#Region " Protocol and session state "

    ''' <summary>XOR key applied to every byte sent; 0 while the key packet is not used.</summary>
    Public TheKey As Byte = 0
    Public SMTPRetQty As Integer
    Public gOrdMsgTag As Integer
    Public cMsgTag As Integer
    Public cSrNo As Integer
    Public ConnStatus As eConnStatus = eConnStatus.NO_STATUS
    Public LogOnStatus As eLogOnStatus = eLogOnStatus.NOT_LOGGED_ON
    Public TraderStatus As String = ""
    Public ServerType As eCurrEvnt = eCurrEvnt.PRODUCTION_SERVER
    Public CurrSess As Integer
    Public ServerTime As String = ""
    Public ServerDate As Date = Date.Today
    Public ServerDateAndTime As Date = Now
    Public TCorrection As String = "+00:00"
    Public OrderInfoString As String = ""
    Public RepHeaderStr As String = ""

#End Region

#Region " Identity and environment "

    Public MemberCd As String = ""
    Public TraderCd As String = ""
    Public Def_Trade_Id As String = ""
    Public Def_Trad_Mem_Id As String = ""
    Public TDef_Trade_Id As String = ""
    Public TDef_Trad_Mem_Id As String = ""
    Public VersionId As String = "1.0.0"
    Public BetaStr As String = ""
    Public gURL As String = "127.0.0.1"
    Public MsgOftheDay As String = ""
    Public DealerType As Integer
    Public CustodianFlag As Boolean
    Public CurrSymbol As String = ""

#End Region

#Region " Network addresses "

    Public NMCE_Central_Trading_Server_URL As String = ""
    Public TNMCE_Central_Trading_Server_URL As String = ""
    Public NMCE_Central_Trading_Server_IP As String = ""
    Public TNMCE_Central_Trading_Server_IP As String = ""
    Public Port_Allocator_Port_No As Integer = 47001
    Public TPort_Allocator_Port_No As Integer = 47001
    Public LAN_IP As String = ""
    Public LAN_IP_Port As String = ""
    Public LAN_IP_MF As String = ""
    Public LAN_IP_Port_MF As String = ""
    Public TLAN_IP As String = ""
    Public TLAN_IP_Port As String = ""
    Public TLAN_IP_MF As String = ""
    Public TLAN_IP_Port_MF As String = ""
    Public Port_MF As Integer
    Public IEC_LUServiceConnFlag As Boolean
    Public IEC_LUServiceReqFlag As Boolean

#End Region

#Region " Flags "

    Public DownloadFlag As Boolean
    Public DLCompleteFlag As Boolean
    Public IsDCDayFlag As Boolean
    Public EnableSpreadFlag As Boolean
    Public EnableSpreadOrdFlag As Boolean
    Public ExceedFlag As Boolean
    Public FirstFlag As Boolean
    Public AlertBeepSound As Boolean
    Public CPCalcCompFlag As Boolean
    Public SingleEnterOrderSubmission As Boolean
    Public RTAFlag As Boolean
    Public gSquareOffFlag As Boolean
    Public OrdSubmitKey As eOrdSubmitKey = eOrdSubmitKey.ENTER_ENTER
    Public AltSetFlag As String = ""
    Public CurrSpotIndx As Integer

#End Region

#Region " Market-watch display defaults "

    Public HeaderRowBG As System.Drawing.Color
    Public HeaderRowFG As System.Drawing.Color
    Public mwSource As String = ""
    Public mwFrozenColumnCount As Integer
    ''' <summary>0 means the defaults have not been read yet.</summary>
    Public mwZoomFactor As Single
    Public mwHeaderRowBG As System.Drawing.Color
    Public mwHeaderRowFG As System.Drawing.Color
    Public mwNormalOddFG As System.Drawing.Color
    Public mwNormalOddBG As System.Drawing.Color
    Public mwNormalEvenFG As System.Drawing.Color
    Public mwNormalEvenBG As System.Drawing.Color
    Public mwSelectedRBG As System.Drawing.Color
    Public mwSelectedRFG As System.Drawing.Color
    Public mwDefaultFont As System.Drawing.Font

#End Region

End Module
