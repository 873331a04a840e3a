''' <summary>
''' Drives the login page over HTTP against one site that the Site fixture starts for the whole
''' class. Each test works through a Browser that keeps cookies and doesn't follow redirects, so a
''' redirect is read from the Location header. xUnit builds a new class instance per test, so each
''' test gets a fresh Browser with no cookies or page from another. PostBack reuses the hidden
''' fields of the page last fetched, so the tests call Open before posting. Mail is checked as new
''' files in the mail pickup folder.
''' </summary>
Public Class LoginPageTests
    Implements IClassFixture(Of Site)

    ''' <summary>
    ''' Where a signed-in member is sent; compared with Assert.Equal, so case matters.
    ''' </summary>
    Private Const RewardStatus As String = "/mobile/cydetec/user/rewardstatus.aspx"
    Private ReadOnly browser As New Browser()

    ''' <summary>
    ''' Nothing when the response has no Location header, which is how tests assert that no redirect
    ''' happened.
    ''' </summary>
    Private Function Location(ByVal response As HttpResponseMessage) As String
        Return response.Headers.Location?.OriginalString
    End Function

    ''' <summary>
    ''' Returns the text of each file that appeared in the folder while the action ran; files
    ''' already there are excluded by name, so the folder needs no clearing, but it must exist.
    ''' </summary>
    Private Shared Function MailsDuring(ByVal action As Action) As String()
        Dim before As String() = IO.Directory.GetFiles("/tmp/cydetec-mail")
        action()
        Return IO.Directory.GetFiles("/tmp/cydetec-mail").Except(before).Select(AddressOf IO.File.ReadAllText).ToArray()
    End Function

    <Fact>
    Public Sub OpenShowsTheFormWithItsTitleAndNoError()
        browser.Open()
        ' Matches the raw id attribute, so each control must render with exactly that id.
        For Each id As String In {"txtEmail", "txtPassword", "pnlPassword", "lbtnForgotPassword", "btnBack", "btnLogin", "lbtnNewUser"}
            Assert.Contains("id=""" + id + """", browser.Html)
        Next
        Assert.Matches("<title>\s*CydeTec Login\s*</title>", browser.Html)
        ' The error label must not be rendered at all, not merely hidden.
        Assert.DoesNotContain("lblLoginError", browser.Html)
    End Sub

    <Fact>
    Public Sub TypShowsTheNotFoundMessage()
        browser.Open("?typ=")
        Assert.Contains("Sorry! We’re unable to locate your information", browser.Html)
    End Sub

    <Fact>
    Public Sub AnObsaliaReferrerIsRedirected()
        ' The expected target is lowercase though this referrer's path is not, and the query
        ' string is carried over unchanged.
        browser.Client.DefaultRequestHeaders.Referrer = New Uri("http://127.0.0.1/Mobile/OBSALIA/home.aspx")
        Assert.Equal("/mobile/obsalia/login.aspx?typ=1&a=b", Location(browser.Open("?typ=1&a=b")))
        ' The same name in the referrer's query rather than its path must not redirect.
        browser.Client.DefaultRequestHeaders.Referrer = New Uri("http://127.0.0.1/home.aspx?obsalia")
        Assert.Null(Location(browser.Open()))
    End Sub

    <Fact>
    Public Sub TheSurveyCookieComesBackExpiredAndSecure()
        browser.Client.DefaultRequestHeaders.UserAgent.ParseAdd("Mozilla/5.0 (X11; Linux x86_64; rv:120.0) Gecko/20100101 Firefox/120.0")
        ' The page must answer this cookie with a Set-Cookie that is secure and already expired.
        browser.Cookies.Add(New Uri(Site.Url), New Cookie("survey", "vehicles=2"))
        Dim survey As String = browser.Open().Headers.GetValues("Set-Cookie").Single(Function(c) c.StartsWith("survey="))
        Assert.Contains("; secure", survey)
        Assert.True(Date.Parse(Regex.Match(survey, "expires=([^;]*)").Groups(1).Value) < Date.Now)
    End Sub

    <Fact>
    Public Sub BackAndNewUserRedirect()
        browser.Open()
        Assert.Equal("/mobile/default.aspx", Location(browser.PostBack("btnBack")))
        browser.Open()
        Assert.EndsWith("/step1.aspx", Location(browser.PostBack("lbtnNewUser")))
    End Sub

    <Fact>
    Public Sub TheRightPasswordSignsInAndASignedInMemberIsRedirected()
        browser.Open()
        ' Both values carry surrounding spaces and must still sign in.
        Assert.Equal(RewardStatus, Location(browser.PostBack("btnLogin", "txtEmail", " member@example.com ", "txtPassword", " Passw0rd! ")))
        ' .ASPXAUTH is the default forms authentication cookie that SetAuthCookie issues.
        Assert.NotNull(browser.Cookies.GetCookies(New Uri(Site.Url))(".ASPXAUTH"))
        ' With that cookie, a plain Open is redirected as well.
        Assert.Equal(RewardStatus, Location(browser.Open()))
    End Sub

    <Theory>
    <InlineData("member@example.com", "wrong")>
    <InlineData("", "Passw0rd!")>
    Public Sub AFailedLoginShowsTheErrorLabel(ByVal email As String, ByVal password As String)
        browser.Open()
        ' No redirect, but the error label, for a wrong password and for an empty address.
        Assert.Null(Location(browser.PostBack("btnLogin", "txtEmail", email, "txtPassword", password)))
        Assert.Contains("id=""lblLoginError""", browser.Html)
    End Sub

    <Fact>
    Public Sub ForgotPasswordMailsAMemberAResetLink()
        browser.Open()
        ' Single fails unless exactly one mail is written.
        Dim mail As String = MailsDuring(Sub() browser.PostBack("lbtnForgotPassword", "txtEmail", "member@example.com")).Single()
        ' The pickup file holds the headers before the body, so the To line comes before the link.
        Assert.Matches("To: member@example.com[\s\S]*/resetpassword.aspx\?ticket=", mail)
        Assert.Contains("Email Sent", browser.Html)
        Assert.Contains("has been sent to member@example.com.", browser.Html)
    End Sub

    <Theory>
    <InlineData("member@example")>
    <InlineData("")>
    Public Sub ForgotPasswordWantsAValidAddress(ByVal email As String)
        browser.Open()
        browser.PostBack("lbtnForgotPassword", "txtEmail", email)
        Assert.Contains("A valid email address is required.", browser.Html)
    End Sub

    <Theory>
    <InlineData("nobody@example.com")>
    <InlineData("nobody@example.info")>
    Public Sub ForgotPasswordForNoMemberShowsNothing(ByVal email As String)
        browser.Open()
        ' Neither mail nor any message, so the page gives no sign of whether an address belongs to
        ' a member.
        Assert.Empty(MailsDuring(Sub() browser.PostBack("lbtnForgotPassword", "txtEmail", email)))
        Assert.DoesNotContain("Email Sent", browser.Html)
        Assert.DoesNotContain("lblLoginError", browser.Html)
    End Sub

    <Fact>
    Public Sub AnErrorOnThePageIsMailed()
        browser.Open()
        ' Fields are set after the hidden ones, so this replaces the page's __VIEWSTATE; the mail
        ' must follow SendErrorEmail's format, with the page name and then the exception type.
        Dim mail As String = MailsDuring(Sub() browser.PostBack("btnBack", "__VIEWSTATE", "broken")).Single()
        Assert.Matches("Page: CydeTec/Login.aspx\s+System.FormatException", mail)
    End Sub
End Class
