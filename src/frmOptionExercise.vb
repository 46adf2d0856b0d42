''' <summary>
''' Options Exercise: the option positions the trader's clients may exercise, asked with 4001 (the
''' reply 4501 has the rows of Assigned Options, 4502, with the open long quantity and the expiry).
''' Exercise sends 4003 for the selected row: @70 Int32 SeriesId, @74 Int32 quantity, @90 client
''' code (12), in the order layout; the reply 4503 carries the status at 59 and the text at 63.
''' </summary>
Public Class frmOptionExercise

    Protected Overrides Sub DefineColumns()
        MyBase.DefineColumns()
        PacketRequestId = 4001
        PacketReplyId = 4501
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
        SendArr = frmOrder.GetOrdSendArr(4003, Row("SeriesId"), Row("Qty"), 0, 0, Row("ClientCd"), "", 0, "S", "", "L", "")
        btnExercise.Enabled = False
        ' Not through frmOrder.SendOrder: Start's reply queue knows no 300-byte request 4003.
        Me.Tag = New Button
        If Init.NIML_MsgBridge.DispatchMsg(SendArr, 4003, 4503, Me) <> SendArr.Length Then
            Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Error, "Transmission Error, Try Again !")
        Else
            Utility.UpdateFBStatus(lblReplyImage, lblReplyText, Init.eFBStatus.eFBStatus_Warning, "Exercise Request Sent, Waiting for Reply !")
            While Not Me.Tag.GetType.IsArray
                Application.DoEvents()
            End While
            If Utility.UpdateFBStatus(lblReplyImage, lblReplyText, CType(Me.Tag, Byte())) = Init.eFBStatus.eFBStatus_Success Then btnRefresh.PerformClick()
        End If
        btnExercise.Enabled = True
    End Sub

End Class
