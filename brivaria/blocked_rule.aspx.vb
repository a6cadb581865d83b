' Edits the blocked rules kept in the configuration dataset that module_global.service returns
' from get_config. On first load the page fills DropDownListKey with a placeholder item followed
' by each tblBlockedRule id. For administrators it then selects the item named by the key query
' value and copies that rule into the form through load_rec. Changing the selection reloads the
' form, and Button_Register_Click updates the selected row or appends a new one, then sends the
' whole dataset back as XML through set_config. Each handler fetches a fresh dataset, so no
' dataset is held between requests.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.Security
Imports NavWebControl


Public Class blocked_rule
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error jumps to error_handler, which sends the browser to error.aspx with the
        ' error text and the current address.
        On Error GoTo error_handler

        If User.Identity.IsAuthenticated = False Then
            Response.Redirect("login.aspx?ReturnUrl=profile.aspx")
        End If

        ' The list is filled only on the first request, so on postbacks the page relies on the
        ' control keeping its items.
        If IsPostBack = False Then
            Dim dataset As service.netshell.netshell_ds = module_global.service.get_config(netshell_user, netshell_password)

            If IsNothing(dataset) = False Then
                ' The placeholder is added first, so it is item 0 and the default selection
                ' whenever no other item is marked.
                DropDownListKey.Items.Add("[new blocked rule]")
                If dataset.tblBlockedRule.Rows.Count > 0 Then

                    For i As Long = 0 To dataset.tblBlockedRule.Rows.Count - 1

                        Dim row As service.netshell.netshell_ds.tblBlockedRuleRow = CType(dataset.tblBlockedRule.Rows(CInt(i)), service.netshell.netshell_ds.tblBlockedRuleRow)

                        If IsNothing(row) = False Then
                            DropDownListKey.Items.Add(row.id)
                        End If
                    Next
                End If
            End If
        End If

        ' Only administrators get the navigation bars and a loaded rule; anyone else is signed out
        ' and sent to log in.
        If isAdministrator() = True Then

            Dim my_nav As NavBar

            ' Two bars are built: the first goes into Panel_Top with the general links, and the
            ' second goes into Panelbot with the management links.
            Panelbot.Visible = True ''''''''''''''''''''''  set footer to visible
            ''''''''''''''''''''' footer
            my_nav = New NavBar

            my_nav.Font.Size = FontUnit.XXSmall
            my_nav.add_nav_item("Home", "default.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            my_nav.add_nav_item("Send Message", "message.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            my_nav.add_nav_item("Get Report", "report.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            my_nav.add_nav_item("Help [User Guide]", "UG001.pdf", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")

            Panel_Top.Controls.Add(my_nav)
            my_nav = New NavBar

            my_nav.Font.Size = FontUnit.XXSmall
            my_nav.add_nav_item("Profile Manager", "profile_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            my_nav.add_nav_item("New Blocked Rule", "blocked_rule.aspx?key=new", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            my_nav.add_nav_item("Service Manager", "service_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            my_nav.add_nav_item("Blocked Rule Manager", "blocked_rule_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")

            Panelbot.Controls.Add(my_nav)

            ' Initial selection and loading happen only on first load; later changes go through
            ' DropDownListKey_SelectedIndexChanged.
            If IsPostBack = False Then

                If IsNothing(Request.QueryString("key")) = False Then
                    Dim key As String = Request.QueryString("key")

                    ' The value "new" is what the New Blocked Rule link passes, and it selects the
                    ' placeholder, as does a key that names no listed rule.
                    If key.Equals("new") = True Then
                        DropDownListKey.Items.FindByText("[new blocked rule]").Selected = True
                    ElseIf IsNothing(DropDownListKey.Items.FindByText(key)) = False Then
                        DropDownListKey.Items.FindByText(key).Selected = True
                    End If
                Else
                    ' With no key the placeholder is chosen, so the form opens ready for a new
                    ' rule.
                    DropDownListKey.Items.FindByText("[new blocked rule]").Selected = True
                End If

                ' Items were added by text only, so SelectedValue is the rule id or the
                ' placeholder text.
                load_rec(DropDownListKey.SelectedValue)
            End If

        Else
            FormsAuthentication.SignOut()
            Response.Redirect("login.aspx?message=Please login as netshell administrator&ReturnUrl=profile_manager.aspx")
        End If

        Exit Sub
error_handler:
        ' Response.Redirect ends the response by raising ThreadAbortException, which On Error also
        ' catches; ending the response here keeps that redirect instead of turning it into an
        ' error page.
        If TypeOf Err.GetException() Is System.Threading.ThreadAbortException Then Response.End()
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString))
    End Sub

    ''' <summary>
    ''' Runs on the postback after the user picks another item and replaces the form contents with
    ''' that rule.
    ''' </summary>
    Private Sub DropDownListKey_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDownListKey.SelectedIndexChanged
        load_rec(DropDownListKey.SelectedValue)
    End Sub

    ''' <summary>
    ''' Fetches the configuration again and copies the rule with the given id into the form. For the
    ''' placeholder or an unknown id it blanks the mask and note but leaves the active choice as it
    ''' was; if the dataset is Nothing, the fields stay untouched.
    ''' </summary>
    Sub load_rec(ByVal key As String)

        Label_message.Text = ""

        Dim dataset As service.netshell.netshell_ds = module_global.service.get_config(netshell_user, netshell_password)

        If IsNothing(dataset) = False Then

            Dim row As service.netshell.netshell_ds.tblBlockedRuleRow = dataset.tblBlockedRule.FindByid(key)

            If IsNothing(row) = False Then
                TextBoxMsak.Text = row.mask
                TextBoxNotes.Text = row.note

                ' Clearing first leaves only one option marked. The Boolean is lowercased, so True
                ' becomes "true", the same text compared when saving.
                RadioButtonListIsActive.SelectedIndex = -1
                RadioButtonListIsActive.Items.FindByValue(row.is_rule_active.ToString.ToLower).Selected = True
            Else
                TextBoxMsak.Text = ""
                TextBoxNotes.Text = ""
            End If
        End If

    End Sub


    ''' <summary>
    ''' Saves the form: it updates the row whose id is selected, or, when no row has that id (as
    ''' with the placeholder), adds a row under a free id. Either way the full dataset is written
    ''' back.
    ''' </summary>
    Private Sub Button_Register_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Register.Click
        On Error GoTo error_handler

        Dim dataset As service.netshell.netshell_ds = module_global.service.get_config(netshell_user, netshell_password)

        If IsNothing(dataset) = False Then

            Dim row As service.netshell.netshell_ds.tblBlockedRuleRow = dataset.tblBlockedRule.FindByid(DropDownListKey.SelectedValue)

            If IsNothing(row) = False Then
                ''''''''''''''''' update record
                row.mask = TextBoxMsak.Text
                row.note = TextBoxNotes.Text

                ' Any choice other than "true", including no choice, stores the rule as inactive.
                If RadioButtonListIsActive.SelectedValue.Equals("true") = True Then
                    row.is_rule_active = True
                Else
                    row.is_rule_active = False
                End If

                ' Whatever text set_config returns is shown to the user as the result.
                Label_message.Text = "<center>" & module_global.service.set_config(netshell_user, netshell_password, dataset.GetXml) & "</center>"

            Else

                ' Candidate ids start at the item count, one more than the rule count because of
                ' the placeholder, and step up until no row has that id. Example: with rules 0, 1
                ' and 2 the list holds 4 items, so "4" is tried first.
                Dim count As Integer = DropDownListKey.Items.Count

                Dim x As Integer = 0

                While True
                    row = dataset.tblBlockedRule.FindByid((count + x).ToString)

                    If IsNothing(row) = True Then

                        '''''''''''' add new record
                        row = dataset.tblBlockedRule.NewtblBlockedRuleRow

                        row.id = count + x
                        row.mask = TextBoxMsak.Text
                        row.note = TextBoxNotes.Text

                        If RadioButtonListIsActive.SelectedValue.Equals("true") = True Then
                            row.is_rule_active = True
                        Else
                            row.is_rule_active = False
                        End If

                        dataset.tblBlockedRule.Rows.Add(row)
                        Exit While
                    End If
                    x = x + 1
                End While

                ' After Exit While, x still holds the offset that was used, so count + x is the
                ' new id. Selecting it makes a second click update this row instead of adding
                ' another.
                DropDownListKey.Items.Add((count + x).ToString)
                DropDownListKey.SelectedValue = (count + x).ToString
                Label_message.Text = "<center>" & module_global.service.set_config(netshell_user, netshell_password, dataset.GetXml) & "</center>"

            End If
        End If


        Exit Sub
error_handler:
        ' Errors from fetching or saving send the user to error.aspx with the URL-encoded message
        ' and page address.
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString))

    End Sub

End Class
