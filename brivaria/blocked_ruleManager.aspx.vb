' Shows the blocked rules from the netshell service configuration in a paged data grid, and only
' administrators can use it. Each handler fetches the whole configuration with
' module_global.service.get_config. It then fills the page's own dataset, Netshell_dsX, with
' either every rule or only the rules whose is_rule_active matches the status drop-down, and binds
' the grid to its tblBlockedRule table. Page_Init builds a new, empty Netshell_dsX on every
' request, so each postback handler must refill it before binding. Removing a rule deletes it in
' the fetched copy through remove_rule and writes the whole configuration back as XML with
' set_config.
Imports service.netshell
Imports System.Web.Mail
Imports System.Web.UI.WebControls

Public Class blocked_rule_manager
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Filter for the grid. Index 0 shows all rules, index 1 shows only active rules, and any other
    ''' index shows only inactive rules. Every handler below branches on SelectedIndex in this way.
    ''' </summary>
    Protected WithEvents DropDownList_Profile_Status As Global.System.Web.UI.WebControls.DropDownList
    Protected WithEvents Panel_Top As Global.System.Web.UI.WebControls.Panel
    Protected WithEvents HeaderFooter1 As Global.brivaria.SiteFooter
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label
    Protected WithEvents DataGridService As Global.System.Web.UI.WebControls.DataGrid
    Protected WithEvents Form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Netshell_dsX = New service.netshell.netshell_ds
        CType(Me.Netshell_dsX, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'Netshell_dsX
        '
        Me.Netshell_dsX.DataSetName = "netshell_ds"
        Me.Netshell_dsX.Locale = New System.Globalization.CultureInfo("en-US")
        CType(Me.Netshell_dsX, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

    ''' <summary>
    ''' Page-owned copy that the grid is bound to. It is created empty in InitializeComponent on
    ''' each request and is not kept between postbacks, so every handler clears it and refills it
    ''' from a new get_config result.
    ''' </summary>
    Protected WithEvents Netshell_dsX As Global.service.netshell.netshell_ds

    ''' <summary>
    ''' Runs before Load and before the control events, so Netshell_dsX already exists when they use
    ''' it.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Response.Redirect ends the request by throwing ThreadAbortException, which On Error also
        ' catches. The handler checks for that case, so a redirect from the sign-out branch ends
        ' the response instead of being reported as an error.
        On Error GoTo ErrorHandler
        ' Only administrators get the navigation bar. Anyone else is signed out of forms
        ' authentication and sent to the login page with a message in the query string.
        If module_global.isAdministrator = True Then

            ' Every add_nav_item call below passes the same size, colour, font, effect and sound
            ' arguments; only the caption and the target differ.
            Dim nv As New NavWebControl.NavBar()
            nv.font.Size = FontUnit.XXSmall

            nv.add_nav_item("Home", "default.aspx", 14, 150, "Hover", _
                            "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, _
                            "glow", "", "sound/drip.au")

            ' Passes the literal key new, whereas the grid's edit command passes the id of an
            ' existing rule.
            nv.add_nav_item("New Blocked Rule", "blocked_rule.aspx?key=new", 14, 150, "Hover", _
                            "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, _
                            "glow", "", "sound/drip.au")
            nv.add_nav_item("Service Manager", "service_manager.aspx", 14, 150, "Hover", _
                            "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, _
                            "glow", "", "sound/drip.au")

            nv.add_nav_item("Help [User Guide]", "UG001.pdf", 14, 150, "Hover", _
                            "#f5f5f5", "#dcdcdc", "#000000", "Verdana", "", 10, _
                            "glow", "", "sound/drip.au")

            Panel_Top.Controls.Add(nv)

        Else
            System.Web.Security.FormsAuthentication.SignOut()
            Response.Redirect("login.aspx?message=Please login as netshell administrator&ReturnUrl=profile_manager.aspx")

        End If


        ' On the first request the grid shows all rules, which matches index 0 of the drop-down.
        ' On postbacks the event handlers rebuild the grid instead.
        If Not IsPostBack Then
            Dim Netshell_dx As netshell_ds
            Netshell_dx = module_global.service.get_config(module_global.netshell_user, module_global.netshell_password)

            ' If get_config returns Nothing, the dataset stays empty and the grid is not bound.
            If Not IsNothing(Netshell_dx) Then
                ' Clearing before Merge means the dataset holds only the fetched rows and does not
                ' combine them with earlier contents.
                Me.Netshell_dsX.Clear()
                Me.Netshell_dsX.Merge(Netshell_dx)

                Me.DataGridService.DataSource = Me.Netshell_dsX.tblBlockedRule
                DataBind()

            End If
        End If
        Exit Sub

ErrorHandler:
        If TypeOf Err.GetException() Is System.Threading.ThreadAbortException Then Response.End()
        ' Any other error sends the user to error.aspx with the error text and the URL of the
        ' failing page. Both are URL-encoded so that characters such as & and ? stay intact in the
        ' query string.
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString))

    End Sub


    ''' <summary>
    ''' Rebuilds the data for the newly chosen filter and returns the grid to its first page. For
    ''' example, if the grid was on page 3 and the new filter leaves only one page of rows, the old
    ''' index 2 would point past the last page.
    ''' </summary>
    Private Sub DropDownList_Profile_Status_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DropDownList_Profile_Status.SelectedIndexChanged
        On Error GoTo ErrorHandler
        Dim Netshell_dx As netshell_ds
        If DropDownList_Profile_Status.SelectedIndex = 0 Then 'All
            Netshell_dx = module_global.service.get_config(module_global.netshell_user, module_global.netshell_password)
            If Not IsNothing(Netshell_dx) Then
                Me.Netshell_dsX.Clear()
                Me.Netshell_dsX.Merge(Netshell_dx)
            End If

        ElseIf DropDownList_Profile_Status.SelectedIndex = 1 Then 'Active
            Me.Netshell_dsX.Clear()

            Netshell_dx = module_global.service.get_config(module_global.netshell_user, module_global.netshell_password)
            If Not IsNothing(Netshell_dx) Then 'refresh master
                ' Copies the matching rows one at a time. Each new row is created from
                ' Netshell_dsX's table and takes the source row's ItemArray, because a DataRow
                ' belongs to one table and cannot be added to another table directly. For example,
                ' if there are three rules and two of them have is_rule_active set to True, the
                ' grid gets those two.
                If Netshell_dx.tblBlockedRule.Rows.Count > 0 Then
                    Dim ir As netshell_ds.tblBlockedRuleRow
                    Dim row As netshell_ds.tblBlockedRuleRow
                    Dim i As Long
                    For i = 0 To Netshell_dx.tblBlockedRule.Rows.Count - 1
                        ir = Netshell_dx.tblBlockedRule.Rows(i)
                        If Not IsNothing(ir) Then
                            If ir.is_rule_active = True Then 'service is active

                                row = Netshell_dsX.tblBlockedRule.NewtblBlockedRuleRow
                                row.ItemArray = ir.ItemArray
                                Me.Netshell_dsX.tblBlockedRule.Rows.Add(row)

                            End If
                        End If

                    Next
                End If
            End If

        Else   'not(active)
            ' Index 2 or higher lands here and keeps only the rules whose is_rule_active is False.
            Me.Netshell_dsX.Clear()
            Netshell_dx = module_global.service.get_config(module_global.netshell_user, module_global.netshell_password)
            If Not IsNothing(Netshell_dx) Then 'refresh master
                If Netshell_dx.tblBlockedRule.Rows.Count > 0 Then
                    Dim ir As netshell_ds.tblBlockedRuleRow
                    Dim row As netshell_ds.tblBlockedRuleRow
                    Dim i As Long
                    For i = 0 To Netshell_dx.tblBlockedRule.Rows.Count - 1
                        ir = Netshell_dx.tblBlockedRule.Rows(i)
                        If Not IsNothing(ir) Then
                            If ir.is_rule_active = False Then 'service is not active

                                row = Netshell_dsX.tblBlockedRule.NewtblBlockedRuleRow
                                row.ItemArray = ir.ItemArray
                                Me.Netshell_dsX.tblBlockedRule.Rows.Add(row)

                            End If
                        End If

                    Next
                End If
            End If
        End If

        Me.DataGridService.CurrentPageIndex = 0
        Me.DataGridService.DataSource = Me.Netshell_dsX.tblBlockedRule
        DataBind()
        Exit Sub

ErrorHandler:
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString))
    End Sub

    ''' <summary>
    ''' Handles the grid's row buttons. The command name edit redirects to blocked_rule.aspx with
    ''' the row's CommandArgument as the key, and remove deletes that rule and saves the
    ''' configuration. Both names are compared exactly; any other name leaves the data unchanged and
    ''' only rebuilds the grid for the current filter.
    ''' </summary>
    Private Sub ItemCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) Handles DataGridService.ItemCommand
        On Error GoTo ErrorHandler
        Dim Netshell_dx As netshell_ds
        If DropDownList_Profile_Status.SelectedIndex = 0 Then 'All
            Netshell_dx = module_global.service.get_config(module_global.netshell_user, module_global.netshell_password)
            If Not IsNothing(Netshell_dx) Then
                If e.CommandName = "edit" Then
                    ' The redirect throws ThreadAbortException. The ErrorHandler at the end of
                    ' this method turns that into Response.End, so the rest of the handler does
                    ' not run.
                    Response.Redirect("blocked_rule.aspx?key=" + e.CommandArgument)
                ElseIf e.CommandName = "remove" Then
                    ' remove_rule only marks the row as deleted in this fetched copy. GetXml
                    ' leaves out rows in the Deleted state, so the XML sent to set_config no
                    ' longer contains the rule.
                    remove_rule(e.CommandArgument, Netshell_dx)
                    module_global.service.set_config(module_global.netshell_user, module_global.netshell_password, Netshell_dx.GetXml)
                    Me.DataGridService.CurrentPageIndex = 0
                End If

                ' In the All branch the copy that was just edited is merged directly rather than
                ' fetched again. The two filtered branches fetch again after the write.
                Me.Netshell_dsX.Clear()
                Me.Netshell_dsX.Merge(Netshell_dx)

            End If

        ElseIf DropDownList_Profile_Status.SelectedIndex = 1 Then 'active
            Netshell_dx = module_global.service.get_config(module_global.netshell_user, module_global.netshell_password)
            If Not IsNothing(Netshell_dx) Then
                If e.CommandName = "edit" Then
                    Response.Redirect("blocked_rule.aspx?key=" + e.CommandArgument)
                ElseIf e.CommandName = "remove" Then
                    remove_rule(e.CommandArgument, Netshell_dx)
                    module_global.service.set_config(module_global.netshell_user, module_global.netshell_password, Netshell_dx.GetXml)
                    Me.DataGridService.CurrentPageIndex = 0
                End If

                Me.Netshell_dsX.Clear()
                ' Fetches a second time after any set_config call, so the filtered grid reflects
                ' what the service returns after the removal.
                Netshell_dx = module_global.service.get_config(module_global.netshell_user, module_global.netshell_password)
                If Not IsNothing(Netshell_dx) Then 'refresh master
                    If Netshell_dx.tblBlockedRule.Rows.Count > 0 Then
                        Dim ir As netshell_ds.tblBlockedRuleRow
                        Dim row As netshell_ds.tblBlockedRuleRow
                        Dim i As Long
                        For i = 0 To Netshell_dx.tblBlockedRule.Rows.Count - 1
                            ir = Netshell_dx.tblBlockedRule.Rows(i)
                            If Not IsNothing(ir) Then
                                If ir.is_rule_active = True Then 'service is active

                                    row = Netshell_dsX.tblBlockedRule.NewtblBlockedRuleRow
                                    row.ItemArray = ir.ItemArray
                                    Me.Netshell_dsX.tblBlockedRule.Rows.Add(row)

                                End If
                            End If

                        Next
                    End If
                End If
            End If

        Else   'not(active)
            ' Same steps as the active branch, but keeps only the rules whose is_rule_active is
            ' False.
            Netshell_dx = module_global.service.get_config(module_global.netshell_user, module_global.netshell_password)
            If Not IsNothing(Netshell_dx) Then
                If e.CommandName = "edit" Then
                    Response.Redirect("blocked_rule.aspx?key=" + e.CommandArgument)
                ElseIf e.CommandName = "remove" Then
                    remove_rule(e.CommandArgument, Netshell_dx)
                    module_global.service.set_config(module_global.netshell_user, module_global.netshell_password, Netshell_dx.GetXml)
                    Me.DataGridService.CurrentPageIndex = 0
                End If

                Me.Netshell_dsX.Clear()
                Netshell_dx = module_global.service.get_config(module_global.netshell_user, module_global.netshell_password)
                If Not IsNothing(Netshell_dx) Then 'refresh master
                    If Netshell_dx.tblBlockedRule.Rows.Count > 0 Then
                        Dim ir As netshell_ds.tblBlockedRuleRow
                        Dim row As netshell_ds.tblBlockedRuleRow
                        Dim i As Long
                        For i = 0 To Netshell_dx.tblBlockedRule.Rows.Count - 1
                            ir = Netshell_dx.tblBlockedRule.Rows(i)
                            If Not IsNothing(ir) Then
                                If ir.is_rule_active = False Then 'service is not active

                                    row = Netshell_dsX.tblBlockedRule.NewtblBlockedRuleRow
                                    row.ItemArray = ir.ItemArray
                                    Me.Netshell_dsX.tblBlockedRule.Rows.Add(row)

                                End If
                            End If

                        Next
                    End If
                End If
            End If
        End If

        ' The page index stays as it was unless a remove command reset it to 0 above.
        Me.DataGridService.DataSource = Me.Netshell_dsX.tblBlockedRule
        DataBind()
        Exit Sub

ErrorHandler:
        If TypeOf Err.GetException() Is System.Threading.ThreadAbortException Then Response.End()
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString))
    End Sub

    ''' <summary>
    ''' Refills Netshell_dsX with the same filter logic as the drop-down handler, because the
    ''' dataset is empty on this postback and the grid would otherwise bind to an empty table. It
    ''' then moves to the page that the pager asked for.
    ''' </summary>
    Private Sub PageIndexChanged(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DataGridService.PageIndexChanged
        On Error GoTo ErrorHandler
        Dim Netshell_dx As netshell_ds
        If DropDownList_Profile_Status.SelectedIndex = 0 Then 'All
            Netshell_dx = module_global.service.get_config(module_global.netshell_user, module_global.netshell_password)
            If Not IsNothing(Netshell_dx) Then
                Me.Netshell_dsX.Clear()
                Me.Netshell_dsX.Merge(Netshell_dx)
            End If

        ElseIf DropDownList_Profile_Status.SelectedIndex = 1 Then 'Active
            Me.Netshell_dsX.Clear()

            Netshell_dx = module_global.service.get_config(module_global.netshell_user, module_global.netshell_password)
            If Not IsNothing(Netshell_dx) Then 'refresh master
                If Netshell_dx.tblBlockedRule.Rows.Count > 0 Then
                    Dim ir As netshell_ds.tblBlockedRuleRow
                    Dim row As netshell_ds.tblBlockedRuleRow
                    Dim i As Long
                    For i = 0 To Netshell_dx.tblBlockedRule.Rows.Count - 1
                        ir = Netshell_dx.tblBlockedRule.Rows(i)
                        If Not IsNothing(ir) Then
                            If ir.is_rule_active = True Then 'service is active

                                row = Netshell_dsX.tblBlockedRule.NewtblBlockedRuleRow
                                row.ItemArray = ir.ItemArray
                                Me.Netshell_dsX.tblBlockedRule.Rows.Add(row)

                            End If
                        End If

                    Next
                End If
            End If

        Else   'not(active)
            Me.Netshell_dsX.Clear()
            Netshell_dx = module_global.service.get_config(module_global.netshell_user, module_global.netshell_password)
            If Not IsNothing(Netshell_dx) Then 'refresh master
                If Netshell_dx.tblBlockedRule.Rows.Count > 0 Then
                    Dim ir As netshell_ds.tblBlockedRuleRow
                    Dim row As netshell_ds.tblBlockedRuleRow
                    Dim i As Long
                    For i = 0 To Netshell_dx.tblBlockedRule.Rows.Count - 1
                        ir = Netshell_dx.tblBlockedRule.Rows(i)
                        If Not IsNothing(ir) Then
                            If ir.is_rule_active = False Then 'service is not active

                                row = Netshell_dsX.tblBlockedRule.NewtblBlockedRuleRow
                                row.ItemArray = ir.ItemArray
                                Me.Netshell_dsX.tblBlockedRule.Rows.Add(row)

                            End If
                        End If

                    Next
                End If
            End If
        End If

        Me.DataGridService.DataSource = Me.Netshell_dsX.tblBlockedRule
        ' Set before DataBind so that the rebind renders the requested page of the refilled table.
        Me.DataGridService.CurrentPageIndex = e.NewPageIndex
        DataBind()
        Exit Sub

ErrorHandler:
        Response.Redirect("error.aspx?description=" & Server.UrlEncode(Err.Description) & "&url=" & Server.UrlEncode(Request.Url.ToString))

    End Sub

    ''' <summary>
    ''' Looks up the rule by its primary key id and deletes it in ds; the caller must still save ds
    ''' for the removal to last. A key with no matching row changes nothing and still returns True.
    ''' If the lookup or the delete raises an error, control jumps past Return True to the end of
    ''' the function, which then returns False, the default value of a Boolean.
    ''' </summary>
    Public Function remove_rule(ByVal key As String, ByVal ds As netshell_ds) As Boolean
        On Error GoTo ErrorHandler
        Dim r As netshell_ds.tblBlockedRuleRow
        r = ds.tblBlockedRule.FindByid(key)
        If Not IsNothing(r) Then
            r.Delete()
        End If
        Return True

ErrorHandler:
    End Function

End Class
