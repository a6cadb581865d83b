Imports Xunit

''' <summary>
''' Shares the running Site, so the saved settings below stay for later tests.
''' </summary>
<Collection("site")>
Public Class SettingsTests

    <Fact>
    Public Sub Service_manager_shows_and_saves_the_default_settings()
        Dim admin As Browser = Browser.Admin()
        admin.Get("service_manager.aspx")
        Assert.Equal("127.0.0.1", admin.Field("TextBoxSMTP"))
        Assert.Equal("160", admin.Field("TextBoxMaxMsgLt"))
        Assert.Equal("10", admin.Field("TextBoxDefaultcredit"))
        Assert.Contains("href=""credit_rule_manager.aspx""", admin.Page)
        Assert.Contains("href=""blocked_rule_manager.aspx""", admin.Page)
        Assert.Contains("href=""default.aspx""", admin.Page)
        ' The page links to the other admin pages but not to itself.
        Assert.DoesNotContain("href=""service_manager.aspx""", admin.Page)

        ' Button1 is the settings page's Save button.
        admin.Post("", "TextBoxMaxMsgLt", "300", "TextBoxDefaultcredit", "25", "Button1", "Save")
        Assert.Contains("<center>settings saved</center>", admin.Page)
        admin.Get("service_manager.aspx")
        Assert.Equal("300", admin.Field("TextBoxMaxMsgLt"))
        Assert.Equal("25", admin.Field("TextBoxDefaultcredit"))
    End Sub

    <Fact>
    Public Sub Admin_pages_sign_out_anybody_else_whose_postback_changes_nothing()
        Dim admin As Browser = Browser.Admin()
        admin.Get("service_manager.aspx")
        Dim credit As String = admin.Field("TextBoxDefaultcredit")
        Dim user As New Browser()
        user.SignIn("alice@netshell", "alice-pass")
        user.Page = admin.Page
        ' Alice posts the administrator's form from her own session; the page refuses her.
        user.Post("", "TextBoxDefaultcredit", "99", "Button1", "Save")
        Assert.Contains("Please login as netshell administrator", user.Page)
        admin.Get("service_manager.aspx")
        ' The default credit still reads the value seen before, so Alice's 99 was not saved.
        Assert.Equal(credit, admin.Field("TextBoxDefaultcredit"))

        For Each page As String In {"credit_rule.aspx", "credit_rule_manager.aspx", "blocked_rule.aspx", "blocked_rule_manager.aspx"}
            ' Alice signs in again on each pass, because each rejection ends her session, as the
            ' guest greeting below shows.
            user.SignIn("alice@netshell", "alice-pass")
            user.Get(page)
            Assert.Contains("login.aspx?message=Please", user.Url)
        Next
        user.Get("default.aspx")
        Assert.Contains("Welcome, Guest", user.Page)
        For Each page As String In {"credit_rule.aspx", "blocked_rule.aspx"}
            user.Get(page)
            ' A guest opening either rule page ends at login with ReturnUrl=profile.aspx, not with
            ' the page that was asked for.
            Assert.EndsWith("/login.aspx?ReturnUrl=profile.aspx", user.Url)
        Next
    End Sub
End Class
