' Lets an administrator view, add and edit the credit rules held in the configuration dataset that
' module_global.service returns from get_config. On the first request, Page_Load fills the
' dropdown with a placeholder followed by each rule id. It then builds the navigation bars,
' chooses the starting selection and fills the form through load_rec. Changing the selection
' reloads the form through load_rec. Button_Register_Click fetches a fresh copy of the
' configuration, either updates the selected row or appends a new one, and sends the whole dataset
' back through set_config. Users who fail isAdministrator are signed out and sent to the login
' page.
Imports System.Web.Security
Imports System.Web.UI.WebControls
Imports service.netshell

Partial Class credit_rule
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    'NOTE: The following procedure is required by the Web Form Designer
    'It can be modified using the Web Form Designer.  
    'Do not modify it using the code editor.
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any error jumps to err_handler, which sends the user to error.aspx with the error text
        ' and the current URL.
        On Error GoTo err_handler
        If User.Identity.IsAuthenticated = False Then
            ' Response.Redirect ends the request by raising a ThreadAbortException, so the code
            ' below does not run for anonymous users; err_handler lets that exception end the
            ' response rather than report it.
            Response.Redirect("login.aspx?ReturnUrl=profile.aspx")
        End If
        Dim dsConfig As netshell_ds
        Dim i As Long, r As netshell_ds.tblCreditRuleRow
        ' The list is built only once; on postbacks its items come back from view state. The
        ' placeholder is added first, so it stays at index 0 ahead of every rule id.
        If Not Me.IsPostBack Then
            dsConfig = module_global.service.get_config(netshell_user, netshell_password)
            If Not IsNothing(dsConfig) Then
                DropDownListKey.Items.Add("[new credit rule]")
                If dsConfig.tblCreditRule.Rows.Count > 0 Then
                    For i = 0 To dsConfig.tblCreditRule.Rows.Count - 1
                        r = dsConfig.tblCreditRule.Rows(i)
                        If Not IsNothing(r) Then DropDownListKey.Items.Add(r.id)
                    Next
                End If
            End If

        End If

        If isAdministrator() Then
            Dim nav As NavWebControl.NavBar, navbot As NavWebControl.NavBar, key As String
            Panelbot.Visible = True

            nav = New NavWebControl.NavBar
            nav.Font.Size = FontUnit.XXSmall
            nav.add_nav_item("Home", "default.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            nav.add_nav_item("Send Message", "message.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            nav.add_nav_item("Get Report", "report.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            nav.add_nav_item("Help [User Guide]", "UG001.pdf", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Panel_Top.Controls.Add(nav)

            navbot = New NavWebControl.NavBar
            navbot.Font.Size = FontUnit.XXSmall
            navbot.add_nav_item("Profile Manager", "profile_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            navbot.add_nav_item("New Credit Rule", "credit_rule.aspx?key=new", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            navbot.add_nav_item("Service Manager", "service_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            navbot.add_nav_item("Credit Rule Manager", "credit_rule_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Panelbot.Controls.Add(navbot)
            ' The query string decides the first selection. A missing key or "new" picks the
            ' placeholder; any other value picks its listed id, or leaves the placeholder when
            ' no id matches.
            If Not IsPostBack Then
                If Not IsNothing(Request.QueryString("key")) Then
                    key = Request.QueryString("key")
                    If key.Equals("new") Then
                        DropDownListKey.Items.FindByText("[new credit rule]").Selected = True
                    ElseIf Not IsNothing(DropDownListKey.Items.FindByText(key)) Then
                        DropDownListKey.Items.FindByText(key).Selected = True
                    End If
                Else
                    DropDownListKey.Items.FindByText("[new credit rule]").Selected = True
                End If
                ' For the placeholder no row is found, so load_rec clears the text fields.
                Call load_rec(DropDownListKey.SelectedValue)
            End If
        Else
            FormsAuthentication.SignOut()
            Response.Redirect("login.aspx?message=Please login as netshell administrator&ReturnUrl=profile_manager.aspx")
        End If

        Exit Sub
err_handler:
        ' A redirect's ThreadAbortException lands here too; ending the response keeps that
        ' redirect from being replaced by the error page.
        If TypeOf Err.GetException() Is System.Threading.ThreadAbortException Then Response.End()
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString))
    End Sub

    Private Sub DropDownListKey_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownListKey.SelectedIndexChanged
        Call load_rec(DropDownListKey.SelectedValue)
    End Sub

    ''' <summary>
    ''' Fetches a new copy of the configuration on every call and looks up the row by id. When
    ''' get_config returns Nothing, only the message label is cleared. When no row matches, the
    ''' three text boxes are emptied, but the active radio choice is left as it was.
    ''' </summary>
    Sub load_rec(key As String)
        Dim d As netshell_ds, r As netshell_ds.tblCreditRuleRow
        Label_message.Text = ""
        d = module_global.service.get_config(netshell_user, netshell_password)
        If Not IsNothing(d) Then
            r = d.tblCreditRule.FindByid(key)
            If Not IsNothing(r) Then
                TextBoxCredit.Text = r.credit
                TextBoxMsak.Text = r.mask
                TextBoxNotes.Text = r.note
                ' Clearing the old selection first makes the item marked next the one the list
                ' reports as selected.
                RadioButtonListIsActive.SelectedIndex = -1
                ' The boolean is turned into "true" or "false", which must match the values of the
                ' radio items.
                RadioButtonListIsActive.Items.FindByValue(r.is_rule_active.ToString.ToLower).Selected = True
            Else
                TextBoxCredit.Text = ""
                TextBoxMsak.Text = ""
                TextBoxNotes.Text = ""
            End If
        End If
    End Sub

    Private Sub Button_Register_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Register.Click
        On Error GoTo err_handler
        Dim d As netshell_ds, r As netshell_ds.tblCreditRuleRow
        d = module_global.service.get_config(netshell_user, netshell_password)
        If Not IsNothing(d) Then
            ' The placeholder matches no row, so choosing it leads to the new-record branch.
            r = d.tblCreditRule.FindByid(DropDownListKey.SelectedValue)
            If Not IsNothing(r) Then ' update_record
                r.mask = TextBoxMsak.Text
                r.credit = TextBoxCredit.Text
                r.note = TextBoxNotes.Text
                ' Any other choice, including no choice at all (an empty SelectedValue), is stored
                ' as False.
                If RadioButtonListIsActive.SelectedValue.Equals("true") Then
                    r.is_rule_active = True
                Else
                    r.is_rule_active = False
                End If
                ' The whole dataset is sent back as XML, and the service's reply text is shown as
                ' the message.
                Label_message.Text = "<center>" & module_global.service.set_config(netshell_user, netshell_password, d.GetXml) & "</center>"
            Else ' new record
                Dim c As Integer, c_original As Integer
                ' The search for an id starts at the item count, which is the number of rules plus
                ' the placeholder. For ids "1","2","3" the count is 4 and "4" is free, giving 4.
                ' For ids "3","4" the count is 3, so "3" and "4" are skipped and 5 is chosen.
                c_original = DropDownListKey.Items.Count
                c = 0
                While Not IsNothing(d.tblCreditRule.FindByid((c_original + c).ToString))
                    c = c + 1
                End While

                r = d.tblCreditRule.NewtblCreditRuleRow
                r.id = c_original + c
                r.mask = TextBoxMsak.Text
                r.credit = TextBoxCredit.Text
                r.note = TextBoxNotes.Text
                If RadioButtonListIsActive.SelectedValue.Equals("true") Then
                    r.is_rule_active = True
                Else
                    r.is_rule_active = False
                End If
                d.tblCreditRule.Rows.Add(r)

                ' Adding and selecting the new id means that pressing the button again updates
                ' this row instead of adding another.
                DropDownListKey.Items.Add((c_original + c).ToString)
                DropDownListKey.SelectedValue = (c_original + c).ToString
                Label_message.Text = "<center>" & module_global.service.set_config(netshell_user, netshell_password, d.GetXml) & "</center>"
            End If
        End If

        Exit Sub
err_handler:
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString))
    End Sub
End Class
