''' <summary>
''' The report page as served by run.sh (nginx and fastcgi-mono-server4 on 127.0.0.1:8080), on the
''' PostgreSQL database that src/Web.config names. Each test inserts its own rows; one class, so they run in turn.
''' </summary>
Public Class ReportPageTests
    ''' <summary>
    ''' Every test requests this page with IpNo, Pt_No and, in one test, Popup in the query.
    ''' </summary>
    Private Const Page As String = "http://127.0.0.1:8080/EMR/ApacheIIReportPrint.aspx"
    ''' <summary>
    ''' Shared fields initialise in textual order, so this line must stay above ConnectionString,
    ''' which reads it.
    ''' </summary>
    Private Shared ReadOnly SrcFolder As String = FindSrcFolder()
    ''' <summary>
    ''' The attribute axis on a sequence yields the first &lt;add&gt; element's value, so the tests
    ''' use the first connection string listed, not one looked up by the name "CAS".
    ''' </summary>
    Private Shared ReadOnly ConnectionString As String =
        XDocument.Load(IO.Path.Combine(SrcFolder, "Web.config"))...<connectionStrings>.<add>.@connectionString
    ' 40 years, 2 months and (today's day - 1) days old.
    Private Shared ReadOnly Dob As Date = New Date(Today.Year - 40, Today.Month, 1).AddMonths(-2)

    ''' <summary>
    ''' Walks up from the test binaries' folder until one contains src/Web.config, so the tests find
    ''' Web.config and App_Data from any build output depth.
    ''' </summary>
    Private Shared Function FindSrcFolder() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(folder, "src", "Web.config"))
            ' Trimming the trailing "/" makes each pass drop one folder: "/repo/tests/bin/"
            ' becomes "/repo/tests".
            folder = IO.Path.GetDirectoryName(folder.TrimEnd("/"c))
        Loop
        Return IO.Path.Combine(folder, "src")
    End Function

    Private Shared Sub Execute(ByVal sql As String, ByVal ParamArray values() As Object)
        Using connection As New Npgsql.NpgsqlConnection(ConnectionString),
              command As New Npgsql.NpgsqlCommand(sql, connection)
            For i As Integer = 0 To values.Length - 1
                command.Parameters.AddWithValue("p" & i, values(i))
            Next
            ' ExecuteNonQuery needs an open connection; the data adapter used in DataAccess opens
            ' its own.
            connection.Open()
            command.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The hospital's row, and a patient with two admissions (IP numbers ptNo-1, ptNo-2) and two APACHE II records.</summary>
    Private Shared Function AddPatient() As String
        ' Twelve hex characters of a new GUID give each test its own patient number, so rows left
        ' by earlier runs don't match.
        Dim ptNo As String = "PT" & Guid.NewGuid().ToString("N").Substring(0, 12)
        ' The Hospital table is emptied so exactly one hospital row exists. The NULL second
        ' address line, the "<", ">" and "&" in the addresses, the upper-case name, two admissions
        ' with a later -2, and a later second APACHE II record (17.6, 25.456) are what the tests
        ' below check.
        Execute("DELETE FROM Hospital; INSERT INTO Hospital VALUES ('City Hospital', '1 Main St', NULL, 'Town', 'State', '555-1234', 'info@example.org');" &
                "INSERT INTO Patient VALUES (@p0, 'JOHN SMITH', 'M', @p1, '12 Elm Road <rear>', 'Block B', 'North & East');" &
                "INSERT INTO Admission VALUES (@p0 || '-1', @p0, '2026-01-02 10:05:00', 'B-1'), (@p0 || '-2', @p0, '2026-11-20 08:30:07', 'ICU-7');" &
                "INSERT INTO ApacheII (Pt_No, RecordedAt, Mean, ApacheScore, DeathRate) VALUES (@p0, '2026-01-02', 4, 9, 9);" &
                "INSERT INTO ApacheII (Pt_No, RecordedAt, Temprature, HeartRate, Glasgow, ApacheScore, DeathRate) VALUES (@p0, '2026-01-03', 1, 2, 3, 17.6, 25.456)",
                ptNo, Dob)
        Return ptNo
    End Function

    ''' <summary>
    ''' The cookie container carries the session cookie from SignIn to later requests, and disabling
    ''' redirects lets a test see the 302 itself.
    ''' </summary>
    Private Shared Function NewClient() As HttpClient
        Return New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer(), .AllowAutoRedirect = False})
    End Function

    ''' <summary>
    ''' Decodes the body as UTF-8 explicitly, so the "℃" in the expected rows compares correctly.
    ''' </summary>
    Private Shared Function GetText(ByVal client As HttpClient, ByVal url As String) As String
        Dim response As HttpResponseMessage = client.GetAsync(url).Result
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Return Text.Encoding.UTF8.GetString(response.Content.ReadAsByteArrayAsync().Result)
    End Function

    Private Shared Function SignIn(ByVal client As HttpClient) As HttpClient
        ' The sign-in handler stores "nurse" in the session that CheckSession reads.
        Assert.Contains("Signed in as nurse", GetText(client, "http://127.0.0.1:8080/Login.aspx?UserName=nurse"))
        Return client
    End Function

    <Fact>
    Public Sub ReportForOneAdmission()
        Dim ptNo As String = AddPatient()
        ' IpNo ptNo-1 selects the earlier admission, bed B-1.
        Dim html As String = GetText(SignIn(NewClient()), Page & "?IpNo=" & ptNo & "-1&Pt_No=" & ptNo)

        Assert.Contains("City Hospital</h1>", html)
        Assert.Contains("1 Main St, Town, State<br/>Phone : 555-1234, Email : info@example.org", html)
        Assert.Contains("<strong>" & ptNo & "</strong>", html)
        ' Dob is the 1st of this month, 40 years back, minus two months. With today 2026-03-15,
        ' Dob is 1986-01-01, so the age is 40 years, 2 months and 14 days.
        Assert.Contains("<strong> M/40 Years, 2 Months, " & (Today.Day - 1) & " Days</strong>", html)
        Assert.Contains("<strong>John Smith</strong>", html)
        Assert.Contains("<strong>" & Dob.ToString("dd/MM/yyyy") & "</strong>", html)
        Assert.Contains("<strong>12 Elm Road &lt;rear&gt;</strong>", html)
        ' Admission -1 was inserted as 2026-01-02 10:05:00.
        Assert.Contains("<strong>02/01/2026 10:05:00 AM</strong>", html)
        Assert.Contains("<strong>Block B ,North &amp; East </strong>", html)
        Assert.Contains("<strong>B-1</strong>", html)
        ' The latest record only, its recorded parameters numbered in turn.
        Dim rows = Regex.Matches(html, "<td>(\d+)</td>\s*<td>\s*([^<]+)</td>\s*<td>(\d+)</td>").Cast(Of Match)
        ' Only the latest record's three recorded parameters appear, numbered 1 to 3. The earlier
        ' record's Mean of 4 does not.
        Assert.Equal({"1 Temprature-Rectal ℃ 1", "2 Heart Rate - Ventricular[min-1] 2", "3 Glasgow Coma Score 3"},
                     rows.Select(Function(m) m.Groups(1).Value & " " & m.Groups(2).Value & " " & m.Groups(3).Value))
        ' The stored score of 17.6 appears as 18.
        Assert.Matches("Calculated Apache Scoreing:</td>\s*<td style='text-align:right'>18</td>", html)
        ' The stored death rate of 25.456 appears as 25.46%.
        Assert.Matches("Predicted Death Rate:</td>\s*<td style='text-align:right'>25.46%</td>", html)
    End Sub

    <Fact>
    Public Sub PatientWithoutApacheRecord_HasNoScoreSection()
        ' No rows are inserted, so no APACHE II record is found.
        Dim html As String = GetText(SignIn(NewClient()), Page & "?Pt_No=NOSUCHPATIENT")
        Assert.Contains("<span id=""spTitle"">Print Preview</span>", html)
        Assert.DoesNotContain("Apache II Score", html)
        Assert.DoesNotContain("Predicted Death Rate", html)
    End Sub

    <Fact>
    Public Sub PatientNumberAlone_UsesLatestAdmission()
        Dim ptNo As String = AddPatient()
        ' Without IpNo, admission -2 is shown, because its AdmitDate is the latest.
        Dim html As String = GetText(SignIn(NewClient()), Page & "?Pt_No=" & ptNo)

        Assert.Contains("<strong>" & ptNo & "</strong>", html)
        Assert.Contains("<strong>20/11/2026 08:30:07 AM</strong>", html)
        Assert.Contains("<strong>ICU-7</strong>", html)
        Assert.Contains("<strong>12 Elm Road &lt;rear&gt;</strong>", html)
        Assert.DoesNotContain("B-1", html)
    End Sub

    <Fact>
    Public Sub WithoutSession_RedirectsToLogin_ThenReportOpens()
        Dim ptNo As String = AddPatient()
        Dim client As HttpClient = NewClient()
        ' The client has not signed in yet, so CheckSession should redirect the request.
        Dim response As HttpResponseMessage = client.GetAsync(Page & "?Pt_No=" & ptNo).Result
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("/Login.aspx", response.Headers.Location.OriginalString)
        Assert.DoesNotContain(ptNo, response.Content.ReadAsStringAsync().Result)

        ' The same client, now holding a session cookie, gets the report.
        Assert.Contains("<strong>ICU-7</strong>", GetText(SignIn(client), Page & "?Pt_No=" & ptNo))
    End Sub

    <Fact>
    Public Sub FailureInHeader_IsLogged_AndScoreStillRenders()
        Dim ptNo As String = AddPatient()
        ' With no hospital row, the header load fails; the score part must still render.
        Execute("DELETE FROM Hospital")
        Dim logFile As String = IO.Path.Combine(SrcFolder, "App_Data", "Error.log")
        ' Only the text appended after this length is checked. A missing file counts as 0.
        Dim before As Long = If(IO.File.Exists(logFile), New IO.FileInfo(logFile).Length, 0)

        Dim html As String = GetText(SignIn(NewClient()), Page & "?IpNo=" & ptNo & "-1&Pt_No=" & ptNo)
        Assert.Matches("Predicted Death Rate:</td>\s*<td style='text-align:right'>25.46%</td>", html)
        Dim entry As String = IO.File.ReadAllText(logFile).Substring(CInt(before))
        ' The timestamp matches the "yyyy-MM-dd HH:mm:ss" prefix that GenFunction.AddToLogFile
        ' writes.
        Assert.Matches("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d Method : LoadInPatientInfo , Exception: ", entry)
        Assert.Contains("System.IndexOutOfRangeException", entry)
    End Sub

    <Fact>
    Public Sub PrintAndCloseButtons_GetPopupValueJsEncoded()
        Dim ptNo As String = AddPatient()
        ' The Popup value holds a quote and "</script>" to check how it is encoded into the
        ' script.
        Dim html As String = GetText(SignIn(NewClient()), Page & "?IpNo=" & ptNo & "-1&Pt_No=" & ptNo & "&Popup=" & Uri.EscapeDataString("a'b</script>"))
        Assert.Contains("var popup = 'a\u0027b\u003c/script\u003e';", html)
        Assert.Matches("<span id=""spTitle"">Print Preview</span>\s*<input type=""button"" id=""btnPrint"" value=""Print"" onclick=""PrintReport\(\);"" />" &
                       "\s*<input type=""button"" id=""btnClose"" value=""Close"" onclick=""CloseReport\(\);"" />", html)
        Assert.Matches("function PrintReport\(\) {\s*window.print\(\);", html)
        ' A Popup of 1, y, yes or true, in any case, closes the window; any other value, as here,
        ' goes back in history.
        Assert.Matches("function CloseReport\(\) {\s*if \(/\^\(1\|y\|yes\|true\)\$/i.test\(popup\)\) {\s*window.close\(\);\s*} else {\s*history.back\(\);", html)
    End Sub
End Class
