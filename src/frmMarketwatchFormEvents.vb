' Handles this market watch window's form events. Each activation after the first pushes the
' window's column array into shared state, and closing calls the Start form's MenuCheck for the
' menu item matching the window's title, then stops the broadcast fetch timer and unregisters the
' route object.
Imports System.Drawing.Color
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win
Imports FarPoint.Win.Spread.CellType
Imports System.Threading
Imports System
Imports Renci.SshNet
Imports System.Linq
Partial Public Class frmMarketwatch
    Inherits System.Windows.Forms.Form


#Region "Events"
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub frmMarketwatch_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        ' The first activation only sets the flag, so the copy runs only on later activations.
        If ActiveFlag = False Then
            ActiveFlag = True
        Else
            MyMWColArr.CopyTo(Init.MWColArr, 0)
        End If
    End Sub

    Private Sub frmMarketwatch_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim MatchingMenuItem As ToolStripMenuItem, I As Integer
        Dim MWTitle As String = Me.Text
        ' Drops the first 14 title characters, then the last 2, to get the text compared against
        ' menu items.
        If Len(MWTitle) > 14 Then
            MWTitle = Trim(Microsoft.VisualBasic.Right(MWTitle, Len(MWTitle) - 14))

            Dim ActualTitle As String = Trim(Microsoft.VisualBasic.Left(MWTitle, Len(MWTitle) - 2))

            ' Count - 5 leaves the last four dropdown items out of the search.
            For I = 0 To Start.ToolStripDropDownButton1.DropDownItems.Count - 5
                MatchingMenuItem = Start.ToolStripDropDownButton1.DropDownItems.Item(I)
                If MatchingMenuItem.Text = Trim(ActualTitle) Then
                    CallByName(Start, "MenuCheck", CallType.Method, MatchingMenuItem, ActualTitle)
                End If

            Next
        End If

        ' Stops the timer first, then removes the route object from the shared message bridge.
        BCastFetchTimer.Enabled = False

        Init.NIML_MsgBridge.BCastRouteRegister.Remove(BCastRouteObj)
    End Sub


#End Region


End Class
