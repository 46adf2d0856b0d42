''' <summary>
''' Asks for the central trading server's address when the name lookup or the connection failed.
''' CTSIPAddress comes in prefilled and goes back with what was entered (unchanged on Cancel).
''' </summary>
Public Class frmCTSConnIP

    Public CTSIPAddress As String

    Private Sub frmCTSConnIP_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible Then txtCTSIPAddress.Text = CTSIPAddress
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        CTSIPAddress = txtCTSIPAddress.Text.Trim
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
End Class
