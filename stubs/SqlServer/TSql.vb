' Part of the SQL Server stand-in (see Server.vb): splits T-SQL batches into statements and
' rewrites what SQLite lacks.
Imports System.Text.RegularExpressions
Imports Stubs

Friend Module TSql
    Private ReadOnly Starters() As String = {"SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "DROP", "ALTER", "SET", "EXEC", "EXECUTE", "USE", "DECLARE"}

    ''' <summary>
    ''' Statements end at `;` or where the next one starts, on a new line or on the same one
    ''' (`...VALUES (1)INSERT INTO ...`).
    ''' </summary>
    Public Function Split(ByVal Sql As String) As List(Of String)
        Dim Result As New List(Of String), Current As New List(Of Token), Depth As Integer = 0
        For Each T As Token In SqlLexer.Tokens(Sql)
            If T.Kind = TokenKind.Symbol Then
                If T.Value = "(" Then Depth += 1
                If T.Value = ")" Then Depth -= 1
                If T.Value = ";" AndAlso Depth = 0 Then
                    Flush(Result, Current)
                    Continue For
                End If
            End If
            If Depth = 0 AndAlso T.IsWord(Starters) AndAlso StartsStatement(Current, T) Then Flush(Result, Current)
            Current.Add(T)
        Next
        Flush(Result, Current)
        Return Result
    End Function

    Private Function StartsStatement(ByVal Current As List(Of Token), ByVal T As Token) As Boolean
        Dim Words As List(Of Token) = Current.Where(Function(C) C.Kind = TokenKind.Word).ToList()
        If Words.Count = 0 Then Return False
        Dim First As Token = Words(0), Last As Token = Words(Words.Count - 1)
        If T.IsWord("SET") AndAlso First.IsWord("UPDATE") AndAlso Not Words.Any(Function(W) W.IsWord("SET")) Then Return False
        If T.IsWord("SELECT") AndAlso ((First.IsWord("INSERT") AndAlso Not Words.Any(Function(W) W.IsWord("VALUES"))) OrElse First.IsWord("CREATE") OrElse Last.IsWord("UNION", "ALL", "EXCEPT", "INTERSECT")) Then Return False
        If T.IsWord("DELETE", "UPDATE") AndAlso Last.IsWord("ON") Then Return False
        Return True
    End Function

    Private Sub Flush(ByVal Result As List(Of String), ByVal Current As List(Of Token))
        Dim Statement As String = SqlLexer.Join(Current).Trim()
        If Statement <> "" Then Result.Add(Statement)
        Current.Clear()
    End Sub

    ''' <summary>IDENTITY columns, scope_identity(), `+` joining strings and N'...' literals.</summary>
    Public Function Translate(ByVal Sql As String) As String
        Dim List As List(Of Token) = SqlLexer.Tokens(Sql)
        SqlLexer.PlusToConcat(List)
        For Each T As Token In List
            If T.IsWord("scope_identity") Then T.Value = "last_insert_rowid"
        Next
        ' Any int or bigint IDENTITY(seed, step) becomes an autoincrementing primary key even
        ' without PRIMARY KEY, and seed and step are dropped, so numbering follows SQLite rather
        ' than starting at the seed.
        Return Regex.Replace(SqlLexer.Join(List), "\b(big)?int\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)(\s+NOT\s+NULL)?(\s+PRIMARY\s+KEY)?", "INTEGER PRIMARY KEY AUTOINCREMENT", RegexOptions.IgnoreCase)
    End Function
End Module
