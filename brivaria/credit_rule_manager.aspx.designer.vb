Partial Public Class credit_rule_manager

    '''<summary>
    '''DropDownList_Profile_Status control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DropDownList_Profile_Status As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''Panel_Top control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Panel_Top As Global.System.Web.UI.WebControls.Panel

    '''<summary>
    '''HeaderFooter1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents HeaderFooter1 As SiteFooter

    '''<summary>
    '''Label1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

    '''<summary>
    '''DataGridService control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents DataGridService As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''Form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Form1 As Global.System.Web.UI.HtmlControls.HtmlForm

    '''<summary>
    '''InitializeComponent - This call is required by the Web Form Designer.
    '''</summary>
    '''<remarks>
    '''DO NOT MODIFY THE CONTENTS OF THIS METHOD WITH THE CODE EDITOR.
    ''' </remarks>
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

    '''<summary>
    '''Netshell_dsX control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents Netshell_dsX As Global.service.netshell.netshell_ds
End Class
