Imports System.Data.SqlClient
Imports Lanlerix.Common

Namespace Global.Lanlerix.Kadry.Logic

    ''' <summary>
    ''' Working time of one employee from that employee's calendar in the Kadry database
    ''' (pracownicy.KAL_ID to kalendarze, G1..G7 = hours of Monday..Sunday).
    ''' </summary>
    Public Class CzasPracy
        Private ReadOnly _ConnectionString As String

        Public Sub New(ByVal ConnectionString As String)
            _ConnectionString = ConnectionString
        End Sub

        ''' <summary>Days with hours in the calendar, both ends included.</summary>
        Public Function PoliczDniRobocze(ByVal prac_id As Long, ByVal data_od As Date, ByVal data_do As Date) As Integer
            Return GodzinyDni(prac_id, data_od, data_do).Where(Function(Godziny) Godziny > 0).Count()
        End Function

        ''' <summary>Hours of the calendar, both ends included.</summary>
        Public Function PoliczGodzinyRobocze(ByVal prac_id As Long, ByVal data_od As Date, ByVal data_do As Date) As Decimal
            Return GodzinyDni(prac_id, data_od, data_do).Sum()
        End Function

        ''' <summary>The calendar's hours of each day from data_od to data_do.</summary>
        Private Function GodzinyDni(ByVal prac_id As Long, ByVal data_od As Date, ByVal data_do As Date) As List(Of Decimal)
            Dim Tydzien(6) As Decimal
            Using Cn As New SqlConnection(_ConnectionString), Cmd As New SqlCommand("SELECT k.G1,k.G2,k.G3,k.G4,k.G5,k.G6,k.G7 FROM pracownicy p INNER JOIN kalendarze k ON k.id=p.KAL_ID WHERE p.id=@prac_id", Cn)
                Cmd.Parameters.AddWithValue("@prac_id", prac_id)
                Cn.Open()
                Using Reader As SqlDataReader = Cmd.ExecuteReader()
                    If Reader.Read() Then
                        For i As Integer = 0 To 6
                            Tydzien(i) = CDec(ADONET.CorrectNull(Reader(i), 0))
                        Next
                    End If
                End Using
            End Using
            Dim Dni As New List(Of Decimal)
            Dim Dzien As Date = data_od.Date
            While Dzien <= data_do.Date
                ' DayOfWeek counts from Sunday; G1 is Monday.
                Dni.Add(Tydzien((CInt(Dzien.DayOfWeek) + 6) Mod 7))
                Dzien = Dzien.AddDays(1)
            End While
            Return Dni
        End Function
    End Class

End Namespace
