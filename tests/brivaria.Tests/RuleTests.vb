Imports Xunit

''' <summary>
''' Shares the running Site, so rules added or changed here stay for the later rule tests.
''' </summary>
<Collection("site")>
Public Class RuleTests

    <Fact>
    Public Sub Credit_rule_opens_the_key_asked_for_and_loads_the_one_picked()
        Dim admin As Browser = Browser.Admin()
        ' The key in the query string picks which rule the page opens.
        admin.Get("credit_rule.aspx?key=2")
        Assert.Equal("+1*", admin.Field("TextBoxMsak"))
        Assert.Equal("1", admin.Field("TextBoxCredit"))
        Assert.Equal("true", admin.Field("RadioButtonListIsActive"))
        ' Picking a key in the list posts back and loads that rule, even though the query string
        ' still says key=2.
        admin.Post("DropDownListKey", "DropDownListKey", "3")
        Assert.Equal("+49*", admin.Field("TextBoxMsak"))
        Assert.Equal("false", admin.Field("RadioButtonListIsActive"))
        ' The save goes to rule 3, the rule loaded from the list, as the GET of key=3 below
        ' confirms.
        admin.Post("", "TextBoxCredit", "4", "RadioButtonListIsActive", "true", "Button_Register", "Save")
        ' key=new selects the placeholder entry and leaves every field empty.
        admin.Get("credit_rule.aspx?key=new")
        Assert.Equal("[new credit rule]", admin.Field("DropDownListKey"))
        Assert.Equal("", admin.Field("TextBoxMsak"))
        admin.Get("credit_rule.aspx?key=3")
        Assert.Equal("4", admin.Field("TextBoxCredit"))
        Assert.Equal("true", admin.Field("RadioButtonListIsActive"))
    End Sub

    <Fact>
    Public Sub Credit_rule_adds_a_rule_under_the_next_free_id_and_then_updates_it()
        Dim admin As Browser = Browser.Admin()
        admin.Get("credit_rule.aspx")
        admin.Post("", "TextBoxMsak", "+33*", "TextBoxCredit", "2", "TextBoxNotes", "France", "RadioButtonListIsActive", "true", "Button_Register", "Save")
        Assert.Contains("<center>settings saved</center>", admin.Page)
        ' The new rule gets id 8, the next one after the seven seeded rules, which is the count
        ' FirstRuleTests removes.
        Assert.Equal("8", admin.Field("DropDownListKey"))
        admin.Post("", "TextBoxNotes", "France mainland", "Button_Register", "Save")
        ' A second Save on the same page updates rule 8; no key 9 appears in the list.
        Assert.DoesNotContain(">9<", admin.Page)
        admin.Get("credit_rule.aspx?key=8")
        Assert.Equal("France mainland", admin.Field("TextBoxNotes"))
    End Sub

    <Fact>
    Public Sub Credit_rule_manager_filters_pages_edits_and_removes()
        Dim admin As Browser = Browser.Admin()
        admin.Get("credit_rule_manager.aspx")
        admin.Post(admin.Target("", "2"))
        Assert.Contains("Japan", admin.Page)
        ' The rule managers reuse the name DropDownList_Profile_Status for their active filter.
        admin.Post("DropDownList_Profile_Status", "DropDownList_Profile_Status", "not active rules")
        Assert.Contains("premium numbers", admin.Page)
        Assert.DoesNotContain(">True<", admin.Page)
        ' Removing a rule keeps the filter: no active row appears afterwards.
        admin.Post(admin.Target("premium numbers", "remove"))
        Assert.DoesNotContain("premium numbers", admin.Page)
        Assert.DoesNotContain(">True<", admin.Page)
        admin.Post("DropDownList_Profile_Status", "DropDownList_Profile_Status", "active rules")
        Assert.Contains("United Kingdom", admin.Page)
        Assert.DoesNotContain(">False<", admin.Page)
        admin.Post(admin.Target("United Kingdom", "edit"))
        ' The edit link redirects to the rule page with that rule's id as the key.
        Assert.EndsWith("/credit_rule.aspx?key=1", admin.Url)
        Assert.Equal("+44*", admin.Field("TextBoxMsak"))
    End Sub

    <Fact>
    Public Sub Blocked_rule_opens_adds_under_the_next_free_id_and_updates()
        Dim admin As Browser = Browser.Admin()
        admin.Get("blocked_rule.aspx?key=2")
        Assert.Equal("+881*", admin.Field("TextBoxMsak"))
        admin.Post("DropDownListKey", "DropDownListKey", "3")
        Assert.Equal("old pager range", admin.Field("TextBoxNotes"))
        Assert.Equal("false", admin.Field("RadioButtonListIsActive"))

        admin.Get("blocked_rule.aspx?key=new")
        ' No active choice is posted, because Post sends a radio button only when the page shows
        ' it checked.
        admin.Post("", "TextBoxMsak", "+7*", "TextBoxNotes", "test range", "Button_Register", "Save")
        Assert.Equal("8", admin.Field("DropDownListKey"))
        admin.Post("", "TextBoxNotes", "test range, checked", "RadioButtonListIsActive", "true", "Button_Register", "Save")
        admin.Get("blocked_rule.aspx?key=8")
        Assert.Equal("test range, checked", admin.Field("TextBoxNotes"))
        Assert.Equal("true", admin.Field("RadioButtonListIsActive"))
        ' After the update, the list still ends at 8, so updating added no second rule.
        Assert.DoesNotContain(">9<", admin.Page)
    End Sub

    <Fact>
    Public Sub Blocked_rule_manager_filters_pages_edits_and_removes()
        Dim admin As Browser = Browser.Admin()
        admin.Get("blocked_rule_manager.aspx")
        admin.Post(admin.Target("", "2"))
        Assert.Contains("premium services", admin.Page)
        admin.Post("DropDownList_Profile_Status", "DropDownList_Profile_Status", "not active rules")
        Assert.Contains("pay lines", admin.Page)
        Assert.DoesNotContain(">True<", admin.Page)
        admin.Post(admin.Target("pay lines", "remove"))
        Assert.DoesNotContain("pay lines", admin.Page)
        Assert.DoesNotContain(">True<", admin.Page)
        ' The edit link works under the not-active filter too, opening rule 3.
        admin.Post(admin.Target("old pager range", "edit"))
        Assert.EndsWith("/blocked_rule.aspx?key=3", admin.Url)
        admin.Get("blocked_rule_manager.aspx")
        Assert.DoesNotContain("pay lines", admin.Page)
    End Sub
End Class

''' <summary>
''' Runs against its own server on port 8183, because removing every rule would break what the
''' shared site's tests expect.
''' </summary>
<Collection("own site")>
Public Class FirstRuleTests

    <Fact>
    Public Sub Rule_pages_add_the_first_rule_once_every_rule_is_removed()
        Dim admin As Browser = Browser.Admin(OwnSite.Port)
        For Each kind As String In {"credit", "blocked"}
            admin.Get(kind & "_rule_manager.aspx")
            ' Each time, Target picks the remove link in the first row that has one, so seven
            ' posts empty a list of the seven seeded rules.
            For i As Integer = 1 To 7
                admin.Post(admin.Target("", "remove"))
            Next
            Assert.DoesNotContain(">remove<", admin.Page)
            admin.Get(kind & "_rule.aspx")
            ' With no rules left, the page opens on the placeholder for a new rule.
            Assert.Equal("[new " & kind & " rule]", admin.Field("DropDownListKey"))
            ' Both kinds get the same fields; a field name the page lacks is simply posted along
            ' with the rest.
            admin.Post("", "TextBoxMsak", "+7*", "TextBoxCredit", "2", "RadioButtonListIsActive", "true", "Button_Register", "Save")
            Assert.Contains("<center>settings saved</center>", admin.Page)
            ' The first rule added to an empty list gets id 1.
            Assert.Equal("1", admin.Field("DropDownListKey"))
        Next
    End Sub
End Class
