Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Core
    Public Class RoomAllotmentBLL
        ' The room bookings dated fromdate to todate, both days included; an empty docode or stat means all.
        Public Function GetData(ByVal docode As String, ByVal fromdate As Date, ByVal todate As Date, ByVal stat As String) As DataTable
            Dim table As New DataTable
            ' BETWEEN includes both ends, and the inner joins drop any booking whose doctor, room
            ' type, patient or salutation row is missing; rows come grouped by doctor name, then
            ' date and serial.
            Using adapter As New NpgsqlDataAdapter("SELECT d.doc_name, t.rtc_desc, p.pt_no, s.sacalias, p.ptc_ptname, b.bkd_date, b.bk_slno, b.bkc_cancel " &
                    "FROM room_booking b JOIN doctor d ON d.doc_code = b.doc_code JOIN room_type t ON t.rtc_code = b.rtc_code " &
                    "JOIN patient p ON p.pt_no = b.pt_no JOIN salutation s ON s.sac_code = p.sac_code " &
                    "WHERE b.bkd_date BETWEEN @fromdate AND @todate AND (@docode = '' OR b.doc_code = @docode) AND (@stat = '' OR b.bkc_cancel = @stat) " &
                    "ORDER BY d.doc_name, b.bkd_date, b.bk_slno", ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
                With adapter.SelectCommand.Parameters
                    ' Sent as SQL dates, so only the day is compared.
                    .AddWithValue("fromdate", NpgsqlTypes.NpgsqlDbType.Date, fromdate)
                    .AddWithValue("todate", NpgsqlTypes.NpgsqlDbType.Date, todate)
                    ' Nothing becomes an empty string, which switches that filter off; e.g. docode
                    ' "T2" from 31/12/1989 to 04/01/1990 keeps only T2's bookings in that span.
                    .AddWithValue("docode", If(docode, ""))
                    .AddWithValue("stat", If(stat, ""))
                End With
                adapter.Fill(table)
            End Using
            Return table
        End Function
    End Class
End Namespace
