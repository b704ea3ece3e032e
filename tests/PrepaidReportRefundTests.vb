' The page as served by start.sh, over HTTP, on the refunds of refunds.sql.
Public Class PrepaidReportRefundTests
    Private Const PageUrl As String = "http://127.0.0.1:18080/prepaidreportrefund.aspx"
    ''' <summary>
    ''' The cookie container keeps the cookies the server sets, so each post goes out with the same
    ''' cookies as the page it came from.
    ''' </summary>
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer})
    ''' <summary>
    ''' html holds the last page read; Post takes its hidden fields from it, so Open or Generate
    ''' must run first.
    ''' </summary>
    Private html As String

    Private Function Open(Optional ByVal query As String = "") As String
        html = client.GetStringAsync(PageUrl & query).Result
        Return html
    End Function

    ' Posts the form back with the page's hidden fields, as a browser does.
    Private Function Post(ByVal fields As Dictionary(Of String, String), Optional ByVal query As String = "") As HttpResponseMessage
        ' Picks each field whose name begins with two underscores, such as the page's view state,
        ' together with its value.
        For Each m As Match In Regex.Matches(html, "name=""(__\w+)"" id=""\w+"" value=""([^""]*)""")
            ' TryAdd keeps any value the caller already gave, so an __EVENTTARGET passed in wins
            ' over the page's own.
            fields.TryAdd(m.Groups(1).Value, m.Groups(2).Value)
        Next
        Return client.PostAsync(PageUrl & query, New FormUrlEncodedContent(fields)).Result
    End Function

    ' Opens the page and clicks Generate Report, with dates as "yyyy-M-d".
    Private Function Generate(ByVal shop As String, ByVal startDate As String, ByVal endDate As String, Optional ByVal card As String = "", Optional ByVal query As String = "") As String
        Open(query)
        ' "2026-3-1" splits into "2026", "3" and "1", unpadded like the combos' values.
        Dim s() As String = startDate.Split("-"c), e() As String = endDate.Split("-"c)
        ' The report page replaces html, so Selected and Amounts read it and a following Post
        ' carries its hidden fields.
        html = Post(New Dictionary(Of String, String) From {
            {"cboShop", shop}, {"cboRangeStartYear", s(0)}, {"cboRangeStartMonth", s(1)}, {"cboRangeStartDay", s(2)},
            {"cboRangeEndYear", e(0)}, {"cboRangeEndMonth", e(1)}, {"cboRangeEndDay", e(2)},
            {"txtPrepaidCardNo", card}, {"cmdDisplayReport", "Generate Report"}}, query).Content.ReadAsStringAsync().Result
        Return html
    End Function

    Private Function Selected(ByVal id As String) As String
        ' Searches from the select with that id up to its closing tag for the option marked
        ' selected; an empty string means none was found.
        Return Regex.Match(html, "id=""" & id & """>((?!</select>)[\s\S])*?selected=""selected"" value=""(\d+)""").Groups(2).Value
    End Function

    ' The report's rows, each named by its amount.
    Private Shared Function Amounts(ByVal text As String) As String()
        ' Only amount cells are right-aligned, so each match is one report row, and a value like
        ' "1,000.00" stays whole.
        Return Regex.Matches(text, "align=""right"">([\d.,]+)</td>").Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    <Fact>
    Public Sub OpeningShowsTheTextsTheShopsOfTheRoleAndTheDefaultDates()
        Open()
        Assert.Contains("<span id=""lblHeader"">Prepaid Refund Report</span>", html)
        Assert.Contains("value=""Generate Report""", html)
        Assert.Contains(">Export To Excel</a>", html)
        Assert.Matches("<option value=""0"">---- All Shop ----</option>\s*<option selected=""selected"" value=""1"">Head Office</option>\s*" &
                       "<option value=""2"">Siam Square</option>\s*</select>", html)
        ' Expects the 1st of this month up to today, e.g. on 15 March 2026 "1 3 2026 15 3 2026".
        Assert.Equal("1 " & Today.ToString("M yyyy d M yyyy"), String.Join(" ",
                     {Selected("cboRangeStartDay"), Selected("cboRangeStartMonth"), Selected("cboRangeStartYear"),
                      Selected("cboRangeEndDay"), Selected("cboRangeEndMonth"), Selected("cboRangeEndYear")}))
        Assert.Contains("<div id=""ResultData""></div>", html)
        Assert.Contains("<div id=""errorMsg""></div>", html)
    End Sub

    <Fact>
    Public Sub WithoutTestModeOrSignInThePageAnswersAccessDenied()
        ' The path climbs from the test output folder to the running site's web.config.
        Dim config As String = Path.Combine(AppContext.BaseDirectory, "../../../../.run/site/LinkOtherSystemReports/web.config")
        Dim text As String = File.ReadAllText(config)
        ' Mono restarts the application when web.config changes; requests during the restart hang.
        File.WriteAllText(config, text.Replace("""ForTestData"" value=""1""", """ForTestData"" value=""0"""))
        Threading.Thread.Sleep(3000)
        Try
            Open()
            Assert.Contains("<div id=""errorMsg"">Access Denied</div>", html)
            Assert.DoesNotContain("lblHeader", html)
        Finally
            ' Restoring in Finally keeps test mode on for the other tests even when an assertion
            ' fails.
            File.WriteAllText(config, text)
            Threading.Thread.Sleep(3000)
        End Try
    End Sub

    <Fact>
    Public Sub GenerateListsTheRefundsOfTheShopOnTheWholeDaysOfTheRange()
        Generate("1", "2026-3-1", "2026-3-2")
        Assert.Contains("<div id=""HeaderResult"">Prepaid Refund Report of Head Office (01 March 2026-02 March 2026)</div>", html)
        Assert.Matches("<div id=""CreateReportDate"">Report Create Date : \d\d \w+ \d{4} \d\d:\d\d:\d\d</div>", html)
        Assert.Contains("<tr bgcolor=""#99CCFF""><th>Shop</th><th>Date Time</th><th>Prepaid Card No</th><th>Amount</th></tr>", html)
        ' The end day counts as a whole day, so refunds at any time on 2 March are listed.
        Assert.Equal({"100.00", "200.00"}, Amounts(html))
    End Sub

    <Fact>
    Public Sub GenerateForAllShopListsOnlyTheShopsOfTheRole()
        Generate("0", "2026-3-1", "2026-3-3")
        Assert.Contains("Prepaid Refund Report of All Shop (01 March 2026-03 March 2026)", html)
        ' Rows follow refund time, not shop, which is why amounts from the two shops interleave.
        Assert.Equal({"100.00", "400.00", "200.00", "300.00"}, Amounts(html))
    End Sub

    <Fact>
    Public Sub GenerateWithACardNumberListsThatCardOnly()
        Generate("0", "2026-3-2", "2026-3-2", "C101")
        Assert.Contains("Prepaid Refund Report of All Shop (02 March 2026)", html)
        Assert.Equal({"400.00"}, Amounts(html))
    End Sub

    <Fact>
    Public Sub GenerateWithShopIdQueryStringUsesOnlyTheListedShops()
        ' The shopId query string overrides the chosen shop 1, leaving a single refund.
        Generate("1", "2026-3-1", "2026-3-3", query:="?shopId=2,3,0")
        Assert.Equal({"400.00"}, Amounts(html))
    End Sub

    <Fact>
    Public Sub GenerateWithAnImpossibleDateAnswersInvalidSelectDate()
        ' The impossible date is tried first as the start and then as the end of the range.
        For Each dates In {({"2026-2-31", "2026-3-2"}), ({"2026-3-1", "2026-2-30"})}
            Generate("1", dates(0), dates(1))
            Assert.Contains("<div id=""errorMsg"">Invalid Select Date</div>", html)
            Assert.Contains("<div id=""ResultData""></div>", html)
        Next
    End Sub

    <Fact>
    Public Sub ExportSendsTheGeneratedReportAsAnExcelAttachment()
        Generate("1", "2026-3-1", "2026-3-2")
        ' Naming the export link in __EVENTTARGET makes the post act as a click on it.
        Dim response As HttpResponseMessage = Post(New Dictionary(Of String, String) From {{"__EVENTTARGET", "cmdExportData"}})
        Assert.Equal("application/vnd.ms-excel", response.Content.Headers.ContentType.MediaType)
        Assert.Equal("attachment", response.Content.Headers.ContentDisposition.DispositionType)
        ' Such as OCEntReport20260302_143005.xls.
        Assert.Matches("^OCEntReport\d{8}_\d{6}\.xls$", response.Content.Headers.ContentDisposition.FileName)
        Dim body As String = response.Content.ReadAsStringAsync().Result
        ' The stylesheet's text is copied into the document's style element.
        Assert.Contains("font-family: Tahoma", body)
        Assert.Contains("Prepaid Refund Report of Head Office (01 March 2026-02 March 2026)", body)
        Assert.Contains("Report Create Date : ", body)
        Assert.Equal({"100.00", "200.00"}, Amounts(body))

        ' After a generate that fails, exporting yields no table, so no earlier report is sent.
        Generate("1", "2026-2-31", "2026-3-2")
        body = Post(New Dictionary(Of String, String) From {{"__EVENTTARGET", "cmdExportData"}}).Content.ReadAsStringAsync().Result
        Assert.DoesNotContain("<table", body)
    End Sub
End Class
