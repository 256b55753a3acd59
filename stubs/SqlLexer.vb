' Part of the stand-ins (stubs/), not of the product: splits SQL text into tokens, so that the
' SQL Server stand-in and the Jet OLE DB stand-in can rewrite what SQLite lacks outside quotes.
Imports System.Collections.Generic
Imports System.Text
Imports Microsoft.VisualBasic

Namespace Global.Stubs

    Friend Enum TokenKind
        Word        ' name, keyword, number or parameter; [bracketed] names too
        Text        ' 'string literal' (an N prefix is dropped)
        Quoted      ' "double-quoted"
        Space
        Symbol
    End Enum

    Friend Class Token
        Public Kind As TokenKind
        Public Value As String

        Public Sub New(ByVal Kind As TokenKind, ByVal Value As String)
            Me.Kind = Kind
            Me.Value = Value
        End Sub

        Public Function IsWord(ByVal ParamArray Words() As String) As Boolean
            Return Kind = TokenKind.Word AndAlso Array.Exists(Words, Function(W) String.Equals(W, Value, StringComparison.OrdinalIgnoreCase))
        End Function
    End Class

    Friend Module SqlLexer

        Public Function Tokens(ByVal Sql As String) As List(Of Token)
            Dim Result As New List(Of Token)
            Dim i As Integer = 0
            While i < Sql.Length
                Dim c As Char = Sql(i)
                Dim Start As Integer = i
                If Char.IsWhiteSpace(c) Then
                    While i < Sql.Length AndAlso Char.IsWhiteSpace(Sql(i)) : i += 1 : End While
                    Result.Add(New Token(TokenKind.Space, Sql.Substring(Start, i - Start)))
                ElseIf c = "-"c AndAlso i + 1 < Sql.Length AndAlso Sql(i + 1) = "-"c Then
                    ' a -- comment counts as white space
                    i = Sql.IndexOf(vbLf, i)
                    If i < 0 Then i = Sql.Length
                    Result.Add(New Token(TokenKind.Space, " "))
                ElseIf c = "'"c OrElse c = """"c Then
                    i = ClosingQuote(Sql, i, c)
                    Result.Add(New Token(If(c = "'"c, TokenKind.Text, TokenKind.Quoted), Sql.Substring(Start, i - Start)))
                ElseIf (c = "N"c OrElse c = "n"c) AndAlso i + 1 < Sql.Length AndAlso Sql(i + 1) = "'"c AndAlso (i = 0 OrElse Not IsWordChar(Sql(i - 1))) Then
                    i = ClosingQuote(Sql, i + 1, "'"c)
                    Result.Add(New Token(TokenKind.Text, Sql.Substring(Start + 1, i - Start - 1)))
                ElseIf c = "["c Then
                    i = Sql.IndexOf("]"c, i)
                    i = If(i < 0, Sql.Length, i + 1)
                    Result.Add(New Token(TokenKind.Word, Sql.Substring(Start, i - Start)))
                ElseIf IsWordChar(c) Then
                    While i < Sql.Length AndAlso IsWordChar(Sql(i)) : i += 1 : End While
                    Result.Add(New Token(TokenKind.Word, Sql.Substring(Start, i - Start)))
                Else
                    i += 1
                    If i < Sql.Length AndAlso Array.IndexOf({"<=", ">=", "<>", "!=", "||"}, Sql.Substring(Start, 2)) >= 0 Then i += 1
                    Result.Add(New Token(TokenKind.Symbol, Sql.Substring(Start, i - Start)))
                End If
            End While
            Return Result
        End Function

        Private Function IsWordChar(ByVal c As Char) As Boolean
            Return Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "@"c OrElse c = "#"c OrElse c = "$"c
        End Function

        ''' <summary>The position after the quote that closes the one at Start; a doubled quote stays inside.</summary>
        Private Function ClosingQuote(ByVal Sql As String, ByVal Start As Integer, ByVal Quote As Char) As Integer
            Dim i As Integer = Start + 1
            While i < Sql.Length
                If Sql(i) = Quote Then
                    If i + 1 < Sql.Length AndAlso Sql(i + 1) = Quote Then
                        i += 2
                        Continue While
                    End If
                    Return i + 1
                End If
                i += 1
            End While
            Return Sql.Length
        End Function

        Public Function Join(ByVal List As IEnumerable(Of Token)) As String
            Dim Result As New StringBuilder
            For Each T As Token In List
                Result.Append(T.Value)
            Next
            Return Result.ToString()
        End Function

        ''' <summary>The next token from Index on that is not white space, or Nothing.</summary>
        Public Function NextSolid(ByVal List As List(Of Token), ByVal Index As Integer, ByVal Direction As Integer) As Token
            Index += Direction
            While Index >= 0 AndAlso Index < List.Count
                If List(Index).Kind <> TokenKind.Space Then Return List(Index)
                Index += Direction
            End While
            Return Nothing
        End Function

        ''' <summary>`+` beside a string literal joins strings: SQLite's ||.</summary>
        Public Sub PlusToConcat(ByVal List As List(Of Token))
            For i As Integer = 0 To List.Count - 1
                If List(i).Kind = TokenKind.Symbol AndAlso List(i).Value = "+" Then
                    Dim Before As Token = NextSolid(List, i, -1), After As Token = NextSolid(List, i, 1)
                    ' Only a + next to a string literal becomes ||; the real server decides by the
                    ' operands' types, so there a + between two text columns or parameters joins
                    ' strings, while here it stays an addition.
                    If (Before IsNot Nothing AndAlso Before.Kind = TokenKind.Text) OrElse (After IsNot Nothing AndAlso After.Kind = TokenKind.Text) Then List(i).Value = "||"
                End If
            Next
        End Sub

    End Module

End Namespace
