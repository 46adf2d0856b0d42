''' <summary>
''' Market Watch Query (Ctrl+U): finds contracts by contract or product code with their current
''' quote from MWArr, and shows the chosen ones in the market watch that was active when the query
''' opened (ActiveWinName).
''' </summary>
Public Class frmMarketWatchQuery

    ''' <summary>
    ''' Matched against the Text of open market watch windows in btnAdd_Click; if no window's Text
    ''' matches, nothing can be added.
    ''' </summary>
    Public ActiveWinName As String = ""

    Private Sub frmMarketWatchQuery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        For Each ColText As String In New String() {"Contract Code", "Product", "Buy Qty", "Buy Price", "Sell Price", "Sell Qty", "LTP", "Close", "Volume", "Contract Id"}
            ' The contract code column is 160 wide and the rest 75; only the two code columns are
            ' left aligned, the numbers right aligned.
            lvQuery.Columns.Add(ColText, IIf(ColText = "Contract Code", 160, 75), IIf(ColText = "Contract Code" Or ColText = "Product", HorizontalAlignment.Left, HorizontalAlignment.Right))
        Next
        lblActiveWin.Text = "Market Watch : " & ActiveWinName
        QueryContracts()
    End Sub

    Private Sub frmMarketWatchQuery_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Start.ALOStartTime = Now
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnQuery_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnQuery.Click
        QueryContracts()
    End Sub

    ''' <summary>Lists the contracts whose contract or product code holds the text typed.</summary>
    Private Sub QueryContracts()
        Dim i As Integer
        ' An empty search lists every contract.
        Dim FindStr As String = Trim(txtFind.Text)
        Dim Denom As Integer
        lvQuery.BeginUpdate()
        lvQuery.Items.Clear()
        If Init.SeriesArr IsNot Nothing Then
            ' Slot 0 of SeriesArr is skipped, and the same index reads MWArr for the quote.
            For i = 1 To Init.SeriesArr.GetLength(0) - 1
                With Init.SeriesArr(i)
                    ' CompareMethod.Text makes the search case-insensitive, so "gold" finds
                    ' "GOLD"; appending "" turns a Nothing code into an empty string before InStr.
                    If FindStr = "" Or InStr(.SeriesCode & "", FindStr, CompareMethod.Text) > 0 Or InStr(.ProdCode & "", FindStr, CompareMethod.Text) > 0 Then
                        ' A zero denominator is replaced by 1, so such prices show as raw integers
                        ' rather than failing.
                        Denom = IIf(.PriceDenom = 0, 1, .PriceDenom)
                        lvQuery.Items.Add(New ListViewItem(New String() {Trim(.SeriesCode), Trim(.ProdCode), _
                            Init.MWArr(i).BuyQty.ToString, Format(Init.MWArr(i).BuyPrice / Denom, "0.00"), _
                            Format(Init.MWArr(i).SellPrice / Denom, "0.00"), Init.MWArr(i).SellQty.ToString, _
                            Format(Init.MWArr(i).LastTradePrice / Denom, "0.00"), Format(Init.MWArr(i).ClosePrice / Denom, "0.00"), _
                            Init.MWArr(i).TotVol.ToString, .SeriesId.ToString}))
                    End If
                End With
            Next
        End If
        lvQuery.EndUpdate()
    End Sub

    ''' <summary>Shows the selected contracts in the market watch named by ActiveWinName.</summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim i As Integer
        For Each MDIChildForm As Form In Start.MdiChildren
            ' Both the form Name and its title must match, and only the first such window is used.
            If MDIChildForm.Name = "frmMarketwatch" And MDIChildForm.Text = ActiveWinName Then
                With CType(MDIChildForm, frmMarketwatch).MainGrid.Sheets(0)
                    For Each QueryItem As ListViewItem In lvQuery.SelectedItems
                        ' Rows are only unhidden: a contract with no row in that grid is silently
                        ' skipped, and no new row is added.
                        For i = 0 To .Rows.Count - 1
                            ' The comparison is on text, so the ContractId cell must read exactly
                            ' as the SeriesId string.
                            If .GetText(i, .Columns("ContractId").Index) = QueryItem.SubItems(9).Text Then
                                .Rows(i).Visible = True
                            End If
                        Next
                    Next
                End With
                MDIChildForm.BringToFront()
                Exit Sub
            End If
        Next
        ' Reached only when no open market watch has the title held in ActiveWinName.
        MsgBox("Open a Market Watch first, then open the query from it.", MsgBoxStyle.Exclamation)
    End Sub

End Class
