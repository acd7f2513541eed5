''' <summary>
''' Exercises the three served pages over HTTP, posting forms through Calc and reading boxes through
''' Field. Each page must offer the four full-width operators, open with empty boxes and compute
''' answers. A non-numeric box must bring validator text and no alert. An empty first box goes a
''' different way on each page: App alerts and leaves a red warning in trace.axd, Event alerts and
''' writes a new file under eventlog, and Web returns an empty answer.
''' </summary>
<Collection("serve")>
Public Class PageTests

    ''' <summary>
    ''' The App and Event pages begin their HTML with exactly this script when the first box is
    ''' empty.
    ''' </summary>
    Private Const Alert = "<script LANGUAGE='javascript'>alert(""Error"");</script>"
    ''' <summary>
    ''' This conversion message is expected in both the App trace and the Event log entry.
    ''' </summary>
    Private Const EmptyBoxError = "Conversion from string """" to type 'Double' is not valid."

    <Theory>
    <InlineData(AppUrl, "1e3", "-1500")>
    <InlineData(EventUrl, "1e3", "-1500")>
    <InlineData(WebUrl, "4", "-6")>
    Public Sub CalculatesWithEachOperator(url As String, num2 As String, product As String)
        Dim response = Client.GetAsync(url).Result
        Assert.Equal("utf-8", response.Content.Headers.ContentType.CharSet) ' or a browser garbles the list
        Dim page = response.Content.ReadAsStringAsync().Result
        For Each term In {"＋", "－", "×", "÷"}
            Assert.Contains("<option value=""" & term & """>", page)
        Next
        ' The joined values are empty only if all three boxes are empty.
        Assert.Equal("", Field(page, "txtNum1") & Field(page, "txtNum2") & Field(page, "txtAns"))

        Assert.Equal("7", Field(Calc(url, "3", "＋", "4").Html, "txtAns"))
        Assert.Equal("7.5", Field(Calc(url, "10", "－", "2.5").Html, "txtAns"))
        ' App and Event get 1e3, so -1.5 × 1e3 gives -1500, while Web gets 4, so -1.5 × 4 gives
        ' -6.
        Assert.Equal(product, Field(Calc(url, "-1.5", "×", num2).Html, "txtAns"))
        Assert.Equal("Infinity", Field(Calc(url, "1", "÷", "0").Html, "txtAns"))
    End Sub

    <Theory>
    <InlineData(AppUrl, "rvNum1")>
    <InlineData(EventUrl, "rvNum1")>
    <InlineData(WebUrl, "revNum1 rvNum1")>
    Public Sub ShowsTheValidatorsOfABoxWithNoNumber(url As String, validators As String)
        Dim result = Calc(url, "abc", "＋", "1")
        Assert.Equal(HttpStatusCode.OK, result.Status)
        For Each id In validators.Split(" "c)
            Assert.Matches("<span id=""" & id & """[^>]*>[^<]+</span>", result.Html)
        Next
        Assert.DoesNotContain("alert", result.Html)
        Assert.Equal("", Field(result.Html, "txtAns"))
    End Sub

    <Fact>
    Public Sub AppEmptyBoxAlertsAndTracesTheWarning()
        Dim site = New Uri(AppUrl).GetLeftPart(UriPartial.Authority) & "/"
        Open(site & "trace.axd?clear=1")
        Assert.StartsWith(Alert, Calc(AppUrl, "", "＋", "1").Html)

        ' Takes the last request link on the listing that was just cleared.
        Dim last = Regex.Matches(Open(site & "trace.axd"), "Trace\.axd\?id=\d+").Last().Value
        ' Decoding turns &nbsp; into U+00A0, which is replaced by a space so the message text can
        ' match.
        Dim trace = WebUtility.HtmlDecode(Open(site & last)).Replace(ChrW(160), " ")
        Assert.Contains("<span style=""color:red"">" & EmptyBoxError, trace)
    End Sub

    <Fact>
    Public Sub EventEmptyBoxAlertsAndLogsTheError()
        Dim folder = Path.Combine(Root, "eventlog")
        Dim before = Directory.GetFiles(folder, "*.log", SearchOption.AllDirectories)
        Assert.StartsWith(Alert, Calc(EventUrl, "", "＋", "1").Html)

        ' Except drops the files seen before the post, and Single fails unless exactly one new log
        ' file appeared.
        Dim entry = File.ReadAllText(Directory.GetFiles(folder, "*.log", SearchOption.AllDirectories).Except(before).Single())
        Assert.Contains("EntryType: 1" & vbLf, entry) ' Error
        Assert.Contains("Source: 0403Event" & vbLf, entry)
        Assert.Contains(EmptyBoxError & vbCrLf & "  at ", entry)
        Assert.Contains("_0403Event.Aspx0403Event.cmdCalc_Click", entry)
    End Sub

    <Fact>
    Public Sub WebEmptyBoxCalculatesNothing()
        Dim result = Calc(WebUrl, "", "＋", "1")
        Assert.Equal(HttpStatusCode.OK, result.Status)
        Assert.Equal("", Field(result.Html, "txtAns"))
    End Sub

End Class
