Imports System.Data.SqlClient
Imports System.IO
Imports Lanlerix.Common

Namespace Global.BiznesmenLib

    ''' <summary>
    ''' The host system's shared settings and its SQL Server connection test.
    ''' </summary>
    Public Class Common

        Public Structure structSettings
            Public ServerName As String
            ''' <summary>True: SQL Server login with Login and Password; False: Windows login.</summary>
            Public Auth As Boolean
            Public Login As String
            Public Password As String
        End Structure

        Public Enum enZabezpieczenia
            zNT
            zSQL
        End Enum

        Public Enum TestServerResult
            tsPOLACZONO
            tsBLAD
            tsNazwaBazyDanychNieWybrana
        End Enum

        ''' <summary>
        ''' Reads Biznesmen.ini from the program's folder: one Name=Value line per field.
        ''' </summary>
        Public Shared Function GetSettings() As structSettings
            Dim Settings As New structSettings
            For Each Line As String In File.ReadAllLines(MyApplication.CurrentDirectory() & "Biznesmen.ini")
                Dim Pos As Integer = Line.IndexOf("="c)
                If Pos < 0 Then Continue For
                Dim Value As String = Line.Substring(Pos + 1).Trim
                Select Case Line.Substring(0, Pos).Trim.ToLowerInvariant
                    Case "servername" : Settings.ServerName = Value
                    Case "auth" : Settings.Auth = CBool(Value)
                    Case "login" : Settings.Login = Value
                    Case "password" : Settings.Password = Value
                End Select
            Next
            Return Settings
        End Function

        ''' <summary>
        ''' Opens a connection to the server; a server that answers but no database named gives
        ''' tsNazwaBazyDanychNieWybrana.
        ''' </summary>
        Public Shared Function TestServer(ByVal Server As String, ByVal Login As String, ByVal Password As String, ByVal Zabezpieczenia As enZabezpieczenia, ByVal Database As String) As TestServerResult
            Try
                Using Cn As New SqlConnection(ADONET.BuildConnection(Server, Database, Zabezpieczenia = enZabezpieczenia.zSQL, Login, Password))
                    Cn.Open()
                End Using
            Catch
                Return TestServerResult.tsBLAD
            End Try
            If Database.Trim.Length = 0 Then Return TestServerResult.tsNazwaBazyDanychNieWybrana
            Return TestServerResult.tsPOLACZONO
        End Function

    End Class

End Namespace
