' Stand-in for Jet OLE DB 4.0 (not Microsoft's provider), which Mono lacks: the OleDb types
' that the import's OleGetQuery uses, compiled into the library only off Windows, where they
' take the place of System.Data's. Behind them SQLite (Mono.Data.Sqlite):
'   Data Source=<file>                                a SQLite file holding the Access tables,
'                                                     dates as Jet's day numbers, Yes/No as -1/0;
'                                                     a Jet OLEDB:Database Password is ignored
'   Data Source=<folder>;Extended Properties=dBASE IV the folder's .dbf files (see Dbf.vb)
' and the Jet SQL that the import sends, rewritten for SQLite (see Jet.vb).
Imports System.Data.Common
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' OleDbDataAdapter creates its connection unopened, so the caller must Open
    ''' SelectCommand.Connection before Fill. Fill translates the command text and reads every row
    ''' into memory. It then types each column from its declared SQLite type or, for an expression,
    ''' from its values, and converts and adds the rows. Disposing the adapter closes the
    ''' connection.
    ''' </summary>
    Public Class OleDbConnection
        Implements IDisposable
        Public ReadOnly ConnectionString As String
        Friend Database As SqliteConnection

        Public Sub New(ByVal ConnectionString As String)
            Me.ConnectionString = ConnectionString
        End Sub

        Public Sub Open()
            Dim Parts As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            Dim Source As String = CStr(Parts("Data Source"))
            If Parts.ContainsKey("Extended Properties") AndAlso CStr(Parts("Extended Properties")).StartsWith("dBASE", StringComparison.OrdinalIgnoreCase) Then
                Database = Dbf.Load(Source)
            Else
                ' A missing file gives a FileNotFoundException here, whereas System.Data's
                ' OleDbConnection reports it as an OleDbException.
                If Not IO.File.Exists(Source) Then Throw New IO.FileNotFoundException("Could not find file '" & Source & "'.")
                Database = New SqliteConnection("Data Source=" & Source)
                Database.Open()
            End If
        End Sub

        Public Sub Close()
            If Database IsNot Nothing Then Database.Dispose()
            Database = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Public Connection As OleDbConnection
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable
        Public ReadOnly SelectCommand As New OleDbCommand

        Public Sub New(ByVal SelectCommandText As String, ByVal SelectConnectionString As String)
            SelectCommand.CommandText = SelectCommandText
            SelectCommand.Connection = New OleDbConnection(SelectConnectionString)
        End Sub

        ''' <summary>Adds the result's columns, typed as Jet gives them, and its rows.</summary>
        Public Function Fill(ByVal Table As DataTable) As Integer
            ' Fill needs an already open connection here, whereas DbDataAdapter.Fill opens a
            ' closed connection itself and closes it again afterwards.
            If SelectCommand.Connection.Database Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            Using Cmd As New SqliteCommand(Jet.Translate(SelectCommand.CommandText), SelectCommand.Connection.Database), Reader As SqliteDataReader = Cmd.ExecuteReader()
                Dim Count As Integer = Reader.FieldCount
                Dim Declared(Count - 1) As String
                For i As Integer = 0 To Count - 1
                    Declared(i) = Reader.GetDataTypeName(i).ToUpperInvariant()
                Next
                Dim Rows As New List(Of Object())
                While Reader.Read()
                    Dim Values(Count - 1) As Object
                    For i As Integer = 0 To Count - 1
                        If Reader.IsDBNull(i) Then
                            Values(i) = DBNull.Value
                        ElseIf Declared(i).Contains("DATE") OrElse Declared(i).Contains("TIME") Then
                            Values(i) = Date.FromOADate(Reader.GetDouble(i))
                        Else
                            Values(i) = Reader.GetValue(i)
                        End If
                    Next
                    Rows.Add(Values)
                End While
                Dim Types(Count - 1) As Type
                For i As Integer = 0 To Count - 1
                    Dim Column As Integer = i
                    Types(i) = JetType(Declared(i), Rows.Select(Function(R) R(Column)).Where(Function(V) Not IsDBNull(V)).ToList())
                    Dim Name As String = Reader.GetName(i), Unique As String = Name, n As Integer = 0
                    While Table.Columns.Contains(Unique)
                        n += 1
                        Unique = Name & n
                    End While
                    Table.Columns.Add(Unique, Types(i))
                Next
                For Each Values As Object() In Rows
                    For i As Integer = 0 To Count - 1
                        Try
                            If Not IsDBNull(Values(i)) Then Values(i) = Convert.ChangeType(Values(i), Types(i), CultureInfo.InvariantCulture)
                        Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
                            Values(i) = DBNull.Value
                        End Try
                    Next
                    Table.Rows.Add(Values)
                Next
                Return Rows.Count
            End Using
        End Function

        ''' <summary>The declared type as Jet names it; an expression's by its values.</summary>
        Private Shared Function JetType(ByVal Declared As String, ByVal Values As List(Of Object)) As Type
            If Declared.Contains("DATE") OrElse Declared.Contains("TIME") Then Return GetType(Date)
            If {"YESNO", "BIT", "BOOL", "LOGICAL"}.Any(Function(T) Declared.Contains(T)) Then Return GetType(Boolean)
            If {"CURRENCY", "MONEY"}.Any(Function(T) Declared.Contains(T)) Then Return GetType(Decimal)
            If {"INT", "LONG", "SHORT", "BYTE", "COUNTER"}.Any(Function(T) Declared.Contains(T)) Then Return GetType(Integer)
            If {"DOUB", "FLOAT", "REAL", "SINGLE", "NUM", "DEC"}.Any(Function(T) Declared.Contains(T)) Then Return GetType(Double)
            If Declared <> "" OrElse Values.Count = 0 Then Return GetType(String)
            If Values.All(Function(V) TypeOf V Is Long AndAlso CLng(V) >= Integer.MinValue AndAlso CLng(V) <= Integer.MaxValue) Then Return GetType(Integer)
            If Values.All(Function(V) TypeOf V Is Long OrElse TypeOf V Is Double) Then Return GetType(Double)
            Return GetType(String)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            SelectCommand.Connection.Dispose()
        End Sub
    End Class

End Namespace
