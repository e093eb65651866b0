Imports System.Configuration
Imports Cylaza.Sysatro.CAS.Domain
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Core
    Public Class HospitalBLL
        Public Function Retrieve(ByVal crit As Criteria) As List(Of HospitalDto)
            Dim table As New DataTable
            ' Ordering by hospital_id makes the first row the same on every call; the Criteria
            ' argument is not applied to the query.
            Using adapter As New NpgsqlDataAdapter("SELECT hospital_name, hospital_address, hospital_phone, hospital_decimal FROM hospital ORDER BY hospital_id", ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
                adapter.Fill(table)
            End Using
            ' One DTO per row; DBNull text columns become empty strings, while a DBNull
            ' hospital_decimal makes CInt throw.
            Return table.Rows.Cast(Of DataRow).Select(Function(r) New HospitalDto With {
                .HospitalName = r("hospital_name").ToString(),
                .HospitalAddress = r("hospital_address").ToString(),
                .HospitalPhone = r("hospital_phone").ToString(),
                .HospitalDecimal = CInt(r("hospital_decimal"))}).ToList()
        End Function
    End Class
End Namespace
