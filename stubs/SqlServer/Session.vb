' Part of the SQL Server stand-in (see Server.vb): one client connection speaking TDS 7.4
' (the [MS-TDS] specification): PRELOGIN without encryption, LOGIN7, SQL batches and
' sp_executesql calls, answered with token streams.
Imports System.Globalization
Imports System.Net.Sockets
Imports Mono.Data.Sqlite

Friend Class Session
    Private Const PacketSize As Integer = 4096
    Private Shared ReadOnly Collation() As Byte = {&H9, &H4, &HD0, &H0, &H34}
    Private Shared ReadOnly Epoch As New DateTime(1900, 1, 1)
    Private Shared ReadOnly DateFormats() As String = {"yyyy-MM-dd\THH:mm:ss", "yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd", "yyyyMMdd"}
    Private ReadOnly _Server As Server
    Private ReadOnly _Client As TcpClient
    Private ReadOnly _Stream As NetworkStream
    Private _Database As SqliteConnection
    Private _FmtOnly, _Browse As Boolean
    Private _Out As MemoryStream
    Private _W As BinaryWriter

    ''' <summary>A statement's own failure, answered as SQL Server's error Number.</summary>
    Private Class StatementException
        Inherits Exception
        Public ReadOnly Number As Integer
        Public Sub New(ByVal Number As Integer, ByVal Message As String)
            MyBase.New(Message)
            Me.Number = Number
        End Sub
    End Class

    Public Sub New(ByVal Server As Server, ByVal Client As TcpClient)
        _Server = Server
        _Client = Client
        _Stream = Client.GetStream()
    End Sub

    Public Sub Run()
        Try
            Do
                Dim Type As Byte
                Dim Data() As Byte = Receive(Type)
                If Data Is Nothing Then Exit Do
                _Out = New MemoryStream
                _W = New BinaryWriter(_Out, Encoding.Unicode)
                Select Case Type
                    Case &H12 : Prelogin()
                    Case &H10 : Login(Data)
                    Case &H1 : Batch(Data)
                    Case &H3 : Rpc(Data)
                    Case &H6 : Done(&HFD, &H20, 0)
                    Case Else : Done(&HFD, 0, 0)
                End Select
                Send(&H4, _Out.ToArray())
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Finally
            _Client.Close()
        End Try
    End Sub

#Region "Packets"
    ''' <summary>One whole message, its packets joined; Nothing when the client has gone.</summary>
    Private Function Receive(ByRef Type As Byte) As Byte()
        Dim Message As New MemoryStream
        Do
            Dim Header() As Byte = ReadExactly(8)
            If Header Is Nothing Then Return Nothing
            Type = Header(0)
            Dim Body() As Byte = ReadExactly(Header(2) * 256 + Header(3) - 8)
            If Body Is Nothing Then Return Nothing
            Message.Write(Body, 0, Body.Length)
            If (Header(1) And 1) <> 0 Then Return Message.ToArray()
        Loop
    End Function

    Private Function ReadExactly(ByVal Count As Integer) As Byte()
        Dim Buffer(Count - 1) As Byte, Done As Integer = 0
        While Done < Count
            Dim Read As Integer = _Stream.Read(Buffer, Done, Count - Done)
            If Read = 0 Then Return Nothing
            Done += Read
        End While
        Return Buffer
    End Function

    Private Sub Send(ByVal Type As Byte, ByVal Data() As Byte)
        Dim Offset As Integer = 0, Id As Integer = 1, Last As Boolean
        Do
            Dim Size As Integer = Math.Min(PacketSize - 8, Data.Length - Offset)
            Last = Offset + Size >= Data.Length
            Dim Packet(Size + 7) As Byte
            Packet(0) = Type
            Packet(1) = CByte(If(Last, 1, 0))
            Packet(2) = CByte((Size + 8) >> 8)
            Packet(3) = CByte((Size + 8) And &HFF)
            Packet(6) = CByte(Id Mod 256)
            Buffer.BlockCopy(Data, Offset, Packet, 8, Size)
            _Stream.Write(Packet, 0, Packet.Length)
            Offset += Size
            Id += 1
        Loop Until Last
    End Sub
#End Region

#Region "Login"
    Private Sub Prelogin()
        ' VERSION, ENCRYPTION = 2 (not supported), INSTOPT, THREADID (empty), MARS = 0
        Dim Options()() As Byte = {New Byte() {15, 0, 7, 208, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {}, New Byte() {0}}
        Dim Offset As Integer = Options.Length * 5 + 1
        For i As Integer = 0 To Options.Length - 1
            _W.Write(CByte(i))
            _W.Write(CByte(Offset >> 8)) : _W.Write(CByte(Offset And &HFF))
            _W.Write(CByte(0)) : _W.Write(CByte(Options(i).Length))
            Offset += Options(i).Length
        Next
        _W.Write(CByte(&HFF))
        For Each O As Byte() In Options
            _W.Write(O)
        Next
    End Sub

    ''' <summary>Any login is accepted; the database named in LOGIN7 must exist.</summary>
    Private Sub Login(ByVal Data() As Byte)
        Dim Name As String = Encoding.Unicode.GetString(Data, BitConverter.ToUInt16(Data, 68), BitConverter.ToUInt16(Data, 70) * 2)
        _Database = _Server.OpenDatabase(Name)
        If _Database Is Nothing Then
            ErrorToken(4060, 11, "Cannot open database """ & Name & """ requested by the login. The login failed.")
            Done(&HFD, 2, 0)
            Return
        End If
        Token(&HE3, Sub(B)
                        B.Write(CByte(1)) : BVarChar(B, If(Name = "", "master", Name)) : BVarChar(B, "master")
                    End Sub)
        Token(&HE3, Sub(B)
                        B.Write(CByte(7)) : B.Write(CByte(Collation.Length)) : B.Write(Collation) : B.Write(CByte(0))
                    End Sub)
        Token(&HE3, Sub(B)
                        ' The packet size is fixed at 4096 whatever size the client asked for in
                        ' LOGIN7, where the real server answers with the size the client
                        ' requested, within its limits.
                        B.Write(CByte(4)) : BVarChar(B, CStr(PacketSize)) : BVarChar(B, CStr(PacketSize))
                    End Sub)
        Token(&HAD, Sub(B)
                        B.Write(CByte(1)) : B.Write(New Byte() {&H74, 0, 0, 4}) : BVarChar(B, "Microsoft SQL Server") : B.Write(New Byte() {15, 0, 7, 208})
                    End Sub)
        Done(&HFD, 0, 0)
    End Sub
#End Region

#Region "Requests"
    Private Sub Batch(ByVal Data() As Byte)
        Dim Headers As Integer = BitConverter.ToInt32(Data, 0)
        Execute(Encoding.Unicode.GetString(Data, Headers, Data.Length - Headers), New List(Of SqliteParameter), &HFD)
    End Sub

    ''' <summary>sp_executesql: the statement, its declarations, then the typed values.</summary>
    Private Sub Rpc(ByVal Data() As Byte)
        Dim R As New BinaryReader(New MemoryStream(Data))
        R.BaseStream.Position = BitConverter.ToInt32(Data, 0)
        Dim NameLength As UShort = R.ReadUInt16()
        ' The procedure's name or id is read past and never looked at, so any procedure call is
        ' run as sp_executesql, where the real server runs the procedure that is named.
        If NameLength = &HFFFF Then R.ReadUInt16() Else R.ReadBytes(NameLength * 2)
        R.ReadUInt16()
        Dim Values As New List(Of SqliteParameter)
        While R.BaseStream.Position < Data.Length
            Dim Name As String = Encoding.Unicode.GetString(R.ReadBytes(R.ReadByte() * 2))
            R.ReadByte()
            Values.Add(New SqliteParameter(Name, ReadValue(R)))
        End While
        Execute(CStr(Values(0).Value), Values.Skip(2).ToList(), &HFF)
        _W.Write(CByte(&H79)) : _W.Write(0)
        Done(&HFE, 0, 0)
    End Sub

    Private Sub Execute(ByVal Sql As String, ByVal Parameters As List(Of SqliteParameter), ByVal DoneToken As Byte)
        Dim Statements As List(Of String) = TSql.Split(Sql)
        If Statements.Count = 0 Then Done(DoneToken, CUShort(If(DoneToken = &HFF, 1, 0)), 0)
        SyncLock _Database
            For i As Integer = 0 To Statements.Count - 1
                ' DONE_MORE on all but a batch's last statement; a call's DONEPROC comes last.
                Dim More As UShort = CUShort(If(i < Statements.Count - 1 OrElse DoneToken = &HFF, 1, 0))
                Try
                    ExecuteStatement(Statements(i), Parameters, DoneToken, More)
                Catch ex As Exception When TypeOf ex Is SqliteException OrElse TypeOf ex Is StatementException
                    ErrorToken(ErrorNumber(ex), 16, ex.Message)
                    Done(DoneToken, More Or 2US, 0)
                End Try
            Next
        End SyncLock
    End Sub

    Private Shared Function ErrorNumber(ByVal ex As Exception) As Integer
        If TypeOf ex Is StatementException Then Return CType(ex, StatementException).Number
        If ex.Message.Contains("UNIQUE") OrElse ex.Message.Contains("unique") Then Return 2627
        If ex.Message.Contains("no such table") Then Return 208
        If ex.Message.Contains("no such column") Then Return 207
        ' Any other SQLite failure gets 102 whatever its cause, and the number is chosen only by
        ' matching message text, whereas the real server gives each error its own number.
        Return 102
    End Function

    Private Sub ExecuteStatement(ByVal Sql As String, ByVal Parameters As List(Of SqliteParameter), ByVal DoneToken As Byte, ByVal More As UShort)
        Dim Words() As String = Sql.Split({" "c, vbTab, vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim First As String = Words(0).ToUpperInvariant()
        If First = "SET" Then
            ' Session options; FMTONLY and NO_BROWSETABLE change what results carry.
            If Words.Length > 2 AndAlso Words(1).ToUpperInvariant() = "FMTONLY" Then _FmtOnly = Words(2).ToUpperInvariant() = "ON"
            If Words.Length > 2 AndAlso Words(1).ToUpperInvariant() = "NO_BROWSETABLE" Then _Browse = Words(2).ToUpperInvariant() = "ON"
            ' Only FMTONLY and NO_BROWSETABLE have an effect; every other SET option, NOCOUNT for
            ' one, is answered as done and otherwise ignored, unlike the real server, which
            ' applies it.
            Done(DoneToken, More, 0)
            Return
        End If
        ' Only the third word, with brackets trimmed, is used as the name; any file, size or
        ' collation options that follow are ignored here, where the real server applies them.
        If First = "CREATE" AndAlso Words(1).ToUpperInvariant() = "DATABASE" Then
            Dim Name As String = Words(2).Trim("["c, "]"c)
            If Not _Server.CreateDatabase(Name) Then Throw New StatementException(1801, "Database '" & Name & "' already exists. Choose a different database name.")
            Done(DoneToken, More, 0)
            Return
        End If
        If _FmtOnly AndAlso First <> "SELECT" Then
            Done(DoneToken, More, 0)
            Return
        End If
        Using Cmd As New SqliteCommand(TSql.Translate(Sql), _Database)
            For Each P As SqliteParameter In Parameters
                Cmd.Parameters.Add(New SqliteParameter(P.ParameterName, P.Value))
            Next
            Using Reader As SqliteDataReader = Cmd.ExecuteReader()
                If Reader.FieldCount > 0 Then
                    Done(DoneToken, More Or &H10US, Result(Reader), &HC1US)
                ElseIf First = "INSERT" OrElse First = "UPDATE" OrElse First = "DELETE" Then
                    Done(DoneToken, More Or &H10US, Reader.RecordsAffected)
                Else
                    Done(DoneToken, More, 0)
                End If
            End Using
        End Using
    End Sub
#End Region

#Region "Results"
    Private Enum ColumnType
        Int4 = 4
        Int8 = 8
        Bit
        Float
        DateTime
        NVarChar
    End Enum

    ''' <summary>COLMETADATA (with TABNAME and COLINFO in browse mode) and the rows; returns the row count.</summary>
    Private Function Result(ByVal Reader As SqliteDataReader) As Integer
        Dim Count As Integer = Reader.FieldCount
        Dim Schema As DataTable = Reader.GetSchemaTable()
        Dim Rows As New List(Of Object())
        While Not _FmtOnly AndAlso Reader.Read()
            Dim Values(Count - 1) As Object
            For i As Integer = 0 To Count - 1
                Try
                    Values(i) = Reader.GetValue(i)
                Catch ex As FormatException
                    Values(i) = DBNull.Value
                End Try
            Next
            Rows.Add(Values)
        End While
        Dim Types(Count - 1) As ColumnType
        _W.Write(CByte(&H81)) : _W.Write(CUShort(Count))
        For i As Integer = 0 To Count - 1
            Dim Column As Integer = i
            Types(i) = ColumnTypeOf(Reader.GetDataTypeName(i), Rows.Select(Function(Row) Row(Column)).Where(Function(V) Not IsDBNull(V)).ToList())
            _W.Write(0UI)
            ' nullable, updatability unknown, identity
            _W.Write(CUShort(&H9 Or If(CBool(Schema.Rows(i)("IsAutoIncrement")), &H10, 0)))
            Select Case Types(i)
                Case ColumnType.Int4, ColumnType.Int8 : _W.Write(CByte(&H26)) : _W.Write(CByte(Types(i)))
                Case ColumnType.Bit : _W.Write(CByte(&H68)) : _W.Write(CByte(1))
                Case ColumnType.Float : _W.Write(CByte(&H6D)) : _W.Write(CByte(8))
                Case ColumnType.DateTime : _W.Write(CByte(&H6F)) : _W.Write(CByte(8))
                Case Else : _W.Write(CByte(&HE7)) : _W.Write(CUShort(8000)) : _W.Write(Collation)
            End Select
            BVarChar(_W, Reader.GetName(i))
        Next
        If _Browse Then BrowseInfo(Schema)
        For Each Row As Object() In Rows
            _W.Write(CByte(&HD1))
            For i As Integer = 0 To Count - 1
                WriteValue(Types(i), Row(i))
            Next
        Next
        Return Rows.Count
    End Function

    ''' <summary>By the declared type, else by the values.</summary>
    Private Shared Function ColumnTypeOf(ByVal Declared As String, ByVal Values As List(Of Object)) As ColumnType
        Declared = Declared.ToUpperInvariant()
        If Declared.Contains("CHAR") OrElse Declared.Contains("TEXT") Then Return ColumnType.NVarChar
        If Declared.Contains("DATE") OrElse Declared.Contains("TIME") Then Return ColumnType.DateTime
        If Declared = "BIT" Then Return ColumnType.Bit
        If Declared.Contains("BIGINT") Then Return ColumnType.Int8
        If Declared.Contains("INT") Then Return ColumnType.Int4
        ' DECIMAL, NUMERIC and MONEY columns are sent as float here, where the real server returns
        ' exact decimal or money types; only int, bigint, bit, float, datetime and nvarchar are
        ' ever reported to the client.
        If {"FLOAT", "REAL", "DOUB", "DEC", "NUM", "MONEY"}.Any(Function(T) Declared.Contains(T)) Then Return ColumnType.Float
        If Values.Count = 0 OrElse Declared <> "" Then Return ColumnType.NVarChar
        If Values.All(Function(V) TypeOf V Is Long OrElse TypeOf V Is Integer) Then
            Return If(Values.All(Function(V) CLng(V) >= Integer.MinValue AndAlso CLng(V) <= Integer.MaxValue), ColumnType.Int4, ColumnType.Int8)
        End If
        If Values.All(Function(V) TypeOf V Is Double OrElse TypeOf V Is Long OrElse TypeOf V Is Integer) Then Return ColumnType.Float
        If Values.All(Function(V) TypeOf V Is DateTime) Then Return ColumnType.DateTime
        Return ColumnType.NVarChar
    End Function

    ''' <summary>The base tables and columns that SqlCommandBuilder needs.</summary>
    Private Sub BrowseInfo(ByVal Schema As DataTable)
        Dim Tables As List(Of String) = Schema.Rows.Cast(Of DataRow)().Select(Function(R) R("BaseTableName").ToString()).Where(Function(T) T <> "").Distinct(StringComparer.OrdinalIgnoreCase).ToList()
        Token(&HA4, Sub(B)
                        For Each Table As String In Tables
                            B.Write(CByte(1)) : B.Write(CUShort(Table.Length)) : B.Write(Encoding.Unicode.GetBytes(Table))
                        Next
                    End Sub)
        Token(&HA5, Sub(B)
                        For i As Integer = 0 To Schema.Rows.Count - 1
                            Dim Row As DataRow = Schema.Rows(i)
                            Dim Table As Integer = Tables.FindIndex(Function(T) T.Equals(Row("BaseTableName").ToString(), StringComparison.OrdinalIgnoreCase)) + 1
                            Dim BaseName As String = Row("BaseColumnName").ToString()
                            Dim Renamed As Boolean = Table > 0 AndAlso BaseName <> Row("ColumnName").ToString()
                            B.Write(CByte(i + 1)) : B.Write(CByte(Table))
                            B.Write(CByte(If(Table = 0, &H4, 0) Or If(CBool(Row("IsKey")), &H8, 0) Or If(Renamed, &H20, 0)))
                            If Renamed Then BVarChar(B, BaseName)
                        Next
                    End Sub)
    End Sub

    Private Sub WriteValue(ByVal Type As ColumnType, ByVal Value As Object)
        Try
            If IsDBNull(Value) Then Throw New InvalidCastException()
            Select Case Type
                Case ColumnType.Int4 : Dim V As Integer = Convert.ToInt32(Value, CultureInfo.InvariantCulture) : _W.Write(CByte(4)) : _W.Write(V)
                Case ColumnType.Int8 : Dim V As Long = Convert.ToInt64(Value, CultureInfo.InvariantCulture) : _W.Write(CByte(8)) : _W.Write(V)
                Case ColumnType.Bit : Dim V As Boolean = Convert.ToDouble(Value, CultureInfo.InvariantCulture) <> 0 : _W.Write(CByte(1)) : _W.Write(V)
                Case ColumnType.Float : Dim V As Double = Convert.ToDouble(Value, CultureInfo.InvariantCulture) : _W.Write(CByte(8)) : _W.Write(V)
                Case ColumnType.DateTime
                    Dim V As Date = If(TypeOf Value Is Date, CDate(Value), Date.ParseExact(CStr(Value), DateFormats, CultureInfo.InvariantCulture, DateTimeStyles.None))
                    _W.Write(CByte(8)) : _W.Write((V.Date - Epoch).Days) : _W.Write(CUInt(Math.Round(V.TimeOfDay.TotalMilliseconds * 0.3)))
                Case Else
                    Dim V As String = If(TypeOf Value Is Date, CDate(Value).ToString(DateFormats(0), CultureInfo.InvariantCulture), Convert.ToString(Value, CultureInfo.InvariantCulture))
                    ' Text longer than 4000 characters is cut off, unlike the real server, which
                    ' returns the whole stored value of a column with max length.
                    If V.Length > 4000 Then V = V.Substring(0, 4000)
                    _W.Write(CUShort(V.Length * 2)) : _W.Write(Encoding.Unicode.GetBytes(V))
            End Select
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
            ' NULL, or a stored value that the column's type cannot hold
            If Type = ColumnType.NVarChar Then _W.Write(&HFFFFUS) Else _W.Write(CByte(0))
        End Try
    End Sub
#End Region

#Region "Values of a call"
    Private Shared Function ReadValue(ByVal R As BinaryReader) As Object
        Dim Type As Byte = R.ReadByte()
        Select Case Type
            Case &H26, &H68, &H6D, &H6E, &H6F  ' INTN, BITN, FLTN, MONEYN, DATETIMN
                R.ReadByte()
                Dim Length As Byte = R.ReadByte()
                If Length = 0 Then Return DBNull.Value
                Dim B() As Byte = R.ReadBytes(Length)
                Select Case Type
                    Case &H26 : Return If(Length = 1, CLng(B(0)), If(Length = 2, CLng(BitConverter.ToInt16(B, 0)), If(Length = 4, CLng(BitConverter.ToInt32(B, 0)), BitConverter.ToInt64(B, 0))))
                    Case &H68 : Return CLng(B(0))
                    Case &H6D : Return If(Length = 4, CDbl(BitConverter.ToSingle(B, 0)), BitConverter.ToDouble(B, 0))
                    Case &H6E : Return If(Length = 4, BitConverter.ToInt32(B, 0), (CLng(BitConverter.ToInt32(B, 0)) << 32) Or BitConverter.ToUInt32(B, 4)) / 10000.0
                    Case Else
                        Dim V As Date = If(Length = 4, Epoch.AddDays(BitConverter.ToUInt16(B, 0)).AddMinutes(BitConverter.ToUInt16(B, 2)), Epoch.AddDays(BitConverter.ToInt32(B, 0)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(B, 4) / 0.3)))
                        Return V.ToString(DateFormats(0), CultureInfo.InvariantCulture)
                End Select
            Case &H6A, &H6C  ' DECIMALN, NUMERICN
                R.ReadByte() : R.ReadByte()
                Dim Scale As Byte = R.ReadByte(), Length As Byte = R.ReadByte()
                If Length = 0 Then Return DBNull.Value
                Dim Positive As Boolean = R.ReadByte() = 1
                Dim Magnitude(15) As Byte
                Array.Copy(R.ReadBytes(Length - 1), Magnitude, Length - 1)
                ' A decimal or numeric parameter reaches SQLite as a Double, so digits beyond a
                ' Double's precision are lost, where the real server keeps the exact value;
                ' datetime parameters above likewise arrive as text.
                Return CDbl(New Decimal(BitConverter.ToInt32(Magnitude, 0), BitConverter.ToInt32(Magnitude, 4), BitConverter.ToInt32(Magnitude, 8), Not Positive, Scale))
            Case &HE7, &HEF, &HA7, &HAF  ' NVARCHAR, NCHAR, VARCHAR, CHAR
                Dim Max As UShort = R.ReadUInt16()
                R.ReadBytes(5)
                Dim B() As Byte = If(Max = &HFFFF, ReadPlp(R), ReadShort(R))
                If B Is Nothing Then Return DBNull.Value
                Return If(Type = &HE7 OrElse Type = &HEF, Encoding.Unicode, Encoding.UTF8).GetString(B)
            Case &HA5, &HAD  ' VARBINARY, BINARY
                Dim B() As Byte = If(R.ReadUInt16() = &HFFFF, ReadPlp(R), ReadShort(R))
                Return If(B Is Nothing, DBNull.Value, CObj(B))
        End Select
        ' Parameter types not handled above, for example uniqueidentifier, date or time, end in
        ' NotSupportedException here, where the real server accepts them.
        Throw New NotSupportedException("TDS type 0x" & Hex(Type))
    End Function

    Private Shared Function ReadShort(ByVal R As BinaryReader) As Byte()
        Dim Length As UShort = R.ReadUInt16()
        Return If(Length = &HFFFF, Nothing, R.ReadBytes(Length))
    End Function

    Private Shared Function ReadPlp(ByVal R As BinaryReader) As Byte()
        If R.ReadUInt64() = UInt64.MaxValue Then Return Nothing
        Dim All As New MemoryStream
        Do
            Dim Chunk As Integer = CInt(R.ReadUInt32())
            If Chunk = 0 Then Return All.ToArray()
            All.Write(R.ReadBytes(Chunk), 0, Chunk)
        Loop
    End Function
#End Region

#Region "Tokens"
    Private Sub Token(ByVal Type As Byte, ByVal Body As Action(Of BinaryWriter))
        Dim Data As New MemoryStream
        Body(New BinaryWriter(Data, Encoding.Unicode))
        _W.Write(Type) : _W.Write(CUShort(Data.Length)) : _W.Write(Data.ToArray())
    End Sub

    Private Shared Sub BVarChar(ByVal B As BinaryWriter, ByVal Value As String)
        B.Write(CByte(Value.Length)) : B.Write(Encoding.Unicode.GetBytes(Value))
    End Sub

    ''' <summary>Command &HC1 (SELECT) keeps the count out of ExecuteNonQuery's rows affected.</summary>
    Private Sub Done(ByVal Type As Byte, ByVal Status As UShort, ByVal Count As Long, Optional ByVal Command As UShort = 0)
        _W.Write(Type) : _W.Write(Status) : _W.Write(Command) : _W.Write(CULng(Math.Max(Count, 0)))
    End Sub

    Private Sub ErrorToken(ByVal Number As Integer, ByVal Severity As Byte, ByVal Message As String)
        Token(&HAA, Sub(B)
                        B.Write(Number) : B.Write(CByte(1)) : B.Write(Severity)
                        B.Write(CUShort(Message.Length)) : B.Write(Encoding.Unicode.GetBytes(Message))
                        BVarChar(B, "STANDIN") : BVarChar(B, "") : B.Write(1)
                    End Sub)
    End Sub
#End Region
End Class
