Imports System.Data.SqlClient
Imports System.Globalization
Imports Lanlerix.Controls

''' <summary>The rules of the shared pieces that every import writes through.</summary>
Public Class CommonTests
    ''' <summary>
    ''' ExecuteQuery returns the number of rows affected. The second identical insert into dzialy
    ''' fails on the server. With False as the third argument that failure yields 0; without it,
    ''' SqlException is raised.
    ''' </summary>
    <Fact>
    Public Sub ExecuteQueryCountsRowsAndThrowsOrWithFalseReturnsZero()
        Using H As New Host
            Dim Kadry As String = ADONET.BuildConnection(H.Address, "Kadry", True, "sa", "x")
            Assert.Equal(1, ADONET.ExecuteQuery(Kadry, "INSERT INTO dzialy (id, name) VALUES (5, 'Biuro')"))
            Assert.Equal(0, ADONET.ExecuteQuery(Kadry, "INSERT INTO dzialy (id, name) VALUES (5, 'Biuro')", False))
            Assert.Throws(Of SqlException)(Function() ADONET.ExecuteQuery(Kadry, "INSERT INTO dzialy (id, name) VALUES (5, 'Biuro')"))
        End Using
    End Sub

    ''' <summary>
    ''' pl-PL writes decimals with a comma, so every literal here must come out the same under any
    ''' culture.
    ''' </summary>
    <Fact>
    Public Sub SqlLiteralsDoNotDependOnTheCulture()
        Dim Culture As CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("pl-PL")
        Try
            Assert.Equal("9.76", ControlHelp.GetFormatToDB("Double", 9.76))
            ' An apostrophe inside the text is doubled, and the whole value is wrapped in quotes.
            Assert.Equal("'O''Brien'", ControlHelp.GetFormatToDB("String", "O'Brien"))
            Assert.Equal("NULL", ControlHelp.GetFormatToDB("Int32", DBNull.Value))
            Assert.Equal("1", ControlHelp.GetFormatToDB("Boolean", True))
            Assert.Equal("'2024-03-04T13:05:00'", ControlHelp.GetFormatToDB("DateTime", New Date(2024, 3, 4, 13, 5, 0)))
            ' ToDBDate with False drops the time to midnight and adds no quotes.
            Assert.Equal("2024-03-04T00:00:00", Formating.ToDBDate(New Date(2024, 3, 4, 13, 5, 0), False))
        Finally
            ' The thread's culture is restored in Finally so the pl-PL setting cannot leak into
            ' later tests.
            Threading.Thread.CurrentThread.CurrentCulture = Culture
        End Try
    End Sub
End Class
