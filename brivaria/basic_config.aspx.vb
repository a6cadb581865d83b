' Shows and saves the server's default settings for administrators. On every request Page_Load
' either builds two navigation bars into the page panels or signs a non-administrator out and
' sends them to the login page. On the first load only, it reads the default configuration from
' the remote service and fills the text boxes, taking the SMTP host from the application's mail
' settings. Button1_Click fetches that configuration again, overwrites three columns from the text
' boxes and sends the whole dataset back as XML. Both handlers send errors to error.aspx.
Imports System.Web.Security
Imports System.Web.UI.WebControls

Partial Public Class server_manager
	Inherits System.Web.UI.Page

    Private Sub Page_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init
        ' CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error jumps to ErrorHandler below, including the ThreadAbortException thrown
        ' by Response.Redirect.
        On Error GoTo ErrorHandler

        If isAdministrator() Then

            ' Items show in the order they are added, and all of them share one size, colour set,
            ' font and hover sound, with only the caption and target changing.
            Dim navbar As New NavWebControl.NavBar()
            navbar.Font.Size = FontUnit.XXSmall

            navbar.add_nav_item("Profile Manager", "profile_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            navbar.add_nav_item("Credit Rule Manager", "credit_rule_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            navbar.add_nav_item("Blocked Rule Manager", "blocked_rule_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            navbar.add_nav_item("Support", "mailto:support@vendor.example", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")

            Panel_Top.Controls.Add(navbar)

            ' A second bar is built for Panel1, and the first bar stays in Panel_Top's control
            ' collection.
            navbar = New NavWebControl.NavBar()
            navbar.Font.Size = FontUnit.XXSmall

            navbar.add_nav_item("Home", "default.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            navbar.add_nav_item("Send Message", "message.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            navbar.add_nav_item("Gets Reports", "report.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            navbar.add_nav_item("Help [User Guide]", "UG001.pdf", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")

            Panel1.Controls.Add(navbar)
        Else
            FormsAuthentication.SignOut()
            ' Redirect ends the request by throwing ThreadAbortException, so control goes to
            ' ErrorHandler and does not reach the data load.
            Response.Redirect("login.aspx?message=Please login as netshell administrator&ReturnUrl=profile_manager.aspx")
        End If

        ' The boxes are filled only on the first request, so values the user typed survive the
        ' postback that runs Button1_Click.
        If Not IsPostBack Then
            Dim data As service.netshell.netshell_ds = module_global.service.get_config(netshell_user, netshell_password)

            ' Exactly one default row is expected, and with no dataset or any other row count the
            ' boxes stay empty.
            If Not IsNothing(data) AndAlso data.tblDefault.Rows.Count = 1 Then
                Dim row As service.netshell.netshell_ds.tblDefaultRow = data.tblDefault.Rows(0)
                If Not IsNothing(row) Then
                    ' The SMTP host is read from the application's web.config mailSettings
                    ' section, not from the service row.
                    Dim configFile As System.Configuration.Configuration = System.Web.Configuration.WebConfigurationManager.OpenWebConfiguration(System.Web.HttpContext.Current.Request.ApplicationPath)
                    Dim section As System.Net.Configuration.MailSettingsSectionGroup = configFile.GetSectionGroup("system.net/mailSettings")

                    TextBoxSMTP.Text = section.Smtp.Network.Host
                    TextBoxMaxMsgLt.Text = row.max_message_length
                    TextBoxDefaultcredit.Text = row.credit
                End If
            End If
        End If
        Exit Sub

ErrorHandler:
        ' The abort from a redirect is ended here, so the login redirect is not replaced by the
        ' error page.
        If TypeOf Err.GetException() Is System.Threading.ThreadAbortException Then Response.End()
        ' The description and current URL are URL-encoded so each passes as a single query
        ' parameter.
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString))

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error GoTo ErrorHandler

        ' get the default config
        Dim data As service.netshell.netshell_ds = module_global.service.get_config(netshell_user, netshell_password)
        ' Editing the freshly fetched row means set_config gets every other column unchanged.
        If Not IsNothing(data) AndAlso data.tblDefault.Rows.Count = 1 Then
            Dim row As service.netshell.netshell_ds.tblDefaultRow = data.tblDefault.Rows(0)
            If Not IsNothing(row) Then
                ' apply new configuration to default config
                row.smtp = TextBoxSMTP.Text
                row.max_message_length = TextBoxMaxMsgLt.Text
                row.credit = TextBoxDefaultcredit.Text

				' The whole dataset is serialized with GetXml, and the service's reply text is
				' shown centred in Label4.
				Label4.Text = "<center>" & module_global.service.set_config(netshell_user, netshell_password, data.GetXml) & "</center>"
            End If
        End If

        Exit Sub

ErrorHandler:
        ' An error raised before set_config leaves the service's configuration untouched, because
        ' the dataset is sent only after all three columns are assigned.
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString))

    End Sub
End Class
