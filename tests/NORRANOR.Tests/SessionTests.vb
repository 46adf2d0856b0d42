' Log on, download and log off, through the program's own windows against the exchange stand-in.
<Collection("Program")>
Public Class SessionTests

    <Fact>
    Public Sub StartOpensTheLocalDatabaseAndTheSavedWatches()
        ' The fixture has already shown this window, and its loading opened Init.Cn.
        Dim Main As Start = ProgramFixture.MainForm
        Assert.Equal(ConnectionState.Open, Init.Cn.State)
        Assert.True(IO.File.Exists(IO.Path.Combine(ProgramDir, "Data.SELDAREX")))
        ' A saved watch named "IIBX Default" must be among the drop-down's items.
        Assert.Contains(Main.ToolStripDropDownButton1.DropDownItems.Cast(Of ToolStripItem), Function(I) I.Text = "IIBX Default")
        Assert.False(Main.LogOffToolStripMenuItem.Enabled)
    End Sub

    <Fact>
    Public Sub WrongPasswordLeavesTheProgramLoggedOff()
        ProgramFixture.EnsureLoggedOff()
        ' LogOn returns False unless the program is both logged on and downloaded, so a refused
        ' password fails here.
        Assert.False(ProgramFixture.LogOn("T0001", "wrong"))
        Assert.NotEqual(Init.eLogOnStatus.LOGGED_ON, Init.LogOnStatus)
        Assert.False(ProgramFixture.MainForm.LogOffToolStripMenuItem.Enabled)
        ' A refused log-on leaves the log-on window open, so it is closed here.
        Global.NORRANOR.My.MyProject.Forms.frmLogon.Close()
    End Sub

    <Fact>
    Public Sub LogOnDownloadsTheSessionAndLogOffTearsItDown()
        ProgramFixture.EnsureLoggedOff()
        Assert.True(ProgramFixture.LogOn("T0001", "pass1"))
        Assert.Equal("T0001", Init.TraderCd)
        Assert.True(Init.SeriesArr.Length > 1)
        Assert.True(Init.ProdArr.Length > 1)
        ' FindSeriesId maps a series id to its index in MWArr. The entry there must hold the same
        ' series as SeriesArr(1).
        Assert.Equal(Init.SeriesArr(1).SeriesId, Init.MWArr(Utility.FindSeriesId(Init.SeriesArr(1).SeriesId)).SeriesId)
        Assert.True(ProgramFixture.MainForm.LogOffToolStripMenuItem.Enabled)

        ProgramFixture.EnsureLoggedOff()
        Assert.NotEqual(Init.eLogOnStatus.LOGGED_ON, Init.LogOnStatus)
        ' Logging off also clears DownloadFlag, so the next LogOn must download again.
        Assert.False(Init.DownloadFlag)
        Assert.False(ProgramFixture.MainForm.LogOffToolStripMenuItem.Enabled)
    End Sub

    Private Shared Function ChangePassword(ByVal OldPW As String, ByVal NewPW As String) As String
        Dim PW As frmChangePW = Global.NORRANOR.My.MyProject.Forms.frmChangePW
        PW.MenuFlag = True
        PW.Show()
        PW.txtOldPW.Text = OldPW
        PW.txtNewPW.Text = NewPW
        PW.txtConfirmPW.Text = NewPW
        PW.btnOK.PerformClick()
        ' The reply is read before Close, while the window still holds it.
        ChangePassword = PW.lblReplyText.Text
        PW.Close()
    End Function

    <Fact>
    Public Sub ChangedPasswordIsTheOneThatUnlocksTheWorkstation()
        ProgramFixture.EnsureLoggedOn()
        ' A wrong old password must not change the password, so "pass1" still works for the next
        ' call.
        Assert.NotEqual("Password changed", ChangePassword("wrong", "pass9"))
        Assert.Equal("Password changed", ChangePassword("pass1", "pass9"))
        Try
            Dim Lock As frmLockWS = Global.NORRANOR.My.MyProject.Forms.frmLockWS
            Lock.Show()
            Lock.txtPassword.Text = "pass1"
            Lock.btnUnlock.PerformClick()
            Assert.Equal("Invalid Password !", Lock.lblReplyText.Text)
            Lock.Close()
            ' Closing the lock window with a wrong password does not hide it, so the workstation
            ' stays locked.
            Assert.True(Lock.Visible)
            Lock.txtPassword.Text = "pass9"
            Lock.btnUnlock.PerformClick()
            Assert.False(Lock.Visible)
        Finally
            ' The password goes back to "pass1", which EnsureLoggedOn uses for the other tests.
            ChangePassword("pass9", "pass1")
        End Try
    End Sub

End Class
