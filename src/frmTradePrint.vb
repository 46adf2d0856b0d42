''' <summary>
''' Prints the slip of one trade when "Print Trades-Online" is on; Start.PrintTrade does the work.
''' </summary>
Public Class frmTradePrint
    Public ReplyArr() As Byte

    Public Sub PrintTrade()
        My.Forms.Start.PrintTrade(ReplyArr)
    End Sub
End Class
