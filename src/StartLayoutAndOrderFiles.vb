' Holds part of the Start MDI form: menu handlers that open modal dialogs or forward to other
' handlers, saving and restoring the window layout in SaveLayout.txt, and upkeep of pipe-delimited
' order files under PathStr. SaveLayoutToFile writes a flag line, the events-log visibility, three
' ticker flags and one line per Market Watch child window. ReadLayoutSetFromFile parses that same
' layout, reopening each window through the drop-down click handler before it moves and sizes the
' window. The order functions copy a .dat file line by line into the shared scratch file
' tmp.seldarex and then copy it back over the original, so two of these calls must not run at the
' same time. Matching order lines either have their quantity cut or are moved, with fields
' reordered, onto the end of a returned-orders file.
Imports System.Net.Mime.MediaTypeNames
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Text
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Partial Public Class Start
    Inherits System.Windows.Forms.Form

#Region "All Single Single Single Query For All Flat Files"

    ''' <summary>
    ''' Shows the single-query dialog centred and modal, so this handler returns only after the
    ''' dialog closes.
    ''' </summary>
    Private Sub SingleQueryForAllFlatFilesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SingleQueryForAllFlatFilesToolStripMenuItem.Click
        frmSQFF.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        frmSQFF.ShowDialog()
    End Sub

    Private Sub PrepareToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub SubmitToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Shown is raised only the first time the form is displayed, so the series filter file and the
    ''' fired alerts file are emptied once per session and do not carry over from a previous run.
    ''' </summary>
    Private Sub Start_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        My.Computer.FileSystem.WriteAllText(PathStr & "\Series_Filter.txt", "", False)
        My.Computer.FileSystem.WriteAllText(PathStr & "\FiredAlert.txt", "", False)

    End Sub

    ''' <summary>
    ''' Kills only the first process named NIML, if one exists, and waits until it has exited before
    ''' starting Process1; any further processes with that name keep running.
    ''' </summary>
    Private Sub StartNIML()
        Dim CurrProcessArr() As System.Diagnostics.Process
        CurrProcessArr = System.Diagnostics.Process.GetProcessesByName("NIML")
        If CurrProcessArr.Length > 0 Then
            CurrProcessArr(0).Kill()
            CurrProcessArr(0).WaitForExit()
        End If
        Process1.Start()

    End Sub

    ''' <summary>
    ''' Forwards to the pending-order handler with the same sender and arguments; the next three
    ''' handlers forward the same way, and none of the four has a Handles clause.
    ''' </summary>
    Private Sub OrdersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PendingOrderToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub StopLossOrdersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tsPendInstOrd_Click(sender, e)
    End Sub


    Private Sub ReturnedOrdersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RetToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub ReturnedInstOrdersToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        tsRetInstOrd_Click(sender, e)
    End Sub

    ''' <summary>
    ''' The buy and sell menu entries reuse the place-order handlers unchanged.
    ''' </summary>
    Private Sub BuyOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BuyOrderToolStripMenuItem.Click
        PlaceBuyOrdersToolStripMenuItem_Click(sender, e)
    End Sub

    Private Sub SellOrderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SellOrderToolStripMenuItem.Click
        PlaceSellOrdersToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' An empty Series_Filter.txt is the same state that Start_Shown creates, so this clears any
    ''' series filter.
    ''' </summary>
    Private Sub RemoveSeriesFilterToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RemoveSeriesFilterToolStripMenuItem.Click
        My.Computer.FileSystem.WriteAllText(PathStr & "\Series_Filter.txt", "", False)
    End Sub

    ''' <summary>
    ''' Writes only when the item has been unchecked: the file becomes a single "0" line, which
    ''' ReadLayoutSetFromFile reads as layout saving off. When the item is checked, nothing is
    ''' written until SaveLayoutToFile runs.
    ''' </summary>
    Private Sub SaveLayoutOnExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveLayoutOnExitToolStripMenuItem.Click
        If SaveLayoutOnExitToolStripMenuItem.Checked = False Then
            My.Computer.FileSystem.WriteAllText(PathStr & "\SaveLayout.txt", "0" & vbCrLf, False)
        End If

    End Sub
    ''' <summary>
    ''' Writes the layout only while Save Layout On Exit is checked; otherwise the existing file is
    ''' left as it is. Returns True in every case.
    ''' </summary>
    Function SaveLayoutToFile() As Boolean
        Dim tmpStr As String
        Dim TmpSeries As String

        Dim tmpBuilder As New System.Text.StringBuilder
        If SaveLayoutOnExitToolStripMenuItem.Checked Then
            tmpStr = "1" & vbNewLine
            tmpBuilder.Append(tmpStr)

            ' The second line records whether the events log panel is showing, and the reader
            ' restores the panel from it.
            If TableLayoutPanel1.Visible Then
                tmpStr = "1" & vbNewLine
            Else
                tmpStr = "0" & vbNewLine
            End If
            tmpBuilder.Append(tmpStr)


            ' The third line holds three flags in the order market trades, self, spot; the reader
            ' uses only the first two and sets the spot ticker from IsDCDayFlag.
            tmpStr = IIf(MarketTradesTickerToolStripMenuItem.Checked, "1", "0") & ","
            tmpStr += IIf(SelfTickerToolStripMenuItem.Checked, "1", "0") & ","
            tmpStr += IIf(SpotTickerToolStripMenuItem.Checked, "1", "0") & vbNewLine

            tmpBuilder.Append(tmpStr)
            tmpStr = ""
            ' Writes one line per Market Watch child: series, X, Y, width, height, Tag. For the
            ' title "Market Watch [ ABC ]", Mid from 16 gives "ABC ]" and dropping the last two
            ' characters gives "ABC".
            For Each f As Form In Me.MdiChildren
                If Mid(f.Text, 1, 12) = "Market Watch" Then
                    TmpSeries = Mid(f.Text, 16)
                    TmpSeries = Strings.Left(TmpSeries, Len(TmpSeries) - 2)
                    tmpStr += TmpSeries & ","
                    tmpStr += f.Location.X.ToString & ","
                    tmpStr += f.Location.Y.ToString & ","
                    tmpStr += f.Size.Width.ToString & ","
                    tmpStr += f.Size.Height.ToString & ","
                    ' Tag is joined as text; the reader reopens a window only when this sixth
                    ' field is "MW".
                    tmpStr += f.Tag + vbCrLf
                End If
            Next
            tmpBuilder.Append(tmpStr)

            ' Replaces the whole file, so layout lines from earlier sessions do not remain.
            My.Computer.FileSystem.WriteAllText(PathStr & "\SaveLayout.txt", tmpBuilder.ToString, False)

        End If
        Return True
    End Function
    ''' <summary>
    ''' Returns False only when SaveLayout.txt does not exist; in every other case it returns True
    ''' after applying the layout.
    ''' </summary>
    Function ReadLayoutSetFromFile() As Boolean
        Dim tmpReadLine As String
        Dim tmpSplit() As String
        Dim tmpSplit_c() As String
        Dim i As Integer
        Dim j As Integer

        Dim SaveLayout As Boolean = True

        If My.Computer.FileSystem.FileExists(PathStr & "\SaveLayout.txt") = False Then Return False
        tmpReadLine = My.Computer.FileSystem.ReadAllText(PathStr & "\SaveLayout.txt")
        ' CChar of vbCrLf gives only the carriage return, so every element after the first starts
        ' with a line feed. Val skips that character on the flag lines, and the Market Watch loop
        ' removes it from the series name.
        tmpSplit_c = tmpReadLine.Split(CChar(vbCrLf))
        tmpReadLine = tmpSplit_c(0)
        ' A "0" leaves SaveLayout True and skips the ticker setup, so the events log panel is
        ' still shown at the end, and any lines from index 3 on are still processed.
        If Val(tmpReadLine) = 0 Then
            SaveLayoutOnExitToolStripMenuItem.Checked = False
        Else
            SaveLayoutOnExitToolStripMenuItem.Checked = True
            ' At least three lines are needed here; SaveLayoutToFile always writes them together
            ' with the "1" flag.
            tmpReadLine = tmpSplit_c(1)
            SaveLayout = CBool(IIf(Val(tmpReadLine) = 1, True, False))
            ' A 0 flag leaves the ticker unchanged; only a 1 checks the item and both shows and
            ' enables its panel.
            tmpSplit = tmpSplit_c(2).ToString.Split(CChar(","))
            If Val(tmpSplit(0)) = 1 Then
                MarketTradesTickerToolStripMenuItem.Checked = True
                panTicker_F.Visible = MarketTradesTickerToolStripMenuItem.Checked
                panTicker_F.Enabled = MarketTradesTickerToolStripMenuItem.Checked
            End If
            If Val(tmpSplit(1)) = 1 Then
                SelfTickerToolStripMenuItem.Checked = True
                panTicker_SE.Visible = SelfTickerToolStripMenuItem.Checked
                panTicker_SE.Enabled = SelfTickerToolStripMenuItem.Checked

            End If
            ' The saved spot flag is not read; the spot ticker is turned on only when IsDCDayFlag
            ' is True.
            If IsDCDayFlag = True Then
                SpotTickerToolStripMenuItem.Checked = True
                panTicker_SP.Visible = SpotTickerToolStripMenuItem.Checked
                panTicker_SP.Enabled = SpotTickerToolStripMenuItem.Checked
            End If
        End If
        ' Lines from index 3 on are Market Watch entries. Lines with fewer than six fields are
        ' skipped, such as the final element after the last carriage return.
        For i = 3 To tmpSplit_c.Length - 1
            tmpSplit = tmpSplit_c(i).Split(CChar(","))
            tmpReadLine = tmpSplit(0)
            If tmpSplit.Length < 6 Then Continue For
            If tmpSplit(5) = "MW" Then
                ' Checks the drop-down items from index 0 to Count - 5, so the last four items are
                ' never compared with the saved series name.
                For j = 0 To ToolStripDropDownButton1.DropDownItems.Count - 5
                    Dim tempToolStripMenu As ToolStripMenuItem = CType(ToolStripDropDownButton1.DropDownItems(j), ToolStripMenuItem)

                    tmpReadLine = Replace(tmpReadLine, vbLf, "")
                    If tempToolStripMenu.Text = tmpReadLine Then
                        ' Clicking the matching item is done by calling the handler directly. The
                        ' search that follows moves only children whose title is exactly "Market
                        ' Watch [ name ]", and it moves every child with that title.
                        ToolStripDropDownButton1_DropDownItemClicked(ToolStripDropDownButton1, New System.Windows.Forms.ToolStripItemClickedEventArgs(tempToolStripMenu))
                        tmpReadLine = "Market Watch [ " & tmpReadLine & " ]"
                        For Each f As Form In Me.MdiChildren
                            If f.Text = tmpReadLine Then
                                ' Val returns a Double, which is converted to Integer for the
                                ' Point and Size; for example, the saved field "120" gives 120.
                                f.Location = New System.Drawing.Point(Val(tmpSplit(1)), Val(tmpSplit(2)))
                                f.Size = New System.Drawing.Size(Val(tmpSplit(3)), Val(tmpSplit(4)))

                            End If
                        Next

                    End If
                Next

            End If
        Next
        ' When the second line is 0, the panel is hidden and its menu item unchecked. Otherwise
        ' the panel is shown the same way EventsLogToolStripMenuItem_Click shows it.
        If SaveLayout = False Then
            TableLayoutPanel1.Visible = False
            EventsLogToolStripMenuItem.Checked = False
        Else
            TableLayoutPanel1.Visible = True
            EventsLogToolStripMenuItem.Checked = True
            ' Height goes up in ten-pixel steps from 75, and only the final value, 125, remains;
            ' each change raises the panel's resize handling.
            TableLayoutPanel1.Height = 75
            TableLayoutPanel1.Height = 85
            TableLayoutPanel1.Height = 95
            TableLayoutPanel1.Height = 105
            TableLayoutPanel1.Height = 115
            TableLayoutPanel1.Height = 125

            btnDown_and_Up.Tag = "Down"
            btnDown_and_Up.Image = My.Resources.down_arrow1

        End If
        Return True

    End Function


    ''' <summary>
    ''' Handles each line whose order id equals OrdId; the id is field 7 in the pending file and
    ''' field 11 in the stop-loss file. The quantity in field 2 is cut by PassQty, and the line is
    ''' kept with the remainder if it is above zero, otherwise dropped. For example, 10 and 4 leave
    ''' 6, while 10 and 10 remove the line. Lines need at least 8 or 12 fields respectively. Both
    ''' files are rewritten through the shared scratch file tmp.seldarex.
    ''' </summary>
    Function DelPendOrdFromFile(ByVal OrdId As String, ByVal PassQty As Integer) As Boolean
        Dim FilePath As String
        Dim tmpReadLine As String
        Dim tmpSplit() As String
        Dim sr As System.IO.StreamReader
        Dim sw As System.IO.StreamWriter
        Dim Qty As Integer = Nothing
        Dim tmpStr As String

        Dim RowCnt As Integer = Nothing

        ' In the pending file the order id is field 7. In the stop-loss file handled below, it is
        ' field 11.
        FilePath = PathStr & "\DL_PEND_ORD.dat"

        ' If a file is missing, it is skipped without error, and the function still returns True.
        If System.IO.File.Exists(FilePath) Then

            sr = New System.IO.StreamReader(FilePath)
            sw = New System.IO.StreamWriter(PathStr & "\tmp.seldarex", False)

            ' The first line goes through the same test before the loop, and each later line goes
            ' through it inside the loop, which ends when ReadLine returns Nothing. Every line
            ' carrying the id loses the full PassQty, so duplicate lines are each reduced.
            tmpReadLine = sr.ReadLine
            If tmpReadLine IsNot Nothing Then
                tmpSplit = tmpReadLine.Split(CChar("|"))
                If tmpSplit(7).ToString <> OrdId Then
                    tmpReadLine = Replace(tmpReadLine, vbCrLf, "")
                    sw.WriteLine(tmpReadLine)
                Else
                    ' Val gives 0 for a non-numeric quantity. With a PassQty of 4, the result is
                    ' -4, so such a line is dropped.
                    Qty = CInt(Val(tmpSplit(2)))
                    If Qty - PassQty > 0 Then
                        Qty = Qty - PassQty
                        tmpSplit(2) = CStr(Qty)
                        tmpStr = ""
                        ' Rebuilds the line from its fields with "|" separators after field 2 has
                        ' been replaced.
                        For RowCnt = 0 To tmpSplit.Length - 1
                            If tmpStr <> "" Then tmpStr += "|"
                            tmpStr += tmpSplit(RowCnt).ToString
                        Next
                        sw.WriteLine(tmpStr)

                    End If
                End If
            End If
            Do While tmpReadLine IsNot Nothing
                tmpReadLine = sr.ReadLine
                If tmpReadLine IsNot Nothing Then
                    tmpSplit = tmpReadLine.Split(CChar("|"))
                    If tmpSplit(7).ToString <> OrdId Then
                        tmpReadLine = Replace(tmpReadLine, vbCrLf, "")
                        sw.WriteLine(tmpReadLine)
                    Else
                        Qty = CInt(Val(tmpSplit(2)))
                        If Qty - PassQty > 0 Then
                            Qty = Qty - PassQty
                            tmpSplit(2) = CStr(Qty)
                            tmpStr = ""
                            For RowCnt = 0 To tmpSplit.Length - 1
                                If tmpStr <> "" Then tmpStr += "|"
                                tmpStr += tmpSplit(RowCnt).ToString
                            Next
                            sw.WriteLine(tmpStr)

                        End If
                    End If
                End If
            Loop
            ' Both streams are closed before the copy, so the scratch file is complete and the
            ' source file is no longer open when it is overwritten.
            sr.Close()
            sw.Close()
            System.IO.File.Copy(PathStr & "\tmp.seldarex", FilePath, True)
        End If

        ' The same pass runs on the stop-loss file. The scratch file is reused, and the
        ' StreamWriter opened with append False truncates it first.
        FilePath = PathStr & "\DL_PEND_SL_ORD.dat"

        If System.IO.File.Exists(FilePath) Then

            sr = New System.IO.StreamReader(FilePath)
            sw = New System.IO.StreamWriter(PathStr & "\tmp.seldarex", False)

            tmpReadLine = sr.ReadLine
            If tmpReadLine IsNot Nothing Then
                tmpSplit = tmpReadLine.Split(CChar("|"))
                If tmpSplit(11).ToString <> OrdId Then
                    tmpReadLine = Replace(tmpReadLine, vbCrLf, "")
                    sw.WriteLine(tmpReadLine)
                Else
                    Qty = CInt(Val(tmpSplit(2)))
                    If Qty - PassQty > 0 Then
                        Qty = Qty - PassQty
                        tmpSplit(2) = CStr(Qty)
                        tmpStr = ""
                        For RowCnt = 0 To tmpSplit.Length - 1
                            If tmpStr <> "" Then tmpStr += "|"
                            tmpStr += tmpSplit(RowCnt).ToString
                        Next
                        sw.WriteLine(tmpStr)

                    End If
                End If
            End If
            Do While tmpReadLine IsNot Nothing
                tmpReadLine = sr.ReadLine
                If tmpReadLine IsNot Nothing Then
                    tmpSplit = tmpReadLine.Split(CChar("|"))
                    If tmpSplit(11).ToString <> OrdId Then
                        tmpReadLine = Replace(tmpReadLine, vbCrLf, "")
                        sw.WriteLine(tmpReadLine)
                    Else
                        Qty = CInt(Val(tmpSplit(2)))
                        If Qty - PassQty > 0 Then
                            Qty = Qty - PassQty
                            tmpSplit(2) = CStr(Qty)
                            tmpStr = ""
                            For RowCnt = 0 To tmpSplit.Length - 1
                                If tmpStr <> "" Then tmpStr += "|"
                                tmpStr += tmpSplit(RowCnt).ToString
                            Next
                            sw.WriteLine(tmpStr)

                        End If
                    End If
                End If
            Loop
            sr.Close()
            sw.Close()
            System.IO.File.Copy(PathStr & "\tmp.seldarex", FilePath, True)
        End If
        Return True
    End Function
    ''' <summary>
    ''' Applies the same cut-or-drop rule only to DL_PEND_ORD_DC.dat, with the id in field 7. For
    ''' example, quantity 5 with PassQty 2 keeps the line with 3, and PassQty 7 removes it.
    ''' </summary>
    Function DelPendDCOrdFromFile(ByVal OrdId As String, ByVal PassQty As Integer) As Boolean
        Dim FilePath As String
        Dim tmpReadLine As String
        Dim tmpSplit() As String
        Dim sr As System.IO.StreamReader
        Dim sw As System.IO.StreamWriter
        Dim Qty As Integer = Nothing
        Dim tmpStr As String

        Dim RowCnt As Integer = Nothing

        FilePath = PathStr & "\DL_PEND_ORD_DC.dat"

        If System.IO.File.Exists(FilePath) Then

            ' Lines need at least eight fields, because field 7 is read from each one.
            sr = New System.IO.StreamReader(FilePath)
            sw = New System.IO.StreamWriter(PathStr & "\tmp.seldarex", False)

            tmpReadLine = sr.ReadLine
            If tmpReadLine IsNot Nothing Then
                tmpSplit = tmpReadLine.Split(CChar("|"))
                If tmpSplit(7).ToString <> OrdId Then
                    tmpReadLine = Replace(tmpReadLine, vbCrLf, "")
                    sw.WriteLine(tmpReadLine)
                Else
                    Qty = CInt(Val(tmpSplit(2)))
                    If Qty - PassQty > 0 Then
                        Qty = Qty - PassQty
                        tmpSplit(2) = CStr(Qty)
                        tmpStr = ""
                        For RowCnt = 0 To tmpSplit.Length - 1
                            If tmpStr <> "" Then tmpStr += "|"
                            tmpStr += tmpSplit(RowCnt).ToString
                        Next
                        sw.WriteLine(tmpStr)

                    End If
                End If
            End If
            Do While tmpReadLine IsNot Nothing
                tmpReadLine = sr.ReadLine
                If tmpReadLine IsNot Nothing Then
                    tmpSplit = tmpReadLine.Split(CChar("|"))
                    If tmpSplit(7).ToString <> OrdId Then
                        tmpReadLine = Replace(tmpReadLine, vbCrLf, "")
                        sw.WriteLine(tmpReadLine)
                    Else
                        Qty = CInt(Val(tmpSplit(2)))
                        If Qty - PassQty > 0 Then
                            Qty = Qty - PassQty
                            tmpSplit(2) = CStr(Qty)
                            tmpStr = ""
                            For RowCnt = 0 To tmpSplit.Length - 1
                                If tmpStr <> "" Then tmpStr += "|"
                                tmpStr += tmpSplit(RowCnt).ToString
                            Next
                            sw.WriteLine(tmpStr)

                        End If
                    End If
                End If
            Loop
            sr.Close()
            sw.Close()
            ' The day file is replaced by the filtered copy, and the function returns True whether
            ' or not the file existed.
            System.IO.File.Copy(PathStr & "\tmp.seldarex", FilePath, True)
        End If

        Return True
    End Function

    Private Sub MarketViewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarketViewToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Reads Checked after the click. Showing the panel repeats the layout-restore steps: height
    ''' ends at 125, and the toggle button is set to Down with the down arrow image.
    ''' </summary>
    Private Sub EventsLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EventsLogToolStripMenuItem.Click
        If EventsLogToolStripMenuItem.Checked = False Then
            TableLayoutPanel1.Visible = False
        Else
            TableLayoutPanel1.Visible = True
            TableLayoutPanel1.Height = 75
            TableLayoutPanel1.Height = 85
            TableLayoutPanel1.Height = 95
            TableLayoutPanel1.Height = 105
            TableLayoutPanel1.Height = 115
            TableLayoutPanel1.Height = 125

            btnDown_and_Up.Tag = "Down"
            btnDown_and_Up.Image = My.Resources.down_arrow1

        End If
    End Sub

    ''' <summary>
    ''' Unchecks the menu item as well, so the menu and the panel's visibility stay in step when the
    ''' panel is closed with its own button.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        EventsLogToolStripMenuItem.Checked = False
        TableLayoutPanel1.Visible = False
    End Sub

    ''' <summary>
    ''' Each time the spot ticker becomes visible, its text is cleared and CurrSpotIndx goes back to
    ''' 0, including when the layout restore shows it.
    ''' </summary>
    Private Sub rtbTicker_SP_VisibleChanged(sender As Object, e As EventArgs) Handles rtbTicker_SP.VisibleChanged
        If rtbTicker_SP.Visible Then
            rtbTicker_SP.Text = ""
            CurrSpotIndx = 0
        End If
    End Sub

    ''' <summary>
    ''' Opens the shortcuts dialog centred and modal.
    ''' </summary>
    Private Sub KeyboardShortcutsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KeyboardShortcutsToolStripMenuItem.Click
        frmShortcuts.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        frmShortcuts.ShowDialog()
    End Sub

    Private Sub ContentsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ContentsToolStripMenuItem.Click
        ' Runs hh.exe on the help file; the path is wrapped in quotes so spaces in PathStr
        ' survive, and Shell returns without waiting for the viewer.
        Shell("hh.Exe """ & PathStr & "\norraNor.chm""", AppWinStyle.MaximizedFocus)
    End Sub

    ''' <summary>
    ''' Opens the fired alerts viewer modally; Start_Shown empties FiredAlert.txt at startup.
    ''' </summary>
    Private Sub FiredAlertsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles FiredAlertsToolStripMenuItem.Click
        frmReadFiredAlerts.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        frmReadFiredAlerts.ShowDialog()
    End Sub

    Private Sub AboutIXTAVELTraderWrokstationToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AboutIXTAVELTraderWrokstationToolStripMenuItem.Click
        frmAbout.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        frmAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' Moves every pending line whose field 7 exactly equals OrderId to the end of DL_RET_ORD.dat,
    ''' and copies all other lines back unchanged. A returned line lists fields 0, 1, 2, 3, the
    ''' reason id, then 8, 4, 10, 11, 5, 6, 7, 9, 13, so matching lines need at least 14 fields.
    ''' </summary>
    Function UpdatePendOrder_SMTP(ByVal OrderId As String, ByVal OrderRetReasonId As Integer) As Boolean
        Dim FilePath As String
        Dim tmpReadLine As String
        Dim tmpSplit() As String
        Dim sr As System.IO.StreamReader
        Dim sw As System.IO.StreamWriter
        Dim sb As New StringBuilder

        FilePath = PathStr & "\DL_PEND_ORD.dat"

        If System.IO.File.Exists(FilePath) Then

            ' The scratch file is emptied first. The StreamWriter opened with append False would
            ' also truncate it.
            My.Computer.FileSystem.WriteAllText(PathStr & "\tmp.seldarex", "", False)
            sr = New System.IO.StreamReader(FilePath)
            sw = New System.IO.StreamWriter(PathStr & "\tmp.seldarex", False)
            tmpReadLine = sr.ReadLine
            Do While tmpReadLine IsNot Nothing
                tmpSplit = tmpReadLine.Split(CChar("|"))
                If tmpSplit(7) <> OrderId Then
                    tmpReadLine = Replace(tmpReadLine, vbCrLf, "")
                    sw.WriteLine(tmpReadLine)
                Else
                    sb.Append(tmpSplit(0).ToString & "|")
                    sb.Append(tmpSplit(1).ToString & "|")
                    sb.Append(tmpSplit(2).ToString & "|")
                    sb.Append(tmpSplit(3).ToString & "|")
                    sb.Append(OrderRetReasonId.ToString & "|")
                    sb.Append(tmpSplit(8).ToString & "|")
                    sb.Append(tmpSplit(4).ToString & "|")
                    sb.Append(tmpSplit(10).ToString & "|")
                    sb.Append(tmpSplit(11).ToString & "|")
                    sb.Append(tmpSplit(5).ToString & "|")
                    sb.Append(tmpSplit(6).ToString & "|")
                    sb.Append(tmpSplit(7).ToString & "|")
                    sb.Append(tmpSplit(9).ToString & "|")
                    sb.Append(tmpSplit(13).ToString & vbCrLf)
                End If
                tmpReadLine = sr.ReadLine
            Loop
            sr.Close()
            sw.Close()
            ' The pending file is replaced before the returned lines are appended. With no match,
            ' an empty string is appended, which leaves the returned file's content unchanged.
            System.IO.File.Copy(PathStr & "\tmp.seldarex", FilePath, True)
            My.Computer.FileSystem.WriteAllText(PathStr & "\DL_RET_ORD.dat", sb.ToString, True)

        End If
        Return True
    End Function

    ''' <summary>
    ''' Same move as UpdatePendOrder_SMTP for DL_PEND_ORD_DC.dat into DL_RET_ORD_DC.dat. The
    ''' returned field order differs: field 11 is left out and field 12 is written before 13.
    ''' </summary>
    Function UpdatePendOrderDC_SMTP(ByVal OrderId As String, ByVal OrderRetReasonId As Integer) As Boolean
        Dim FilePath As String
        Dim tmpReadLine As String
        Dim tmpSplit() As String
        Dim sr As System.IO.StreamReader
        Dim sw As System.IO.StreamWriter
        Dim sb As New StringBuilder

        FilePath = PathStr & "\DL_PEND_ORD_DC.dat"

        If System.IO.File.Exists(FilePath) Then

            My.Computer.FileSystem.WriteAllText(PathStr & "\tmp.seldarex", "", False)
            sr = New System.IO.StreamReader(FilePath)
            sw = New System.IO.StreamWriter(PathStr & "\tmp.seldarex", False)
            tmpReadLine = sr.ReadLine
            Do While tmpReadLine IsNot Nothing
                tmpSplit = tmpReadLine.Split(CChar("|"))
                ' The comparison is on exact text, so "0042" and "42" do not match.
                If tmpSplit(7) <> OrderId Then
                    tmpReadLine = Replace(tmpReadLine, vbCrLf, "")
                    sw.WriteLine(tmpReadLine)
                Else
                    sb.Append(tmpSplit(0).ToString & "|")
                    sb.Append(tmpSplit(1).ToString & "|")
                    sb.Append(tmpSplit(2).ToString & "|")
                    sb.Append(tmpSplit(3).ToString & "|")
                    sb.Append(OrderRetReasonId.ToString & "|")
                    sb.Append(tmpSplit(8).ToString & "|")
                    sb.Append(tmpSplit(4).ToString & "|")
                    sb.Append(tmpSplit(10).ToString & "|")
                    sb.Append(tmpSplit(5).ToString & "|")
                    sb.Append(tmpSplit(6).ToString & "|")
                    sb.Append(tmpSplit(7).ToString & "|")
                    sb.Append(tmpSplit(9).ToString & "|")
                    sb.Append(tmpSplit(12).ToString & "|")
                    sb.Append(tmpSplit(13).ToString & vbCrLf)
                End If
                tmpReadLine = sr.ReadLine
            Loop
            sr.Close()
            sw.Close()
            ' Each matching line is removed from the day pending file and appended to the day
            ' returned file.
            System.IO.File.Copy(PathStr & "\tmp.seldarex", FilePath, True)
            My.Computer.FileSystem.WriteAllText(PathStr & "\DL_RET_ORD_DC.dat", sb.ToString, True)

        End If
        Return True
    End Function


    ''' <summary>
    ''' Returns every pending and stop-loss order of one series: lines whose field 0 has the numeric
    ''' value tmpSeriesId are moved. Because Val is used, "007" matches 7. The reason written is
    ''' always "1".
    ''' </summary>
    Function UpdatePendOrder(ByVal tmpSeriesId As Integer) As Boolean
        Dim FilePath As String
        Dim tmpReadLine As String
        Dim tmpSplit() As String
        Dim sr As System.IO.StreamReader
        Dim sw As System.IO.StreamWriter
        Dim sb As New StringBuilder

        FilePath = PathStr & "\DL_PEND_ORD.dat"

        If System.IO.File.Exists(FilePath) Then

            My.Computer.FileSystem.WriteAllText(PathStr & "\tmp.seldarex", "", False)
            sr = New System.IO.StreamReader(FilePath)
            sw = New System.IO.StreamWriter(PathStr & "\tmp.seldarex", False)
            tmpReadLine = sr.ReadLine
            Do While tmpReadLine IsNot Nothing
                tmpSplit = tmpReadLine.Split(CChar("|"))
                If Val(tmpSplit(0)) <> tmpSeriesId Then
                    tmpReadLine = Replace(tmpReadLine, vbCrLf, "")
                    sw.WriteLine(tmpReadLine)
                Else
                    sb.Append(tmpSplit(0).ToString & "|")
                    sb.Append(tmpSplit(1).ToString & "|")
                    sb.Append(tmpSplit(2).ToString & "|")
                    sb.Append(tmpSplit(3).ToString & "|")
                    ' The fixed "1" sits where UpdatePendOrder_SMTP writes OrderRetReasonId, so
                    ' pending returns from both functions share one layout.
                    sb.Append("1|")
                    sb.Append(tmpSplit(8).ToString & "|")
                    sb.Append(tmpSplit(4).ToString & "|")
                    sb.Append(tmpSplit(10).ToString & "|")
                    sb.Append(tmpSplit(11).ToString & "|")
                    sb.Append(tmpSplit(5).ToString & "|")
                    sb.Append(tmpSplit(6).ToString & "|")
                    sb.Append(tmpSplit(7).ToString & "|")
                    sb.Append(tmpSplit(9).ToString & "|")
                    sb.Append(tmpSplit(13).ToString & vbCrLf)
                End If
                tmpReadLine = sr.ReadLine
            Loop
            sr.Close()
            sw.Close()
            System.IO.File.Copy(PathStr & "\tmp.seldarex", FilePath, True)
            My.Computer.FileSystem.WriteAllText(PathStr & "\DL_RET_ORD.dat", sb.ToString, True)

        End If
        ' The builder is reset so that pending lines already appended to DL_RET_ORD.dat are not
        ' written again to the stop-loss returned file.
        sb = New StringBuilder
        FilePath = PathStr & "\DL_PEND_SL_ORD.dat"

        If System.IO.File.Exists(FilePath) Then

            My.Computer.FileSystem.WriteAllText(PathStr & "\tmp.seldarex", "", False)
            sr = New System.IO.StreamReader(FilePath)
            sw = New System.IO.StreamWriter(PathStr & "\tmp.seldarex", False)
            tmpReadLine = sr.ReadLine
            Do While tmpReadLine IsNot Nothing
                tmpSplit = tmpReadLine.Split(CChar("|"))
                If Val(tmpSplit(0)) <> tmpSeriesId Then
                    tmpReadLine = Replace(tmpReadLine, vbCrLf, "")
                    sw.WriteLine(tmpReadLine)
                Else
                    sb.Append(tmpSplit(0).ToString & "|")
                    sb.Append(tmpSplit(1).ToString & "|")
                    sb.Append(tmpSplit(2).ToString & "|")
                    sb.Append(tmpSplit(3).ToString & "|")
                    ' Stop-loss lines keep their field order 0 to 13 with "1" inserted after field
                    ' 4, giving 15 fields; matching lines need at least 14 fields.
                    sb.Append(tmpSplit(4).ToString & "|")
                    sb.Append("1|")
                    sb.Append(tmpSplit(5).ToString & "|")
                    sb.Append(tmpSplit(6).ToString & "|")
                    sb.Append(tmpSplit(7).ToString & "|")
                    sb.Append(tmpSplit(8).ToString & "|")
                    sb.Append(tmpSplit(9).ToString & "|")
                    sb.Append(tmpSplit(10).ToString & "|")
                    sb.Append(tmpSplit(11).ToString & "|")
                    sb.Append(tmpSplit(12).ToString & "|")
                    sb.Append(tmpSplit(13).ToString & vbCrLf)
                End If
                tmpReadLine = sr.ReadLine
            Loop
            sr.Close()
            sw.Close()
            System.IO.File.Copy(PathStr & "\tmp.seldarex", FilePath, True)
            ' Returned stop-loss lines are appended, so earlier entries in DL_RET_SL_ORD.dat are
            ' kept.
            My.Computer.FileSystem.WriteAllText(PathStr & "\DL_RET_SL_ORD.dat", sb.ToString, True)

        End If

        Return True
    End Function

#End Region


End Class
