''' <summary>
''' Member's Trades: every trade of the logged-on member (all its traders), asked of the exchange
''' with 3054; the reply 3554 holds 4 rows of 106 bytes from 232 of each packet (count at 230):
''' +0 Int32 SeriesId, +4 trade no (25), +29 Int32 qty, +33 Int32 raw price, +37 order id (25),
''' +62 trader code (10), +72 client code (25), +97 'B'/'S', +98 packed trade time (8).
''' frmQR_GroupTrades and the clientwise windows read the same rows.
''' </summary>
Public Class frmQR_MemberTrades

    Public Structure tQueryTrade
        Dim SeriesId As Integer
        Dim TradeNo As String
        Dim Qty As Integer
        Dim Price As Decimal
        Dim OrderId As String
        Dim TraderCd As String
        Dim ClientCd As String
        Dim BuySell As String
        Dim TradeTime As String
    End Structure

    ''' <summary>The trade rows of a 3554/3561/3571 reply; the price is raw / 100.</summary>
    Friend Shared Function GetQueryTrades(ByVal ReplyArr() As Byte) As List(Of tQueryTrade)
        Dim Trades As New List(Of tQueryTrade)
        Dim Trd As tQueryTrade
        Dim Off As Integer
        For RecNo As Integer = 1 To Utility.GetDLRows_New(ReplyArr, Init.PayloadStart)
            Off = RowOffset(RecNo, 106, 4)
            Trd.SeriesId = Utility.GetNumber(ReplyArr, Off, 4)
            Trd.TradeNo = GetText(ReplyArr, Off + 4, 25)
            Trd.Qty = Utility.GetNumber(ReplyArr, Off + 29, 4)
            Trd.Price = Utility.GetNumber(ReplyArr, Off + 33, 4) / 100
            Trd.OrderId = GetText(ReplyArr, Off + 37, 25)
            Trd.TraderCd = GetText(ReplyArr, Off + 62, 10)
            Trd.ClientCd = GetText(ReplyArr, Off + 72, 25)
            Trd.BuySell = Chr(ReplyArr(Off + 97))
            Trd.TradeTime = Mid(Utility.GetTimeStr(System.Text.Encoding.UTF8.GetString(ReplyArr, Off + 98, 8)), 12, 8)
            Trades.Add(Trd)
        Next
        Return Trades
    End Function

    Protected Overrides Sub DefineColumns()
        PacketRequestId = 3054
        PacketReplyId = 3554
        AddColumn("SeriesCode", "Contract Symbol", GetType(String), 110)
        AddColumn("BuySell", "Buy/Sell", GetType(String), 60)
        AddColumn("Qty", "Quantity", GetType(Integer), 70)
        AddColumn("Price", "Price", GetType(Decimal), 80)
        AddColumn("Value", "Value", GetType(Decimal), 100)
        AddColumn("TradeNo", "Trade No", GetType(String), 120)
        AddColumn("OrderId", "Order Id", GetType(String), 160)
        AddColumn("TraderCd", "Trader Code", GetType(String), 80)
        AddColumn("ClientCd", "Client Code", GetType(String), 100)
        AddColumn("TradeTime", "Trade Time", GetType(String), 80)
        AddColumn("SeriesId", "ContractID", GetType(Integer), 0)
    End Sub

    Public Overrides Sub FillGridData(ByVal ReplyArr() As Byte)
        tmpTable.Rows.Clear()
        For Each Trd As tQueryTrade In GetQueryTrades(ReplyArr)
            tmpTable.Rows.Add(Utility.GetSeriesCode(Trd.SeriesId).Trim, Trd.BuySell, Trd.Qty, Trd.Price, Trd.Qty * Trd.Price, Trd.TradeNo, Trd.OrderId, Trd.TraderCd, Trd.ClientCd, Trd.TradeTime, Trd.SeriesId)
        Next
    End Sub

End Class
