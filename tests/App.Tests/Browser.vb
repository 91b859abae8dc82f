Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions

''' <summary>Goes through the site at 127.0.0.1:8080 as a browser does: cookies, redirects, form posts.</summary>
Public Class Browser
    Private ReadOnly client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    Private Shared count As Integer
    Public Property Url As String
    Public Property Html As String

    Public Shared Function SignedIn(username As String, password As String) As Browser
        Dim b As New Browser()
        b.Open("Login.aspx")
        b.Post("Login1$UserName", username, "Login1$Password", password, "Login1$LoginButton", "Log In")
        Return b
    End Function

    ''' <summary>A new username; the newer, the earlier it sorts, so a new account is on a list's first page.</summary>
    Public Shared Function NewName() As String
        Return "t" & (Long.MaxValue - DateTime.UtcNow.Ticks) & Threading.Interlocked.Increment(count) Mod 10
    End Function

    ''' <summary>Submits ManageUser.aspx's create form with its defaults and these name, value pairs on top.</summary>
    Public Function CreateUser(username As String, password As String, ParamArray fields() As String) As String
        Open("ManageUser.aspx")
        Return Post({"txtUsername", username, "txtPassword1", password, "txtPassword2", password, "btnSubmit", "Submit"}.Concat(fields).ToArray())
    End Function

    Public Function Open(path As String) As String
        Return Take(client.GetAsync("http://127.0.0.1:8080/" & path).Result)
    End Function

    ''' <summary>Posts the page's form with its current values and these name, value pairs on top (Nothing leaves one out).</summary>
    Public Function Post(ParamArray fields() As String) As String
        Dim form As New Dictionary(Of String, String)
        For Each input As Match In Regex.Matches(Html, "<input ([^>]*)>")
            Dim attributes As String = input.Groups(1).Value
            Dim type As String = Attribute(attributes, "type")
            If attributes.Contains("disabled") OrElse ((type = "checkbox" OrElse type = "radio") AndAlso Not attributes.Contains("checked")) OrElse type = "submit" Then Continue For
            form(Attribute(attributes, "name")) = If(Attribute(attributes, "value"), If(type = "checkbox", "on", ""))
        Next
        For Each selected As Match In Regex.Matches(Html, "<select name=""([^""]+)""(?:(?!</select>).)*?<option selected=""selected"" value=""([^""]*)""", RegexOptions.Singleline)
            form(selected.Groups(1).Value) = selected.Groups(2).Value
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
            If fields(i + 1) Is Nothing Then form.Remove(fields(i))
        Next
        Return Take(client.PostAsync(Url, New FormUrlEncodedContent(form)).Result)
    End Function

    Private Shared Function Attribute(attributes As String, name As String) As String
        Dim found As Match = Regex.Match(attributes, "\b" & name & "=""([^""]*)""")
        Return If(found.Success, WebUtility.HtmlDecode(found.Groups(1).Value), Nothing)
    End Function

    Private Function Take(response As HttpResponseMessage) As String
        Url = response.RequestMessage.RequestUri.ToString()
        Html = response.Content.ReadAsStringAsync().Result
        Return Html
    End Function
End Class
