' Builds the start page. Each load sets the greeting and which account buttons appear, depending
' on whether the request is authenticated, and for signed-in users fills a scrolling banner with
' text from module_global.service. It then adds one of two navigation bars to Panel_Top, chosen by
' module_global.isAdministrator(). A runtime error during loading jumps to the err label, which
' sends the browser to error.aspx. The click handlers sign the user out or redirect to account
' pages.
Imports System.Web.Security
Partial Class WebFormDefault
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()

    End Sub

    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Protected WithEvents Form2 As System.Web.UI.HtmlControls.HtmlForm

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, postbacks included, so the navigation bar is created and added again
    ''' each time.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Put user code to initialize the page here
        On Error GoTo err
        If User.Identity.IsAuthenticated Then
            Welcome.Text = "Welcome, " & User.Identity.Name
            ' The comparison is exact and case-sensitive. This one account still gets the greeting
            ' and Sign out, but not the profile or password buttons.
            If User.Identity.Name.Equals("default@netshell") Then
                MyProfile.Visible = False
                ChagePassword.Visible = False
            Else
                MyProfile.Visible = True
                ChagePassword.Visible = True
            End If
            Signout.Visible = True
            ' The banner text is requested with the credentials held in module_global, not with
            ' the signed-in user's name.
            Label3.Text = "<marquee scrollamount='3' >" & module_global.service.account_information(module_global.netshell_user, module_global.netshell_password) & "</marquee>"
        Else
            ChagePassword.Visible = False
            MyProfile.Visible = False
            Signout.Visible = False
            Welcome.Text = "Welcome, Guest"
        End If

        'Admin Mode Navigation
        If module_global.isAdministrator() Then
            ' The two bars differ only in the second item's label ("Get Report" or "Report") and
            ' the guide PDF (UG001 or UG002). All other arguments match.
            Dim Nav1 As New NavWebControl.NavBar
            Nav1.Font.Size = System.Web.UI.WebControls.FontUnit.XXSmall
            Nav1.add_nav_item("Send Message", "message.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Nav1.add_nav_item("Get Report", "report.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Nav1.add_nav_item("Service Manager", "service_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Nav1.add_nav_item("Help [User Guide]", "UG001.pdf", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Panel_Top.Controls.Add(Nav1)
        Else
            Dim Nav2 As New NavWebControl.NavBar
            Nav2.Font.Size = System.Web.UI.WebControls.FontUnit.XXSmall
            Nav2.add_nav_item("Send Message", "message.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Nav2.add_nav_item("Report", "report.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Nav2.add_nav_item("Service Manager", "service_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Nav2.add_nav_item("Help [User Guide]", "UG002.pdf", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Panel_Top.Controls.Add(Nav2)
        End If

' Without this exit, a successful load would fall through into the error redirect.
Exit Sub

err:
        ' Both the error text and the full current URL are URL-encoded, so each survives as a
        ' single query-string value.
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString))

    End Sub

    Private Sub Signout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Signout.Click
        ' Removes the forms-authentication ticket, then sends the user to login with this page as
        ' the return target.
        FormsAuthentication.SignOut()
        Response.Redirect("login.aspx?ReturnUrl=" & Request.Url.ToString)
    End Sub


    ''' <summary>
    ''' This button is hidden for guests and the default account, so it is only rendered for other
    ''' signed-in users.
    ''' </summary>
    Private Sub ChagePassword_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChagePassword.Click
        Response.Redirect("change_password.aspx")
    End Sub


    Private Sub MyProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyProfile.Click
        Response.Redirect("profile.aspx")
    End Sub
End Class
