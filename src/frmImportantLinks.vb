''' <summary>
''' Opens a page over plain HTTP in the embedded browser when the form loads.
''' </summary>
Public Class frmImportantLinks
    Private Sub frmImportantLinks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        wbImportantLink.Navigate("http://" & Init.gURL)
    End Sub
End Class
