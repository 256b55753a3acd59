' Copies company, bank, tax office, equipment, absence, attendance, leave, calendar and
' work-certificate data from the source database into the target tables, with one Import method
' per table. Each method first sets StatusTable to a label for its table. It then builds a source
' SELECT, a target query or parameterised INSERT batch, and the matching column lists, and hands
' them to ImportTable to do the copy. The direct source reads go through OleGetQuery on AccesCN
' and use Access SQL such as TRANSFORM/PIVOT. Several methods then correct the copied rows with
' UPDATEs on CurrentCN, so those fix-ups run only after ImportTable returns.
Imports System.Xml.XPath
Imports Lanlerix.TransferData
Imports Lanlerix.Text
Imports Lanlerix.Common
Imports Lanlerix.Kadry.Data.ADONET
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports Lanlerix.Kadry.Logic

Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies banks together with their addresses, so each source row gives one adresy row and one
    ''' banki row linked to it.
    ''' </summary>
    Private Sub ImportBanki()
        Dim Query, AddQuery As String
        Dim Kolumny() As String
        Dim Kolumny2, AddKolumny As String
        Dim AddKolumnyArray() As String

        StatusTable = "Banki"
        Query = "SELECT * FROM bank"
        ' The batch inserts the address first. scope_identity() then returns the identity just
        ' created in that scope, and this becomes Id_adres of the bank. CrLf separates the two
        ' statements.
        AddQuery = "INSERT INTO adresy (ULICA,NRDOMU,NRMIESZKANIA,KOD,GMINADZIELNICA,MIASTO) VALUES (@ULICA ,@NRDOMU ,@NRMIESZKANIA ,@KOD ,@GMINADZIELNICA ,@MIASTO )" & ControlChars.CrLf
        ' When chkBankiID is checked, the source id is written into banki.id through @ID.
        ' Otherwise the target assigns the ids.
        If chkBankiID.Checked = True Then
            AddQuery &= "INSERT INTO banki (id,NAZWA,NUMER_BANKU,Id_adres) VALUES (@ID ,@NAZWA ,@NUMER_BANKU ,scope_identity())"
        Else
            AddQuery &= "INSERT INTO banki (NAZWA,NUMER_BANKU,Id_adres) VALUES (@NAZWA ,@NUMER_BANKU ,scope_identity())"
        End If

        If chkBankiID.Checked = True Then
            ' Each name here matches one @-parameter in AddQuery, with bank fields first and
            ' address fields after. For example, ULICA feeds @ULICA in the adresy insert.
            Kolumny2 = "ID,NAZWA,NUMER_BANKU,ULICA,NRDOMU,NRMIESZKANIA,KOD,GMINADZIELNICA,MIASTO"
            Kolumny = Kolumny2.Split(",")
            ImportTable(Query, AddQuery, Kolumny, "banki")
        Else
            AddKolumny = "NAZWA,NUMER_BANKU,ULICA,NRDOMU,NRMIESZKANIA,KOD,GMINADZIELNICA,MIASTO"
            AddKolumnyArray = AddKolumny.Split(",")
            ' The table name is passed only in the branch that writes explicit ids. This branch
            ' passes an empty string.
            ImportTable(Query, AddQuery, AddKolumnyArray, "")
        End If
    End Sub

    ''' <summary>
    ''' Uses the same address-then-record batch as ImportBanki, with KONTO in place of NUMER_BANKU.
    ''' Whether source ids are kept follows the same chkBankiID checkbox.
    ''' </summary>
    Private Sub ImportUS()
        Dim Query, AddQuery As String
        Dim Kolumny() As String
        Dim Kolumny2, AddKolumny As String
        Dim AddKolumnyArray() As String
        StatusTable = "Urzędy skarbowe"

        Query = "SELECT * FROM urzedyskarbowe"
        AddQuery = "INSERT INTO adresy (ULICA,NRDOMU,NRMIESZKANIA,KOD,GMINADZIELNICA,MIASTO) VALUES (@ULICA ,@NRDOMU ,@NRMIESZKANIA ,@KOD ,@GMINADZIELNICA ,@MIASTO )"
        If chkBankiID.Checked = True Then
            AddQuery &= "INSERT INTO urzedyskarbowe (id,NAZWA,KONTO,Id_adres) VALUES (@ID ,@NAZWA ,@KONTO ,scope_identity())"
        Else
            AddQuery &= "INSERT INTO urzedyskarbowe (NAZWA,KONTO,Id_adres) VALUES (@NAZWA ,@KONTO ,scope_identity())"
        End If

        If chkBankiID.Checked = True Then
            Kolumny2 = "ID,NAZWA,KONTO,ULICA,NRDOMU,NRMIESZKANIA,KOD,GMINADZIELNICA,MIASTO"
            Kolumny = Kolumny2.Split(",")
            ImportTable(Query, AddQuery, Kolumny, "urzedyskarbowe")
        Else
            AddKolumny = "NAZWA,KONTO,ULICA,NRDOMU,NRMIESZKANIA,KOD,GMINADZIELNICA,MIASTO"
            AddKolumnyArray = AddKolumny.Split(",")
            ImportTable(Query, AddQuery, AddKolumnyArray, "")
        End If
    End Sub

    Private Sub ImportWypadki()
        StatusTable = "Wypadki"
        Dim Query As String = "SELECT * FROM wypadki"
        Dim AddQuery As String = "SELECT * FROM wypadki"
        Dim Kolumny As String = "id,DATA,OPIS"

        ' Source and target queries are the same text here. The columns go as one comma-separated
        ' string rather than as split arrays.
        ImportTable(Query, AddQuery, Kolumny)
    End Sub

    Private Sub ImportWyposazenie()
        StatusTable = "Wyposażenie"
        Dim _Query As String = "SELECT * FROM f_wyp"
        Dim Kolumny As String
        Dim KolumnyZrodla(), KolumnyCelu() As String
        Dim AddQuery As String = "SELECT * FROM Wyposazenie"

        Kolumny = "id"
        ' The two lists differ only in their second name, so both arrays have two entries: id maps
        ' to id and nazwa to name.
        KolumnyZrodla = (Kolumny & ",nazwa").Split(",")
        KolumnyCelu = (Kolumny & ",name").Split(",")

        ImportTable(_Query, AddQuery, KolumnyZrodla, KolumnyCelu)
    End Sub

    Private Sub ImportWyposazeniePrac()
        StatusTable = "Wyposażenie pracowników"
        Dim _Query As String = "SELECT * FROM prac_wyp"
        Dim Kolumny As String
        Dim KolumnyZrodla(), KolumnyCelu() As String
        Dim AddQuery = "SELECT * FROM PracownicyWyposazenie"

        ' Employee id, equipment id and quantity keep their names, so one list serves both sides.
        Kolumny = "prac_id,WYP_ID,ILOSC"
        KolumnyZrodla = Kolumny.Split(",")
        KolumnyCelu = Kolumny.Split(",")

        ImportTable(_Query, AddQuery, KolumnyZrodla, KolumnyCelu)
    End Sub

    Private Sub ImportFirma()
        StatusTable = "Dane firmy"

        ' Existing firma rows on CnFirma are deleted before anything is copied.
        ADONET.ExecuteQuery(CnFirma, "DELETE FROM firma")

        Dim Query As String
        Dim KolumnyZrodla() As String, KolumnyCelu() As String
        Dim czyWlasna As Boolean = False
        ' RODZAJ of the non-archived row decides how the two name parts are joined. With no such
        ' row, or a value other than 1, the NAZWA-first order is used.
        Dim TabelaRodzaj As DataTable = OleGetQuery(AccesCN, "SELECT RODZAJ FROM firma WHERE archiwum=0")
        If TabelaRodzaj.Rows.Count > 0 Then
            If TabelaRodzaj.Rows(0).Item(0) = 1 Then
                czyWlasna = True
            End If
        End If
        If czyWlasna = True Then
            ' For RODZAJ 1 the name is NAZWA1 followed by nazwa. This SELECT has no archiwum
            ' filter, so the order chosen from the current row applies to archived rows too.
            Query = "SELECT archiwum,RODZAJ,NAZWA1 + ' ' + nazwa as Nazwa,REPREZENTANT,NIP,REGON,EKD,US_ID,DATAROZPDZIAL,PodlegaRejestr,REJESTR_NAZWA,REJESTR_ORGAN,REJESTR_DATA," & _
            "REJESTR_NUMER,DZIALALSC,SAD,KOMISJA,JednBudzet,JednPozaBudzet,OrganZalozycielski,DataObowZus,PracChron_Status,PracChron_DataOtrzym,PracChron_DataUtraty,TelefonTrans,BiurRach_Nip,BiurRach_Regon," & _
            "BiurRach_NAZWASKR,UprawnienieKod,UprawnienieNumer,UprawnienieOrgan,UprawnienieData,AdresyDzialalnosci,UprawnionaChorobowe,WYREJ_KOD,WYREJ_DATA,KOD_PRZES_DEK,naglowek_dok,KRS_NUMER,symbol,pit_imie," & _
            "pit_nazwisko,zpchr_typ,nazwaskr,nfz FROM firma"
        Else
            Query = "SELECT archiwum,RODZAJ,NAZWA + ' ' + nazwa1 as Nazwa,REPREZENTANT,NIP,REGON,EKD,US_ID,DATAROZPDZIAL,PodlegaRejestr,REJESTR_NAZWA,REJESTR_ORGAN,REJESTR_DATA," & _
            "REJESTR_NUMER,DZIALALSC,SAD,KOMISJA,JednBudzet,JednPozaBudzet,OrganZalozycielski,DataObowZus,PracChron_Status,PracChron_DataOtrzym,PracChron_DataUtraty,TelefonTrans,BiurRach_Nip,BiurRach_Regon," & _
            "BiurRach_NAZWASKR,UprawnienieKod,UprawnienieNumer,UprawnienieOrgan,UprawnienieData,AdresyDzialalnosci,UprawnionaChorobowe,WYREJ_KOD,WYREJ_DATA,KOD_PRZES_DEK,naglowek_dok,KRS_NUMER,symbol,pit_imie," & _
            "pit_nazwisko,zpchr_typ,nazwaskr,nfz FROM firma"
        End If
        Dim AddQuery As String = "SELECT * FROM firma"
        Dim Kolumny As String = "archiwum,RODZAJ,NAZWA,REPREZENTANT,NIP,REGON,EKD,US_ID,DATAROZPDZIAL,PodlegaRejestr,REJESTR_NAZWA,REJESTR_ORGAN,REJESTR_DATA," & _
        "REJESTR_NUMER,DZIALALSC,SAD,KOMISJA,JednBudzet,JednPozaBudzet,OrganZalozycielski,DataObowZus,PracChron_Status,PracChron_DataOtrzym,PracChron_DataUtraty,TelefonTrans,BiurRach_Nip,BiurRach_Regon," & _
        "BiurRach_NAZWASKR,UprawnienieKod,UprawnienieNumer,UprawnienieOrgan,UprawnienieData,AdresyDzialalnosci,UprawnionaChorobowe,WYREJ_KOD,WYREJ_DATA,KOD_PRZES_DEK,naglowek_dok,KRS_NUMER,symbol,pit_imie," & _
        "pit_nazwisko,zpchr_typ"

        ' Both lists share the long prefix and end in two renamed columns: nazwaskr goes to
        ' NAZWA_SKROCONA and nfz goes to nkp.
        KolumnyZrodla = (Kolumny & ",nazwaskr,nfz").Split(",")
        KolumnyCelu = (Kolumny & ",NAZWA_SKROCONA,nkp").Split(",")
        ImportTable(Query, AddQuery, KolumnyZrodla, KolumnyCelu)
        ' After the copy, non-archived RODZAJ 1 rows get their short name as a prefix. For
        ' example, NAZWA_SKROCONA 'ABC' with nazwa 'X Y' becomes 'ABC - X Y'.
        Query = "UPDATE firma SET nazwa=NAZWA_SKROCONA + ' - ' + nazwa WHERE archiwum=0 and rodzaj=1"
        ADONET.ExecuteQuery(CurrentCN, Query)
    End Sub

    Private Sub ImportFirmaAdresy()
        StatusTable = "Dane firmy - adresy"
        Dim _Query As String = "SELECT * FROM firma_adresy"
        Dim Kolumny As String
        Dim KolumnyZrodla(), KolumnyCelu() As String
        Dim AddQuery = "SELECT * FROM adresy"

        Kolumny = "id,KOD,MIASTO,GMINADZIELNICA,POWIAT,ULICA,NRDOMU,NRMIESZKANIA,WOJEWODZTWO,POCZTA,TELEFON,fax"
        ' id appears twice in the source list, so the source id fills both adresy.id and typ.
        ' kod_gminy goes to GMINA_KOD.
        KolumnyZrodla = (Kolumny & ",id,kod_gminy").Split(",")
        KolumnyCelu = (Kolumny & ",typ,GMINA_KOD").Split(",")

        ImportTable(_Query, AddQuery, KolumnyZrodla, KolumnyCelu)
        ' Any typ above 3 is folded into 4. An address whose source id was 7 ends with typ 4,
        ' while ids 1 to 3 keep their number as typ.
        _Query = "UPDATE adresy SET typ=4 WHERE typ>3"
        ADONET.ExecuteQuery(CurrentCN, _Query)

    End Sub

    Private Sub ImportFirmaKonta()
        StatusTable = "Dane firmy - konta"
        Dim _Query As String = "SELECT * FROM firma_rachbank"
        Dim Kolumny As String
        Dim KolumnyZrodla(), KolumnyCelu() As String
        Dim AddQuery = "SELECT * FROM FIRMAKONTA"

        Kolumny = "id,status"
        ' The account number column numer is renamed to nr_konta, while id and status keep their
        ' names.
        KolumnyZrodla = (Kolumny & ",numer").Split(",")
        KolumnyCelu = (Kolumny & ",nr_konta").Split(",")

        ImportTable(_Query, AddQuery, KolumnyZrodla, KolumnyCelu)
    End Sub

    Private Sub ImportNieobecnosci()
        StatusTable = "Nieobecnosci"
        Dim _Query As String = "SELECT * FROM kal_nieobec"
        Dim Kolumny As String
        Dim KolumnyZrodla(), KolumnyCelu() As String
        Dim AddQuery = "SELECT * FROM nieobecnosci"

        Kolumny = "prac_id,DATA_OD,DATA_DO,TYP,PLATNA_ROK,PLATNA_MIES,KodChoroby,kodnieobecnosci,DEC_TYP"
        ' PLATNA_ROK and PLATNA_MIES are listed twice in the source, so each value lands in both
        ' the start column and its _END twin. godzin becomes godzinnbr.
        KolumnyZrodla = (Kolumny & ",PLATNA_ROK,PLATNA_MIES,godzin").Split(",")
        KolumnyCelu = (Kolumny & ",PLATNA_ROK_END,PLATNA_MIES_END,godzinnbr").Split(",")
        ' The values and their columns are paired by index and must stay the same length.
        Dim Wartosci() As String = {"1"}
        Dim KolumnyWartosci() As String = {"PLATNA_W_CALOSCI"}

        ImportTable(_Query, AddQuery, KolumnyZrodla, KolumnyCelu, Wartosci, KolumnyWartosci)
    End Sub

    ''' <summary>
    ''' Recomputes day and hour counts for every row already in the target nieobecnosci table. If
    ''' that table is empty, the loop does nothing.
    ''' </summary>
    Private Sub ImportNieobecnosciKorekta()
        StatusTable = "Nieobecnosci - korekta"
        Dim cp As New CzasPracy(CurrentCN)
        Dim AddQuery = "SELECT * FROM nieobecnosci"
        Dim TabelaNieobecnosci As DataTable
        TabelaNieobecnosci = Lanlerix.Common.ADONET.GetQuery(CurrentCN, AddQuery)
        RecordTimeStart()
        Dim LicznikMAX As Integer = TabelaNieobecnosci.Rows.Count
        Dim LicznikAKT As Integer = 1
        ' The progress step is about one percent of the rows. CInt rounds halves to even, so 250
        ' rows give 2.5 and then 2, while 50 rows give 0.5 and then 0, which is forced to 1.
        Dim Skok As Integer = CInt(LicznikMAX / 100)
        If Skok = 0 Then Skok = 1
        For Each RowNieobecnosci As DataRow In TabelaNieobecnosci.Rows
            Dim id As Long = RowNieobecnosci.Item("id")
            Dim prac_id As Long = RowNieobecnosci.Item("prac_id")
            Dim data_od As Date = RowNieobecnosci.Item("data_od")
            Dim data_do As Date = RowNieobecnosci.Item("data_do")
            ' Calendar days are counted inclusively. From the 1st to the 3rd of a month, DateDiff
            ' gives 2 and the row stores 3.
            Dim dninb As Integer = DateDiff(DateInterval.Day, data_od, data_do) + 1
            ' Working days and working hours come from CzasPracy for this employee and the same
            ' date range.
            Dim dninbr As Integer = cp.PoliczDniRobocze(prac_id, data_od, data_do)
            Dim godzinnbr As Integer = cp.PoliczGodzinyRobocze(prac_id, data_od, data_do)
            Dim Query As String = "UPDATE nieobecnosci SET "
            Query &= "dninb=" & dninb
            Query &= ",dninbr=" & dninbr
            Query &= ",godzinnbr=" & godzinnbr
            ' Absence types 10, 11, 15, 28 and 32 also get DEC_TYP set to 3. Other types keep the
            ' copied DEC_TYP.
            Select Case CInt(RowNieobecnosci.Item("TYP"))
                Case 10, 11, 15, 28, 32
                    Query &= ",DEC_TYP=3"
            End Select
            Query &= " WHERE id=" & id
            ADONET.ExecuteQuery(CurrentCN, Query)
            ' Each row is timed by a RecordTimeStart/RecordTimeEnd pair, with LicznikAKT counting
            ' from 1 up to LicznikMAX.
            RecordTimeEnd(LicznikAKT, LicznikMAX, Skok)
            LicznikAKT += 1
            RecordTimeStart()
        Next
    End Sub

    Private Sub ImportObecnosci()
        StatusTable = "Obecności"
        Dim _Query As String = ""
        ' This Access crosstab gives one row per employee, year and month. It has a column per
        ' component id, holding the summed SKL_wartosc.
        _Query = "TRANSFORM Sum(PL_OBLICZONE.SKL_wartosc) AS SumaOfSKL_wartosc"
        _Query &= " SELECT PL_OBLICZONE.PRAC_ID, PL_OKRESY.ROK, PL_OKRESY.MIESIAC, Max(PL_OBLICZONE.SKL_wartosc) AS [Suma SKL_wartosc]"
        _Query &= " FROM PL_OBLICZONE INNER JOIN PL_OKRESY ON PL_OBLICZONE.OKRES_ID = PL_OKRESY.ID"
        ' podstawowy=-1 keeps only periods where that flag is true, since Access stores true as
        ' -1.
        _Query &= " WHERE PL_OKRESY.podstawowy=-1 and (((PL_OBLICZONE.SKL_ID) In (4,8,9,10,11,12,13)))"
        _Query &= " GROUP BY PL_OBLICZONE.PRAC_ID, PL_OKRESY.ROK, PL_OKRESY.MIESIAC"
        _Query &= " PIVOT PL_OBLICZONE.SKL_ID In (4,8,9,10,11,12,13);"

        Dim Kolumny As String
        Dim KolumnyZrodla(), KolumnyCelu() As String
        Dim AddQuery = "SELECT * FROM obecnosci"

        Kolumny = "prac_id,rok,miesiac"
        ' The pivot columns are named by component id, so source names 4 to 13 pair by position
        ' with the targets: 4 goes to DniPrzepracowane, 8 to GodzinyRazem, and so on through 13 to
        ' GodzinyNocne.
        KolumnyZrodla = (Kolumny & ",4,8,9,10,11,12,13").Split(",")
        KolumnyCelu = (Kolumny & ",DniPrzepracowane,GodzinyRazem,GodzinyNormalne,Nadgodziny1,Nadgodziny2,Nadgodziny3,GodzinyNocne").Split(",")
        ' Nadgodziny0 is paired with the value 0.
        Dim Wartosci() As String = {"0"}
        Dim KolumnyWartosci() As String = {"Nadgodziny0"}

        ImportTable(_Query, AddQuery, KolumnyZrodla, KolumnyCelu, Wartosci, KolumnyWartosci)
    End Sub

    Private Sub ImportUrlopy2004()
        StatusTable = "Urlopy - 2004"
        Dim Query As String
        Dim Kolumny As String
        Dim KolumnyArray() As String
        Dim AddQuery As String
        Dim AddKolumnyArray() As String

        ' For 2004, carried-over and due leave are multiplied by normacp, while RAZEM_NALEZNY,
        ' used and remaining leave come from the hour columns. Later years read hour columns for
        ' all of them.
        Query = "SELECT PRZYSLUGUJEOD,DzienDlaDziecka,prac_id,(Z_ZESZLEGO * normacp) as Z_ZESZLEGO,"
        Query &= "naleznygodz as RAZEM_NALEZNY,(nalezny * normacp) as NALEZNY,wykorzystaneh as WYKORZYSTANE,pozostaloh as POZOSTALO,rok as rok_id"
        Query &= " FROM kal_urlop WHERE rok=2004"
        AddQuery = "SELECT * FROM urlopy"

        Kolumny = "PRZYSLUGUJEOD,DzienDlaDziecka,prac_id,Z_ZESZLEGO,RAZEM_NALEZNY,NALEZNY,WYKORZYSTANE,POZOSTALO,rok_id"
        KolumnyArray = Kolumny.Split(",")

        AddKolumnyArray = Kolumny.Split(",")
        ' UrlopNaNiedyspozcyje is paired with 4, its starting value before the correction below.
        Dim Wartosci() As String = {"4"}
        Dim KolumnyWartosci() As String = {"UrlopNaNiedyspozcyje"}

        ImportTable(Query, AddQuery, KolumnyArray, AddKolumnyArray, Wartosci, KolumnyWartosci)

        ' For each employee, this is 4 minus the days of type 32 absences ending in 2004, with
        ' each absence counted inclusively. Two one-day absences give 4 - 2 = 2. Employees without
        ' such absences are missing from this result and keep 4.
        Query = "SELECT prac_id,4-SUM(data_do-data_od+1) as dni FROM kal_nieobec WHERE typ=32 and year(data_do)=2004 GROUP BY prac_id"
        Dim Tabela As DataTable = OleGetQuery(AccesCN, Query)
        For Each Row As DataRow In Tabela.Rows
            Query = "UPDATE urlopy SET UrlopNaNiedyspozcyje=" & Row.Item("dni")
            Query &= " WHERE rok_id=2004 and prac_id=" & Row.Item("prac_id")
            ADONET.ExecuteQuery(CurrentCN, Query)
        Next

        ' Negative remaining leave is clamped to 0 across the whole urlopy table, not only in the
        ' 2004 rows.
        Query = "UPDATE urlopy SET POZOSTALO=0 WHERE POZOSTALO<0"
        ADONET.ExecuteQuery(CurrentCN, Query)
    End Sub

    Private Sub ImportUrlopy2005()
        StatusTable = "Urlopy - 2005"
        Dim Query As String
        Dim Kolumny As String
        Dim KolumnyArray() As String
        Dim AddQuery As String
        Dim AddKolumnyArray() As String
        ' From 2005 on, the hour columns are read directly under the target names.
        Query = "SELECT PRZYSLUGUJEOD,DzienDlaDziecka,prac_id,Z_ZESZLEGOh as Z_ZESZLEGO,"
        Query &= "RAZEM_NALEZNYH as RAZEM_NALEZNY,naleznygodz as NALEZNY,wykorzystaneh as WYKORZYSTANE,pozostaloh as POZOSTALO,rok as rok_id"
        Query &= " FROM kal_urlop WHERE rok=2005"
        AddQuery = "SELECT * FROM urlopy"

        Kolumny = "PRZYSLUGUJEOD,DzienDlaDziecka,prac_id,Z_ZESZLEGO,RAZEM_NALEZNY,NALEZNY,WYKORZYSTANE,POZOSTALO,rok_id"

        KolumnyArray = Kolumny.Split(",")

        AddKolumnyArray = Kolumny.Split(",")
        Dim Wartosci() As String = {"4"}
        Dim KolumnyWartosci() As String = {"UrlopNaNiedyspozcyje"}

        ImportTable(Query, AddQuery, KolumnyArray, AddKolumnyArray, Wartosci, KolumnyWartosci)
        ' Applies the same type 32 correction as for 2004, limited to absences ending in 2005.
        Query = "SELECT prac_id,4-SUM(data_do-data_od+1) as dni FROM kal_nieobec WHERE typ=32 and year(data_do)=2005 GROUP BY prac_id"
        Dim Tabela As DataTable = OleGetQuery(AccesCN, Query)
        For Each Row As DataRow In Tabela.Rows
            Query = "UPDATE urlopy SET UrlopNaNiedyspozcyje=" & Row.Item("dni")
            Query &= " WHERE rok_id=2005 and prac_id=" & Row.Item("prac_id")
            ADONET.ExecuteQuery(CurrentCN, Query)
        Next

        Query = "UPDATE urlopy SET POZOSTALO=0 WHERE POZOSTALO<0"
        ADONET.ExecuteQuery(CurrentCN, Query)
    End Sub

    ''' <summary>
    ''' Follows the same steps as ImportUrlopy2005 for the year given in Rok. Rok selects the source
    ''' rows and scopes the correction UPDATE.
    ''' </summary>
    Private Sub ImportUrlopy2006_further(ByVal Rok As Integer)
        StatusTable = "Urlopy - " & Rok
        Dim Query As String
        Dim Kolumny As String
        Dim KolumnyArray() As String
        Dim AddQuery As String
        Dim AddKolumnyArray() As String

        Query = "SELECT PRZYSLUGUJEOD,DzienDlaDziecka,prac_id,Z_ZESZLEGOh as Z_ZESZLEGO,"
        Query &= "RAZEM_NALEZNYH as RAZEM_NALEZNY,naleznygodz as NALEZNY,wykorzystaneh as WYKORZYSTANE,pozostaloh as POZOSTALO,rok as rok_id"
        Query &= " FROM kal_urlop WHERE rok=" & Rok
        AddQuery = "SELECT * FROM urlopy"

        Kolumny = "PRZYSLUGUJEOD,DzienDlaDziecka,prac_id,Z_ZESZLEGO,RAZEM_NALEZNY,NALEZNY,WYKORZYSTANE,POZOSTALO,rok_id"

        KolumnyArray = Kolumny.Split(",")

        AddKolumnyArray = Kolumny.Split(",")
        Dim Wartosci() As String = {"4"}
        Dim KolumnyWartosci() As String = {"UrlopNaNiedyspozcyje"}

        ImportTable(Query, AddQuery, KolumnyArray, AddKolumnyArray, Wartosci, KolumnyWartosci)
        Query = "SELECT prac_id,4-SUM(data_do-data_od+1) as dni FROM kal_nieobec WHERE typ=32 and year(data_do)=" & Rok & "  GROUP BY prac_id"
        Dim Tabela As DataTable = OleGetQuery(AccesCN, Query)
        For Each Row As DataRow In Tabela.Rows
            Query = "UPDATE urlopy SET UrlopNaNiedyspozcyje=" & Row.Item("dni")
            Query &= " WHERE rok_id=" & Rok & " and prac_id=" & Row.Item("prac_id")
            ADONET.ExecuteQuery(CurrentCN, Query)
        Next

        Query = "UPDATE urlopy SET POZOSTALO=0 WHERE POZOSTALO<0"
        ADONET.ExecuteQuery(CurrentCN, Query)
    End Sub

    Private Sub ImportKalendarz()
        StatusTable = "Kalendarz"
        Dim _Query As String = ""
        Dim Kolumny As String
        Dim KolumnyArray() As String
        Dim AddQuery As String
        Dim AddKolumny As String

        ' KAL_TYPDNI is joined seven times, once per weekday column from PONIEDZIALEK to
        ' NIEDZIELA. Each join's GDZ1 becomes g1 to g7 in that order.
        _Query = "SELECT KALENDARZ.ID, KALENDARZ.NAZWA, KAL_TYPDNI.GDZ1 AS g1, KAL_TYPDNI_1.GDZ1 AS g2, KAL_TYPDNI_2.GDZ1 AS g3, KAL_TYPDNI_3.GDZ1 AS g4, KAL_TYPDNI_4.GDZ1 AS g5, KAL_TYPDNI_5.GDZ1 AS g6, KAL_TYPDNI_6.GDZ1 AS g7"
        _Query &= " FROM ((((((KALENDARZ INNER JOIN KAL_TYPDNI ON KALENDARZ.PONIEDZIALEK = KAL_TYPDNI.ID) INNER JOIN KAL_TYPDNI AS KAL_TYPDNI_1 ON KALENDARZ.WTOREK = KAL_TYPDNI_1.ID) INNER JOIN KAL_TYPDNI AS KAL_TYPDNI_2 ON KALENDARZ.SRODA = KAL_TYPDNI_2.ID) INNER JOIN KAL_TYPDNI AS KAL_TYPDNI_3 ON KALENDARZ.CZWARTEK = KAL_TYPDNI_3.ID) INNER JOIN KAL_TYPDNI AS KAL_TYPDNI_4 ON KALENDARZ.PIATEK = KAL_TYPDNI_4.ID) INNER JOIN KAL_TYPDNI AS KAL_TYPDNI_5 ON KALENDARZ.SOBOTA = KAL_TYPDNI_5.ID) INNER JOIN KAL_TYPDNI AS KAL_TYPDNI_6 ON KALENDARZ.NIEDZIELA = KAL_TYPDNI_6.ID;"
        Kolumny = "id,NAZWA,G1,G2,G3,G4,G5,G6,G7"
        AddKolumny = "@id ,@NAZWA ,@G1 ,@G2 ,@G3 ,@G4 ,@G5 ,@G6 ,@G7 "

        ' Calendar rows are inserted with their source id and a fixed rok of 2004. The table name
        ' kalendarze is passed, as in the id-keeping branch of ImportBanki.
        AddQuery = "INSERT INTO kalendarze (" & Kolumny & ",rok) "
        AddQuery &= "VALUES (" & AddKolumny & ",2004)"

        KolumnyArray = (Kolumny).Split(",")

        ImportTable(_Query, AddQuery, KolumnyArray, "kalendarze")
    End Sub

    Private Sub ImportListyPlac()
        StatusTable = "Listy płac"
    End Sub

    Private Sub ImportListyPlacDetale()
        StatusTable = "Listy płac - detale"
    End Sub

    Private Sub ImportSwiadectwoPracy()
        StatusTable = "Świadectwa pracy"
        ' DANE is aliased as dane1 so that the source name matches the target column DANE1.
        Dim _Query As String = "SELECT prac_id,DATA,DATAOD,DATADO,DANE as dane1 FROM prac_sp"
        Dim Kolumny As String
        Dim KolumnyZrodla(), KolumnyCelu() As String
        Dim AddQuery = "SELECT * FROM prac_sp"

        Kolumny = "prac_id,DATA,DATAOD,DATADO,DANE1"

        KolumnyZrodla = Kolumny.Split(",")
        KolumnyCelu = Kolumny.Split(",")

        ImportTable(_Query, AddQuery, KolumnyZrodla, KolumnyCelu)
    End Sub

End Class
