' Matches stored two-leg spread orders against the live depth held in Init.SpreadSeriesArr. For
' the first order whose limit and price bands are met, it sends a buy leg and a sell leg as two
' 1201 messages through NIML_MsgBridge. MatchSpreadOrder reads eligible SpreadOrders rows, sizes
' the fill from the spread depth and prices each leg from that month's own book. It then logs both
' legs with AddtoOrderLog, copies the order into the caller's structSpreadOrd and sets
' UnderProcessFlag, so the row drops out of later queries until UpdateOrderData subtracts the
' filled quantity and clears the flag. Both methods use the connection Init.Cn.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Threading
Imports System.Net.Mime.MediaTypeNames
Partial Module Utility
#Region "Spreader"
    ''' <summary>
    ''' Returns False only when something inside the Try throws, so True covers both a dispatched
    ''' order and no match at all. OrdDet is written only on the dispatch path. At most one order is
    ''' handled per call, because the row loop exits after the first dispatch.
    ''' </summary>
    Function MatchSpreadOrder(ByVal BaseSeriesId As Integer, ByRef OrdDet As compSpreadMon.structSpreadOrd) As Boolean
        Dim bResult As Boolean = True
        Dim nSpreadSeriesIndex As Integer
        Dim StrQ As String
        Dim cmd As OleDb.OleDbCommand
        Dim da As OleDb.OleDbDataAdapter
        Dim dt As New DataTable
        Dim i As Integer
        Dim BuyPrice As Decimal
        Dim BuyQty As Integer
        Dim BadlaType As String
        Dim j As Integer
        Dim Price As Decimal
        Dim Qty As Integer
        Dim SellQty As Integer
        Dim BuyNrMth As Integer
        Dim SellFrMth As Integer
        Dim A As Boolean
        Dim B As Boolean
        Dim Price2 As Decimal
        Dim Price3 As Decimal
        ' The 69-byte buffer allocated here is replaced by whatever GetSendArr returns before
        ' anything is written to it.
        Dim cSendArr(68) As Byte
        Dim StrArr() As Byte
        Dim nRetValue As Integer
        Dim nBuyPrice As Integer
        Dim nSellPrice As Integer
        Try
            ' A row qualifies when BaseSeriesId is either of its legs, some quantity remains, and
            ' it is neither under process nor deleted. It must also belong to the configured
            ' trader and member. Oldest orders come first, so earlier orders get the first chance
            ' at the depth.
            StrQ = "SELECT * FROM SpreadOrders WHERE ( NrMthSeriesId=" + BaseSeriesId.ToString
            StrQ = StrQ + " OR FrMthSeriesId=" + BaseSeriesId.ToString + " ) AND RemQty > 0 AND (NOT UnderProcessFlag) "
            StrQ = StrQ + " AND TraderCode=? AND MemberCode=?"
            StrQ = StrQ + " AND NOT DelFlag "
            StrQ = StrQ + " ORDER BY OrdDateTime"
            cmd = New OleDb.OleDbCommand(StrQ, Init.Cn)
            ' Appending an empty string turns a Nothing code into an empty string before binding.
            ' OleDb binds the ? markers by position, so these two parameters must stay in this
            ' order.
            cmd.Parameters.AddWithValue("@TraderCode", Init.TraderCd & "")
            cmd.Parameters.AddWithValue("@MemberCode", Init.MemberCd & "")
            dt.Clear()
            da = New OleDb.OleDbDataAdapter(cmd)
            da.Fill(dt)
            With dt
                If .Rows.Count > 0 Then
                    For i = 0 To .Rows.Count - 1
                        nSpreadSeriesIndex = GetSpreadSeriesIndex(Convert.ToInt32(.Rows(i)("SpreadSeriesId")))
                        ' Price is the spread limit, and a limit of 0 accepts any level. RemQty
                        ' caps the fill.
                        BuyPrice = .Rows(i)("Price")
                        BuyQty = .Rows(i)("RemQty")
                        BadlaType = .Rows(i)("BadlaType")
                        Price = 0
                        Qty = 0
                        ' For S orders the five levels of the S side are walked from the top. A
                        ' level counts while its average, rounded to two decimals, is at or above
                        ' the limit and it has quantity. Qty is not summed across levels: it holds
                        ' the last acceptable level's quantity, capped at RemQty. Example: limit
                        ' 5.00, RemQty 30, levels (5.20, 10) and (5.05, 40) give Price 5.05 and
                        ' Qty 30. If the second level were 4.90, the result would be Price 5.20
                        ' and Qty 10.
                        If BadlaType = "S" Then
                            For j = 0 To 4
                                If (Math.Round(Init.SpreadSeriesArr(nSpreadSeriesIndex).SpreadPriceArr(j).SAvgPrice, 2) >= BuyPrice Or BuyPrice = 0) And Init.SpreadSeriesArr(nSpreadSeriesIndex).SpreadPriceArr(j).SQty > 0 Then
                                    Price = Math.Round(Init.SpreadSeriesArr(nSpreadSeriesIndex).SpreadPriceArr(j).SAvgPrice, 2)
                                    Qty = Init.SpreadSeriesArr(nSpreadSeriesIndex).SpreadPriceArr(j).SQty
                                    If Qty >= BuyQty Then
                                        Qty = BuyQty
                                        Exit For
                                    End If
                                Else
                                    Exit For
                                End If
                            Next
                        Else
                            ' Other types use the B side the same way, but a level counts while
                            ' its rounded average is at or below the limit.
                            For j = 0 To 4
                                If (Math.Round(Init.SpreadSeriesArr(nSpreadSeriesIndex).SpreadPriceArr(j).BAvgPrice, 2) <= BuyPrice Or BuyPrice = 0) And Init.SpreadSeriesArr(nSpreadSeriesIndex).SpreadPriceArr(j).BQty > 0 Then
                                    Price = Math.Round(Init.SpreadSeriesArr(nSpreadSeriesIndex).SpreadPriceArr(j).BAvgPrice, 2)
                                    Qty = Init.SpreadSeriesArr(nSpreadSeriesIndex).SpreadPriceArr(j).BQty
                                    If Qty >= BuyQty Then
                                        Qty = BuyQty
                                        Exit For
                                    End If
                                Else
                                    Exit For
                                End If
                            Next
                        End If
                        ' Qty stays 0 when the first level fails the test or has no quantity, and
                        ' the row is then skipped without sending any message.
                        If Qty > 0 Then
                            If BadlaType = "S" Then
                                ' For S the near month is bought and the far month sold. BuyNrMth
                                ' and SellFrMth always hold the buy-leg and sell-leg series,
                                ' whatever their names suggest.
                                BuyNrMth = Init.SpreadSeriesArr(nSpreadSeriesIndex).NrMthSeriesId
                                SellFrMth = Init.SpreadSeriesArr(nSpreadSeriesIndex).FrMthSeriesId
                                SellQty = 0
                                ' Offers are accumulated level by level until they cover Qty, and
                                ' the price of the level reached is used, which is the worst price
                                ' needed to fill. Six levels are scanned, and if they never cover
                                ' Qty the sixth level's price is used. Example: Qty 30 with offers
                                ' (100.10, 20) and (100.15, 25) gives Price2 100.15.
                                For j = 0 To 5
                                    SellQty += Init.SpreadSeriesArr(nSpreadSeriesIndex).NrMthSeriesArr(j).OfferQty
                                    Price2 = Init.SpreadSeriesArr(nSpreadSeriesIndex).NrMthSeriesArr(j).OfferPrice
                                    If SellQty >= Qty Then
                                        Exit For
                                    End If
                                Next
                                SellQty = 0
                                For j = 0 To 5
                                    SellQty += Init.SpreadSeriesArr(nSpreadSeriesIndex).FrMthSeriesArr(j).BidQty
                                    Price3 = Init.SpreadSeriesArr(nSpreadSeriesIndex).FrMthSeriesArr(j).BidPrice
                                    If SellQty >= Qty Then
                                        Exit For
                                    End If
                                Next
                            Else
                                ' Other types reverse the legs: the near month is sold at its bid
                                ' and the far month bought at its offer. These loops scan five
                                ' levels instead of six.
                                SellFrMth = Init.SpreadSeriesArr(nSpreadSeriesIndex).NrMthSeriesId
                                BuyNrMth = Init.SpreadSeriesArr(nSpreadSeriesIndex).FrMthSeriesId
                                SellQty = 0
                                For j = 0 To 4
                                    SellQty += Init.SpreadSeriesArr(nSpreadSeriesIndex).NrMthSeriesArr(j).BidQty
                                    Price3 = Init.SpreadSeriesArr(nSpreadSeriesIndex).NrMthSeriesArr(j).BidPrice
                                    If SellQty >= Qty Then
                                        Exit For
                                    End If
                                Next
                                SellQty = 0
                                For j = 0 To 4
                                    SellQty += Init.SpreadSeriesArr(nSpreadSeriesIndex).FrMthSeriesArr(j).OfferQty
                                    Price2 = Init.SpreadSeriesArr(nSpreadSeriesIndex).FrMthSeriesArr(j).OfferPrice
                                    If SellQty >= Qty Then
                                        Exit For
                                    End If
                                Next
                            End If
                            ' In both branches the near-month price is checked with True and the
                            ' far-month price with False. Both checks must pass, or the row is
                            ' skipped and the next one is tried.
                            If BadlaType = "S" Then
                                A = IsPrice_Within_Pricebend(nSpreadSeriesIndex, Price2, True)
                                B = IsPrice_Within_Pricebend(nSpreadSeriesIndex, Price3, False)
                            Else
                                A = IsPrice_Within_Pricebend(nSpreadSeriesIndex, Price3, True)
                                B = IsPrice_Within_Pricebend(nSpreadSeriesIndex, Price2, False)
                            End If
                            If A And B Then
                                ' Buy-leg layout from cSendArrOffset: series id at 0, Qty at 4 and
                                ' again at 12, price in hundredths at 8, shorts 0 and 1 at 16 and
                                ' 18, 16 spaces at 20, client code at 36, GFD at 48 and a zero
                                ' byte at 51. Bytes 52 to 56 hold the client type, P, the side B
                                ' or S, N and N.
                                cSendArr = GetSendArr(1201)
                                ' cMsgTag is copied into SQFInfo right after GetSendArr builds the
                                ' buffer, once for each leg.
                                OrdDet.SQFInfo.MsgTag = cMsgTag
                                Array.Copy(GetInt2ByteArr(BuyNrMth), 0, cSendArr, cSendArrOffset + 0, 4)
                                Array.Copy(GetInt2ByteArr(Qty), 0, cSendArr, cSendArrOffset + 4, 4)
                                ' The two-decimal price is sent as a whole number of hundredths,
                                ' so 100.15 becomes 10015. The Decimal-to-Integer conversion
                                ' rounds away any further fraction.
                                nBuyPrice = (Price2 * 100)
                                Array.Copy(GetInt2ByteArr(nBuyPrice), 0, cSendArr, cSendArrOffset + 8, 4)
                                Array.Copy(GetInt2ByteArr(Qty), 0, cSendArr, cSendArrOffset + 12, 4)
                                Array.Copy(GetShort2ByteArr(0), 0, cSendArr, cSendArrOffset + 16, 2)
                                Array.Copy(GetShort2ByteArr(1), 0, cSendArr, cSendArrOffset + 18, 2)
                                Array.Copy(System.Text.UTF8Encoding.UTF8.GetBytes(Space(16)), 0, cSendArr, cSendArrOffset + 20, 16)
                                If Trim(.Rows(i)("ClientType")) = "O" Then
                                    ' Only the padding becomes null characters, because Replace
                                    ' applies to the Space result: a five-character code gets
                                    ' seven nulls, and spaces inside the code stay. A trimmed code
                                    ' longer than 12 characters makes Space throw, which ends in
                                    ' the Catch with False before the buy leg is sent.
                                    StrArr = System.Text.UTF8Encoding.UTF8.GetBytes(Trim(.Rows(i)("ClientCode")) + Space(12 - Trim(.Rows(i)("ClientCode")).Length).Replace(" ", Chr(0)))
                                Else
                                    StrArr = System.Text.UTF8Encoding.UTF8.GetBytes(Trim(.Rows(i)("ClientCode")) + Space(12 - Trim(.Rows(i)("ClientCode")).Length).Replace(" ", Chr(0)))
                                End If
                                Array.Copy(StrArr, 0, cSendArr, cSendArrOffset + 36, 12)
                                Array.Copy(System.Text.UTF8Encoding.UTF8.GetBytes("GFD"), 0, cSendArr, cSendArrOffset + 48, 3)
                                cSendArr(cSendArrOffset + 51) = &H0
                                cSendArr(cSendArrOffset + 52) = Asc(Trim(.Rows(i)("ClientType")))
                                cSendArr(cSendArrOffset + 53) = Asc("P")
                                cSendArr(cSendArrOffset + 54) = Asc("B")
                                cSendArr(cSendArrOffset + 55) = Asc("N")
                                cSendArr(cSendArrOffset + 56) = Asc("N")
                                nRetValue = NIML_MsgBridge.DispatchMsg(cSendArr, 1201, 1301, Nothing, True, True)
                                ' GroupId is derived from the order's TranId and shared by both
                                ' legs' order log entries.
                                OrdDet.GroupId = GetLastGroup(.Rows(i)("TranId"))
                                Debug.Print("Buy Leg: " & gOrdMsgTag.ToString)
                                ' For S the buy leg is the near month, otherwise the far month.
                                ' The leg is tagged with gOrdMsgTag as it stands after the
                                ' dispatch. Its Price field keeps hundredths, while the log
                                ' receives the decimal price.
                                If BadlaType = "S" Then
                                    OrdDet.NrMth.MsgTag = gOrdMsgTag
                                    OrdDet.NrMth.Price = nBuyPrice
                                    OrdDet.NrMth.OrdType = "B"
                                    OrdDet.NrMth.TranId = AddtoOrderLog(.Rows(i)("TranId"), 1, BuyNrMth, True, Qty, Price2, OrdDet.GroupId)
                                Else
                                    OrdDet.FrMth.MsgTag = gOrdMsgTag
                                    OrdDet.FrMth.Price = nBuyPrice
                                    OrdDet.FrMth.OrdType = "B"
                                    OrdDet.FrMth.TranId = AddtoOrderLog(.Rows(i)("TranId"), 1, BuyNrMth, True, Qty, Price2, OrdDet.GroupId)
                                End If
                                ' The sell leg goes out 10 ms after the buy leg. It uses the same
                                ' layout and differs only in series, price and the side byte S.
                                Thread.Sleep(10)
                                nSellPrice = 0
                                cSendArr = GetSendArr(1201)
                                OrdDet.SQFInfo.MsgTag = cMsgTag
                                Array.Copy(GetInt2ByteArr(SellFrMth), 0, cSendArr, cSendArrOffset + 0, 4)
                                Array.Copy(GetInt2ByteArr(Qty), 0, cSendArr, cSendArrOffset + 4, 4)
                                nSellPrice = (Price3 * 100)
                                Array.Copy(GetInt2ByteArr(nSellPrice), 0, cSendArr, cSendArrOffset + 8, 4)
                                Array.Copy(GetInt2ByteArr(Qty), 0, cSendArr, cSendArrOffset + 12, 4)
                                Array.Copy(GetShort2ByteArr(0), 0, cSendArr, cSendArrOffset + 16, 2)
                                Array.Copy(GetShort2ByteArr(1), 0, cSendArr, cSendArrOffset + 18, 2)
                                Array.Copy(System.Text.UTF8Encoding.UTF8.GetBytes(Space(16)), 0, cSendArr, cSendArrOffset + 20, 16)
                                If Trim(.Rows(i)("ClientType")) = "O" Then
                                    StrArr = System.Text.UTF8Encoding.UTF8.GetBytes(Trim(.Rows(i)("ClientCode")) + Space(12 - Trim(.Rows(i)("ClientCode")).Length).Replace(" ", Chr(0)))
                                Else
                                    StrArr = System.Text.UTF8Encoding.UTF8.GetBytes(Trim(.Rows(i)("ClientCode")) + Space(12 - Trim(.Rows(i)("ClientCode")).Length).Replace(" ", Chr(0)))
                                End If
                                Array.Copy(StrArr, 0, cSendArr, cSendArrOffset + 36, 12)
                                Array.Copy(System.Text.UTF8Encoding.UTF8.GetBytes("GFD"), 0, cSendArr, cSendArrOffset + 48, 3)
                                cSendArr(cSendArrOffset + 51) = &H0
                                cSendArr(cSendArrOffset + 52) = Asc(Trim(.Rows(i)("ClientType")))
                                cSendArr(cSendArrOffset + 53) = Asc("P")
                                cSendArr(cSendArrOffset + 54) = Asc("S")
                                cSendArr(cSendArrOffset + 55) = Asc("N")
                                cSendArr(cSendArrOffset + 56) = Asc("N")
                                nRetValue = NIML_MsgBridge.DispatchMsg(cSendArr, 1201, 1301, Nothing, True, True)
                                Debug.Print("Sell Leg: " & gOrdMsgTag.ToString)
                                If BadlaType = "S" Then
                                    OrdDet.FrMth.MsgTag = gOrdMsgTag
                                    OrdDet.FrMth.Price = nSellPrice
                                    OrdDet.FrMth.OrdType = "S"
                                    OrdDet.FrMth.TranId = AddtoOrderLog(.Rows(i)("TranId"), 1, SellFrMth, False, Qty, Price3, OrdDet.GroupId)
                                Else
                                    OrdDet.NrMth.MsgTag = gOrdMsgTag
                                    OrdDet.NrMth.Price = nSellPrice
                                    OrdDet.NrMth.OrdType = "S"
                                    OrdDet.NrMth.TranId = AddtoOrderLog(.Rows(i)("TranId"), 1, SellFrMth, False, Qty, Price3, OrdDet.GroupId)
                                End If
                                ' OrdDet.Qty takes the order's full RemQty, not the matched Qty.
                                ' Each leg starts with an empty OrderId, RepCode -1 and TradQty 0.
                                OrdDet.TranId = .Rows(i)("TranId")
                                OrdDet.OrdType = .Rows(i)("OrdType")
                                OrdDet.SpreadSeriesId = .Rows(i)("SpreadSeriesId")
                                OrdDet.SpreadType = .Rows(i)("BadlaType")
                                OrdDet.Qty = .Rows(i)("RemQty")
                                OrdDet.ProcessedFlag = False
                                OrdDet.NrMth.SeriesId = .Rows(i)("NrMthSeriesId")
                                OrdDet.NrMth.OrderId = ""
                                OrdDet.NrMth.RepCode = -1
                                OrdDet.NrMth.TradQty = 0
                                OrdDet.FrMth.SeriesId = .Rows(i)("FrMthSeriesId")
                                OrdDet.FrMth.OrderId = ""
                                OrdDet.FrMth.RepCode = -1
                                OrdDet.FrMth.TradQty = 0
                                OrdDet.ClientType = Trim(.Rows(i)("ClientType"))
                                If Trim(.Rows(i)("ClientType")) = "O" Then
                                    ' Here the client code is padded with spaces to 12 characters,
                                    ' unlike the null padding used in the messages.
                                    OrdDet.ClientCode = Trim(.Rows(i)("ClientCode")) + Space(12 - Trim(.Rows(i)("ClientCode")).Length)
                                Else
                                    OrdDet.ClientCode = Trim(.Rows(i)("ClientCode")) + Space(12 - Trim(.Rows(i)("ClientCode")).Length)
                                End If
                                OrdDet.SQFFlag = False
                                ' Setting UnderProcessFlag keeps the row out of the query on later
                                ' calls until UpdateOrderData clears it. Exit For then stops after
                                ' this one order.
                                UpdateUnderProcessFlag(.Rows(i)("TranId"), True)
                                Exit For
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            ' Any exception, whether from the query, a conversion or a dispatch, is reported only
            ' as False. Messages already sent and entries already logged stay as they are.
            bResult = False
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Subtracts the filled quantity and releases the order for matching again. A Qty of 0 only
    ''' clears the flag. It returns False when the update throws, and True otherwise.
    ''' </summary>
    Function UpdateOrderData(ByVal TranId As Long, ByVal Qty As Integer) As Boolean
        Dim StrQ As String
        ' Qty is subtracted inside the database, so the remaining quantity comes from the stored
        ' row. Once it reaches 0 or below, the RemQty > 0 filter in MatchSpreadOrder stops
        ' selecting the row.
        StrQ = "UPDATE SpreadOrders SET RemQty = RemQty - " & Qty & ", UnderProcessFlag=False WHERE TranId=" & TranId
        Dim cmd As New OleDb.OleDbCommand(StrQ, Init.Cn)
        Try
            ' ExecuteNonQuery needs Init.Cn to be open already, unlike the adapter Fill in
            ' MatchSpreadOrder, which opens a closed connection itself. A closed connection
            ' therefore also ends in False.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function


#End Region
End Module
