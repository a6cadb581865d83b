Imports System.Web
Imports System.Web.Configuration
Imports System.Web.Security

''' <summary>
''' What every page shares: the netshell service, the signed-in user's credentials for it, and who
''' the administrator is.
''' </summary>
Public Module module_global
    Public service As New service.netshell.functions.netshell_service

    ' The credentials belong to the signed-in user's session; login.aspx sets them.
    Public Property netshell_user() As Object
        Get
            Return HttpContext.Current.Session("netshell_user")
        End Get
        Set(ByVal value As Object)
            HttpContext.Current.Session("netshell_user") = value
        End Set
    End Property

    Public Property netshell_password() As Object
        Get
            Return HttpContext.Current.Session("netshell_password")
        End Get
        Set(ByVal value As Object)
            HttpContext.Current.Session("netshell_password") = value
        End Set
    End Property

    ' The key that the sign-in page signs its call to the service with.
    Public ReadOnly Property netsended_key() As String
        Get
            Return WebConfigurationManager.AppSettings("netsended_key")
        End Get
    End Property

    Public Function isAdministrator() As Boolean
        Return HttpContext.Current.Request.IsAuthenticated AndAlso HttpContext.Current.User.Identity.Name.Equals("system@netshell")
    End Function

    Public Function encrypt(ByVal text As String) As String
        Return FormsAuthentication.HashPasswordForStoringInConfigFile(text, "MD5")
    End Function
End Module
