Imports Xunit

''' <summary>
''' Every class in the "site" collection shares one running Site on port 8181, and xUnit runs them
''' one after another, so data saved here, such as Alice's city or Grace's name, stays for the tests
''' that follow.
''' </summary>
<Collection("site")>
Public Class AccountTests

    <Fact>
    Public Sub Profile_lets_a_user_see_and_save_only_their_own()
        ' Each Browser has its own cookie container, so this is a separate session from any other
        ' browser.
        Dim user As New Browser()
        user.SignIn("alice@netshell", "alice-pass")
        user.Get("profile.aspx")
        Assert.Contains(">My Profile<", user.Page)
        ' For a select, Field returns the value of the selected option, so this reads which login
        ' the page opened.
        Assert.Equal("alice@netshell", user.Field("DropDownListlogin"))
        ' Frank's login is absent anywhere on the page, so the login list holds only Alice's own
        ' account.
        Assert.DoesNotContain("frank@netshell", user.Page)
        Assert.Equal("Alice Walker", user.Field("TextBoxUserName"))
        Assert.DoesNotContain("PanelAdmin", user.Page)

        ' With an empty target, the button named among the fields counts as clicked; every other
        ' field keeps the value scraped from the page.
        user.Post("", "TextBoxCity", "York", "DropDownListCountry", "Italy", "Button_Register", "Save")
        Assert.Contains("accounts saved", user.Page)
        user.Get("profile.aspx")
        Assert.Equal("York", user.Field("TextBoxCity"))
        Assert.Equal("Italy", user.Field("DropDownListCountry"))

        ' Another login, posted in the locked list that holds only the user's own, saves nothing.
        user.Post("", "DropDownListlogin", "frank@netshell", "TextBoxCity", "Oslo", "Button_Register", "Save")
        ' Only the administrator can open another account by profile_key, which takes the form
        ' "web;" followed by the login.
        Dim admin As Browser = Browser.Admin()
        admin.Get("profile.aspx?profile_key=web;frank@netshell")
        Assert.Equal("Sydney", admin.Field("TextBoxCity"))
        admin.Get("profile.aspx?profile_key=web;alice@netshell")
        ' Alice's city is still York and not Oslo, so the tampered post saved nothing to either
        ' account.
        Assert.Equal("York", admin.Field("TextBoxCity"))
    End Sub

    <Fact>
    Public Sub Profile_lets_the_administrator_open_any_account_and_save_its_admin_fields()
        Dim admin As Browser = Browser.Admin()
        ' Without profile_key, even the administrator gets their own account, headed "User
        ' Profile" and without the admin panel.
        admin.Get("profile.aspx")
        Assert.Equal("system@netshell", admin.Field("DropDownListlogin"))
        Assert.Contains(">User Profile<", admin.Page)
        Assert.DoesNotContain("PanelAdmin", admin.Page)

        admin.Get("profile.aspx?profile_key=web;grace@netshell")
        Assert.Equal("Grace Kim", admin.Field("TextBoxUserName"))
        Assert.Equal("Mrs.", admin.Field("DropDownListTitle"))
        ' Values are compared as posted strings: "10" for the credit allowance, and a radio list's
        ' checked value.
        Assert.Equal("10", admin.Field("DropDownListAllowCredits"))
        Assert.Equal("transceiver", admin.Field("RadioButtonListConnectionMode"))
        Assert.Contains("PanelAdmin", admin.Page)

        ' An empty country clears the field; an unticked active box is left out of the post, as a
        ' browser would leave it out.
        admin.Post("", "TextBoxUserName", "Grace Ann Kim", "DropDownListAllowCredits", "-1", "RadioButtonListConnectionMode", "receiver",
                   "TextBoxInboxRedirectKeyword", "GRACE", "DropDownListCountry", "", "Button_Register", "Save")
        Assert.Contains("accounts saved", admin.Page)
        admin.Get("profile.aspx?profile_key=web;grace@netshell")
        Assert.Equal("Grace Ann Kim", admin.Field("TextBoxUserName"))
        Assert.Equal("-1", admin.Field("DropDownListAllowCredits"))
        Assert.Equal("receiver", admin.Field("RadioButtonListConnectionMode"))
        Assert.Equal("GRACE", admin.Field("TextBoxInboxRedirectKeyword"))
        Assert.Equal("", admin.Field("DropDownListCountry"))
        ' Field returns Nothing when no checked input of that name exists, which is how an
        ' unticked box reads.
        Assert.Null(admin.Field("CheckBoxIsProfileActive"))
    End Sub

    <Fact>
    Public Sub Profile_manager_lists_every_account_by_status_and_page()
        Dim admin As Browser = Browser.Admin()
        admin.Get("profile_manager.aspx")
        ' The "<" right after "till now." matches a row that ends there, while the next line
        ' matches a row that adds how many credits are left.
        Assert.Contains("user use 0 credits till now.<", admin.Page)
        Assert.Contains("user use 3 credits till now, and 7  credits are left in account.", admin.Page)
        Dim first_page As String = admin.Page
        ' An empty text matches every row, so Target finds the first row with a postback link
        ' labelled "2", the pager's link to page two.
        admin.Post(admin.Target("", "2"))
        Assert.Contains("grace@netshell", admin.Page)
        Assert.DoesNotContain("grace@netshell", first_page)

        ' The post names the status list as the event target, as that list's own postback would.
        admin.Post("DropDownList_Profile_Status", "DropDownList_Profile_Status", "not active profiles")
        Assert.Contains("bob@netshell", admin.Page)
        ' The ">" before ACTIVE keeps this from matching ">NOT ACTIVE<", so only active rows would
        ' fail it.
        Assert.DoesNotContain(">ACTIVE<", admin.Page)
        admin.Post("DropDownList_Profile_Status", "DropDownList_Profile_Status", "active profiles")
        Assert.DoesNotContain("bob@netshell", admin.Page)
        Assert.DoesNotContain(">NOT ACTIVE<", admin.Page)
    End Sub

    <Fact>
    Public Sub Profile_manager_edit_opens_the_row_in_the_profile_page()
        Dim admin As Browser = Browser.Admin()
        admin.Get("profile_manager.aspx")
        admin.Post(admin.Target("bob@netshell", "edit"))
        ' Url is the address after redirects; it is unescaped because the ";" in the key may
        ' arrive encoded.
        Assert.Contains("profile.aspx?profile_key=web;bob@netshell", Uri.UnescapeDataString(admin.Url))
        Assert.Equal("Bob Stone", admin.Field("TextBoxUserName"))
    End Sub

    <Fact>
    Public Sub Profile_manager_resets_and_removes_within_the_filter_and_spares_the_administrator()
        Dim admin As Browser = Browser.Admin()
        admin.Get("profile_manager.aspx")
        admin.Post("DropDownList_Profile_Status", "DropDownList_Profile_Status", "active profiles")
        admin.Post(admin.Target("frank@netshell", "reset"))
        ' A reset sets the used count to 0 and reports Frank's whole allowance of 50 as left; Bob
        ' is still hidden because the active filter persists across the postback.
        Assert.Contains("user use 0 credits till now, and 50  credits are left in account.", admin.Page)
        Assert.DoesNotContain("bob@netshell", admin.Page)

        admin.Post(admin.Target("carol@netshell", "remove"))
        Assert.DoesNotContain("carol@netshell", admin.Page)
        Assert.DoesNotContain("bob@netshell", admin.Page)
        ' Removing the administrator's own account leaves its row in place.
        admin.Post(admin.Target("system@netshell", "remove"))
        Assert.Contains("system@netshell", admin.Page)

        ' A fresh GET shows that the removal of Carol, and the sparing of the administrator, were
        ' both saved.
        admin.Get("profile_manager.aspx")
        Assert.DoesNotContain("carol@netshell", admin.Page)
        Assert.Contains("system@netshell", admin.Page)
    End Sub

    <Fact>
    Public Sub Profile_manager_signs_out_anybody_else_whose_postback_changes_nothing()
        Dim admin As Browser = Browser.Admin()
        admin.Get("profile_manager.aspx")
        Dim user As New Browser()
        user.SignIn("alice@netshell", "alice-pass")
        ' Alice takes the administrator's page as her own, so Post scrapes that form, while the
        ' form action resolves against Alice's own Url in the same site root.
        user.Page = admin.Page
        user.Post(admin.Target("bob@netshell", "remove"))
        Assert.Contains("login.aspx?message=Please", user.Url)
        Assert.Contains("Please login as netshell administrator", user.Page)
        user.Get("default.aspx")
        ' Alice's session has ended: the home page greets a guest again.
        Assert.Contains("Welcome, Guest", user.Page)
        admin.Get("profile_manager.aspx")
        Assert.Contains("bob@netshell", admin.Page)
    End Sub
End Class
