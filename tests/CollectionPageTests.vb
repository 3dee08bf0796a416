Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Xml.Linq
Imports Xunit

''' <summary>
''' Signs in through the stand-in at ~/SignIn.axd, which redirects to ~/Collection/Default.aspx,
''' and checks the page that the Collection master builds around it.
''' </summary>
Public Class CollectionPageTests
    Implements IClassFixture(Of SiteFixture)

    ''' <summary>
    ''' One site, started once by xUnit through IClassFixture, is shared by every test in this
    ''' class.
    ''' </summary>
    Private ReadOnly site As SiteFixture

    Public Sub New(ByVal site As SiteFixture)
        Me.site = site
    End Sub

    ''' <summary>
    ''' Each call uses a fresh cookie container, so the session cookie set by SignIn.axd is kept
    ''' across the redirect that HttpClient follows; the final request path shows where the redirect
    ''' led, and the page HTML is returned.
    ''' </summary>
    Private Function SignIn(ByVal userName As String, ByVal realName As String, ByVal designation As String) As String
        Using client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
            ' Each value is URL-escaped, so spaces, including a blank name made only of spaces,
            ' reach the handler intact.
            Dim query As String = $"SignIn.axd?UserName={Uri.EscapeDataString(userName)}&UserRealName={Uri.EscapeDataString(realName)}&Designation={Uri.EscapeDataString(designation)}"
            Dim response As HttpResponseMessage = client.GetAsync(New Uri(site.BaseAddress, query)).Result
            Assert.Equal(HttpStatusCode.OK, response.StatusCode)
            Assert.Equal("/Collection/Default.aspx", response.RequestMessage.RequestUri.AbsolutePath)
            Return response.Content.ReadAsStringAsync().Result
        End Using
    End Function

    <Fact>
    Public Sub PageHasTitleStylesheetsContentAndModuleName()
        Dim html As String = SignIn("jsmith", "John Smith", "Cashier")
        Assert.Matches("<title>\s*Ellíder Collection - Easy to Use HIS Enquiry and Patient Care requirements.\s*</title>", html)
        ' Assert.Equal compares the sequences in order, so the stylesheets must appear in exactly
        ' this order.
        Dim stylesheets = Regex.Matches(html, "<link href=""([^""]+)"" rel=""stylesheet""").Select(Function(m) m.Groups(1).Value)
        Assert.Equal({"../css/EMRStyle.css", "../css/FDStyle.css", "../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css", "../jqueryui/css/ClockStyle.css"}, stylesheets)
        ' The heading from Default.aspx must sit after the toolbar's div and before FooterDiv,
        ' inside one enclosing div.
        Assert.Matches("<div>\s*<div id=""ctl00_ToolBar1""[^>]*>\s*</div>\s*<h2>Collection Home</h2>\s*</div>\s*<div id=""FooterDiv""", html)
        Assert.Matches("<h1 class=""ModuleName"" style=""margin: 0;"">\s*Collection</h1>", html)
    End Sub

    <Fact>
    Public Sub UserBlockShowsDateTimeNameAndDesignation()
        ' The mixed-case input checks that the page title-cases each word: "chief CASHIER" must
        ' come out as "Chief Cashier".
        Dim html As String = SignIn("jsmith", "jOHN smith", "chief CASHIER")
        ' The expected date is built from today's date in invariant culture and is followed by two
        ' spaces inside the span.
        Assert.Contains($"<span id='spnServerDate' class='ServerDate'>{DateTime.Today.ToString("dd dddd, MMM yyyy", CultureInfo.InvariantCulture)}  </span>", html)
        ' The clock changes between runs, so only its "hh:mm AM/PM" shape is checked.
        Assert.Matches("<span id='spnServerTime' class='ServerTime'>\d\d:\d\d [AP]M</span>", html)
        Assert.Matches("<span class=""UserName"">John Smith</span>\s*<br />\s*<span class=""TextBold"">John Smith</span><br />", html)
        Assert.Matches("<span class=""TextNormal"">\s*Chief Cashier\s*</span>", html)
    End Sub

    <Fact>
    Public Sub BlankRealNameShowsUserNameInItsPlace()
        ' A real name made only of spaces counts as blank, so the user name is shown in its place,
        ' title-cased: "jsmith" becomes "Jsmith".
        Dim html As String = SignIn("jsmith", "  ", "Cashier")
        Assert.Matches("<span class=""UserName"">Jsmith</span>\s*<br />\s*<span class=""TextBold"">Jsmith</span>", html)
    End Sub

    <Fact>
    Public Sub SettingsGiveLogoFooterClassAndNote()
        ' Expected values are read from the site's own web.config, so this test follows the
        ' settings instead of fixed strings.
        Dim settings = XDocument.Load(Path.Combine(site.Root, "site", "web.config")).Descendants("appSettings").Elements("add").ToDictionary(Function(e) e.Attribute("key").Value, Function(e) e.Attribute("value").Value)
        Dim html As String = SignIn("jsmith", "John Smith", "Cashier")
        Assert.Contains($"<img src=""{settings("ProductLogo")}"" border=""0""", html)
        ' The footer note is regex-escaped because it is inserted into a pattern.
        Assert.Matches($"<div id=""FooterDiv"" class='{settings("LicenseType")}'>\s*<p>\s*{Regex.Escape(settings("ApplicationFooterNote"))}\s*</p>\s*</div>", html)
    End Sub

    <Fact>
    Public Sub ControlsCarryTheirSettings()
        Dim html As String = SignIn("jsmith", "John Smith", "Cashier")
        ' The "ctl00_" prefix comes from the master page's naming container; "CL" is the module
        ' the master passes to the alerts control.
        Assert.Contains("<div id=""ctl00_alert1"" data-module=""CL"">", html)
        Assert.Contains("<div id=""ctl00_ToolBar1"" data-autohide=""true"" data-showcaption=""true"">", html)
    End Sub

    <Fact>
    Public Sub PageFailsWhenNotSignedIn()
        ' A new client has no session, so the values the master reads are missing and the request
        ' is expected to fail with status 500.
        Using client As New HttpClient()
            Dim response As HttpResponseMessage = client.GetAsync(New Uri(site.BaseAddress, "Collection/Default.aspx")).Result
            Assert.Equal(HttpStatusCode.InternalServerError, response.StatusCode)
        End Using
    End Sub
End Class
