''' <summary>
''' Set TitleStr and MsgStr before showing this dialog, because its Shown handler copies them into
''' the caption and label; OK closes it.
''' </summary>
Public Class MyMsgBox

    Public TitleStr, MsgStr As String

    Private Sub MyMsgBox_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.Text = TitleStr
        lblText.Text = MsgStr
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub
End Class
