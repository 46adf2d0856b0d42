Partial Module Utility
    ''' <summary>
    ''' Sets or clears the UnderProcessFlag of one spread order; while it is set MatchSpreadOrder
    ''' skips the order. Like UpdateOrderData it returns False when the update throws.
    ''' </summary>
    Function UpdateUnderProcessFlag(ByVal TranId As Long, ByVal Flag As Boolean) As Boolean
        Dim cmd As New OleDb.OleDbCommand("UPDATE SpreadOrders SET UnderProcessFlag=@Flag WHERE TranId=@TranId", Init.Cn)
        cmd.Parameters.Add(New OleDb.OleDbParameter("@Flag", OleDb.OleDbType.Boolean))
        cmd.Parameters("@Flag").Value = Flag
        cmd.Parameters.Add(New OleDb.OleDbParameter("@TranId", OleDb.OleDbType.Integer))
        cmd.Parameters("@TranId").Value = TranId
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
End Module
