''' <summary>
''' Drives the Edit External Link dialog over HTTP against the one site the Host fixture serves.
''' Each test adds an ExternalLinks row with Host.Sql and opens the dialog as the passwords page
''' does: the GET to default.aspx stores the LinkID in the session, and the dialog GET must follow
''' with the same session cookie. PostBack replays the rendered form, and rows are checked directly
''' in the shared database, so each test uses its own LinkID.
''' </summary>
<Collection("Host")>
Public Class DialogTests
    Private Const DialogPath As String = "/passwords/externallinks/editfolderlink.aspx"
    Private ReadOnly Host As Host
    Private ReadOnly Client As HttpClient

    Public Sub New(ByVal Host As Host)
        Me.Host = Host
        ' xUnit builds a new instance for each test, so each test starts with an empty cookie
        ' container; the container carries the session cookie from one request to the next.
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
        Client.DefaultRequestHeaders.Add("User-Agent", "Mozilla/5.0 (X11; Linux x86_64) AppleWebKit/537.36 (KHTML, like Gecko) Chrome/120.0.0.0 Safari/537.36")
    End Sub

    ''' <summary>Adds a row and opens it the way the passwords page does; returns the dialog's markup.</summary>
    Private Function OpenDialog(ByVal LinkID As Integer, ByVal Description As String, ByVal URL As String) As String
        ' The values are pasted into single-quoted SQL that Host.Sql wraps in double quotes, so
        ' they must contain neither kind of quote.
        Host.Sql("INSERT INTO ExternalLinks (LinkID, Description, URL) VALUES (" & LinkID & ", '" & Description & "', '" & URL & "')")
        ' Only the side effect of this request matters: it puts the LinkID into the session before
        ' the dialog is requested.
        Client.GetStringAsync(Host.BaseUrl & "/passwords/default.aspx?LinkID=" & LinkID).Wait()
        Return Client.GetStringAsync(Host.BaseUrl & DialogPath).Result
    End Function

    ''' <summary>Posts the dialog back as its form does, with the page's hidden fields.</summary>
    Private Function PostBack(ByVal Page As String, ByVal EventTarget As String, ByVal Description As String, ByVal URL As String) As String
        Dim Fields As New Dictionary(Of String, String)
        ' Collects hidden fields such as the view state, where the id repeats the name. Decoding
        ' undoes the page's HTML encoding, because FormUrlEncodedContent encodes the values again
        ' for the form.
        For Each Hidden As Match In Regex.Matches(Page, "name=""(__\w+)"" id=""\1"" value=""([^""]*)""")
            Fields(Hidden.Groups(1).Value) = WebUtility.HtmlDecode(Hidden.Groups(2).Value)
        Next
        ' Chooses which control's postback event the page raises.
        Fields("__EVENTTARGET") = EventTarget
        Fields("Description") = Description
        Fields("URL") = URL
        Dim Response As HttpResponseMessage = Client.PostAsync(Host.BaseUrl & DialogPath, New FormUrlEncodedContent(Fields)).Result
        Assert.Equal(HttpStatusCode.OK, Response.StatusCode)
        Return Response.Content.ReadAsStringAsync().Result
    End Function

    <Fact>
    Public Sub OpenShowsTheRowAndTheSiteStyling()
        Dim Page As String = OpenDialog(1, "Intranet", "https://intranet.example")

        Assert.Contains("&nbsp;Edit External Link</div>", Page)
        Assert.Matches("<input[^>]*value=""Intranet""[^>]*id=""Description""", Page)
        Assert.Matches("<input[^>]*value=""https://intranet.example""[^>]*id=""URL""", Page)
        ' Reads the CSSStyling value from the served copy's web.config.
        Dim Styling As String = Xml.Linq.XDocument.Load(Path.Combine(Host.Root, "web.config")).Descendants("add").First(Function(e) e.@key = "CSSStyling").@value
        Assert.Contains("<style type=""text/css"">" & Styling & "</style>", Page)
        Assert.Contains("WebForm_AutoFocus('Description')", Page)
    End Sub

    <Fact>
    Public Sub SaveWritesTheRowAndClosesTheDialog()
        Dim Page As String = OpenDialog(2, "Wiki", "https://wiki.example")

        Dim Response As String = PostBack(Page, "SaveButton", "Team wiki", "https://wiki.example/team")

        Assert.Equal("Team wiki|https://wiki.example/team", Host.Sql("SELECT Description || '|' || URL FROM ExternalLinks WHERE LinkID = 2"))
        Assert.Contains("CloseAndRebind('External Link Successfully Added.');", Response)
    End Sub

    <Fact>
    Public Sub CancelLeavesTheRowAsItWas()
        Dim Page As String = OpenDialog(3, "Mail", "https://mail.example")

        Dim Response As String = PostBack(Page, "CancelButton", "Changed", "")

        Assert.Equal("Mail|https://mail.example", Host.Sql("SELECT Description || '|' || URL FROM ExternalLinks WHERE LinkID = 3"))
        Assert.DoesNotContain("CloseAndRebind('", Response)
    End Sub

    <Fact>
    Public Sub LoadSetsTheDialogFrameHeight()
        Host.Sql("INSERT INTO ExternalLinks (LinkID, Description, URL) VALUES (4, 'Docs', 'https://docs.example')")

        ' A headless browser with a throwaway profile loads the page, runs its scripts and the
        ' dialog's, and prints the DOM. The height appears there only after set_height has run.
        Dim Dom As String = Host.Run("bash", "-c ""chromium --headless --no-sandbox --disable-gpu --disable-quic --no-first-run --disable-background-networking --disable-component-update --disable-sync --user-data-dir=$(mktemp -d) --dump-dom '" & Host.BaseUrl & "/passwords/default.aspx?LinkID=4' 2>/dev/null""")

        Assert.Matches("<iframe id=""dialog""[^>]*height: \d+px", Dom)
    End Sub

    <Fact>
    Public Sub DialogWithoutSessionIsStopped()
        ' No request to the passwords page came first, so the session is new and the dialog stops
        ' the request.
        Dim Response As HttpResponseMessage = Client.GetAsync(Host.BaseUrl & DialogPath).Result

        Assert.NotEqual(HttpStatusCode.OK, Response.StatusCode)
        Assert.Contains(DialogPath, Response.Content.ReadAsStringAsync().Result)
        Assert.DoesNotContain("Edit External Link", Response.Content.ReadAsStringAsync().Result)
    End Sub
End Class
