' Shows the credit rules from the service configuration in a paged grid, filtered by a status
' drop-down: index 0 shows every rule, 1 only active rules and any other index only inactive ones.
' Each handler fetches the full configuration again through service.get_config, rebuilds the
' page's own dataset Netshell_dsX to match the current filter and rebinds the grid, so the grid
' always reflects the drop-down selection. Removing a rule deletes it from a freshly fetched
' dataset and sends the whole dataset back as XML through set_config before the list is rebuilt.
' Runtime errors are routed to error.aspx with the error text and the current URL.
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls

Imports NavWebControl
Imports service.netshell

Partial Class credit_rule_manager
    Inherits System.Web.UI.Page

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Any runtime error from here jumps to error_handler at the end of the method, which turns
        ' it into a redirect to the error page.
        On Error GoTo error_handler
        'validate is user has authority
        If isAdministrator() Then
            ' Add Navigation Bar to Pane 
            Dim oNavBar As NavBar
            ' The nav items below share identical styling arguments; only the label and the target
            ' page differ.
            oNavBar = New NavBar
            oNavBar.Font.Size = FontUnit.XXSmall
            oNavBar.add_nav_item("Home", "default.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            oNavBar.add_nav_item("New Credit Rule", "credit_rule.aspx?key=new", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            oNavBar.add_nav_item("Service Manager", "service_manager.aspx", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            oNavBar.add_nav_item("Help [User Guide]", "UG001.pdf", 14, 150, "Hover", "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, "glow", "", "sound/drip.au")
            Panel_Top.Controls.Add(oNavBar)
        Else
            ' When isAdministrator is false the forms ticket is dropped and the user is sent to
            ' the login page with an explanatory message.
            FormsAuthentication.SignOut()
            ' Response.Redirect ends the response by raising ThreadAbortException, which lands in
            ' error_handler below and is handled there.
            Response.Redirect("login.aspx?message=Please login as netshell administrator&ReturnUrl=profile_manager.aspx")
        End If

        ' The grid is filled here only on the first request; on postbacks each event handler
        ' clears and refills Netshell_dsX itself.
        If Not IsPostBack Then
            ' get the default profile
            Dim ds As netshell_ds = service.get_config(netshell_user, netshell_password)

            ' If the service returns Nothing the grid is left unbound and shows no rows.
            If Not IsNothing(ds) Then
                'commit the dataset
                Netshell_dsX.Clear()
                ' Clearing first means the merged result holds exactly the fetched rows, with no
                ' leftovers from earlier contents.
                Netshell_dsX.Merge(ds)
                DataGridService.DataSource = Netshell_dsX.tblCreditRule
                ' Me.DataBind binds every control on the page, including the grid, to its data
                ' source.
                Me.DataBind()
            End If
        End If
        Exit Sub

error_handler:
        If TypeOf Err.GetException() Is System.Threading.ThreadAbortException Then Response.End()
        Response.Redirect("error.aspx?description=" + Server.UrlEncode(Err.Description) + "&url=" + Server.UrlEncode(Request.Url.ToString))
    End Sub

    ''' <summary>
    ''' Rebuilds the list for the new filter. For example, with three stored rules of which two are
    ''' active, index 0 shows three rows, index 1 two and index 2 one.
    ''' </summary>
    Private Sub DropDownList_Profile_Status_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDownList_Profile_Status.SelectedIndexChanged
        On Error GoTo error_handler
        Dim ds As netshell_ds
        If DropDownList_Profile_Status.SelectedIndex = 0 Then
            ' get the default profile
            ds = service.get_config(netshell_user, netshell_password)

            If Not IsNothing(ds) Then
                'commit the dataset
                Netshell_dsX.Clear()
                Netshell_dsX.Merge(ds)
            End If
        ElseIf DropDownList_Profile_Status.SelectedIndex = 1 Then
            ' Clearing before the fetch means a Nothing or empty result leaves an empty grid
            ' rather than stale rows.
            Netshell_dsX.Clear()

            ' get all 
            ds = service.get_config(netshell_user, netshell_password)

            If Not IsNothing(ds) AndAlso ds.tblCreditRule.Rows.Count > 0 Then
                Dim j As Int64
                For j = 0 To ds.tblCreditRule.Rows.Count - 1 Step 1
                    Dim rowsrc1, rowdest1 As netshell_ds.tblCreditRuleRow
                    rowsrc1 = CType(ds.tblCreditRule.Rows(j), netshell_ds.tblCreditRuleRow)
                    ' is_rule_active is a typed accessor; a DBNull value in that column raises an
                    ' exception here and sends the request to the error page.
                    If Not IsNothing(rowsrc1) AndAlso rowsrc1.is_rule_active Then
                        rowdest1 = Netshell_dsX.tblCreditRule.NewtblCreditRuleRow
                        ' Values are copied into a new row of Netshell_dsX because a DataRow
                        ' belongs to one table and cannot be added to another.
                        rowdest1.ItemArray = rowsrc1.ItemArray
                        Netshell_dsX.tblCreditRule.Rows.Add(rowdest1)
                    End If
                Next
            End If
        Else
            Netshell_dsX.Clear()

            ' get all 
            ds = service.get_config(netshell_user, netshell_password)

            If Not IsNothing(ds) AndAlso ds.tblCreditRule.Rows.Count > 0 Then
                Dim j As Int64
                For j = 0 To ds.tblCreditRule.Rows.Count - 1 Step 1
                    Dim rowsrc1, rowdest1 As netshell_ds.tblCreditRuleRow
                    rowsrc1 = CType(ds.tblCreditRule.Rows(j), netshell_ds.tblCreditRuleRow)
                    If Not IsNothing(rowsrc1) AndAlso Not rowsrc1.is_rule_active Then
                        rowdest1 = Netshell_dsX.tblCreditRule.NewtblCreditRuleRow
                        rowdest1.ItemArray = rowsrc1.ItemArray
                        Netshell_dsX.tblCreditRule.Rows.Add(rowdest1)
                    End If
                Next
            End If
        End If
        ' Going back to the first page keeps the grid's page index within the possibly shorter
        ' filtered list before binding.
        DataGridService.CurrentPageIndex = 0
        DataGridService.DataSource = Netshell_dsX.tblCreditRule
        Me.DataBind()
        Exit Sub
error_handler:
        Response.Redirect("error.aspx?description=" + Server.UrlEncode(Err.Description) + "&url=" + Server.UrlEncode(Request.Url.ToString))
    End Sub

    ''' <summary>
    ''' Handles the grid's edit and remove buttons; CommandArgument carries the rule id for both.
    ''' </summary>
    Private Sub ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGridService.ItemCommand
        On Error GoTo error_handler

        Dim ds As netshell_ds
        If DropDownList_Profile_Status.SelectedIndex = 0 Then

            ' get the profiles
            ds = service.get_config(netshell_user, netshell_password)

            If Not IsNothing(ds) Then

                ' what are we doing
                If e.CommandName = "edit" Then

                    ' The redirect stops the rest of this method; its ThreadAbortException is
                    ' passed on by the check in error_handler.
                    Response.Redirect("credit_rule.aspx?key=" + e.CommandArgument)

                ElseIf e.CommandName = "remove" Then

                    ' The rule is marked deleted in the fetched dataset; GetXml writes only
                    ' current rows, so the configuration sent to set_config no longer contains it.
                    remove_rule(e.CommandArgument, ds)
                    'commit changes
                    service.set_config(netshell_user, netshell_password, ds.GetXml())
                    ' The list may now be one row shorter, so paging restarts at the first page.
                    DataGridService.CurrentPageIndex = 0
                End If
                'commit the dataset
                Netshell_dsX.Clear()
                ' For the unfiltered view the fetched dataset is merged as is, without a second
                ' fetch.
                Netshell_dsX.Merge(ds)
            End If
        ElseIf DropDownList_Profile_Status.SelectedIndex = 1 Then
            ' get the profiles
            ds = service.get_config(netshell_user, netshell_password)

            If Not IsNothing(ds) Then

                ' what are we doing
                If e.CommandName = "edit" Then

                    Response.Redirect("credit_rule.aspx?key=" + e.CommandArgument)

                ElseIf e.CommandName = "remove" Then

                    remove_rule(e.CommandArgument, ds)
                    'commit changes
                    service.set_config(netshell_user, netshell_password, ds.GetXml())
                    DataGridService.CurrentPageIndex = 0
                End If
                'commit the dataset
                Netshell_dsX.Clear()
                ' get all 
                ds = service.get_config(netshell_user, netshell_password)

                ' The configuration is fetched again after saving so that the filtered copy
                ' reflects what the service now holds.
                If Not IsNothing(ds) AndAlso ds.tblCreditRule.Rows.Count > 0 Then
                    Dim j As Int64
                    For j = 0 To ds.tblCreditRule.Rows.Count - 1 Step 1
                        Dim rowsrc1, rowdest1 As netshell_ds.tblCreditRuleRow
                        rowsrc1 = CType(ds.tblCreditRule.Rows(j), netshell_ds.tblCreditRuleRow)
                        If Not IsNothing(rowsrc1) AndAlso rowsrc1.is_rule_active Then
                            rowdest1 = Netshell_dsX.tblCreditRule.NewtblCreditRuleRow
                            rowdest1.ItemArray = rowsrc1.ItemArray
                            Netshell_dsX.tblCreditRule.Rows.Add(rowdest1)
                        End If
                    Next
                End If

            End If
        Else
            ' get the profiles
            ds = service.get_config(netshell_user, netshell_password)

            If Not IsNothing(ds) Then

                ' what are we doing
                If e.CommandName = "edit" Then

                    Response.Redirect("credit_rule.aspx?key=" + e.CommandArgument)

                ElseIf e.CommandName = "remove" Then

                    remove_rule(e.CommandArgument, ds)
                    'commit changes
                    service.set_config(netshell_user, netshell_password, ds.GetXml())
                    DataGridService.CurrentPageIndex = 0
                End If
                'commit the dataset
                Netshell_dsX.Clear()
                ' get all 
                ds = service.get_config(netshell_user, netshell_password)

                ' Same copy as the active filter above, but keeping only rows whose is_rule_active
                ' is false.
                If Not IsNothing(ds) AndAlso ds.tblCreditRule.Rows.Count > 0 Then
                    Dim j As Int64
                    For j = 0 To ds.tblCreditRule.Rows.Count - 1 Step 1
                        Dim rowsrc1, rowdest1 As netshell_ds.tblCreditRuleRow
                        rowsrc1 = CType(ds.tblCreditRule.Rows(j), netshell_ds.tblCreditRuleRow)
                        If Not IsNothing(rowsrc1) AndAlso Not rowsrc1.is_rule_active Then
                            rowdest1 = Netshell_dsX.tblCreditRule.NewtblCreditRuleRow
                            rowdest1.ItemArray = rowsrc1.ItemArray
                            Netshell_dsX.tblCreditRule.Rows.Add(rowdest1)
                        End If
                    Next
                End If
            End If
        End If
        ' Reached after a remove or an unrecognised command; an edit has already redirected away.
        DataGridService.DataSource = Netshell_dsX.tblCreditRule
        Me.DataBind()
        Exit Sub
error_handler:
        If TypeOf Err.GetException() Is System.Threading.ThreadAbortException Then Response.End()
        Response.Redirect("error.aspx?description=" + Server.UrlEncode(Err.Description) + "&url=" + Server.UrlEncode(Request.Url.ToString))
    End Sub

    ''' <summary>
    ''' The grid keeps no data across postbacks, so paging rebuilds the filtered list from the
    ''' service before showing the requested page.
    ''' </summary>
    Private Sub PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DataGridService.PageIndexChanged

        On Error GoTo error_handler
        Dim ds As netshell_ds

        If DropDownList_Profile_Status.SelectedIndex = 0 Then
            ' get the profiles
            ds = service.get_config(netshell_user, netshell_password)

            If Not IsNothing(ds) Then
                'commit the dataset
                Netshell_dsX.Clear()
                Netshell_dsX.Merge(ds)
            End If
        ElseIf DropDownList_Profile_Status.SelectedIndex = 1 Then
            Netshell_dsX.Clear()

            ' get all 
            ds = service.get_config(netshell_user, netshell_password)

            If Not IsNothing(ds) AndAlso ds.tblCreditRule.Rows.Count > 0 Then
                Dim j As Int64
                For j = 0 To ds.tblCreditRule.Rows.Count - 1 Step 1
                    Dim rowsrc1, rowdest1 As netshell_ds.tblCreditRuleRow
                    rowsrc1 = CType(ds.tblCreditRule.Rows(j), netshell_ds.tblCreditRuleRow)
                    If Not IsNothing(rowsrc1) AndAlso rowsrc1.is_rule_active Then
                        rowdest1 = Netshell_dsX.tblCreditRule.NewtblCreditRuleRow
                        rowdest1.ItemArray = rowsrc1.ItemArray
                        Netshell_dsX.tblCreditRule.Rows.Add(rowdest1)
                    End If
                Next
            End If
        Else
            Netshell_dsX.Clear()

            ' get all 
            ds = service.get_config(netshell_user, netshell_password)

            If Not IsNothing(ds) AndAlso ds.tblCreditRule.Rows.Count > 0 Then
                Dim j As Int64
                For j = 0 To ds.tblCreditRule.Rows.Count - 1 Step 1
                    Dim rowsrc1, rowdest1 As netshell_ds.tblCreditRuleRow
                    rowsrc1 = CType(ds.tblCreditRule.Rows(j), netshell_ds.tblCreditRuleRow)
                    If Not IsNothing(rowsrc1) AndAlso Not rowsrc1.is_rule_active Then
                        rowdest1 = Netshell_dsX.tblCreditRule.NewtblCreditRuleRow
                        rowdest1.ItemArray = rowsrc1.ItemArray
                        Netshell_dsX.tblCreditRule.Rows.Add(rowdest1)
                    End If
                Next
            End If
        End If
        DataGridService.DataSource = Netshell_dsX.tblCreditRule
        ' The new page index is set before DataBind so the bind renders that page of the freshly
        ' rebuilt list.
        DataGridService.CurrentPageIndex = e.NewPageIndex
        Me.DataBind()
        Exit Sub
error_handler:
        Response.Redirect("error.aspx?description=" + Server.UrlEncode(Err.Description) + "&url=" + Server.UrlEncode(Request.Url.ToString))

    End Sub

    ''' <summary>
    ''' Deletes the credit rule whose primary key equals key from the given dataset only; saving is
    ''' left to the caller, which passes the dataset to set_config.
    ''' </summary>
    Public Function remove_rule(ByVal key As String, ByVal ds As netshell_ds) As Boolean
        On Error GoTo error_handler
        ' FindByid looks the row up by primary key and gives Nothing when no row has that id, so
        ' an unknown key is simply ignored.
        Dim row As netshell_ds.tblCreditRuleRow = ds.tblCreditRule.FindByid(key)

        If Not IsNothing(row) Then
            ' Delete marks the row as deleted; the change reaches the service only when the caller
            ' writes the dataset back.
            row.Delete()
        End If

        ' True is returned whether or not a matching row existed; on an error, control falls
        ' through error_handler without a Return, so the function yields the default False.
        Return True
error_handler:
    End Function

End Class
