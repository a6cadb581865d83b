Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Xunit

''' <summary>
''' The site as start.sh serves it, on a port of these tests' own, stopped when the tests end.
''' </summary>
Public Class Site
    Implements IDisposable

    Public Const Port As Integer = 8181
    Private ReadOnly server As Process

    Public Sub New()
        Me.New(Port)
    End Sub

    Protected Sub New(ByVal port As Integer)
        Dim root As String = AppContext.BaseDirectory
        Do Until File.Exists(Path.Combine(root, "start.sh"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        server = Process.Start(New ProcessStartInfo("bash", "start.sh " & Port) With {.WorkingDirectory = root})
        Using client As New HttpClient()
            For i As Integer = 1 To 240
                Try
                    If client.GetAsync("http://127.0.0.1:" & Port & "/login.aspx").Result.IsSuccessStatusCode Then Return
                Catch ex As AggregateException
                End Try
                Thread.Sleep(500)
            Next
        End Using
        Dispose()
        Throw New TimeoutException("the site did not start")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", "-TERM " & server.Id).WaitForExit()
        server.WaitForExit()
    End Sub
End Class

<CollectionDefinition("site")>
Public Class SiteCollection
    Implements ICollectionFixture(Of Site)
End Class

''' <summary>
''' A second site, for tests that change the seed data beyond what the others expect.
''' </summary>
Public Class OwnSite
    Inherits Site

    Public Shadows Const Port As Integer = 8183

    Public Sub New()
        MyBase.New(Port)
    End Sub
End Class

<CollectionDefinition("own site")>
Public Class OwnSiteCollection
    Implements ICollectionFixture(Of OwnSite)
End Class

''' <summary>
''' A new user's browser: keeps its cookies, follows redirects, and posts a page's form back with
''' the fields a browser would send.
''' </summary>
Public Class Browser
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    Private ReadOnly port As Integer
    Public Url As String
    Public Page As String

    Public Sub New(Optional ByVal port As Integer = Site.Port)
        Me.port = port
    End Sub

    Public Function [Get](ByVal path As String) As String
        Return Answer(client.GetAsync("http://127.0.0.1:" & port & "/" & path).Result)
    End Function

    ''' <summary>Posts the form back through target (a control's name, or "" for a button given among
    ''' the fields), with the fields given as name, value, name, value... changed.</summary>
    Public Function Post(ByVal target As String, ByVal ParamArray fields() As String) As String
        Dim form As New Dictionary(Of String, String)
        For Each m As Match In Regex.Matches(Page, "<input([^>]*)>")
            Dim type As String = Attribute(m.Value, "type")
            If Attribute(m.Value, "name") Is Nothing OrElse m.Value.Contains("disabled=") OrElse type = "submit" OrElse
                ((type = "checkbox" OrElse type = "radio") AndAlso Not m.Value.Contains("checked=")) Then Continue For
            form(Attribute(m.Value, "name")) = If(Attribute(m.Value, "value"), If(type = "checkbox", "on", ""))
        Next
        For Each m As Match In Regex.Matches(Page, "<select[^>]*name=""([^""]*)""[^>]*>(.*?)</select>", RegexOptions.Singleline)
            Dim options As MatchCollection = Regex.Matches(m.Groups(2).Value, "<option[^>]*>")
            Dim chosen As Match = options.FirstOrDefault(Function(o) o.Value.Contains("selected="))
            If options.Count > 0 Then form(m.Groups(1).Value) = Attribute(If(chosen, options(0)).Value, "value")
        Next
        For Each m As Match In Regex.Matches(Page, "<textarea[^>]*name=""([^""]*)""[^>]*>\r?\n?(.*?)</textarea>", RegexOptions.Singleline)
            form(m.Groups(1).Value) = WebUtility.HtmlDecode(m.Groups(2).Value)
        Next
        For i As Integer = 0 To fields.Length - 2 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        form("__EVENTTARGET") = target
        Dim action As New Uri(New Uri(Url), Attribute(Regex.Match(Page, "<form[^>]*>").Value, "action"))
        Return Answer(client.PostAsync(action, New FormUrlEncodedContent(form)).Result)
    End Function

    ''' <summary>A browser signed in as the administrator.</summary>
    Public Shared Function Admin(Optional ByVal port As Integer = Site.Port) As Browser
        Dim browser As New Browser(port)
        browser.SignIn("system@netshell", "netshell-admin")
        Return browser
    End Function

    Public Function SignIn(ByVal user As String, ByVal password As String) As String
        [Get]("login.aspx")
        Return Post("", "UserName", user, "UserPass", password, "ButtonLogin", "Sign in")
    End Function

    ''' <summary>The control that posts back the link labelled label, in the table row that holds text.</summary>
    Public Function Target(ByVal text As String, ByVal label As String) As String
        For Each row As String In Page.Split("<tr")
            Dim m As Match = Regex.Match(row, "__doPostBack\(&#39;([^&]*)&#39;,&#39;&#39;\)"">" & Regex.Escape(label) & "<")
            If row.Contains(text) AndAlso m.Success Then Return m.Groups(1).Value
        Next
        Throw New InvalidOperationException("no link " & label & " beside " & text)
    End Function

    ''' <summary>The value that the form would post for a field; Nothing for a box not ticked.</summary>
    Public Function Field(ByVal name As String) As String
        For Each input As Match In Regex.Matches(Page, "<input[^>]*name=""" & Regex.Escape(name) & """[^>]*>")
            Dim type As String = Attribute(input.Value, "type")
            If (type <> "checkbox" AndAlso type <> "radio") OrElse input.Value.Contains("checked=") Then Return If(Attribute(input.Value, "value"), If(type = "checkbox", "on", ""))
        Next
        Dim m As Match = Regex.Match(Page, "<select[^>]*name=""" & Regex.Escape(name) & """.*?</select>", RegexOptions.Singleline)
        Return Attribute(Regex.Match(m.Value, "<option[^>]*selected=[^>]*>").Value, "value")
    End Function

    Private Function Answer(ByVal response As HttpResponseMessage) As String
        Url = response.RequestMessage.RequestUri.ToString()
        Page = response.Content.ReadAsStringAsync().Result
        Return Page
    End Function

    Private Shared Function Attribute(ByVal tag As String, ByVal name As String) As String
        Dim m As Match = Regex.Match(tag, "\s" & name & "=""([^""]*)""")
        Return If(m.Success, WebUtility.HtmlDecode(m.Groups(1).Value), Nothing)
    End Function
End Class
