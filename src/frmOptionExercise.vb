''' <summary>
''' Options Exercise: the option positions the trader's clients may exercise, asked with 3088 (the
''' reply 3588 has the rows of Assigned Options, 3589, with the open long quantity and the expiry).
''' Exercise sends 2040 for the selected row: @70 Int32 SeriesId, @74 Int32 quantity, @90 client
''' code (12), in the order layout; the reply 2540 carries the status at 59 and the text at 63.
''' </summary>
Public Class frmOptionExercise

    Protected Overrides Sub DefineColumns()
        MyBase.DefineColumns()
        PacketRequestId = 3088
        PacketReplyId = 3588
    End Sub

    Private Sub frmOptionExercise_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        btnExercise.ForeColor = clsCustColor.ActionButton_ForeColor
        btnExercise.BackColor = clsCustColor.ActionButton_BackColor
    End Sub

    Private Sub btnExercise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExercise.Click
        Dim Row As DataRowView
        Dim SendArr() As Byte
        If MainGrid.ActiveSheet.ActiveRowIndex < 0 Or MainGrid.ActiveSheet.ActiveRowIndex >= tmpTable.DefaultView.Count Then Exit Sub
        Row = tmpTable.DefaultView(MainGrid.ActiveSheet.ActiveRowIndex)
        If MsgBox("Exercise " & Row("Qty") & " of " & Row("SeriesCode") & " for " & Row("ClientCd") & " ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) <> MsgBoxResult.Yes Then Exit Sub
        SendArr = frmOrder.GetOrdSendArr(2040, Row("SeriesId"), Row("Qty"), 0, 0, Row("ClientCd"), "", 0, "S", "", "L", "")
        btnExercise.Enabled = False
        If frmOrder.SendOrder(SendArr, 2040, Me, lblReplyImage, lblReplyText) IsNot Nothing Then btnRefresh.PerformClick()
        btnExercise.Enabled = True
    End Sub

End Class
