Partial Class _error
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
        ' Shows whatever the redirecting page put in "url" and "description", where given. "url" is
        ' read from the query string alone, since the server variables hold a URL of their own.
        If Len(Request.QueryString("url")) > 0 Then
            ' Both values come from the request, so they are HTML-encoded before going into label
            ' markup.
            Label5.Text = "<center> ERROR URL: " & Server.HtmlEncode(Request.QueryString("url").ToUpper) & "</center>"
        End If
        If Len(Request.Params("description")) > 0 Then
            ' Appends, so the description appears below the URL line.
            Label5.Text = Label5.Text & "<center> <BR> Error : " & Server.HtmlEncode(Request.Params("description")) & "</center>"
        End If
    End Sub

End Class
