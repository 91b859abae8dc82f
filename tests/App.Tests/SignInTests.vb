Imports Xunit

Public Class SignInTests
    <Fact>
    Public Sub AdminSignsInAndAnonymousGoesToLogin()
        Dim anonymous As New Browser()
        anonymous.Open("Users.aspx")
        ' An anonymous request is redirected to sign in, so the final URL holds Login.aspx.
        Assert.Contains("Login.aspx", anonymous.Url)

        Dim admin As Browser = Browser.SignedIn("admin", "Admin#2026")
        ' An admin lands on Users.aspx, and its type drop-down shows that the list page rendered.
        Assert.EndsWith("/Users.aspx", admin.Url)
        Assert.Contains("ddlUserType", admin.Html)
    End Sub

    <Fact>
    Public Sub NonAdminGetsNoAccessAndWrongOrInactiveSignInsAreRefused()
        Dim admin As Browser = Browser.SignedIn("admin", "Admin#2026")
        Dim name As String = Browser.NewName()
        admin.CreateUser(name, "pw", "rblRole", "user")
        Assert.Contains("Login.aspx", Browser.SignedIn(name, "wrong").Url)

        Dim user As Browser = Browser.SignedIn(name, "pw")
        ' A user-role account signs in but is sent to NoAccess, both on sign-in and when opening
        ' an admin page directly.
        Assert.EndsWith("/apps/NoAccess.aspx", user.Url)
        user.Open("ManageUser.aspx")
        Assert.EndsWith("/apps/NoAccess.aspx", user.Url)

        Dim inactive As String = Browser.NewName()
        ' With chkAccountActive left out the account is inactive, and ValidateUser refuses it even
        ' with the right password.
        admin.CreateUser(inactive, "pw", "chkAccountActive", Nothing)
        Assert.Contains("Login.aspx", Browser.SignedIn(inactive, "pw").Url)
    End Sub
End Class
