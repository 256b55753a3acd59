' Stand-in for SQL Server (not the real server): a small TDS 7.4 server for Mono's
' System.Data.SqlClient that keeps one SQLite file per database in a data folder, through
' Mono.Data.Sqlite. It serves what the import dialog, its example and its tests send: logins
' (any SQL login is accepted), SQL batches, sp_executesql calls and CREATE DATABASE.
'   mono SqlServer.exe [--port 1433] [--data folder]
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Mono.Data.Sqlite

Public Class Server
    Private ReadOnly _Folder As String
    Private ReadOnly _Listener As TcpListener
    Private ReadOnly _Databases As New Dictionary(Of String, SqliteConnection)(StringComparer.OrdinalIgnoreCase)

    ''' <summary>Port 0 takes a free port; Port tells which.</summary>
    Public Sub New(ByVal Folder As String, ByVal Port As Integer)
        _Folder = Folder
        Directory.CreateDirectory(Folder)
        _Listener = New TcpListener(IPAddress.Loopback, Port)
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(_Listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Start()
        _Listener.Start()
        Dim Accepting As New Thread(
            Sub()
                Try
                    Do
                        Dim Client As TcpClient = _Listener.AcceptTcpClient()
                        Dim Serving As New Thread(AddressOf New Session(Me, Client).Run) With {.IsBackground = True}
                        Serving.Start()
                    Loop
                Catch ex As SocketException
                End Try
            End Sub) With {.IsBackground = True}
        Accepting.Start()
    End Sub

    Public Sub [Stop]()
        _Listener.Stop()
    End Sub

    Private Function FileOf(ByVal Name As String) As String
        Return Path.Combine(_Folder, Name & ".db")
    End Function

    ''' <summary>The database's connection, Nothing when it does not exist; master always does.</summary>
    Friend Function OpenDatabase(ByVal Name As String, Optional ByVal Create As Boolean = False) As SqliteConnection
        If Name = "" Then Name = "master"
        SyncLock _Databases
            If Not _Databases.ContainsKey(Name) Then
                If Not (Create OrElse File.Exists(FileOf(Name)) OrElse Name.Equals("master", StringComparison.OrdinalIgnoreCase)) Then Return Nothing
                Dim Cn As New SqliteConnection("Data Source=" & FileOf(Name))
                Cn.Open()
                Using Cmd As New SqliteCommand("PRAGMA synchronous=OFF", Cn)
                    Cmd.ExecuteNonQuery()
                End Using
                _Databases(Name) = Cn
            End If
            Return _Databases(Name)
        End SyncLock
    End Function

    ''' <summary>False when the database exists already.</summary>
    Friend Function CreateDatabase(ByVal Name As String) As Boolean
        SyncLock _Databases
            If File.Exists(FileOf(Name)) Then Return False
            OpenDatabase(Name, True)
            Return True
        End SyncLock
    End Function
End Class

Module Program
    Sub Main(ByVal Args() As String)
        Dim Port As Integer = 1433, Folder As String = "data"
        For i As Integer = 0 To Args.Length - 2
            If Args(i) = "--port" Then Port = CInt(Args(i + 1))
            If Args(i) = "--data" Then Folder = Args(i + 1)
        Next
        Dim Stand As New Server(Folder, Port)
        Stand.Start()
        Console.WriteLine("SQL Server stand-in on 127.0.0.1:" & Stand.Port & ", databases in " & Path.GetFullPath(Folder))
        Thread.Sleep(Timeout.Infinite)
    End Sub
End Module
