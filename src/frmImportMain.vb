' Runs a data import into the application's databases from the source chosen by ImportTyp: Kadry,
' Płatnik over SQL Server or Access, or DOS tables read through OleGetQuery on DBaseCN. Import
' opens the error log and sizes the overall progress bar to the steps the checked options will
' run. It then dispatches to ImportKadry, ImportPlatnikSql or ImportDOs. Those set CurrentCN
' before each group of table imports and add one to pbAll per step, so the maximum computed in
' Import must match their increments. The Płatnik routines pass a source query, a parameterised
' target statement and a field list to ImportTableSQL, while the DOS routine builds literal INSERT
' statements row by row.
Imports System.Data.SqlClient
Imports Lanlerix.Common
Imports System.IO

Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gives the source query for index 0 and an empty string for any other index.
    ''' </summary>
    Private Function tSqlS(ByVal Index As Integer) As String
        Select Case Index
            Case 0
                Return "SELECT * FROM prac_dane "
        End Select
        Return ""
    End Function
    Private Function tSqlD(ByVal Index As Integer) As String
        Select Case Index
            Case 0
                Return "SELECT * FROM pracownicy"
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Index 0 gives a two-element array of empty strings, and any other index gives Nothing, so a
    ''' caller must check for Nothing before indexing.
    ''' </summary>
    Private Function tFIeldsS(ByVal Index As Integer) As String()
        Select Case Index
            Case 0
                Return New String() {"", ""}
        End Select
        Return Nothing
    End Function
    Private Function tFIeldsD(ByVal Index As Integer) As String()
        Select Case Index
            Case 0
                Return New String() {"", ""}
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Always returns True; the outcome is reported through _ImportError, which is reset here and
    ''' read after the step routines to choose the message box.
    ''' </summary>
    Private Function Import() As Boolean
        _ImportError = False
        ' Append is False, so each run overwrites ImportError.txt in the working directory; the
        ' writer stays open through every step and is closed only after the result message.
        _ErrorFile = New StreamWriter("ImportError.txt", False)

        Me.Cursor = Cursors.WaitCursor
        lblTablica.Text = "Inicjalizacja danych"
        lblTablica.Refresh()
        lblTime.Text = "Przewidywany pozostały czas: trwa kalkulacja ..."
        lblTime.Refresh()

        Dim i As Integer
        Select Case ImportTyp
            Case enImportTyp.Kadry

                ' The Kadry steps are 22 fixed steps before the yearly leave loop and 9 after it,
                ' which gives the 31. The firm group adds 3, the common group adds 2, and each
                ' leave year from 2006 adds one. Example: both boxes checked with four leave years
                ' gives 31+3+2+4=40.
                i = 31 + IIf(chkFirma.Checked, 3, 0) + IIf(chkCommon.Checked, 2, 0) + (Now.Year - 2005)
            Case enImportTyp.DOS
                ' These weights match the step counts in ImportDOs, 2 for employees and 3 for firm
                ' data; in ImportPlatnikSql the counts are 1 for employees and 3 for firm data.
                i = IIf(chkDOS_daneprac.Checked, 2, 0) + IIf(chkDOS_danefirmy.Checked, 3, 0)
            Case enImportTyp.PlatnikSQlSerwer
                i = IIf(chkPlatnikDaneFIrmy.Checked, 3, 0) + IIf(chkPlatnikPrac.Checked, 1, 0)
            Case enImportTyp.PlatnikAccess
                i = IIf(chkPlatnikAccessFirma.Checked, 3, 0) + IIf(chkPlatnikAccessPrac.Checked, 1, 0)
        End Select
        ' These counts must stay equal to the increments in the step routines, because setting
        ' ProgressBar.Value above Maximum throws ArgumentOutOfRangeException. With no box checked
        ' the maximum is 0.
        pbAll.Maximum = i
        pbAll.Value = 0

        Select Case ImportTyp
            Case enImportTyp.Kadry
                ImportKadry()
            Case enImportTyp.PlatnikSQlSerwer
                ' Both Płatnik sources share ImportPlatnikSql; PlatnikSQl only selects which pair
                ' of checkboxes it reads.
                PlatnikSQl = True
                ImportPlatnikSql()
            Case enImportTyp.PlatnikAccess
                PlatnikSQl = False
                ImportPlatnikSql()
            Case enImportTyp.DOS
                ImportDOs()
        End Select

        StatusTable = "Zakończono proces przetwarzania"
        lblTime.Text = ""
        Me.Cursor = Cursors.Default

        Dim s As String
        If _ImportError Then
            s = "Import zakończony z błędami.Sprawdź plik 'ImportError.txt'"
            MsgBox(s, MsgBoxStyle.Exclamation, "Import")
        Else
            s = "Import zakończony sukcesem"
            MsgBox(s, MsgBoxStyle.Information, "Import")
        End If
        ' The field is cleared after closing so that the next run starts with a fresh writer.
        _ErrorFile.Close()
        _ErrorFile = Nothing

        Select Case ImportTyp
            Case enImportTyp.Kadry
                ' The help topic is opened only after a Kadry import.
                ShowHelp("import_danych_braki")
        End Select


        Return True

    End Function

#Region " ImportKadry "
    ''' <summary>
    ''' Runs the steps in the order written. CurrentCN is switched before the firm and common groups
    ''' because the step routines write through it, as ImportPracDOS does.
    ''' </summary>
    Private Function ImportKadry() As Boolean
        CurrentCN = CnKadry
        ImportDzialy()
        pbAll.Value += 1
        ImportPrac()
        pbAll.Value += 1
        ImportHistoriaZatrudnienia()
        pbAll.Value += 1
        ImportRodzina()
        pbAll.Value += 1
        ImportWypadki()
        pbAll.Value += 1
        ImportWyposazenie()
        pbAll.Value += 1
        ImportWyposazeniePrac()
        pbAll.Value += 1
        ImportOkresyPlacowe()
        pbAll.Value += 1
        ImportSkladnikiPlacowe()
        pbAll.Value += 1
        ImportPlacePracownikow()
        pbAll.Value += 1
        ImportZaliczki()
        pbAll.Value += 1
        ImportPozyczki()
        pbAll.Value += 1
        ImportDniZasilkowe()
        pbAll.Value += 1
        ImportObliczonePlace()
        pbAll.Value += 1
        ImportBadania()
        pbAll.Value += 1
        ImportBadaniaPracownikow()
        pbAll.Value += 1
        ImportKalendarz()
        pbAll.Value += 1
        ImportNieobecnosci()
        pbAll.Value += 1
        ImportNieobecnosciKorekta()
        pbAll.Value += 1
        ImportObecnosci()
        pbAll.Value += 1
        ImportUrlopy2004()
        pbAll.Value += 1
        ImportUrlopy2005()
        pbAll.Value += 1

        Dim i As Integer
        ' One leave import runs per year from 2006 through the current year, which is the Now.Year
        ' - 2005 term in Import's maximum.
        For i = 2006 To Now.Year
            ImportUrlopy2006_further(i)
            pbAll.Value += 1
        Next
        ImportListyPlac()
        pbAll.Value += 1
        ImportListyPlacDetale()
        pbAll.Value += 1
        ImportSwiadectwoPracy()
        pbAll.Value += 1
        ImportUmowy()
        pbAll.Value += 1
        ImportSzkolenia()
        pbAll.Value += 1
        ImportSzkoleniaPracownikow()
        pbAll.Value += 1
        ImportUmowyZlecenia()
        pbAll.Value += 1
        ImportUmowyZleceniaRachunki()
        pbAll.Value += 1
        ImportZusDok()
        pbAll.Value += 1

        ' These three steps are the +3 counted for chkFirma in Import.
        If chkFirma.Checked Then
            CurrentCN = CnFirma
            ImportFirma()
            pbAll.Value += 1
            ImportFirmaAdresy()
            pbAll.Value += 1
            ImportFirmaKonta()
            pbAll.Value += 1
        End If

        ' These two steps are the +2 counted for chkCommon in Import.
        If chkCommon.Checked Then
            CurrentCN = CnCommon
            ImportBanki()
            pbAll.Value += 1
            ImportUS()
            pbAll.Value += 1
        End If

    End Function
#End Region

#Region " ImportPlatnikSql "

    Private Function ImportPlatnikSql() As Boolean
        ' The If operator picks the SQL Server or Access checkbox, so the same routines serve both
        ' sources.
        If If(PlatnikSQl, chkPlatnikPrac.Checked, chkPlatnikAccessPrac.Checked) Then
            CurrentCN = CnKadry
            PlatnikSqlImportPrac()
            pbAll.Value += 1
        End If

        If If(PlatnikSQl, chkPlatnikDaneFIrmy.Checked, chkPlatnikAccessFirma.Checked) Then
            CurrentCN = CnFirma
            ImportFirmaSQL()
            pbAll.Value += 1
            ImportFirmaAdresySQL()
            pbAll.Value += 1
            ImportFirmaKontaSQL()
            pbAll.Value += 1
        End If
        Return True
    End Function

    ''' <summary>
    ''' Works in two passes. The first inserts employees from UBEZP_IDENT, and the second fills
    ''' their addresses by matching ID.
    ''' </summary>
    Private Sub PlatnikSqlImportPrac()
        StatusTable = "Pracownicy"
        Dim s, FieldString, InsertString, UpdateString As String
        Dim FIelds() As String

        s = "SELECT ID_UBEZPIECZONY as ID,NAZWISKO,IMIEPIERW AS IMIE1,DATAURODZ,PESEL,NIP,RODZDOK as DOKRODZ,SERIANRDOK AS dokNumer FROM UBEZP_IDENT"
        FieldString = "ID,NAZWISKO,IMIE1,DATAURODZ,PESEL,NIP,DOKRODZ,DokNumer"
        ' FIelds is split before the constant column names are appended, so only the eight source
        ' columns get parameters. The eight appended columns take the eight literals at the end of
        ' VALUES, '011000', 'P' and six 1s, position by position.
        FIelds = FieldString.Split(",")
        FieldString &= ",KOD_UBEZPIECZENIA,ZUS_IDENTYFIKATOR,UbezpSpol_EMER,UbezpSpol_RENT,UbezpSpol_CHOR,UbezpSpol_WYPAD,UbezpSpol_FP,UbezpSpol_FGSP"
        InsertString = "INSERT INTO pracownicy (" & FieldString & ") "
        UpdateString = "@ID ,@NAZWISKO ,@IMIE1 ,@DATAURODZ ,@PESEL ,@NIP ,@DOKRODZ ,@DokNumer ,'011000','P',1,1,1,1,1,1 "
        InsertString &= "VALUES (" & UpdateString & ")"
        ImportTableSQL(s, InsertString, FIelds, "pracownicy")

        ' Only addresses with TYP_ADRESU 'Z' are read. Because of WHERE ID=@ID, a source address
        ' whose ID has no inserted employee changes no row.
        s = "SELECT ID_UBEZPIECZONY as ID, KODPOCZTOWY AS KOD,MIEJSCOWOSC AS MIASTO,GMINA AS GMINADZIELNICA,ULICA,NUMERDOMU AS NRDOMU,NUMERLOKALU AS NRMIESZKANIA,TELEFON AS TELEFON1,FAKS AS TELEFON2 FROM UBEZP_adres WHERE TYP_ADRESU='Z'"
        FieldString = "ID,KOD,MIASTO,GMINADZIELNICA,ULICA,NRDOMU,NRMIESZKANIA,TELEFON1,TELEFON2"
        InsertString = "UPDATE pracownicy SET "
        InsertString &= "KOD=@KOD ,MIASTO=@MIASTO ,GMINADZIELNICA=@GMINADZIELNICA ,ULICA=@ULICA ,NRDOMU=@NRDOMU ,NRMIESZKANIA=@NRMIESZKANIA ,TELEFON1=@TELEFON1 ,TELEFON2=@TELEFON2 "
        InsertString &= " WHERE ID=@ID "
        FIelds = FieldString.Split(",")
        ImportTableSQL(s, InsertString, FIelds, "")
    End Sub

    ''' <summary>
    ''' The UPDATE has no key, so it applies to every Firma row whose archiwum is 0.
    ''' </summary>
    Private Sub ImportFirmaSQL()
        StatusTable = "Dane firmy"
        Dim FIelds() As String
        Dim s, FieldString, UpdateString As String
        s = "SELECT PLATNIK.NAZWASKR AS NAZWA_SKROCONA,PLATN_IDENT.NIP,PLATN_IDENT.REGON,PLATN_IDENT.NAZWAFIRMA AS nazwa FROM PLATNIK INNER JOIN PLATN_IDENT ON PLATNIK.ID=PLATN_IDENT.ID_PLATNIK"

        FieldString = "NAZWA_SKROCONA,NIP,REGON,NAZWA"
        FIelds = FieldString.Split(",")
        UpdateString = "UPDATE Firma SET "
        UpdateString &= "NAZWA_SKROCONA=@NAZWA_SKROCONA ,NIP=@NIP ,REGON=@REGON ,NAZWA=@NAZWA "
        UpdateString &= " WHERE archiwum=0"
        ImportTableSQL(s, UpdateString, FIelds, "")
    End Sub

    Private Sub ImportFirmaAdresySQL()
        StatusTable = "Dane firmy - adresy"
        Dim FIelds() As String
        Dim s, FieldString, InsertString As String

        ' 'S' addresses are stored with typ 1 and 'K' addresses with typ 2. ID is selected but
        ' left out of FIelds, so it is not written.
        s = "SELECT ID_PLATNIK as ID, KODPOCZTOWY AS KOD,MIEJSCOWOSC AS MIASTO,GMINA AS GMINADZIELNICA,ULICA,NUMERDOMU AS NRDOMU,NUMERLOKALU AS NRMIESZKANIA,TELEFON,FAKS AS FAX FROM PLATN_ADRES WHERE TYP_ADRESU='S'"
        InsertString = "SELECT * FROM adresy"
        FieldString = "KOD,MIASTO,GMINADZIELNICA,ULICA,NRDOMU,NRMIESZKANIA,TELEFON,FAX"
        InsertString = "INSERT INTO adresy (typ," & FieldString & ") VALUES (1,"
        InsertString &= "@KOD ,@MIASTO ,@GMINADZIELNICA ,@ULICA ,@NRDOMU ,@NRMIESZKANIA ,@TELEFON ,@FAX )"
        FIelds = FieldString.Split(",")
        ImportTableSQL(s, InsertString, FIelds, "")

        s = "SELECT ID_PLATNIK as ID, KODPOCZTOWY AS KOD,MIEJSCOWOSC AS MIASTO,GMINA AS GMINADZIELNICA,ULICA,NUMERDOMU AS NRDOMU,NUMERLOKALU AS NRMIESZKANIA,TELEFON,FAKS AS FAX FROM PLATN_ADRES WHERE TYP_ADRESU='K'"
        InsertString = "INSERT INTO adresy (typ," & FieldString & ") VALUES (2,"
        InsertString &= "@KOD ,@MIASTO ,@GMINADZIELNICA ,@ULICA ,@NRDOMU ,@NRMIESZKANIA ,@TELEFON ,@FAX )"
        ' FIelds from the first pass is reused because both passes insert the same eight columns.
        ImportTableSQL(s, InsertString, FIelds, "")
    End Sub

    Private Sub ImportFirmaKontaSQL()
        StatusTable = "Dane firmy - konta"
        Dim FIelds() As String
        Dim s, FieldString, InsertString As String

        ' Each source account number becomes a FIRMAKONTA row through the single parameter @numer.
        s = "SELECT NR_RACH_BANK AS numer FROM PLATN_RACHBANK"
        InsertString = "INSERT INTO FIRMAKONTA (nr_konta) VALUES (@numer ) "
        FieldString = "numer"
        FIelds = FieldString.Split(",")
        ImportTableSQL(s, InsertString, FIelds, "")
    End Sub
#End Region

#Region " ImportDos "
    Private Function ImportDOs() As Boolean


        ' CurrentCN must be set before each group because ImportPracDOS executes its inserts on
        ' it.
        If chkDOS_daneprac.Checked Then
            CurrentCN = CnKadry
            ImportPracDOS()
            pbAll.Value += 1
            ImportPracWspolDOS()
            pbAll.Value += 1
        End If

        If chkDOS_danefirmy.Checked Then
            CurrentCN = CnFirma
            ImportFirmaDOS()
            pbAll.Value += 1
            ImportFirmaAdresyDOS()
            pbAll.Value += 1
            ImportFirmaKontaDOS()
            pbAll.Value += 1
        End If
        Return True
    End Function

    ''' <summary>
    ''' Nothing and DBNull become an empty string, and single quotes are doubled so the value can
    ''' sit inside a quoted SQL literal, for example O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As Object) As String
        If value Is Nothing OrElse IsDBNull(value) Then Return ""
        Return CStr(value).Replace("'", "''")
    End Function

    Private Sub ImportPracDOS()
        Dim T As DataTable
        Dim CountRecord, i, PercenTstep As Integer
        Dim s, FieldsString, InsertString As String
        StatusTable = "Pracownicy"
        s = "SELECT NAZWISKO,IMIE_1,PLEC,DATA_URODZ,IMIE_2,IMIE_OJCA,IMIE_MATKI,MIEJSCE_UR,1,SERIA_NR,PESEL,NIP,KOD_PT,MIEJSCOWOS,GMINA,POWIAT,ULICA,N_DM,N_LK,WOJEWODZ,POCZTA,ROZP_PR,STANOWISKO,WYMIAR_CZ,KODGMINY,TYT_UB,KKCH,TYP_ZATR "
        ' The table name ends in the last two digits of the four-digit current year, taken by
        ' Substring(2).
        s &= "FROM PRAC_" + Now.Year.ToString.Trim.Substring(2)

        T = OleGetQuery(DBaseCN, s)
        CountRecord = T.Rows.Count
        ' PercenTstep is how many rows pass between timing reports. Under 100 rows it is every
        ' row; 2500 rows gives 25.
        If CountRecord < 100 Then
            PercenTstep = 1
        Else
            PercenTstep = CountRecord \ 100
        End If
        Dim wymstring As String
        RecordTimeStart()

        For i = 0 To CountRecord - 1
            ' The VALUES built below must follow these 39 columns position by position; any column
            ' added here needs a value at the same place.
            FieldsString = "NAZWISKO,IMIE1,PLEC,DATAURODZ,IMIE2,IMIEOJCA,IMIEMATKI,MIEJSCEURODZ,DOKRODZ,DokNumer,PESEL,NIP,KOD,MIASTO,GMINADZIELNICA,POWIAT,ULICA,NRDOMU,NRMIESZKANIA,WOJEWODZTWO,POCZTA,DATAPRZYJECIA,STANOWISKO,ETAT,ETAT1,GMINA_KOD,KOD_UBEZPIECZENIA,KasaCH_KOD,Prac_typ,NumerKartoteki,ZUS_IDENTYFIKATOR,UbezpSpol_EMER,UbezpSpol_RENT,UbezpSpol_CHOR,UbezpSpol_WYPAD,UbezpSpol_EMER_F,UbezpSpol_RENT_F,UbezpSpol_CHOR_F,UbezpSpol_WYPAD_F"
            InsertString = "INSERT INTO pracownicy (" & FieldsString & ") "
            InsertString &= "VALUES ("
            InsertString &= "'" & SqlText(T.Rows(i).Item("NAZWISKO")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("IMIE_1")) & "',"
            If IsDBNull(T.Rows(i).Item("PLEC")) Then
                InsertString &= "0,"
            Else
                ' PLEC "K" maps to 1; any other value or null maps to 0.
                InsertString &= IIf(T.Rows(i).Item("PLEC") = "K", 1, 0) & ","
            End If
            If IsDBNull(T.Rows(i).Item("DATA_URODZ")) Then
                InsertString &= "null,"
            Else
                ' A null date becomes SQL null; otherwise Formating.ToDBDate formats it and the
                ' result is quoted.
                InsertString &= "'" & Formating.ToDBDate(CDate(T.Rows(i).Item("DATA_URODZ")), False) & "',"
            End If
            InsertString &= "'" & SqlText(T.Rows(i).Item("IMIE_2")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("IMIE_OJCA")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("IMIE_MATKI")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("MIEJSCE_UR")) & "',"
            ' DOKRODZ is always 1 for DOS rows; SERIA_NR fills DokNumer.
            InsertString &= "1,"
            InsertString &= "'" & SqlText(T.Rows(i).Item("SERIA_NR")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("PESEL")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("NIP")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("KOD_PT")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("MIEJSCOWOS")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("GMINA")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("POWIAT")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("ULICA")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("N_DM")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("N_LK")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("WOJEWODZ")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("POCZTA")) & "',"
            If IsDBNull(T.Rows(i).Item("ROZP_PR")) Then
                InsertString &= "null,"
            Else
                InsertString &= "'" & Formating.ToDBDate(CDate(T.Rows(i).Item("ROZP_PR")), False) & "',"
            End If
            InsertString &= "'" & SqlText(T.Rows(i).Item("STANOWISKO")) & "',"
            Try
                ' WYMIAR_CZ such as "3/4" gives ETAT 3 and ETAT1 4, and a non-numeric part becomes
                ' 0 through Val. A null value or one without "/" throws, and the Catch writes 1,1.
                ' Building into wymstring first keeps a half-parsed value out of InsertString.
                wymstring = Val(CStr(T.Rows(i).Item("WYMIAR_CZ")).Split("/")(0)) & ","
                wymstring &= Val(CStr(T.Rows(i).Item("WYMIAR_CZ")).Split("/")(1)) & ","
                InsertString &= wymstring
            Catch
                InsertString &= "1,1,"
            End Try
            InsertString &= "'" & SqlText(T.Rows(i).Item("KODGMINY")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("TYT_UB")) & "',"
            InsertString &= "'" & SqlText(T.Rows(i).Item("KKCH")) & "',"
            ' Prac_typ is 1 only when TYP_ZATR equals PRACOWNIK ignoring case. A null goes through
            ' ADONET.CorrectNull with an empty default and gives 0.
            Dim TypZatrudnienia As String = CStr(ADONET.CorrectNull(T.Rows(i).Item("TYP_ZATR"), "")).ToUpper
            If TypZatrudnienia = "PRACOWNIK" Then
                InsertString &= ("1,")
            Else
                InsertString &= ("0,")
            End If
            ' These fill NumerKartoteki with 0 and ZUS_IDENTYFIKATOR with 'P', then the four
            ' UbezpSpol flags with 1 and the four _F flags with 0.
            InsertString &= ("0,")
            InsertString &= "'P',"
            InsertString &= ("1,1,1,1,")
            InsertString &= ("0,0,0,0")
            InsertString &= ")"

            ' Each row is its own statement on CurrentCN, which ImportDOs sets to CnKadry before
            ' this call.
            ADONET.ExecuteQuery(CurrentCN, InsertString, False)
            ' Timing is reported every PercenTstep rows and once at the last row, and the timer
            ' then restarts. For 2500 rows the reports come at i=25, 50 … 2475 and 2499. With no
            ' rows the loop body never runs.
            If (i > 0 AndAlso i Mod PercenTstep = 0) Or i = CountRecord - 1 Then
                RecordTimeEnd(i, CountRecord, PercenTstep)
                RecordTimeStart()
            End If
        Next
    End Sub
#End Region

End Class
