' Stand-in for the OleDb provider (System.Data.OleDb with the Jet engine), which can't be had here:
' under Mono the System.Data.OleDb classes throw NotImplementedException, and Jet is a Windows part.
' It keeps only the members NORRANOR calls and runs the program's Access SQL on an SQLite file
' through Mono.Data.Sqlite, turning the few Jet forms that SQL uses into SQLite ones.
Namespace OleDb

    ''' <summary>The OleDbType members the program uses, with the values OLE DB gives them.</summary>
    Public Enum OleDbType
        [Integer] = 3
        [Date] = 7
        [Boolean] = 11
        [Decimal] = 14
        VarChar = 200
    End Enum

    Public Class OleDbConnection
        Public Property ConnectionString As String
        Friend Sqlite As Mono.Data.Sqlite.SqliteConnection

        Public ReadOnly Property State As System.Data.ConnectionState
            Get
                If Sqlite Is Nothing Then Return System.Data.ConnectionState.Closed
                Return Sqlite.State
            End Get
        End Property

        ''' <summary>
        ''' Opens the file named by Data Source. The Jet keys (Provider, passwords) mean nothing to
        ''' SQLite and are dropped; backslashes become slashes so the path needs no MONO_IOMAP.
        ''' </summary>
        Public Sub Open()
            Dim FileName As String = ""
            For Each Part As String In ConnectionString.Split(";"c)
                Dim KeyVal() As String = Part.Split(New Char() {"="c}, 2)
                If KeyVal.Length = 2 AndAlso KeyVal(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then FileName = KeyVal(1).Trim()
            Next
            Sqlite = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & FileName.Replace("\", "/"))
            Sqlite.Open()
        End Sub

        ''' <summary>Really lets go of the file (there is no pooling), so it can be renamed.</summary>
        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Dispose()
            Sqlite = Nothing
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property OleDbType As OleDbType
        Public Property Value As Object
        Private Typed As Boolean

        Public Sub New(name As String, dataType As OleDbType)
            ParameterName = name
            OleDbType = dataType
            Typed = True
        End Sub

        Friend Sub New(name As String, value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        ''' <summary>
        ''' The value converted as OLE DB converts it to the parameter's type. Dates go in as ISO
        ''' text to the second, as Jet keeps them, so they sort and compare as dates.
        ''' </summary>
        Friend Function ToSqlite() As Mono.Data.Sqlite.SqliteParameter
            Dim P As New Mono.Data.Sqlite.SqliteParameter()
            If Value Is Nothing OrElse TypeOf Value Is DBNull Then
                P.Value = DBNull.Value
            ElseIf Not Typed Then
                P.Value = Value
            Else
                Select Case OleDbType
                    Case OleDbType.Integer
                        P.DbType = System.Data.DbType.Int32
                        P.Value = Convert.ToInt32(Value)
                    Case OleDbType.Date
                        P.DbType = System.Data.DbType.String
                        P.Value = Convert.ToDateTime(Value).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
                    Case OleDbType.Boolean
                        P.DbType = System.Data.DbType.Boolean
                        P.Value = Convert.ToBoolean(Value)
                    Case OleDbType.Decimal
                        P.DbType = System.Data.DbType.Decimal
                        P.Value = Convert.ToDecimal(Value)
                    Case Else
                        P.DbType = System.Data.DbType.String
                        P.Value = Convert.ToString(Value, Globalization.CultureInfo.InvariantCulture)
                End Select
            End If
            Return P
        End Function
    End Class

    Public Class OleDbParameterCollection
        Friend ReadOnly List As New List(Of OleDbParameter)

        Public Function Add(value As OleDbParameter) As OleDbParameter
            List.Add(value)
            Return value
        End Function

        Public Function AddWithValue(parameterName As String, value As Object) As OleDbParameter
            Return Add(New OleDbParameter(parameterName, value))
        End Function

        Default Public ReadOnly Property Item(parameterName As String) As OleDbParameter
            Get
                Return List.Find(Function(P) String.Equals(P.ParameterName, parameterName, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Friend ReadOnly CommandText As String
        Friend ReadOnly Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Public Function ExecuteNonQuery() As Integer
            Using Cmd As Mono.Data.Sqlite.SqliteCommand = MakeCommand()
                Return Cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using Cmd As Mono.Data.Sqlite.SqliteCommand = MakeCommand()
                Return Cmd.ExecuteScalar()
            End Using
        End Function

        ''' <summary>
        ''' The SQLite command for the translated SQL. OLE DB binds parameters by position, so they
        ''' go in unnamed, in the order they were added.
        ''' </summary>
        Friend Function MakeCommand() As Mono.Data.Sqlite.SqliteCommand
            Dim Cmd As New Mono.Data.Sqlite.SqliteCommand(JetSql.Translate(CommandText), Connection.Sqlite)
            For Each P As OleDbParameter In Parameters.List
                Cmd.Parameters.Add(P.ToSqlite())
            Next
            Return Cmd
        End Function
    End Class

    Public Class OleDbDataAdapter
        Private ReadOnly SelectCommand As OleDbCommand

        Public Sub New(selectCommand As OleDbCommand)
            Me.SelectCommand = selectCommand
        End Sub

        ''' <summary>
        ''' Adds the rows (and any missing columns) to the table. As with OleDb, a closed connection
        ''' is opened for the fill and closed again afterwards.
        ''' </summary>
        Public Function Fill(dataTable As System.Data.DataTable) As Integer
            Dim WasClosed As Boolean = SelectCommand.Connection.State <> System.Data.ConnectionState.Open
            If WasClosed Then SelectCommand.Connection.Open()
            Try
                Using Cmd As Mono.Data.Sqlite.SqliteCommand = SelectCommand.MakeCommand(), DA As New Mono.Data.Sqlite.SqliteDataAdapter(Cmd)
                    Return DA.Fill(dataTable)
                End Using
            Finally
                If WasClosed Then SelectCommand.Connection.Close()
            End Try
        End Function
    End Class

    ''' <summary>Turns the Jet forms of the program's Access SQL into SQLite.</summary>
    Friend Module JetSql
        Private Const Literal As String = "'(?:[^']|'')*'"

        Friend Function Translate(Sql As String) As String
            ' DELETE * FROM is Jet's DELETE FROM.
            Sql = Text.RegularExpressions.Regex.Replace(Sql, "\bDELETE\s+\*\s+FROM\b", "DELETE FROM", Text.RegularExpressions.RegexOptions.IgnoreCase)
            ' #MM/dd/yyyy# is a date literal, month first; dates are kept as ISO text.
            Sql = Text.RegularExpressions.Regex.Replace(Sql, Literal & "|#(\d{1,2})/(\d{1,2})/(\d{4})#",
                Function(M) If(M.Value.StartsWith("'"), M.Value, String.Format("'{0}-{1:00}-{2:00}'", M.Groups(3).Value, CInt(M.Groups(1).Value), CInt(M.Groups(2).Value))))
            ' dateAdd('d', n, d) is d moved by n days.
            Dim At As Integer
            Dim Args As List(Of String)
            Dim Found As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(Sql, "\bdateAdd\s*\(", Text.RegularExpressions.RegexOptions.IgnoreCase)
            While Found.Success
                Args = SplitList(Sql, Found.Index + Found.Length, At)
                If Args(0).Trim() <> "'d'" Then Throw New NotSupportedException("dateAdd interval " & Args(0))
                Sql = Sql.Substring(0, Found.Index) & "datetime(" & Args(2).Trim() & ", (" & Args(1).Trim() & ") || ' days')" & Sql.Substring(At + 1)
                Found = Text.RegularExpressions.Regex.Match(Sql, "\bdateAdd\s*\(", Text.RegularExpressions.RegexOptions.IgnoreCase)
            End While
            ' Jet takes a bare name in a VALUES list for one more parameter (the table has no row to
            ' take it from), so it is bound by position like the others.
            Found = Text.RegularExpressions.Regex.Match(Sql, Literal & "|\bVALUES\s*\(", Text.RegularExpressions.RegexOptions.IgnoreCase)
            While Found.Success AndAlso Found.Value.StartsWith("'")
                Found = Found.NextMatch()
            End While
            If Found.Success Then
                Args = SplitList(Sql, Found.Index + Found.Length, At)
                For I As Integer = 0 To Args.Count - 1
                    If Text.RegularExpressions.Regex.IsMatch(Args(I), "^\s*[A-Za-z_]\w*\s*$") AndAlso Not Text.RegularExpressions.Regex.IsMatch(Args(I), "^\s*(TRUE|FALSE|NULL)\s*$", Text.RegularExpressions.RegexOptions.IgnoreCase) Then Args(I) = " ?"
                Next
                Sql = Sql.Substring(0, Found.Index + Found.Length) & String.Join(",", Args) & Sql.Substring(At)
            End If
            ' @names are positional placeholders under OLE DB.
            Return Text.RegularExpressions.Regex.Replace(Sql, Literal & "|@\w+", Function(M) If(M.Value.StartsWith("'"), M.Value, "?"))
        End Function

        ''' <summary>
        ''' The comma-separated items from Start up to the closing parenthesis at the same depth,
        ''' whose position is returned in CloseAt. Commas inside quotes or inner parentheses do not
        ''' split.
        ''' </summary>
        Private Function SplitList(Sql As String, Start As Integer, ByRef CloseAt As Integer) As List(Of String)
            Dim Items As New List(Of String)
            Dim Depth As Integer = 0
            Dim InQuote As Boolean = False
            Dim ItemStart As Integer = Start
            For CloseAt = Start To Sql.Length - 1
                Dim C As Char = Sql(CloseAt)
                If C = "'"c Then
                    InQuote = Not InQuote
                ElseIf InQuote Then
                ElseIf C = "("c Then
                    Depth += 1
                ElseIf C = ")"c AndAlso Depth > 0 Then
                    Depth -= 1
                ElseIf C = ")"c OrElse (C = ","c AndAlso Depth = 0) Then
                    Items.Add(Sql.Substring(ItemStart, CloseAt - ItemStart))
                    ItemStart = CloseAt + 1
                    If C = ")"c Then Exit For
                End If
            Next
            Return Items
        End Function
    End Module

End Namespace
