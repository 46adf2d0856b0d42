' Order entry and the books: an order goes to the exchange stand-in through the order window and comes back into
' the pending, trade or returned book.
<Collection("Program")>
Public Class OrderTests

    Private Shared ReadOnly Property Main As Start
        Get
            Return ProgramFixture.MainForm
        End Get
    End Property

    ''' <summary>
    ''' Opens the buy window for "B" and the sell window for any other side. It fills in contract
    ''' GOLD-JAN27, client, quantity and price, then sends a limit order. The window is the default
    ''' instance, and it is returned open so its reply can be read.
    ''' </summary>
    Friend Shared Function Place(ByVal Side As String, ByVal Client As String, ByVal Qty As String, ByVal Price As String) As frmOrder
        ProgramFixture.EnsureLoggedOn()
        If Side = "B" Then Main.PlaceBuyOrdersToolStripMenuItem.PerformClick() Else Main.PlaceSellOrdersToolStripMenuItem.PerformClick()
        ProgramFixture.Pump(300)
        Dim F As frmOrder = Global.NORRANOR.My.MyProject.Forms.frmOrder
        F.cmbContractCode.Text = "GOLD-JAN27"
        F.cmbClientCode.Text = Client
        F.ipOrdQty.Text = Qty
        F.ipOrdPrice.Text = Price
        F.btnLimit.PerformClick()
        Return F
    End Function

    ''' <summary>
    ''' Pumps for 300 ms, then counts the rows of the first control named MainGrid found anywhere in
    ''' the book. A book without one throws.
    ''' </summary>
    Private Shared Function Rows(ByVal Book As Form) As Integer
        ProgramFixture.Pump(300)
        Return CType(Book.Controls.Find("MainGrid", True)(0), FarPoint.Win.Spread.FpSpread).ActiveSheet.RowCount
    End Function

    <Fact>
    Public Sub EmptyQuantityIsRefusedWithoutSending()
        Dim PendFile As String = IO.Path.Combine(ProgramDir, Init.PendOrdFileName)
        ' The pending-order file is compared before and after, with a missing file read as empty.
        ' A refused order must leave it unchanged.
        Dim Before As String = If(IO.File.Exists(PendFile), IO.File.ReadAllText(PendFile), "")
        Dim F As frmOrder = Place("B", "OWN", "0", "62500")
        Assert.Equal("Invalid Quantity !", F.lblReplyText.Text)
        Assert.Equal(Before, If(IO.File.Exists(PendFile), IO.File.ReadAllText(PendFile), ""))
        F.Close()
    End Sub

    <Fact>
    Public Sub OrderRestsInThePendingBookChangeModifiesAndRemoveCancelsIt()
        Main.PendingOrderToolStripMenuItem.PerformClick()
        Dim Book As frmPendingOrders = Global.NORRANOR.My.MyProject.Forms.frmPendingOrders
        Dim Before As Integer = Rows(Book)
        Dim F As frmOrder = Place("B", "OWN", "3", "62000")
        Assert.Contains("accepted", F.lblReplyText.Text)
        Assert.Equal(Before + 1, Rows(Book))

        ' The new order is expected on the row just past the old count. The waits poll until the
        ' modified quantity 7 shows in any of that row's columns, and until the removal brings the
        ' count back.
        Book.MainGrid.ActiveSheet.ActiveRowIndex = Before
        Book.btnChange.PerformClick()
        Dim Modify As frmOrderMod = Global.NORRANOR.My.MyProject.Forms.frmOrderMod
        Modify.ipOrdQty.Text = "7"
        Modify.btnLimit.PerformClick()
        Dim Sheet = Book.MainGrid.ActiveSheet
        Assert.True(ProgramFixture.Pump(5000, Function() Enumerable.Range(0, Sheet.ColumnCount).Any(Function(c) Sheet.GetText(Before, c) = "7")))

        Book.MainGrid.ActiveSheet.ActiveRowIndex = Before
        Book.btnRemove.PerformClick()
        ProgramFixture.Pump(3000, Function() Book.MainGrid.ActiveSheet.RowCount = Before)
        Assert.Equal(Before, Rows(Book))
        F.Close()
        Book.Close()
    End Sub

    <Fact>
    Public Sub CrossingOrdersTradeIntoTheTradeBookAndTheWatch()
        Dim MW As frmMarketwatch = MarketWatchTests.OpenDefaultWatch()
        Main.TradeToolStripMenuItem.PerformClick()
        Dim Book As frmTradeBook = Global.NORRANOR.My.MyProject.Forms.frmTradeBook
        Dim Before As Integer = Rows(Book)
        ' A buy and a sell for different clients at one price cross. The trade book must then gain
        ' at least two rows, and the watch's first row must show 62500 as the last trade price.
        Place("B", "OWN", "2", "62500")
        Place("S", "C0001", "2", "62500").Close()

        Assert.True(ProgramFixture.Pump(8000, Function() Rows(Book) >= Before + 2))
        Dim Sheet = MW.MainGrid.Sheets(0)
        Assert.True(ProgramFixture.Pump(5000, Function() Val(Sheet.GetText(0, Sheet.Columns("LastTrdPrice").Index)) = 62500))
        Book.Close()
        MW.Close()
    End Sub

    <Fact>
    Public Sub SelfMatchIsReturnedWithItsReason()
        Main.RetToolStripMenuItem.PerformClick()
        Dim Book As frmReturnedOrders = Global.NORRANOR.My.MyProject.Forms.frmReturnedOrders
        Dim Before As Integer = Rows(Book)
        ' A buy and a sell, both for client OWN at one price, make a self match. The returned
        ' book's new row must carry that reason in its fifteenth column.
        Place("B", "OWN", "1", "62400")
        Place("S", "OWN", "1", "62400").Close()

        Assert.True(ProgramFixture.Pump(8000, Function() Rows(Book) > Before))
        Assert.Contains("Self Match", Book.MainGrid.ActiveSheet.GetText(Before, 14))
        Book.Close()
    End Sub

End Class
