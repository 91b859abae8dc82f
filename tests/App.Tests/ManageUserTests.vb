Imports System.IO
Imports System.Text.RegularExpressions
Imports Xunit

Public Class ManageUserTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with its own signed-in admin
    ''' session.
    ''' </summary>
    Private ReadOnly admin As Browser = Browser.SignedIn("admin", "Admin#2026")

    Private Shared Function SignsIn(username As String, password As String) As Boolean
        ' A refused sign-in leaves the browser on Login.aspx, so any other landing URL counts as
        ' signed in.
        Return Not Browser.SignedIn(username, password).Url.Contains("Login.aspx")
    End Function

    Private Shared Sub Lock(username As String)
        ' Five wrong passwords lock the account only while maxInvalidPasswordAttempts is at most
        ' five, the provider's default.
        For i As Integer = 1 To 5
            Assert.False(SignsIn(username, "wrong"))
        Next
    End Sub

    <Fact>
    Public Sub CreateStartsWithDefaultsSavesAndSwitchesToEditMode()
        admin.Open("ManageUser.aspx")
        Assert.Contains(">Create User</th>", admin.Html)
        Assert.Contains("value=""user"" checked=""checked""", admin.Html)
        Assert.Contains("name=""chkAccountActive"" checked=""checked""", admin.Html)
        Assert.Contains("id=""rblAccessLevel_0"" type=""radio"" name=""rblAccessLevel"" value=""1"" checked=""checked""", admin.Html)
        Assert.Contains("name=""chkAccountLocked"" disabled=""disabled""", admin.Html)
        Assert.DoesNotContain("btnResetPassword", admin.Html)

        Dim name As String = Browser.NewName()
        admin.CreateUser(name, "pw1", "txtEmail", "a@example.com", "txtFName", "Ann", "txtLName", "Lee")
        Assert.Contains("The Account was created successfully", admin.Html)
        ' The hidden field holding edit shows that the page switched to edit mode, so its next
        ' submit updates this account instead of creating another.
        Assert.Contains("type=""hidden"" value=""edit""", admin.Html)

        ' CreateUser reopens ManageUser.aspx, so this is a fresh create form, and the repeated
        ' name must hit the duplicate check.
        admin.CreateUser(name, "pw2")
        Assert.Contains("Error: The username is already in use.", admin.Html)
    End Sub

    <Fact>
    Public Sub ValidatorsRefuseMissingOrMismatchedInput()
        ' Each call reopens the create form, so every case starts from the form's defaults.
        admin.CreateUser("", "pw")
        Assert.Contains("Username is required", admin.Html)
        admin.CreateUser(Browser.NewName(), "")
        Assert.Contains("Password is required", admin.Html)
        admin.CreateUser(Browser.NewName(), "pw", "txtPassword2", "other")
        Assert.Contains("The passwords do not match", admin.Html)
        admin.CreateUser(Browser.NewName(), "pw", "txtEmail", "not-an-email")
        Assert.Contains("The email address is not valid", admin.Html)
        Assert.DoesNotContain("successfully", admin.Html)
    End Sub

    <Fact>
    Public Sub LoadsEveryFieldOfAnAccount()
        Dim name As String = Browser.NewName()
        ' Every field is set away from its default, and Nothing drops chkAccountActive from the
        ' post so the account is saved inactive.
        admin.CreateUser(name, "pw", "rblRole", "admin", "txtEmail", "b@example.com", "txtFName", "Bo", "txtLName", "Ray",
                         "txtLicense", "L-7", "txtPhoneNumber", "555-0100", "rblAccessLevel", "2", "chkEpolstSigner", "on",
                         "ddlCert", "2", "chkAccountActive", Nothing)
        admin.Open("ManageUser.aspx?user=" & name)
        Assert.Contains(">Manage User - " & name & "</th>", admin.Html)
        For Each shown As String In {"value=""b@example.com""", "value=""Bo""", "value=""Ray""", "value=""L-7""", "value=""555-0100""",
                                     "value=""admin"" checked=""checked""", "value=""2"" checked=""checked""",
                                     "name=""chkEpolstSigner"" checked=""checked""", "<option selected=""selected"" value=""2"">"}
            Assert.Contains(shown, admin.Html)
        Next
        ' An unchecked box has no checked attribute after its name.
        Assert.DoesNotContain("name=""chkAccountActive"" checked", admin.Html)
        Assert.DoesNotContain("Error", admin.Html)
    End Sub

    <Fact>
    Public Sub UpdateSavesTheFieldsAndUnlocks()
        Dim name As String = Browser.NewName()
        admin.CreateUser(name, "pw")
        ' Locking first makes the page load with chkAccountLocked checked, and leaving that box
        ' out of the post saves the account unlocked with its count zeroed.
        Lock(name)
        admin.Open("ManageUser.aspx?user=" & name)
        admin.Post("txtFName", "Changed", "rblAccessLevel", "3", "ddlCert", "1", "chkAccountLocked", Nothing, "btnSubmit", "Submit")
        Assert.Contains("The Account was updated successfully", admin.Html)

        admin.Open("ManageUser.aspx?user=" & name)
        Assert.Contains("value=""Changed""", admin.Html)
        Assert.Contains("value=""3"" checked=""checked""", admin.Html)
        Assert.Contains("<option selected=""selected"" value=""1"">", admin.Html)
        ' While locked, ValidateUser refuses even the right password, so this sign-in proves the
        ' lock is gone.
        Assert.True(SignsIn(name, "pw"))
    End Sub

    <Fact>
    Public Sub PasswordTypedAfterCreatingChangesIt()
        Dim name As String = Browser.NewName()
        admin.CreateUser(name, "old")
        ' The page is still in edit mode from the create, so this submit changes the new account's
        ' password instead of creating one.
        admin.Post("txtPassword1", "new", "txtPassword2", "new", "btnSubmit", "Submit")
        Assert.Contains("The Account was updated successfully", admin.Html)
        Assert.True(SignsIn(name, "new"))
        Assert.False(SignsIn(name, "old"))
    End Sub

    <Fact>
    Public Sub ResetPasswordShowsANewOneThatSignsIn()
        Dim name As String = Browser.NewName()
        admin.CreateUser(name, "pw")
        admin.Open("ManageUser.aspx?user=" & name)
        admin.Post("btnResetPassword", "Reset Password")
        ' The provider keeps < and & out of generated passwords, so the label shows it as plain
        ' text.
        Dim password As String = Regex.Match(admin.Html, "<span id=""lblNewPassword"">(.+?)</span>").Groups(1).Value
        Assert.NotEqual("", password)
        Assert.True(SignsIn(name, password))
    End Sub

    <Fact>
    Public Sub SignerWithoutCertIsRefusedAndNothingSaved()
        Dim name As String = Browser.NewName()
        admin.CreateUser(name, "pw", "chkEpolstSigner", "on", "ddlCert", "")
        Assert.Contains("A Cert must be selected if a user is going to Sign EpolstForms", admin.Html)
        ' A refused sign-in with the given password shows that no account was stored.
        Assert.False(SignsIn(name, "pw"))
    End Sub

    <Fact>
    Public Sub CancelGoesBackToTheListOfTheStatusPassedIn()
        ' Cancel goes to the list of the status passed in the query, or to the active list, status
        ' 1, when none is passed.
        admin.Open("ManageUser.aspx?status=0")
        admin.Post("btnCancel", "Cancel")
        Assert.EndsWith("/Users.aspx?status=0", admin.Url)
        admin.Open("ManageUser.aspx")
        admin.Post("btnCancel", "Cancel")
        Assert.EndsWith("/Users.aspx?status=1", admin.Url)
    End Sub

    <Fact>
    Public Sub ErrorIsShownAndMailed()
        ' Only mail files written since just before the request count, so an older error mail
        ' cannot pass the check.
        Dim before As DateTime = DateTime.Now.AddSeconds(-1)
        ' A name that was never created makes the page's load fail, which must be both shown and
        ' mailed.
        admin.Open("ManageUser.aspx?user=" & Browser.NewName())
        Assert.Contains("Error: ", admin.Html)
        ' ErrorHandler writes to the pickup directory from mailSettings, and the mail body is
        ' ex.ToString(), whose stack trace names LoadUser.
        Assert.Contains(Directory.GetFiles("/tmp/polst-mail"), Function(mail) File.GetLastWriteTime(mail) > before AndAlso File.ReadAllText(mail).Contains("LoadUser"))
    End Sub

    <Fact>
    Public Sub WrongPasswordsLockTheAccount()
        Dim name As String = Browser.NewName()
        admin.CreateUser(name, "pw")
        Lock(name)
        Assert.False(SignsIn(name, "pw"))
        admin.Open("ManageUser.aspx?user=" & name)
        ' For a locked account the edit page shows the lock box checked and disables password
        ' reset.
        Assert.Contains("name=""chkAccountLocked"" checked=""checked"" />", admin.Html)
        Assert.Contains("name=""btnResetPassword"" value=""Reset Password"" disabled=""disabled""", admin.Html)
    End Sub
End Class
