' Serves an administrator-only page that lists netshell user accounts in a paged DataGrid and lets
' the administrator open, remove or reset the credit counter of an account. Every handler fetches
' the whole account dataset again through module_global.service.get_account, copies each
' tblAccount row into a fresh seven-column table named "user" of display strings, and binds the
' page to it; only control state carries over between requests. The status dropdown selects all,
' active-only or inactive-only rows, and ItemCommand and PageIndexChanged apply the same choice
' when they rebuild the list. Removals and resets change the fetched dataset in place through
' remove_profile and reset_credit_counter, then send it whole back with set_account before the
' rebuild.
Imports System
Imports System.Data
Imports System.Security.Principal
Imports System.Web
Imports System.Web.Security
Imports System.Web.Profile
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Xml.XPath


Imports pduFactory
Imports pduFactory.pdu
Imports pduFactory.pdu.local_mx
Imports System.Globalization


Imports service.netshell
Imports NavWebControl

Partial Public Class profile_manager
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me._user_dsX = New service.netshell.user_ds
        CType(Me._user_dsX, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        '_user_ds
        '
        Me._user_dsX.DataSetName = "user_ds"
        Me._user_dsX.Locale = New System.Globalization.CultureInfo("en-US")
        CType(Me._user_dsX, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' Typed account dataset created on every Init by InitializeComponent, which names it and sets
    ''' an en-US locale between BeginInit and EndInit.
    ''' </summary>
    Protected WithEvents _user_dsX As service.netshell.user_ds

    ''' <summary>
    ''' Init runs before Load, so the typed dataset exists before any other handler of the request
    ''' runs.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, postbacks included, before the grid and dropdown event handlers, so
    ''' the administrator check below also guards those handlers.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error jumps to ErrorHandler, including the ThreadAbortException that
        ' Response.Redirect raises to end the request.
        On Error GoTo ErrorHandler

        ' The navigation bar is a control added in code, so it is built and added to Panel_Top
        ' again on each request; such controls are not recreated from view state on postback.
        If module_global.isAdministrator() Then

            Dim oNavBar As NavBar
            oNavBar = New NavBar

            oNavBar.Font.Size = FontUnit.XXSmall
            ' Only the caption and the target differ between the four items; the remaining
            ' arguments are identical.
            oNavBar.add_nav_item("Home", "default.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            oNavBar.add_nav_item("New Profile", "register.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            oNavBar.add_nav_item("Service Manager", "service_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            oNavBar.add_nav_item("Help [User Guide]", "UG001.pdf", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Me.Panel_Top.Controls.Add(oNavBar)

        Else
            ' A visitor who is not an administrator loses the forms authentication ticket first,
            ' so the login page is reached signed out, with ReturnUrl naming this page.
            FormsAuthentication.SignOut()
            ' Redirect ends the request by raising ThreadAbortException, which is handled in
            ' ErrorHandler below rather than shown as an error.
            Response.Redirect("login.aspx?message=Please login as netshell administrator&ReturnUrl=profile_manager.aspx")
        End If


        'this is only for the first time page load
        If Not IsPostBack Then

            ' Display table built fresh for the grid, holding only strings derived from each
            ' account row; the same seven-column schema is rebuilt in every handler.
            Dim ds_user_invoice As DataSet = New DataSet()
            Dim oUserInvoiceDT As DataTable
            Dim oUserInvoiceROW As DataRow

            ' The table name "user" is the one used to read it back from the dataset when binding.
            oUserInvoiceDT = New DataTable("user")
            oUserInvoiceDT.Columns.Add(New DataColumn("key"))
            oUserInvoiceDT.Columns.Add(New DataColumn("login_name"))
            oUserInvoiceDT.Columns.Add(New DataColumn("user_name"))
            oUserInvoiceDT.Columns.Add(New DataColumn("user_type"))
            oUserInvoiceDT.Columns.Add(New DataColumn("credit_status"))
            oUserInvoiceDT.Columns.Add(New DataColumn("mobile_number"))
            oUserInvoiceDT.Columns.Add(New DataColumn("account_status"))


            ' The first load lists every account without consulting the status dropdown.
            Dim ds_user As service.netshell.user_ds = module_global.service.get_account(netshell_user, netshell_password)
            ' If the service returns Nothing or an empty tblAccount, the "user" table is never
            ' added, so Tables("user") below yields Nothing and the grid is bound with no data.
            If Not IsNothing(ds_user) Then
                If ds_user.tblAccount.Rows.Count > 0 Then
                    Dim i As Long
                    Dim oRow As service.netshell.user_ds.tblAccountRow

                    For i = 0 To ds_user.tblAccount.Rows.Count - 1
                        ' The cast to the typed row gives access to LoginID, Allow, Counter and
                        ' the other typed fields.
                        oRow = CType(ds_user.tblAccount.Rows(i), service.netshell.user_ds.tblAccountRow)

                        If Not IsNothing(oRow) Then
                            oUserInvoiceROW = oUserInvoiceDT.NewRow()
                            ' key is "web;" plus the login ID, e.g. "web;alice"; ItemCommand
                            ' passes it on to profile.aspx, remove_profile and
                            ' reset_credit_counter, and the last two split it on the semicolon and
                            ' expect exactly this two-part form.
                            oUserInvoiceROW("key") = "web;" & oRow.LoginID
                            oUserInvoiceROW("login_name") = oRow.LoginID
                            ' First and last names are joined with a single space.
                            oUserInvoiceROW("user_name") = oRow.FirstName & " " & oRow.LastName
                            oUserInvoiceROW("mobile_number") = oRow.MobilePhone
                            ' The connection mode is uppercased only for display.
                            oUserInvoiceROW("user_type") = oRow.ConnectionMode.ToUpper
                            If (oRow.IsAccountActive) Then
                                oUserInvoiceROW("account_status") = "ACTIVE"
                            Else
                                oUserInvoiceROW("account_status") = "NOT ACTIVE"
                            End If

                            ' A negative Allow drops the remaining-credit figure and reports only
                            ' Counter; otherwise the remainder is Allow - Counter, e.g. Allow 100
                            ' and Counter 30 give "70  credits are left", and Counter 12 against
                            ' Allow 10 shows -2.
                            If (oRow.Allow < 0) Then
                                oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now."
                            Else
                                ' Subtraction binds tighter than &, so Allow - Counter is computed
                                ' as a number before it is joined into the text.
                                oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now, and " & oRow.Allow - oRow.Counter & "  credits are left in account."
                            End If
                            oUserInvoiceDT.Rows.Add(oUserInvoiceROW)

                        End If
                    Next

                    ' The table joins the dataset only when the service returned at least one
                    ' account.
                    ds_user_invoice.Tables.Add(oUserInvoiceDT)
                End If
            End If
            ' The grid keeps no data source across postbacks, which is why each handler below
            ' fetches and binds again.
            DataGridService.DataSource = ds_user_invoice.Tables("user")
            ' Me.DataBind binds the whole page, the grid included.
            Me.DataBind()



        End If

        ' Exit Sub keeps the normal path from falling into ErrorHandler.
        Exit Sub
ErrorHandler:
        ' A Redirect from this method arrives here as ThreadAbortException; Response.End raises it
        ' again and ends the request, so the redirect is kept instead of being replaced by the
        ' error page.
        If TypeOf Err.GetException() Is System.Threading.ThreadAbortException Then Response.End()
        ' Other errors go to error.aspx with the message and this page's URL, both URL-encoded so
        ' spaces or ampersands in them can't break the query string.
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString()))
    End Sub

    ''' <summary>
    ''' Rebuilds the list when the status filter changes: index 0 lists all accounts, index 1 only
    ''' active ones, any other index only inactive ones. Each branch fetches the accounts again and
    ''' formats rows as Page_Load does.
    ''' </summary>
    Private Sub DropDownList_Profile_Status_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DropDownList_Profile_Status.SelectedIndexChanged
        On Error GoTo ErrorHandler

        Dim ds_user As service.netshell.user_ds
        Dim ds_user_invoice As DataSet = New DataSet()
        Dim oUserInvoiceDT As DataTable
        Dim oUserInvoiceROW As DataRow

        ' Same seven columns as in Page_Load.
        oUserInvoiceDT = New DataTable("user")
        oUserInvoiceDT.Columns.Add(New DataColumn("key"))
        oUserInvoiceDT.Columns.Add(New DataColumn("login_name"))
        oUserInvoiceDT.Columns.Add(New DataColumn("user_name"))
        oUserInvoiceDT.Columns.Add(New DataColumn("user_type"))
        oUserInvoiceDT.Columns.Add(New DataColumn("credit_status"))
        oUserInvoiceDT.Columns.Add(New DataColumn("mobile_number"))
        oUserInvoiceDT.Columns.Add(New DataColumn("account_status"))

        ' Index 0 applies no filter; the active flag only picks the account_status text.
        If DropDownList_Profile_Status.SelectedIndex = 0 Then
            ds_user = module_global.service.get_account(netshell_user, netshell_password)
            If Not IsNothing(ds_user) Then
                If ds_user.tblAccount.Rows.Count > 0 Then
                    Dim i As Long
                    Dim oRow As service.netshell.user_ds.tblAccountRow

                    For i = 0 To ds_user.tblAccount.Rows.Count - 1
                        oRow = CType(ds_user.tblAccount.Rows(i), service.netshell.user_ds.tblAccountRow)


                        If Not IsNothing(oRow) Then
                            oUserInvoiceROW = oUserInvoiceDT.NewRow()
                            oUserInvoiceROW("key") = "web;" & oRow.LoginID
                            oUserInvoiceROW("login_name") = oRow.LoginID
                            oUserInvoiceROW("user_name") = oRow.FirstName & " " & oRow.LastName
                            oUserInvoiceROW("mobile_number") = oRow.MobilePhone
                            oUserInvoiceROW("user_type") = oRow.ConnectionMode.ToUpper
                            If (oRow.IsAccountActive) Then
                                oUserInvoiceROW("account_status") = "ACTIVE"
                            Else
                                oUserInvoiceROW("account_status") = "NOT ACTIVE"
                            End If

                            If (oRow.Allow < 0) Then
                                oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now."
                            Else
                                oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now, and " & oRow.Allow - oRow.Counter & "  credits are left in account."
                            End If
                            oUserInvoiceDT.Rows.Add(oUserInvoiceROW)

                        End If
                    Next

                    ds_user_invoice.Tables.Add(oUserInvoiceDT)
                End If
            End If


        ElseIf DropDownList_Profile_Status.SelectedIndex = 1 Then
            ' Index 1 copies only rows whose IsAccountActive is True, so account_status is always
            ' ACTIVE here.
            ds_user = module_global.service.get_account(netshell_user, netshell_password)
            If Not IsNothing(ds_user) Then
                If ds_user.tblAccount.Rows.Count > 0 Then
                    Dim i As Long
                    Dim oRow As service.netshell.user_ds.tblAccountRow

                    For i = 0 To ds_user.tblAccount.Rows.Count - 1
                        oRow = CType(ds_user.tblAccount.Rows(i), service.netshell.user_ds.tblAccountRow)

                        ' If every account is filtered out, the empty "user" table is still added
                        ' below, so the grid binds to zero rows rather than to Nothing.
                        If oRow.IsAccountActive Then

                            If Not IsNothing(oRow) Then
                                oUserInvoiceROW = oUserInvoiceDT.NewRow()
                                oUserInvoiceROW("key") = "web;" & oRow.LoginID
                                oUserInvoiceROW("login_name") = oRow.LoginID
                                oUserInvoiceROW("user_name") = oRow.FirstName & " " & oRow.LastName
                                oUserInvoiceROW("mobile_number") = oRow.MobilePhone
                                oUserInvoiceROW("user_type") = oRow.ConnectionMode.ToUpper
                                oUserInvoiceROW("account_status") = "ACTIVE"

                                If (oRow.Allow < 0) Then
                                    oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now."
                                Else
                                    oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now, and " & oRow.Allow - oRow.Counter & "  credits are left in account."
                                End If
                                oUserInvoiceDT.Rows.Add(oUserInvoiceROW)

                            End If
                        End If
                    Next

                    ds_user_invoice.Tables.Add(oUserInvoiceDT)
                End If
            End If

        Else
            ' Any other index copies only accounts with IsAccountActive False, each marked NOT
            ' ACTIVE.
            ds_user = module_global.service.get_account(netshell_user, netshell_password)
            If Not IsNothing(ds_user) Then
                If ds_user.tblAccount.Rows.Count > 0 Then
                    Dim i As Long
                    Dim oRow As service.netshell.user_ds.tblAccountRow

                    For i = 0 To ds_user.tblAccount.Rows.Count - 1
                        oRow = CType(ds_user.tblAccount.Rows(i), service.netshell.user_ds.tblAccountRow)

                        If Not oRow.IsAccountActive Then

                            If Not IsNothing(oRow) Then
                                oUserInvoiceROW = oUserInvoiceDT.NewRow()
                                oUserInvoiceROW("key") = "web;" & oRow.LoginID
                                oUserInvoiceROW("login_name") = oRow.LoginID
                                oUserInvoiceROW("user_name") = oRow.FirstName & " " & oRow.LastName
                                oUserInvoiceROW("mobile_number") = oRow.MobilePhone
                                oUserInvoiceROW("user_type") = oRow.ConnectionMode.ToUpper
                                oUserInvoiceROW("account_status") = "NOT ACTIVE"

                                If (oRow.Allow < 0) Then
                                    oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now."
                                Else
                                    oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now, and " & oRow.Allow - oRow.Counter & "  credits are left in account."
                                End If
                                oUserInvoiceDT.Rows.Add(oUserInvoiceROW)

                            End If
                        End If
                    Next

                    ds_user_invoice.Tables.Add(oUserInvoiceDT)
                End If
            End If

        End If

        ' Back to the first page, since a filtered list can have fewer pages than the page the
        ' grid was showing.
        DataGridService.CurrentPageIndex = 0
        DataGridService.DataSource = ds_user_invoice.Tables("user")
        Me.DataBind()

        Exit Sub
ErrorHandler:
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString()))
    End Sub

    ''' <summary>
    ''' Handles the row buttons: "edit" opens profile.aspx for the row's key, "remove" deletes the
    ''' account and "reset" zeroes its credit counter, the last two saving the whole account dataset
    ''' back to the service. After a change the list is rebuilt with the dropdown's filter, so a
    ''' removed row disappears and a reset row shows Counter 0.
    ''' </summary>
    Private Sub ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGridService.ItemCommand
        On Error GoTo ErrorHandler

        Dim ds_user As service.netshell.user_ds
        Dim ds_user_invoice As DataSet = New DataSet()

        Dim oUserInvoiceDT As DataTable
        Dim oUserInvoiceROW As DataRow

        ' Same seven columns as in Page_Load.
        oUserInvoiceDT = New DataTable("user")
        oUserInvoiceDT.Columns.Add(New DataColumn("key"))
        oUserInvoiceDT.Columns.Add(New DataColumn("login_name"))
        oUserInvoiceDT.Columns.Add(New DataColumn("user_name"))
        oUserInvoiceDT.Columns.Add(New DataColumn("user_type"))
        oUserInvoiceDT.Columns.Add(New DataColumn("credit_status"))
        oUserInvoiceDT.Columns.Add(New DataColumn("mobile_number"))
        oUserInvoiceDT.Columns.Add(New DataColumn("account_status"))

        ' All three filter branches handle the commands the same way; only the row filter of the
        ' rebuild differs.
        If DropDownList_Profile_Status.SelectedIndex = 0 Then

            ' Accounts are fetched fresh, so the command applies to the service's current list
            ' rather than to what the grid last showed.
            ds_user = module_global.service.get_account(netshell_user, netshell_password)
            If Not IsNothing(ds_user) Then

                If (e.CommandName = "edit") Then
                    ' Redirect ends the request through ThreadAbortException, which ErrorHandler
                    ' turns into Response.End, so the rebuild below never runs for edit.
                    Response.Redirect("profile.aspx?profile_key=" + e.CommandArgument)

                ElseIf (e.CommandName = "remove") Then
                    ' The row is only marked deleted in the local dataset. The set_account call
                    ' below sends the whole dataset as XML. GetXml writes current rows only, so
                    ' the removed account is simply absent from what is sent. AcceptChanges then
                    ' drops the deleted row, whose fields can't be read, before the grid is rebuilt.
                    remove_profile(e.CommandArgument, ds_user)

                    'now update dataset
                    module_global.service.set_account(netshell_user, netshell_password, ds_user.GetXml)
                    ds_user.AcceptChanges()
                    ' Resetting to page 0 keeps the grid from pointing past its last page when a
                    ' removal shortens the list.
                    DataGridService.CurrentPageIndex = 0

                ElseIf (e.CommandName = "reset") Then
                    ' Only Counter changes, so the row stays in the dataset as modified and GetXml
                    ' sends its new value; the rebuild reads current values, so no AcceptChanges
                    ' is needed here.
                    reset_credit_counter(e.CommandArgument, ds_user)

                    'now update dataset
                    module_global.service.set_account(netshell_user, netshell_password, ds_user.GetXml)
                End If

                ' Rebuild after the command; the removed row is already gone from Rows, so each
                ' remaining row can be read.
                If ds_user.tblAccount.Rows.Count > 0 Then
                    Dim i As Long
                    Dim oRow As service.netshell.user_ds.tblAccountRow

                    For i = 0 To ds_user.tblAccount.Rows.Count - 1
                        oRow = CType(ds_user.tblAccount.Rows(i), service.netshell.user_ds.tblAccountRow)

                        If Not IsNothing(oRow) Then
                            oUserInvoiceROW = oUserInvoiceDT.NewRow()
                            oUserInvoiceROW("key") = "web;" & oRow.LoginID
                            oUserInvoiceROW("login_name") = oRow.LoginID
                            oUserInvoiceROW("user_name") = oRow.FirstName & " " & oRow.LastName
                            oUserInvoiceROW("mobile_number") = oRow.MobilePhone
                            oUserInvoiceROW("user_type") = oRow.ConnectionMode.ToUpper
                            If (oRow.IsAccountActive) Then
                                oUserInvoiceROW("account_status") = "ACTIVE"
                            Else
                                oUserInvoiceROW("account_status") = "NOT ACTIVE"
                            End If

                            If (oRow.Allow < 0) Then
                                oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now."
                            Else
                                oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now, and " & oRow.Allow - oRow.Counter & "  credits are left in account."
                            End If
                            oUserInvoiceDT.Rows.Add(oUserInvoiceROW)

                        End If
                    Next

                    ds_user_invoice.Tables.Add(oUserInvoiceDT)
                End If
            End If

        ElseIf DropDownList_Profile_Status.SelectedIndex = 1 Then

            ' Same commands as index 0; the rebuild below keeps only active accounts.
            ds_user = module_global.service.get_account(netshell_user, netshell_password)
            If Not IsNothing(ds_user) Then

                If (e.CommandName = "edit") Then
                    Response.Redirect("profile.aspx?profile_key=" + e.CommandArgument)

                ElseIf (e.CommandName = "remove") Then
                    remove_profile(e.CommandArgument, ds_user)

                    'now update dataset
                    module_global.service.set_account(netshell_user, netshell_password, ds_user.GetXml)
                    ds_user.AcceptChanges()
                    DataGridService.CurrentPageIndex = 0

                ElseIf (e.CommandName = "reset") Then
                    reset_credit_counter(e.CommandArgument, ds_user)

                    'now update dataset
                    module_global.service.set_account(netshell_user, netshell_password, ds_user.GetXml)
                End If

                If ds_user.tblAccount.Rows.Count > 0 Then
                    Dim i As Long
                    Dim oRow As service.netshell.user_ds.tblAccountRow

                    For i = 0 To ds_user.tblAccount.Rows.Count - 1
                        oRow = CType(ds_user.tblAccount.Rows(i), service.netshell.user_ds.tblAccountRow)

                        If oRow.IsAccountActive Then

                            If Not IsNothing(oRow) Then
                                oUserInvoiceROW = oUserInvoiceDT.NewRow()
                                oUserInvoiceROW("key") = "web;" & oRow.LoginID
                                oUserInvoiceROW("login_name") = oRow.LoginID
                                oUserInvoiceROW("user_name") = oRow.FirstName & " " & oRow.LastName
                                oUserInvoiceROW("user_type") = oRow.ConnectionMode.ToUpper
                                oUserInvoiceROW("mobile_number") = oRow.MobilePhone
                                oUserInvoiceROW("account_status") = "ACTIVE"

                                If (oRow.Allow < 0) Then
                                    oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now."
                                Else
                                    oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now, and " & oRow.Allow - oRow.Counter & "  credits are left in account."
                                End If
                                oUserInvoiceDT.Rows.Add(oUserInvoiceROW)

                            End If
                        End If
                    Next

                    ds_user_invoice.Tables.Add(oUserInvoiceDT)
                End If
            End If

        Else

            ' Same commands as index 0; the rebuild below keeps only inactive accounts.
            ds_user = module_global.service.get_account(netshell_user, netshell_password)
            If Not IsNothing(ds_user) Then

                If (e.CommandName = "edit") Then
                    Response.Redirect("profile.aspx?profile_key=" + e.CommandArgument)

                ElseIf (e.CommandName = "remove") Then
                    remove_profile(e.CommandArgument, ds_user)

                    'now update dataset
                    module_global.service.set_account(netshell_user, netshell_password, ds_user.GetXml)
                    ds_user.AcceptChanges()
                    DataGridService.CurrentPageIndex = 0

                ElseIf (e.CommandName = "reset") Then
                    reset_credit_counter(e.CommandArgument, ds_user)

                    'now update dataset
                    module_global.service.set_account(netshell_user, netshell_password, ds_user.GetXml)
                End If

                If ds_user.tblAccount.Rows.Count > 0 Then
                    Dim i As Long
                    Dim oRow As service.netshell.user_ds.tblAccountRow

                    For i = 0 To ds_user.tblAccount.Rows.Count - 1
                        oRow = CType(ds_user.tblAccount.Rows(i), service.netshell.user_ds.tblAccountRow)

                        If Not oRow.IsAccountActive Then

                            If Not IsNothing(oRow) Then
                                oUserInvoiceROW = oUserInvoiceDT.NewRow()
                                oUserInvoiceROW("key") = "web;" & oRow.LoginID
                                oUserInvoiceROW("login_name") = oRow.LoginID
                                oUserInvoiceROW("user_name") = oRow.FirstName & " " & oRow.LastName
                                oUserInvoiceROW("user_type") = oRow.ConnectionMode.ToUpper
                                oUserInvoiceROW("mobile_number") = oRow.MobilePhone
                                oUserInvoiceROW("account_status") = "NOT ACTIVE"

                                If (oRow.Allow < 0) Then
                                    oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now."
                                Else
                                    oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now, and " & oRow.Allow - oRow.Counter & "  credits are left in account."
                                End If
                                oUserInvoiceDT.Rows.Add(oUserInvoiceROW)

                            End If
                        End If
                    Next

                    ds_user_invoice.Tables.Add(oUserInvoiceDT)
                End If
            End If

        End If

        ' After reset or an unknown command, CurrentPageIndex is left as it was, so the grid stays
        ' on its current page.
        DataGridService.DataSource = ds_user_invoice.Tables("user")
        Me.DataBind()

        Exit Sub
ErrorHandler:
        ' The edit redirect lands here as ThreadAbortException, and Response.End keeps it from
        ' being turned into an error redirect.
        If TypeOf Err.GetException() Is System.Threading.ThreadAbortException Then Response.End()
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString()))
    End Sub

    ''' <summary>
    ''' Moves the grid to the page the pager asked for. The accounts are fetched and filtered again
    ''' by the dropdown's index, in the same three ways as the dropdown handler, before binding.
    ''' </summary>
    Private Sub PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DataGridService.PageIndexChanged
        On Error GoTo ErrorHandler

        Dim ds_user As service.netshell.user_ds
        Dim ds_user_invoice As DataSet = New DataSet()
        Dim oUserInvoiceDT As DataTable
        Dim oUserInvoiceROW As DataRow

        oUserInvoiceDT = New DataTable("user")
        oUserInvoiceDT.Columns.Add(New DataColumn("key"))
        oUserInvoiceDT.Columns.Add(New DataColumn("login_name"))
        oUserInvoiceDT.Columns.Add(New DataColumn("user_name"))
        oUserInvoiceDT.Columns.Add(New DataColumn("user_type"))
        oUserInvoiceDT.Columns.Add(New DataColumn("credit_status"))
        oUserInvoiceDT.Columns.Add(New DataColumn("mobile_number"))
        oUserInvoiceDT.Columns.Add(New DataColumn("account_status"))

        If DropDownList_Profile_Status.SelectedIndex = 0 Then
            ds_user = module_global.service.get_account(netshell_user, netshell_password)
            If Not IsNothing(ds_user) Then
                If ds_user.tblAccount.Rows.Count > 0 Then
                    Dim i As Long
                    Dim oRow As service.netshell.user_ds.tblAccountRow

                    For i = 0 To ds_user.tblAccount.Rows.Count - 1
                        oRow = CType(ds_user.tblAccount.Rows(i), service.netshell.user_ds.tblAccountRow)

                        If Not IsNothing(oRow) Then
                            oUserInvoiceROW = oUserInvoiceDT.NewRow()
                            oUserInvoiceROW("key") = "web;" & oRow.LoginID
                            oUserInvoiceROW("login_name") = oRow.LoginID
                            oUserInvoiceROW("user_name") = oRow.FirstName & " " & oRow.LastName
                            oUserInvoiceROW("mobile_number") = oRow.MobilePhone
                            oUserInvoiceROW("user_type") = oRow.ConnectionMode.ToUpper
                            If (oRow.IsAccountActive) Then
                                oUserInvoiceROW("account_status") = "ACTIVE"
                            Else
                                oUserInvoiceROW("account_status") = "NOT ACTIVE"
                            End If

                            If (oRow.Allow < 0) Then
                                oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now."
                            Else
                                oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now, and " & oRow.Allow - oRow.Counter & "  credits are left in account."
                            End If
                            oUserInvoiceDT.Rows.Add(oUserInvoiceROW)

                        End If
                    Next

                    ds_user_invoice.Tables.Add(oUserInvoiceDT)
                End If
            End If

        ElseIf DropDownList_Profile_Status.SelectedIndex = 1 Then
            ds_user = module_global.service.get_account(netshell_user, netshell_password)
            If Not IsNothing(ds_user) Then
                If ds_user.tblAccount.Rows.Count > 0 Then
                    Dim i As Long
                    Dim oRow As service.netshell.user_ds.tblAccountRow

                    For i = 0 To ds_user.tblAccount.Rows.Count - 1
                        oRow = CType(ds_user.tblAccount.Rows(i), service.netshell.user_ds.tblAccountRow)

                        If oRow.IsAccountActive Then

                            If Not IsNothing(oRow) Then
                                oUserInvoiceROW = oUserInvoiceDT.NewRow()
                                oUserInvoiceROW("key") = "web;" & oRow.LoginID
                                oUserInvoiceROW("login_name") = oRow.LoginID
                                oUserInvoiceROW("user_name") = oRow.FirstName & " " & oRow.LastName
                                oUserInvoiceROW("mobile_number") = oRow.MobilePhone
                                oUserInvoiceROW("account_status") = "ACTIVE"
                                oUserInvoiceROW("user_type") = oRow.ConnectionMode.ToUpper

                                If (oRow.Allow < 0) Then
                                    oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now."
                                Else
                                    oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now, and " & oRow.Allow - oRow.Counter & "  credits are left in account."
                                End If
                                oUserInvoiceDT.Rows.Add(oUserInvoiceROW)
                            End If
                        End If
                    Next

                    ds_user_invoice.Tables.Add(oUserInvoiceDT)
                End If
            End If

        Else
            ds_user = module_global.service.get_account(netshell_user, netshell_password)
            If Not IsNothing(ds_user) Then
                If ds_user.tblAccount.Rows.Count > 0 Then
                    Dim i As Long
                    Dim oRow As service.netshell.user_ds.tblAccountRow

                    For i = 0 To ds_user.tblAccount.Rows.Count - 1
                        oRow = CType(ds_user.tblAccount.Rows(i), service.netshell.user_ds.tblAccountRow)

                        If Not oRow.IsAccountActive Then

                            If Not IsNothing(oRow) Then
                                oUserInvoiceROW = oUserInvoiceDT.NewRow()
                                oUserInvoiceROW("key") = "web;" & oRow.LoginID
                                oUserInvoiceROW("login_name") = oRow.LoginID
                                oUserInvoiceROW("user_name") = oRow.FirstName & " " & oRow.LastName
                                oUserInvoiceROW("mobile_number") = oRow.MobilePhone
                                oUserInvoiceROW("account_status") = "NOT ACTIVE"
                                oUserInvoiceROW("user_type") = oRow.ConnectionMode.ToUpper

                                If (oRow.Allow < 0) Then
                                    oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now."
                                Else
                                    oUserInvoiceROW("credit_status") = "user use " & oRow.Counter & " credits till now, and " & oRow.Allow - oRow.Counter & "  credits are left in account."
                                End If
                                oUserInvoiceDT.Rows.Add(oUserInvoiceROW)

                            End If
                        End If
                    Next

                    ds_user_invoice.Tables.Add(oUserInvoiceDT)
                End If
            End If

        End If

        DataGridService.DataSource = ds_user_invoice.Tables("user")
        ' The new index must be set before DataBind so the grid renders that page of the rebuilt
        ' table; e.g. the third pager link gives NewPageIndex 2.
        DataGridService.CurrentPageIndex = e.NewPageIndex
        Me.DataBind()

        Exit Sub
ErrorHandler:
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString()))
    End Sub

    ''' <summary>
    ''' Marks one account deleted in ds, given a key of the form "web;&lt;login&gt;" as built for
    ''' the grid. Returns True whether or not a row was deleted, and False only when an error is
    ''' raised; ItemCommand does not use the result.
    ''' </summary>
    Public Function remove_profile(ByVal key As String, ByVal ds As service.netshell.user_ds) As Boolean
        On Error GoTo ErrorHandler

        Dim oArray() As String
        ' "web;alice" splits into two parts with the login ID last; a key with no semicolon gives
        ' one part and a login containing a semicolon gives more, and the length test below leaves
        ' both alone.
        oArray = key.Split(Char.Parse(";"))

        If oArray.Length = 2 Then ' only user can be deleted
            ' The reserved system login is never removed from here; String.Equals compares
            ' exactly, case included.
            If Not oArray(UBound(oArray)).Equals("system@netshell") Then
                ' FindByLoginID looks the row up by the typed table's LoginID key and returns
                ' Nothing when no account matches, in which case ds is unchanged.
                Dim oRow As service.netshell.user_ds.tblAccountRow = ds.tblAccount.FindByLoginID(oArray(UBound(oArray)))
                If Not IsNothing(oRow) Then
                    ' Delete only marks the row; ItemCommand sends the dataset back and then calls
                    ' AcceptChanges to drop it.
                    oRow.Delete()
                End If
            End If
        End If

        ' Return True leaves before ErrorHandler, so False is reached only through an error.
        Return True

ErrorHandler:
        Return False
    End Function

    ''' <summary>
    ''' Sets the credit counter of one account to zero in ds, with the same two-part key parsing and
    ''' return values as remove_profile. Any account with a two-part key can be reset, the reserved
    ''' system login included.
    ''' </summary>
    Public Function reset_credit_counter(ByVal key As String, ByVal ds As service.netshell.user_ds) As Boolean
        On Error GoTo ErrorHandler

        Dim oArray() As String
        oArray = key.Split(Char.Parse(";"))

        If oArray.Length = 2 Then

            Dim oRow As service.netshell.user_ds.tblAccountRow = ds.tblAccount.FindByLoginID(oArray(UBound(oArray)))
            If Not IsNothing(oRow) Then
                ' After the reset the rebuilt row shows the full Allow as remaining, e.g. Allow
                ' 100 gives "100  credits are left", while a negative Allow shows only "user use 0
                ' credits till now."
                oRow.Counter = 0
            End If

        End If
        Return True

ErrorHandler:
        Return False
    End Function



End Class
