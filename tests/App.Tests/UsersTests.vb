Imports System.Text.RegularExpressions
Imports Xunit

Public Class UsersTests
    Private ReadOnly admin As Browser = Browser.SignedIn("admin", "Admin#2026")

    <Fact>
    Public Sub ListsTheChosenTypeAndKeepsTheChoiceOnPostback()
        Dim name As String = Browser.NewName()
        ' An inactive account must appear only under status 0.
        admin.CreateUser(name, "pw", "chkAccountActive", Nothing)

        admin.Open("Users.aspx?status=0")
        Assert.Contains("<option selected=""selected"" value=""0"">Inactive", admin.Html)
        Assert.Contains(">" & name & "</a>", admin.Html)

        ' Posting the drop-down as __EVENTTARGET imitates its auto-postback, and the new choice
        ' must both replace the list and stay selected.
        admin.Post("__EVENTTARGET", "ddlUserType", "ddlUserType", "1")
        Assert.Contains("<option selected=""selected"" value=""1"">Active", admin.Html)
        Assert.DoesNotContain(name, admin.Html)
    End Sub

    <Fact>
    Public Sub NewGoesToTheCreateFormWithTheChosenType()
        admin.Open("Users.aspx?status=0")
        ' New carries the list's status over to the create form.
        admin.Post("btnlNew", "New")
        Assert.EndsWith("/ManageUser.aspx?status=0", admin.Url)
    End Sub

    <Fact>
    Public Sub EditLinkGoesToThatUsersForm()
        admin.Open("Users.aspx?status=1")
        ' Picks the postback target of the link whose text is admin; the page encodes the quotes
        ' in the script as &#39;.
        Dim link As String = Regex.Match(admin.Html, "__doPostBack\(&#39;([^&]+)&#39;,&#39;&#39;\)"">admin<").Groups(1).Value
        admin.Post("__EVENTTARGET", link)
        Assert.EndsWith("/ManageUser.aspx?user=admin&status=1", admin.Url)
    End Sub

    <Fact>
    Public Sub AjaxRebindShowsNewUsersAndRebindAndNavigateTheNewLastPage()
        Dim rebound As Browser = Browser.SignedIn("admin", "Admin#2026")
        Dim navigated As Browser = Browser.SignedIn("admin", "Admin#2026")
        rebound.Open("Users.aspx")
        navigated.Open("Users.aspx")
        ' Ten more users make one more page than the two lists were bound with.
        Dim names As New List(Of String)
        For i As Integer = 1 To 10
            names.Add(Browser.NewName())
            admin.CreateUser(names.Last(), "pw")
        Next

        ' RadAjaxManager1 as target makes the stub raise AjaxRequest with Rebind. The newest name
        ' must show, since NewName sorts newer names earlier.
        rebound.Post("__EVENTTARGET", "RadAjaxManager1", "__EVENTARGUMENT", "Rebind")
        Assert.Contains(">" & names.Last() & "</a>", rebound.Html)
        ' Exactly ten edit links means the rebound list still shows a single page of ten rows.
        Assert.Equal(10, Regex.Matches(rebound.Html, "\$lnkEdit&#39;").Count)

        ' RebindAndNavigate should move to the new last page, so no page after the current one may
        ' be linked.
        navigated.Post("__EVENTTARGET", "RadAjaxManager1", "__EVENTARGUMENT", "RebindAndNavigate")
        ' The current page number renders as a plain span, while the other pages are Page$n
        ' postback links.
        Dim shown As Integer = CInt(Regex.Match(navigated.Html, "<span>(\d+)</span>").Groups(1).Value)
        For Each linked As Match In Regex.Matches(navigated.Html, "Page\$(\d+)")
            Assert.True(CInt(linked.Groups(1).Value) < shown, "a page after page " & shown & " is linked")
        Next
    End Sub
End Class
