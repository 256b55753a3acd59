' Copies staff and payroll data from a source database into the current one, one table per method.
' Most methods set StatusTable, build a source SELECT, a destination INSERT or table SELECT and
' matching column lists, and pass them to an ImportTable overload. Follow-up UPDATE statements on
' CurrentCN or CnKadry then renumber payroll components, set type codes and replace nulls.
' ImportSkladnikiPlacowe creates a new ErrorID list, and ImportPlacePracownikow and
' ImportObliczonePlace loop over ErrorID, so the component import must come before those two.
' ImportTableSQL runs its own row loop and sends one INSERT per source row.
Option Strict Off
Option Explicit On 

Imports Lanlerix.Common
Imports System.IO

Imports BiznesmenLib.Spolki
Imports KadryLogic

Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the whole source table into memory, then sends one statement per row to CurrentCN.
    ''' UpdateInsert fills the statement from the row using the names in Fields. An empty
    ''' IdentyTable skips the identity handling altogether.
    ''' </summary>
    Private Sub ImportTableSQL(ByVal SqlSource As String, ByVal SQlInsert As String, ByVal Fields() As String, Optional ByVal IdentyTable As String = "")

        Dim Table As DataTable
        Dim CntTable, Cnt As Integer
        Dim Istart As String = ""

        ' The SET IDENTITY_INSERT prefix is added to the start of every row's statement, not sent
        ' once before the loop. This way it is part of the same command that carries each insert.
        If IdentyTable <> "" Then
            ' Gdy jest ID jako Autonumerowany to Trzeba go włączyć zeby import był poprawny
            Istart = "SET IDENTITY_INSERT " & IdentyTable & " ON" & vbNewLine
        End If


        ' The PlatnikSQl flag decides whether the source is read through ADONET on PlatnikCN or
        ' through OLE on PlatnikAccesCN. The loop below works the same for both.
        If PlatnikSQl Then
            Table = ADONET.GetQuery(PlatnikCN, SqlSource)
        Else
            Table = OleGetQuery(PlatnikAccesCN, SqlSource)
        End If

        CntTable = Table.Rows.Count
        Dim iL As Integer
        Dim Query As String

        ' Progress is reported every 1% of the rows, or after every row below 100 rows. For 2500
        ' rows iL=25, so reports come at rows 25, 50, … and at the last row.
        ' Procenty
        Select Case CntTable
            Case Is < 100
                iL = 1
            Case Else
                ' Integer division keeps iL at 1 or more for 100 rows and above, so the Mod below
                ' never divides by zero. For example, 250 rows give iL=2.
                iL = CntTable \ 100
        End Select

        RecordTimeStart()

        ' Pętla dodania
        For Cnt = 0 To CntTable - 1
            Query = UpdateInsert(Istart & SQlInsert, Fields, Table.Rows(Cnt))
            ADONET.ExecuteQuery(CurrentCN, Query)
            ' Row 0 is only reported when it is also the last row, as with a one-row table. With
            ' zero rows the loop body never runs and no progress is recorded.
            If ((Cnt > 0 AndAlso (Cnt Mod iL) = 0) Or Cnt = CntTable - 1) Then
                RecordTimeEnd(Cnt, CntTable, iL)
                RecordTimeStart()
            End If
        Next

        ' The OFF statement runs only after every row has been sent. If an insert throws,
        ' execution leaves the method before this line.
        If IdentyTable <> "" Then
            ADONET.ExecuteQuery(CurrentCN, " SET IDENTITY_INSERT " & IdentyTable & " OFF")
        End If

    End Sub
    ''' <summary>
    ''' Imports employees by joining personal data with their ZUS data, one row per matching id. It
    ''' then rewrites type codes on the inserted rows.
    ''' </summary>
    Private Sub ImportPrac()
        Dim QSource, SqlInsert, Fields, Fields2, Fields3 As String
        StatusTable = "Pracownicy"
        QSource = "SELECT prac_dane.*,prac_ZUS.* FROM prac_dane INNER JOIN prac_ZUS ON prac_dane.id=prac_ZUS.prac_id"

        ' Destination column list. It must stay in the same order and have the same count as the
        ' VALUES list in Fields2.
        Fields = "ID,NumerKartoteki,NAZWISKO,IMIE1,PLEC,DATAURODZ,NAZWISKOPAN,IMIE2,IMIEOJCA,IMIEMATKI,NAZWPANMATKI,MIEJSCEURODZ,NARODOWOSC,OBYWATELSTWO,STANCYWILNY,DATASLUBU,DOWODWYDANY,PESEL,NIP,DOKRODZ,DokNumer,KOD,MIASTO,GMINADZIELNICA,POWIAT,ULICA,NRDOMU,NRMIESZKANIA,TELEFON1,TELEFON2,WOJEWODZTWO,POCZTA,AM_KOD,AM_MIASTO,AM_GMINADZIELNICA,AM_POWIAT,AM_ULICA,AM_NRDOMU,AM_NRMIESZKANIA,AM_TELEFON1,AM_TELEFON2,AK_KOD,AK_MIASTO,AK_GMINADZIELNICA,AK_POWIAT,AK_ULICA,AK_NRDOMU,AK_NRMIESZKANIA,AK_TELEFON1,AK_TELEFON2,DATAPRZYJECIA,DATAZWOLNIENIA,STANOWISKO,ETAT,ETAT1,CUDZ_KARTASTALA,CUDZ_KARTACZAS,AK_EMAIL,Pracodawca_typ,Pracodawca_typ_dla,WSPOLNE_GOSPOD,ZUS_IDENTYFIKATOR,ZGLOS_SPOL,ZGLOS_ZDROW,UbezpSpol_EMER,UbezpSpol_RENT,UbezpSpol_CHOR,UbezpSpol_WYPAD,UbezpSpol_EMER_F,UbezpSpol_RENT_F,UbezpSpol_CHOR_F,UbezpSpol_WYPAD_F,UbezpSpolDobr_EMER,UbezpSpolDobr_RENT,UbezpSpolDobr_CHOR,WYREJ_UBSPOL,WYREJ_UBZDROW,WYREJ_EMER,WYREJ_RENT,WYREJ_CHOR,WYREJ_WYPAD,WYREJ_ZDROW,KOD_UBEZPIECZENIA,Ochr_zrodlo_danych,Ochr_sprzeciw,Ochr_udostepniono,Ochr_Add_user,Ochr_Edit_user,Ochr_Add_date,Ochr_edit_date,GMINA_KOD,grupa_id,Prac_typ,KasaCH_KOD,KAL_ID,UbezpSpol_FP,UbezpSpol_FGSP,BANK_KONTO"
        ' The bank_id,us_id pair is added to Fields, Fields2 and Fields3 under the same checkbox.
        ' The three lists must stay the same length as each other.
        If chkBankiID.Checked = True Then
            Fields &= ",bank_id,us_id"
        End If


        SqlInsert = "INSERT INTO pracownicy (" & Fields & ") "
        ' Prac_typ always gets the literal 0, so it has no parameter. GMINA_KOD gets @kod_gminy,
        ' and grupa_id gets @dzial_id.
        Fields2 = "@ID ,@NumerKartoteki ,@NAZWISKO ,@IMIE1 ,@PLEC ,@DATAURODZ ,@NAZWISKOPAN ,@IMIE2 ,@IMIEOJCA ,@IMIEMATKI ,@NAZWPANMATKI ,@MIEJSCEURODZ ,@NARODOWOSC ,@OBYWATELSTWO ,@STANCYWILNY ,@DATASLUBU ,@DOWODWYDANY ,@PESEL ,@NIP ,@DOKRODZ ,@DokNumer ,@KOD ,@MIASTO ,@GMINADZIELNICA ,@POWIAT ,@ULICA ,@NRDOMU ,@NRMIESZKANIA ,@TELEFON1 ,@TELEFON2 ,@WOJEWODZTWO ,@POCZTA ,@AM_KOD ,@AM_MIASTO ,@AM_GMINADZIELNICA ,@AM_POWIAT ,@AM_ULICA ,@AM_NRDOMU ,@AM_NRMIESZKANIA ,@AM_TELEFON1 ,@AM_TELEFON2 ,@AK_KOD ,@AK_MIASTO ,@AK_GMINADZIELNICA ,@AK_POWIAT ,@AK_ULICA ,@AK_NRDOMU ,@AK_NRMIESZKANIA ,@AK_TELEFON1 ,@AK_TELEFON2 ,@DATAPRZYJECIA ,@DATAZWOLNIENIA ,@STANOWISKO ,@ETAT ,@ETAT1 ,@CUDZ_KARTASTALA ,@CUDZ_KARTACZAS ,@AK_EMAIL ,@Pracodawca_typ ,@Pracodawca_typ_dla ,@WSPOLNE_GOSPOD ,@ZUS_IDENTYFIKATOR ,@ZGLOS_SPOL ,@ZGLOS_ZDROW ,@UbezpSpol_EMER ,@UbezpSpol_RENT ,@UbezpSpol_CHOR ,@UbezpSpol_WYPAD ,@UbezpSpol_EMER_F ,@UbezpSpol_RENT_F ,@UbezpSpol_CHOR_F ,@UbezpSpol_WYPAD_F ,@UbezpSpolDobr_EMER ,@UbezpSpolDobr_RENT ,@UbezpSpolDobr_CHOR ,@WYREJ_UBSPOL ,@WYREJ_UBZDROW ,@WYREJ_EMER ,@WYREJ_RENT ,@WYREJ_CHOR ,@WYREJ_WYPAD ,@WYREJ_ZDROW ,@KOD_UBEZPIECZENIA ,@Ochr_zrodlo_danych ,@Ochr_sprzeciw ,@Ochr_udostepniono ,@Ochr_Add_user ,@Ochr_Edit_user ,@Ochr_Add_date ,@Ochr_edit_date ,@kod_gminy ,@dzial_id ,0 ,@KasaCH_KOD ,@KAL_ID ,@UbezpSpol_FP ,@UbezpSpol_FGSP ,@BANK_KONTO "
        If chkBankiID.Checked Then
            Fields2 &= ",@bank_id ,@us_id "
        End If

        SqlInsert &= "VALUES (" & Fields2 & ")"
        ' Names passed to ImportTable. This list leaves out Prac_typ and uses kod_gminy and
        ' dzial_id in place of GMINA_KOD and grupa_id, which matches the parameter names in
        ' Fields2.
        Fields3 = "ID,NumerKartoteki,NAZWISKO,IMIE1,PLEC,DATAURODZ,NAZWISKOPAN,IMIE2,IMIEOJCA,IMIEMATKI,NAZWPANMATKI,MIEJSCEURODZ,NARODOWOSC,OBYWATELSTWO,STANCYWILNY,DATASLUBU,DOWODWYDANY,PESEL,NIP,DOKRODZ,DokNumer,KOD,MIASTO,GMINADZIELNICA,POWIAT,ULICA,NRDOMU,NRMIESZKANIA,TELEFON1,TELEFON2,WOJEWODZTWO,POCZTA,AM_KOD,AM_MIASTO,AM_GMINADZIELNICA,AM_POWIAT,AM_ULICA,AM_NRDOMU,AM_NRMIESZKANIA,AM_TELEFON1,AM_TELEFON2,AK_KOD,AK_MIASTO,AK_GMINADZIELNICA,AK_POWIAT,AK_ULICA,AK_NRDOMU,AK_NRMIESZKANIA,AK_TELEFON1,AK_TELEFON2,DATAPRZYJECIA,DATAZWOLNIENIA,STANOWISKO,ETAT,ETAT1,CUDZ_KARTASTALA,CUDZ_KARTACZAS,AK_EMAIL,Pracodawca_typ,Pracodawca_typ_dla,WSPOLNE_GOSPOD,ZUS_IDENTYFIKATOR,ZGLOS_SPOL,ZGLOS_ZDROW,UbezpSpol_EMER,UbezpSpol_RENT,UbezpSpol_CHOR,UbezpSpol_WYPAD,UbezpSpol_EMER_F,UbezpSpol_RENT_F,UbezpSpol_CHOR_F,UbezpSpol_WYPAD_F,UbezpSpolDobr_EMER,UbezpSpolDobr_RENT,UbezpSpolDobr_CHOR,WYREJ_UBSPOL,WYREJ_UBZDROW,WYREJ_EMER,WYREJ_RENT,WYREJ_CHOR,WYREJ_WYPAD,WYREJ_ZDROW,KOD_UBEZPIECZENIA,Ochr_zrodlo_danych,Ochr_sprzeciw,Ochr_udostepniono,Ochr_Add_user,Ochr_Edit_user,Ochr_Add_date,Ochr_edit_date,kod_gminy,dzial_id,KasaCH_KOD,KAL_ID,UbezpSpol_FP,UbezpSpol_FGSP,BANK_KONTO"
        If chkBankiID.Checked Then
            Fields3 &= ",bank_id,us_id"
        End If

        ImportTable(QSource, SqlInsert, Fields3.Split(","c), "pracownicy")

        ' These three updates must run in this order. If the grupa_id=1 update ran first, its rows
        ' would get Pracodawca_typ=4 and then be turned into Prac_typ=2 by this statement.
        QSource = "UPDATE pracownicy SET Prac_typ=2,Pracodawca_typ=0 WHERE Pracodawca_typ=4"
        ADONET.ExecuteQuery(CurrentCN, QSource)

        QSource = "UPDATE pracownicy SET Prac_typ=3,Pracodawca_typ=4 WHERE grupa_id=1"
        ADONET.ExecuteQuery(CurrentCN, QSource)

        ' Runs last because it clears grupa_id=1, which the update above uses to pick its rows.
        QSource = "UPDATE pracownicy SET grupa_id=0 WHERE grupa_id=1"
        ADONET.ExecuteQuery(CurrentCN, QSource)

    End Sub

    Private Sub ImportHistoriaZatrudnienia()
        StatusTable = "Historia zatrudnienia"
        Dim QSource, QInsert, FieldsAccess As String
        Dim FieldsF(), FieldsA(), Fields3() As String
        QSource = "SELECT * FROM prac_hiszatr"

        QInsert = "SELECT * FROM historiazatrudnienia"

        FieldsAccess = "prac_id,ZAKLADNAZWA,ZAKLADADRES,STANOWISKO,WARUNKIZWOL,staz_tafirma"
        ' FieldsA and FieldsF share their first six names. Their last five line up by position:
        ' staz_lat with STAZ_fL, and so on up to okres_do with DATA_DO.
        FieldsA = (FieldsAccess & ",staz_lat,staz_mies,Staz_dni,okres_od,okres_do").Split(","c)
        FieldsF = (FieldsAccess & ",STAZ_fL,STAZ_fM,STAZ_fD,DATA_OD,DATA_DO").Split(","c)
        ' The same empty array is passed as both of the last two arguments, so no extra constant
        ' columns are given.
        Fields3 = New String() {}
        ImportTable(QSource, QInsert, FieldsA, FieldsF, Fields3, Fields3)

    End Sub
    Private Sub ImportRodzina()
        StatusTable = "Rodzina"
        Dim QAcces, QInsert, FieldsAccess As String
        Dim FieldsF(), FieldsA(), Fields3() As String
        QAcces = "SELECT * FROM prac_rodz"
        QInsert = "SELECT * FROM pracownicyrodzina"

        FieldsAccess = "prac_id,NAZWISKO,IMIE1,PESEL,NIP,DATAURODZ,DokRodz,DokNumer,POKREWIENSTWO,UPRAWNIONA_UBEZP,UPR_Datauzysk,UPR_DataUtraty,WspolGosp,Niepelnosprawnosc_KOD,InnyAdres,KOD,MIASTO,GMINADZIELNICA,ULICA,NRDOMU,NRMIESZKANIA,TELEFON1,TELEFON2,WylUtrzymanie"
        FieldsA = FieldsAccess.Split(","c)
        ' Both lists come from the same string, so source and destination use the same column
        ' names.
        FieldsF = FieldsAccess.Split(","c)
        Fields3 = New String() {}
        ImportTable(QAcces, QInsert, FieldsA, FieldsF, Fields3, Fields3)

    End Sub

    Private Sub ImportDzialy()
        StatusTable = "Działy"
        Dim Field, QAcces, FieldIns, QInsert As String
        Dim AccesF() As String
        ' The id>1 filter leaves out source rows with id 0 and 1. The nazwa column is aliased to
        ' name so that the source columns match the @name parameter and the list in FieldIns.
        QAcces = "SELECT id,nazwa as name FROM f_dzial WHERE id>1"
        FieldIns = "id,name"
        Field = "@id ,@name "
        QInsert = "INSERT INTO dzialy (" & FieldIns & ") "
        QInsert &= "VALUES (" & Field & ")"

        AccesF = FieldIns.Split(","c)
        ImportTable(QAcces, QInsert, AccesF, "dzialy")

    End Sub

    Private Sub ImportOkresyPlacowe()
        StatusTable = "Okresy płacowe"
        ' Deletes every existing period before the insert so that a second run does not insert the
        ' same ids again.
        ADONET.ExecuteQuery(CnKadry, "DELETE FROM placeokresy")
        Dim QAcces, FieldIns, QInsert, Fields As String
        Dim FieldsOLE() As String

        ' MIESIAC and ROK are aliased to MIES_ID and ROK_ID, so one name list, FieldIns, serves
        ' both the source columns and the parameters.
        QAcces = "SELECT id,NAZWA,ZUS_MIESIAC,ZUS_ROK,US_MIESIAC,US_ROK,WYP_DZIEN,WYP_MIESIAC,WYP_ROK,WYPLATA_NR,PODSTAWOWY,ZAMKNIETY,TYP,MIESIAC AS MIES_ID,ROK AS ROK_ID FROM PL_OKRESY"
        FieldIns = "id,NAZWA,ZUS_MIESIAC,ZUS_ROK,US_MIESIAC,US_ROK,WYP_DZIEN,WYP_MIESIAC,WYP_ROK,WYPLATA_NR,PODSTAWOWY,ZAMKNIETY,TYP,MIES_ID,ROK_ID"
        Fields = "@id ,@NAZWA ,@ZUS_MIESIAC ,@ZUS_ROK ,@US_MIESIAC ,@US_ROK ,@WYP_DZIEN ,@WYP_MIESIAC ,@WYP_ROK ,@WYPLATA_NR ,@PODSTAWOWY ,@ZAMKNIETY ,@TYP ,@MIES_ID ,@ROK_ID "
        QInsert = "INSERT INTO placeokresy ( " & FieldIns & ")"
        QInsert &= "VALUES (" & Fields & ")"
        FieldsOLE = FieldIns.Split(","c)
        ImportTable(QAcces, QInsert, FieldsOLE, "placeokresy")

    End Sub

    Private Sub ImportSkladnikiPlacowe()
        StatusTable = "Składniki płacowe"
        ' Starts a new, empty list on each run. ImportPlacePracownikow and ImportObliczonePlace
        ' read it later to move some component ids.
        ErrorID = New ArrayList

        Dim Fields, QInsert, QSource, Fields3 As String

        QSource = "SELECT id,GRUPA_ID,NAZWA,SYSTEMOWY,OBLICZANY_PROG,FOR_ALL,VISIBLE,STALY,POZIOM,TRAKTUJ_JAKO,DEC_URLOP,DEC_CHOROBA,POTRACENIE,KONTROLA,ZUS_KOD,ZAOKR,srd_chor_typ,Typ_zaokres,DOD_NETTO,DOD_BRUTTO,DOD_PODSTOPOD,DOD_DOWYPLATY,DOD_ZUS1,DOD_ZUS2,DOD_ZUS3,DOD_ZUS4,DOD_SRDURLOP,DOD_SRDDCHOROBA,DOD_Stazpracy,DOD_PREMIA,DOD_POTRWYPLATY,DOD_POM1,DOD_POM2,DOD_POM3,DOD_POM4,DOD_POM5,DOD_POM6,DOD_POM7,DOD_POM8,DOD_POM9,DOD_POM10, WART_KWOTA as wartosc "
        ' Takes groups 3 and above 11, plus group 2 only for ids above 171. For example, group 2
        ' with id 171 is skipped, but id 172 is imported.
        QSource &= "FROM pl_skl WHERE (grupa_id=3 or grupa_id>11) or (grupa_id=2 and id>171)"
        Fields3 = "id,GRUPA_ID,NAZWA,SYSTEMOWY,OBLICZANY_PROG,FOR_ALL,VISIBLE,STALY,POZIOM,TRAKTUJ_JAKO,DEC_URLOP,DEC_CHOROBA,POTRACENIE,KONTROLA,ZUS_KOD,ZAOKR,srd_chor_typ,Typ_zaokres,DOD_NETTO,DOD_BRUTTO,DOD_PODSTOPOD,DOD_DOWYPLATY,DOD_ZUS1,DOD_ZUS2,DOD_ZUS3,DOD_ZUS4,DOD_SRDURLOP,DOD_SRDDCHOROBA,DOD_Stazpracy,DOD_PREMIA,DOD_POTRWYPLATY,DOD_POM1,DOD_POM2,DOD_POM3,DOD_POM4,DOD_POM5,DOD_POM6,DOD_POM7,DOD_POM8,DOD_POM9,DOD_POM10,wartosc"

        QInsert = "INSERT INTO placeskladniki (" & Fields3 & ") "
        ' GRUPA_ID is always given the literal 3, whatever the source group was. So every imported
        ' component lands in group 3 before the updates below.
        Fields = "@id ,3 ,@NAZWA ,@SYSTEMOWY ,@OBLICZANY_PROG ,@FOR_ALL ,@VISIBLE ,@STALY ,@POZIOM ,@TRAKTUJ_JAKO ,@DEC_URLOP ,@DEC_CHOROBA ,@POTRACENIE ,@KONTROLA ,@ZUS_KOD ,@ZAOKR ,@srd_chor_typ ,@Typ_zaokres ,@DOD_NETTO ,@DOD_BRUTTO ,@DOD_PODSTOPOD ,@DOD_DOWYPLATY ,@DOD_ZUS1 ,@DOD_ZUS2 ,@DOD_ZUS3 ,@DOD_ZUS4 ,@DOD_SRDURLOP ,@DOD_SRDDCHOROBA ,@DOD_Stazpracy ,@DOD_PREMIA ,@DOD_POTRWYPLATY ,@DOD_POM1 ,@DOD_POM2 ,@DOD_POM3 ,@DOD_POM4 ,@DOD_POM5 ,@DOD_POM6 ,@DOD_POM7 ,@DOD_POM8 ,@DOD_POM9 ,@DOD_POM10 ,@wartosc "
        QInsert &= "VALUES (" & Fields & ")"

        ImportTable(QSource, QInsert, Fields3.Split(","c), "placeskladniki")

        ' Poprawa wprowadzania wartości kwoty w składnikach,
        QSource = "UPDATE placeskladniki SET wartosc=replace(wartosc,'.',',') WHERE GRUPA_ID=3"
        ' Runs before the regrouping to 12, so the rows about to be moved also get their decimal
        ' point changed, for example 12.50 becomes 12,50.
        ADONET.ExecuteQuery(CurrentCN, QSource)

        'Dodanie zasiłków do tabeli zasiłków
        QSource = "UPDATE placeskladniki SET GRUPA_ID=12 WHERE traktuj_jako=131"
        ADONET.ExecuteQuery(CurrentCN, QSource)

    End Sub

    Private Sub ImportPlacePracownikow()
        StatusTable = "Płace pracowników"
        Dim Fields3, SelectQuery As String
        Dim QSource, QInsert2 As String
        Dim Fields4(), Values(), Fields5(), Fields6() As String
        Dim Tabsk As DataTable
        Dim i As Integer
        Dim blad As Long
        Dim Query3 As String

        SelectQuery = "SELECT PL_DEFPL_PRAC.* "
        SelectQuery &= "FROM PL_DEFPL_PRAC INNER JOIN pl_skl ON PL_DEFPL_PRAC.skl_id=pl_skl.id "
        ' The destination is given as a SELECT on the table, not as an INSERT statement.
        QInsert2 = "SELECT * FROM PlacePracownicySkladniki"
        Fields3 = "prac_id,wyplata_nr,skl_id"
        Fields4 = Fields3.Split(","c)
        Fields5 = Fields3.Split(","c)
        ' Values and Fields6 line up by position, which pairs typ with 0 and wartosc with 0.
        Values = "0,0".Split(","c)
        Fields6 = "typ,wartosc".Split(","c)
        ImportTable(SelectQuery, QInsert2, Fields4, Fields5, Values, Fields6)
        ' Same regrouping as the one at the end of ImportSkladnikiPlacowe.
        QSource = "UPDATE placeskladniki SET GRUPA_ID=12 WHERE traktuj_jako=131"
        ADONET.ExecuteQuery(CurrentCN, QSource)

        For i = 0 To ErrorID.Count - 1
            blad = ErrorID(i)
            ' The 1 is joined as text, not added as a number. For example, blad=45 gives
            ' skl_id=145.
            Query3 = "UPDATE PlacePracownicySkladniki SET skl_id=1" & blad & " WHERE skl_id =" & blad
            ADONET.ExecuteQuery(CnKadry, Query3)
        Next
        ' Składnik liczba dni chorobowych jest w jednym a I chorobowe a II chorobowe (okresowy) w drugim 
        Query3 = "UPDATE PlacePracownicySkladniki SET typ=1 WHERE skl_id=118"
        ADONET.ExecuteQuery(CnKadry, Query3)

        For i = 0 To 8
            ' i=0 moves 119 to 118 with typ 2, and i=8 moves 127 to 118 with typ 10.
            Query3 = "UPDATE PlacePracownicySkladniki SET skl_id=118,typ=" & CStr(i + 2) & " WHERE skl_id=" & CStr(119 + i)
            ADONET.ExecuteQuery(CnKadry, Query3)
        Next

        ' Składnik liczba dni chorobowych w jednym a II chorobowe (okresowy) w drugim 
        Query3 = "UPDATE PlacePracownicySkladniki SET typ=1 WHERE skl_id =128"
        ADONET.ExecuteQuery(CnKadry, Query3)

        ' Same pattern as 118: id 128 keeps typ=1 from the line above, and the rows of 129 are
        ' merged into it with typ=2.
        Query3 = "UPDATE PlacePracownicySkladniki SET skl_id=128,typ=2 WHERE skl_id =129"
        ADONET.ExecuteQuery(CnKadry, Query3)

        ' Dodatek do zasiłków rodzinnych jest w 2 skladnikach.
        ' Potrzebny import identyfiwatora z ACCESS a potem zapisanie tego ID w PlacePracownicySkladniki
        ' Wszystko to przez Brak rozbudowy tabeli składników
        Dim ID3 As Long
        Query3 = "SELECT ID FROM pl_skl WHERE traktuj_jako=167"
        ' The lookup reads from AccesCN, not from the source connections used by ImportTableSQL.
        ' Only the first row's first column is used if several components match.
        Tabsk = OleGetQuery(AccesCN, Query3)
        ID3 = 0
        If Tabsk.Rows.Count > 0 Then
            ID3 = CLng(Tabsk.Rows(0)(0))
        End If
        If ID3 = 0 Then
            MsgBox("Nie znaleziono dodatków do zasiłków rodzinnych", MsgBoxStyle.Information)
        End If

        ' The six family-allowance components are consecutive ids from ID3 and map onto 248..253.
        ' For example, ID3=200 maps 200..205 to 248..253. When ID3 is 0, after the message,
        ' nothing is remapped.
        If ID3 > 0 Then
            For i = 0 To 5
                Query3 = "UPDATE PlacePracownicySkladniki SET skl_id=" & CStr(248 + i) & ",typ=1 WHERE skl_id=" & CStr(ID3 + i)
                ADONET.ExecuteQuery(CnKadry, Query3)
            Next
        End If

        ' Zasiłek postojowy do zasiłków (grupa 36) 
        Query3 = "UPDATE PlacePracownicySkladniki SET skl_id=36,typ=1 WHERE skl_id=159"
        ADONET.ExecuteQuery(CnKadry, Query3)

        ' Wypłata z zus (grupa 35) 
        Query3 = "UPDATE PlacePracownicySkladniki SET skl_id=35,typ=1 WHERE skl_id=37"
        ADONET.ExecuteQuery(CnKadry, Query3)

        ' Urlop na żądanie 
        Query3 = "UPDATE PlacePracownicySkladniki SET typ=1 WHERE skl_id=46"
        ' Only the type is set here; id 46 is not moved to another component.
        ADONET.ExecuteQuery(CnKadry, Query3)


        Query3 = "SELECT ID FROM pl_skl WHERE traktuj_jako=171"
        Tabsk = OleGetQuery(AccesCN, Query3)
        ' ID3 is set back to 0 so that if no component has traktuj_jako=171, the id found for 167
        ' is not used again.
        ID3 = 0
        If Tabsk.Rows.Count > 0 Then
            ID3 = CLng(Tabsk.Rows(0)(0))
        End If
        If ID3 > 0 Then
            ' Zasiłek wychowawczy - wysokość świadczenia
            Query3 = "UPDATE PlacePracownicySkladniki SET skl_id=256 WHERE skl_id=" & CStr(ID3)
            ADONET.ExecuteQuery(CnKadry, Query3)
        End If

    End Sub

    Private Sub ImportObliczonePlace()
        StatusTable = "Obliczone płace"
        Dim Fields3, QInsert, SelectQuery As String
        Dim Fields4(), Values(), Fields5(), Fields6() As String
        Dim i As Integer
        Dim Tabsk As DataTable
        Dim blad As Long
        Dim Query3 As String

        ' Imports only computed values whose period has typ=0.
        SelectQuery = "SELECT * FROM PL_OBLICZONE INNER JOIN pl_Okresy ON PL_OBLICZONE.okres_id=pl_Okresy.id WHERE pl_Okresy.typ=0"
        QInsert = "SELECT * FROM PL_OBLICZONE"
        Fields3 = "PRAC_ID,OKRES_ID,SKL_ID,SKL_wartosc"
        ' Fields3 already ends with SKL_wartosc. So Fields4 lists it twice, and by position it
        ' goes to both SKL_wartosc and SKL_wartosc2 in Fields5.
        Fields4 = (Fields3 & ",SKL_wartosc").Split(","c)
        Fields5 = (Fields3 & ",SKL_wartosc2").Split(","c)
        Values = New String() {}
        Fields6 = New String() {}
        ImportTable(SelectQuery, QInsert, Fields4, Fields5, Values, Fields6)


        ' The same 1-prefix renumbering as in ImportPlacePracownikow, applied to the computed
        ' values.
        For i = 0 To ErrorID.Count - 1
            blad = ErrorID(i)
            Query3 = "UPDATE PL_OBLICZONE SET skl_id=1" & blad & " WHERE skl_id =" & blad
            ADONET.ExecuteQuery(CnKadry, Query3)
        Next

        ' Składnik liczba dni chorobowych jest w jednym a II chorobowe (okresowy) w drugim 
        Query3 = "UPDATE PL_OBLICZONE SET skl_id=118 WHERE skl_id > 118 and skl_id < 128"
        ' Covers ids 119 to 127, the same range as the loop in ImportPlacePracownikow. This table
        ' has no typ column, so the merged rows cannot be told apart afterwards.
        ADONET.ExecuteQuery(CnKadry, Query3)

        ' Składnik liczba dni chorobowych w jednym a II chorobowe (okresowy) w drugim 
        Query3 = "UPDATE PL_OBLICZONE SET skl_id=128 WHERE skl_id =129"
        ADONET.ExecuteQuery(CnKadry, Query3)

        ' Dodatek do zasiłków rodzinnych jest w 2 skladnikach.
        ' Potrzebny import identyfiwatora z ACCESS a potem zapisanie tego ID w PlacePracownicySkladniki
        ' Wszystko to przez Brak rozbudowy tabeli składników
        Dim ID3 As Long
        Query3 = "SELECT ID FROM pl_skl WHERE traktuj_jako=167"
        ' Repeats the family-allowance lookup on AccesCN, so the message may be shown a second
        ' time in the same import.
        Tabsk = OleGetQuery(AccesCN, Query3)
        ID3 = 0
        If Tabsk.Rows.Count > 0 Then
            ID3 = CLng(Tabsk.Rows(0)(0))
        End If
        If ID3 = 0 Then
            MsgBox("Nie znaleziono dodatków do zasiłków rodzinnych", MsgBoxStyle.Information)
        End If

        If ID3 > 0 Then
            For i = 0 To 5
                ' Same mapping from ID3 to 248..253 as in ImportPlacePracownikow, but without
                ' setting typ.
                Query3 = "UPDATE PL_OBLICZONE SET skl_id=" & CStr(248 + i) & " WHERE skl_id=" & CStr(ID3 + i)
                ADONET.ExecuteQuery(CnKadry, Query3)
            Next
        End If

        ' Zasiłek postojowy do zasiłków (grupa 36) 
        Query3 = "UPDATE PL_OBLICZONE SET skl_id=36 WHERE skl_id=159"
        ADONET.ExecuteQuery(CnKadry, Query3)

        ' Wypłata z zus (grupa 35) 
        Query3 = "UPDATE PL_OBLICZONE SET skl_id=35 WHERE skl_id=37"
        ADONET.ExecuteQuery(CnKadry, Query3)


        Query3 = "SELECT ID FROM pl_skl WHERE traktuj_jako=171"
        Tabsk = OleGetQuery(AccesCN, Query3)
        ' ID3 is reset for the same reason as in ImportPlacePracownikow.
        ID3 = 0
        If Tabsk.Rows.Count > 0 Then
            ID3 = CLng(Tabsk.Rows(0)(0))
        End If
        If ID3 > 0 Then
            ' Zasiłek wychowawczy - wysokość świadczenia
            Query3 = "UPDATE PL_OBLICZONE SET skl_id=256 WHERE skl_id=" & CStr(ID3)
            ADONET.ExecuteQuery(CnKadry, Query3)
        End If

    End Sub

    Private Sub ImportPozyczki()
        StatusTable = "Pożyczki"

        Dim Fields As String
        Dim QSource As String
        Dim Query2 As String
        QSource = "SELECT * FROM pl_pozycz"
        Query2 = "SELECT * FROM pl_pozycz"
        Fields = "prac_id,stan,rata,tryb,miess,roks,kredyt"

        ' This overload takes the field names as one comma-separated string, not as an array. The
        ' source and destination table names are the same.
        ImportTable(QSource, Query2, Fields)

    End Sub

    Private Sub ImportZaliczki()
        StatusTable = "Zaliczki"

        Dim Fields As String
        Dim QSource As String
        Dim Query2 As String
        QSource = "SELECT * FROM pl_zaliczki"
        Query2 = "SELECT * FROM pl_zaliczki"
        Fields = "prac_id,kwota,mies,rok"

        ' Same call pattern as ImportPozyczki: one field string, and the same table name on both
        ' sides.
        ImportTable(QSource, Query2, Fields)
    End Sub

    Private Sub ImportDniZasilkowe()
        StatusTable = "Dni zasiłkowe"

        Dim Fields4, QSource, QInsert As String
        Dim Fields3(), Fields2(), Fields6() As String

        QSource = "SELECT * FROM pl_chorob"
        QInsert = "SELECT * FROM dnizasilkowe"
        Fields4 = "prac_id,rok"

        ' By position, the source column dni goes into chorobowew.
        Fields6 = (Fields4 & ",dni").Split(","c)
        Fields2 = (Fields4 & ",chorobowew").Split(","c)

        Fields3 = New String() {}

        ImportTable(QSource, QInsert, Fields6, Fields2, Fields3, Fields3)

        ' The nulls are set to 0 first, so the comparisons with 33 below work on numbers and not
        ' on nulls.
        QSource = "UPDATE dnizasilkowe SET chorobowew=0 WHERE chorobowew is null"
        ADONET.ExecuteQuery(CnKadry, QSource)
        QSource = "UPDATE dnizasilkowe SET chorobowez=0 WHERE chorobowez is null"
        ADONET.ExecuteQuery(CnKadry, QSource)

        QSource = "UPDATE dnizasilkowe SET macierzynskie=0 WHERE macierzynskie is null"
        ADONET.ExecuteQuery(CnKadry, QSource)

        QSource = "UPDATE dnizasilkowe SET opiekuncze=0 WHERE opiekuncze is null"
        ADONET.ExecuteQuery(CnKadry, QSource)

        QSource = "UPDATE dnizasilkowe SET rehabilitacyjne=0 WHERE rehabilitacyjne is null"
        ADONET.ExecuteQuery(CnKadry, QSource)

        QSource = "UPDATE dnizasilkowe SET wychowawcze=0 WHERE wychowawcze is null"
        ADONET.ExecuteQuery(CnKadry, QSource)

        ' Must run before the cap on the next line. For example, 40 days give chorobowez=7 and
        ' then chorobowew=33. If the cap ran first, no row would be above 33. Any value already in
        ' chorobowez is replaced, not added to.
        QSource = "UPDATE dnizasilkowe SET chorobowez=chorobowew-33 WHERE chorobowew>33"
        ADONET.ExecuteQuery(CnKadry, QSource)

        QSource = "UPDATE dnizasilkowe SET chorobowew=33 WHERE chorobowew>33"
        ADONET.ExecuteQuery(CnKadry, QSource)

    End Sub

    Private Sub ImportBadania()
        StatusTable = "Badania"
        Dim QInsert As String
        Dim QSource As String
        Dim Fields2 As String
        Dim Fields6 As String

        ' od is aliased to DataRozpoczecia so that the source columns, the parameters and Fields2
        ' all use one name.
        QSource = "SELECT id,NAZWA,OPIS,od as DataRozpoczecia FROM badania"
        Fields2 = "id,NAZWA,OPIS,DataRozpoczecia"
        Fields6 = "@id ,@NAZWA ,@OPIS ,@DataRozpoczecia "
        QInsert = "INSERT INTO badania (" & Fields2 & ") VALUES(" & Fields6 & ")"

        ImportTable(QSource, QInsert, Fields2.Split(","c), "badania")

    End Sub

    Private Sub ImportBadaniaPracownikow()
        StatusTable = "Badania pracownikow"
        Dim QSource As String
        Dim Query2 As String
        Dim Fields3 As String
        Dim Fields2() As String

        ' Only links with status=1 are imported. The two dates come from the badania row, so every
        ' employee linked to the same exam gets the same dates.
        QSource = "SELECT badania.od as DataWykonania,badania.Data_Waznosci as DataWaznosci,badan_prac.badanie_id,badan_prac.prac_id FROM badania INNER JOIN badan_prac ON badania.id=badan_prac.badanie_id WHERE badan_prac.status=1"
        Query2 = "SELECT * FROM PracownicyBadania"
        Fields3 = "prac_id,BADANIE_ID,DataWykonania,DataWaznosci"
        Fields2 = Fields3.Split(","c)


        ' The same array is passed for the source and destination columns, because the aliases in
        ' the SELECT already match the destination names.
        ImportTable(QSource, Query2, Fields2, Fields2)

    End Sub

End Class
