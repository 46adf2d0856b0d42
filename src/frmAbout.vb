''' <summary>The product as the main window names it, and the terminal's version (Init.VersionId).</summary>
Public Class frmAbout

    Private Sub frmAbout_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        lblProduct.Text = Start.Text
        lblVersion.Text = "Version " & VersionId & BetaStr
    End Sub

End Class
