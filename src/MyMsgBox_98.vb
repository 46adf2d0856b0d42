''' <summary>
''' Dialog whose Yes button downloads update files and, on success, starts AppUpdater.exe and exits
''' the application; otherwise it asks the user to check the VPN connection. Any exception is shown
''' and appended, with time and stack trace, to a log file named by the day in the working
''' directory, then the dialog closes. The Continue button only closes it.
''' </summary>
Public Class MyMsgBox_98

    Public TitleStr, MsgStr As String

    Private Sub MyMsgBox_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnYes.Click
        Try
            If DownloadUpdateFilesSFTP() Then
                Process.Start("AppUpdater.exe")
                Application.Exit()
            Else
                MsgBox("Please check your VPN Connection.", MsgBoxStyle.Critical)

            End If
        Catch ex As Exception
            MsgBox("Error : " & ex.Message, MsgBoxStyle.Critical)
            Dim ErrorToBeLogged As String
            Dim LogFileName As String

            ErrorToBeLogged = "Date :" & DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss") & vbNewLine
            ErrorToBeLogged = ErrorToBeLogged & ex.Message.ToString() & vbNewLine
            ErrorToBeLogged = ErrorToBeLogged & ex.StackTrace.ToString() & vbNewLine & vbNewLine

            LogFileName = "SELDAREXErrLog_" & DateTime.Now.ToString("yyyyMMdd") & ".txt"

            My.Computer.FileSystem.WriteAllText(LogFileName, ErrorToBeLogged, True)
        End Try

        Me.Close()
    End Sub
    Private Sub btnExitSELDAREX_Click(sender As Object, e As EventArgs) Handles btnContinue.Click
        Me.Close()
    End Sub
End Class
