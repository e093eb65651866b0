Imports System.Globalization
Imports System.IO
Imports System.Web
Imports Cylaza.Sysatro.CAS.Domain

Namespace Cylaza.Sysatro.CAS.Core
    Public Class GenFunction
        ' Parses text exactly in format; on missing or bad text, result stays as it was and the answer is False.
        Public Function ConvertToDate(ByVal text As String, ByRef result As Date, ByVal format As String) As Boolean
            ' Parsed into a local first, because TryParseExact sets its output to Date.MinValue on
            ' failure and would otherwise overwrite the caller's value.
            Dim parsed As Date
            ' The text must match format exactly under the invariant culture: with "dd/MM/yyyy",
            ' "31/12/1989" gives 31 December 1989, while "1990-01-03" or Nothing gives False.
            If Not Date.TryParseExact(text, format, CultureInfo.InvariantCulture, DateTimeStyles.None, parsed) Then Return False
            result = parsed
            Return True
        End Function

        ' Fills the template's hospital placeholders from the first hospital row, HTML-encoded.
        Public Sub HospitalInformation(ByRef html As String, ByVal branch As String)
            ' Retrieve orders rows by hospital_id, so this is the lowest-id hospital; First throws
            ' if the table is empty.
            Dim hospital As HospitalDto = New HospitalBLL().Retrieve(New Criteria).First()
            html = html.Replace("[hospitalname]", HttpUtility.HtmlEncode(hospital.HospitalName)).Replace("[hospitaladdress]", HttpUtility.HtmlEncode(hospital.HospitalAddress)).Replace("[hospitalphone]", HttpUtility.HtmlEncode(hospital.HospitalPhone))
        End Sub

        Public Sub AddToLogFile(ByVal message As String, ByVal ex As Exception, ByVal userName As String, ByVal formName As String)
            ' One line per call; a Nothing exception leaves its field empty. Needs a current
            ' request to map the path.
            File.AppendAllText(HttpContext.Current.Server.MapPath("~/App_Data/log.txt"), String.Join(" | ", Date.Now.ToString("yyyy-MM-dd HH:mm:ss"), message, userName, formName, ex) & vbLf)
        End Sub

        Public Sub CheckSession()
            Dim context As HttpContext = HttpContext.Current
            If context.Session("CounterName") Is Nothing Then
                context.Response.Redirect("~/Login.aspx?ReturnUrl=" & HttpUtility.UrlEncode(context.Request.RawUrl))
            End If
        End Sub
    End Class
End Namespace
