''' <summary>
''' Single Query for All Flat Files: the log-on download again, on demand. It is frmDownload
''' itself (its Shown handler downloads every flat file and refills the arrays, Continue closes);
''' once closed, the open books are read again from the new files.
''' </summary>
Public Class frmSQFF

    Private Sub frmSQFF_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Start.ReReadPendOrdFile()
        Start.ReReadRetPendOrdFile()
        Start.ReReadTradeFile()
    End Sub

End Class
