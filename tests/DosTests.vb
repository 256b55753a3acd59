''' <summary>Tab 1: a folder of the DOS payroll program's dBASE files.</summary>
Public Class DosTests
    ''' <summary>
    ''' Tab 1 reads three dBASE files from one folder: SETPL for the company, PRAC_ plus the year's
    ''' last two digits for employees, and PWSPOL for partners. Choosing SETPL.DBF picks the whole
    ''' folder. Fields marked :D hold yyyyMMdd text such as 19990301, which lands as 1999-03-01.
    ''' </summary>
    <Fact>
    Public Sub ImportsEmployeesPartnersAndCompanyFromTheChosenFolder()
        Using H As New Host
            Dim Folder As String = Sources.Folder()
            Sources.Dbf(Folder & "SETPL.DBF", {"FIRMA", "NIP", "NSKROT", "REGON", "DROZP:D", "ORGREJ", "NZWREJ", "NRWREJ", "NRNFZ", "EKD", "WOJEWODZ", "POWIAT", "GMINA", "KODGMINY", "ULICA", "NRDM", "NRLK", "MIEJSCOWOS", "KOD_PT", "POCZTA", "NR_KONTA_B"},
                        {"Zakład Łódź", "1234567890", "ZŁ", "987654321", "19990301", "Sąd", "KRS", "123", "15", "1234Z", "łódzkie", "Łódź", "Łódź", "1061011", "Piotrkowska", "5", "7", "Łódź", "90-001", "Łódź", "55 1020"})
            ' Substring(2) of the four-digit current year keeps its last two digits, so the name
            ' follows the year the test runs in. The second employee, with nearly every field
            ' blank, still imports: PLEC M becomes 0 and WYMIAR_CZ 1/1 becomes ETAT 1, ETAT1 1.
            Sources.Dbf(Folder & "PRAC_" & Now.Year.ToString().Substring(2) & ".DBF", {"NAZWISKO", "IMIE_1", "PLEC", "DATA_URODZ:D", "IMIE_2", "IMIE_OJCA", "IMIE_MATKI", "MIEJSCE_UR", "SERIA_NR", "PESEL", "NIP", "KOD_PT", "MIEJSCOWOS", "GMINA", "POWIAT", "ULICA", "N_DM", "N_LK", "WOJEWODZ", "POCZTA", "ROZP_PR:D", "STANOWISKO", "WYMIAR_CZ", "KODGMINY", "TYT_UB", "KKCH", "TYP_ZATR"},
                        {"Żółkiewska", "Małgorzata", "K", "19800506", "", "", "", "Łódź", "ABC1", "80050612345", "", "90-001", "Łódź", "Łódź", "Łódź", "Wólczańska", "1", "2", "łódzkie", "Łódź", "20200101", "księgowa", "1/2", "1061011", "0110", "15", "pracownik"},
                        {"Nowak", "Piotr", "M", "19700202", "", "", "", "", "", "70020212345", "", "", "", "", "", "", "", "", "", "", "", "", "1/1", "", "", "", "pracownik"})
            Sources.Dbf(Folder & "PWSPOL.DBF", {"NAZWISKO", "IMIE_1", "DATA_URODZ:D", "IMIE_2", "IMIE_OJCA", "IMIE_MATKI", "MIEJSCE_UR", "PESEL", "NIP", "KOD_PT", "MIEJSCOWOS", "GMINA", "POWIAT", "ULICA", "N_DM", "N_LK", "WOJEWODZ", "POCZTA"},
                        {"Śliwa", "Józef", "19600101", "", "", "", "", "60010112345", "", "", "Łódź", "", "", "", "", "", "", ""})
            ' A file whose header names no code page is read as 852.
            Using Partners As FileStream = File.OpenWrite(Folder & "PWSPOL.DBF")
                ' Offset 29 of a dBASE header is its language-driver byte. OpenWrite does not
                ' truncate, so only that byte changes, and Śliwa and Józef must still come back
                ' intact.
                Partners.Position = 29
                Partners.WriteByte(0)
            End Using
            Dim Chosen As String = Nothing
            Assert.True(Ui.Run(
                Sub(Dialog)
                    Ui.Choose(Dialog, 1, "btnDOS", Folder & "SETPL.DBF")
                    Chosen = Ui.Find(Of Label)(Dialog, "lblDOSplik").Text
                    Ui.Find(Of Button)(Dialog, "btnOK").PerformClick()
                End Sub))
            ' The label shows the folder, not the file. Folder ends in a separator, since file
            ' names are appended to it directly.
            Assert.Equal(Folder, Chosen)
            Assert.Equal({"Import zakończony sukcesem"}, Ui.Messages)
            ' PLEC K is 1 and WYMIAR_CZ 1/2 is ETAT 1, ETAT1 2; no start date is none; partners get Pracodawca_typ 2.
            Assert.Equal({"Żółkiewska|Małgorzata|1|1980-05-06|2020-01-01|1|2|1|", "Nowak|Piotr|0|1970-02-02||1|1|1|", "Śliwa|Józef||1960-01-01||||0|2"},
                         H.Rows("Kadry", "SELECT NAZWISKO, IMIE1, PLEC, substr(DATAURODZ,1,10), substr(DATAPRZYJECIA,1,10), ETAT, ETAT1, Prac_typ, Pracodawca_typ FROM pracownicy ORDER BY id"))
            ' Ordered by id, the earlier company row is archived (1) with no name, and the
            ' imported company is the active row 0.
            Assert.Equal({"1||", "0|Zakład Łódź|1999-03-01"}, H.Rows("Firma", "SELECT archiwum, NAZWA, substr(DATAROZPDZIAL,1,10) FROM firma ORDER BY id"))
            Assert.Equal({"1|Piotrkowska|Łódź|1061011"}, H.Rows("Firma", "SELECT typ, ULICA, MIASTO, GMINA_KOD FROM adresy"))
            Assert.Equal({"0|55 1020"}, H.Rows("Firma", "SELECT status, nr_konta FROM FIRMAKONTA"))
        End Using
    End Sub
End Class
