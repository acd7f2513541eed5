''' <summary>
''' Starts ./serve as a user does, waits until the three pages answer, and stops it with TERM.
''' </summary>
Public Class ServeFixture
    Implements IDisposable

    ''' <summary>
    ''' Because of exec, bash replaces itself with serve, so this Id is the one that TERM is sent
    ''' to.
    ''' </summary>
    Private ReadOnly serve As Process

    Public Sub New()
        serve = Process.Start(New ProcessStartInfo("bash", "-c ""exec ./serve > serve.log 2>&1""") With {.WorkingDirectory = Root})
        ' One two-minute deadline covers all three URLs together, not each one separately.
        Dim deadline = Date.Now.AddMinutes(2)
        For Each url In {AppUrl, EventUrl, WebUrl}
            Do Until Answers(url)
                ' If serve has exited, the wait fails at once, and the message carries the output
                ' captured in serve.log.
                If serve.HasExited OrElse Date.Now > deadline Then
                    Throw New Exception("./serve did not answer: " & File.ReadAllText(Path.Combine(Root, "serve.log")))
                End If
                Threading.Thread.Sleep(500)
            Loop
        Next
    End Sub

    Private Shared Function Answers(url As String) As Boolean
        Try
            ' A refused connection surfaces from Result as an AggregateException, and an error
            ' status returns False, so in both cases polling goes on.
            Return Client.GetAsync(url).Result.IsSuccessStatusCode
        Catch ex As AggregateException
            Return False
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Waits first for kill to finish sending TERM, then for serve itself to stop.
        Process.Start("kill", "-TERM " & serve.Id).WaitForExit()
        serve.WaitForExit()
    End Sub

End Class

''' <summary>
''' xUnit starts one ServeFixture for every class in the serve collection and disposes it after that
''' collection's last test.
''' </summary>
<CollectionDefinition("serve")>
Public Class ServeCollection
    Implements ICollectionFixture(Of ServeFixture)
End Class

''' <summary>
''' Uses the pages as a browser does.
''' </summary>
Public Module Pages

    Public Const AppUrl = "http://127.0.0.1:8081/Aspx0403App.aspx"
    Public Const EventUrl = "http://127.0.0.1:8082/Aspx0403Event.aspx"
    Public Const WebUrl = "http://127.0.0.1:8083/Web_01.aspx"
    Public ReadOnly Client As New HttpClient
    Public ReadOnly Root As String = FindRoot(AppContext.BaseDirectory)

    Private Function FindRoot(folder As String) As String
        ' Climbs one folder at a time from the test output folder until a folder holds the serve
        ' file, and trimming the slash makes GetDirectoryName go up a level.
        Return If(File.Exists(Path.Combine(folder, "serve")), folder, FindRoot(Path.GetDirectoryName(folder.TrimEnd("/"c))))
    End Function

    Public Function Open(url As String) As String
        Return Client.GetStringAsync(url).Result
    End Function

    ''' <summary>
    ''' Opens the page, fills the form and presses cmdCalc.
    ''' </summary>
    Public Function Calc(url As String, num1 As String, term As String, num2 As String) As (Status As HttpStatusCode, Html As String)
        Dim page = Open(url)
        ' Sending back the view state and event validation from the fresh GET lets the post act as
        ' a postback, and cmdCalc with its ＝ value names the button that was pressed.
        Dim form As New Dictionary(Of String, String) From {
            {"__VIEWSTATE", Field(page, "__VIEWSTATE")}, {"__EVENTVALIDATION", Field(page, "__EVENTVALIDATION")},
            {"txtNum1", num1}, {"cboTerm", term}, {"txtNum2", num2}, {"cmdCalc", "＝"}}
        Dim response = Client.PostAsync(url, New FormUrlEncodedContent(form)).Result
        Return (response.StatusCode, response.Content.ReadAsStringAsync().Result)
    End Function

    ''' <summary>
    ''' The value of a hidden field or text box, empty when it has none.
    ''' </summary>
    Public Function Field(html As String, name As String) As String
        Dim box = Regex.Match(html, "<input[^>]* name=""" & name & """[^>]*>").Value
        ' If the input or its value attribute is missing, the group is empty, so the result is an
        ' empty string.
        Return WebUtility.HtmlDecode(Regex.Match(box, " value=""([^""]*)""").Groups(1).Value)
    End Function

End Module
