' Part of the Jet OLE DB stand-in (see OleDb.vb): rewrites the Jet SQL that the import sends
' for SQLite: TRANSFORM ... PIVOT, Switch, Right, Year, & (Null joins as empty), + beside a
' string literal, / as floating division and "double-quoted" string literals.
Imports System.Text
Imports System.Text.RegularExpressions
Imports Stubs

Namespace Global.System.Data.OleDb

    Friend Module Jet
        Private ReadOnly Keywords() As String = {"SELECT", "FROM", "WHERE", "AND", "OR", "NOT", "AS", "ON", "GROUP", "BY", "ORDER", "HAVING", "IN", "LIKE", "IS", "BETWEEN", "CASE", "WHEN", "THEN", "ELSE", "END", "JOIN", "INNER"}
        Private ReadOnly Operators() As String = {",", ";", "=", "<", ">", "<=", ">=", "<>"}

        Public Function Translate(ByVal Sql As String) As String
            Dim Crosstab As Match = Regex.Match(Sql, "^\s*TRANSFORM\s+(\w+)\s*\((.*?)\)\s+AS\s+\S+\s+(SELECT\s.*?)\s(FROM\s.*?)\s+PIVOT\s+(.*?)\s+In\s*\((.*?)\)\s*;?\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Crosstab.Success Then
                ' A column per value of the In list, named after it, aggregating the rows of that value.
                Dim Columns As IEnumerable(Of String) = Crosstab.Groups(6).Value.Split(","c).Select(Function(V) ", " & Crosstab.Groups(1).Value & "(CASE WHEN " & Crosstab.Groups(5).Value & " = " & V.Trim() & " THEN " & Crosstab.Groups(2).Value & " END) AS [" & V.Trim().Trim("'"c, """"c) & "]")
                Sql = Crosstab.Groups(3).Value & String.Concat(Columns) & " " & Crosstab.Groups(4).Value
            End If
            Dim Tokens As List(Of Token) = SqlLexer.Tokens(Sql)
            SqlLexer.PlusToConcat(Tokens)
            Return Expression(Tokens, 0, False)
        End Function

        ''' <summary>
        ''' The tokens from i up to the `)` that closes this level (or with InArguments a `,`),
        ''' with each run of operands joined by `&` turned into SQLite's ||.
        ''' </summary>
        Private Function Expression(ByVal T As List(Of Token), ByRef i As Integer, ByVal InArguments As Boolean) As String
            Dim Result As New StringBuilder, Operands As New List(Of String), Segment As New StringBuilder
            While i < T.Count
                Dim Current As Token = T(i)
                If Current.Kind = TokenKind.Symbol AndAlso (Current.Value = ")" OrElse (InArguments AndAlso Current.Value = ",")) Then Exit While
                i += 1
                If Current.Kind = TokenKind.Symbol AndAlso Current.Value = "&" Then
                    Operands.Add(Segment.ToString())
                    Segment.Clear()
                ElseIf Current.IsWord(Keywords) OrElse (Current.Kind = TokenKind.Symbol AndAlso Operators.Contains(Current.Value)) Then
                    Result.Append(Joined(Operands, Segment)).Append(Current.Value)
                Else
                    Segment.Append(Render(T, i, Current))
                End If
            End While
            Return Result.Append(Joined(Operands, Segment)).ToString()
        End Function

        Private Function Joined(ByVal Operands As List(Of String), ByVal Segment As StringBuilder) As String
            Dim Text As String = Segment.ToString()
            Segment.Clear()
            If Operands.Count = 0 Then Return Text
            Operands.Add(Text)
            Text = " (" & String.Join(" || ", Operands.Select(Function(O) "ifnull(" & O.Trim() & ", '')")) & ") "
            Operands.Clear()
            Return Text
        End Function

        ''' <summary>One token, or a bracketed group or a function call that starts with it.</summary>
        Private Function Render(ByVal T As List(Of Token), ByRef i As Integer, ByVal Current As Token) As String
            If Current.Kind = TokenKind.Quoted Then Return "'" & Current.Value.Substring(1, Current.Value.Length - 2).Replace("""""", """").Replace("'", "''") & "'"
            If Current.Kind = TokenKind.Symbol AndAlso Current.Value = "/" Then Return " * 1.0 /"
            If Current.Kind = TokenKind.Symbol AndAlso Current.Value = "(" Then
                Dim Inner As String = Expression(T, i, False)
                i += 1
                Return "(" & Inner & ")"
            End If
            Dim Following As Token = SqlLexer.NextSolid(T, i - 1, 1)
            If Current.IsWord("Switch", "Right", "Year") AndAlso Following IsNot Nothing AndAlso Following.Value = "(" Then
                i = T.IndexOf(Following, i) + 1
                Dim Args As New List(Of String)
                Do
                    Args.Add(Expression(T, i, True))
                    i += 1
                Loop Until i > T.Count OrElse T(i - 1).Value = ")"
                If Current.IsWord("Right") Then Return "substr(" & Args(0) & ", -(" & Args(1) & "))"
                ' Jet's day numbers count from 1899-12-30, Julian day 2415018.5.
                If Current.IsWord("Year") Then Return "CAST(strftime('%Y', (" & Args(0) & ") + 2415018.5) AS INTEGER)"
                Dim Cases As New StringBuilder("CASE")
                For a As Integer = 0 To Args.Count - 2 Step 2
                    Cases.Append(" WHEN " & Args(a) & " THEN " & Args(a + 1))
                Next
                Return Cases.Append(" END").ToString()
            End If
            Return Current.Value
        End Function
    End Module

End Namespace
