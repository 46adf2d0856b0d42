' The running program for the job tests: the exchange stand-in (stubs/ExchangeHost) in its own process and the
' program's main window, the default instance Start, as the application framework opens it.
Public Class ProgramFixture
    Implements IDisposable

    Private Shared Exchange As Process

    Public Sub New()
        UseProgramCulture()
        Dim Info As New ProcessStartInfo("mono", "ExchangeHost.exe") With {.WorkingDirectory = ProgramDir, .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True}
        Exchange = Process.Start(Info)
        AddHandler Exchange.OutputDataReceived, Sub(s, e) Return
        Exchange.BeginOutputReadLine()
        Threading.Thread.Sleep(1500)
        MainForm.Show()
        Pump(500)
    End Sub

    Public Shared ReadOnly Property MainForm As Start
        Get
            Return Global.NORRANOR.My.MyProject.Forms.Start
        End Get
    End Property

    ''' <summary>Runs the program's message loop until Done or the time runs out.</summary>
    Public Shared Function Pump(ByVal Milliseconds As Integer, Optional ByVal Done As Func(Of Boolean) = Nothing) As Boolean
        Dim Limit As Date = Now.AddMilliseconds(Milliseconds)
        Do While Now < Limit
            If Done IsNot Nothing AndAlso Done() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
        Return Done IsNot Nothing AndAlso Done()
    End Function

    ''' <summary>
    ''' Clicks Continue of the download window (shown modal by the log-on) as soon as it is enabled, as a user would.
    ''' </summary>
    Private Shared Sub ContinueDownloadWhenReady(ByVal sender As Object, ByVal e As EventArgs)
        For Each F As Form In Application.OpenForms
            If TypeOf F Is frmDownload AndAlso DirectCast(F, frmDownload).btnContinue.Enabled Then
                DirectCast(sender, Timer).Stop()
                DirectCast(F, frmDownload).btnContinue.PerformClick()
                Exit For
            End If
        Next
    End Sub

    ''' <summary>Logs on through the log-on window; True when the session and the download are done.</summary>
    Public Shared Function LogOn(ByVal Trader As String, ByVal Password As String) As Boolean
        Dim LogonForm As frmLogon = Global.NORRANOR.My.MyProject.Forms.frmLogon
        Dim Watcher As New Timer With {.Interval = 200}
        AddHandler Watcher.Tick, AddressOf ContinueDownloadWhenReady
        LogonForm.Show()
        LogonForm.txtMemberId.Text = "M0001"
        LogonForm.txtTraderId.Text = Trader
        LogonForm.txtPassword.Text = Password
        Watcher.Start()
        LogonForm.btnLogOn.PerformClick()
        Watcher.Stop()
        Pump(500)
        Return Init.LogOnStatus = Init.eLogOnStatus.LOGGED_ON AndAlso Init.DownloadFlag
    End Function

    ''' <summary>Has the exchange stand-in broadcast a new session, and waits until the program has taken it.</summary>
    Public Shared Sub SetSession(ByVal Session As Integer)
        Exchange.StandardInput.WriteLine("session " & Session)
        Assert.True(Pump(5000, Function() Init.CurrSess = Session))
    End Sub

    Public Shared Sub EnsureLoggedOff()
        If Init.LogOnStatus <> Init.eLogOnStatus.LOGGED_ON Then Exit Sub
        Dim LogOff As frmLogOff = Global.NORRANOR.My.MyProject.Forms.frmLogOff
        LogOff.Show()
        LogOff.btnYes.PerformClick()
        Pump(5000, Function() Init.LogOnStatus <> Init.eLogOnStatus.LOGGED_ON)
    End Sub

    Public Shared Sub EnsureLoggedOn()
        If Init.LogOnStatus = Init.eLogOnStatus.LOGGED_ON Then Exit Sub
        Assert.True(LogOn("T0001", "pass1"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Exchange.Kill()
    End Sub
End Class

<CollectionDefinition("Program")>
Public Class ProgramCollection
    Implements ICollectionFixture(Of ProgramFixture)
End Class
