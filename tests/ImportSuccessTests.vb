' Requests the page from the site that `./run test` serves on 127.0.0.1:$PORT.
Public Class ImportSuccessTests

    ''' <summary>
    ''' The port falls back to 8080 when the PORT variable is unset, and every request in these
    ''' tests starts from this address.
    ''' </summary>
    Private Shared ReadOnly Site As String = "http://127.0.0.1:" & If(Environment.GetEnvironmentVariable("PORT"), "8080")
    Private Shared ReadOnly PageUrl As String = Site & "/hosts/hosts/importsuccess.aspx?Successes=3"

    Private Shared Function NewClient() As HttpClient
        ' Redirects are not followed, so the Continue test can read the 302 status and its
        ' Location header instead of the target page.
        Return New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False})
    End Function

    <Fact>
    Public Sub ShowsTheCountFromSuccesses()
        Using client = NewClient()
            Dim response = client.GetAsync(PageUrl).Result
            Dim body = response.Content.ReadAsStringAsync().Result
            Assert.Equal(HttpStatusCode.OK, response.StatusCode)
            Assert.Contains("Import Successful", body)
            ' The 3 passed as Successes in the query string must appear quoted in the message.
            Assert.Contains("all '3' records were successfully added", body)
            Dim image = client.GetAsync(Site & "/images/black-hosts-16.png").Result
            Assert.Equal("image/png", image.Content.Headers.ContentType.MediaType)
        End Using
    End Sub

    <Fact>
    Public Sub RefusesMarkupInSuccesses()
        Using client = NewClient()
            ' %3Cb%3E is the URL-encoded form of <b>.
            Dim response = client.GetAsync(Site & "/hosts/hosts/importsuccess.aspx?Successes=%3Cb%3E").Result
            Dim body = response.Content.ReadAsStringAsync().Result
            ' The markup must cause a server error, not be echoed into the count message.
            Assert.Equal(HttpStatusCode.InternalServerError, response.StatusCode)
            Assert.DoesNotContain("'<b>' records", body)
        End Using
    End Sub

    <Fact>
    Public Sub ContinueReturnsToTheHostsScreen()
        Using client = NewClient()
            Dim page = client.GetStringAsync(PageUrl).Result
            Dim fields As New Dictionary(Of String, String)
            ' Only hidden inputs written with attributes in name, id, value order are matched.
            ' Their values are HTML-decoded so that the form post sends them unescaped.
            For Each field As Match In Regex.Matches(page, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]+"" value=""([^""]*)""")
                fields(field.Groups(1).Value) = WebUtility.HtmlDecode(field.Groups(2).Value)
            Next
            ' Naming the button as the event target makes the postback raise that control's event.
            fields("__EVENTTARGET") = "ContinueButton"
            Dim response = client.PostAsync(PageUrl, New FormUrlEncodedContent(fields)).Result
            ' The 302 is visible only because redirects are turned off in NewClient.
            Assert.Equal(HttpStatusCode.Found, response.StatusCode)
            Assert.Equal("/hosts/hosts/default.aspx", response.Headers.Location.OriginalString)
        End Using
    End Sub

End Class
