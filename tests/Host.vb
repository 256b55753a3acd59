''' <summary>
''' The host's side of a test: a SQL Server stand-in of its own on a free port, Biznesmen.ini
''' pointing the dialog at it, and the host's databases made by the example.
''' </summary>
Public Class Host
    Implements IDisposable
    Public ReadOnly Server As SqlServer.Server

    Public Sub New()
        Server = New SqlServer.Server(Path.Combine(Path.GetTempPath(), "import-tests", Guid.NewGuid().ToString("N")), 0)
        Server.Start()
        File.WriteAllText(MyApplication.CurrentDirectory() & "Biznesmen.ini", "ServerName=" & Address & vbLf & "Auth=True" & vbLf & "Login=sa" & vbLf & "Password=x" & vbLf)
        Example.Program.PrzygotujBazy()
    End Sub

    Public ReadOnly Property Address As String
        Get
            Return "127.0.0.1," & Server.Port
        End Get
    End Property

    Public Sub Run(ByVal Database As String, ByVal Sql As String)
        ADONET.ExecuteQuery(ADONET.BuildConnection(Address, Database, True, "sa", "x"), Sql)
    End Sub

    Public Function Query(ByVal Database As String, ByVal Sql As String) As DataTable
        Return ADONET.GetQuery(ADONET.BuildConnection(Address, Database, True, "sa", "x"), Sql)
    End Function

    ''' <summary>The rows of a query, each as its values joined by |.</summary>
    Public Function Rows(ByVal Database As String, ByVal Sql As String) As String()
        Return Query(Database, Sql).Rows.Cast(Of DataRow)().Select(Function(R) String.Join("|", R.ItemArray.Select(Function(V) Convert.ToString(V, Globalization.CultureInfo.InvariantCulture)))).ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Stop()
    End Sub
End Class
