''' <summary>
''' Batch order entry: orders that frmOrder hands over with "Submit to Batch" wait here and are sent
''' to the exchange together.
''' </summary>
Public Class frmBatchEntry
    Private tmpTable As New DataTable
    Private BatchArr As New List(Of Byte())

    Private Sub frmBatchEntry_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Utility.setFormPosition(Me)
    End Sub

    Private Sub frmBatchEntry_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        getFormPosition(Me)
    End Sub

    Private Sub frmBatchEntry_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Adds an order request built by frmOrder (OrderStr describes it) to the batch.
    ''' </summary>
    Public Sub AddOrder(ByVal SendArr() As Byte, ByVal OrderStr As String)
        If tmpTable.Columns.Count = 0 Then tmpTable.Columns.Add("Order")
        BatchArr.Add(SendArr)
        tmpTable.Rows.Add(OrderStr)
        MainGrid.Sheets(0).DataSource = tmpTable
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        Dim Idx As Integer = MainGrid.ActiveSheet.ActiveRowIndex
        If Idx < 0 Or Idx >= BatchArr.Count Then Exit Sub
        BatchArr.RemoveAt(Idx)
        tmpTable.Rows.RemoveAt(Idx)
    End Sub

    ''' <summary>
    ''' Sends every order of the batch; those the exchange accepts go to the pending book and leave
    ''' the batch, refused ones stay.
    ''' </summary>
    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Dim ReplyArr() As Byte
        Dim i As Integer = 0
        btnSubmit.Enabled = False
        While i < BatchArr.Count
            Init.OrderInfoString = tmpTable.Rows(i)("Order")
            ReplyArr = frmOrder.SendOrder(BatchArr(i), GetNumber(BatchArr(i), 0, 4), Me, lblReplyImage, lblReplyText)
            If ReplyArr IsNot Nothing Then
                frmOrder.SavePendOrd(BatchArr(i), ReplyArr)
                BatchArr.RemoveAt(i)
                tmpTable.Rows.RemoveAt(i)
            Else
                i += 1
            End If
        End While
        btnSubmit.Enabled = True
    End Sub
End Class
