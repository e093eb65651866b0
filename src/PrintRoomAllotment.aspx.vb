Imports Cylaza.Sysatro.CAS.Domain
Imports System.IO
Imports System.Data
Imports System.Text
Imports System.Web
Imports Cylaza.Sysatro.CAS.Core
Partial Class IP_PrintRoomAllotment
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    ''' <summary>
    ''' Number of decimals from the hospital record; it is refreshed on every load, postbacks
    ''' included.
    ''' </summary>
    Dim decimalCount As Decimal
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Dim hosDTO As New HospitalDto
            Dim hosBLL As New HospitalBLL
            Dim genFun As New GenFunction
            Dim hosCrit As New Criteria
            ' ElementAtOrDefault(0) returns the first hospital record or Nothing; with no record
            ' the next line throws, the Catch logs it, and no report is built.
            hosDTO = hosBLL.Retrieve(hosCrit).ElementAtOrDefault(0)
            decimalCount = Convert.ToDecimal(hosDTO.HospitalDecimal)
            ' The report is built only on the first request; postbacks skip it.
            If Not IsPostBack Then
                Dim fdate As DateTime
                Dim tdate As DateTime
                ' Query dates are parsed day first, then month, then four-digit year; the parse
                ' results are passed on, although the report methods read the same query values
                ' again.
                genFun.ConvertToDate(Request("fdate"), fdate, "dd/MM/yyyy")
                genFun.ConvertToDate(Request("tdate"), tdate, "dd/MM/yyyy")
                PrintRoomAllotment(Request("docode"), fdate, tdate, Request("stat"))
            End If
            Dim cs As New GenFunction
            ' The session check runs after the report on every request, postbacks included.
            cs.CheckSession()
        Catch ex As Exception
            Dim genFun As New GenFunction
            genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name() & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try

    End Sub
    ''' <summary>
    ''' Loads an HTML template from disk, fills its bracketed placeholders, and puts the result into
    ''' PrintAreaDiv.
    ''' </summary>
    Private Sub PrintRoomAllotment(ByVal docode As String, ByVal fdate As DateTime, ByVal tdate As DateTime, ByVal stat As String)
        Dim result As String = ""
        Dim hosDTO As New HospitalDto
        Dim hosBLL As New HospitalBLL
        Dim hosCrit As New Criteria
        Dim sbPrint As New StringBuilder()
        Dim bll As New RoomAllotmentBLL
        Dim genFun As New GenFunction
        sbPrint.Append("")
        Try
            Dim curdate As Date
            Dim fromdate As Date
            Dim todate As Date
            genFun.ConvertToDate(Request("fdate"), fromdate, "dd/MM/yyyy")
            genFun.ConvertToDate(Request("tdate"), todate, "dd/MM/yyyy")
            ' Today's date is formatted and parsed back so that curdate carries no time of day.
            genFun.ConvertToDate(DateTime.Now.ToString("dd/MM/yyyy"), curdate, "dd/MM/yyyy")
            spTitle.InnerText = ""
            ' The template is read from the Html folder under the application root, so the file
            ' must be deployed there.
            Dim mypageHTML As String = Server.MapPath("~") & "\Html\"
            Dim myFileInfo As New FileInfo(mypageHTML & "PrintRoomAllotment" + ".htm")
            Dim strmReader As StreamReader = myFileInfo.OpenText()
            ' HtmlDecode turns encoded entities in the template into real markup before the
            ' placeholders are replaced.
            result = Server.HtmlDecode(strmReader.ReadToEnd)
            strmReader.Close()
            genFun.HospitalInformation(result, "")
            ' Session("CounterName") must be set; when it is missing, ToString throws, the Catch
            ' logs it, and PrintAreaDiv keeps its earlier content.
            result = result.Replace("[counter]", Session("CounterName").ToString())
            result = result.Replace("[curdate]", curdate.ToString("dd/MM/yyyy"))
            result = result.Replace("[fromdate]", fromdate.ToString("dd/MM/yyyy"))
            result = result.Replace("[todate]", todate.ToString("dd/MM/yyyy"))
            ' [data] receives the table from RoomAlotmntPrint, which returns an empty string on
            ' failure, so the template still renders with a blank data area.
            result = result.Replace("[data]", RoomAlotmntPrint(docode, fromdate, todate, stat))
            PrintAreaDiv.InnerHtml = result
        Catch ex As Exception
            genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name() & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds an HTML table of room bookings grouped under one bold row per doctor name, or a "No
    ''' Result" block when no rows are found.
    ''' </summary>
    Function RoomAlotmntPrint(ByVal docode As String, ByVal fdate As DateTime, ByVal tdate As DateTime, ByVal stat As String) As String
        Dim result As String = ""
        Dim data As New DataTable
        Dim Distinctdata As New DataTable
        Dim docname As String = ""
        Dim sbPrint As New StringBuilder()
        Dim bll As New RoomAllotmentBLL
        Dim genFun As New GenFunction
        Try
            Dim fromdate As Date
            Dim todate As Date
            genFun.ConvertToDate(Request("fdate"), fromdate, "dd/MM/yyyy")
            genFun.ConvertToDate(Request("tdate"), todate, "dd/MM/yyyy")

            data = bll.GetData(docode, fromdate, todate, stat)
            If data.Rows.Count > 0 Then
                ' ToTable(True, "DOC_NAME") keeps one row per distinct doctor name, in the order
                ' each name first appears.
                Distinctdata = data.DefaultView.ToTable(True, "DOC_NAME")
                sbPrint.AppendLine("<table class='CommonTable dataTable' id='rptRoomAltTable' align='center' cellpadding='0' cellspacing='0' border='1' frame='hsides' rules='all' style='width:100%; border:2px solid #a1a1a1'><thead>")
                sbPrint.AppendLine(" <tr style='color: black; background: rgb(176, 176, 176);'>")
                sbPrint.AppendLine("<th width='10%' style='text-align:left; padding-left: 5px'>Room Type</th>")
                sbPrint.AppendLine("<th width='20%' style='text-align:left; padding-left: 5px'>Patient ID</th>")
                sbPrint.AppendLine("<th width='20%' style='text-align:left; padding-left: 5px'>Patient Name</th>")
                sbPrint.AppendLine("<th width='10%' style='text-align:left; padding-left: 5px'>Booking Date</th>")
                sbPrint.AppendLine("<th width='20%' style='text-align:left; padding-left: 5px'>Status</th>")
                sbPrint.AppendLine("</tr></thead><tbody>")
                For Each r As DataRow In Distinctdata.Rows
                    sbPrint.AppendLine("<tr style='background:rgb(244, 244, 253)'><td style='font-weight:bold' colspan='6'>Dr." & HttpUtility.HtmlEncode(StrConv(r("DOC_NAME"), VbStrConv.ProperCase)) & "</td></tr>")
                    ' For each doctor, every fetched row is scanned and the matching ones are
                    ' written, so rows keep their fetched order within each group and the work
                    ' grows as doctors times rows.
                    For Each r1 As DataRow In data.Rows
                        If r1("DOC_NAME") = r("DOC_NAME") Then
                            sbPrint.AppendLine("<tr>")
                            sbPrint.AppendLine(" <td style='width: 10%; padding-left:1%'>" & HttpUtility.HtmlEncode(r1("RTC_DESC")) & "</td>")
                            sbPrint.AppendLine(" <td style='width: 20%; padding-left:1%'>" & HttpUtility.HtmlEncode(r1("PT_NO")) & "</td>")
                            ' Dots are removed from the salutation, then ". " and the name in
                            ' proper case are appended; for example "Mr." and "ABC DEF" give "Mr.
                            ' Abc Def", and the whole cell is HTML-encoded.
                            sbPrint.AppendLine(" <td style='width: 20%; padding-left:1%'>" & HttpUtility.HtmlEncode(r1("sacalias").ToString.Replace(".", "") & ". " & StrConv(CStr(r1("PTC_PTNAME")), VbStrConv.ProperCase)) & "</td>")
                            ' The booking date is formatted with the invariant culture, so it
                            ' reads day/month/year whatever the current culture is.
                            sbPrint.AppendLine(" <td style='width: 10%; padding-left:1%'>" & CDate(r1("BKD_DATE")).ToString("dd/MM/yyyy", System.Globalization.CultureInfo.InvariantCulture) + "</td>")
                            ' A hidden input with class bkslno carries the booking serial number
                            ' in the row for client-side script to find.
                            sbPrint.AppendLine(" <td style='width: 20%; padding-left:1%'><input type='hidden' runat='server' class='bkslno' value='" & HttpUtility.HtmlEncode(r1("BK_SLNO")) & "'/>")
                            ' Status codes F, A and C map to Carry Forward, Allotted and
                            ' Cancelled; any other value leaves the cell holding only the hidden
                            ' input.
                            If r1("BKC_CANCEL") = "F" Then
                                sbPrint.AppendLine("Carry Forward")
                            End If
                            If r1("BKC_CANCEL") = "A" Then
                                sbPrint.AppendLine("Allotted")
                            End If
                            If r1("BKC_CANCEL") = "C" Then
                                sbPrint.AppendLine("Cancelled")
                            End If
                            sbPrint.AppendLine("</td></tr>")
                        End If
                    Next
                Next
                sbPrint.AppendLine("</tbody></table>")
            Else
                sbPrint.AppendLine("<div align='center' style='font-weight:bold; font-size:18px; padding:20px'>No Result</div>")
            End If

            result = sbPrint.ToString
        Catch ex As Exception
            ' On failure an empty string is returned, so the [data] placeholder is simply cleared.
            result = ""
            genFun.AddToLogFile("Method : " & System.Reflection.MethodInfo.GetCurrentMethod().Name() & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl, ex, "", "")
        End Try
        Return result
    End Function

End Class
