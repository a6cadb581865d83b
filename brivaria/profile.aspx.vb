' Code-behind for a profile page that lets a signed-in user view and edit an account record
' fetched through service.netshell, with administrators able to pick any login and edit extra
' fields. Page_Load fills the login drop-down once, builds the navigation bars on every request,
' picks the first login to show and calls load_rec to copy that account's row into the form
' controls. Changing the drop-down reloads the form through selected_login. The register button
' fetches the accounts again, writes the form back into the matching row and sends the whole
' dataset as XML through set_account. The accounts dataset is fetched anew on each use rather than
' kept between requests.
Imports System.ComponentModel
Imports System.Web.UI.WebControls
Imports service.netshell

Partial Class new_profile
Inherits System.Web.UI.Page
    ''' <summary>
    ''' Holds the dataset fetched by Button_Register_Click so that its XML can be sent back.
    ''' load_rec declares its own local of the same name, so it never touches this field.
    ''' </summary>
    Public _user_ds As service.netshell.user_ds
    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()

    End Sub
    ''' <summary>
    ''' Runs before Load and calls the empty InitializeComponent, so it adds no state of its own.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub
#Region " Web Form Designer Generated Code "

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        If Not User.Identity.IsAuthenticated Then
            ' Response.Redirect with one argument ends the response, so anonymous users never
            ' reach the code below.
            Response.Redirect("login.aspx?ReturnUrl=profile.aspx")
        End If

        ' The drop-down items survive postbacks in view state, so they are filled only on the
        ' first request.
        If Not IsPostBack Then
            Dim ads As service.netshell.user_ds
            ' The account list is loaded for every user, because even non-administrators need
            ' their own login present in the list to select it; they are given only that one.
            ads = service.get_account("default@netshell", "<service-password>")

            If Not IsNothing(ads) Then
                If ads.tblAccount.Rows.Count > 0 Then
                    Dim _tblAccount_Row As service.netshell.user_ds.tblAccountRow
                    Dim j As Long
                    For j = 0 To ads.tblAccount.Rows.Count - 1
                        _tblAccount_Row = ads.tblAccount.Rows(j)
                        ' Administrators get every login, and other users get only the row whose
                        ' LoginID equals their own identity name.
                        If Not IsNothing(_tblAccount_Row) AndAlso (isAdministrator() OrElse _tblAccount_Row.LoginID.Equals(User.Identity.Name)) Then
                            DropDownListlogin.Items.Add(_tblAccount_Row.LoginID)
                        End If
                    Next
                End If
            End If

        End If

        ' The nav bars are built outside the IsPostBack check because dynamically added controls
        ' are not kept in view state and must be recreated on every request.
        If isAdministrator() Then
            PanelAdmin.Visible = True
            Panelbot.Visible = True

            Dim _NavBar_1 As NavWebControl.NavBar
            _NavBar_1 = New NavWebControl.NavBar
            _NavBar_1.Font.Size = FontUnit.XXSmall
            _NavBar_1.add_nav_item("Home", "default.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            _NavBar_1.add_nav_item("Send Message", "message.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            _NavBar_1.add_nav_item("Get Report", "report.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            ' The administrator help link opens UG001.pdf, while the non-administrator branch
            ' links UG002.pdf.
            _NavBar_1.add_nav_item("Help [User Guide]", "UG001.pdf", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Panel_Top.Controls.Add(_NavBar_1)

            Dim _NavBar_2 As NavWebControl.NavBar
            _NavBar_2 = New NavWebControl.NavBar
            _NavBar_2.Font.Size = FontUnit.XXSmall
            _NavBar_2.add_nav_item("Profile Manager", "profile_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            _NavBar_2.add_nav_item("New Profile", "register.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            _NavBar_2.add_nav_item("Service Manager", "service_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            _NavBar_2.add_nav_item("Credit Rule Manager", "credit_rule_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Panelbot.Controls.Add(_NavBar_2)

            If Not IsPostBack Then
                If Not IsNothing(Request.QueryString("profile_key")) Then
                    Dim profile_key As String = Request.QueryString("profile_key")
                    ' The key must split on ";" into exactly two parts, and the second part is the
                    ' login to select. For "x;joe@netshell" that is "joe@netshell". Any other part
                    ' count, or a login that is not listed, leaves the default selection in place.
                    Dim Strings() As String = profile_key.Split(";")
                    If (Strings.Length = 2) AndAlso Not IsNothing(DropDownListlogin.Items.FindByText(Strings(UBound(Strings)))) Then
                        DropDownListlogin.Items.FindByText(Strings(UBound(Strings))).Selected = True
                    End If

                    ' The drop-down is enabled here when a profile_key is given, and again just
                    ' below for every first request by an administrator.
                    DropDownListlogin.Enabled = True
                Else
                    ' With no profile_key, the administrator starts on the system login.
                    DropDownListlogin.Items.FindByText("system@netshell").Selected = True
                End If
                Label_user_registration.Text = "User Profile"
                DropDownListlogin.Enabled = True
                ' load_rec runs only on the first request. Later selections go through
                ' DropDownListlogin_SelectedIndexChanged, and saving goes through
                ' Button_Register_Click.
                Call load_rec(DropDownListlogin.SelectedValue)
            End If

        Else
            PanelAdmin.Visible = False
            Panelbot.Visible = False

            Dim _NavBar_1 As NavWebControl.NavBar
            _NavBar_1 = New NavWebControl.NavBar
            _NavBar_1.Font.Size = FontUnit.XXSmall
            _NavBar_1.add_nav_item("Home", "default.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            _NavBar_1.add_nav_item("Send Message", "message.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            _NavBar_1.add_nav_item("Get Report", "report.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            ' Non-administrators get a single nav bar, and both admin panels are hidden above.
            _NavBar_1.add_nav_item("Help [User Guide]", "UG002.pdf", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Panel_Top.Controls.Add(_NavBar_1)

            If Not IsPostBack Then
                ' A non-administrator is preselected on their own login, which the loop in the
                ' IsPostBack block added to the list.
                DropDownListlogin.Items.FindByText(User.Identity.Name).Selected = True
                Label_user_registration.Text = "My Profile"
                ' Disabling the list keeps non-administrators from choosing another login in the
                ' browser. selected_login also ignores the posted value for them.
                DropDownListlogin.Enabled = False
                Call load_rec(DropDownListlogin.SelectedValue)
            End If
        End If
    End Sub

    Private Sub DropDownListlogin_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownListlogin.SelectedIndexChanged

        ' Reads the login through selected_login, so a non-administrator reloads only their own
        ' record whatever value was posted.
        Call load_rec(selected_login())
    End Sub

    ''' <summary>
    ''' Returns the drop-down value only when isAdministrator() is true, and the identity name
    ''' otherwise. Both loading and saving use this, so non-administrators can only read and write
    ''' their own row.
    ''' </summary>
    Private Function selected_login() As String
        If isAdministrator() Then
            Return DropDownListlogin.SelectedValue
        End If
        Return User.Identity.Name
    End Function

    Sub load_rec(ByVal key As String)
        ' Clearing the list selections first stops the previous record's choices from combining
        ' with the new one. Selecting a ListItem directly does not clear any other selection.
        DropDownListTitle.SelectedIndex = -1
        RadioButtonListConnectionMode.SelectedIndex = -1
        DropDownListAllowCredits.SelectedIndex = -1
        DropDownListCountry.SelectedIndex = -1
        Label_message.Text = ""
        Dim _user_ds As service.netshell.user_ds
        _user_ds = service.get_account("default@netshell", "<service-password>")
        If Not IsNothing(_user_ds) Then

            Dim _tblAccount_Row As service.netshell.user_ds.tblAccountRow
            ' If the key is not found, nothing else changes, and text boxes keep whatever they
            ' showed before.
            _tblAccount_Row = _user_ds.tblAccount.FindByLoginID(key)

            If Not IsNothing(_tblAccount_Row) Then
                ' Joins first and last name with a space and trims, so an empty last name shows
                ' only the first name. Button_Register_Click splits this text back into the two
                ' fields.
                TextBoxUserName.Text = (_tblAccount_Row.FirstName & " " & _tblAccount_Row.LastName).Trim
                Dim _ListItem As ListItem
                _ListItem = DropDownListTitle.Items.FindByValue(_tblAccount_Row.Title)
                If Not IsNothing(_ListItem) Then
                    _ListItem.Selected = True
                Else
                    ' A stored title missing from the list falls back to "Mr.".
                    DropDownListTitle.SelectedValue = "Mr."
                End If

                TextBoxCompany.Text = _tblAccount_Row.CompanyName
                TextBoxAddress.Text = _tblAccount_Row.Address
                TextBoxCity.Text = _tblAccount_Row.City
                TextBoxState.Text = _tblAccount_Row.State
                ' A country not in the list leaves the cleared selection from above in place.
                _ListItem = DropDownListCountry.Items.FindByValue(_tblAccount_Row.Country)
                If Not IsNothing(_ListItem) Then
                    _ListItem.Selected = True
                End If
                TextBoxPostalCode.Text = _tblAccount_Row.PostalCode
                TextBoxWorkPhoneNumber.Text = _tblAccount_Row.WorkPhone
                TextboxWorkPhoneExt.Text = _tblAccount_Row.WorkExtension
                TextBoxHomePhoneNumber.Text = _tblAccount_Row.HomePhone
                TextBoxFaxNumber.Text = _tblAccount_Row.FaxNumber
                TextBoxMobileNumber.Text = _tblAccount_Row.MobilePhone

                ' The active flag, connection mode, credits, keyword and notes are loaded only for
                ' administrators, matching the fields that Button_Register_Click saves for them.
                If isAdministrator() Then
                    If _tblAccount_Row.IsAccountActive Then
                        CheckBoxIsProfileActive.Checked = True
                    Else
                        CheckBoxIsProfileActive.Checked = False
                    End If

                    RadioButtonListConnectionMode.Items.FindByValue(_tblAccount_Row.ConnectionMode).Selected = True

                    DropDownListAllowCredits.Items.FindByValue(_tblAccount_Row.Allow).Selected = True
                    TextBoxInboxRedirectKeyword.Text = _tblAccount_Row.Keyword
                    TextboxNotes.Text = _tblAccount_Row.Notes
                    ' The "system@netshell" account never shows the admin panel.
                    If key.Equals("system@netshell") Then
                        PanelAdmin.Visible = False
                    Else
                        PanelAdmin.Visible = True
                    End If
                End If

            End If
        End If

    End Sub

    Private Sub Button_Register_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Register.Click
        ' Fetches the current accounts so that the row is edited in a fresh copy before the whole
        ' set is sent back.
        _user_ds = service.get_account("default@netshell", "<service-password>")
        If Not IsNothing(_user_ds) Then
            Dim login_id As String = selected_login()
            Dim _tblAccount_Row As service.netshell.user_ds.tblAccountRow
            _tblAccount_Row = _user_ds.tblAccount.FindByLoginID(login_id)

            If Not IsNothing(_tblAccount_Row) Then

                Dim Strings() As String
                ' The last space-separated word becomes LastName and the rest, trimmed, becomes
                ' FirstName. For "Mary Ann Smith" the parts are Mary, Ann and Smith. Smith is 5
                ' characters, so the substring takes the first 14 - 5 = 9 characters, "Mary Ann ",
                ' which trims to "Mary Ann".
                Strings = (TextBoxUserName.Text.Trim).Split(" ")
                If (Strings.Length > 1) Then
                    _tblAccount_Row.FirstName = TextBoxUserName.Text.Trim.Substring(0, TextBoxUserName.Text.Trim.Length - Strings(UBound(Strings)).Length).Trim()
                    _tblAccount_Row.LastName = Strings(UBound(Strings))
                Else
                    ' With a single word, for example "Cher", the untrimmed box text becomes
                    ' FirstName and LastName is emptied.
                    _tblAccount_Row.FirstName = TextBoxUserName.Text

                    _tblAccount_Row.LastName = ""
                End If

                _tblAccount_Row.Title = DropDownListTitle.SelectedValue

                _tblAccount_Row.Address = TextBoxAddress.Text
                _tblAccount_Row.City = TextBoxCity.Text
                _tblAccount_Row.State = TextBoxState.Text

                ' Only list positions 2 and up store a country. Positions 0 and 1, or no selection
                ' (-1), store an empty string.
                If DropDownListCountry.SelectedIndex > 1 Then
                    _tblAccount_Row.Country = DropDownListCountry.SelectedValue
                Else
                    _tblAccount_Row.Country = ""
                End If

                _tblAccount_Row.PostalCode = TextBoxPostalCode.Text
                _tblAccount_Row.FaxNumber = TextBoxFaxNumber.Text

                _tblAccount_Row.HomePhone = TextBoxHomePhoneNumber.Text
                _tblAccount_Row.MobilePhone = TextBoxMobileNumber.Text
                _tblAccount_Row.WorkPhone = TextBoxWorkPhoneNumber.Text
                _tblAccount_Row.WorkExtension = TextboxWorkPhoneExt.Text
                _tblAccount_Row.CompanyName = TextBoxCompany.Text


                ' Non-administrators cannot change these fields, so the row keeps the values just
                ' fetched from the service.
                If isAdministrator() Then
                    _tblAccount_Row.ConnectionMode = RadioButtonListConnectionMode.SelectedValue
                    _tblAccount_Row.Notes = TextboxNotes.Text
                    _tblAccount_Row.Keyword = TextBoxInboxRedirectKeyword.Text
                    _tblAccount_Row.Allow = DropDownListAllowCredits.SelectedValue
                    If CheckBoxIsProfileActive.Checked Then
                        _tblAccount_Row.IsAccountActive = True
                    Else
                        _tblAccount_Row.IsAccountActive = False
                    End If
                    ' Repeats the rule from load_rec that the system login keeps the admin panel
                    ' hidden, since the panel's visibility is set again after a save.
                    If DropDownListlogin.SelectedValue.Equals("system@netshell") Then
                        PanelAdmin.Visible = False
                    Else
                        PanelAdmin.Visible = True
                    End If

                End If

                ' The whole dataset's XML is sent, not just the edited row. Whatever string
                ' set_account returns is shown centered as the status message.
                Label_message.Text = "<center>" & service.set_account("default@netshell", "<service-password>", _user_ds.GetXml()) & "</center>"
            Else
                ' Shown when the selected login has no row in the freshly fetched accounts.
                Label_message.Text = "user '" & login_id & "' not exites"
            End If

        End If

    End Sub
End Class
