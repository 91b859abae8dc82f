' Admin-only page for creating a user account or editing an existing one. On the first request,
' Page_Load turns away non-admins and binds the access-level and cert lists through BindPageData.
' It then either fills the form through LoadUser when a "user" request parameter is present, or
' sets defaults for a new account. The hidden txtMode field carries "add" or "edit" across
' postbacks, and btnSubmit_Click uses it to choose between UpdateUser and CreateUser. Password
' reset goes through ASP.NET Membership, and cancel returns to Users.aspx with the incoming
' status.
Imports Polst.BusinessLogic
Imports System.Web.Security
Imports System.Web.UI.WebControls
Imports System.Configuration.Provider

Partial Class Apps_ManageUser
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' All form setup happens only on the first request; on postbacks the controls keep their
    ''' values through view state.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            'Check that user is an administrator
            If Not User.IsInRole("admin") Then
                ' Passing True ends the response by aborting the thread, and the resulting
                ' ThreadAbortException is swallowed by the first Catch, so a redirect never
                ' reaches the error label or the error mail.
                Response.Redirect("~/apps/NoAccess.aspx", True)
            End If
            If Not Page.IsPostBack Then
                If Not Request.Params("status") Is Nothing Then
                    ' Kept in view state so the value survives the page's own postbacks.
                    ViewState("status") = Request.Params("status")
                End If

                ' This must run before LoadUser, because LoadUser selects items in rblAccessLevel
                ' and ddlCert, and those items only exist after binding.
                BindPageData()
                'Check to see if user param has been passed in
                If Not IsNothing(Request.Params("user")) Then
                    ' In edit mode the username cannot be changed, because btnSubmit_Click looks
                    ' the account up again by txtUsername.Text.
                    txtMode.Value = "edit"
                    txtUsername.Enabled = False
                    LoadUser(Request.Params("user"))
                    rfValPassword.Enabled = False
                Else
                    ' A new account needs a password, cannot start locked, and has no password to
                    ' reset, so those rows are hidden.
                    rfValPassword.Enabled = True
                    chkAccountLocked.Enabled = False
                    tclHead.InnerHtml = "Create User"
                    txtMode.Value = "add"
                    trwReset1.Visible = False
                    trwReset2.Visible = False
                    chkAccountActive.Checked = True

                    Dim liRole As ListItem = rblRole.Items.FindByValue("user")
                    If Not IsNothing(liRole) Then
                        liRole.Selected = True
                    End If

                    ' The first access level is the default; an empty list makes this throw, and
                    ' the general Catch reports it.
                    rblAccessLevel.Items(0).Selected = True

                End If
            End If
        Catch Tex As Threading.ThreadAbortException
            'Ignore can get when response.redirect is called

        Catch ex As Exception
            lblMessage.Text = "Error: " + ex.Message
            lblMessage.Visible = True
            Dim oMail As ErrorHandler = New ErrorHandler()
            oMail.SendErrorEmail(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Both lists get their sources first, and then one page-wide DataBind fills them together.
    ''' </summary>
    Private Sub BindPageData()
        Dim oLevel As AccessLevelProvider = New AccessLevelProvider()
        rblAccessLevel.DataSource = oLevel.GetAccessLevels()
        rblAccessLevel.DataTextField = "Name"
        rblAccessLevel.DataValueField = "Id"

        Dim oCert As CertProvider = New CertProvider()
        ' Only active certs are listed, so a user whose cert is inactive will show no cert in
        ' LoadUser.
        ddlCert.DataSource = From Certs In oCert.GetCerts
                             Where Certs.Active
        ddlCert.DataTextField = "Name"
        ddlCert.DataValueField = "id"


        Me.Page.DataBind()

        ' The blank item is inserted after DataBind, because binding rebuilds the items. With
        ' certs A and B the list becomes "", A, B, and index 0 means "no cert", which
        ' btnSubmit_Click relies on.
        ddlCert.Items.Insert(0, New ListItem("", ""))
    End Sub


    ''' <summary>
    ''' Load user info into the form
    ''' </summary>
    ''' <param name="Username">username</param>
    Private Sub LoadUser(ByVal Username As String)

        Try
            trwPassword1.Visible = True
            trwPassword2.Visible = True
            trwReset1.Visible = True
            trwReset2.Visible = True

            ' The heading and the lookup read the "user" request parameter directly, and the value
            ' is HTML-encoded before it goes into markup.
            tclHead.InnerHtml = "Manage User - " + Server.HtmlEncode(Request.Params("user"))
            Dim oUserProvider As UserProvider = New UserProvider()
            Dim oUserInfo As Polst.Model.User = oUserProvider.GetUser(Request.Params("user"))
            txtEmail.Text = oUserInfo.Email
            txtUsername.Text = oUserInfo.Username
            txtUsername.ReadOnly = True
            txtPhoneNumber.Text = oUserInfo.Phone
            txtLicense.Text = oUserInfo.License

            ' The lock box is enabled only for a locked account, so an admin can clear a lock but
            ' not set one here; password reset is blocked while the account is locked, and the
            ' password boxes are disabled in both branches.
            If oUserInfo.IsLocked Then
                chkAccountLocked.Checked = True
                chkAccountLocked.Enabled = True
                txtPassword1.Enabled = False
                txtPassword2.Enabled = False
                btnResetPassword.Enabled = False
            Else
                chkAccountLocked.Enabled = False
                txtPassword1.Enabled = False
                txtPassword2.Enabled = False
                btnResetPassword.Enabled = True
            End If

            Dim liRole As ListItem = rblRole.Items.FindByValue(oUserInfo.Role)
            If Not IsNothing(liRole) Then
                ' The previous selection is cleared first, so only the stored role stays selected.
                rblRole.SelectedIndex = -1
                liRole.Selected = True
            End If

            ' With no selection the drop-down shows its first, blank item, which is what happens
            ' when the user has no cert or the cert is not in the active list.
            ddlCert.SelectedIndex = -1
            If Not IsNothing(oUserInfo.CertId) Then
                Dim liCert As ListItem = ddlCert.Items.FindByValue(oUserInfo.CertId)
                If Not IsNothing(liCert) Then
                    liCert.Selected = True
                End If
            End If

            txtFName.Text = oUserInfo.FirstName
            txtLName.Text = oUserInfo.LastName
            chkAccountActive.Checked = oUserInfo.Active
            rfValPassword.Enabled = False
            ' If the stored level is not in the list, FindByValue returns Nothing, and the
            ' exception lands in the Catch below.
            rblAccessLevel.Items.FindByValue(oUserInfo.AccessLevel.ToString).Selected = True
            chkEpolstSigner.Checked = oUserInfo.CanSignEpolstForms


        Catch tex As Threading.ThreadAbortException
            'Ignore can get when response.redirect is called

        Catch ex As Exception
            lblMessage.Text = "Error: " + ex.Message
            lblMessage.Visible = True
            Dim oMail As ErrorHandler = New ErrorHandler()
            oMail.SendErrorEmail(ex)
        End Try
    End Sub


    Protected Sub btnSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        If Page.IsValid Then
            ' A signer needs a cert; SelectedIndex < 1 covers both the blank item and no
            ' selection.
            If chkEpolstSigner.Checked = True AndAlso ddlCert.SelectedIndex < 1 Then
                lblMessage.Text = "A Cert must be selected if a user is going to Sign EpolstForms"
                lblMessage.Visible = True
            Else


                ' certID stays Nothing unless a real cert is chosen; the string value is converted
                ' implicitly, so "3" becomes 3.
                Dim certID As Short?
                If ddlCert.SelectedIndex > 0 Then certID = ddlCert.SelectedValue
                'UPDATE THE DATABASE
                If txtMode.Value = "edit" Then
                    Try
                        Dim oUserProvider As UserProvider = New UserProvider()
                        ' The account is read again to get its UserID; the username box is
                        ' read-only in edit mode, so it still names the loaded user.
                        Dim MemberShipUser As Polst.Model.User = oUserProvider.GetUser(txtUsername.Text.Trim())

                        oUserProvider.UpdateUser(MemberShipUser.UserID, MemberShipUser.Username, txtFName.Text.Trim(), txtLName.Text.Trim(), _
                                                    txtEmail.Text.Trim, chkAccountActive.Checked, txtLicense.Text.Trim, _
                                                    txtPhoneNumber.Text.Trim, _
                                                    rblAccessLevel.SelectedValue, chkEpolstSigner.Checked, chkAccountLocked.Checked, rblRole.SelectedValue, certID)

                        ' Change Password 
                        If txtPassword1.Text.Trim.Length > 0 Then
                            ' The stored Password is passed as the old password, and the change
                            ' happens only when a new one was typed.
                            MemberShipUser.ChangePassword(MemberShipUser.Password, txtPassword1.Text.Trim())
                        End If

                        lblMessage.Text = "The Account was updated successfully"
                        lblMessage.Visible = True
                    Catch ex As MembershipCreateUserException
                        ' Membership and provider errors are only shown; unexpected errors below
                        ' are also mailed.
                        lblMessage.Text = "Error: " + ex.Message
                        lblMessage.Visible = True
                    Catch ex As ProviderException
                        lblMessage.Text = "Error: " + ex.Message
                        lblMessage.Visible = True
                    Catch ex As Exception
                        lblMessage.Text = "Error: " + ex.Message
                        lblMessage.Visible = True
                        Dim oMail As ErrorHandler = New ErrorHandler()
                        oMail.SendErrorEmail(ex)
                    End Try
                Else
                    'CREATE A NEW USER
                    Try
                        Dim oUserProvider As UserProvider = New UserProvider()
                        ' The password is passed as typed, without trimming, while most other text
                        ' fields are trimmed.
                        oUserProvider.CreateUser(txtUsername.Text.Trim(), txtPassword1.Text, _
                                                 rblRole.SelectedValue, txtEmail.Text.Trim(), txtFName.Text.Trim, _
                                                 txtLName.Text.Trim, chkAccountActive.Checked, _
                                                 txtLicense.Text.Trim, txtPhoneNumber.Text, _
                                                 rblAccessLevel.SelectedValue, chkEpolstSigner.Checked, certID)

                        lblMessage.Text = "The Account was created successfully"
                        lblMessage.Visible = True
                        ' Switching to edit mode means a second submit updates this account
                        ' instead of trying to create it again, and the password is no longer
                        ' required.
                        txtMode.Value = "edit"
                        rfValPassword.Enabled = False
                        txtUsername.Enabled = False
                        tclHead.InnerHtml = "Manage User - " + Server.HtmlEncode(txtUsername.Text)
                    Catch tex As Threading.ThreadAbortException
                        'Ignore can get when response.redirect is called

                    Catch ex As MembershipCreateUserException
                        lblMessage.Text = "Error: " + ex.Message
                        lblMessage.Visible = True
                    Catch ex As Exception
                        lblMessage.Text = "Error: " + ex.Message
                        lblMessage.Visible = True
                        Dim oMail As ErrorHandler = New ErrorHandler()
                        oMail.SendErrorEmail(ex)
                    End Try
                End If
            End If
        End If
    End Sub

    Protected Sub btnResetPassword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnResetPassword.Click
        Try
            ' The account comes from the "user" request parameter, and ResetPassword returns the
            ' generated password, which is shown to the admin.
            Dim currentUser As MembershipUser = Membership.GetUser(Request.Params("user"))
            lblNewPassword.Text = currentUser.ResetPassword()
        Catch th As Threading.ThreadAbortException
            'Ignore can get when response.redirect is called
        Catch ex As Exception
            Dim oMail As ErrorHandler = New ErrorHandler()
            oMail.SendErrorEmail(ex)
            lblMessage.Text = "ERROR: " + ex.Message
            lblMessage.Visible = True
        End Try
    End Sub

    Protected Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Goes back to the user list, passing the incoming status, or 1 when none was given.
        Response.Redirect("Users.aspx?status=" & IIf(Request.Params("status") Is Nothing, 1, Request.Params("status")))
    End Sub
End Class
