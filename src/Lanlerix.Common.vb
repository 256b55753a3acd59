Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO

Namespace Global.Lanlerix.Common

    ''' <summary>
    ''' SQL Server access shared by the Lanlerix programs: connection strings, commands and queries.
    ''' </summary>
    Public Class ADONET

        ''' <summary>
        ''' SqlLogin True signs in with Login and Password, False with the Windows account.
        ''' </summary>
        Public Shared Function BuildConnection(ByVal Server As String, ByVal Database As String, ByVal SqlLogin As Boolean, ByVal Login As String, ByVal Password As String) As String
            Dim Builder As New SqlConnectionStringBuilder
            Builder.DataSource = Server
            Builder.InitialCatalog = Database
            If SqlLogin Then
                Builder.UserID = Login
                Builder.Password = Password
            Else
                Builder.IntegratedSecurity = True
            End If
            Return Builder.ConnectionString
        End Function

        ''' <summary>
        ''' Returns the number of rows the statements changed. A failure is thrown, or with
        ''' ThrowError False returns 0.
        ''' </summary>
        Public Shared Function ExecuteQuery(ByVal ConnectionString As String, ByVal Sql As String, Optional ByVal ThrowError As Boolean = True) As Integer
            Try
                Using Cn As New SqlConnection(ConnectionString), Cmd As New SqlCommand(Sql, Cn)
                    Cn.Open()
                    Return Cmd.ExecuteNonQuery()
                End Using
            Catch When Not ThrowError
                Return 0
            End Try
        End Function

        Public Shared Function GetQuery(ByVal ConnectionString As String, ByVal Sql As String) As DataTable
            Dim Table As New DataTable
            Using Adapter As New SqlDataAdapter(Sql, ConnectionString)
                Adapter.Fill(Table)
            End Using
            Return Table
        End Function

        Public Shared Function CorrectNull(ByVal Value As Object, ByVal DefaultValue As Object) As Object
            If Value Is Nothing OrElse IsDBNull(Value) Then Return DefaultValue
            Return Value
        End Function
    End Class

    Public Class Formating
        ''' <summary>
        ''' A date as SQL Server reads it under every DATEFORMAT, for use inside '...'. Without
        ''' WithTime the time of day is left at midnight.
        ''' </summary>
        Public Shared Function ToDBDate(ByVal Value As Date, ByVal WithTime As Boolean) As String
            If Not WithTime Then Value = Value.Date
            Return Value.ToString("yyyy-MM-dd\THH:mm:ss", CultureInfo.InvariantCulture)
        End Function
    End Class

    Public Class MyApplication
        ''' <summary>
        ''' The program's folder, ending in a directory separator.
        ''' </summary>
        Public Shared Function CurrentDirectory() As String
            Dim Folder As String = AppDomain.CurrentDomain.BaseDirectory
            If Not Folder.EndsWith(Path.DirectorySeparatorChar) Then Folder &= Path.DirectorySeparatorChar
            Return Folder
        End Function
    End Class

End Namespace

Namespace Global.Lanlerix.Controls

    Public Class ControlHelp
        ''' <summary>
        ''' A value as a SQL literal, by the name of its .NET type (DataColumn.DataType.Name).
        ''' </summary>
        Public Shared Function GetFormatToDB(ByVal TypeName As String, ByVal Value As Object) As String
            If Value Is Nothing OrElse IsDBNull(Value) Then Return "NULL"
            Select Case TypeName
                Case "String", "Char"
                    Return "'" & CStr(Value).Replace("'", "''") & "'"
                Case "DateTime"
                    Return "'" & Lanlerix.Common.Formating.ToDBDate(CDate(Value), True) & "'"
                Case "Boolean"
                    Return If(CBool(Value), "1", "0")
                Case Else
                    Return Convert.ToString(Value, CultureInfo.InvariantCulture)
            End Select
        End Function
    End Class

End Namespace
