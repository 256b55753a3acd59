Imports System.Globalization
Imports System.Text
Imports Mono.Data.Sqlite

''' <summary>Source files as a user makes them for the Jet OLE DB stand-in.</summary>
Public Class Sources
    ''' <summary>A folder of the test's own.</summary>
    Public Shared Function Folder() As String
        Folder = Path.Combine(Path.GetTempPath(), "import-tests", Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(Folder)
    End Function

    ''' <summary>An Access file: a SQLite file holding the tables.</summary>
    Public Shared Function Access(ByVal Sql As String) As String
        Access = Folder() & "zrodlo.mdb"
        Using Cn As New SqliteConnection("Data Source=" & Access), Cmd As New SqliteCommand(Sql, Cn)
            Cn.Open()
            Cmd.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>A date as Jet stores it: days since 1899-12-30.</summary>
    Public Shared Function D(ByVal Day As String) As String
        Return Date.Parse(Day, CultureInfo.InvariantCulture).ToOADate().ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' A dBASE IV table in code page 852: fields "NAME" (character, 30) or "NAME:D" (date), rows
    ''' of field texts, dates as yyyyMMdd.
    ''' </summary>
    Public Shared Sub Dbf(ByVal File As String, ByVal Fields() As String, ByVal ParamArray Rows()() As String)
        Dim Lengths() As Integer = Fields.Select(Function(F) If(F.EndsWith(":D"), 8, 30)).ToArray()
        Dim Data As New BinaryWriter(IO.File.Create(File))
        Data.Write(New Byte() {4, 126, 1, 1})
        Data.Write(Rows.Length)
        Data.Write(CShort(33 + 32 * Fields.Length))
        Data.Write(CShort(1 + Lengths.Sum()))
        Data.Write(New Byte(16) {})
        Data.Write(CByte(&H64))
        Data.Write(New Byte(1) {})
        For i As Integer = 0 To Fields.Length - 1
            Dim Name(10) As Byte
            Encoding.ASCII.GetBytes(Fields(i).Split(":"c)(0)).CopyTo(Name, 0)
            Data.Write(Name)
            Data.Write(CByte(AscW(If(Fields(i).EndsWith(":D"), "D"c, "C"c))))
            Data.Write(New Byte(3) {})
            Data.Write(CByte(Lengths(i)))
            Data.Write(New Byte(14) {})
        Next
        Data.Write(CByte(&HD))
        For Each Row As String() In Rows
            Data.Write(CByte(AscW(" "c)))
            For i As Integer = 0 To Fields.Length - 1
                Data.Write(Encoding.GetEncoding(852).GetBytes(Row(i).PadRight(Lengths(i))))
            Next
        Next
        Data.Write(CByte(&H1A))
        Data.Close()
    End Sub
End Class
