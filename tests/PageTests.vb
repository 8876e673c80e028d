Imports System.IO
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Npgsql
Imports OpenQA.Selenium
Imports OpenQA.Selenium.Chrome
Imports OpenQA.Selenium.Support.UI
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The page's jobs against the site that start.sh serves. Each test adds the requests it needs
''' (patient numbers starting with T-) and removes them after.
''' </summary>
Public Class PageTests
    Implements IDisposable

    Private Const PageUrl As String = "http://127.0.0.1:8094/Theatre/TheatrePendingRequistionList.aspx"
    Private Const BookingUrl As String = "http://127.0.0.1:8094/Theatre/TheatreBooking.aspx"
    Private Const Database As String = "Host=127.0.0.1;Database=theatre;Username=theatre;Password=theatre"
    Private Shared ReadOnly Http As New HttpClient()
    Private _driver As ChromeDriver

    ''' <summary>
    ''' The values bind in order to $1, $2 and so on. Nothing is sent as DBNull so that the column
    ''' is stored as SQL NULL. Each call opens its own connection, so every statement commits on its
    ''' own before the page is requested.
    ''' </summary>
    Private Shared Sub Execute(sql As String, ParamArray values() As Object)
        Using connection As New NpgsqlConnection(Database)
            connection.Open()
            Using command As New NpgsqlCommand(sql, connection)
                For Each value In values
                    command.Parameters.Add(New NpgsqlParameter With {.Value = If(value, DBNull.Value)})
                Next
                command.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Private Shared Sub AddRequest(slno As Integer, ptNo As String, surgeryDate As Date, status As String, Optional primary As String = "Y",
                                  Optional assessment As String = Nothing, Optional surgeryType As String = "MAJOR", Optional surgery As String = "APPENDICECTOMY")
        ' The insert is positional, so the argument order must match the column order of
        ' PATSURREQMAST. SpecifyKind drops the Local kind of Date.Today so that Npgsql sends the
        ' value as a timestamp without time zone.
        Execute("INSERT INTO PATSURREQMAST VALUES ($1, $2, 'TEST PATIENT', $3, $4, $5, $6, $7, $8)",
                slno, ptNo, surgeryType, surgery, DateTime.SpecifyKind(surgeryDate, DateTimeKind.Unspecified), status, primary, assessment)
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for each test and disposes it afterwards, so this teardown runs
    ''' once per test. It deletes every T- patient row and resets the assessment setting to N, even
    ''' when the test failed. The driver is null-checked because only browser tests open one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _driver?.Quit()
        Execute("DELETE FROM PATSURREQMAST WHERE PT_NO LIKE $1", "T-%")
        Execute("UPDATE THEATRESETTINGS SET ASSESSMENT_ENABLED = $1", "N")
    End Sub

    ''' <summary>The grid row of the patient, or Nothing when the page does not list it.</summary>
    Private Shared Function RowOf(html As String, ptNo As String) As String
        ' Singleline lets a row span lines, and the lazy .*? stops each match at its first </tr>.
        ' SingleOrDefault throws when two rows carry the same patient number, so a request listed
        ' twice fails the test.
        Return Regex.Matches(html, "<tr bgcolor=""#f4f4f4"".*?</tr>", RegexOptions.Singleline).Select(Function(m) m.Value).
            SingleOrDefault(Function(row) row.Contains("value=""" & ptNo & """"))
    End Function

    ''' <summary>Whether the row shows the badge div with that id.</summary>
    Private Shared Function Shows(row As String, badge As String) As Boolean
        ' A badge counts as shown only when its style starts with display:block; any other display
        ' value does not match.
        Return Regex.IsMatch(row, "id=""" & badge & """[^>]*style='display:block;")
    End Function

    ''' <summary>Whether the row shows its AP, AC and AD badges.</summary>
    Private Shared Function AssessmentBadges(row As String) As Boolean()
        ' The result order is fixed as pending, completed, deleted, and the Assert.Equal arrays
        ' below depend on it.
        Return {"DivAssPending", "DivAssComp", "DivAssDelet"}.Select(Function(badge) Shows(row, badge)).ToArray()
    End Function

    Private Function OpenBrowser() As ChromeDriver
        Dim options As New ChromeOptions With {.BinaryLocation = "/usr/bin/chromium"}
        options.AddArguments("--headless", "--no-sandbox", "--disable-gpu", "--disable-background-networking",
                             "--disable-component-update", "--disable-sync", "--no-first-run")
        ' The driver is kept in the field so that Dispose can quit the browser even when an
        ' assertion fails midway.
        _driver = New ChromeDriver(ChromeDriverService.CreateDefaultService("/usr/bin", "chromedriver"), options)
        _driver.Navigate().GoToUrl(PageUrl)
        Return _driver
    End Function

    Private Sub WaitFor(condition As Func(Of IWebDriver, Boolean))
        ' Until polls the condition and throws once 20 seconds pass without it holding, which
        ' fails the test.
        Call New WebDriverWait(_driver, TimeSpan.FromSeconds(20)).Until(condition)
    End Sub

    ''' <summary>Picks the day in the jQuery UI date picker of the box, moving it forward to the day's month.</summary>
    Private Sub Pick(box As String, day As Date)
        _driver.FindElement(By.Id(box)).Click()
        ' The picker numbers months from zero. For 5 March 2026 the path looks for data-month='2',
        ' data-year='2026' and link text '5'.
        Dim dayLink As String = $"//td[@data-handler='selectDay' and @data-month='{day.Month - 1}' and @data-year='{day.Year}']/a[text()='{day.Day}']"
        ' This goes at most 24 months forward. If the day never appears, the FindElement after the
        ' loop throws.
        For i = 1 To 24
            If _driver.FindElements(By.XPath(dayLink)).Count > 0 Then Exit For
            _driver.FindElement(By.CssSelector("#ui-datepicker-div .ui-datepicker-next")).Click()
        Next
        _driver.FindElement(By.XPath(dayLink)).Click()
    End Sub

    <Fact>
    Public Sub OpenListsTheDefaultRangeNumbered()
        ' The default range is expected to include today but not a request from eight days ago.
        ' The first cell must hold a number before the row's hidden input.
        AddRequest(900101, "T-TODAY", Date.Today.AddHours(9), "R")
        AddRequest(900102, "T-OLD", Date.Today.AddDays(-8).AddHours(9), "R")
        Dim html As String = Http.GetStringAsync(PageUrl).Result
        Assert.Matches("<td style=""text-align: center;"">\s*\d+\s*<input", RowOf(html, "T-TODAY"))
        Assert.Null(RowOf(html, "T-OLD"))
    End Sub

    <Fact>
    Public Sub SearchListsThePickedRangeThenClearsForAnEmptyOne()
        ' These rows test the edges of the range. T-TO sits at 23:00 on the last picked day, so
        ' that day must be included to its end. T-AFTER, one day later, must be left out.
        AddRequest(900201, "T-FROM", Date.Today.AddDays(20).AddHours(8), "R")
        AddRequest(900202, "T-TO", Date.Today.AddDays(22).AddHours(23), "A")
        AddRequest(900203, "T-AFTER", Date.Today.AddDays(23).AddHours(8), "R")
        OpenBrowser()
        Pick("txtFromDate", Date.Today.AddDays(20))
        Pick("txtToDate", Date.Today.AddDays(22))
        _driver.FindElement(By.Id("btnrefresh")).Click()
        ' The search is a partial postback, so the test waits for the new rows instead of a page
        ' load.
        WaitFor(Function(d) d.PageSource.Contains("T-FROM"))
        Assert.Contains("T-TO", _driver.PageSource)
        Assert.DoesNotContain("T-AFTER", _driver.PageSource)

        ' The pickers work again after the partial postback; Alt+R searches.
        Pick("txtFromDate", Date.Today.AddDays(40))
        Pick("txtToDate", Date.Today.AddDays(41))
        ' Alt+R is sent to the body as the search button's access key.
        _driver.FindElement(By.TagName("body")).SendKeys(Keys.Alt & "r")
        ' A range with no requests should leave no clickable rows.
        WaitFor(Function(d) d.FindElements(By.CssSelector("tr[onclick]")).Count = 0)
    End Sub

    <Fact>
    Public Sub AssessmentLegendFollowsTheSetting()
        AddRequest(900301, "T-LEGEND", Date.Today.AddHours(9), "R")
        ' The setting is changed straight in the database between two plain requests. This only
        ' passes if the page reads the setting on every request.
        Execute("UPDATE THEATRESETTINGS SET ASSESSMENT_ENABLED = $1", "Y")
        Assert.Contains("id=""spnAssPen""", Http.GetStringAsync(PageUrl).Result)
        Execute("UPDATE THEATRESETTINGS SET ASSESSMENT_ENABLED = $1", "N")
        Assert.DoesNotContain("id=""spnAssPen""", Http.GetStringAsync(PageUrl).Result)
    End Sub

    <Fact>
    Public Sub RowClickOpensBookingForThatRequest()
        AddRequest(900401, "T-CLICK", Date.Today.AddHours(9), "R")
        OpenBrowser().FindElement(By.XPath("//tr[td[normalize-space()='T-CLICK']]")).Click()
        WaitFor(Function(d) d.Url.StartsWith(BookingUrl))
        ' The booking link carries the request's serial number and patient number.
        Assert.Equal(BookingUrl & "?SrSlno=900401&PtNo=T-CLICK", _driver.Url)
    End Sub

    <Fact>
    Public Sub NewBookingOpensBookingWithNoRequest()
        OpenBrowser().FindElement(By.Id("btSave")).Click()
        WaitFor(Function(d) d.Url.StartsWith(BookingUrl))
        ' The new-booking button reaches the booking page with no query string.
        Assert.Equal(BookingUrl, _driver.Url)
    End Sub

    <Fact>
    Public Sub InvalidDateIsLoggedAndTheListKept()
        AddRequest(900601, "T-KEPT", Date.Today.AddHours(9), "R")
        Dim html As String = Http.GetStringAsync(PageUrl).Result
        ' This is the error log that AddToLogFile writes under App_Data, reached from the test
        ' output folder.
        Dim log As String = Path.Combine(AppContext.BaseDirectory, "../../../../src/App_Data/ErrorLog.txt")
        ' Only text written after this length is searched, so older entries can't satisfy the
        ' assertion. The length is 0 when the file does not exist yet.
        Dim before As Long = If(File.Exists(log), New FileInfo(log).Length, 0)
        ' This replays a WebForms postback of the search button, using the view state and event
        ' validation from the page just fetched. The date 31/02 cannot parse.
        Dim form As New Dictionary(Of String, String) From {
            {"__EVENTTARGET", "btnrefresh"}, {"__EVENTARGUMENT", ""},
            {"__VIEWSTATE", Regex.Match(html, "id=""__VIEWSTATE"" value=""([^""]*)""").Groups(1).Value},
            {"__EVENTVALIDATION", Regex.Match(html, "id=""__EVENTVALIDATION"" value=""([^""]*)""").Groups(1).Value},
            {"txtFromDate", "31/02/2026"}, {"txtToDate", "01/03/2026"}}
        Dim reply As String = Http.PostAsync(PageUrl, New FormUrlEncodedContent(form)).Result.Content.ReadAsStringAsync().Result
        ' After the failed search, the list rendered before it must still be present, along with
        ' the error message.
        Assert.NotNull(RowOf(reply, "T-KEPT"))
        Assert.Contains("The list could not be loaded.", reply)
        Assert.Contains("invalid From Date", File.ReadAllText(log).Substring(CInt(before)))
    End Sub

    <Fact>
    Public Sub ListHoldsOnlyPendingPrimaryRequestsOnceEach()
        Dim today As Date = Date.Today.AddHours(9)
        ' These two rows share one serial number, so the count subquery gives 2 and the M badge
        ' shows. Only the first row's surgery, in title case, should appear; the row with primary
        ' N must not.
        AddRequest(900701, "T-REQ", today, "R", primary:=Nothing)
        AddRequest(900701, "T-REQ", today, "R", primary:="N", surgery:="HERNIA REPAIR")
        AddRequest(900702, "T-ACK", today, "A")
        ' A completed request, one with no status, and a lone non-primary request are all expected
        ' to be absent from the list.
        AddRequest(900703, "T-DONE", today, "C")
        AddRequest(900704, "T-NOSTATUS", today, Nothing)
        AddRequest(900705, "T-ADDITIONAL", today, "R", primary:="N")
        Dim html As String = Http.GetStringAsync(PageUrl).Result
        Dim requested As String = RowOf(html, "T-REQ")
        Assert.Contains("Appendicectomy", requested)
        Assert.True(Shows(requested, "DivMultipleSur"))
        Assert.False(Shows(RowOf(html, "T-ACK"), "DivMultipleSur"))
        Assert.DoesNotContain("Hernia Repair", html)
        Assert.Null(RowOf(html, "T-DONE"))
        Assert.Null(RowOf(html, "T-NOSTATUS"))
        Assert.Null(RowOf(html, "T-ADDITIONAL"))
    End Sub

    <Fact>
    Public Sub RowBadgesAndCellsFollowTheData()
        Dim today As Date = Date.Today.AddHours(9)
        ' With a null surgery type and surgery, both cells must render empty, as the final Matches
        ' checks.
        AddRequest(900801, "T-P", today, "R", assessment:="P", surgeryType:=Nothing, surgery:=Nothing)
        AddRequest(900802, "T-C", today, "A", assessment:="C")
        AddRequest(900803, "T-X", today, "A", assessment:="X")
        ' Z is not an assessment code the page shows a badge for, so all three badges stay hidden.
        AddRequest(900804, "T-NONE", today, "A", assessment:="Z")
        Dim html As String = Http.GetStringAsync(PageUrl).Result
        Dim pending As String = RowOf(html, "T-P")
        ' RQ is expected for status R and AK for status A, matching the Requested and Acknowledged
        ' text of the query.
        Assert.Contains("<b>RQ</b>", pending)
        Assert.Contains("<b>AK</b>", RowOf(html, "T-C"))
        Assert.Equal({True, False, False}, AssessmentBadges(pending))
        Assert.Equal({False, True, False}, AssessmentBadges(RowOf(html, "T-C")))
        Assert.Equal({False, False, True}, AssessmentBadges(RowOf(html, "T-X")))
        Assert.Equal({False, False, False}, AssessmentBadges(RowOf(html, "T-NONE")))
        ' Surgery type and surgery are empty cells: the cell after the name, and the M badge's cell.
        Assert.Matches("Test Patient\s*</td>\s*<td>\s*</td>\s*<td>\s*<div id=""DivMultipleSur""[^>]*>\s*<b>M</b>\s*</div>\s*</td>", pending)
    End Sub
End Class
