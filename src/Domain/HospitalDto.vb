Namespace Cylaza.Sysatro.CAS.Domain
    ''' <summary>
    ''' Filled by HospitalBLL.Retrieve, one object per hospital row, from the matching columns.
    ''' </summary>
    Public Class HospitalDto
        Public Property HospitalName As String
        Public Property HospitalAddress As String
        Public Property HospitalPhone As String
        Public Property HospitalDecimal As Integer
    End Class
End Namespace
