''' <summary>
''' The master page's jobs, used through the site that ./start serves at http://127.0.0.1:8080/.
''' </summary>
Public Class MasterPageTests
    Private Const Site As String = "http://127.0.0.1:8080/Obsalia/"
    ''' <summary>
    ''' Goes up four folders from the test binaries to the site's src/App_Data, where the file
    ''' profile store keeps the profile of the user named member, so tests can seed and read it
    ''' directly.
    ''' </summary>
    Private Shared ReadOnly ProfileFile As String = Path.Combine(AppContext.BaseDirectory, "../../../../src/App_Data/member.profile")
    ''' <summary>
    ''' Redirects are not followed, so a click's Location header can be read. The cookie container
    ''' keeps the forms sign-in cookie between requests. xUnit builds a new instance for each test,
    ''' so each test starts signed out.
    ''' </summary>
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.AllowAutoRedirect = False, .CookieContainer = New CookieContainer()})

    Private Function GetPage(ByVal page As String) As String
        Return Client.GetStringAsync(Site & page).Result
    End Function

    ''' <summary>Posts the page back as its form does, with the given name/value pairs added.</summary>
    Private Function PostBack(ByVal page As String, ByVal ParamArray fields() As String) As HttpResponseMessage
        Dim form As New Dictionary(Of String, String)
        ' Fetches the page first to copy its __VIEWSTATE and __EVENTVALIDATION hidden fields,
        ' without which ASP.NET would not accept the post as a postback of that page.
        For Each hidden As Match In Regex.Matches(GetPage(page), "id=""(__VIEWSTATE|__EVENTVALIDATION)"" value=""([^""]*)""")
            form(hidden.Groups(1).Value) = hidden.Groups(2).Value
        Next
        ' fields alternates name and value, and an odd count throws on fields(i + 1). A name that
        ' matches a hidden field overrides the copied value.
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return Client.PostAsync(Site & page, New FormUrlEncodedContent(form)).Result
    End Function

    ''' <summary>Clicks a button of the master on the FAQ page; returns where the answer redirects.</summary>
    Private Function Click(ByVal button As String) As String
        Dim fields() As String
        Select Case True
            ' An image button posts its click as name.x and name.y coordinates, so the logo is
            ' clicked at point (1,1).
            Case button = "btnLogo" : fields = {"ctl00$btnLogo.x", "1", "ctl00$btnLogo.y", "1"}
            ' Footer buttons are posted as link buttons, through __EVENTTARGET naming the control,
            ' rather than as a submitted button value.
            Case button.StartsWith("btnFtr") : fields = {"__EVENTTARGET", "ctl00$" & button}
            ' Any other button submits its own name with a value, e.g. btnFAQ sends
            ' ctl00$btnFAQ=btnFAQ.
            Case Else : fields = {"ctl00$" & button, button}
        End Select
        Return PostBack("FAQ.aspx", fields).Headers.Location.OriginalString.Replace("/Obsalia/", "")
    End Function

    Private Function SignIn(ByVal password As String) As HttpResponseMessage
        ' A right password answers with a redirect and leaves the sign-in cookie in the client for
        ' later requests.
        Return PostBack("Login.aspx", "ctl00$ContentPlaceHolder1$Login1$UserName", "member",
                        "ctl00$ContentPlaceHolder1$Login1$Password", password, "ctl00$ContentPlaceHolder1$Login1$LoginButton", "Log In")
    End Function

    <Fact>
    Public Sub FooterCarriesThisYear()
        Dim html As String = GetPage("PelleNo.aspx")
        ' Passes only when the footer shows the current year of the test machine's clock.
        Assert.Contains("&copy; " & Date.Now.Year & " Obsalia North America Inc.", html)
        Assert.Contains("&copy; " & Date.Now.Year & " Powered by MinoLix Inc.", html)
    End Sub

    <Fact>
    Public Sub MenuHighlightsTheOpenPage()
        Dim expected As New Dictionary(Of String, String) From {
            {"User/Dashboard.aspx", "btnMyRewardCenter"}, {"PelleNo.aspx", "btnHome"}, {"Step1.aspx", "btnSubmitReward"},
            {"ContactUs.aspx", "btnContactUs"}, {"FAQ.aspx", "btnFAQ"}, {"Login.aspx", ""}}
        For Each pair In expected
            ' Collects the short names of master controls with class btnOn and expects name to
            ' come before class in the tag. Joining with commas turns two lit buttons into e.g.
            ' btnHome,btnFAQ, and the login page expects none, the empty string.
            Dim lit = Regex.Matches(GetPage(pair.Key), "name=""ctl00\$(\w+)""[^>]*class=""btnOn""").Select(Function(m) m.Groups(1).Value)
            Assert.Equal(pair.Value, String.Join(",", lit))
        Next
    End Sub

    <Fact>
    Public Sub VisitorButtonsRedirect()
        ' Signed out, the member buttons lead to the login page instead of their own pages.
        Dim expected As New Dictionary(Of String, String) From {
            {"btnHome", "PelleNo.aspx"}, {"btnFAQ", "FAQ.aspx"}, {"btnContactUs", "ContactUs.aspx"},
            {"btnActivateCard", "https://www.consumercardaccess.com/tirereward"}, {"btnMyRewardCenter", "Login.aspx"},
            {"btnSubmitReward", "Login.aspx"}, {"btnLogo", "PelleNo.aspx"}, {"btnFtrMyRewardCenter", "Login.aspx"},
            {"btnFtrSubmitARebate", "Login.aspx"}}
        For Each pair In expected
            Assert.Equal(pair.Value, Click(pair.Key))
        Next
    End Sub

    <Fact>
    Public Sub MemberSignsInAndOut()
        ' A wrong password re-renders the login page with status 200 and the failure text instead
        ' of redirecting.
        Dim refused As HttpResponseMessage = SignIn("wrong")
        Assert.Equal(HttpStatusCode.OK, refused.StatusCode)
        Assert.Contains("Your login attempt was not successful", refused.Content.ReadAsStringAsync().Result)
        Assert.Equal(HttpStatusCode.Found, SignIn("rebate123").StatusCode)
        Assert.Contains(">member</span>", GetPage("User/Dashboard.aspx"))
        ' Posts back the LoginStatus link, which signs out, so the next click must treat the
        ' visitor as a guest again.
        PostBack("FAQ.aspx", "__EVENTTARGET", "ctl00$LoginStatus1$ctl00")
        Assert.Equal("Login.aspx", Click("btnSubmitReward"))
    End Sub

    <Fact>
    Public Sub MemberButtonsLeadOnAndTheHeaderOnesClearTheProfile()
        SignIn("rebate123")
        ' App_Data may not exist yet when this test first writes the profile.
        Directory.CreateDirectory(Path.GetDirectoryName(ProfileFile))
        Dim expected As New Dictionary(Of String, String) From {
            {"btnMyRewardCenter", "User/Dashboard.aspx"}, {"btnSubmitReward", "Step1.aspx"}, {"btnLogo", "User/Dashboard.aspx"},
            {"btnFtrMyRewardCenter", "User/Dashboard.aspx"}, {"btnFtrSubmitARebate", "Step1.aspx"}}
        For Each pair In expected
            ' Seeds RebateID again before each click, so each button's effect on the profile is
            ' checked on its own.
            File.WriteAllText(ProfileFile, "RebateID=R-1")
            Assert.Equal(pair.Value, Click(pair.Key))
            ' Header and logo buttons empty the profile, which the stub saves as the line
            ' RebateID= with an empty value. Footer buttons leave R-1 in place.
            Assert.Equal(If(pair.Key.StartsWith("btnFtr"), "RebateID=R-1", "RebateID="), File.ReadAllText(ProfileFile).Trim())
        Next
    End Sub
End Class
