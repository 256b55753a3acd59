Imports Lanlerix.Kadry.ImportDanych.Tests.Sources

''' <summary>Tab 0: the older HR program's Access file.</summary>
Public Class KadryTests
    ''' <summary>Every table that the tab 0 import reads, with two employees and a little of each kind of data.</summary>
    Private Shared Function Source(ByVal Extra As String) As String
        ' Returns one script that Import passes to Access as the tab 0 source. twersja holds 58,
        ' the version that ChoosingTheFileShowsTheCompanyOrRefusesIt accepts, and every table the
        ' import reads follows it. Many tables are left empty; the rest hold just the rows some
        ' test checks. Columns with no type are declared bare. Extra is appended after the last
        ' statement, so a caller can add rows or UPDATE the ones above, as
        ' PayComponentReferencesFollowTheirComponents does with TRAKTUJ_JAKO.
        Return $"
CREATE TABLE twersja (wersja INTEGER); INSERT INTO twersja VALUES (58);
CREATE TABLE firma (archiwum INTEGER, RODZAJ INTEGER, NAZWA TEXT, NAZWA1 TEXT, REPREZENTANT, NIP, REGON, EKD, US_ID, DATAROZPDZIAL DATE, PodlegaRejestr, REJESTR_NAZWA, REJESTR_ORGAN, REJESTR_DATA DATE,
 REJESTR_NUMER, DZIALALSC, SAD, KOMISJA, JednBudzet, JednPozaBudzet, OrganZalozycielski, DataObowZus DATE, PracChron_Status, PracChron_DataOtrzym DATE, PracChron_DataUtraty DATE, TelefonTrans, BiurRach_Nip, BiurRach_Regon,
 BiurRach_NAZWASKR, UprawnienieKod, UprawnienieNumer, UprawnienieOrgan, UprawnienieData DATE, AdresyDzialalnosci, UprawnionaChorobowe, WYREJ_KOD, WYREJ_DATA DATE, KOD_PRZES_DEK, naglowek_dok, KRS_NUMER, symbol, pit_imie,
 pit_nazwisko, zpchr_typ, nazwaskr TEXT, nfz TEXT);
INSERT INTO firma (archiwum, RODZAJ, NAZWA, NAZWA1, NIP, nazwaskr, nfz) VALUES (0, 1, 'Kowalski Jan', 'Usługi', '5555555555', 'KJU', '15');
CREATE TABLE firma_adresy (id INTEGER, KOD, MIASTO, GMINADZIELNICA, POWIAT, ULICA TEXT, NRDOMU, NRMIESZKANIA, WOJEWODZTWO, POCZTA, TELEFON, fax, kod_gminy);
INSERT INTO firma_adresy (id, ULICA) VALUES (1, 'Główna'); INSERT INTO firma_adresy (id, ULICA) VALUES (5, 'Boczna');
CREATE TABLE firma_rachbank (id INTEGER, status INTEGER, numer TEXT); INSERT INTO firma_rachbank VALUES (1, 1, '12 3456');
CREATE TABLE bank (ID INTEGER, NAZWA TEXT, NUMER_BANKU TEXT, ULICA TEXT, NRDOMU TEXT, NRMIESZKANIA TEXT, KOD TEXT, GMINADZIELNICA TEXT, MIASTO TEXT);
INSERT INTO bank VALUES (3, 'Bank A', '10201010', 'Bankowa', '1', '', '00-950', '', 'Warszawa');
CREATE TABLE urzedyskarbowe (ID INTEGER, NAZWA TEXT, KONTO TEXT, ULICA TEXT, NRDOMU TEXT, NRMIESZKANIA TEXT, KOD TEXT, GMINADZIELNICA TEXT, MIASTO TEXT);
INSERT INTO urzedyskarbowe VALUES (7, 'US Poznań', '9988', 'Skarbowa', '2', '', '60-001', '', 'Poznań');
CREATE TABLE f_dzial (id INTEGER, nazwa TEXT); INSERT INTO f_dzial VALUES (1, 'Zarząd'); INSERT INTO f_dzial VALUES (2, 'Biuro');
CREATE TABLE prac_dane (id INTEGER, NumerKartoteki, NAZWISKO TEXT, IMIE1 TEXT, PLEC, DATAURODZ DATE, NAZWISKOPAN, IMIE2, IMIEOJCA, IMIEMATKI, NAZWPANMATKI, MIEJSCEURODZ, NARODOWOSC, OBYWATELSTWO, STANCYWILNY,
 DATASLUBU DATE, DOWODWYDANY, PESEL TEXT, NIP, DOKRODZ, DokNumer, KOD, MIASTO, GMINADZIELNICA, POWIAT, ULICA, NRDOMU, NRMIESZKANIA, TELEFON1, TELEFON2, WOJEWODZTWO, POCZTA, AM_KOD, AM_MIASTO, AM_GMINADZIELNICA,
 AM_POWIAT, AM_ULICA, AM_NRDOMU, AM_NRMIESZKANIA, AM_TELEFON1, AM_TELEFON2, AK_KOD, AK_MIASTO, AK_GMINADZIELNICA, AK_POWIAT, AK_ULICA, AK_NRDOMU, AK_NRMIESZKANIA, AK_TELEFON1, AK_TELEFON2, DATAPRZYJECIA DATE,
 DATAZWOLNIENIA DATE, STANOWISKO, ETAT, ETAT1, CUDZ_KARTASTALA, CUDZ_KARTACZAS, AK_EMAIL, Pracodawca_typ INTEGER, Pracodawca_typ_dla, WSPOLNE_GOSPOD, kod_gminy, dzial_id INTEGER, KAL_ID INTEGER, BANK_KONTO, bank_id, us_id,
 Ochr_zrodlo_danych, Ochr_sprzeciw, Ochr_udostepniono, Ochr_Add_user, Ochr_Edit_user, Ochr_Add_date DATE, Ochr_edit_date DATE);
INSERT INTO prac_dane (id, NAZWISKO, IMIE1, DATAURODZ, PESEL, Pracodawca_typ, dzial_id, KAL_ID) VALUES (1, 'Kowalski', 'Jan', {D("1970-01-15")}, '70011512345', 4, 0, 1);
INSERT INTO prac_dane (id, NAZWISKO, IMIE1, DATAURODZ, PESEL, Pracodawca_typ, dzial_id, KAL_ID) VALUES (2, 'Zięba', 'Ewa', {D("1985-07-01")}, '85070154321', 1, 1, 2);
CREATE TABLE prac_ZUS (prac_id INTEGER, ZUS_IDENTYFIKATOR, ZGLOS_SPOL DATE, ZGLOS_ZDROW DATE, UbezpSpol_EMER, UbezpSpol_RENT, UbezpSpol_CHOR, UbezpSpol_WYPAD, UbezpSpol_EMER_F, UbezpSpol_RENT_F, UbezpSpol_CHOR_F, UbezpSpol_WYPAD_F,
 UbezpSpolDobr_EMER, UbezpSpolDobr_RENT, UbezpSpolDobr_CHOR, WYREJ_UBSPOL DATE, WYREJ_UBZDROW DATE, WYREJ_EMER DATE, WYREJ_RENT DATE, WYREJ_CHOR DATE, WYREJ_WYPAD DATE, WYREJ_ZDROW DATE, KOD_UBEZPIECZENIA, KasaCH_KOD, UbezpSpol_FP, UbezpSpol_FGSP);
INSERT INTO prac_ZUS (prac_id, KOD_UBEZPIECZENIA) VALUES (1, '011000'); INSERT INTO prac_ZUS (prac_id, KOD_UBEZPIECZENIA) VALUES (2, '011000');
CREATE TABLE prac_hiszatr (prac_id, ZAKLADNAZWA, ZAKLADADRES, STANOWISKO, WARUNKIZWOL, staz_tafirma, staz_lat, staz_mies, Staz_dni, okres_od DATE, okres_do DATE);
CREATE TABLE prac_rodz (prac_id, NAZWISKO, IMIE1, PESEL, NIP, DATAURODZ DATE, DokRodz, DokNumer, POKREWIENSTWO, UPRAWNIONA_UBEZP, UPR_Datauzysk DATE, UPR_DataUtraty DATE, WspolGosp, Niepelnosprawnosc_KOD,
 InnyAdres, KOD, MIASTO, GMINADZIELNICA, ULICA, NRDOMU, NRMIESZKANIA, TELEFON1, TELEFON2, WylUtrzymanie); INSERT INTO prac_rodz (prac_id, NAZWISKO) VALUES (1, 'Kowalska');
CREATE TABLE wypadki (id, DATA DATE, OPIS); CREATE TABLE f_wyp (id, nazwa); CREATE TABLE prac_wyp (prac_id, WYP_ID, ILOSC);
CREATE TABLE PL_OKRESY (id INTEGER, NAZWA, ZUS_MIESIAC, ZUS_ROK, US_MIESIAC, US_ROK, WYP_DZIEN, WYP_MIESIAC, WYP_ROK, WYPLATA_NR, PODSTAWOWY YESNO, ZAMKNIETY YESNO, TYP INTEGER, MIESIAC INTEGER, ROK INTEGER);
INSERT INTO PL_OKRESY (id, NAZWA, PODSTAWOWY, ZAMKNIETY, TYP, MIESIAC, ROK) VALUES (1, 'Marzec', -1, 0, 0, 3, 2024);
CREATE TABLE pl_skl (id INTEGER, GRUPA_ID INTEGER, NAZWA TEXT, SYSTEMOWY, OBLICZANY_PROG, FOR_ALL, VISIBLE, STALY, POZIOM, TRAKTUJ_JAKO INTEGER, DEC_URLOP, DEC_CHOROBA, POTRACENIE, KONTROLA, ZUS_KOD, ZAOKR, srd_chor_typ, Typ_zaokres,
 DOD_NETTO, DOD_BRUTTO, DOD_PODSTOPOD, DOD_DOWYPLATY, DOD_ZUS1, DOD_ZUS2, DOD_ZUS3, DOD_ZUS4, DOD_SRDURLOP, DOD_SRDDCHOROBA, DOD_Stazpracy, DOD_PREMIA, DOD_POTRWYPLATY, DOD_POM1, DOD_POM2, DOD_POM3, DOD_POM4, DOD_POM5,
 DOD_POM6, DOD_POM7, DOD_POM8, DOD_POM9, DOD_POM10, WART_KWOTA TEXT);
INSERT INTO pl_skl (id, GRUPA_ID, NAZWA, TRAKTUJ_JAKO, WART_KWOTA) VALUES (180, 3, 'Premia', 0, '12.5'); INSERT INTO pl_skl (id, GRUPA_ID, NAZWA, TRAKTUJ_JAKO) VALUES (2, 1, 'Zasadnicza', 0);
CREATE TABLE PL_DEFPL_PRAC (prac_id INTEGER, wyplata_nr INTEGER, skl_id INTEGER); INSERT INTO PL_DEFPL_PRAC VALUES (1, 1, 180); INSERT INTO PL_DEFPL_PRAC VALUES (1, 1, 2);
CREATE TABLE PL_OBLICZONE (PRAC_ID INTEGER, OKRES_ID INTEGER, SKL_ID INTEGER, SKL_wartosc DOUBLE);
INSERT INTO PL_OBLICZONE VALUES (1, 1, 4, 21); INSERT INTO PL_OBLICZONE VALUES (1, 1, 8, 168); INSERT INTO PL_OBLICZONE VALUES (1, 1, 9, 160);
INSERT INTO PL_OBLICZONE VALUES (1, 1, 10, 8); INSERT INTO PL_OBLICZONE VALUES (1, 1, 180, 500);
CREATE TABLE pl_zaliczki (prac_id, kwota, mies, rok); CREATE TABLE pl_pozycz (prac_id, stan, rata, tryb, miess, roks, kredyt);
CREATE TABLE pl_chorob (prac_id INTEGER, rok INTEGER, dni INTEGER); INSERT INTO pl_chorob VALUES (1, 2024, 50); INSERT INTO pl_chorob VALUES (2, 2024, 10);
CREATE TABLE badania (id, NAZWA, OPIS, od DATE, Data_Waznosci DATE); CREATE TABLE badan_prac (badanie_id, prac_id, status);
CREATE TABLE KAL_TYPDNI (ID INTEGER, GDZ1 DOUBLE); INSERT INTO KAL_TYPDNI VALUES (1, 8); INSERT INTO KAL_TYPDNI VALUES (2, 0); INSERT INTO KAL_TYPDNI VALUES (3, 6);
CREATE TABLE KALENDARZ (ID INTEGER, NAZWA TEXT, PONIEDZIALEK, WTOREK, SRODA, CZWARTEK, PIATEK, SOBOTA, NIEDZIELA);
INSERT INTO KALENDARZ VALUES (1, 'Pięć dni', 1, 1, 1, 1, 1, 2, 2); INSERT INTO KALENDARZ VALUES (2, 'Sześć dni', 3, 3, 3, 3, 3, 3, 2);
CREATE TABLE kal_nieobec (prac_id INTEGER, DATA_OD DATE, DATA_DO DATE, TYP INTEGER, PLATNA_ROK, PLATNA_MIES, KodChoroby, kodnieobecnosci, DEC_TYP INTEGER, godzin);
INSERT INTO kal_nieobec (prac_id, DATA_OD, DATA_DO, TYP, DEC_TYP) VALUES (1, {D("2024-03-04")}, {D("2024-03-10")}, 10, 1);
INSERT INTO kal_nieobec (prac_id, DATA_OD, DATA_DO, TYP, DEC_TYP) VALUES (2, {D("2024-03-04")}, {D("2024-03-10")}, 5, 1);
INSERT INTO kal_nieobec (prac_id, DATA_OD, DATA_DO, TYP, DEC_TYP) VALUES (1, {D("2004-06-01")}, {D("2004-06-02")}, 32, 1);
CREATE TABLE kal_urlop (prac_id INTEGER, rok INTEGER, PRZYSLUGUJEOD DATE, DzienDlaDziecka, Z_ZESZLEGO, normacp, naleznygodz, nalezny, wykorzystaneh, pozostaloh, Z_ZESZLEGOh, RAZEM_NALEZNYH);
INSERT INTO kal_urlop (prac_id, rok, Z_ZESZLEGO, normacp, naleznygodz, nalezny, wykorzystaneh, pozostaloh) VALUES (1, 2004, 2, 8, 160, 20, 40, -8);
INSERT INTO kal_urlop (prac_id, rok, Z_ZESZLEGOh, RAZEM_NALEZNYH, naleznygodz, wykorzystaneh, pozostaloh) VALUES (1, 2005, 10, 170, 160, 50, 120);
INSERT INTO kal_urlop (prac_id, rok, Z_ZESZLEGOh, RAZEM_NALEZNYH, naleznygodz, wykorzystaneh, pozostaloh) VALUES (1, 2020, 0, 208, 208, 213, -5);
CREATE TABLE prac_sp (prac_id, DATA DATE, DATAOD DATE, DATADO DATE, DANE);
CREATE TABLE prac_umowa (id INTEGER, UMOWA_ID INTEGER, PRAC_ID INTEGER, RODZAJ INTEGER, typ INTEGER, DATAUMOWY DATE, OKRES_PRACY TEXT, OKRES_OD DATE, OKRES_DO DATE, w_placa1 TEXT, w_placa2 TEXT, w_placa3 TEXT, w_inne1, w_inne2, w_inne3,
 postanowienia1 TEXT, postanowienia2, postanowienia3, k_firma, k_pracownik, k_pracownik_adres, DATAZATRUD DATE, w_rodzaj, w_miejsce, w_czas);
INSERT INTO prac_umowa (id, UMOWA_ID, PRAC_ID, RODZAJ, OKRES_PRACY, w_placa1, w_placa3) VALUES (10, 1, 1, 2, 'czas określony', '4000 zł', 'brutto');
INSERT INTO prac_umowa (id, UMOWA_ID, PRAC_ID, RODZAJ, typ, OKRES_PRACY, DATAZATRUD, w_placa2, postanowienia1) VALUES (11, 10, 1, 3, 2, '1 miesiąc', {D("2024-04-30")}, 'porozumienie', 'stron');
CREATE TABLE szkolenia (id, nazwa); CREATE TABLE szkolenia_prac (prac_id, SZKOLENIE_ID, OCENA, data DATE, Data_Waznosci DATE);
CREATE TABLE umowyzlecenia (id INTEGER, prac_id INTEGER, TEMAT TEXT, ZUS, UbezpSpol_EMER, UbezpSpol_RENT, UbezpSpol_CHOR, UbezpSpol_WYPAD, UbezpSpol_ZDROW, ubezpspol_FPFGSP, data0 DATE, data1 DATE, data2 DATE, data3 DATE,
 data4 DATE, data5 DATE, wzorzec TEXT, NUMER TEXT, OKRES_ID, bruttovat, stawkavat, vat, zus_skl1 INTEGER, zus_skl2, zus_skl3, zus_skl4, zus_skl5, zus_skl6, kwota0 DOUBLE, kwota1, kwota2, kwota3, kwota4, kwota5, kwota6,
 zus_skladki, zus_zdrowotne1, zus_zdrowotne2, zus_zdrowotne, rodzaj);
INSERT INTO umowyzlecenia (id, prac_id, TEMAT, wzorzec, NUMER, stawkavat, zus_skl1, kwota0) VALUES (1, 2, 'Remont', 'UZ2', '1/2024', 2300, 976, 1000);
CREATE TABLE zus_dok (typ, p1, p2, p3, p4, pdata1 DATE, wystaw, bylo);" & Extra
    End Function

    ''' <summary>
    ''' Runs a full tab 0 import into H. Component 180 goes into the host first, so the source's
    ''' Premia with id 180 has to move. The source file is then chosen on tab 0, chkCommon is
    ''' ticked, chkBankiID follows KeepIds and OK is pressed. Run must return True, and only the
    ''' last message is compared with Ending, so earlier messages are not checked.
    ''' </summary>
    Private Shared Sub Import(ByVal H As Host, ByVal KeepIds As Boolean, Optional ByVal Extra As String = "", Optional ByVal Ending As String = "Import zakończony sukcesem")
        ' A component with id 180 is the host's own already.
        H.Run("Kadry", "INSERT INTO placeskladniki (id, NAZWA) VALUES (180, 'Składnik hosta')")
        Dim File As String = Access(Source(Extra))
        Assert.True(Ui.Run(
            Sub(Dialog)
                Ui.Choose(Dialog, 0, "btnFile", File)
                Ui.Find(Of CheckBox)(Dialog, "chkCommon").Checked = True
                Ui.Find(Of CheckBox)(Dialog, "chkBankiID").Checked = KeepIds
                Ui.Find(Of Button)(Dialog, "btnOK").PerformClick()
            End Sub))
        Assert.Equal(Ending, Ui.Messages.Last())
    End Sub

    ''' <summary>
    ''' Checks each target table after a plain import with chkBankiID cleared. Every assertion
    ''' compares whole rows joined by |, so an extra or a missing row fails as well.
    ''' </summary>
    <Fact>
    Public Sub ImportsEmployeesPayLeaveAndCompany()
        Using H As New Host
            Import(H, False)
            ' Pracodawca_typ 4 makes Prac_typ 2; department 1 makes Prac_typ 3, Pracodawca_typ 4.
            Assert.Equal({"1|Kowalski|2|0|0|1970-01-15", "2|Zięba|3|4|0|1985-07-01"}, H.Rows("Kadry", "SELECT id, NAZWISKO, Prac_typ, Pracodawca_typ, grupa_id, substr(DATAURODZ,1,10) FROM pracownicy ORDER BY id"))
            ' Contract 11 (RODZAJ 3) points through UMOWA_ID 10 at contract 10 and becomes its
            ' termination instead of a row of its own. It gives rozwiazana 1, rozw_typ 2 from its
            ' typ, DATAZATRUD as rozw_data and porozumienie stron as the reason. Wynagrodzenie
            ' joins w_placa1 to w_placa3 with spaces, so the empty middle part leaves the double
            ' space in 4000 zł  brutto.
            Assert.Equal({"10|2|4000 zł  brutto|1|2|2024-04-30|porozumienie stron"}, H.Rows("Kadry", "SELECT id, OKRES_PRACY_typ, Wynagrodzenie, rozwiazana, rozw_typ, substr(rozw_data,1,10), rtrim(rozw_przyczyny) FROM pracownicyumowy"))
            ' In 2004 the carry-over is in days and becomes hours through normacp: 2 × 8 = 16.
            ' From 2005 the hour columns come across as they are. A negative remainder, -8 in 2004
            ' and -5 in 2020, is stored as 0, and NALEZNY takes naleznygodz, 160 or 208.
            Assert.Equal({"2004|16|160|0|2", "2005|10|160|120|4", "2020|0|208|0|4"}, H.Rows("Kadry", "SELECT rok_id, Z_ZESZLEGO, NALEZNY, POZOSTALO, UrlopNaNiedyspozcyje FROM urlopy ORDER BY rok_id"))
            ' Components 4, 8, 9 and 10 of March 2024 fill DniPrzepracowane 21, GodzinyRazem 168,
            ' GodzinyNormalne 160 and Nadgodziny1 8. The 500 of component 180 does not appear
            ' here, and Nadgodziny0 is 0.
            Assert.Equal({"1|2024|3|21|168|160|8|0"}, H.Rows("Kadry", "SELECT prac_id, rok, miesiac, DniPrzepracowane, GodzinyRazem, GodzinyNormalne, Nadgodziny1, Nadgodziny0 FROM obecnosci"))
            ' Employee 1's 50 sick days split into 33 and 17, while employee 2's 10 days give 10
            ' and 0.
            Assert.Equal({"1|33|17", "2|10|0"}, H.Rows("Kadry", "SELECT prac_id, chorobowew, chorobowez FROM dnizasilkowe ORDER BY prac_id"))
            ' stawkavat 2300 becomes 23 and zus_skl1 976 becomes 9.76, each divided by 100, while
            ' kwota0 1000 is copied to KWOTA_brutto.
            Assert.Equal({"2|9.76|23|1000|2"}, H.Rows("Kadry", "SELECT prac_id, ZUSSKL_emer, KWOTA_stawkavat, KWOTA_brutto, rodzaj FROM umowyzleceniarachunki"))
            ' NAZWA is nazwaskr, a dash, NAZWA1 and NAZWA, so KJU, Usługi and Kowalski Jan give
            ' KJU - Usługi Kowalski Jan. nfz 15 lands in nkp.
            Assert.Equal({"0|KJU - Usługi Kowalski Jan|KJU|15"}, H.Rows("Firma", "SELECT archiwum, NAZWA, NAZWA_SKROCONA, nkp FROM firma"))
            ' Source address 1 keeps typ 1, and address 5 becomes typ 4.
            Assert.Equal({"1|Główna", "4|Boczna"}, H.Rows("Firma", "SELECT typ, ULICA FROM adresy ORDER BY typ"))
            Assert.Equal({"1|12 3456"}, H.Rows("Firma", "SELECT status, nr_konta FROM FIRMAKONTA"))
        End Using
    End Sub

    ''' <summary>Each bank and tax office is linked to its own new address; "Zachować relacje" keeps their ids.</summary>
    <Theory>
    <InlineData(False, 1, 1)>
    <InlineData(True, 3, 7)>
    Public Sub BanksAndOfficesGetTheirAddresses(ByVal KeepIds As Boolean, ByVal BankId As Integer, ByVal OfficeId As Integer)
        ' With chkBankiID cleared, the one bank and the one office both get id 1; ticked, they
        ' keep their source ids 3 and 7. The JOIN on Id_adres shows that each points at an address
        ' carrying its own street.
        Using H As New Host
            Import(H, KeepIds)
            Assert.Equal({BankId & "|Bank A|Bankowa"}, H.Rows("Biznesmen", "SELECT b.id, b.NAZWA, a.ULICA FROM banki b JOIN adresy a ON a.id = b.Id_adres"))
            Assert.Equal({OfficeId & "|US Poznań|Skarbowa"}, H.Rows("Biznesmen", "SELECT u.id, u.NAZWA, a.ULICA FROM urzedyskarbowe u JOIN adresy a ON a.id = u.Id_adres"))
        End Using
    End Sub

    ''' <summary>
    ''' Each absence takes its hours from its owner's KALENDARZ through KAL_ID. Employee 1's
    ''' seven-day absence in March 2024 has 5 working days of 8 hours, 40 in all. Employee 2's has 6
    ''' days of 6 hours, 36. The 2004 absence covers a Tuesday and a Wednesday, 2 × 8 = 16. dninb
    ''' counts every calendar day. Source DEC_TYP 1 stays 1 for TYP 5 and comes out as 3 for TYP 10
    ''' and 32.
    ''' </summary>
    <Fact>
    Public Sub AbsencesGetWorkingDaysAndHoursOfTheirEmployeesCalendar()
        Using H As New Host
            Import(H, False)
            ' Monday to Sunday: 8 hours Monday to Friday, and 6 hours Monday to Saturday.
            Assert.Equal({"1|2024|7|5|40|3", "2|2024|7|6|36|1", "1|2004|2|2|16|3"}, H.Rows("Kadry", "SELECT prac_id, substr(DATA_OD,1,4), dninb, dninbr, godzinnbr, DEC_TYP FROM nieobecnosci ORDER BY id"))
        End Using
    End Sub

    ''' <summary>
    ''' References to the renumbered component follow it to 1180; the six family-allowance ids from
    ''' the component treated as 167 move to 248..253, and with no such component every id stays.
    ''' </summary>
    <Theory>
    <InlineData("", 2, 4)>
    <InlineData("UPDATE pl_skl SET TRAKTUJ_JAKO = 167 WHERE id = 2;", 248, 250)>
    Public Sub PayComponentReferencesFollowTheirComponents(ByVal Extra As String, ByVal BasicId As Integer, ByVal AttendanceId As Integer)
        Using H As New Host
            Import(H, False, Extra)
            Assert.Equal({"180|Składnik hosta", "1180|Premia"}, H.Rows("Kadry", "SELECT id, NAZWA FROM placeskladniki ORDER BY id"))
            ' PL_DEFPL_PRAC's 180 follows its component to 1180. Its 2 stays 2, or becomes 248
            ' once TRAKTUJ_JAKO 167 marks component 2.
            Assert.Equal({"1180", CStr(BasicId)}, H.Rows("Kadry", "SELECT skl_id FROM PlacePracownicySkladniki ORDER BY id"))
            ' In the second case 2 becomes 248 and 4 becomes 250, a shift of 246, while 8, 9 and
            ' 10 stay as they are.
            Assert.Equal({CStr(AttendanceId), "8", "9", "10", "1180"}, H.Rows("Kadry", "SELECT SKL_ID FROM PL_OBLICZONE ORDER BY id"))
        End Using
    End Sub

    ''' <summary>A wrong date and a row that the server refuses are each logged once; the rows after them are imported.</summary>
    <Fact>
    Public Sub RowErrorsAreLoggedOnceAndTheImportEndsWithErrors()
        Using H As New Host
            ' The 1899-12-30 okres_do is the wrong date. The second wypadki row with id 1 is the
            ' row the server refuses, and id 2 after it must still be imported. Ending replaces
            ' the success text with the error ending.
            Import(H, False, $"INSERT INTO prac_hiszatr (prac_id, ZAKLADNAZWA, okres_do) VALUES (1, 'Huta', {D("1899-12-30")});
INSERT INTO wypadki (id, OPIS) VALUES (1, 'Upadek'); INSERT INTO wypadki (id, OPIS) VALUES (1, 'Skaleczenie'); INSERT INTO wypadki (id, OPIS) VALUES (2, 'Oparzenie');", "Import zakończony z błędami.Sprawdź plik 'ImportError.txt'")
            ' ImportError.txt is read by relative path, from the current directory.
            Dim Logged As String = File.ReadAllText("ImportError.txt")
            Assert.Single(Text.RegularExpressions.Regex.Matches(Logged, "Wrong date"))
            ' There are two Section entries in all, one of them for Wypadki ID 1, so no other row
            ' was logged.
            Assert.Single(Text.RegularExpressions.Regex.Matches(Logged, "Section : Wypadki, ID: 1"))
            Assert.Equal(2, Text.RegularExpressions.Regex.Matches(Logged, "Section : ").Count)
            ' The first row with id 1 is kept, and the refused duplicate does not replace it.
            Assert.Equal({"1|Upadek", "2|Oparzenie"}, H.Rows("Kadry", "SELECT id, OPIS FROM wypadki ORDER BY id"))
        End Using
    End Sub

    ''' <summary>
    ''' Choosing a file fills lblFirmName before any import. Version 58 shows NAZWA and NAZWA1
    ''' joined by a space, keeps the path in lblFIle and shows no message. Version 57, or a text
    ''' file named .mdb, puts the refusal text in the label, clears the path and shows one message.
    ''' Run's result is not checked because Cancel ends each case.
    ''' </summary>
    <Theory>
    <InlineData(58, "Kowalski Jan Usługi", True)>
    <InlineData(57, "Niedopuszczalna wersja bazy", False)>
    <InlineData(0, "Nie można otworzyć bazy danych", False)>
    Public Sub ChoosingTheFileShowsTheCompanyOrRefusesIt(ByVal Version As Integer, ByVal Shown As String, ByVal Kept As Boolean)
        Dim File As String
        If Version = 0 Then
            File = Folder() & "notes.mdb"
            ' IO.File is spelled out because the local String named File hides the File type here.
            IO.File.WriteAllText(File, "not a database")
        Else
            File = Access($"CREATE TABLE twersja (wersja INTEGER); INSERT INTO twersja VALUES ({Version});
CREATE TABLE firma (archiwum INTEGER, NAZWA TEXT, NAZWA1 TEXT); INSERT INTO firma VALUES (0, 'Kowalski Jan', 'Usługi');")
        End If
        Dim Name As String = Nothing, Chosen As String = Nothing
        Ui.Run(Sub(Dialog)
                   Ui.Choose(Dialog, 0, "btnFile", File)
                   Name = Ui.Find(Of Label)(Dialog, "lblFirmName").Text
                   Chosen = Ui.Find(Of Label)(Dialog, "lblFIle").Text
                   Ui.Find(Of Button)(Dialog, "btnCancel").PerformClick()
               End Sub)
        Assert.Equal(Shown, Name)
        Assert.Equal(If(Kept, File, ""), Chosen)
        Assert.Equal(If(Kept, 0, 1), Ui.Messages.Count)
    End Sub
End Class
