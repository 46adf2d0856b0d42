' Moves order records between pipe-delimited text files in the Init.PathStr folder: the pending
' order file DL_PEND_ORD.dat, the stop-loss file DL_PEND_SL_ORD.dat, and the return files
' DL_RET_ORD.dat and DL_RET_SL_ORD.dat. Each method reads one source file line by line and writes
' the lines it keeps to the shared scratch file tmp.seldarex. It then copies that scratch file
' over the source and appends the lines it took out, rebuilt into another field order, to a return
' or pending file. Because every method rewrites whole files through the same scratch file, two
' calls must not run at the same time. Pending records hold the client code in field 9 and the
' order id in field 7, while stop-loss records hold them in fields 12 and 11. Two toolbar handlers
' keep a button and a menu item checked together.
Imports System.IO
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread
Imports System.IO.Ports
Imports System.Data.SqlClient
Imports System.Text
Partial Public Class Start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes out of both order files every record for the given client and series and appends each
    ''' one to the matching return file with reason code 1. The series id is the leading number of
    ''' field 0 as read by Val, so "12" and "12.0" both match 12, and an empty field reads as 0. The
    ''' pending file is handled first, then the stop-loss file, and each is handled only if it
    ''' exists.
    ''' </summary>
    Public Function UpdatePendOrder_ClientCd_ContractId(ByVal tmpClientCd As String, ByVal tmpSeriesId As Integer) As Boolean
        Dim fname As String
        Dim mstr, errMsg As String
        Dim tmpFld() As String
        Dim rstream As StreamReader
        Dim wstream As StreamWriter
        ' Collects the removed records in return layout. It is replaced before the stop-loss pass
        ' so that pending returns never reach the stop-loss return file.
        Dim OutputStr As New System.Text.StringBuilder
        ' Every path is the Init.PathStr folder joined with a backslash and a fixed file name.
        fname = Init.PathStr + "\DL_PEND_ORD.dat"
        ' When the file is missing, this whole pass is skipped: no scratch write, no copy and no
        ' return record.
        If File.Exists(fname) Then
            ' tmp.seldarex is the one scratch file that every method here writes. It is emptied first
            ' so a shorter rewrite leaves no old tail behind.
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            wstream = New StreamWriter(Init.PathStr + "\tmp.seldarex", False)
            ' A line too short for the fields read below throws inside Try. Finally still closes
            ' both streams, and the copy after End Try never runs, so the source file stays as it
            ' was while tmp.seldarex holds a partial copy.
            Try
                ' ReadLine returns Nothing at end of file, which ends the loop. An empty file
                ' gives an empty rewrite and appends nothing to the return file.
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    ' And evaluates both sides, so every line needs at least 10 fields, whoever
                    ' the client is. A matched line needs 14 fields, because field 13 is copied.
                    If tmpFld(9) = tmpClientCd And Val(tmpFld(0)) = tmpSeriesId Then
                        ' Return layout for a pending record is fields 0 to 3, the reason code,
                        ' then fields 8, 4, 10, 11, 5, 6, 7, 9 and 13, with field 12 left out. For
                        ' example, 7|A|10|250|p|q|C|O5|r|K1|s|t|N|u becomes
                        ' 7|A|10|250|1|r|p|s|t|q|C|O5|K1|u.
                        OutputStr.Append(tmpFld(0).ToString + "|")
                        OutputStr.Append(tmpFld(1).ToString + "|")
                        OutputStr.Append(tmpFld(2).ToString + "|")
                        OutputStr.Append(tmpFld(3).ToString + "|")
                        OutputStr.Append("1|")
                        OutputStr.Append(tmpFld(8).ToString + "|")
                        OutputStr.Append(tmpFld(4).ToString + "|")
                        OutputStr.Append(tmpFld(10).ToString + "|")
                        OutputStr.Append(tmpFld(11).ToString + "|")
                        OutputStr.Append(tmpFld(5).ToString + "|")
                        OutputStr.Append(tmpFld(6).ToString + "|")
                        OutputStr.Append(tmpFld(7).ToString + "|")
                        OutputStr.Append(tmpFld(9).ToString + "|")
                        OutputStr.Append(tmpFld(13).ToString + vbNewLine)
                    Else
                        ' Lines that do not match are written back in their original order, so the
                        ' rewritten file differs only by the removed records.
                        mstr = Replace(mstr, vbNewLine, "")
                        wstream.WriteLine(mstr)
                    End If
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            ' The scratch file replaces the source only after both streams are closed, because the
            ' open reader would block the overwrite. The return records are then appended, so
            ' DL_RET_ORD.dat grows across calls and is created if absent.
            File.Copy(Init.PathStr + "\tmp.seldarex", fname, True)
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\DL_RET_ORD.dat", OutputStr.ToString(), True)
        End If
        OutputStr = New System.Text.StringBuilder
        ' The stop-loss pass repeats the same steps, but it finds the client code in field 12
        ' instead of field 9.
        fname = Init.PathStr + "\DL_PEND_SL_ORD.dat"
        If File.Exists(fname) Then
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            wstream = New StreamWriter(Init.PathStr + "\tmp.seldarex", False)
            Try
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    ' Each stop-loss line needs at least 13 fields for this test, and 14 if it
                    ' matches.
                    If tmpFld(12) = tmpClientCd And Val(tmpFld(0)) = tmpSeriesId Then
                        ' Stop-loss return layout keeps fields 0 to 4, inserts the reason code,
                        ' then keeps fields 5 to 13, giving 15 fields. For example,
                        ' F0|F1|F2|F3|F4|F5|...|F13 becomes F0|F1|F2|F3|F4|1|F5|...|F13.
                        OutputStr.Append(tmpFld(0).ToString + "|")
                        OutputStr.Append(tmpFld(1).ToString + "|")
                        OutputStr.Append(tmpFld(2).ToString + "|")
                        OutputStr.Append(tmpFld(3).ToString + "|")
                        OutputStr.Append(tmpFld(4).ToString + "|")
                        OutputStr.Append("1|")
                        OutputStr.Append(tmpFld(5).ToString + "|")
                        OutputStr.Append(tmpFld(6).ToString + "|")
                        OutputStr.Append(tmpFld(7).ToString + "|")
                        OutputStr.Append(tmpFld(8).ToString + "|")
                        OutputStr.Append(tmpFld(9).ToString + "|")
                        OutputStr.Append(tmpFld(10).ToString + "|")
                        OutputStr.Append(tmpFld(11).ToString + "|")
                        OutputStr.Append(tmpFld(12).ToString + "|")
                        OutputStr.Append(tmpFld(13).ToString + vbNewLine)
                    Else
                        mstr = Replace(mstr, vbNewLine, "")
                        wstream.WriteLine(mstr)
                    End If
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            File.Copy(Init.PathStr + "\tmp.seldarex", fname, True)
            ' Appends to the stop-loss return file, which accumulates across calls just as
            ' DL_RET_ORD.dat does.
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\DL_RET_SL_ORD.dat", OutputStr.ToString(), True)
        End If
        ' The result is True whether or not either file existed or any record matched.
        Return True
    End Function

    ''' <summary>
    ''' Works like UpdatePendOrder_ClientCd_ContractId, except that a record matches through its
    ''' underlying. The series id in field 0 goes through GetSeriesIdxFromSeriesId, and the AssetId
    ''' of the SeriesArr entry at that index is compared with tmpUnderlyingId.
    ''' </summary>
    Public Function UpdatePendOrder_ClientCd_UnderlyingId(ByVal tmpClientCd As String, ByVal tmpUnderlyingId As Integer) As Boolean
        Dim fname As String
        Dim mstr, errMsg As String
        Dim tmpFld() As String
        Dim rstream As StreamReader
        Dim wstream As StreamWriter
        Dim OutputStr As New System.Text.StringBuilder
        Dim mIdx As Integer
        fname = Init.PathStr + "\DL_PEND_ORD.dat"
        If File.Exists(fname) Then
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            wstream = New StreamWriter(Init.PathStr + "\tmp.seldarex", False)
            Try
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    ' CInt rounds the Val result to the nearest even integer on a tie, so "12.5"
                    ' gives 12 and "13.5" gives 14. The lookup and the SeriesArr access on the
                    ' next line run for every line, whatever its client, because And evaluates
                    ' both operands.
                    mIdx = GetSeriesIdxFromSeriesId(CInt(Val(tmpFld(0))))
                    If tmpFld(9) = tmpClientCd And SeriesArr(mIdx).AssetId = tmpUnderlyingId Then
                        OutputStr.Append(tmpFld(0).ToString + "|")
                        OutputStr.Append(tmpFld(1).ToString + "|")
                        OutputStr.Append(tmpFld(2).ToString + "|")
                        OutputStr.Append(tmpFld(3).ToString + "|")
                        OutputStr.Append("1|")
                        OutputStr.Append(tmpFld(8).ToString + "|")
                        OutputStr.Append(tmpFld(4).ToString + "|")
                        OutputStr.Append(tmpFld(10).ToString + "|")
                        OutputStr.Append(tmpFld(11).ToString + "|")
                        OutputStr.Append(tmpFld(5).ToString + "|")
                        OutputStr.Append(tmpFld(6).ToString + "|")
                        OutputStr.Append(tmpFld(7).ToString + "|")
                        OutputStr.Append(tmpFld(9).ToString + "|")
                        OutputStr.Append(tmpFld(13).ToString + vbNewLine)
                    Else
                        mstr = Replace(mstr, vbNewLine, "")
                        wstream.WriteLine(mstr)
                    End If
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            File.Copy(Init.PathStr + "\tmp.seldarex", fname, True)
            ' Matched pending records go to DL_RET_ORD.dat with reason 1, in the same layout the
            ' series-based method uses.
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\DL_RET_ORD.dat", OutputStr.ToString(), True)
        End If
        ' Starts a fresh buffer so that pending returns are not written again into the stop-loss
        ' return file.
        OutputStr = New System.Text.StringBuilder
        fname = Init.PathStr + "\DL_PEND_SL_ORD.dat"
        If File.Exists(fname) Then
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            wstream = New StreamWriter(Init.PathStr + "\tmp.seldarex", False)
            Try
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    ' Same series-to-underlying lookup for stop-loss lines, whose client code is
                    ' in field 12.
                    mIdx = GetSeriesIdxFromSeriesId(CInt(Val(tmpFld(0))))
                    If tmpFld(12) = tmpClientCd And SeriesArr(mIdx).AssetId = tmpUnderlyingId Then
                        OutputStr.Append(tmpFld(0).ToString + "|")
                        OutputStr.Append(tmpFld(1).ToString + "|")
                        OutputStr.Append(tmpFld(2).ToString + "|")
                        OutputStr.Append(tmpFld(3).ToString + "|")
                        OutputStr.Append(tmpFld(4).ToString + "|")
                        OutputStr.Append("1|")
                        OutputStr.Append(tmpFld(5).ToString + "|")
                        OutputStr.Append(tmpFld(6).ToString + "|")
                        OutputStr.Append(tmpFld(7).ToString + "|")
                        OutputStr.Append(tmpFld(8).ToString + "|")
                        OutputStr.Append(tmpFld(9).ToString + "|")
                        OutputStr.Append(tmpFld(10).ToString + "|")
                        OutputStr.Append(tmpFld(11).ToString + "|")
                        OutputStr.Append(tmpFld(12).ToString + "|")
                        OutputStr.Append(tmpFld(13).ToString + vbNewLine)
                    Else
                        mstr = Replace(mstr, vbNewLine, "")
                        wstream.WriteLine(mstr)
                    End If
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            File.Copy(Init.PathStr + "\tmp.seldarex", fname, True)
            ' Appends the matched stop-loss records in the 15-field return layout.
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\DL_RET_SL_ORD.dat", OutputStr.ToString(), True)
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns every pending and stop-loss order under one reason, 2 when none is given. Nothing is
    ''' ever written to tmp.seldarex here, so both order files are left empty afterwards.
    ''' </summary>
    Public Function UpdateAllPendOrders(Optional ByVal RetReasonId As Integer = 2) As Boolean
        Dim fname As String
        Dim mstr, errMsg As String
        Dim tmpFld() As String
        Dim rstream As StreamReader
        Dim wstream As StreamWriter
        Dim OutputStr As New System.Text.StringBuilder
        fname = Init.PathStr + "\DL_PEND_ORD.dat"
        If File.Exists(fname) Then
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            wstream = New StreamWriter(Init.PathStr + "\tmp.seldarex", False)
            Try
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    ' A line with 13 or fewer fields is skipped instead of throwing, so it gets no
                    ' return record.
                    If tmpFld.Length > 13 Then
                        OutputStr.Append(tmpFld(0).ToString + "|")
                        OutputStr.Append(tmpFld(1).ToString + "|")
                        OutputStr.Append(tmpFld(2).ToString + "|")
                        OutputStr.Append(tmpFld(3).ToString + "|")
                        ' The reason code fills the slot that holds 1 in the per-client methods.
                        ' When the caller omits it, the value is 2.
                        OutputStr.Append(RetReasonId.ToString.Trim + "|")
                        OutputStr.Append(tmpFld(8).ToString + "|")
                        OutputStr.Append(tmpFld(4).ToString + "|")
                        OutputStr.Append(tmpFld(10).ToString + "|")
                        OutputStr.Append(tmpFld(11).ToString + "|")
                        OutputStr.Append(tmpFld(5).ToString + "|")
                        OutputStr.Append(tmpFld(6).ToString + "|")
                        OutputStr.Append(tmpFld(7).ToString + "|")
                        OutputStr.Append(tmpFld(9).ToString + "|")
                        OutputStr.Append(tmpFld(13).ToString + vbNewLine)
                    End If
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            ' tmp.seldarex is still empty at this point, so this copy clears DL_PEND_ORD.dat.
            File.Copy(Init.PathStr + "\tmp.seldarex", fname, True)
            ' All pending lines of at least 14 fields are appended to DL_RET_ORD.dat in a single
            ' write.
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\DL_RET_ORD.dat", OutputStr.ToString(), True)
        End If
        OutputStr = New System.Text.StringBuilder
        fname = Init.PathStr + "\DL_PEND_SL_ORD.dat"
        If File.Exists(fname) Then
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            wstream = New StreamWriter(Init.PathStr + "\tmp.seldarex", False)
            Try
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    ' Same length guard for stop-loss lines before fields up to 13 are read.
                    If tmpFld.Length > 13 Then
                        OutputStr.Append(tmpFld(0).ToString + "|")
                        OutputStr.Append(tmpFld(1).ToString + "|")
                        OutputStr.Append(tmpFld(2).ToString + "|")
                        OutputStr.Append(tmpFld(3).ToString + "|")
                        OutputStr.Append(tmpFld(4).ToString + "|")
                        ' The reason goes after field 4 here, matching the 15-field stop-loss
                        ' return layout.
                        OutputStr.Append(RetReasonId.ToString.Trim + "|")
                        OutputStr.Append(tmpFld(5).ToString + "|")
                        OutputStr.Append(tmpFld(6).ToString + "|")
                        OutputStr.Append(tmpFld(7).ToString + "|")
                        OutputStr.Append(tmpFld(8).ToString + "|")
                        OutputStr.Append(tmpFld(9).ToString + "|")
                        OutputStr.Append(tmpFld(10).ToString + "|")
                        OutputStr.Append(tmpFld(11).ToString + "|")
                        OutputStr.Append(tmpFld(12).ToString + "|")
                        OutputStr.Append(tmpFld(13).ToString + vbNewLine)
                    End If
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            File.Copy(Init.PathStr + "\tmp.seldarex", fname, True)
            ' All stop-loss lines that passed the guard are appended to DL_RET_SL_ORD.dat.
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\DL_RET_SL_ORD.dat", OutputStr.ToString(), True)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Returns every order of one client from both files under RetReasonId and keeps every other
    ''' client's lines. It has no series filter and, unlike the parameterless overload, no
    ''' field-count check. A pending line under 10 fields, or a stop-loss line under 13, therefore
    ''' throws, and that file is left unchanged.
    ''' </summary>
    Public Function UpdateAllPendOrders(ByVal ClientCode As String, ByVal RetReasonId As Integer) As Boolean
        Dim fname As String
        Dim mstr, errMsg As String
        Dim tmpFld() As String
        Dim rstream As StreamReader
        Dim wstream As StreamWriter
        Dim OutputStr As New System.Text.StringBuilder
        fname = Init.PathStr + "\DL_PEND_ORD.dat"
        If File.Exists(fname) Then
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            wstream = New StreamWriter(Init.PathStr + "\tmp.seldarex", False)
            Try
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    ' The test is written the other way round from the other per-client methods:
                    ' lines of other clients go to the scratch file first.
                    If tmpFld(9) <> ClientCode Then
                        mstr = Replace(mstr, vbNewLine, "")
                        wstream.WriteLine(mstr)
                    Else
                        OutputStr.Append(tmpFld(0).ToString + "|")
                        OutputStr.Append(tmpFld(1).ToString + "|")
                        OutputStr.Append(tmpFld(2).ToString + "|")
                        OutputStr.Append(tmpFld(3).ToString + "|")
                        ' The caller's reason code takes the fifth slot of the pending return
                        ' layout.
                        OutputStr.Append(RetReasonId.ToString.Trim + "|")
                        OutputStr.Append(tmpFld(8).ToString + "|")
                        OutputStr.Append(tmpFld(4).ToString + "|")
                        OutputStr.Append(tmpFld(10).ToString + "|")
                        OutputStr.Append(tmpFld(11).ToString + "|")
                        OutputStr.Append(tmpFld(5).ToString + "|")
                        OutputStr.Append(tmpFld(6).ToString + "|")
                        OutputStr.Append(tmpFld(7).ToString + "|")
                        OutputStr.Append(tmpFld(9).ToString + "|")
                        OutputStr.Append(tmpFld(13).ToString + vbNewLine)
                    End If
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            ' Only the other clients' lines survive in DL_PEND_ORD.dat, while the client's lines
            ' move to DL_RET_ORD.dat.
            File.Copy(Init.PathStr + "\tmp.seldarex", fname, True)
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\DL_RET_ORD.dat", OutputStr.ToString(), True)
        End If
        OutputStr = New System.Text.StringBuilder
        fname = Init.PathStr + "\DL_PEND_SL_ORD.dat"
        If File.Exists(fname) Then
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            wstream = New StreamWriter(Init.PathStr + "\tmp.seldarex", False)
            Try
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    ' The stop-loss file keeps the client code in field 12.
                    If tmpFld(12) <> ClientCode Then
                        mstr = Replace(mstr, vbNewLine, "")
                        wstream.WriteLine(mstr)
                    Else
                        OutputStr.Append(tmpFld(0).ToString + "|")
                        OutputStr.Append(tmpFld(1).ToString + "|")
                        OutputStr.Append(tmpFld(2).ToString + "|")
                        OutputStr.Append(tmpFld(3).ToString + "|")
                        OutputStr.Append(tmpFld(4).ToString + "|")
                        ' The reason again goes after field 4 for stop-loss returns.
                        OutputStr.Append(RetReasonId.ToString.Trim + "|")
                        OutputStr.Append(tmpFld(5).ToString + "|")
                        OutputStr.Append(tmpFld(6).ToString + "|")
                        OutputStr.Append(tmpFld(7).ToString + "|")
                        OutputStr.Append(tmpFld(8).ToString + "|")
                        OutputStr.Append(tmpFld(9).ToString + "|")
                        OutputStr.Append(tmpFld(10).ToString + "|")
                        OutputStr.Append(tmpFld(11).ToString + "|")
                        OutputStr.Append(tmpFld(12).ToString + "|")
                        OutputStr.Append(tmpFld(13).ToString + vbNewLine)
                    End If
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            File.Copy(Init.PathStr + "\tmp.seldarex", fname, True)
            ' Appends the client's stop-loss records to DL_RET_SL_ORD.dat.
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\DL_RET_SL_ORD.dat", OutputStr.ToString(), True)
        End If

        Return True
    End Function
    ''' <summary>
    ''' Rewrites each pending record whose field 7 equals OrderId, putting PendQty in field 2, Price
    ''' in field 3 and C in field 6, and keeping all other fields and lines. No return file is
    ''' written and the stop-loss file is not touched. For example, 7|A|10|250|p|q|S|O5|... with
    ''' PendQty 4 and Price 260 becomes 7|A|4|260|p|q|C|O5|....
    ''' </summary>
    Public Function UpdatePendingOrder_7503(ByVal OrderId As String, ByVal PendQty As Integer, ByVal Price As Integer) As Boolean
        Dim fname As String
        Dim mFile As String
        Dim mstr, errMsg As String
        Dim tmpFld() As String
        Dim rstream As StreamReader
        Dim wstream As StreamWriter
        Dim OutputStr As New System.Text.StringBuilder
        fname = Init.PathStr + "\DL_PEND_ORD.dat"
        mFile = Init.PathStr + "\tmp.seldarex"
        If File.Exists(fname) Then
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            ' This constructor overwrites the file, just as passing False does elsewhere.
            wstream = New StreamWriter(mFile)
            Try
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    ' Every line needs at least 8 fields for this test. A matching line needs 14,
                    ' because fields up to 13 are copied.
                    If tmpFld(7).ToString = OrderId Then
                        mstr = tmpFld(0).ToString + "|"
                        mstr = mstr + tmpFld(1).ToString + "|"
                        mstr = mstr + PendQty.ToString + "|"
                        mstr = mstr + Price.ToString + "|"
                        mstr = mstr + tmpFld(4).ToString + "|"
                        mstr = mstr + tmpFld(5).ToString + "|"
                        mstr += "C|"
                        mstr = mstr + tmpFld(7).ToString + "|"
                        mstr = mstr + tmpFld(8).ToString + "|"
                        mstr = mstr + tmpFld(9).ToString + "|"
                        mstr = mstr + tmpFld(10).ToString + "|"
                        mstr = mstr + tmpFld(11).ToString + "|"
                        mstr = mstr + tmpFld(12).ToString + "|"
                        mstr = mstr + tmpFld(13).ToString
                        ' The rebuilt line is written where the old one stood, so line order and
                        ' count stay the same. If several lines share the order id, each one is
                        ' rewritten.
                        wstream.WriteLine(mstr)
                    Else
                        mstr = Replace(mstr, vbNewLine, "")
                        wstream.WriteLine(mstr)
                    End If
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            ' Runs only after both streams have closed, and it replaces the pending file with the
            ' edited copy.
            My.Computer.FileSystem.CopyFile(mFile, fname, True)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Moves each stop-loss record whose field 11 equals tmpOrderId out of DL_PEND_SL_ORD.dat. It
    ''' appends the record to DL_PEND_ORD.dat in pending layout, with OrdQty as the quantity and
    ''' NewPrice as the price.
    ''' </summary>
    Public Function UpdateSLOrder(ByVal tmpOrderId As String, ByVal NewPrice As Decimal, ByVal OrdQty As Integer) As Boolean
        Dim fname, mFile As String
        Dim rstream As StreamReader
        Dim wstream As StreamWriter
        fname = Init.PathStr + "\DL_PEND_SL_ORD.dat"
        Dim PendOrdFname As String = Init.PathStr + "\DL_PEND_ORD.dat"
        Dim mFileOut As String = Init.PathStr + "\tmp.seldarex"
        Dim mstr, errMsg As String
        Dim tmpFld() As String
        Dim OutputStr As New System.Text.StringBuilder

        If File.Exists(fname) Then
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            wstream = New StreamWriter(mFileOut)
            Try
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    ' Each stop-loss line needs at least 12 fields for this test, and a matching
                    ' line needs 14.
                    If tmpFld(11).ToString = tmpOrderId Then
                        Dim NewSLOrdStr As String
                        ' Builds the pending layout from stop-loss fields 0, 1, OrdQty, NewPrice,
                        ' 6, 8, S, 11, 5, 12, 9, 10, N, 13. The order id moves from field 11 to
                        ' field 7 and the client code from field 12 to field 9, where the
                        ' pending-file methods look for them. The S in field 6 is the slot where
                        ' UpdatePendingOrder_7503 writes C.
                        NewSLOrdStr = tmpFld(0).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(1).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + OrdQty.ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + NewPrice.ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(6).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(8).ToString + "|"
                        NewSLOrdStr += "S|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(11).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(5).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(12).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(9).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(10).ToString + "|"
                        NewSLOrdStr += "N|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(13).ToString + vbNewLine
                        OutputStr.Append(NewSLOrdStr)
                    Else
                        mstr = Replace(mstr, vbNewLine, "")
                        wstream.WriteLine(mstr)
                    End If
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            ' The stop-loss file is replaced before the pending file is appended. If the append
            ' fails, the moved record is therefore in neither file.
            My.Computer.FileSystem.CopyFile(mFileOut, fname, True)
            ' The converted records are appended after the existing pending lines, and each one
            ' ends in a line break.
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\DL_PEND_ORD.dat", OutputStr.ToString(), True)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Takes each stop-loss record whose field 11 equals tmpOrderId out of DL_PEND_SL_ORD.dat and
    ''' appends it, with RetReasonId, to DL_RET_SL_ORD.dat. All other stop-loss records stay in
    ''' place.
    ''' </summary>
    Public Function UpdateSLRetOrder(ByVal tmpOrderId As String, ByVal NewPrice As Decimal, ByVal RetReasonId As Integer) As Boolean
        Dim fname, mFile As String
        Dim rstream As StreamReader
        Dim wstream As StreamWriter
        fname = Init.PathStr + "\DL_PEND_SL_ORD.dat"
        Dim RetOrdFname As String = Init.PathStr + "\DL_RET_SL_ORD.dat"
        Dim mFileOut As String = Init.PathStr + "\tmp.seldarex"
        Dim mstr, errMsg As String
        Dim tmpFld() As String
        Dim OutputStr As New System.Text.StringBuilder

        If File.Exists(fname) Then
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            wstream = New StreamWriter(mFileOut)
            Try
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    If tmpFld(11).ToString = tmpOrderId Then
                        Dim NewSLOrdStr As String
                        ' The return line is fields 0 to 4, RetReasonId, fields 5 and 6, N, then
                        ' fields 8, 9, 11, 12 and 13. That makes 14 fields, with fields 7 and 10
                        ' left out.
                        NewSLOrdStr = tmpFld(0).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(1).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(2).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(3).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(4).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + RetReasonId.ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(5).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(6).ToString + "|"
                        NewSLOrdStr += "N|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(8).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(9).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(11).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(12).ToString + "|"
                        NewSLOrdStr = NewSLOrdStr + tmpFld(13).ToString + vbNewLine
                        OutputStr.Append(NewSLOrdStr)
                    Else
                        mstr = Replace(mstr, vbNewLine, "")
                        wstream.WriteLine(mstr)
                    End If
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            ' Puts the remaining stop-loss lines back in place before the removed ones are
            ' appended to the return file.
            My.Computer.FileSystem.CopyFile(mFileOut, fname, True)
            My.Computer.FileSystem.WriteAllText(RetOrdFname, OutputStr.ToString(), True)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Copies the toolbar button's check state onto the menu item.
    ''' </summary>
    Private Sub ToolStripButton1_CheckedChanged(sender As Object, e As EventArgs) Handles ToolStripButton1.CheckedChanged
        PrintTradeOnlineToolStripMenuItem.Checked = ToolStripButton1.Checked
    End Sub

    ''' <summary>
    ''' The menu item toggles itself and passes its state to the button. The button's CheckedChanged
    ''' handler then writes the same value back to the menu, which changes nothing, so the two
    ''' handlers settle after one round.
    ''' </summary>
    Private Sub PrintTradeOnlineToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintTradeOnlineToolStripMenuItem.Click
        PrintTradeOnlineToolStripMenuItem.Checked = Not PrintTradeOnlineToolStripMenuItem.Checked
        ToolStripButton1.Checked = PrintTradeOnlineToolStripMenuItem.Checked
    End Sub
    ''' <summary>
    ''' Returns every line of both order files under ReasonId, which is inserted exactly as given.
    ''' There is no client filter and no field-count check, so a short line throws and that file
    ''' keeps its contents.
    ''' </summary>
    Public Function UpdatePendOrder1631(ByVal ReasonId As String) As Boolean
        Dim fname As String
        Dim mstr, errMsg As String
        Dim tmpFld() As String
        Dim rstream As StreamReader
        Dim wstream As StreamWriter
        Dim OutputStr As New System.Text.StringBuilder
        fname = Init.PathStr + "\DL_PEND_ORD.dat"
        If File.Exists(fname) Then
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            wstream = New StreamWriter(Init.PathStr + "\tmp.seldarex", False)
            Try
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    ' Each pending line uses the same 14-field return layout as the other pending
                    ' passes, with ReasonId in the fifth slot.
                    OutputStr.Append(tmpFld(0).ToString + "|")
                    OutputStr.Append(tmpFld(1).ToString + "|")
                    OutputStr.Append(tmpFld(2).ToString + "|")
                    OutputStr.Append(tmpFld(3).ToString + "|")
                    OutputStr.Append(ReasonId + "|")
                    OutputStr.Append(tmpFld(8).ToString + "|")
                    OutputStr.Append(tmpFld(4).ToString + "|")
                    OutputStr.Append(tmpFld(10).ToString + "|")
                    OutputStr.Append(tmpFld(11).ToString + "|")
                    OutputStr.Append(tmpFld(5).ToString + "|")
                    OutputStr.Append(tmpFld(6).ToString + "|")
                    OutputStr.Append(tmpFld(7).ToString + "|")
                    OutputStr.Append(tmpFld(9).ToString + "|")
                    OutputStr.Append(tmpFld(13).ToString + vbNewLine)
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            ' Nothing was written to tmp.seldarex, so this copy leaves DL_PEND_ORD.dat empty.
            File.Copy(Init.PathStr + "\tmp.seldarex", fname, True)
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\DL_RET_ORD.dat", OutputStr.ToString(), True)
        End If
        OutputStr = New System.Text.StringBuilder
        fname = Init.PathStr + "\DL_PEND_SL_ORD.dat"
        If File.Exists(fname) Then
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\tmp.seldarex", "", False)
            rstream = New StreamReader(fname)
            wstream = New StreamWriter(Init.PathStr + "\tmp.seldarex", False)
            Try
                mstr = rstream.ReadLine()
                Do Until mstr Is Nothing
                    tmpFld = mstr.Split("|")
                    ' Each stop-loss line uses the 15-field return layout, with ReasonId after
                    ' field 4.
                    OutputStr.Append(tmpFld(0).ToString + "|")
                    OutputStr.Append(tmpFld(1).ToString + "|")
                    OutputStr.Append(tmpFld(2).ToString + "|")
                    OutputStr.Append(tmpFld(3).ToString + "|")
                    OutputStr.Append(tmpFld(4).ToString + "|")
                    OutputStr.Append(ReasonId + "|")
                    OutputStr.Append(tmpFld(5).ToString + "|")
                    OutputStr.Append(tmpFld(6).ToString + "|")
                    OutputStr.Append(tmpFld(7).ToString + "|")
                    OutputStr.Append(tmpFld(8).ToString + "|")
                    OutputStr.Append(tmpFld(9).ToString + "|")
                    OutputStr.Append(tmpFld(10).ToString + "|")
                    OutputStr.Append(tmpFld(11).ToString + "|")
                    OutputStr.Append(tmpFld(12).ToString + "|")
                    OutputStr.Append(tmpFld(13).ToString + vbNewLine)
                    mstr = rstream.ReadLine()
                Loop
            Finally
                rstream.Close()
                wstream.Close()
            End Try
            ' The stop-loss file is also overwritten by the still-empty scratch file, so all its
            ' records now exist only in DL_RET_SL_ORD.dat.
            File.Copy(Init.PathStr + "\tmp.seldarex", fname, True)
            My.Computer.FileSystem.WriteAllText(Init.PathStr + "\DL_RET_SL_ORD.dat", OutputStr.ToString(), True)
        End If
        Return True
    End Function

End Class
