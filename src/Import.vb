' Modal Windows Forms dialog that pulls personnel data from one of four sources, picked by the
' selected tab, into SQL Server databases whose connection strings are built on Load from the
' names set before the form is shown. The three source kinds handled here are a company Access
' file read through Jet OLE DB, a folder of dBASE IV tables, and a Platnik database on SQL Server
' or in Access. OK validates the chosen source with WprowadzonoDane, switches to the status frame
' and runs Import. Each Import* routine sets StatusTable, builds a Jet source query plus a
' destination statement and field lists, and hands them to ImportTable. Progress labels are driven
' through StatusTable, RecordTimeStart and RecordTimeEnd.
Imports System.Data.OleDb
Imports Lanlerix.Common

Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    Friend WithEvents fraFIle As System.Windows.Forms.GroupBox
    Friend WithEvents lblTablica As System.Windows.Forms.Label
    Friend WithEvents pbTablica As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' One dialog is shared by the company-file, Platnik Access and dBASE pickers, which switch its
    ''' FilterIndex and read back FileName.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblFirmName As System.Windows.Forms.Label
    Friend WithEvents lblFIle As System.Windows.Forms.Label
    Friend WithEvents fraStatus As System.Windows.Forms.GroupBox
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents lblDOSplik As System.Windows.Forms.Label
    Friend WithEvents txtPasword As System.Windows.Forms.TextBox
    Friend WithEvents txtLogin As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Index 0 means integrated (NT) security and any other index means a SQL login, so login and
    ''' password are shown and passed only for a non-zero index.
    ''' </summary>
    Friend WithEvents cmbZabezpieczenia As System.Windows.Forms.ComboBox
    Friend WithEvents txtPlatnikBaza As System.Windows.Forms.TextBox
    Friend WithEvents txtPlatnikServer As System.Windows.Forms.TextBox
    Friend WithEvents lblPlatnikAccessFIle As System.Windows.Forms.Label
    Friend WithEvents txtPlatnikAccessPswd As System.Windows.Forms.TextBox

#Region "Właściwości"
    ''' <summary>
    ''' Set by Import.Execute before ShowDialog, because frmImport_Load reads these names when the
    ''' form first appears.
    ''' </summary>
    Private _FirmaDatabaseName As String
    Public Property FirmaDatabaseName() As String
        Get
            Return _FirmaDatabaseName
        End Get
        Set(ByVal Value As String)
            _FirmaDatabaseName = Value
        End Set
    End Property
    Private _KadryDatabaseName As String
    Public Property KadryDatabaseName() As String
        Get
            Return _KadryDatabaseName
        End Get
        Set(ByVal Value As String)
            _KadryDatabaseName = Value
        End Set
    End Property
    Private _KadryCommonDatabaseName As String
    Public Property KadryCommonDatabaseName() As String
        Get
            Return _KadryCommonDatabaseName
        End Get
        Set(ByVal Value As String)
            _KadryCommonDatabaseName = Value
        End Set
    End Property
    Private _CommonDatabaseName As String
    Public Property CommonDatabaseName() As String
        Get
            Return _CommonDatabaseName
        End Get
        Set(ByVal Value As String)
            _CommonDatabaseName = Value
        End Set
    End Property

    ''' <summary>
    ''' Connection strings to the target SQL Server, rebuilt from saved settings on every Load.
    ''' </summary>
    Private SqlServer As String
    Private CnFirma As String
    Private CnKadry As String
    Private CnCommon As String


#End Region

#Region "Deklaracje"
    Private Enum enImportTyp
        Kadry = 0
        PlatnikSQlSerwer = 1
        PlatnikAccess = 2
        DOS = 3
    End Enum
    ''' <summary>
    ''' Tab order differs from the enum values: tab 0 is Kadry, tab 1 DOS, tab 2 Platnik SQL Server,
    ''' tab 3 Platnik Access. Any other index falls through the Select and yields the enum default,
    ''' Kadry.
    ''' </summary>
    Private ReadOnly Property ImportTyp() As enImportTyp
        Get
            Select Case TabControl1.SelectedIndex
                Case 0 : Return enImportTyp.Kadry
                Case 2 : Return enImportTyp.PlatnikSQlSerwer
                Case 3 : Return enImportTyp.PlatnikAccess
                Case 1 : Return enImportTyp.DOS
            End Select
        End Get
    End Property
    ''' <summary>
    ''' The trimmed company-file path; ShowFirmaName empties the label when the file is rejected,
    ''' which makes this value empty.
    ''' </summary>
    Private ReadOnly Property FileName() As String
        Get
            Return lblFIle.Text.Trim
        End Get
    End Property
    Private ReadOnly Property AccesCN() As String
        Get
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & FileName
        End Get
    End Property
    ''' <summary>
    ''' For dBASE the Jet Data Source is a folder, not a file, so btnDOS_Click stores only the
    ''' directory part of the chosen file.
    ''' </summary>
    Private ReadOnly Property DBaseCN() As String
        Get
            Dim Katalog As String = lblDOSplik.Text
            Return "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Katalog & ";Extended Properties=dBASE IV;"
        End Get
    End Property
    Private ReadOnly Property PlatnikCN() As String
        Get
            ' The fourth argument is True for any non-zero security index, matching the SQL-login
            ' mode that WprowadzonoDane also tests.
            Return Common.ADONET.BuildConnection(txtPlatnikServer.Text, txtPlatnikBaza.Text, cmbZabezpieczenia.SelectedIndex <> 0, txtLogin.Text, txtPasword.Text)
        End Get
    End Property

    Private ReadOnly Property PlatnikAccesCN() As String
        Get
            Dim Polaczenie As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & lblPlatnikAccessFIle.Text & ";"
            ' The Jet database password clause is appended only when a password was typed, so an
            ' unprotected file gets a connection string ending in ";".
            Polaczenie = Polaczenie & IIf(txtPlatnikAccessPswd.Text.Length > 0, "Jet OLEDB:Database Password=" & txtPlatnikAccessPswd.Text, "")
            Return Polaczenie
        End Get
    End Property

#End Region

    Private Sub frmImport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Ustawienia As BiznesmenLib.Common.structSettings = BiznesmenLib.Common.GetSettings()
        SqlServer = Ustawienia.ServerName
        ' All three targets share the server and credentials from the saved settings; only the
        ' database name differs.
        CnFirma = Common.ADONET.BuildConnection(SqlServer, FirmaDatabaseName, Ustawienia.Auth, Ustawienia.Login, Ustawienia.Password)
        CnKadry = Common.ADONET.BuildConnection(SqlServer, KadryDatabaseName, Ustawienia.Auth, Ustawienia.Login, Ustawienia.Password)
        CnCommon = Common.ADONET.BuildConnection(SqlServer, CommonDatabaseName, Ustawienia.Auth, Ustawienia.Login, Ustawienia.Password)
        ' Selecting index 0 starts in integrated security, and the change event hides the login
        ' fields.
        cmbZabezpieczenia.SelectedIndex = 0
    End Sub

#Region "Właściwości"
    Private _CurrentSection As String
    ''' <summary>
    ''' Setting a section name resets the bar and the time estimate; the Refresh calls repaint at
    ''' once because the import runs synchronously on the UI thread.
    ''' </summary>
    Private WriteOnly Property StatusTable() As String
        Set(ByVal Value As String)
            _CurrentSection = Value
            lblTablica.Text = "Przetwarzam kartotekę: " & Value
            lblTablica.Refresh()
            pbTablica.Value = 0
            lblTime.Text = "Przewidywany pozostały czas: trwa kalkulacja ..."
            lblTime.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Holds the start tick count after RecordTimeStart and the elapsed ticks after RecordTimeEnd,
    ''' so RecordTimeStart must be called again before each RecordTimeEnd.
    ''' </summary>
    Private _RecordTime As Long
    Private Sub RecordTimeStart()
        _RecordTime = System.DateTime.Now.Ticks
    End Sub
    ''' <summary>
    ''' Assumes the elapsed time covered RecordStep records and projects it over the records left.
    ''' Progress is RecordI/RecordCount as a percent: RecordI 499 of 1000 gives 49.9, stored in the
    ''' Integer Value as 50.
    ''' </summary>
    Private Sub RecordTimeEnd(ByVal RecordI As Integer, ByVal RecordCount As Integer, ByVal RecordStep As Integer)
        _RecordTime = System.DateTime.Now.Ticks - _RecordTime
        ' Example: 20,000,000 ticks (2 s) for a step of 100, count 1000, RecordI 499 leaves
        ' (1000-499-1)/100 = 5 steps, so 20,000,000*5/10,000,000 = 10 s.
        Dim TimeLeft As Long = _RecordTime * ((RecordCount - RecordI - 1) / RecordStep) / TimeSpan.TicksPerSecond
        lblTime.Text = "Przewidywany pozostały czas: " & TimeLeft & " s"
        lblTime.Refresh()

        'Procenty
        pbTablica.Value = RecordI / RecordCount * 100
        Refresh()
    End Sub

#End Region

#Region "Wczytaj  plik ze zidentyfikowaną firmą - wybór pliku bazy"
    ''' <summary>
    ''' The dialog's result is not checked; the label takes whatever FileName holds afterwards, and
    ''' ShowFirmaName then validates it.
    ''' </summary>
    Private Sub btnFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFile.Click
        With OpenFileDialog1
            .FilterIndex = 1
            .ShowDialog()
            lblFIle.Text = .FileName
        End With
        ShowFirmaName()
    End Sub

    Private Sub ShowFirmaName()
        Cursor = Cursors.WaitCursor
        Dim FileName As String = lblFIle.Text.Trim
        If FileName.Length = 0 Then
            lblFirmName.Text = "Nie wybrano pliku bazy"
        Else
            Try
                ' If the query fails, OleGetQuery shows its own message and returns an empty
                ' table, so Rows(0) throws and the Catch below reports that the database cannot be
                ' opened; the same happens when no non-archived firma row exists.
                Dim dtRecX As DataRow = OleGetQuery(AccesCN, "SELECT nazwa + ' ' + nazwa1 as name FROM firma WHERE archiwum=0").Rows(0)
                lblFirmName.Text = CStr(ADONET.CorrectNull(dtRecX(0), "Nie można uzyskać nazwy firmy"))

                dtRecX = OleGetQuery(AccesCN, "SELECT wersja FROM twersja").Rows(0)
                Dim FirmaDBVersion As Integer = CInt(ADONET.CorrectNull(dtRecX(0), 0))
                ' A missing version, which falls back to 0, also fails this check. Clearing
                ' lblFIle makes FileName empty, so WprowadzonoDane then refuses the Kadry import.
                If FirmaDBVersion < 58 Then
                    Dim MessageX As String = "Nie można importować danych z bazy w wersji starszej niż 58" & vbCrLf
                    MessageX &= "Zaktualizuj kadry 4.x do najnowszej wersji i dokonaj w niej aktualizacji bazy"
                    MsgBox(MessageX, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Niekompatibilna wersja")
                    lblFirmName.Text = "Niedopuszczalna wersja bazy"
                    lblFIle.Text = ""
                End If
            Catch
                lblFirmName.Text = "Nie można otworzyć bazy danych"
                lblFIle.Text = ""
            End Try
        End If
        Cursor = Cursors.Default
    End Sub
#End Region

#Region "Przyciski akcji"
    ''' <summary>
    ''' Validation runs first; only a usable source hides the file frame and shows the status frame
    ''' before the long import call.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Not WprowadzonoDane() Then
            Exit Sub
        End If

        fraFIle.Visible = False
        fraStatus.Visible = True
        fraStatus.Refresh()
        Dim ImportStatus As Boolean = Import()
        ' Success maps to OK and failure to No; Import.Execute treats only OK as success.
        DialogResult = If(ImportStatus, Windows.Forms.DialogResult.OK, Windows.Forms.DialogResult.No)
        Hide()
    End Sub
    ''' <summary>
    ''' Returns False after showing a message when the source for the active tab is not usable; the
    ''' SQL Server tab actually connects to test the server and database.
    ''' </summary>
    Private Function WprowadzonoDane() As Boolean
        Select Case ImportTyp
            Case enImportTyp.Kadry
                If FileName.Length = 0 Then
                    MsgBox("Nie wybrano bazy", MsgBoxStyle.Exclamation)
                    Return False
                End If
            Case enImportTyp.PlatnikSQlSerwer
                Dim Wynik As BiznesmenLib.Common.TestServerResult
                Dim Zabezpieczenia As BiznesmenLib.Common.enZabezpieczenia = If(cmbZabezpieczenia.SelectedIndex = 0, BiznesmenLib.Common.enZabezpieczenia.zNT, BiznesmenLib.Common.enZabezpieczenia.zSQL)
                Me.Cursor = Cursors.WaitCursor
                Wynik = BiznesmenLib.Common.TestServer(txtPlatnikServer.Text, txtLogin.Text, txtPasword.Text, Zabezpieczenia, txtPlatnikBaza.Text)
                Me.Cursor = Cursors.Default
                ' Any TestServer result not listed here leaves the inner Select and reaches the
                ' final Return True.
                Select Case Wynik
                    Case BiznesmenLib.Common.TestServerResult.tsBLAD
                        MsgBox("Nieudane połączenie z SQL serwerem", MsgBoxStyle.Critical)
                        Return False
                    Case BiznesmenLib.Common.TestServerResult.tsNazwaBazyDanychNieWybrana
                        MsgBox("Brak wybranej bazy na SQL serwerze", MsgBoxStyle.Critical)
                        Return False
                    Case BiznesmenLib.Common.TestServerResult.tsPOLACZONO
                        Return True
                End Select
            Case enImportTyp.PlatnikAccess
                If lblPlatnikAccessFIle.Text.Length = 0 Then
                    MsgBox("Nie wybrano bazy", MsgBoxStyle.Exclamation)
                    Return False
                End If
            Case enImportTyp.DOS
                If lblDOSplik.Text.Length = 0 Then
                    MsgBox("Nie wybrano bazy", MsgBoxStyle.Exclamation)
                    ' Exit Function returns the Boolean default, False, the same as the explicit
                    ' Return False in the other branches.
                    Exit Function
                End If
        End Select
        Return True
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Hide()
    End Sub

    ''' <summary>
    ''' Opens the connection explicitly, fills a new table and always closes and disposes in
    ''' Finally. On error it shows the message with the SQL text and returns an empty table rather
    ''' than throwing.
    ''' </summary>
    Private Function OleGetQuery(ByVal ConnectionString As String, ByVal Query As String) As DataTable
        Dim DA As New OleDbDataAdapter(Query, ConnectionString)
        Dim DT As New DataTable
        Try
            DA.SelectCommand.Connection.Open()
            DA.Fill(DT)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & "Sql source:" & vbCrLf & Query, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "OLEDB GetQuery")
        Finally
            With DA.SelectCommand.Connection
                .Close()
            End With
            DA.Dispose()
        End Try
        Return DT
    End Function

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        ShowHelp("import_danych")
    End Sub
    Private Sub ShowHelp(ByVal Keyword As String)
        ' The application directory is concatenated directly with the file name, and the topic is
        ' the keyword plus ".htm", so "import_danych" opens import_danych.htm.
        Help.ShowHelp(Me, MyApplication.CurrentDirectory() & "kadry.chm", HelpNavigator.Topic, Keyword & ".htm")
    End Sub

#End Region

#Region "Inne akcje"
    Private Sub cmbZabezpieczenia_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbZabezpieczenia.SelectedIndexChanged
        ' Index 0 (integrated security) needs no credentials, so the login and password boxes are
        ' shown only for other modes.
        Dim visible As Boolean = cmbZabezpieczenia.SelectedIndex <> 0
        txtLogin.Visible = visible
        txtPasword.Visible = visible
    End Sub

    Private Sub btnAccess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAccess.Click
        With OpenFileDialog1
            .FilterIndex = 1
            ' FileName is cleared first so a path picked with another button is not reused; a
            ' cancelled dialog leaves an empty label that WprowadzonoDane rejects.
            .FileName = "" : .ShowDialog()
            lblPlatnikAccessFIle.Text = .FileName
        End With
    End Sub

    Private Sub btnDOS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDOS.Click
        With OpenFileDialog1
            .FilterIndex = 2
            .FileName = "" : .ShowDialog()
            Try
                ' Keeps the path up to and including the last separator, e.g. C:\dane\prac.dbf
                ' becomes C:\dane\; an empty name gives LastIndexOf -1 and so an empty folder.
                lblDOSplik.Text = .FileName.Substring(0, .FileName.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
            Catch
            End Try
        End With
    End Sub

#End Region

#Region "Importuj umowy o prace"
    Private Sub ImportUmowy()
        StatusTable = "Umowy"

        Dim Source As String
        Dim InsertValues As String
        Dim InsertFields As String
        Dim Destination As String

        ' Jet SQL joins the split text columns with & into single fields; each alias matches a
        ' name in InsertFields and an @ parameter of the same name.
        Source = "SELECT id,UMOWA_ID,PRAC_ID,RODZAJ,DATAUMOWY,OKRES_PRACY,OKRES_OD,OKRES_DO,w_placa1 & ' ' & w_placa2 & ' ' & w_placa3 as wynagrodzenie,w_inne1 & ' ' + w_inne2 & ' ' & w_inne3 as innewarunki,postanowienia1 & ' ' & postanowienia2 & ' ' & postanowienia3 as postanowienia"
        Source &= ",k_firma as kopia_firma,k_pracownik as kopia_pracownik,k_pracownik_adres as kopia_pracownikadres,DATAZATRUD as datazatrudnienia,w_rodzaj as rodzajpracy,w_miejsce as miejscepracy,w_czas as wymiaretatu"
        ' Switch maps the period text to codes 0–3; text matching none of the four yields Null.
        Source &= ",Switch([OKRES_PRACY]=""okres próbny"",0,[OKRES_PRACY]=""czas nieokreślony"",1,[OKRES_PRACY]=""czas określony"",2,[OKRES_PRACY]=""wyk. określ. pracy"",3) as OKRES_PRACY_typ"
        Source &= " FROM prac_umowa WHERE rodzaj IN (1,2,4)"    'Odrzucenie rozwiazan umowy o prace, ktore przechowywane sa w tej tablicy

        InsertFields = "id,UMOWA_ID,PRAC_ID,RODZAJ,DATAUMOWY,OKRES_PRACY,OKRES_OD,OKRES_DO,Wynagrodzenie,innewarunki,postanowienia,kopia_firma,kopia_pracownik,kopia_pracownikadres,DATAZATRUDnienia,rodzajpracy,miejscepracy,wymiaretatu,OKRES_PRACY_typ"
        InsertValues = "@id ,@UMOWA_ID ,@PRAC_ID ,@RODZAJ ,@DATAUMOWY ,@OKRES_PRACY ,@OKRES_OD ,@OKRES_DO ,@Wynagrodzenie ,@innewarunki ,@postanowienia ,@kopia_firma ,@kopia_pracownik ,@kopia_pracownikadres ,@DATAZATRUDnienia ,@rodzajpracy ,@miejscepracy ,@wymiaretatu ,@OKRES_PRACY_typ "
        ' Every inserted contract starts with rozwiazana=0; ImportUmowyRozwiazania later sets it
        ' to 1 for contracts that have a termination row.
        Destination = "INSERT INTO pracownicyumowy (" & InsertFields & ",rozwiazana) "
        Destination &= "VALUES (" & InsertValues & ",0)"

        ' The field list split on commas gives the parameter names, in the same order as the @
        ' values in Destination.
        Dim InsertValues2() As String = InsertFields.Split(",")
        ImportTable(Source, Destination, InsertValues2, "pracownicyumowy")
        ' Must run after the inserts above, because the termination pass updates pracownicyumowy
        ' rows by id and has no target until they exist.
        ImportUmowyRozwiazania()
    End Sub
    Private Sub ImportUmowyRozwiazania()
        'Odpowiednie wiersze w kadry 4.x
        'ktore sluza do przechowywania rozwazan umow w konkretnych edycjach kart umowy
        Dim Source As String
        Dim InsertFields As String
        Dim Destination As String
        ' Rows with rodzaj=3 hold terminations; their umowa_id points at the contract row to
        ' update, and W_placa2 and the postanowienia columns are joined into one reason text.
        Source = "SELECT umowa_id,typ as rozw_typ,okres_pracy as rozw_okres,DataZatrud as rozw_data,W_placa2 & ' ' & postanowienia1 & ' ' & postanowienia2 & ' ' & postanowienia3 as rozw_przyczyny FROM prac_umowa WHERE rodzaj=3"
        ' The UPDATE matches on id=@umowa_id, so a termination whose contract was not inserted by
        ' ImportUmowy changes nothing.
        Destination = "UPDATE pracownicyumowy SET rozwiazana=1,rozw_typ=@rozw_typ ,rozw_okres=@rozw_okres ,rozw_data=@rozw_data ,rozw_przyczyny=@rozw_przyczyny " & vbCrLf
        Destination &= "WHERE id=@umowa_id "
        InsertFields = "umowa_id,rozw_typ,rozw_okres,rozw_data,rozw_przyczyny"
        Dim InsertValues2() As String = InsertFields.Split(",")
        ImportTable(Source, Destination, InsertValues2, "")
    End Sub

#End Region

#Region "Importuj szkolenia"
    Private Sub ImportSzkolenia()
        StatusTable = "Szkolenia"
        Dim Source As String
        Dim Destination As String

        Dim InsertFields1() As String
        Dim InsertFields2() As String
        ' The constant columns supply prowadzacy as empty text and okreswaznoscimies as '0', so
        ' both field lists can use the same four names.
        Source = "SELECT id,nazwa,'' as prowadzacy,'0' as okreswaznoscimies FROM szkolenia"
        Destination = "SELECT * FROM szkolenia"

        Dim Fields As String = "id,nazwa,prowadzacy,okreswaznoscimies"
        InsertFields1 = Fields.Split(","c)
        InsertFields2 = Fields.Split(","c)
        ' Unlike the INSERT-based imports, this form passes a destination SELECT and two field
        ' lists that pair by position; here both lists are identical.
        ImportTable(Source, Destination, InsertFields1, InsertFields2, Nothing, Nothing)
    End Sub
    Private Sub ImportSzkoleniaPracownikow()
        StatusTable = "Szkolenia - pracownicy"

        Dim Source As String
        Dim Destination As String

        Dim InsertFields1() As String
        Dim InsertFields2() As String
        Source = "SELECT * FROM szkolenia_prac"
        Destination = "SELECT * FROM szkoleniapracownicy"

        Dim Fields As String = "prac_id,SZKOLENIE_ID,OCENA"
        ' The lists pair by position: data goes with datawykonania and Data_Waznosci with
        ' DataWaznosci, while the first three names are the same on both sides.
        InsertFields1 = (Fields & ",data,Data_Waznosci").Split(","c)
        InsertFields2 = (Fields & ",datawykonania,DataWaznosci").Split(","c)
        ImportTable(Source, Destination, InsertFields1, InsertFields2, Nothing, Nothing)
    End Sub
#End Region

#Region "Impotuj umowy zlecenie i rachunki do umów"
    Private Sub ImportUmowyZlecenia()
        StatusTable = "Umowy zlecenia"

        Dim Source As String
        Dim InsertValues As String
        Dim InsertFields As String
        Dim Destination As String
        Dim InsertFields2() As String
        ' The single ubezpspol_FPFGSP flag is copied into both the FP and FGSP columns, and rodzaj
        ' is the last character of wzorzec, e.g. 'UZ2' gives '2'.
        Source = "SELECT id,prac_id,TEMAT,ZUS,UbezpSpol_EMER,UbezpSpol_RENT,UbezpSpol_CHOR,UbezpSpol_WYPAD,UbezpSpol_ZDROW,ubezpspol_FPFGSP AS ubezpspol_FP,ubezpspol_FPFGSP AS ubezpspol_FGSP,data2 as DATAZawarcia,data0 as DATARozpoczecia,data1 as DATAZakonczenia,right(wzorzec,1) as rodzaj FROM umowyzlecenia"
        InsertFields = "id,prac_id,TEMAT,ZUS,UbezpSpol_EMER,UbezpSpol_RENT,UbezpSpol_CHOR,UbezpSpol_WYPAD,UbezpSpol_ZDROW,ubezpspol_FP,ubezpspol_FGSP,DATAZawarcia,DATARozpoczecia,DATAZakonczenia,rodzaj"
        InsertValues = "@id ,@prac_id ,@TEMAT ,@ZUS ,@UbezpSpol_EMER ,@UbezpSpol_RENT ,@UbezpSpol_CHOR ,@UbezpSpol_WYPAD ,@UbezpSpol_ZDROW ,@ubezpspol_FP ,@ubezpspol_FGSP ,@DATAZawarcia ,@DATARozpoczecia ,@DATAZakonczenia ,@rodzaj "
        Destination = "INSERT INTO UmowyZlecenia (" & InsertFields & ")"
        Destination &= " VALUES (" & InsertValues & ")"
        InsertFields2 = InsertFields.Split(",")
        ImportTable(Source, Destination, InsertFields2, "UmowyZlecenia")
    End Sub
    Private Sub ImportUmowyZleceniaRachunki()
        StatusTable = "Umowy zlecenia - rachunki"

        Dim Source As String
        Dim InsertValues As String
        Dim InsertFields As String
        Dim Destination As String
        Dim InsertFields2() As String
        ' Each umowyzlecenia row yields one bill whose umowa_id is the row's own id, linking it to
        ' the contract inserted by ImportUmowyZlecenia. ZUS parts are divided by 100, e.g. 976
        ' becomes 9.76, and the source rodzaj becomes podatek_zryczaltowany_typ while rodzaj comes
        ' from wzorzec.
        Source = "SELECT prac_id,NUMER,TEMAT,OKRES_ID,id as umowa_id,data0 as DATARozpoczecia,data1 as DATAZakonczenia,data3 as DATADokumentu,data5 as DATAWyplacenia,data4 as DATAWykonania,bruttovat as KWOTA_bruttozvat,stawkavat as KWOTA_stawkavat,vat as KWOTA_vat,(zus_skl1 / 100) as ZUSSKL_emer,(zus_skl2 / 100) as ZUSSKL_rent,(zus_skl3 / 100) as ZUSSKL_chor,(zus_skl4 / 100) as ZUSSKL_wyp,(zus_skl5 / 100 ) as ZUSSKL_fp,(zus_skl6 / 100) as ZUSSKL_fgsp,kwota0 as KWOTA_brutto,kwota1 as KWOTA_kosztyproc,kwota2 as KWOTA_koszty,kwota3 as KWOTA_podstopodatkowania,kwota4 as KWOTA_Podatekproc,kwota5 as KWOTA_podatek,kwota6 as KWOTA_netto,zus_skladki as KWOTA_zussklubezp,zus_zdrowotne1 as ZUSSKL_zdrowodlicz,zus_zdrowotne2 as ZUSSKL_zdrownalicz,zus_zdrowotne as KWOTA_zuszdrowotne,right(wzorzec,1) as rodzaj,rodzaj as podatek_zryczaltowany_typ FROM umowyzlecenia"
        InsertFields = "prac_id,NUMER,TEMAT,OKRES_ID,umowa_id,DATARozpoczecia,DATAZakonczenia,DATADokumentu,DATAWyplacenia,DATAWykonania,KWOTA_bruttozvat,KWOTA_stawkavat,KWOTA_vat,ZUSSKL_emer,ZUSSKL_rent,ZUSSKL_chor,ZUSSKL_wyp,ZUSSKL_fp,ZUSSKL_fgsp,KWOTA_brutto,KWOTA_kosztyproc,KWOTA_koszty,KWOTA_podstopodatkowania,KWOTA_Podatekproc,KWOTA_podatek,KWOTA_netto,KWOTA_zussklubezp,ZUSSKL_zdrowodlicz,ZUSSKL_zdrownalicz,KWOTA_zuszdrowotne,rodzaj,podatek_zryczaltowany_typ"
        InsertValues = "@prac_id ,@NUMER ,@TEMAT ,@OKRES_ID ,@umowa_id ,@DATARozpoczecia ,@DATAZakonczenia ,@DATADokumentu ,@DATAWyplacenia ,@DATAWykonania ,@KWOTA_bruttozvat ,@KWOTA_stawkavat ,@KWOTA_vat ,@ZUSSKL_emer ,@ZUSSKL_rent ,@ZUSSKL_chor ,@ZUSSKL_wyp ,@ZUSSKL_fp ,@ZUSSKL_fgsp ,@KWOTA_brutto ,@KWOTA_kosztyproc ,@KWOTA_koszty ,@KWOTA_podstopodatkowania ,@KWOTA_Podatekproc ,@KWOTA_podatek ,@KWOTA_netto ,@KWOTA_zussklubezp ,@ZUSSKL_zdrowodlicz ,@ZUSSKL_zdrownalicz ,@KWOTA_zuszdrowotne ,@rodzaj ,@podatek_zryczaltowany_typ "
        Destination = "INSERT INTO umowyzleceniarachunki (" & InsertFields & ")"
        Destination &= " VALUES (" & InsertValues & ")"
        InsertFields2 = InsertFields.Split(",")
        ImportTable(Source, Destination, InsertFields2, "")
    End Sub

#End Region

#Region "Importuj zus_dok"
    Private Sub ImportZusDok()
        ' An empty name still resets the progress bar and time label; the status line shows only
        ' its prefix.
        StatusTable = ""

        Dim Source As String
        Dim Destination As String

        Dim InsertFields1() As String
        Dim InsertFields2() As String
        ' Source and destination share the table name and the same eight field names, paired by
        ' position.
        Source = "SELECT * FROM zus_dok"
        Destination = "SELECT * FROM zus_dok"

        Dim Fields As String = "typ,p1,p2,p3,p4,pdata1,wystaw,bylo"
        InsertFields1 = Fields.Split(","c)
        InsertFields2 = Fields.Split(","c)
        ImportTable(Source, Destination, InsertFields1, InsertFields2, Nothing, Nothing)
    End Sub

#End Region


End Class

Public Class Import
    Public Function Execute(ByVal DbFirma As String, ByVal DbKadry As String, ByVal DbKadryCommon As String, ByVal DbBiznesmenCommon As String) As Boolean
        ' Using disposes the form after its DialogResult has been read.
        Using frm As New frmImport
            ' The names must be assigned before ShowDialog, because the form's Load handler builds
            ' its connection strings from them.
            frm.FirmaDatabaseName = DbFirma
            frm.KadryDatabaseName = DbKadry
            frm.KadryCommonDatabaseName = DbKadryCommon
            frm.CommonDatabaseName = DbBiznesmenCommon
            frm.ShowDialog()
            ' Cancel and the No set by a failed import both return False; only a completed import
            ' returns True.
            Return frm.DialogResult = DialogResult.OK
        End Using
    End Function
End Class
