Imports Lanlerix.Kadry.ImportDanych

''' <summary>
''' The host application's part: opens the import dialog for its databases and prints what
''' Import.Execute returned.
''' </summary>
Module Program
    Sub Main()
        Console.WriteLine(New Import().Execute("Firma", "Kadry", "KadryCommon", "Biznesmen"))
    End Sub
End Module
