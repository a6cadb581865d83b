Imports Xunit

''' <summary>
''' Joins the shared Site fixture and its one running server.
''' </summary>
<Collection("site")>
Public Class HomeTests

    <Fact>
    Public Sub Home_greets_a_guest_without_account_links()
        Dim guest As New Browser()
        guest.Get("default.aspx")
        Assert.Contains("Welcome, Guest", guest.Page)
        Assert.DoesNotContain("Sign out", guest.Page)
        Assert.Contains("netshell messaging service", guest.Page)
    End Sub

    <Fact>
    Public Sub Home_shows_each_user_their_account_line_and_only_the_administrator_the_admin_bar()
        Dim admin As New Browser()
        admin.SignIn("system@netshell", "netshell-admin")
        ' SignIn follows the login redirects, so Url is the page where the user lands.
        Assert.EndsWith("/default.aspx", admin.Url)
        Assert.Contains("Welcome, system@netshell", admin.Page)
        ' The marquee line opens with the account's title and name and then its login in brackets.
        Assert.Contains("<marquee scrollamount='3' >Mr. System Administrator (system@netshell)", admin.Page)
        Assert.Contains(">Get Report<", admin.Page)
        Assert.Contains("href=""UG001.pdf""", admin.Page)

        Dim user As New Browser()
        user.SignIn("alice@netshell", "alice-pass")
        Assert.Contains("Welcome, alice@netshell", user.Page)
        ' The user's line reports used and left credits against the allowance: 3 used plus 7 left
        ' make 10.
        Assert.Contains("(alice@netshell), transmiter user: 3 credits used, 7 of 10 credits left.</marquee>", user.Page)
        Assert.Contains(">Report<", user.Page)
        Assert.Contains("href=""UG002.pdf""", user.Page)
        Assert.DoesNotContain("Get Report", user.Page)
        Assert.Contains(">My Profile<", user.Page)
    End Sub

    <Fact>
    Public Sub Sign_out_ends_the_session_of_the_signed_in_user()
        Dim user As New Browser()
        user.SignIn("frank@netshell", "frank-pass")
        ' Posting with Signout as the event target and no fields is the same as clicking the
        ' sign-out link.
        user.Post("Signout")
        Assert.Contains("/login.aspx?ReturnUrl=", user.Url)
        user.Get("default.aspx")
        Assert.Contains("Welcome, Guest", user.Page)
    End Sub

    <Fact>
    Public Sub Error_page_shows_the_url_and_description_it_is_given_encoded()
        Dim guest As New Browser()
        ' The description is escaped so that its quotes and ampersand reach the page. The page
        ' upper-cases the url and HTML-encodes the description.
        guest.Get("error.aspx?url=http://x/page.aspx&description=" & Uri.EscapeDataString("a ""b"" & c"))
        Assert.Contains("ERROR URL: HTTP://X/PAGE.ASPX</center>", guest.Page)
        Assert.Contains("Error : a &quot;b&quot; &amp; c", guest.Page)

        ' Either value may be missing, as when the page is opened directly.
        guest.Get("error.aspx?url=http://x/page.aspx")
        ' Without a description, the page leaves out the whole "Error :" line.
        Assert.Contains("ERROR URL: HTTP://X/PAGE.ASPX</center>", guest.Page)
        Assert.DoesNotContain("Error :", guest.Page)
        guest.Get("error.aspx")
        Assert.Contains("The page could not do what was asked.", guest.Page)
        Assert.DoesNotContain("ERROR URL", guest.Page)
    End Sub
End Class
