' Copies personnel and company data into SQL Server tables. The DOS routines read one source table
' at a time through OleGetQuery on DBaseCN and build one INSERT per row by string concatenation.
' Each INSERT runs on CurrentCN, with timing reported through paired RecordTimeStart/RecordTimeEnd
' calls at about every hundredth row. The ImportTable overloads read from AccesCN instead: one
' fills rows through a SqlDataAdapter with per-field copying via CopyRow and CopyRowValue; another
' fills @-placeholders in an INSERT template via UpdateInsert. Per-field and per-row failures are
' written to _ErrorFile under _CurrentSection and set _ImportError, so the error file must be open
' before any import runs.
Imports System.IO
Imports Lanlerix.Controls
Imports Lanlerix.Common
Imports Lanlerix.Common.ADONET


Partial Public Class frmImport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets StatusTable, then inserts every row of pwspol into pracownicy. Source columns are
    ''' renamed on the way (IMIE_1 to IMIE1, N_DM to NRDOMU, and so on) and fixed defaults are
    ''' supplied for the remaining columns.
    ''' </summary>
    Private Sub ImportPracWspolDOS()
        StatusTable = "Współpracownicy"
        Dim SourceTable As System.Data.DataTable
        Dim k As Integer
            Dim sqlS As String = "SELECT * FROM pwspol"
            SourceTable = OleGetQuery(DBaseCN, sqlS)
            Dim Rec As Integer = SourceTable.Rows.Count

            ' Progress step: every row when there are fewer than 100, otherwise Rec \ 100. For
            ' example, 250 rows give a step of 2, so timing is reported at k = 2, 4, …, 248 and at
            ' the last row 249. Zero rows give a step of 1 and the loop never runs.
            Dim ReportProgres As Integer
            Select Case Rec
                Case Is < 100
                    ReportProgres = 1
                Case Else
                    ReportProgres = Rec \ 100
            End Select
            RecordTimeStart()
            For k = 0 To Rec - 1
                Dim FieldsStr As String
                Dim FieldsStrSQL As String
                FieldsStr = "NAZWISKO,IMIE1,DATAURODZ,IMIE2,IMIEOJCA,IMIEMATKI,MIEJSCEURODZ,DOKRODZ,PESEL,NIP,KOD,MIASTO,GMINADZIELNICA,POWIAT,ULICA,NRDOMU,NRMIESZKANIA,WOJEWODZTWO,POCZTA" & _
                    ",Prac_typ,Pracodawca_typ,NumerKartoteki,ZUS_IDENTYFIKATOR" & _
                    ",UbezpSpol_EMER,UbezpSpol_RENT,UbezpSpol_CHOR,UbezpSpol_WYPAD" & _
                    ",UbezpSpol_EMER_F,UbezpSpol_RENT_F,UbezpSpol_CHOR_F,UbezpSpol_WYPAD_F"

                FieldsStrSQL = "INSERT INTO pracownicy (" & FieldsStr & ") "
                FieldsStrSQL &= "VALUES ("

                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("NAZWISKO")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("IMIE_1")) & "',"
                ' A null birth date becomes an unquoted SQL null; a quoted empty value would not
                ' be a valid date.
                If IsDBNull(SourceTable.Rows(k).Item("DATA_URODZ")) Then
                    FieldsStrSQL &= "null,"
                Else
                    FieldsStrSQL &= "'" & Formating.ToDBDate(CType(SourceTable.Rows(k).Item("DATA_URODZ"), Date), False) & "',"

                End If

                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("IMIE_2")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("IMIE_OJCA")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("IMIE_MATKI")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("MIEJSCE_UR")) & "',"
                ' The literal 1 fills DOKRODZ, the eighth name in FieldsStr; the value order must
                ' stay aligned with FieldsStr, column by column.
                FieldsStrSQL &= "1,"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("PESEL")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("NIP")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("KOD_PT")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("MIEJSCOWOS")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("GMINA")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("POWIAT")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("ULICA")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("N_DM")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("N_LK")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("WOJEWODZ")) & "',"
                FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("POCZTA")) & "',"
                ' The constants fill, in order, Prac_typ=0, Pracodawca_typ=2, NumerKartoteki=0 and
                ' ZUS_IDENTYFIKATOR='P', then the four UbezpSpol flags with 1 and the four _F
                ' flags with 0, giving 31 values for 31 names.
                FieldsStrSQL &= "0,"
                FieldsStrSQL &= "2,"
                FieldsStrSQL &= "0,"
                FieldsStrSQL &= "'P',"
                FieldsStrSQL &= "1,1,1,1,"
                FieldsStrSQL &= "0,0,0,0"
                FieldsStrSQL &= ")"


                ExecuteQuery(CurrentCN, FieldsStrSQL, False)
                ' k > 0 skips the first row, because 0 Mod step is always 0. The k = Rec - 1 test
                ' makes sure the final partial stretch is still reported.
                If (k > 0 AndAlso (k Mod ReportProgres = 0)) Or k = Rec - 1 Then
                    RecordTimeEnd(k, Rec, ReportProgres)
                    RecordTimeStart()
                End If
            Next

    End Sub

    Private Sub ImportFirmaDOS()
        StatusTable = "Dane firmy"
        ' Every existing firma row is archived before the insert, and new rows are written with
        ' Archiwum 0. Afterwards, the rows imported here are the only non-archived company
        ' records.
        ExecuteQuery(CurrentCN, "UPDATE firma SET archiwum=1", False)


        Dim SourceTable As System.Data.DataTable
        Dim k As Integer
        Dim sqlS As String = "SELECT FIRMA,NIP,NSKROT,REGON,DROZP,ORGREJ,NZWREJ,NRWREJ,NRNFZ,EKD FROM setpl"
        SourceTable = OleGetQuery(DBaseCN, sqlS)
        Dim Rec As Integer = SourceTable.Rows.Count

        Dim ReportProgres As Integer
        Select Case Rec
            Case Is < 100
                ReportProgres = 1
            Case Else
                ReportProgres = Rec \ 100
        End Select
        RecordTimeStart()
        For k = 0 To Rec - 1
            Dim FieldsStr As String
            Dim FieldsStrSQL As String
            FieldsStr = "NAZWA,NIP,NAZWA_SKROCONA,REGON,DATAROZPDZIAL,REJESTR_ORGAN,REJESTR_NAZWA,REJESTR_NUMER,NKP,EKD,Archiwum"

            FieldsStrSQL = "INSERT INTO firma (" & FieldsStr & ") "
            FieldsStrSQL &= "VALUES ("

            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("FIRMA")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("NIP")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("NSKROT")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("REGON")) & "',"
            If IsDBNull(SourceTable.Rows(k).Item("DROZP")) Then
                FieldsStrSQL &= "null,"
            Else
                FieldsStrSQL &= "'" & Formating.ToDBDate(CType(SourceTable.Rows(k).Item("DROZP"), Date), False) & "',"

            End If
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("ORGREJ")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("NZWREJ")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("NRWREJ")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("NRNFZ")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("EKD")) & "',"
            ' Literal 0 fills the trailing Archiwum column.
            FieldsStrSQL &= "0"
            FieldsStrSQL &= ")"

            ExecuteQuery(CurrentCN, FieldsStrSQL, False)
            If (k > 0 AndAlso (k Mod ReportProgres = 0)) Or k = Rec - 1 Then
                RecordTimeEnd(k, Rec, ReportProgres)
                RecordTimeStart()
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reads the address columns of setpl and writes one adresy row per setpl row, using the same
    ''' progress scheme as the other DOS imports.
    ''' </summary>
    Private Sub ImportFirmaAdresyDOS()
        StatusTable = "Dane firmy - adresy"
        Dim SourceTable As System.Data.DataTable
        Dim k As Integer
        Dim sqlS As String = "SELECT WOJEWODZ,POWIAT,GMINA,KODGMINY,ULICA,NRDM,NRLK,MIEJSCOWOS,KOD_PT,POCZTA FROM setpl"
        SourceTable = OleGetQuery(DBaseCN, sqlS)
        Dim Rec As Integer = SourceTable.Rows.Count

        Dim ReportProgres As Integer
        Select Case Rec
            Case Is < 100
                ReportProgres = 1
            Case Else
                ReportProgres = Rec \ 100
        End Select
        RecordTimeStart()
        For k = 0 To Rec - 1
            Dim FieldsStr As String
            Dim FieldsStrSQL As String
            FieldsStr = "typ,WOJEWODZTWO,POWIAT,GMINADZIELNICA,GMINA_KOD,ULICA,NRDOMU,NRMIESZKANIA,MIASTO,KOD,POCZTA"

            FieldsStrSQL = "INSERT INTO adresy (" & FieldsStr & ") "
            FieldsStrSQL &= "VALUES ("

            ' The first value is the constant 1 for the typ column; the remaining ten values
            ' follow the order of the other names in FieldsStr.
            FieldsStrSQL &= "1,"

            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("WOJEWODZ")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("POWIAT")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("GMINA")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("KODGMINY")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("ULICA")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("NRDM")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("NRLK")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("MIEJSCOWOS")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("KOD_PT")) & "',"
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("POCZTA")) & "'"

            FieldsStrSQL &= ")"

            ExecuteQuery(CurrentCN, FieldsStrSQL, False)
            If (k > 0 AndAlso (k Mod ReportProgres = 0)) Or k = Rec - 1 Then
                RecordTimeEnd(k, Rec, ReportProgres)
                RecordTimeStart()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Copies each bank account number from setpl into firmakonta with status 0.
    ''' </summary>
    Private Sub ImportFirmaKontaDOS()
        StatusTable = "Dane firmy - konta"
        Dim SourceTable As System.Data.DataTable
        Dim k As Integer
        Dim sqlS As String = "SELECT NR_KONTA_B FROM setpl"
        SourceTable = OleGetQuery(DBaseCN, sqlS)
        Dim Rec As Integer = SourceTable.Rows.Count

        Dim ReportProgres As Integer
        Select Case Rec
            Case Is < 100
                ReportProgres = 1
            Case Else
                ReportProgres = Rec \ 100
        End Select
        RecordTimeStart()
        For k = 0 To Rec - 1
            Dim FieldsStrSQL As String


            FieldsStrSQL = "INSERT INTO firmakonta (nr_konta,status) "
            FieldsStrSQL &= "VALUES ("

            ' Only NR_KONTA_B comes from the source; the ",0" appended here supplies the status
            ' column.
            FieldsStrSQL &= "'" & SqlText(SourceTable.Rows(k).Item("NR_KONTA_B")) & "',0"
            FieldsStrSQL &= ")"

            ExecuteQuery(CurrentCN, FieldsStrSQL, False)
            If (k > 0 AndAlso (k Mod ReportProgres = 0)) Or k = Rec - 1 Then
                RecordTimeEnd(k, Rec, ReportProgres)
                RecordTimeStart()
            End If
        Next
    End Sub

#Region "import"
    ''' <summary>
    ''' Copies values between two rows using parallel name arrays: FieldsSource(i) goes to
    ''' FieldsDestination(i), so the destination array must be at least as long as the source array.
    ''' Any failure is logged for that field and the loop moves on, leaving that destination column
    ''' at its default.
    ''' </summary>
    Private Sub CopyRow(ByVal RowSource As System.Data.DataRow, ByVal RowDestination As System.Data.DataRow, ByVal FieldsSource() As String, ByVal FieldsDestination() As String)
        Dim DestinationField As String
        Dim SourceField As String
        For i As Integer = 0 To FieldsSource.Length - 1

            SourceField = FieldsSource(i)
            DestinationField = FieldsDestination(i)
            Try
                ' For date columns, a null is skipped and not copied. A year before 1900, such as
                ' 1899-12-30, is logged as "Wrong date" and not copied either. Other types, nulls
                ' included, are assigned directly.
                If Type.GetTypeCode(RowSource.Table.Columns(SourceField).DataType()) = TypeCode.DateTime Then
                    If IsDBNull(RowSource(SourceField)) Then Continue For
                    If CType(RowSource(SourceField), DateTime).Year < 1900 Then
                        ImportFieldError("Wrong date", RowSource, SourceField, DestinationField)
                    Else
                        RowDestination(DestinationField) = RowSource(SourceField)
                    End If

                Else
                    RowDestination(DestinationField) = RowSource(SourceField)
                End If
            Catch ex As Exception
                ' Catches a missing column name or a value the destination column cannot accept.
                ImportFieldError(ex.Message, RowSource, SourceField, DestinationField)
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Assigns fixed string values to destination columns by position; FieldsValue(i) goes to
    ''' FieldsDestination(i), so the value array needs at least as many entries.
    ''' </summary>
    Private Sub CopyRowValue(ByVal RowDestination As System.Data.DataRow, ByVal FieldsValue() As String, ByVal FieldsDestination() As String)
        Dim DestinationField As String
        For i As Integer = 0 To FieldsDestination.Length - 1

            DestinationField = FieldsDestination(i)
            Try
                RowDestination(DestinationField) = FieldsValue(i)
            Catch ex As Exception
                ' Unlike CopyRow, a failure here is shown in a message box and not written to the
                ' error file; the remaining fields are still assigned.
                MsgBox("Błąd popraw ")
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Appends a three-line entry to _ErrorFile: section and row ID, the source and destination
    ''' field names, and the message. It also sets _ImportError so the caller can tell that the
    ''' import was not complete.
    ''' </summary>
    Private Sub ImportFieldError(ByVal Msg As String, ByVal Row As DataRow, ByVal FieldSource As String, ByVal FIeldDestination As String)
        Dim sMsg As String
        ' Row(0), the first column of the row, serves as its ID, so source queries should select
        ' their key column first.
        sMsg = "Section : " & Me._CurrentSection & ", ID: " & Row(0) & vbCrLf
        sMsg &= "Field source: " & FieldSource & ", destination: " & FIeldDestination & vbCrLf
        sMsg &= Msg & vbCrLf
        Me._ErrorFile.WriteLine(sMsg)
        Me._ImportError = True
    End Sub
    ''' <summary>
    ''' Same as ImportFieldError but without field names, for failures that concern a whole row.
    ''' </summary>
    Private Sub ImportRowError(ByVal Msg As String, ByVal Row As DataRow)
        Dim sMsg As String
        sMsg = "Section : " & Me._CurrentSection & ", ID: " & Row(0) & vbCrLf
        sMsg &= Msg & vbCrLf
        Me._ErrorFile.WriteLine(sMsg)
        Me._ImportError = True
    End Sub
    ''' <summary>
    ''' Reads SqlS from AccesCN and adds one new row per source row to a DataTable whose schema
    ''' comes from SQlD on CurrentCN. SqlCommandBuilder generates the INSERT from that same SQlD
    ''' select. Values() and FIeldsD2 supply constants that are added to every row.
    ''' </summary>
    Private Sub ImportTable(ByVal SqlS As String, ByVal SQlD As String, ByVal FieldsS() As String, ByVal FieldsD() As String, Optional ByVal Values() As String = Nothing, Optional ByVal FIeldsD2() As String = Nothing)
        Dim SourceTable As System.Data.DataTable = OleGetQuery(AccesCN, SqlS)
        Dim sqlC As New System.Data.SqlClient.SqlConnection(Me.CurrentCN)
        Dim Adapter As New System.Data.SqlClient.SqlDataAdapter
        Adapter.SelectCommand = New SqlClient.SqlCommand(SQlD, sqlC)
        Dim Builder As New System.Data.SqlClient.SqlCommandBuilder(Adapter)
        ' Without this setting, the first refused row would throw and stop the batch; with it,
        ' refused rows keep a RowError and are collected below.
        Adapter.ContinueUpdateOnError = True
        sqlC.Open()
        Dim SqlDS As New DataTable
        ' Fill loads whatever rows SQlD returns and gives SqlDS the destination schema that NewRow
        ' needs.
        Adapter.Fill(SqlDS)

        Dim CountRow As Integer = SourceTable.Rows.Count
        Dim ReportProgres As Integer
        Select Case CountRow
            Case Is < 100
                ReportProgres = 1
            Case Else
                ReportProgres = CountRow \ 100
        End Select
        RecordTimeStart()
        For k As Integer = 0 To CountRow - 1
            Dim RowDestination As System.Data.DataRow
            RowDestination = SqlDS.NewRow
            Me.CopyRow(SourceTable.Rows(k), RowDestination, FieldsS, FieldsD)
            If Not FIeldsD2 Is Nothing Then
                ' Runs only when FIeldsD2 is given. Values must then also be given and be at least
                ' as long.
                Me.CopyRowValue(RowDestination, Values, FIeldsD2)
            End If
            SqlDS.Rows.Add(RowDestination)
            ' Rows accumulate in SqlDS and are sent to SQL Server only at progress points and
            ' after the last row. Each row the server refuses is logged under its own ID and
            ' dropped, so the next Update does not send it again; any other failure is logged
            ' under the ID of the row just added.
            If (k > 0 AndAlso (k Mod ReportProgres = 0)) Or k = CountRow - 1 Then
                Try
                    ' Rows that Update sends successfully become Unchanged, so later batches send
                    ' only the rows added since.
                    Adapter.Update(SqlDS)
                    For Each RowFailed As DataRow In SqlDS.GetErrors()
                        Me.ImportRowError(RowFailed.RowError, RowFailed)
                        RowFailed.RejectChanges()
                    Next
                Catch ex As Exception
                    Me.ImportRowError(ex.Message, RowDestination)
                End Try

                RecordTimeEnd(k, CountRow, ReportProgres)
                RecordTimeStart()
            End If
        Next
        sqlC.Close()
    End Sub
    ''' <summary>
    ''' Fills the INSERT template SQlInsert once per source row and runs it directly. When
    ''' IdentyTable is given, explicit identity values are allowed for that table and turned off
    ''' again after the loop.
    ''' </summary>
    Private Sub ImportTable(ByVal SqlS As String, ByVal SQlInsert As String, ByVal Fields() As String, Optional ByVal IdentyTable As String = "")
        Dim SourceTable As System.Data.DataTable
        Dim SqlIdentity As String
        SqlIdentity = ""
        If IdentyTable <> "" Then
            ' The SET statement is put in front of every generated INSERT, not sent once, so each
            ' executed batch enables identity insert by itself.
            SqlIdentity = "SET IDENTITY_INSERT " & IdentyTable & " ON" & vbCrLf
        End If
        SourceTable = OleGetQuery(AccesCN, SqlS)

        Dim Rec As Integer = SourceTable.Rows.Count

        Dim ReportProgres As Integer
        Select Case Rec
            Case Is < 100
                ReportProgres = 1
            Case Else
                ReportProgres = Rec \ 100
        End Select
        Dim RowsAffected As Integer
        Dim Sql As String

        RecordTimeStart()
        For i As Integer = 0 To Rec - 1
            Sql = Me.UpdateInsert(SqlIdentity & SQlInsert, Fields, SourceTable.Rows(i))

            RowsAffected = Lanlerix.Common.ADONET.ExecuteQuery(CurrentCN, Sql, False)
            ' Used only for placeskladniki, and only when an insert affects no rows. "And"
            ' evaluates both sides, which is harmless here.
            If RowsAffected = 0 And IdentyTable = "placeskladniki" Then
                ' The key is retried with a leading 1 in each "(<id> ," occurrence. For example,
                ' ID 25 becomes 125, and 25 is recorded in ErrorID so the renumbered rows can be
                ' found later.
                Sql = Sql.Replace("(" & SourceTable.Rows(i).Item(0).ToString.Trim & " ,", "(1" & SourceTable.Rows(i).Item(0).ToString.Trim & " ,")
                ErrorID.Add(SourceTable.Rows(i).Item(0).ToString.Trim)
                Lanlerix.Common.ADONET.ExecuteQuery(CurrentCN, Sql, False)
            End If
            If (i > 0 AndAlso (i Mod ReportProgres = 0)) Or i = Rec - 1 Then
                RecordTimeEnd(i, Rec, ReportProgres)
                RecordTimeStart()
            End If
        Next
        ' Sent as a separate statement after the loop, with the same table name that was used to
        ' turn the setting on.
        If IdentyTable <> "" Then
            Lanlerix.Common.ADONET.ExecuteQuery(CurrentCN, " SET IDENTITY_INSERT " & IdentyTable & " OFF", False)
        End If

    End Sub
    Private Function UpdateInsert(ByVal SQlInsert As String, ByVal Fields() As String, ByVal ROw As DataRow) As String
        Dim TypeRow As String
        Dim FieldName As String
        Dim ValueFieldString As String
        For i As Integer = 0 To Fields.Length - 1
            TypeRow = ROw.Table.Columns(Fields(i)).DataType.Name
            FieldName = Fields(i)
            Select Case FieldName
                ' This field is stored divided by 100 and formatted as Decimal: 23 becomes 0.23, a
                ' null becomes 0, and any non-numeric text becomes 0.
                Case "KWOTA_stawkavat"
                    ValueFieldString = CorrectNull(ROw(Fields(i)), "0")
                    If IsNumeric(ValueFieldString) Then
                        ValueFieldString = CDec(ValueFieldString) / 100
                        ValueFieldString = Lanlerix.Controls.ControlHelp.GetFormatToDB(GetType(Decimal).Name, CDec(ValueFieldString))
                    Else
                        ValueFieldString = 0
                    End If
                Case Else
                    ' Every other field is formatted by ControlHelp.GetFormatToDB according to the
                    ' .NET type name of its source column.
                    ValueFieldString = Lanlerix.Controls.ControlHelp.GetFormatToDB(TypeRow, ROw(Fields(i)))
            End Select
            SQlInsert = SQlInsert.Replace("@" & Fields(i) & " ", ValueFieldString & " ")

        Next
        Return SQlInsert
    End Function
    ''' <summary>
    ''' Shortcut for when the source and destination column names are identical: one comma-separated
    ''' list serves both sides, with no constant columns.
    ''' </summary>
    Private Sub ImportTable(ByVal SqlS As String, ByVal SqlD As String, ByVal Fields As String)
        Dim FieldsD() As String
        Dim FieldsS() As String
        Dim FieldsD2() As String
        Dim Values() As String

        ' Split does not trim, so the list must have no spaces after the commas, or the spaces
        ' become part of the column names.
        FieldsS = Fields.Split(",")
        FieldsD = Fields.Split(",")
        Values = New String() {}
        FieldsD2 = New String() {}
        ' Empty, non-Nothing arrays make CopyRowValue run with zero fields, so no constants are
        ' added.
        Me.ImportTable(SqlS, SqlD, FieldsS, FieldsD, Values, FieldsD2)
    End Sub
#End Region
End Class
