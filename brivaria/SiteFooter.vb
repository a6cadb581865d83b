''' <summary>
''' The site's footer, on every page.
''' </summary>
Public Class SiteFooter
    Inherits System.Web.UI.UserControl
End Class
