' Prepares the daily order database, keeps the order log and per-series order counters, and
' provides lookups, price-band checks, form layout storage and byte-order swaps for the rest of
' the program. Every database helper uses the shared Init.Cn connection, except the import in
' BeginSession, which also reads the renamed previous file. BeginSession closes and reopens
' Init.Cn while it swaps data files, so nothing else should use that connection meanwhile.
' AddtoOrderLog returns the TranId that UpdateOrderLogTradeQty and UpdateOrderLogOrderId take, and
' that GetSpreadPrice1 matches against ParTranId. GetLastGroup supplies the group number that ties
' order legs together.
Imports System.Xml
Imports NORRANOR.Init

Partial Module Utility
    ''' <summary>
    ''' Starts a trading session and always returns True. On a new day it purges finished orders,
    ''' moves the data file aside, copies the template in its place, imports the surviving
    ''' SpreadOrders and GenSrl rows, and stamps the date.
    ''' </summary>
    Public Function BeginSession() As Boolean
        Dim Str As String
        Dim Cmd As OleDb.OleDbCommand
        Dim DA As OleDb.OleDbDataAdapter
        Dim Dt As New DataTable
        Dim thisCn As New OleDb.OleDbConnection


        'clear UnderProcessFlag
        Str = "UPDATE SpreadOrders SET UnderProcessFlag=False"
        ' This runs before either early return, so every start clears the flag on all orders.
        Cmd = New OleDb.OleDbCommand(Str, Init.Cn)
        Cmd.ExecuteNonQuery()

        ' On this path it only stamps ServerDate and returns, with no purge and no file swap.
        If FirstFlag Then
            Cmd = New OleDb.OleDbCommand("UPDATE DefSetup SET DateToday=@DateToday", Init.Cn)
            Cmd.Parameters.Add(New OleDb.OleDbParameter("@DateToday", OleDb.OleDbType.Date))
            Cmd.Parameters("@DateToday").Value = ServerDate
            Cmd.ExecuteNonQuery()
            Return True
        End If

        Str = "SELECT * FROM DefSetup"
        Cmd = New OleDb.OleDbCommand(Str, Init.Cn)
        DA = New OleDb.OleDbDataAdapter(Cmd)
        Dt.Clear()
        DA.Fill(Dt)

        ' If DefSetup has no row, the purges are skipped but the file swap and import below still
        ' run.
        If Dt.Rows.Count > 0 Then
            If CDate(Dt.Rows(0).Item("DateToday")).Date = Now.Date Then
                'no need to do anything this session is for today only
                Return True
            End If
            Str = "DELETE * FROM OrderLog"
            Cmd = New OleDb.OleDbCommand(Str, Init.Cn)
            Cmd.ExecuteNonQuery()

            ' Removes orders flagged as deleted.
            Str = "DELETE * FROM SpreadOrders WHERE DelFlag "
            Cmd = New OleDb.OleDbCommand(Str, Init.Cn)
            Cmd.ExecuteNonQuery()

            ' Drops good-for-day orders and orders with nothing left to fill.
            Str = "DELETE * FROM SpreadOrders WHERE Retention='GFD' OR RemQty = 0 "
            Cmd = New OleDb.OleDbCommand(Str, Init.Cn)
            Cmd.ExecuteNonQuery()

            ' A GTD order placed on day D with Days=3 gives dateAdd of D+2, so it is deleted from
            ' day D+3 on. The date literal is written MM/dd/yyyy because Access reads # literals
            ' in that order.
            Str = "DELETE * FROM SpreadOrders WHERE Retention='GTD' AND dateAdd('d', Days-1, OrdDateTime) < #" & Format(Init.ServerDate, "MM/dd/yyyy") & "#"
            Cmd = New OleDb.OleDbCommand(Str, Init.Cn)
            Cmd.ExecuteNonQuery()

            ' Runs after the purges, so only the counters of series that still have orders are
            ' kept.
            BODGenSrl()
        End If

        ' The Access file cannot be renamed while this connection holds it open.
        Init.Cn.Close()
        ' RenameFile takes a bare new name and throws if Data1.SELDAREX already exists. The purges
        ' above ran on the old file, so only surviving orders get copied across.
        My.Computer.FileSystem.RenameFile(My.Application.Info.DirectoryPath & "\Data.SELDAREX", "Data1.SELDAREX")
        ' The template gives an empty database with the same tables, which the surviving rows are
        ' then copied into.
        My.Computer.FileSystem.CopyFile(My.Application.Info.DirectoryPath & "\Template.SELDAREX", My.Application.Info.DirectoryPath & "\Data.SELDAREX")
        Init.Cn.Open()

        'now import spread orders
        thisCn.ConnectionString = String.Format(Init.ConnStr, My.Application.Info.DirectoryPath & "\Data1.SELDAREX")
        thisCn.Open()
        Str = "SELECT * FROM SpreadOrders"
        Cmd = New OleDb.OleDbCommand(Str, thisCn)
        DA = New OleDb.OleDbDataAdapter(Cmd)
        Dt.Clear()
        DA.Fill(Dt)
        Dim I As Integer
        If Dt.Rows.Count > 0 Then
            For I = 0 To Dt.Rows.Count - 1
                ' TranId is not in the column list, so the copied orders take whatever TranId the
                ' new table assigns.
                Str = "INSERT INTO SpreadOrders(BadlaType, SpreadSeriesId, NrMthSeriesId, NrMthSeriesPrice, FrMthSeriesId, FrMthSeriesPrice, Qty,RemQty, Price, ClientType, ClientCode,Retention, Days, OrdType, OrdDateTime,UnderProcessFlag,TraderCode,MemberCode, OrderId, LastGroupNo, DelFlag)"
                Str &= " VALUES(@BadlaType, @SpreadSeriesId, @NrMthSeriesId, @NrMthSeriesPrice, @FrMthSeriesId, @FrMthSeriesPrice, @Qty,RemQty, @Price, @ClientType, @ClientCode,@Retention, @Days, @OrdType, @OrdDateTime, @UnderProcessFlag,@TraderCode,@MemberCode,@OrderId, @LastGroupNo, @DelFlag)"
                Cmd = New OleDb.OleDbCommand(Str, Init.Cn)


                Cmd.Parameters.Add(New OleDb.OleDbParameter("@BadlaType", OleDb.OleDbType.VarChar))
                Cmd.Parameters("@BadlaType").Value = Dt.Rows(I).Item("BadlaType")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@SpreadSeriesId", OleDb.OleDbType.Integer))
                Cmd.Parameters("@SpreadSeriesId").Value = Dt.Rows(I).Item("SpreadSeriesId")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@NrMthSeriesId", OleDb.OleDbType.Integer))
                Cmd.Parameters("@NrMthSeriesId").Value = Dt.Rows(I).Item("NrMthSeriesId")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@NrMthSeriesPrice", OleDb.OleDbType.Decimal))
                Cmd.Parameters("@NrMthSeriesPrice").Value = Dt.Rows(I).Item("NrMthSeriesPrice")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@FrMthSeriesId", OleDb.OleDbType.Integer))
                Cmd.Parameters("@FrMthSeriesId").Value = Dt.Rows(I).Item("FrMthSeriesId")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@FrMthSeriesPrice", OleDb.OleDbType.Decimal))
                Cmd.Parameters("@FrMthSeriesPrice").Value = Dt.Rows(I).Item("FrMthSeriesPrice")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@Qty", OleDb.OleDbType.Integer))
                Cmd.Parameters("@Qty").Value = Dt.Rows(I).Item("Qty")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@RemQty", OleDb.OleDbType.Integer))
                Cmd.Parameters("@RemQty").Value = Dt.Rows(I).Item("RemQty")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@Price", OleDb.OleDbType.Decimal))
                Cmd.Parameters("@Price").Value = Dt.Rows(I).Item("Price")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@ClientType", OleDb.OleDbType.VarChar))
                Cmd.Parameters("@ClientType").Value = Dt.Rows(I).Item("ClientType")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@ClientCode", OleDb.OleDbType.VarChar))
                Cmd.Parameters("@ClientCode").Value = Dt.Rows(I).Item("ClientCode")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@Retention", OleDb.OleDbType.VarChar))
                Cmd.Parameters("@Retention").Value = Dt.Rows(I).Item("Retention")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@Days", OleDb.OleDbType.Integer))
                Cmd.Parameters("@Days").Value = Dt.Rows(I).Item("Days")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@OrdType", OleDb.OleDbType.VarChar))
                Cmd.Parameters("@OrdType").Value = Dt.Rows(I).Item("OrdType")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@OrdDateTime", OleDb.OleDbType.Date))
                Cmd.Parameters("@OrdDateTime").Value = Dt.Rows(I).Item("OrdDateTime")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@UnderProcessFlag", OleDb.OleDbType.Boolean))
                Cmd.Parameters("@UnderProcessFlag").Value = Dt.Rows(I).Item("UnderProcessFlag")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@TraderCode", OleDb.OleDbType.VarChar))
                Cmd.Parameters("@TraderCode").Value = Dt.Rows(I).Item("TraderCode")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@MemberCode", OleDb.OleDbType.VarChar))
                Cmd.Parameters("@MemberCode").Value = Dt.Rows(I).Item("MemberCode")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@OrderId", OleDb.OleDbType.VarChar))
                Cmd.Parameters("@OrderId").Value = Dt.Rows(I).Item("OrderId")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@LastGroupNo", OleDb.OleDbType.Integer))
                Cmd.Parameters("@LastGroupNo").Value = Dt.Rows(I).Item("LastGroupNo")

                Cmd.Parameters.Add(New OleDb.OleDbParameter("@DelFlag", OleDb.OleDbType.Boolean))
                Cmd.Parameters("@DelFlag").Value = Dt.Rows(I).Item("DelFlag")

                Cmd.ExecuteNonQuery()
            Next
        End If
        ' The GenSrl Fill below still works on this closed connection, because a DataAdapter opens
        ' a closed connection for the fill and closes it again.
        thisCn.Close()

        'now import GenSrl
        Str = "SELECT * FROM GenSrl"
        ' Copying the counters lets order numbers from GetOrderId continue from their last value
        ' instead of restarting at 1.
        Cmd = New OleDb.OleDbCommand(Str, thisCn)
        Dt.Clear()
        DA = New OleDb.OleDbDataAdapter(Cmd)
        DA.Fill(Dt)

        If Dt.Rows.Count > 0 Then
            For I = 0 To Dt.Rows.Count - 1
                Str = "INSERT INTO GenSrl( SeriesId, LastNo) VALUES( @SeriesId, @LastNo ) "
                Cmd = New OleDb.OleDbCommand(Str, Init.Cn)
                Cmd.Parameters.Add(New OleDb.OleDbParameter("@SeriesId", OleDb.OleDbType.Integer))
                Cmd.Parameters("@SeriesId").Value = Dt.Rows(I).Item("SeriesId")
                Cmd.Parameters.Add(New OleDb.OleDbParameter("@LastNo", OleDb.OleDbType.Integer))
                Cmd.Parameters("@LastNo").Value = Dt.Rows(I).Item("LastNo")
                Cmd.ExecuteNonQuery()
            Next
        End If

        ' With the new date stored, later starts on the same day return early at the date check.
        Cmd = New OleDb.OleDbCommand("UPDATE DefSetup SET DateToday=@DateToday", Init.Cn)
        Cmd.Parameters.Add(New OleDb.OleDbParameter("@DateToday", OleDb.OleDbType.Date))
        Cmd.Parameters("@DateToday").Value = ServerDate
        Cmd.ExecuteNonQuery()
        ' The old file is removed only at the very end, once its orders live in Data.SELDAREX.
        My.Computer.FileSystem.DeleteFile(My.Application.Info.DirectoryPath & "\Data1.SELDAREX")

        Return True
    End Function


    ''' <summary>
    ''' Inserts one order leg into OrderLog and returns its TranId. It returns 0 if the insert or
    ''' the lookup fails, since errors are swallowed.
    ''' </summary>
    Public Function AddtoOrderLog(ParTranId As Integer, OrderType As Byte, SeriesId As Integer, BuyFlag As Boolean, Qty As Integer, Price As Decimal, GroupId As Integer) As Integer
        Dim RetVal As Integer = 0
        Dim Str As String
        Str = "INSERT INTO OrderLog(ParTranId, OrderTime, OrderType, SeriesId, BuyORSell, OrdQty, Price, TradeQty, OrderId, GroupId) "
        Str &= " VALUES(@ParTranId,@OrderTime,@OrderType, @SeriesId,@BuyORSell,@OrdQty,@Price,@TradeQty,@OrderId,@GroupId)"

        Dim Cmd As New OleDb.OleDbCommand(Str, Init.Cn)

        ' Access OleDb binds parameters by position, so they are added in the same order as the
        ' placeholders in the VALUES list.
        Cmd.Parameters.Add(New OleDb.OleDbParameter("@ParTranId", OleDb.OleDbType.Integer))
        Cmd.Parameters("@ParTranId").Value = ParTranId

        Cmd.Parameters.Add(New OleDb.OleDbParameter("@OrderTime", OleDb.OleDbType.Date))
        ' Taken from the local clock; GetSpreadPrice1 later returns it as the trade time.
        Cmd.Parameters("@OrderTime").Value = Now()

        Cmd.Parameters.Add(New OleDb.OleDbParameter("@OrderType", OleDb.OleDbType.Integer))
        Cmd.Parameters("@OrderType").Value = OrderType

        Cmd.Parameters.Add(New OleDb.OleDbParameter("@SeriesId", OleDb.OleDbType.Integer))
        Cmd.Parameters("@SeriesId").Value = SeriesId

        Cmd.Parameters.Add(New OleDb.OleDbParameter("@BuyORSell", OleDb.OleDbType.VarChar))
        ' Stored as the letter B or S, which GetSpreadPrice1 sorts on to put the two legs in
        ' order.
        Cmd.Parameters("@BuyORSell").Value = IIf(BuyFlag, "B", "S")

        Cmd.Parameters.Add(New OleDb.OleDbParameter("@OrdQty", OleDb.OleDbType.VarChar))
        Cmd.Parameters("@OrdQty").Value = Qty

        Cmd.Parameters.Add(New OleDb.OleDbParameter("@Price", OleDb.OleDbType.Decimal))
        Cmd.Parameters("@Price").Value = Price

        Cmd.Parameters.Add(New OleDb.OleDbParameter("@TradeQty", OleDb.OleDbType.Integer))
        ' Starts at zero; UpdateOrderLogTradeQty adds fills to it.
        Cmd.Parameters("@TradeQty").Value = 0

        Cmd.Parameters.Add(New OleDb.OleDbParameter("@OrderId", OleDb.OleDbType.VarChar))
        ' Stays empty until UpdateOrderLogOrderId sets it.
        Cmd.Parameters("@OrderId").Value = ""

        Cmd.Parameters.Add(New OleDb.OleDbParameter("@GroupId", OleDb.OleDbType.Integer))
        Cmd.Parameters("@GroupId").Value = GroupId

        Try
            Cmd.ExecuteNonQuery()

            ' The highest TranId is taken as the row just inserted, read over the same connection
            ' straight after the insert.
            Str = "SELECT MAX(TranId) FROM OrderLog"
            Dim Cmd1 As New OleDb.OleDbCommand(Str, Init.Cn)
            RetVal = Cmd1.ExecuteScalar()
        Catch ex As Exception

        End Try

        Return RetVal
    End Function

    ''' <summary>
    ''' Adds to TradeQty rather than overwriting it, so fills of 30 and then 20 leave 50. It returns
    ''' True even when the update fails, and matching no TranId changes nothing.
    ''' </summary>
    Public Function UpdateOrderLogTradeQty(TranId As Integer, Qty As Integer) As Boolean
        Dim Str As String
        Str = "UPDATE OrderLog SET TradeQty=TradeQty+@Qty WHERE TranId=@TranId"

        Dim Cmd As New OleDb.OleDbCommand(Str, Init.Cn)
        Cmd.Parameters.Add(New OleDb.OleDbParameter("@Qty", OleDb.OleDbType.Integer))
        Cmd.Parameters("@Qty").Value = Qty
        Cmd.Parameters.Add(New OleDb.OleDbParameter("@TranId", OleDb.OleDbType.Integer))
        Cmd.Parameters("@TranId").Value = TranId

        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        Return True
    End Function

    ''' <summary>
    ''' Overwrites the OrderId of one log row. The result is True whether or not the update
    ''' succeeds.
    ''' </summary>
    Public Function UpdateOrderLogOrderId(TranId As Integer, OrderId As String) As Boolean
        Dim Str As String
        Str = "UPDATE OrderLog SET OrderId=@OrderId WHERE TranId=@TranId"

        Dim Cmd As New OleDb.OleDbCommand(Str, Init.Cn)
        Cmd.Parameters.Add(New OleDb.OleDbParameter("@OrderId", OleDb.OleDbType.VarChar))
        Cmd.Parameters("@OrderId").Value = OrderId
        Cmd.Parameters.Add(New OleDb.OleDbParameter("@TranId", OleDb.OleDbType.Integer))
        Cmd.Parameters("@TranId").Value = TranId

        Try
            Cmd.ExecuteNonQuery()
        Catch ex As Exception

        End Try

        Return True
    End Function

    ''' <summary>
    ''' Linear scan that returns the position of the first entry with this SeriesId, or -1 when none
    ''' matches.
    ''' </summary>
    Public Function FindSeriesArrIndex(SeriesId As Integer) As Integer
        Dim RetVal As Integer = -1
        Dim I As Integer
        For I = 0 To SeriesArr.Length - 1
            If SeriesArr(I).SeriesId = SeriesId Then
                RetVal = I
                Exit For
            End If
        Next
        Return RetVal
    End Function

    ''' <summary>
    ''' Same scan as FindSeriesArrIndex, over SeriesDCArr.
    ''' </summary>
    Public Function FindSeriesDCArrIndex(SeriesId As Integer) As Integer
        Dim RetVal As Integer = -1
        Dim I As Integer
        For I = 0 To SeriesDCArr.Length - 1
            If SeriesDCArr(I).SeriesId = SeriesId Then
                RetVal = I
                Exit For
            End If
        Next
        Return RetVal
    End Function

    ''' <summary>
    ''' Same first-match scan over ProdArr, keyed on ProdId; -1 means not found.
    ''' </summary>
    Public Function FindProductArrIndex(ProductId As Integer) As Integer
        Dim RetVal As Integer = -1
        Dim I As Integer

        For I = 0 To ProdArr.Length - 1
            If ProdArr(I).ProdId = ProductId Then
                RetVal = I
                Exit For
            End If
        Next

        Return RetVal
    End Function

    ''' <summary>
    ''' Builds an order id from the series id padded to 6 digits, followed by the next counter value
    ''' padded to 9 digits. For SeriesId 42 with LastNo 7 it stores 8 and returns 000042000000008.
    ''' </summary>
    Public Function GetOrderId(SeriesId As Integer) As String
        Dim RetVal As String = Format(SeriesId, "000000")
        Dim Cmd As OleDb.OleDbCommand
        Dim sRetVal As Integer
        Dim Str As String
        Dim DA As OleDb.OleDbDataAdapter
        Dim Dt As New DataTable

        Str = "SELECT LastNo FROM GenSrl WHERE SeriesId=" & SeriesId
        Cmd = New OleDb.OleDbCommand(Str, Init.Cn)
        Dt.Clear()
        DA = New OleDb.OleDbDataAdapter(Cmd)
        DA.Fill(Dt)

        ' A series with no counter row gets one starting at 1, so its first id ends in 000000001.
        If Dt.Rows.Count > 0 Then
            sRetVal = CInt(Dt.Rows(0).Item("LastNo")) + 1
            Str = "UPDATE GenSrl SET LastNo=LastNo + 1 WHERE SeriesId=" & SeriesId
        Else
            sRetVal = 1
            Str = "INSERT INTO GenSrl( SeriesId, LastNo ) VALUES( " & SeriesId & ", 1)"
        End If

        Cmd = New OleDb.OleDbCommand(Str, Init.Cn)
        Cmd.ExecuteNonQuery()

        ' RetVal already holds the 6-digit series part, so this appends the sequence part.
        RetVal &= Format(sRetVal, "000000000")
        Return RetVal

    End Function

    ''' <summary>
    ''' Deletes counters for series that no longer have any spread order; it always returns True.
    ''' </summary>
    Public Function BODGenSrl() As Boolean
        Dim RetVal As Boolean = True
        Dim Str As String

        Str = "DELETE * FROM GenSrl WHERE SeriesId NOT IN ( SELECT SpreadSeriesId FROM SpreadOrders )"
        Dim Cmd As New OleDb.OleDbCommand(Str, Init.Cn)
        Cmd.ExecuteNonQuery()

        Return RetVal

    End Function

    ''' <summary>
    ''' Increments LastGroupNo of one spread order and returns the new value. For example, 3 becomes
    ''' 4, and 4 is returned. It returns 0 when no order has this TranId, and then nothing is
    ''' updated.
    ''' </summary>
    Public Function GetLastGroup(TranId As Integer) As Integer
        Dim RetVal As Integer = 0
        Dim Str As String
        Dim Cmd As OleDb.OleDbCommand
        Dim DA As OleDb.OleDbDataAdapter
        Dim Dt As New DataTable

        Str = "SELECT LastGroupNo FROM SpreadOrders WHERE TranId=" & TranId
        Cmd = New OleDb.OleDbCommand(Str, Init.Cn)
        Dt.Clear()
        DA = New OleDb.OleDbDataAdapter(Cmd)
        DA.Fill(Dt)
        If Dt.Rows.Count > 0 Then
            RetVal = CInt(Dt.Rows(0).Item("LastGroupNo")) + 1
            Str = "UPDATE SpreadOrders SET LastGroupNo=LastGroupNo+1 WHERE TranId=" & TranId
            Cmd = New OleDb.OleDbCommand(Str, Init.Cn)
            Cmd.ExecuteNonQuery()
        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' Returns the price difference between the first two logged legs of one group, and sets
    ''' TradeTime to the first leg's OrderTime.
    ''' </summary>
    Public Function GetSpreadPrice1(TranId As Integer, GroupId As Integer, BadlaType As String, ByRef TradeTime As Date) As Decimal
        Dim RetVal As Decimal = 0.0
        Dim Str As String
        Dim Cmd As OleDb.OleDbCommand
        Dim DA As OleDb.OleDbDataAdapter
        Dim Dt As New DataTable

        Str = "SELECT * FROM OrderLog WHERE ParTranId=" & TranId & " AND GroupId=" & GroupId
        Str &= " ORDER BY "
        ' Ascending order puts B before S, so for type U it is buy minus sell; otherwise it is
        ' sell minus buy. A buy at 105 and a sell at 100 give 5 for U and -5 otherwise.
        If BadlaType = "U" Then
            Str &= " BuyORSell"
        Else
            Str &= " BuyORSell DESC"
        End If

        Cmd = New OleDb.OleDbCommand(Str, Init.Cn)
        DA = New OleDb.OleDbDataAdapter(Cmd)
        Dt.Clear()
        DA.Fill(Dt)
        ' With fewer than two legs it returns 0 and leaves TradeTime unchanged; any legs beyond
        ' the first two are ignored.
        If Dt.Rows.Count > 1 Then
            TradeTime = CDate(Dt.Rows(0).Item("OrderTime"))
            RetVal = Dt.Rows(0).Item("Price") - Dt.Rows(1).Item("Price")

        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' First-match scan over MWArr by SeriesId; -1 when absent.
    ''' </summary>
    Public Function GetMWArrIdx(SeriesId As Integer) As Integer
        Dim RetVal As Integer = -1
        Dim I As Integer
        For I = 0 To MWArr.Length - 1
            If MWArr(I).SeriesId = SeriesId Then
                RetVal = I
                Exit For
            End If
        Next
        Return RetVal
    End Function

    ''' <summary>
    ''' Same scan over MWDCArr.
    ''' </summary>
    Public Function GetMWDCArrIdx(SeriesId As Integer) As Integer
        Dim RetVal As Integer = -1
        Dim I As Integer
        For I = 0 To MWDCArr.Length - 1
            If MWDCArr(I).SeriesId = SeriesId Then
                RetVal = I
                Exit For
            End If
        Next
        Return RetVal
    End Function

    ''' <summary>
    ''' Checks a price against the band around the last traded price of the spread's near or far
    ''' leg, chosen by NrMth.
    ''' </summary>
    Function IsPrice_Within_Pricebend(SpreadSeriesIdx As Integer, Price As Decimal, NrMth As Boolean) As Boolean
        Dim RetVal As Boolean = False

        Dim PB As Decimal
        Dim TickSize As Decimal
        Dim LTP As Decimal
        Dim lPB As Decimal
        Dim hPB As Decimal

        If NrMth Then
            PB = SpreadSeriesArr(SpreadSeriesIdx).NrMthSeriesPriceband
            TickSize = SpreadSeriesArr(SpreadSeriesIdx).NrMthSeriesTickSize
            LTP = MWArr(SpreadSeriesArr(SpreadSeriesIdx).NrMthSeriesIdx).LastTradePrice
        Else
            PB = SpreadSeriesArr(SpreadSeriesIdx).FrMthSeriesPriceband
            TickSize = SpreadSeriesArr(SpreadSeriesIdx).FrMthSeriesTickSize
            LTP = MWArr(SpreadSeriesArr(SpreadSeriesIdx).FrMthSeriesIdx).LastTradePrice
        End If

        ' A band of zero or less means there is no limit, so every price passes.
        If PB > 0 Then
            lPB = LTP * (1 - (PB / 100))
            hPB = LTP * (1 + (PB / 100))
            If TickSize <> 0 Then
                ' The low limit is rounded up and the high limit down to whole ticks. With LTP
                ' 10003, band 5 and tick 5, the limits 9502.85 and 10503.15 become 9505 and 10500.
                If lPB Mod TickSize <> 0 Then lPB += (TickSize - (lPB Mod TickSize))
                hPB -= (hPB Mod TickSize)
            End If
            ' The limits are scaled down by 100 before comparing, so 9505 and 10500 test Price
            ' against 95.05 to 105.00.
            lPB /= 100
            hPB /= 100

            If lPB <= Price And Price <= hPB Then
                RetVal = True
            End If
        Else
            RetVal = True
        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' Restores a form's saved bounds from Forms.xml under PathStr. It does nothing at all, not
    ''' even the fallback placement, when the save-layout menu item is unchecked.
    ''' </summary>
    Public Sub setFormPosition(frm As Form)
        If Start.SaveLayoutOnExitToolStripMenuItem.Checked = False Then
            Exit Sub
        End If

        If System.IO.File.Exists(PathStr & "\" & "Forms" & ".xml") Then
            Dim myXMLDoc As XmlDocument = New System.Xml.XmlDocument
            myXMLDoc.Load(PathStr & "\" & "Forms" & ".xml")
            Dim myForms As XmlNodeList = myXMLDoc.SelectNodes("/Forms")
            ' Each form is stored as a child of the Forms root element, named after the form, with
            ' text "Top,Left,Height,Width".
            Dim myForm As XmlNode = myXMLDoc.SelectSingleNode("/Forms/" & frm.Name.ToString)

            If myForm IsNot Nothing Then
                Dim strVal As String = myForm.InnerText.ToString
                Dim values() As String = strVal.Split(",")
                ' Values are read in the same order getFormPosition writes them.
                frm.Top = Integer.Parse(values(0).ToString)
                frm.Left = Integer.Parse(values(1).ToString)
                frm.Height = Integer.Parse(values(2).ToString)
                frm.Width = Integer.Parse(values(3).ToString)

            Else
                ' With no saved entry, order windows are placed over their frmMWW form. Left is
                ' half the width difference (a width of 1000 and a form of 400 give 300), and the
                ' form's bottom is aligned with frmMWW's Bottom.
                If frm.Name = "frmOrder" Then
                    If CType(frm, frmOrder).frmMWW IsNot Nothing Then
                        frm.Left = (CType(frm, frmOrder).frmMWW.Width - frm.Width) / 2
                        frm.Top = CType(frm, frmOrder).frmMWW.Bottom - frm.Height
                    End If
                ElseIf frm.Name = "frmOrderSpread" Then
                    If CType(frm, frmOrderSpread).frmMWW IsNot Nothing Then
                        frm.Left = (CType(frm, frmOrderSpread).frmMWW.Width - frm.Width) / 2
                        frm.Top = CType(frm, frmOrderSpread).frmMWW.Bottom - frm.Height
                    End If
                End If


            End If
        Else
            'Show Form in Center of Parent
            If frm.Name = "frmOrder" Then
                If CType(frm, frmOrder).frmMWW IsNot Nothing Then
                    frm.Left = (CType(frm, frmOrder).frmMWW.Width - frm.Width) / 2
                    frm.Top = CType(frm, frmOrder).frmMWW.Bottom - frm.Height
                End If
            End If
            If frm.Name = "frmOrderSpread" Then
                If CType(frm, frmOrderSpread).frmMWW IsNot Nothing Then
                    frm.Left = (CType(frm, frmOrderSpread).frmMWW.Width - frm.Width) / 2
                    frm.Top = CType(frm, frmOrderSpread).frmMWW.Bottom - frm.Height
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Saves the form's current bounds into Forms.xml. It updates the form's element, appends one,
    ''' or creates the file, and only does so while the save-layout item is checked.
    ''' </summary>
    Public Sub getFormPosition(frm As Form)
        If Start.SaveLayoutOnExitToolStripMenuItem.Checked = False Then
            Exit Sub
        End If

        Dim strVal As String = String.Empty

        ' Order matters: setFormPosition reads index 0 as Top, 1 as Left, 2 as Height and 3 as
        ' Width.
        strVal = frm.Top.ToString & "," & frm.Left.ToString & "," & frm.Height.ToString & "," & frm.Width.ToString

        If System.IO.File.Exists(PathStr & "\" & "Forms" & ".xml") Then
            Dim myXMLDoc As XmlDocument = New System.Xml.XmlDocument
            myXMLDoc.Load(PathStr & "\" & "Forms" & ".xml")
            Dim myForms As XmlNodeList = myXMLDoc.SelectNodes("/Forms")

            Dim myForm As XmlNode = myXMLDoc.SelectSingleNode("/Forms/" & frm.Name.ToString)
            If myForm Is Nothing Then
                'Add a new node 
                Dim myForm1 As XmlNode = myXMLDoc.SelectSingleNode("/Forms")
                ' The element name is the form's Name, which is also the XPath step
                ' setFormPosition looks it up by.
                Dim xmlParameterElement As XmlNode = myXMLDoc.CreateNode(Xml.XmlNodeType.Element, frm.Name.ToString, "")
                xmlParameterElement.InnerText = strVal
                myForm1.AppendChild(xmlParameterElement)
                myXMLDoc.Save(PathStr & "\" & "Forms" & ".xml")
                myXMLDoc = Nothing
            Else
                'replace the node
                myForm.InnerText = strVal
                myXMLDoc.Save(PathStr & "\" & "Forms" & ".xml")
                myXMLDoc = Nothing
            End If
        Else
            'Create a new xmlfile 
            Dim xmlwriter As XmlTextWriter = New XmlTextWriter(PathStr & "\" & "Forms" & ".xml", System.Text.Encoding.Default)
            xmlwriter.WriteStartDocument()
            xmlwriter.WriteStartElement("Forms", "")

            xmlwriter.WriteElementString(frm.Name.ToString, strVal)

            xmlwriter.WriteFullEndElement()
            xmlwriter.Flush()   'clear buffers
            xmlwriter.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the series' best buy price for "B", or its best sell price for any other tType,
    ''' rounded to Integer. A zero price gives -1. The series must be in MWArr, because the index
    ''' from GetMWArrIdx is used without a check.
    ''' </summary>
    Public Function GetBestPrice(SeriesId As Integer, tType As String) As Integer
        Dim RetVal As Integer = -1
        Dim Idx As Integer = GetMWArrIdx(SeriesId)
        If tType = "B" Then
            If MWArr(Idx).BuyPrice <> 0 Then RetVal = CInt(MWArr(Idx).BuyPrice)
        Else
            If MWArr(Idx).SellPrice <> 0 Then RetVal = CInt(MWArr(Idx).SellPrice)
        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' Reverses the byte order of a 32-bit integer in place, for example &amp;H12345678 becomes
    ''' &amp;H78563412, and always returns True.
    ''' </summary>
    Public Function swapl(ByRef lptr As Integer) As Boolean
        Dim Temp As Integer
        Temp = lptr
        ' The L suffix makes the mask a Long, so the top byte comes out as 0 to 255 rather than
        ' being sign-extended by the shift.
        Dim left As Integer = CInt((Temp And &HFF000000L) >> 24)
        left += (Temp And &HFF0000) >> 8
        left += (Temp And &HFF00) << 8
        left += (Temp And &HFF) << 24
        lptr = left
        Return True
    End Function

    ''' <summary>
    ''' Reverses the whole array in place, which flips byte order for any length.
    ''' </summary>
    Public Function swapl(ByRef lptr As Byte()) As Boolean
        Array.Reverse(lptr)
        Return True
    End Function

    ''' <summary>
    ''' Swaps the two bytes of a 16-bit value in place and always returns True.
    ''' </summary>
    Public Function swaps(ByRef lptr As Short) As Boolean
        Dim Temp As Short
        Temp = lptr
        Dim left As Integer = (Temp And &HFF00) >> 8
        left += (Temp And &HFF) << 8
        ' The swapped value can reach 65535, so values above &H7FFF are mapped to negatives to fit
        ' a Short. For example, &H1280 gives 32786, which is stored as -32750.
        lptr = CShort(If(left > &H7FFF, left - &H10000, left))
        Return True
    End Function
End Module
