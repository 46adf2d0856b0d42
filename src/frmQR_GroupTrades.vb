''' <summary>
''' Group Trades: the trades of the traders in the logged-on trader's group, asked with 3061; the
''' reply 3561 has the rows of Member's Trades (3554).
''' </summary>
Public Class frmQR_GroupTrades

    Protected Overrides Sub DefineColumns()
        MyBase.DefineColumns()
        PacketRequestId = 3061
        PacketReplyId = 3561
    End Sub

End Class
