Imports Xunit

Public Class SignInTests
    <Fact>
    Public Sub AdminSignsInAndAnonymousGoesToLogin()
        Dim anonymous As New Browser()
        anonymous.Open("Users.aspx")
        Assert.Contains("Login.aspx", anonymous.Url)

        Dim admin As Browser = Browser.SignedIn("admin", "Admin#2026")
        Assert.EndsWith("/Users.aspx", admin.Url)
        Assert.Contains("ddlUserType", admin.Html)

        Assert.Contains("Login.aspx", Browser.SignedIn("admin", "wrong").Url)
    End Sub
End Class
