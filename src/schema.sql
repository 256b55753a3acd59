-- The tables and columns that the import writes and reads. The host runs this script in each of its
-- databases (Kadry, Firma and the common Biznesmen database); each uses its own part.
-- IDENTITY where the import relies on SET IDENTITY_INSERT or scope_identity(); a plain id where
-- other rows point at the copied id.

-- Kadry
CREATE TABLE dzialy (
    id int IDENTITY(1,1) PRIMARY KEY, name nvarchar(255))
CREATE TABLE pracownicy (
    id int IDENTITY(1,1) PRIMARY KEY, NumerKartoteki int, PLEC int, DOKRODZ int, ETAT int,
    ETAT1 int, Pracodawca_typ int, Pracodawca_typ_dla int, WSPOLNE_GOSPOD int, UbezpSpol_EMER int,
    UbezpSpol_RENT int, UbezpSpol_CHOR int, UbezpSpol_WYPAD int, UbezpSpol_EMER_F int,
    UbezpSpol_RENT_F int, UbezpSpol_CHOR_F int, UbezpSpol_WYPAD_F int, UbezpSpolDobr_EMER int,
    UbezpSpolDobr_RENT int, UbezpSpolDobr_CHOR int, UbezpSpol_FP int, UbezpSpol_FGSP int,
    Ochr_sprzeciw int, grupa_id int, Prac_typ int, KAL_ID int, bank_id int, us_id int,
    DATAURODZ datetime, DATASLUBU datetime, DATAPRZYJECIA datetime, DATAZWOLNIENIA datetime,
    ZGLOS_SPOL datetime, ZGLOS_ZDROW datetime, WYREJ_UBSPOL datetime, WYREJ_UBZDROW datetime,
    WYREJ_EMER datetime, WYREJ_RENT datetime, WYREJ_CHOR datetime, WYREJ_WYPAD datetime,
    WYREJ_ZDROW datetime, Ochr_Add_date datetime, Ochr_edit_date datetime, NAZWISKO nvarchar(255),
    IMIE1 nvarchar(255), NAZWISKOPAN nvarchar(255), IMIE2 nvarchar(255), IMIEOJCA nvarchar(255),
    IMIEMATKI nvarchar(255), NAZWPANMATKI nvarchar(255), MIEJSCEURODZ nvarchar(255),
    NARODOWOSC nvarchar(255), OBYWATELSTWO nvarchar(255), STANCYWILNY nvarchar(255),
    DOWODWYDANY nvarchar(255), PESEL nvarchar(255), NIP nvarchar(255), DokNumer nvarchar(255),
    KOD nvarchar(255), MIASTO nvarchar(255), GMINADZIELNICA nvarchar(255), POWIAT nvarchar(255),
    ULICA nvarchar(255), NRDOMU nvarchar(255), NRMIESZKANIA nvarchar(255), TELEFON1 nvarchar(255),
    TELEFON2 nvarchar(255), WOJEWODZTWO nvarchar(255), POCZTA nvarchar(255), AM_KOD nvarchar(255),
    AM_MIASTO nvarchar(255), AM_GMINADZIELNICA nvarchar(255), AM_POWIAT nvarchar(255),
    AM_ULICA nvarchar(255), AM_NRDOMU nvarchar(255), AM_NRMIESZKANIA nvarchar(255),
    AM_TELEFON1 nvarchar(255), AM_TELEFON2 nvarchar(255), AK_KOD nvarchar(255),
    AK_MIASTO nvarchar(255), AK_GMINADZIELNICA nvarchar(255), AK_POWIAT nvarchar(255),
    AK_ULICA nvarchar(255), AK_NRDOMU nvarchar(255), AK_NRMIESZKANIA nvarchar(255),
    AK_TELEFON1 nvarchar(255), AK_TELEFON2 nvarchar(255), STANOWISKO nvarchar(255),
    CUDZ_KARTASTALA nvarchar(255), CUDZ_KARTACZAS nvarchar(255), AK_EMAIL nvarchar(255),
    ZUS_IDENTYFIKATOR nvarchar(255), KOD_UBEZPIECZENIA nvarchar(255),
    Ochr_zrodlo_danych nvarchar(255), Ochr_udostepniono nvarchar(255), Ochr_Add_user nvarchar(255),
    Ochr_Edit_user nvarchar(255), GMINA_KOD nvarchar(255), KasaCH_KOD nvarchar(255),
    BANK_KONTO nvarchar(255))
CREATE TABLE historiazatrudnienia (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, staz_tafirma int, STAZ_fL int, STAZ_fM int,
    STAZ_fD int, ZAKLADNAZWA nvarchar(255), ZAKLADADRES nvarchar(255), STANOWISKO nvarchar(255),
    WARUNKIZWOL nvarchar(255), DATA_OD datetime, DATA_DO datetime)
CREATE TABLE pracownicyrodzina (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, DokRodz int, UPRAWNIONA_UBEZP int,
    WspolGosp int, InnyAdres int, WylUtrzymanie int, DATAURODZ datetime, UPR_Datauzysk datetime,
    UPR_DataUtraty datetime, NAZWISKO nvarchar(255), IMIE1 nvarchar(255), PESEL nvarchar(255),
    NIP nvarchar(255), DokNumer nvarchar(255), POKREWIENSTWO nvarchar(255),
    Niepelnosprawnosc_KOD nvarchar(255), KOD nvarchar(255), MIASTO nvarchar(255),
    GMINADZIELNICA nvarchar(255), ULICA nvarchar(255), NRDOMU nvarchar(255),
    NRMIESZKANIA nvarchar(255), TELEFON1 nvarchar(255), TELEFON2 nvarchar(255))
CREATE TABLE wypadki (
    id int PRIMARY KEY, DATA datetime, OPIS nvarchar(4000))
CREATE TABLE Wyposazenie (
    id int PRIMARY KEY, name nvarchar(255))
CREATE TABLE PracownicyWyposazenie (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, WYP_ID int, ILOSC int)
CREATE TABLE placeokresy (
    id int IDENTITY(1,1) PRIMARY KEY, NAZWA nvarchar(255), ZUS_MIESIAC int, ZUS_ROK int,
    US_MIESIAC int, US_ROK int, WYP_DZIEN int, WYP_MIESIAC int, WYP_ROK int, WYPLATA_NR int,
    PODSTAWOWY int, ZAMKNIETY int, TYP int, MIES_ID int, ROK_ID int)
CREATE TABLE placeskladniki (
    id int IDENTITY(1,1) PRIMARY KEY, NAZWA nvarchar(255), ZUS_KOD nvarchar(255),
    wartosc nvarchar(255), GRUPA_ID int, SYSTEMOWY int, OBLICZANY_PROG int, FOR_ALL int,
    VISIBLE int, STALY int, POZIOM int, TRAKTUJ_JAKO int, DEC_URLOP int, DEC_CHOROBA int,
    POTRACENIE int, KONTROLA int, ZAOKR int, srd_chor_typ int, Typ_zaokres int, DOD_NETTO int,
    DOD_BRUTTO int, DOD_PODSTOPOD int, DOD_DOWYPLATY int, DOD_ZUS1 int, DOD_ZUS2 int, DOD_ZUS3 int,
    DOD_ZUS4 int, DOD_SRDURLOP int, DOD_SRDDCHOROBA int, DOD_Stazpracy int, DOD_PREMIA int,
    DOD_POTRWYPLATY int, DOD_POM1 int, DOD_POM2 int, DOD_POM3 int, DOD_POM4 int, DOD_POM5 int,
    DOD_POM6 int, DOD_POM7 int, DOD_POM8 int, DOD_POM9 int, DOD_POM10 int)
CREATE TABLE PlacePracownicySkladniki (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, wyplata_nr int, skl_id int, typ int,
    wartosc float)
CREATE TABLE pl_zaliczki (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, mies int, rok int, kwota float)
CREATE TABLE pl_pozycz (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, tryb int, miess int, roks int, stan float,
    rata float, kredyt float)
CREATE TABLE dnizasilkowe (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, rok int, chorobowew int, chorobowez int,
    macierzynskie int, opiekuncze int, rehabilitacyjne int, wychowawcze int)
CREATE TABLE PL_OBLICZONE (
    id int IDENTITY(1,1) PRIMARY KEY, PRAC_ID int, OKRES_ID int, SKL_ID int, SKL_wartosc float,
    SKL_wartosc2 float)
CREATE TABLE badania (
    id int IDENTITY(1,1) PRIMARY KEY, NAZWA nvarchar(255), OPIS nvarchar(4000),
    DataRozpoczecia datetime)
CREATE TABLE PracownicyBadania (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, BADANIE_ID int, DataWykonania datetime,
    DataWaznosci datetime)
CREATE TABLE kalendarze (
    id int IDENTITY(1,1) PRIMARY KEY, NAZWA nvarchar(255), G1 float, G2 float, G3 float, G4 float,
    G5 float, G6 float, G7 float, rok int)
CREATE TABLE nieobecnosci (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, TYP int, PLATNA_ROK int, PLATNA_MIES int,
    PLATNA_ROK_END int, PLATNA_MIES_END int, DEC_TYP int, PLATNA_W_CALOSCI int, dninb int,
    dninbr int, DATA_OD datetime, DATA_DO datetime, KodChoroby nvarchar(255),
    kodnieobecnosci nvarchar(255), godzinnbr float)
CREATE TABLE obecnosci (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, rok int, miesiac int, DniPrzepracowane float,
    GodzinyRazem float, GodzinyNormalne float, Nadgodziny0 float, Nadgodziny1 float,
    Nadgodziny2 float, Nadgodziny3 float, GodzinyNocne float)
CREATE TABLE urlopy (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, rok_id int, DzienDlaDziecka int,
    UrlopNaNiedyspozcyje int, PRZYSLUGUJEOD datetime, Z_ZESZLEGO float, RAZEM_NALEZNY float,
    NALEZNY float, WYKORZYSTANE float, POZOSTALO float)
CREATE TABLE prac_sp (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, DATA datetime, DATAOD datetime, DATADO datetime,
    DANE1 nvarchar(4000))
CREATE TABLE pracownicyumowy (
    id int IDENTITY(1,1) PRIMARY KEY, UMOWA_ID int, PRAC_ID int, RODZAJ int, kopia_firma int,
    kopia_pracownik int, kopia_pracownikadres int, OKRES_PRACY_typ int, rozwiazana int,
    rozw_typ int, DATAUMOWY datetime, OKRES_OD datetime, OKRES_DO datetime,
    DATAZATRUDnienia datetime, rozw_data datetime, OKRES_PRACY nvarchar(255),
    rodzajpracy nvarchar(255), miejscepracy nvarchar(255), wymiaretatu nvarchar(255),
    rozw_okres nvarchar(255), Wynagrodzenie nvarchar(4000), innewarunki nvarchar(4000),
    postanowienia nvarchar(4000), rozw_przyczyny nvarchar(4000))
CREATE TABLE szkolenia (
    id int PRIMARY KEY, nazwa nvarchar(255), prowadzacy nvarchar(255), okreswaznoscimies int)
CREATE TABLE szkoleniapracownicy (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, SZKOLENIE_ID int, OCENA nvarchar(255),
    datawykonania datetime, DataWaznosci datetime)
CREATE TABLE UmowyZlecenia (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, ZUS int, UbezpSpol_EMER int, UbezpSpol_RENT int,
    UbezpSpol_CHOR int, UbezpSpol_WYPAD int, UbezpSpol_ZDROW int, ubezpspol_FP int,
    ubezpspol_FGSP int, rodzaj int, TEMAT nvarchar(255), DATAZawarcia datetime,
    DATARozpoczecia datetime, DATAZakonczenia datetime)
CREATE TABLE umowyzleceniarachunki (
    id int IDENTITY(1,1) PRIMARY KEY, prac_id int, OKRES_ID int, umowa_id int, rodzaj int,
    podatek_zryczaltowany_typ int, NUMER nvarchar(255), TEMAT nvarchar(255),
    DATARozpoczecia datetime, DATAZakonczenia datetime, DATADokumentu datetime,
    DATAWyplacenia datetime, DATAWykonania datetime, KWOTA_bruttozvat float, KWOTA_stawkavat float,
    KWOTA_vat float, ZUSSKL_emer float, ZUSSKL_rent float, ZUSSKL_chor float, ZUSSKL_wyp float,
    ZUSSKL_fp float, ZUSSKL_fgsp float, KWOTA_brutto float, KWOTA_kosztyproc float,
    KWOTA_koszty float, KWOTA_podstopodatkowania float, KWOTA_Podatekproc float,
    KWOTA_podatek float, KWOTA_netto float, KWOTA_zussklubezp float, ZUSSKL_zdrowodlicz float,
    ZUSSKL_zdrownalicz float, KWOTA_zuszdrowotne float)
CREATE TABLE zus_dok (
    id int IDENTITY(1,1) PRIMARY KEY, typ int, wystaw int, bylo int, p1 nvarchar(255),
    p2 nvarchar(255), p3 nvarchar(255), p4 nvarchar(255), pdata1 datetime)

-- Firma
CREATE TABLE firma (
    id int IDENTITY(1,1) PRIMARY KEY, archiwum int, RODZAJ int, US_ID int, PodlegaRejestr int,
    JednBudzet int, JednPozaBudzet int, PracChron_Status int, UprawnionaChorobowe int,
    zpchr_typ int, NAZWA nvarchar(255), NAZWA_SKROCONA nvarchar(255), REPREZENTANT nvarchar(255),
    NIP nvarchar(255), REGON nvarchar(255), EKD nvarchar(255), REJESTR_NAZWA nvarchar(255),
    REJESTR_ORGAN nvarchar(255), REJESTR_NUMER nvarchar(255), DZIALALSC nvarchar(255),
    SAD nvarchar(255), KOMISJA nvarchar(255), OrganZalozycielski nvarchar(255),
    TelefonTrans nvarchar(255), BiurRach_Nip nvarchar(255), BiurRach_Regon nvarchar(255),
    BiurRach_NAZWASKR nvarchar(255), UprawnienieKod nvarchar(255), UprawnienieNumer nvarchar(255),
    UprawnienieOrgan nvarchar(255), AdresyDzialalnosci nvarchar(255), WYREJ_KOD nvarchar(255),
    KOD_PRZES_DEK nvarchar(255), naglowek_dok nvarchar(255), KRS_NUMER nvarchar(255),
    symbol nvarchar(255), pit_imie nvarchar(255), pit_nazwisko nvarchar(255), nkp nvarchar(255),
    DATAROZPDZIAL datetime, REJESTR_DATA datetime, DataObowZus datetime,
    PracChron_DataOtrzym datetime, PracChron_DataUtraty datetime, UprawnienieData datetime,
    WYREJ_DATA datetime)
CREATE TABLE adresy (
    id int IDENTITY(1,1) PRIMARY KEY, typ int, KOD nvarchar(255), MIASTO nvarchar(255),
    GMINADZIELNICA nvarchar(255), GMINA_KOD nvarchar(255), POWIAT nvarchar(255),
    ULICA nvarchar(255), NRDOMU nvarchar(255), NRMIESZKANIA nvarchar(255),
    WOJEWODZTWO nvarchar(255), POCZTA nvarchar(255), TELEFON nvarchar(255), fax nvarchar(255))
CREATE TABLE FIRMAKONTA (
    id int IDENTITY(1,1) PRIMARY KEY, status int, nr_konta nvarchar(255))

-- Biznesmen
CREATE TABLE banki (
    id int IDENTITY(1,1) PRIMARY KEY, NAZWA nvarchar(255), NUMER_BANKU nvarchar(255), Id_adres int)
CREATE TABLE urzedyskarbowe (
    id int IDENTITY(1,1) PRIMARY KEY, NAZWA nvarchar(255), KONTO nvarchar(255), Id_adres int)
