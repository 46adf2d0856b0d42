''' <summary>
''' The dated (13-08-16) Market Watch Query of the hidden "Market Watch Query OLD" item. It is the
''' same window; its Name stays "frmMarketWatchQuery", so either query closes the other.
''' </summary>
Public Class frmMarketWatchQuery_130816

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
