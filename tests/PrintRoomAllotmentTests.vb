Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql
Imports Xunit

' Runs against the site that `./run test` starts on 127.0.0.1:8080, with the bookings it loads itself.
Public Class PrintRoomAllotmentTests
    Private Const Site As String = "http://127.0.0.1:8080"
    ''' <summary>
    ''' Redirects are not followed so the sign-in test can read the 302 and its Location; the
    ''' handler keeps cookies, so the session from SignedIn carries into Print.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
    Private ReadOnly hospitalName As String

    Public Sub New()
        Using connection As New NpgsqlConnection("Host=127.0.0.1;Database=cas;Username=cas;Password=cas")
            connection.Open()
            ' Seeds a fixed set: a hospital only when none exists, a room type whose description
            ' contains angle brackets to test encoding, and five bookings for T1 and T2, deleted
            ' and reinserted each run, two of them dated just outside 01–03 January 1990 to test
            ' both ends of the period.
            Using command As New NpgsqlCommand(
                "INSERT INTO hospital (hospital_name, hospital_address, hospital_phone) SELECT 'Test Hospital', '1 Test Road', '555-0100' WHERE NOT EXISTS (SELECT 1 FROM hospital);
                 INSERT INTO doctor VALUES ('T1', 'TEST ALPHA'), ('T2', 'TEST BETA') ON CONFLICT DO NOTHING;
                 INSERT INTO room_type VALUES ('TR', 'Test Suite <AC>') ON CONFLICT (rtc_code) DO UPDATE SET rtc_desc = EXCLUDED.rtc_desc;
                 INSERT INTO salutation VALUES ('TM', 'Mr.'), ('TS', 'Mrs') ON CONFLICT DO NOTHING;
                 INSERT INTO patient VALUES ('TP1', 'TM', 'ravi kumar'), ('TP2', 'TS', 'mary jones') ON CONFLICT DO NOTHING;
                 DELETE FROM room_booking WHERE doc_code IN ('T1', 'T2');
                 INSERT INTO room_booking (doc_code, rtc_code, pt_no, bkd_date, bkc_cancel) VALUES
                     ('T1', 'TR', 'TP1', '1990-01-01', 'F'), ('T1', 'TR', 'TP2', '1990-01-02', 'A'), ('T2', 'TR', 'TP2', '1990-01-03', 'C'),
                     ('T1', 'TR', 'TP1', '1989-12-31', 'A'), ('T2', 'TR', 'TP1', '1990-01-04', 'A');
                 SELECT hospital_name FROM hospital ORDER BY hospital_id LIMIT 1", connection)
                ' Reads the lowest-id hospital's name, the row HospitalInformation prints.
                hospitalName = CStr(command.ExecuteScalar())
            End Using
        End Using
    End Sub

    Private Function SignedIn() As PrintRoomAllotmentTests
        ' The Login stub stores the counter name in the session; only the cookie matters, so the
        ' response is disposed unread.
        client.GetAsync(Site & "/Login.aspx?CounterName=Front+Desk&ReturnUrl=%2f").Result.Dispose()
        Return Me
    End Function

    Private Function Print(query As String) As String
        ' GetStringAsync throws on any non-2xx status, so a redirect to sign-in fails the test.
        Return client.GetStringAsync(Site & "/IP/PrintRoomAllotment.aspx?" & query).Result
    End Function

    ' The booking dates of the printed rows, in their order.
    Private Shared Function BookingDates(page As String) As String()
        ' Matches cells holding only a dd/MM/yyyy date, e.g. "01/01/1990".
        Return Regex.Matches(page, ">(\d\d/\d\d/\d{4})</td>").Cast(Of Match).Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub PrintsEachDoctorsBookingsUnderTheHeading()
        Dim page = SignedIn().Print("docode=&fdate=01/01/1990&tdate=03/01/1990&stat=&Page=")
        Assert.Contains("<h2>" & hospitalName & "</h2>", page)
        Assert.Contains("Counter: Front Desk", page)
        Assert.Contains("Period: 01/01/1990 to 03/01/1990", page)
        ' Status codes print as words: F as Carry Forward, A as Allotted, C as Cancelled; doctor
        ' and patient names come out title-cased.
        Assert.Matches("Dr.Test Alpha</td></tr>\s*<tr>\s*<td[^>]*>Test Suite &lt;AC&gt;</td>\s*<td[^>]*>TP1</td>\s*<td[^>]*>Mr. Ravi Kumar</td>\s*<td[^>]*>01/01/1990</td>\s*<td[^>]*><input[^>]*/>\s*Carry Forward", page)
        ' The salutation "Mrs" is printed as "Mrs.".
        Assert.Matches("Mrs. Mary Jones</td>\s*<td[^>]*>02/01/1990</td>\s*<td[^>]*><input[^>]*/>\s*Allotted", page)
        Assert.Matches("Dr.Test Beta</td></tr>\s*<tr>\s*<td[^>]*>Test Suite &lt;AC&gt;</td>\s*<td[^>]*>TP2</td>\s*<td[^>]*>Mrs. Mary Jones</td>\s*<td[^>]*>03/01/1990</td>\s*<td[^>]*><input[^>]*/>\s*Cancelled", page)
    End Sub

    <Fact>
    Public Sub SendsARequestWithNoSessionToTheSignIn()
        Dim response = client.GetAsync(Site & "/IP/PrintRoomAllotment.aspx?fdate=01/01/1990").Result
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        ' The requested path and query come back URL-encoded with lowercase hex, e.g. "/" as %2f.
        Assert.Equal("/Login.aspx?ReturnUrl=%2fIP%2fPrintRoomAllotment.aspx%3ffdate%3d01%2f01%2f1990", response.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub CloseButtonGoesBackWhenPageIsGivenElseClosesTheWindow()
        Dim page = SignedIn().Print("fdate=01/01/1990&tdate=03/01/1990&Page=a'b")
        Assert.Contains("<input type=""button"" id=""btnDialogClose""", page)
        Assert.Matches("if \('a\\u0027b' != ''\) \{\s*history\.back\(\);\s*\} else \{\s*window\.close\(\);", page)
    End Sub

    <Fact>
    Public Sub StringResourceLandsWhereThePageExpectsIt()
        Dim page = SignedIn().Print("fdate=01/01/1990&tdate=03/01/1990&Page=")
        Assert.Matches("\}\);\s*\}\);\s*</script>\s*</head>", page)
        Assert.Matches("<form(?s:.)*<span id=""spTitle""></span></div>\s*<input[^>]*btnDialogClose[^>]*>\s*<div>\s*<div id=""PrintAreaDiv""(?s:.)*Dr.Test Alpha(?s:.)*</div>\s*</div>\s*</div>\s*</form>", page)
    End Sub

    <Fact>
    Public Sub GetDataFiltersByDoctorStatusAndBothEndsOfThePeriod()
        SignedIn()
        ' Each line narrows the seeded bookings: 01–03 Jan keeps three; T2 keeps 03 and 04 Jan;
        ' status A keeps 31/12, 02/01 and 04/01; T1 with A from 02/01 leaves only 02/01, since its
        ' other A booking is 31/12.
        Assert.Equal({"01/01/1990", "02/01/1990", "03/01/1990"}, BookingDates(Print("docode=&fdate=01/01/1990&tdate=03/01/1990&stat=")))
        Assert.Equal({"03/01/1990", "04/01/1990"}, BookingDates(Print("docode=T2&fdate=31/12/1989&tdate=04/01/1990&stat=")))
        Assert.Equal({"31/12/1989", "02/01/1990", "04/01/1990"}, BookingDates(Print("docode=&fdate=31/12/1989&tdate=04/01/1990&stat=A")))
        Assert.Equal({"02/01/1990"}, BookingDates(Print("docode=T1&fdate=02/01/1990&tdate=04/01/1990&stat=A")))
    End Sub

    <Fact>
    Public Sub PrintsNoResultForAPeriodWithNoBookings()
        Assert.Contains("No Result", SignedIn().Print("fdate=01/01/1980&tdate=31/12/1980"))
    End Sub

    <Fact>
    Public Sub BadOrMissingDateLeavesTheDateUnsetAndPrintsNoRows()
        ' tdate is not in dd/MM/yyyy, so ConvertToDate leaves it at the default 01/01/0001, and a
        ' period ending before it starts matches no bookings.
        Dim page = SignedIn().Print("fdate=01/01/1990&tdate=1990-01-03")
        Assert.Contains("Period: 01/01/1990 to 01/01/0001", page)
        Assert.Contains("No Result", page)
        ' With no query both dates stay at the default.
        Assert.Contains("Period: 01/01/0001 to 01/01/0001", SignedIn().Print(""))
    End Sub
End Class
