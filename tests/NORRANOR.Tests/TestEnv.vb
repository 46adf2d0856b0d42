' Shared set-up for the tests: the program's own folder (where the build puts Template.SELDAREX and the
' settings files) and a fresh local database opened through Init.Cn, as Start_Load opens it.
Public Module TestEnv

    Public ReadOnly Property ProgramDir As String
        Get
            Return My.Application.Info.DirectoryPath
        End Get
    End Property

    Public Sub UseProgramCulture()
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
    End Sub

    Public Sub FreshDatabase()
        UseProgramCulture()
        Init.Cn.Close()
        Init.PathStr = ProgramDir
        IO.File.Delete(IO.Path.Combine(ProgramDir, "Data1.SELDAREX"))
        IO.File.Copy(IO.Path.Combine(ProgramDir, "Template.SELDAREX"), IO.Path.Combine(ProgramDir, "Data.SELDAREX"), True)
        Init.Cn.ConnectionString = String.Format(Init.ConnStr, ProgramDir & "\Data.SELDAREX")
        Init.Cn.Open()
    End Sub

    Public Function Exec(ByVal Sql As String, ByVal ParamArray Values() As Object) As Object
        Dim Cmd As New OleDb.OleDbCommand(Sql, Init.Cn)
        For I As Integer = 0 To Values.Length - 1
            Cmd.Parameters.AddWithValue("@p" & I, Values(I))
        Next
        If Sql.StartsWith("SELECT") Then Return Cmd.ExecuteScalar()
        Return Cmd.ExecuteNonQuery()
    End Function

End Module
