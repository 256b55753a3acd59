Imports Lanlerix.Common
Imports Lanlerix.Kadry.ImportDanych

''' <summary>
''' The host application's part: its databases on the server named in Biznesmen.ini, with the
''' shipped schema, then the import dialog; prints what Import.Execute returned.
''' </summary>
Public Module Program
    Sub Main()
        PrzygotujBazy()
        Console.WriteLine(New Import().Execute("Firma", "Kadry", "KadryCommon", "Biznesmen"))
    End Sub

    ''' <summary>
    ''' Creates Firma, Kadry and Biznesmen where they are missing and runs schema.sql in each new
    ''' one; the new Firma gets its company row, as the host's has.
    ''' </summary>
    Public Sub PrzygotujBazy()
        Dim Ustawienia As BiznesmenLib.Common.structSettings = BiznesmenLib.Common.GetSettings()
        Dim Polaczenie = Function(Baza As String) ADONET.BuildConnection(Ustawienia.ServerName, Baza, Ustawienia.Auth, Ustawienia.Login, Ustawienia.Password)
        Dim Schemat As String = File.ReadAllText(MyApplication.CurrentDirectory() & "schema.sql")
        For Each Baza As String In {"Firma", "Kadry", "Biznesmen"}
            ' CREATE DATABASE fails, and so gives 0, where the database exists.
            If ADONET.ExecuteQuery(Polaczenie("master"), "CREATE DATABASE " & Baza, False) = 0 Then Continue For
            ADONET.ExecuteQuery(Polaczenie(Baza), Schemat)
            If Baza = "Firma" Then ADONET.ExecuteQuery(Polaczenie(Baza), "INSERT INTO firma (archiwum) VALUES (0)")
        Next
    End Sub
End Module
