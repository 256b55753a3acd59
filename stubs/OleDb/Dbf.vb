' Part of the Jet OLE DB stand-in (see OleDb.vb): reads a folder's dBASE III/IV tables (.dbf
' files; fields C, N, F, D and L) into an in-memory SQLite database, one table per file, so
' that the same Jet SQL runs on them. Text is decoded by the file's language driver byte,
' code page 852 (DOS Latin 2) when it names none.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Load opens an in-memory SQLite connection, which keeps the tables only until it is closed,
    ''' and fills it by calling LoadTable for each matching file. LoadTable reads the record count
    ''' and the header and record lengths, then the field descriptors up to the 0x0D byte. It
    ''' creates a table named after the file and inserts each record not marked deleted, converting
    ''' every field through Value.
    ''' </summary>
    Friend Module Dbf
        Private ReadOnly CodePages As New Dictionary(Of Byte, Integer) From {{&H1, 437}, {&H2, 850}, {&H3, 1252}, {&H57, 1252}, {&H64, 852}, {&H65, 866}, {&HC8, 1250}, {&HC9, 1251}}

        Public Function Load(ByVal Folder As String) As SqliteConnection
            Dim Database As New SqliteConnection("Data Source=:memory:")
            Database.Open()
            For Each File As String In Directory.GetFiles(Folder).Where(Function(F) F.EndsWith(".dbf", StringComparison.OrdinalIgnoreCase))
                LoadTable(Database, File)
            Next
            Return Database
        End Function

        Private Sub LoadTable(ByVal Database As SqliteConnection, ByVal File As String)
            Dim Data() As Byte = IO.File.ReadAllBytes(File)
            Dim Records As Integer = BitConverter.ToInt32(Data, 4)
            Dim HeaderLength As Integer = BitConverter.ToUInt16(Data, 8), RecordLength As Integer = BitConverter.ToUInt16(Data, 10)
            Dim CodePage As Integer
            If Not CodePages.TryGetValue(Data(29), CodePage) Then CodePage = 852
            Dim Text As Encoding = Encoding.GetEncoding(CodePage)
            Dim Names As New List(Of String), Types As New List(Of Char), Lengths As New List(Of Integer)
            Dim Position As Integer = 32
            While Data(Position) <> &HD
                Names.Add(Encoding.ASCII.GetString(Data, Position, 11).Split(ChrW(0))(0))
                Types.Add(Chr(Data(Position + 11)))
                Lengths.Add(Data(Position + 16))
                Position += 32
            End While
            Dim Table As String = "[" & Path.GetFileNameWithoutExtension(File) & "]"
            Dim Columns = Names.Select(Function(N, i) "[" & N & "] " & If(Types(i) = "D"c, "DATE", If(Types(i) = "L"c, "YESNO", If(Types(i) = "N"c OrElse Types(i) = "F"c, "DOUBLE", "TEXT"))))
            Using Create As New SqliteCommand("CREATE TABLE " & Table & " (" & String.Join(", ", Columns) & ")", Database)
                Create.ExecuteNonQuery()
            End Using
            Using Insert As New SqliteCommand("INSERT INTO " & Table & " VALUES (" & String.Join(", ", Names.Select(Function(N, i) "@p" & i)) & ")", Database)
                For r As Integer = 0 To Records - 1
                    Dim Offset As Integer = HeaderLength + r * RecordLength
                    If Data(Offset) = AscW("*"c) Then Continue For
                    Offset += 1
                    Insert.Parameters.Clear()
                    For i As Integer = 0 To Names.Count - 1
                        Insert.Parameters.Add(New SqliteParameter("@p" & i, Value(Types(i), Text.GetString(Data, Offset, Lengths(i)))))
                        Offset += Lengths(i)
                    Next
                    Insert.ExecuteNonQuery()
                Next
            End Using
        End Sub

        ''' <summary>A field's text as the value Jet gives: numbers, day numbers for dates, -1/0.</summary>
        Private Function Value(ByVal Type As Char, ByVal Field As String) As Object
            Dim Trimmed As String = Field.Trim()
            Select Case Type
                Case "N"c, "F"c
                    Dim Number As Double
                    If Double.TryParse(Trimmed, NumberStyles.Float, CultureInfo.InvariantCulture, Number) Then Return Number
                    Return DBNull.Value
                Case "D"c
                    Dim Day As Date
                    If Date.TryParseExact(Trimmed, "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, Day) Then Return Day.ToOADate()
                    Return DBNull.Value
                Case "L"c
                    If "TtYy".Contains(Trimmed) AndAlso Trimmed <> "" Then Return -1
                    If "FfNn".Contains(Trimmed) AndAlso Trimmed <> "" Then Return 0
                    Return DBNull.Value
            End Select
            Return Field.TrimEnd()
        End Function
    End Module

End Namespace
