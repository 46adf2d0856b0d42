' Keeps this main MDI window's status strip and its market watch child windows in step with shared
' state held in Init. The two status methods read Init's trader and connection status and colour a
' status-strip label to match, taking the label text from Utility. The two loader methods each
' build a new market watch form and copy one saved settings entry onto the first sheet of its
' grid. That entry is either found by a fixed name or is the one GetDefElement returns. Each
' loader then records the same values in Init's mw fields and shows the form inside this window.
' The close-all handler shuts the market watch children and unchecks the leading drop-down items,
' and MenuCheck unchecks a single given item.
Imports System
Imports System.Net.Mail
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports FarPoint
Imports FarPoint.Win
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Utility
Imports FarPoint.Win.Serializer

Partial Public Class Start
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps the one-letter Init.TraderStatus to a label colour: "A" is dark green, "N" is black and
    ''' "I" is orange. Any other value, including empty, falls to red. The text is white in every
    ''' branch and always comes from Utility.GetTraderStatusName, so only the background depends on
    ''' the status.
    ''' </summary>
    Public Sub UpdtTraderStatus()

        If Init.TraderStatus = "A" Then
            tsslTraderStat.BackColor = System.Drawing.Color.DarkGreen
            tsslTraderStat.ForeColor = System.Drawing.Color.WhiteSmoke
            tsslTraderStat.Text = Utility.GetTraderStatusName()
        ElseIf Init.TraderStatus = "N" Then
            tsslTraderStat.BackColor = System.Drawing.Color.Black
            tsslTraderStat.ForeColor = System.Drawing.Color.WhiteSmoke
            tsslTraderStat.Text = Utility.GetTraderStatusName()
        ElseIf Init.TraderStatus = "I" Then
            tsslTraderStat.BackColor = System.Drawing.Color.Orange
            tsslTraderStat.ForeColor = System.Drawing.Color.WhiteSmoke
            tsslTraderStat.Text = Utility.GetTraderStatusName()
        Else
            tsslTraderStat.BackColor = System.Drawing.Color.Red
            tsslTraderStat.ForeColor = System.Drawing.Color.WhiteSmoke
            tsslTraderStat.Text = Utility.GetTraderStatusName()
        End If

    End Sub
    ''' <summary>
    ''' Colours the connection label for the four listed Init.eConnStatus values: black, orange,
    ''' dark green and red. A value matching none of the branches leaves the label's previous
    ''' colours and text as they were. The text is looked up from the current status through
    ''' Utility.GetConnStatusName.
    ''' </summary>
    Public Sub UpdtConnStatus()

        If Init.ConnStatus = Init.eConnStatus.NO_STATUS Then
            tsslConnStat.BackColor = System.Drawing.Color.Black
            tsslConnStat.ForeColor = System.Drawing.Color.WhiteSmoke
            tsslConnStat.Text = Utility.GetConnStatusName(Init.ConnStatus)
        ElseIf Init.ConnStatus = Init.eConnStatus.CONNECTING Then
            tsslConnStat.BackColor = System.Drawing.Color.Orange
            tsslConnStat.ForeColor = System.Drawing.Color.WhiteSmoke
            tsslConnStat.Text = Utility.GetConnStatusName(Init.ConnStatus)
        ElseIf Init.ConnStatus = Init.eConnStatus.CONNECTED Then
            tsslConnStat.BackColor = System.Drawing.Color.DarkGreen
            tsslConnStat.ForeColor = System.Drawing.Color.WhiteSmoke
            tsslConnStat.Text = Utility.GetConnStatusName(Init.ConnStatus)
        ElseIf Init.ConnStatus = Init.eConnStatus.FAILED Then
            tsslConnStat.BackColor = System.Drawing.Color.Red
            tsslConnStat.ForeColor = System.Drawing.Color.WhiteSmoke
            tsslConnStat.Text = Utility.GetConnStatusName(Init.ConnStatus)
        End If

    End Sub

    Private Sub tsPendInstOrd_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub tsRetInstOrd_Click(sender As Object, e As EventArgs)

    End Sub


    ''' <summary>
    ''' Shows the spot price window as an MDI child of this form, centred and in normal size.
    ''' WindowState is set after Show, so a window left minimised or maximised is restored each time
    ''' the menu item is clicked again.
    ''' </summary>
    Private Sub SpotPriceToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SpotPriceToolStripMenuItem.Click
        frmSpotPriceWindow.MdiParent = Me
        ' Pushes the background picture box behind the other controls so it does not sit over the
        ' child window.
        Me.PictureBox1.SendToBack()
        frmSpotPriceWindow.BringToFront()
        frmSpotPriceWindow.Dock = DockStyle.None
        frmSpotPriceWindow.StartPosition = FormStartPosition.CenterScreen
        frmSpotPriceWindow.Show()
        frmSpotPriceWindow.WindowState = FormWindowState.Normal

    End Sub

    ''' <summary>
    ''' Scans drop-down items from index 0 to Count - 5, so the last four items are never compared;
    ''' with 9 items, for example, indices 0 to 4 are checked. When a scanned item's text equals
    ''' mnuItem's text, mnuItem itself is unchecked, not the scanned item. With fewer than five
    ''' items the loop body never runs, and the result is always True.
    ''' </summary>
    Public Function MenuCheck(ByVal mnuItem As ToolStripMenuItem, ByVal mnuText As String) As Boolean
        Dim intLoop As Int32
        Dim blnFlag As Boolean

        For intLoop = 0 To ToolStripDropDownButton1.DropDownItems.Count - 5
            If ToolStripDropDownButton1.DropDownItems.Item(intLoop).Text = mnuItem.Text Then
                If mnuItem.Checked = True Then
                    mnuItem.Checked = False
                End If
            End If
        Next intLoop

        Return True
    End Function

    ''' <summary>
    ''' Loads the settings list and looks for the entry whose Name equals mwName. It applies that
    ''' entry's frozen columns, zoom, colours and font to a new market watch form, mirrors them into
    ''' Init and shows the form. Returns True whether or not a match was found; with no match the
    ''' form is created but never shown.
    ''' </summary>
    Public Function ReadNMCEDefault() As Boolean
        Dim MWDefaultElementObject As Utility.MWClass
        Dim ClsMWSettings As New Utility.MarketWatchSettings
        Dim ObjfrmWMG As New frmWMConfig
        Dim objchildform1 As New frmMarketwatch
        ' The "MW" tag, together with a title starting "Market Watch", is what
        ' CloseAllToolStripMenuItem_Click uses to pick which children to close.
        objchildform1.Tag = "MW"
        Dim Headrowforeground, Headrowforegreen, Headrowforeblue, Headrowbackred, Headrowbackgreen, Headrowbackblue As Byte
        Dim normalOddforeground, normalOddforegreen, normalOddforeblue, normalOddbackred, normalOddbackgreen, normalOddbackblue As Byte
        Dim normalevenforeground, normalevenforegreen, normalevenforeblue, normalevenbackred, normalevenbackgreen, normalevenbackblue As Byte
        Dim SelectedForeground, SelectedForegreen, SelectedForeblue, SelectedBackred, SelectedBackgreen, SelectedBackblue As Byte
        Dim NormalOddcolor, Headrowcolor, normalEvencolor, NormalOddbackcolor, Headrowbackcolor, NormalevenBackcolor, Selectedcolor, selectedbackcolor As Color
        Dim intLoop As Integer
        Dim strRowColor As String
        Dim strReadString As String = ""
        Dim strReadString1 As String = ""
        Dim strReadString2 As String
        Dim arr1(), arr2(), arr3(), arr4(), arr5() As String
        Dim fontStylee As Integer
        Dim mwName As String = "IIBX Default"

        Utility.MakeMWColArr()

        Dim blnFlag As Boolean
        ' blnFlag is never assigned, so it holds the Boolean default False and this block always
        ' runs.
        If blnFlag = False Then

            ClsMWSettings.ReadSettings()

            Dim intMWLoop As Integer
            ' The form object is created once, before this loop. If several entries share the
            ' name, later matches restyle and show that same form again rather than opening
            ' another.
            For intMWLoop = 0 To ClsMWSettings.MWDet.Count - 1

                If DirectCast(ClsMWSettings.MWDet.Item(intMWLoop), Utility.MWClass).Name = mwName Then
                    MWDefaultElementObject = ClsMWSettings.MWDet.Item(intMWLoop)

                    ' Every dotted member inside this With block sets the first sheet of the new
                    ' form's MainGrid.
                    With objchildform1.MainGrid.Sheets(0)
                        objchildform1.MarketModiFlag = True
                        objchildform1.MarketWatchName = MWDefaultElementObject.Name

                        .FrozenColumnCount = MWDefaultElementObject.FROZENCOLS
                        .ZoomFactor = MWDefaultElementObject.ZOOMLEVEL

                        ' Each colour string holds comma-separated numbers: foreground red, green,
                        ' blue, then background red, green, blue. For example, "0,0,0,255,255,255"
                        ' gives black text on white. Missing trailing parts leave those components
                        ' at 0 and parts past the sixth are ignored. Val turns non-numeric text
                        ' into 0, and a value outside 0 to 255 fails the Byte conversion with an
                        ' OverflowException.
                        strReadString1 = MWDefaultElementObject.HEAD_ROW_FG_BG
                        arr1 = MWDefaultElementObject.HEAD_ROW_FG_BG.Split(",")
                        For intLoop = 0 To UBound(arr1)
                            strReadString1 = arr1(intLoop)
                            If intLoop = 0 Then
                                Headrowforeground = Val(strReadString1)
                            End If
                            If intLoop = 1 Then
                                Headrowforegreen = Val(strReadString1)
                            End If
                            If intLoop = 2 Then
                                Headrowforeblue = Val(strReadString1)
                            End If
                            If intLoop = 3 Then
                                Headrowbackred = Val(strReadString1)
                            End If
                            If intLoop = 4 Then
                                Headrowbackgreen = Val(strReadString1)
                            End If
                            If intLoop = 5 Then
                                Headrowbackblue = Val(strReadString1)
                            End If
                        Next
                        ' The header colours go into Init first, so the same values can be copied
                        ' to Init's mw header fields after the With block.
                        Init.HeaderRowBG = Color.FromArgb(Headrowbackred, Headrowbackgreen, Headrowbackblue)
                        Init.HeaderRowFG = Color.FromArgb(Headrowforeground, Headrowforegreen, Headrowforeblue)
                        .ColumnHeader.DefaultStyle.BackColor = Init.HeaderRowBG
                        .ColumnHeader.DefaultStyle.ForeColor = Init.HeaderRowFG

                        strReadString1 = MWDefaultElementObject.NOR_ROW_FG_BG_ODD
                        arr2 = MWDefaultElementObject.NOR_ROW_FG_BG_ODD.Split(",")
                        For intLoop = 0 To UBound(arr2)
                            strReadString1 = arr2(intLoop)
                            If intLoop = 0 Then
                                normalOddforeground = Val(strReadString1)
                            End If
                            If intLoop = 1 Then
                                normalOddforegreen = Val(strReadString1)
                            End If
                            If intLoop = 2 Then
                                normalOddforeblue = Val(strReadString1)
                            End If
                            If intLoop = 3 Then
                                normalOddbackred = Val(strReadString1)
                            End If
                            If intLoop = 4 Then
                                normalOddbackgreen = Val(strReadString1)
                            End If
                            If intLoop = 5 Then
                                normalOddbackblue = Val(strReadString1)
                            End If
                        Next
                        NormalOddcolor = color.FromArgb(normalOddforeground, normalOddforegreen, normalOddforeblue)
                        NormalOddbackcolor = Color.FromArgb(normalOddbackred, normalOddbackgreen, normalOddbackblue)

                        ' Odd-row colours go to alternating row style 0 and even-row colours to
                        ' style 1, so grid rows switch between the two pairs.
                        .AlternatingRows(0).ForeColor = NormalOddcolor
                        .AlternatingRows(0).BackColor = NormalOddbackcolor

                        strReadString1 = MWDefaultElementObject.NOR_ROW_FG_BG_EVEN.ToString
                        arr3 = MWDefaultElementObject.NOR_ROW_FG_BG_EVEN.Split(",")
                        For intLoop = 0 To UBound(arr3)
                            strReadString1 = arr3(intLoop)
                            If intLoop = 0 Then
                                normalevenforeground = Val(strReadString1)
                            End If
                            If intLoop = 1 Then
                                normalevenforegreen = Val(strReadString1)
                            End If
                            If intLoop = 2 Then
                                normalevenforeblue = Val(strReadString1)
                            End If
                            If intLoop = 3 Then
                                normalevenbackred = Val(strReadString1)
                            End If
                            If intLoop = 4 Then
                                normalevenbackgreen = Val(strReadString1)
                            End If
                            If intLoop = 5 Then
                                normalevenbackblue = Val(strReadString1)
                            End If

                        Next
                        normalEvencolor = Color.FromArgb(normalevenforeground, normalevenforegreen, normalevenforeblue)
                        NormalevenBackcolor = Color.FromArgb(normalevenbackred, normalevenbackgreen, normalevenbackblue)
                        .AlternatingRows(1).ForeColor = normalEvencolor
                        .AlternatingRows(1).BackColor = NormalevenBackcolor

                        strReadString1 = MWDefaultElementObject.SEL_ROW_FG_BG.ToString
                        arr4 = MWDefaultElementObject.SEL_ROW_FG_BG.Split(",")
                        For intLoop = 0 To UBound(arr4)
                            strReadString1 = arr4(intLoop)
                            If intLoop = 0 Then
                                SelectedForeground = Val(strReadString1)
                            End If
                            If intLoop = 1 Then
                                SelectedForegreen = Val(strReadString1)
                            End If
                            If intLoop = 2 Then
                                SelectedForeblue = Val(strReadString1)
                            End If
                            If intLoop = 3 Then
                                SelectedBackred = Val(strReadString1)
                            End If
                            If intLoop = 4 Then
                                SelectedBackgreen = Val(strReadString1)
                            End If
                            If intLoop = 5 Then
                                SelectedBackblue = Val(strReadString1)
                            End If
                        Next
                        selectedbackcolor = Color.FromArgb(SelectedBackred, SelectedBackgreen, SelectedBackblue)
                        Selectedcolor = Color.FromArgb(SelectedForeground, SelectedForegreen, SelectedForeblue)
                        ' The selection colours use the same six-number layout, applied to the
                        ' sheet's selected cells rather than to a row style.
                        .SelectionBackColor = selectedbackcolor
                        .SelectionForeColor = Selectedcolor

                        ' Only the exact value "Y" sets the flag; any other value, including
                        ' empty, clears it. The blank-line flag below follows the same rule.
                        If MWDefaultElementObject.IS_DEFAULT = "Y" Then
                            objchildform1.DefFlag = True
                        Else
                            objchildform1.DefFlag = False
                        End If

                        If MWDefaultElementObject.BLANK_LINE_PRODUCT = "Y" Then
                            objchildform1.BlankLineFlag = True
                        Else
                            objchildform1.BlankLineFlag = False
                        End If
                        ' FONT holds a font name, a style word and a size, so "X,Bold,10" gives a
                        ' 10-point bold font named X. The style check needs at least two parts and
                        ' the size read needs at least three, or an IndexOutOfRangeException is
                        ' thrown. A style word outside the six listed leaves fontStylee at 0,
                        ' which is FontStyle.Regular.
                        arr5 = MWDefaultElementObject.FONT.Split(",")

                        If arr5(1) = "Regular" Then
                            fontStylee = FontStyle.Regular
                        ElseIf arr5(1) = "Bold" Then
                            fontStylee = FontStyle.Bold
                        ElseIf arr5(1) = "Italic" Then
                            fontStylee = FontStyle.Italic
                        ElseIf arr5(1) = "BoldItalic" Then
                            ' Bold (1) plus Italic (2) gives 3, the same result as combining the
                            ' two flags with Or.
                            fontStylee = FontStyle.Bold + FontStyle.Italic
                        ElseIf arr5(1) = "Underline" Then
                            fontStylee = FontStyle.Underline
                        ElseIf arr5(1) = "Strikeout" Then
                            fontStylee = FontStyle.Strikeout
                        End If

                        ' The size is Val of the third part. The Font constructor throws
                        ' ArgumentException for a size of 0 or less, which is what Val returns for
                        ' non-numeric text.
                        .DefaultStyle.Font = New System.Drawing.Font(arr5(0).ToString, Val(arr5(2)), fontStylee, GraphicsUnit.Point)

                        ' Only the exact value "-1" sets TouchLineActFlag; otherwise the flag
                        ' keeps whatever value the new form starts with.
                        If MWDefaultElementObject.SEL_SERIES = "-1" Then
                            objchildform1.TouchLineActFlag = True
                        End If
                    End With

                    ' Places the form as a child of this window, following the same steps as the
                    ' spot price handler.
                    objchildform1.MdiParent = Me
                    Me.PictureBox1.SendToBack()
                    objchildform1.BringToFront()
                    objchildform1.Dock = DockStyle.None
                    objchildform1.WindowState = FormWindowState.Normal
                    objchildform1.Location = New System.Drawing.Point(0, 0)
                    ' The title begins with "Market Watch", the 12-character prefix that the
                    ' close-all handler looks for.
                    objchildform1.Text = "Market Watch [ " + mwName + " ]"
                    objchildform1.StartPosition = FormStartPosition.CenterScreen

                    ' Records the applied name, layout, colours and font in Init's mw fields. The
                    ' font is built a second time rather than taken from the grid, so Init holds a
                    ' Font object of its own.
                    Init.mwSource = mwName
                    Init.mwFrozenColumnCount = MWDefaultElementObject.FROZENCOLS
                    Init.mwZoomFactor = MWDefaultElementObject.ZOOMLEVEL
                    Init.mwHeaderRowBG = Init.HeaderRowBG
                    Init.mwHeaderRowFG = Init.HeaderRowFG

                    Init.mwNormalOddFG = NormalOddcolor
                    Init.mwNormalOddBG = NormalOddbackcolor
                    Init.mwNormalEvenFG = normalEvencolor
                    Init.mwNormalEvenBG = NormalevenBackcolor
                    Init.mwSelectedRBG = selectedbackcolor
                    Init.mwSelectedRFG = Selectedcolor
                    Init.mwDefaultFont = New System.Drawing.Font(arr5(0).ToString, Val(arr5(2)), fontStylee, GraphicsUnit.Point)

                    ' Show comes last, after all styling and the Init updates are done.
                    objchildform1.Show()
                End If

            Next intMWLoop
        End If

        Return True
    End Function

    ''' <summary>
    ''' Follows the same steps as ReadNMCEDefault, but takes the single entry returned by
    ''' ClsMWSettings.GetDefElement instead of searching by name, and shows the form without any
    ''' match test. If that call returns Nothing, the first member read throws a
    ''' NullReferenceException. Returns True whenever it completes.
    ''' </summary>
    Public Function ReadIsDefaultTrue() As Boolean
        Dim MWDefaultElementObject As Utility.MWClass
        Dim ClsMWSettings As New Utility.MarketWatchSettings
        Dim ObjfrmWMG As New frmWMConfig
        Dim objchildform1 As New frmMarketwatch
        objchildform1.Tag = "MW"
        Dim Headrowforeground, Headrowforegreen, Headrowforeblue, Headrowbackred, Headrowbackgreen, Headrowbackblue As Byte
        Dim normalOddforeground, normalOddforegreen, normalOddforeblue, normalOddbackred, normalOddbackgreen, normalOddbackblue As Byte
        Dim normalevenforeground, normalevenforegreen, normalevenforeblue, normalevenbackred, normalevenbackgreen, normalevenbackblue As Byte
        Dim SelectedForeground, SelectedForegreen, SelectedForeblue, SelectedBackred, SelectedBackgreen, SelectedBackblue As Byte
        Dim NormalOddcolor, Headrowcolor, normalEvencolor, NormalOddbackcolor, Headrowbackcolor, NormalevenBackcolor, Selectedcolor, selectedbackcolor As Color
        Dim intLoop As Integer
        Dim strRowColor As String
        Dim strReadString As String = ""
        Dim strReadString1 As String = ""
        Dim strReadString2 As String
        Dim arr1(), arr2(), arr3(), arr4(), arr5() As String
        Dim fontStylee As Integer
        Dim MWSourceName As String
        Dim MWName As String

        Utility.MakeMWColArr()
        MWDefaultElementObject = ClsMWSettings.GetDefElement()

        With objchildform1.MainGrid.Sheets(0)
            objchildform1.MarketModiFlag = True
            ' The name is kept here so it can later be used in the window title and stored in
            ' Init.mwSource.
            MWName = MWDefaultElementObject.Name
            objchildform1.MarketWatchName = MWDefaultElementObject.Name

            .FrozenColumnCount = MWDefaultElementObject.FROZENCOLS
            .ZoomFactor = MWDefaultElementObject.ZOOMLEVEL

            ' Same six-number colour layout and parsing as in ReadNMCEDefault: missing parts
            ' become 0 and out-of-range values overflow the Byte conversion.
            strReadString1 = MWDefaultElementObject.HEAD_ROW_FG_BG.ToString
            arr1 = MWDefaultElementObject.HEAD_ROW_FG_BG.Split(",")
            For intLoop = 0 To UBound(arr1)
                strReadString1 = arr1(intLoop)
                If intLoop = 0 Then
                    Headrowforeground = Val(strReadString1)
                End If
                If intLoop = 1 Then
                    Headrowforegreen = Val(strReadString1)
                End If
                If intLoop = 2 Then
                    Headrowforeblue = Val(strReadString1)
                End If
                If intLoop = 3 Then
                    Headrowbackred = Val(strReadString1)
                End If
                If intLoop = 4 Then
                    Headrowbackgreen = Val(strReadString1)
                End If
                If intLoop = 5 Then
                    Headrowbackblue = Val(strReadString1)
                End If
            Next
            Init.HeaderRowBG = Color.FromArgb(Headrowbackred, Headrowbackgreen, Headrowbackblue)
            Init.HeaderRowFG = Color.FromArgb(Headrowforeground, Headrowforegreen, Headrowforeblue)
            .ColumnHeader.DefaultStyle.BackColor = Init.HeaderRowBG
            .ColumnHeader.DefaultStyle.ForeColor = Init.HeaderRowFG

            strReadString1 = MWDefaultElementObject.NOR_ROW_FG_BG_ODD.ToString
            arr2 = MWDefaultElementObject.NOR_ROW_FG_BG_ODD.Split(",")
            For intLoop = 0 To UBound(arr2)
                strReadString1 = arr2(intLoop)
                If intLoop = 0 Then
                    normalOddforeground = Val(strReadString1)
                End If
                If intLoop = 1 Then
                    normalOddforegreen = Val(strReadString1)
                End If
                If intLoop = 2 Then
                    normalOddforeblue = Val(strReadString1)
                End If
                If intLoop = 3 Then
                    normalOddbackred = Val(strReadString1)
                End If
                If intLoop = 4 Then
                    normalOddbackgreen = Val(strReadString1)
                End If
                If intLoop = 5 Then
                    normalOddbackblue = Val(strReadString1)
                End If
            Next
            NormalOddcolor = Color.FromArgb(normalOddforeground, normalOddforegreen, normalOddforeblue)
            NormalOddbackcolor = Color.FromArgb(normalOddbackred, normalOddbackgreen, normalOddbackblue)

            .AlternatingRows(0).ForeColor = NormalOddcolor
            .AlternatingRows(0).BackColor = NormalOddbackcolor

            strReadString1 = MWDefaultElementObject.NOR_ROW_FG_BG_EVEN.ToString
            arr3 = MWDefaultElementObject.NOR_ROW_FG_BG_EVEN.Split(",")
            For intLoop = 0 To UBound(arr3)
                strReadString1 = arr3(intLoop)
                If intLoop = 0 Then
                    normalevenforeground = Val(strReadString1)
                End If
                If intLoop = 1 Then
                    normalevenforegreen = Val(strReadString1)
                End If
                If intLoop = 2 Then
                    normalevenforeblue = Val(strReadString1)
                End If
                If intLoop = 3 Then
                    normalevenbackred = Val(strReadString1)
                End If
                If intLoop = 4 Then
                    normalevenbackgreen = Val(strReadString1)
                End If
                If intLoop = 5 Then
                    normalevenbackblue = Val(strReadString1)
                End If
            Next
            normalEvencolor = Color.FromArgb(normalevenforeground, normalevenforegreen, normalevenforeblue)
            NormalevenBackcolor = Color.FromArgb(normalevenbackred, normalevenbackgreen, normalevenbackblue)
            .AlternatingRows(1).ForeColor = normalEvencolor
            .AlternatingRows(1).BackColor = NormalevenBackcolor

            strReadString1 = MWDefaultElementObject.SEL_ROW_FG_BG.ToString
            arr4 = MWDefaultElementObject.SEL_ROW_FG_BG.Split(",")
            For intLoop = 0 To UBound(arr4)
                strReadString1 = arr4(intLoop)
                If intLoop = 0 Then
                    SelectedForeground = Val(strReadString1)
                End If
                If intLoop = 1 Then
                    SelectedForegreen = Val(strReadString1)
                End If
                If intLoop = 2 Then
                    SelectedForeblue = Val(strReadString1)
                End If
                If intLoop = 3 Then
                    SelectedBackred = Val(strReadString1)
                End If
                If intLoop = 4 Then
                    SelectedBackgreen = Val(strReadString1)
                End If
                If intLoop = 5 Then
                    SelectedBackblue = Val(strReadString1)
                End If
            Next
            selectedbackcolor = Color.FromArgb(SelectedBackred, SelectedBackgreen, SelectedBackblue)
            Selectedcolor = Color.FromArgb(SelectedForeground, SelectedForegreen, SelectedForeblue)
            .SelectionBackColor = selectedbackcolor
            .SelectionForeColor = Selectedcolor

            If MWDefaultElementObject.IS_DEFAULT = "Y" Then
                objchildform1.DefFlag = True
            Else
                objchildform1.DefFlag = False
            End If


            If MWDefaultElementObject.BLANK_LINE_PRODUCT = "Y" Then
                objchildform1.BlankLineFlag = True
            Else
                objchildform1.BlankLineFlag = False
            End If
            ' As in the other loader, the style word is read from index 1, so FONT needs at least
            ' two comma-separated parts.
            arr5 = MWDefaultElementObject.FONT.Split(",")

            If arr5(1) = "Regular" Then
                fontStylee = FontStyle.Regular
            ElseIf arr5(1) = "Bold" Then
                fontStylee = FontStyle.Bold
            ElseIf arr5(1) = "Italic" Then
                fontStylee = FontStyle.Italic
            ElseIf arr5(1) = "BoldItalic" Then
                fontStylee = FontStyle.Bold + FontStyle.Italic
            ElseIf arr5(1) = "Underline" Then
                fontStylee = FontStyle.Underline
            ElseIf arr5(1) = "Strikeout" Then
                fontStylee = FontStyle.Strikeout
            End If

            ' Unlike ReadNMCEDefault, the size comes from the last part, so "X,Bold,10" and
            ' "X,Bold,y,10" both give size 10. With exactly two parts, the style word itself is
            ' read as the size; Val gives 0 and the Font constructor throws.
            .DefaultStyle.Font = New System.Drawing.Font(arr5(0).ToString, Val(arr5(arr5.Length - 1)), fontStylee, GraphicsUnit.Point)

            If MWDefaultElementObject.SEL_SERIES = "-1" Then
                objchildform1.TouchLineActFlag = True
            End If
        End With

        objchildform1.MdiParent = Me
        Me.PictureBox1.SendToBack()
        objchildform1.BringToFront()
        objchildform1.Dock = DockStyle.None
        objchildform1.WindowState = FormWindowState.Normal
        objchildform1.Location = New System.Drawing.Point(0, 0)
        ' The title prefix "Market Watch" together with the "MW" tag lets the close-all handler
        ' find this form too.
        objchildform1.Text = "Market Watch [ " + MWName + " ]"

        ' Mirrors the applied settings into Init's mw fields, the same set that ReadNMCEDefault
        ' writes.
        Init.mwSource = MWName
        Init.mwFrozenColumnCount = MWDefaultElementObject.FROZENCOLS
        Init.mwZoomFactor = MWDefaultElementObject.ZOOMLEVEL
        Init.mwHeaderRowBG = Init.HeaderRowBG
        Init.mwHeaderRowFG = Init.HeaderRowFG

        Init.mwNormalOddBG = NormalOddbackcolor
        Init.mwNormalOddFG = NormalOddcolor
        Init.mwNormalEvenFG = normalEvencolor
        Init.mwNormalEvenBG = NormalevenBackcolor
        Init.mwSelectedRBG = selectedbackcolor
        Init.mwSelectedRFG = Selectedcolor
        Init.mwDefaultFont = New System.Drawing.Font(arr5(0).ToString, Val(arr5(arr5.Length - 1)), fontStylee, GraphicsUnit.Point)

        objchildform1.StartPosition = FormStartPosition.CenterScreen
        objchildform1.Show()

        Return True
    End Function

    ''' <summary>
    ''' Closes every MDI child whose title starts with "Market Watch" and whose Tag is "MW", which
    ''' covers forms opened by either loader. It then unchecks drop-down items 0 to Count - 5.
    ''' </summary>
    Private Sub CloseAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CloseAllToolStripMenuItem.Click
        Dim formName As String
        Dim Name As String = "Market Watch"
        Dim Tag As String = "MW"
        Dim intTotItems As Int32
        Dim intLoop As Int32
        Dim mnuItem As ToolStripMenuItem

        intTotItems = ToolStripDropDownButton1.DropDownItems.Count

        For Each activeform As Form In Me.MdiChildren
            ' Left takes the first 12 characters, exactly the length of "Market Watch"; a shorter
            ' title comes back whole and cannot match.
            formName = Microsoft.VisualBasic.Strings.Left(activeform.Text, 12)

            ' And evaluates both comparisons. A child whose Tag is not "MW" stays open even if its
            ' title matches.
            If formName = Name And activeform.Tag = Tag Then
                activeform.Close()
            End If
        Next

        ' Uses the same range as MenuCheck, so the last four items keep their checked state, and
        ' with fewer than five items the loop does not run. Every item in the range must be a
        ' ToolStripMenuItem, because assigning a separator to mnuItem raises an
        ' InvalidCastException.
        For intLoop = 0 To intTotItems - 5
            mnuItem = ToolStripDropDownButton1.DropDownItems.Item(intLoop)
            If mnuItem.Checked = True Then
                mnuItem.Checked = False
            End If
        Next intLoop

    End Sub
End Class
