''' <summary>
''' Tabs 2 and 3 import insured persons and one payer from Płatnik tables, and one script, Source,
''' feeds both. With ISO datetime literals it fills a fresh database on the host's SQL Server for
''' tab 2; with dates from Sources.D it is made into an Access file for tab 3. AssertImported is the
''' single expected result, so both tabs must leave identical rows and one success message.
''' FillServerTab selects tab 2, fills in server, database, security choice and login, then presses
''' OK, and the last test expects that press to be refused.
''' </summary>
Public Class PlatnikTests
    ''' <summary>The Płatnik tables that tabs 2 and 3 read, with two insured persons and a payer, each with addresses; {0} and {1} are dates.</summary>
    Public Const Source As String = "
CREATE TABLE UBEZP_IDENT (ID_UBEZPIECZONY int, NAZWISKO nvarchar(50), IMIEPIERW nvarchar(50), DATAURODZ datetime, PESEL nvarchar(11), NIP nvarchar(10), RODZDOK int, SERIANRDOK nvarchar(20));
INSERT INTO UBEZP_IDENT VALUES (7, 'Kowalska', 'Anna', {0}, '80050612345', '1111111111', 1, 'ABC123456');
INSERT INTO UBEZP_IDENT VALUES (9, 'Nowak', 'Jan', {1}, '75010254321', '2222222222', 1, 'DEF654321');
CREATE TABLE UBEZP_adres (ID_UBEZPIECZONY int, TYP_ADRESU nvarchar(1), KODPOCZTOWY nvarchar(6), MIEJSCOWOSC nvarchar(50), GMINA nvarchar(50), ULICA nvarchar(50), NUMERDOMU nvarchar(10), NUMERLOKALU nvarchar(10), TELEFON nvarchar(20), FAKS nvarchar(20));
INSERT INTO UBEZP_adres VALUES (7, 'Z', '00-001', 'Warszawa', 'Śródmieście', 'Długa', '1', '2', '111', '112');
INSERT INTO UBEZP_adres VALUES (9, 'Z', '30-001', 'Kraków', 'Kraków', 'Krótka', '3', '', '333', '');
INSERT INTO UBEZP_adres VALUES (7, 'K', '00-950', 'Warszawa', 'Śródmieście', 'Listowa', '4', '', '113', '');
CREATE TABLE PLATN_ADRES (ID_PLATNIK int, TYP_ADRESU nvarchar(1), KODPOCZTOWY nvarchar(6), MIEJSCOWOSC nvarchar(50), GMINA nvarchar(50), ULICA nvarchar(50), NUMERDOMU nvarchar(10), NUMERLOKALU nvarchar(10), TELEFON nvarchar(20), FAKS nvarchar(20));
INSERT INTO PLATN_ADRES VALUES (1, 'S', '60-001', 'Poznań', 'Poznań', 'Firmowa', '10', '', '600', '601');
INSERT INTO PLATN_ADRES VALUES (1, 'K', '60-002', 'Poznań', 'Poznań', 'Pocztowa', '20', '5', '602', '');
CREATE TABLE PLATNIK (ID int, NAZWASKR nvarchar(50));
INSERT INTO PLATNIK VALUES (1, 'PŁATNIK');
CREATE TABLE PLATN_IDENT (ID_PLATNIK int, NIP nvarchar(10), REGON nvarchar(14), NAZWAFIRMA nvarchar(100));
INSERT INTO PLATN_IDENT VALUES (1, '7777777777', '123456789', 'Płatnik Spółka z o.o.');
CREATE TABLE PLATN_RACHBANK (NR_RACH_BANK nvarchar(34));
INSERT INTO PLATN_RACHBANK VALUES ('11222233334444555566667777');
INSERT INTO PLATN_RACHBANK VALUES ('99888877776666555544443333');"

    ''' <summary>What tabs 2 and 3 leave in the host's databases.</summary>
    Public Shared Sub AssertImported(ByVal H As Host)
        Assert.Equal({"Import zakończony sukcesem"}, Ui.Messages)
        ' Each person keeps their source id, 7 or 9. The address columns come only from the Z
        ' address, so Kowalska's K address on Listowa is not used. An empty NUMERLOKALU stays
        ' empty, and KOD_UBEZPIECZENIA is 011000 though the source has no such column.
        Assert.Equal({"7|Kowalska|Anna|1980-05-06|80050612345|Warszawa|Długa|1|2|111|011000", "9|Nowak|Jan|1975-01-02|75010254321|Kraków|Krótka|3||333|011000"},
                     H.Rows("Kadry", "SELECT id, NAZWISKO, IMIE1, substr(DATAURODZ,1,10), PESEL, MIASTO, ULICA, NRDOMU, NRMIESZKANIA, TELEFON1, KOD_UBEZPIECZENIA FROM pracownicy ORDER BY id"))
        ' NAZWAFIRMA becomes NAZWA and PLATNIK's NAZWASKR becomes NAZWA_SKROCONA, on the active
        ' row 0.
        Assert.Equal({"0|Płatnik Spółka z o.o.|PŁATNIK|7777777777|123456789"}, H.Rows("Firma", "SELECT archiwum, NAZWA, NAZWA_SKROCONA, NIP, REGON FROM firma"))
        ' Payer address S becomes typ 1 and K becomes typ 2, and the empty FAKS stays empty.
        Assert.Equal({"1|60-001|Firmowa|600|601", "2|60-002|Pocztowa|602|"}, H.Rows("Firma", "SELECT typ, KOD, ULICA, TELEFON, fax FROM adresy ORDER BY typ"))
        Assert.Equal({"11222233334444555566667777", "99888877776666555544443333"}, H.Rows("Firma", "SELECT nr_konta FROM FIRMAKONTA ORDER BY nr_konta"))
    End Sub

    Private Shared Sub FillServerTab(ByVal Dialog As Form, ByVal Server As String, ByVal Database As String)
        Ui.Find(Of TabControl)(Dialog, "TabControl1").SelectedIndex = 2
        Ui.Find(Of TextBox)(Dialog, "txtPlatnikServer").Text = Server
        Ui.Find(Of TextBox)(Dialog, "txtPlatnikBaza").Text = Database
        ' Index 1 of cmbZabezpieczenia is the choice these tests pair with the sa login that Host
        ' also uses.
        Ui.Find(Of ComboBox)(Dialog, "cmbZabezpieczenia").SelectedIndex = 1
        Ui.Find(Of TextBox)(Dialog, "txtLogin").Text = "sa"
        Ui.Find(Of TextBox)(Dialog, "txtPasword").Text = "x"
        Ui.Find(Of Button)(Dialog, "btnOK").PerformClick()
    End Sub

    <Fact>
    Public Sub SqlServerTabImportsPersonsAndPayer()
        Using H As New Host
            ' The database is created from master first and then filled with Source.
            H.Run("master", "CREATE DATABASE Platnik")
            H.Run("Platnik", String.Format(Source, "'1980-05-06T00:00:00'", "'1975-01-02T00:00:00'"))
            Assert.True(Ui.Run(Sub(Dialog) FillServerTab(Dialog, H.Address, "Platnik")))
            AssertImported(H)
        End Using
    End Sub

    <Fact>
    Public Sub AccessTabWithPasswordImportsTheSame()
        Using H As New Host
            ' The same script becomes an Access file for tab 3, and tajne is typed into the
            ' password box.
            Dim File As String = Sources.Access(String.Format(Source, Sources.D("1980-05-06"), Sources.D("1975-01-02")))
            Assert.True(Ui.Run(
                Sub(Dialog)
                    Ui.Choose(Dialog, 3, "btnAccess", File)
                    Ui.Find(Of TextBox)(Dialog, "txtPlatnikAccessPswd").Text = "tajne"
                    Ui.Find(Of Button)(Dialog, "btnOK").PerformClick()
                End Sub))
            AssertImported(H)
        End Using
    End Sub

    ''' <summary>
    ''' Port 1 on the loopback address gives the connection failure, and the real server with no
    ''' database gives the missing-database text. Either way the dialog stays open, Cancel returns
    ''' False, and pracownicy stays empty.
    ''' </summary>
    <Theory>
    <InlineData("127.0.0.1,1", "Platnik", "Nieudane połączenie z SQL serwerem")>
    <InlineData("", "", "Brak wybranej bazy na SQL serwerze")>
    Public Sub ConnectionTestRefusesAndImportsNothing(ByVal Server As String, ByVal Database As String, ByVal Message As String)
        Using H As New Host
            Assert.False(Ui.Run(
                Sub(Dialog)
                    FillServerTab(Dialog, If(Server = "", H.Address, Server), Database)
                    Ui.Find(Of Button)(Dialog, "btnCancel").PerformClick()
                End Sub))
            Assert.Equal({Message}, Ui.Messages)
            Assert.Empty(H.Rows("Kadry", "SELECT id FROM pracownicy"))
        End Using
    End Sub
End Class
