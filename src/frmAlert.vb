''' <summary>
''' Alert settings. The general options go to AlertMainSet.xml (order submit key, order confirmation,
''' square-off on fail-over; its other fields are kept). The alert rules go to AlertGridSet.xml, one
''' record per product with a rule on, as Utility.CheckAlertSetting reads them: ProductName is the
''' product code, a check field "Y" turns a rule on, DefAlertTicker "Y" makes it audible, prices and
''' turnover are in rupees. Saving applies both at once.
''' </summary>
Public Class frmAlert

    Private Sub frmAlert_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Exit Sub
        Dim AltMain As New Utility.AlertMainSettingsClass
        Dim AltGrid As New Utility.AlertSettingsGrid
        Dim Alt As New Utility.AlertMainClass

        lblReplyText.Text = ""
        AltMain.ReadSettings()
        If AltMain.AltDet.Count > 0 Then Alt = AltMain.AltDet(0)
        cmbOrdSubmitKey.SelectedItem = OrdSubmitKey.ToString
        chkConfirmation.Checked = (Alt.Confirmation = "Y")
        chkFailover.Checked = (Alt.FailoverAction.Split(","c)(0) = "Y")

        AltGrid.ReadSettings()
        dgvAlert.Rows.Clear()
        If ProdArr Is Nothing Then Exit Sub
        For i As Integer = 1 To UBound(ProdArr)
            Dim Rule As New Utility.AlertGrid_Settings
            For Each tmpRule As Utility.AlertGrid_Settings In AltGrid.DefDet
                If tmpRule.ProductName = ProdArr(i).ProdCode Then Rule = tmpRule
            Next
            dgvAlert.Rows.Add(ProdArr(i).ProdCode, Rule.DefAlertTicker = "Y", Rule.ChkLTPL = "Y", Rule.LTPL, Rule.ChkLTPM = "Y", Rule.LTPM, _
                Rule.ChkQtyM = "Y", Rule.QtyM, Rule.ChkValM = "Y", Rule.ValM, Rule.ChkPriceM = "Y", Rule.PriceM)
        Next
    End Sub

    Private Function YN(ByVal Flag As Object) As String
        Return IIf(CBool(Flag), "Y", "N")
    End Function

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Dim AltMain As New Utility.AlertMainSettingsClass
        Dim AltGrid As New Utility.AlertSettingsGrid
        Dim Alt As New Utility.AlertMainClass
        Dim Fld() As String

        dgvAlert.EndEdit()
        ' A rule that is on needs its number: each check column is followed by its value column.
        For Each Row As DataGridViewRow In dgvAlert.Rows
            For c As Integer = 2 To 10 Step 2
                If CBool(Row.Cells(c).Value) AndAlso Not IsNumeric(Row.Cells(c + 1).Value) Then
                    lblReplyText.ForeColor = Color.Red
                    lblReplyText.Text = "Enter a number for " & dgvAlert.Columns(c).HeaderText & " of " & Row.Cells(0).Value & " !"
                    dgvAlert.CurrentCell = Row.Cells(c + 1)
                    Exit Sub
                End If
            Next
        Next

        AltSetFlag = "N"
        For Each Row As DataGridViewRow In dgvAlert.Rows
            Dim Rule As New Utility.AlertGrid_Settings
            Rule.ProductName = Row.Cells(0).Value
            Rule.DefAlertTicker = YN(Row.Cells(1).Value)
            Rule.ChkLTPL = YN(Row.Cells(2).Value) : Rule.LTPL = Trim(Row.Cells(3).Value & "")
            Rule.ChkLTPM = YN(Row.Cells(4).Value) : Rule.LTPM = Trim(Row.Cells(5).Value & "")
            Rule.ChkQtyM = YN(Row.Cells(6).Value) : Rule.QtyM = Trim(Row.Cells(7).Value & "")
            Rule.ChkValM = YN(Row.Cells(8).Value) : Rule.ValM = Trim(Row.Cells(9).Value & "")
            Rule.ChkPriceM = YN(Row.Cells(10).Value) : Rule.PriceM = Trim(Row.Cells(11).Value & "")
            If (Rule.ChkLTPL & Rule.ChkLTPM & Rule.ChkQtyM & Rule.ChkValM & Rule.ChkPriceM).Contains("Y") Then
                AltGrid.DefDet.Add(Rule)
                AltSetFlag = "Y"
            End If
        Next
        AltGrid.WriteSettings()
        Utility.ReadAlertSetToArr()

        AltMain.ReadSettings()
        If AltMain.AltDet.Count > 0 Then Alt = AltMain.AltDet(0)
        Alt.OrderSubmitKey = cmbOrdSubmitKey.Text
        Alt.Confirmation = YN(chkConfirmation.Checked)
        Fld = Alt.FailoverAction.Split(","c)
        Fld(0) = YN(chkFailover.Checked)
        Alt.FailoverAction = String.Join(",", Fld)
        AltMain.SetElement(Alt)
        Start.SetAltSettingFlag()
        Utility.ReadOrdKeyFromAlertMainFile()
        gSquareOffFlag = chkFailover.Checked

        lblReplyText.ForeColor = Color.DarkGreen
        lblReplyText.Text = "Alert Settings Saved !"
    End Sub

End Class
