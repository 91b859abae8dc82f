Imports System.Collections.Specialized

Namespace Polst.BusinessLogic
    ''' <summary>
    ''' Signs in, changes and resets passwords over the users table. Passwords are kept as given, so
    ''' User.Password is what ChangePassword compares. maxInvalidPasswordAttempts failed sign-ins in a
    ''' row lock the account.
    ''' </summary>
    Public Class PolstMembershipProvider
        Inherits MembershipProvider

        Public Overrides ReadOnly Property MaxInvalidPasswordAttempts As Integer = 5

        Public Overrides Sub Initialize(name As String, config As NameValueCollection)
            If config("maxInvalidPasswordAttempts") IsNot Nothing Then
                ' Sets the backing field, because the property is read-only; a value that is not a
                ' whole number makes CInt throw while the provider starts.
                _MaxInvalidPasswordAttempts = CInt(config("maxInvalidPasswordAttempts"))
            End If
            MyBase.Initialize(name, config)
        End Sub

        Public Overrides Function ValidateUser(username As String, password As String) As Boolean
            Dim account As Polst.Model.User = GetUser(username, False)
            ' Inactive and locked accounts are refused before the password is compared, so the
            ' right password neither unlocks the account nor clears its count.
            If account Is Nothing OrElse Not account.Active OrElse account.IsLocked Then
                Return False
            End If
            ' This is an ordinary case-sensitive string comparison against the stored text, which
            ' matches PasswordFormat Clear.
            If account.Password = password Then
                ' A correct sign-in zeroes the count, so only failures in a row lead to a lock.
                Execute("UPDATE users SET failed_attempts = 0 WHERE user_id = @p0", account.UserID)
                Return True
            End If
            ' Every SET expression reads the row's old failed_attempts, hence the + 1 in both;
            ' with the default 5, the fifth failure in a row takes the count from 4 to 5 and sets
            ' is_locked, since 4 + 1 >= 5.
            Execute("UPDATE users SET failed_attempts = failed_attempts + 1, is_locked = failed_attempts + 1 >= @p1 WHERE user_id = @p0",
                    account.UserID, MaxInvalidPasswordAttempts)
            Return False
        End Function

        Public Overrides Function GetUser(username As String, userIsOnline As Boolean) As MembershipUser
            ' UserProvider gives Nothing for an unknown name, which ValidateUser treats as a
            ' refusal, and userIsOnline is not used.
            Return New UserProvider().GetUser(username)
        End Function

        Public Overrides Function ChangePassword(username As String, oldPassword As String, newPassword As String) As Boolean
            ' Gives True only when exactly one row matched both the username and the old password;
            ' an unknown user or a wrong old password updates nothing and gives False.
            Return Execute("UPDATE users SET password = @p2 WHERE username = @p0 AND password = @p1", username, oldPassword, newPassword) = 1
        End Function

        Public Overrides Function ResetPassword(username As String, answer As String) As String
            ' Mono's GeneratePassword may give "<" or "&", which request validation refuses at sign-in
            ' and the page's label would show as markup.
            Dim password As String
            Do
                ' Ten characters; MinRequiredNonAlphanumericCharacters is 0, so no symbols are
                ' demanded, although the generator may still include some.
                password = Membership.GeneratePassword(10, MinRequiredNonAlphanumericCharacters)
            Loop While password.IndexOfAny("<&".ToCharArray()) >= 0
            ' answer is not checked, and failed_attempts and is_locked are left as they are; no
            ' row updated means the username is unknown.
            If Execute("UPDATE users SET password = @p1 WHERE username = @p0", username, password) = 0 Then
                Throw New ProviderException("The user was not found.")
            End If
            Return password
        End Function

        Public Overrides Property ApplicationName As String
        Public Overrides ReadOnly Property EnablePasswordReset As Boolean = True
        Public Overrides ReadOnly Property EnablePasswordRetrieval As Boolean = False
        Public Overrides ReadOnly Property MinRequiredNonAlphanumericCharacters As Integer = 0
        Public Overrides ReadOnly Property MinRequiredPasswordLength As Integer = 1
        Public Overrides ReadOnly Property PasswordAttemptWindow As Integer = 0
        ''' <summary>
        ''' Clear fits the code above, which stores and compares passwords as plain text.
        ''' </summary>
        Public Overrides ReadOnly Property PasswordFormat As MembershipPasswordFormat = MembershipPasswordFormat.Clear
        Public Overrides ReadOnly Property PasswordStrengthRegularExpression As String = ""
        Public Overrides ReadOnly Property RequiresQuestionAndAnswer As Boolean = False
        Public Overrides ReadOnly Property RequiresUniqueEmail As Boolean = False

        ''' <summary>
        ''' Each member from here to the end throws NotSupportedException, and accounts are created
        ''' and edited through UserProvider.
        ''' </summary>
        Public Overrides Function ChangePasswordQuestionAndAnswer(username As String, password As String, newPasswordQuestion As String, newPasswordAnswer As String) As Boolean
            Throw New NotSupportedException()
        End Function

        Public Overrides Function CreateUser(username As String, password As String, email As String, passwordQuestion As String, passwordAnswer As String, isApproved As Boolean, providerUserKey As Object, ByRef status As MembershipCreateStatus) As MembershipUser
            Throw New NotSupportedException()
        End Function

        Public Overrides Function DeleteUser(username As String, deleteAllRelatedData As Boolean) As Boolean
            Throw New NotSupportedException()
        End Function

        Public Overrides Function FindUsersByEmail(emailToMatch As String, pageIndex As Integer, pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
            Throw New NotSupportedException()
        End Function

        Public Overrides Function FindUsersByName(usernameToMatch As String, pageIndex As Integer, pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetAllUsers(pageIndex As Integer, pageSize As Integer, ByRef totalRecords As Integer) As MembershipUserCollection
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetNumberOfUsersOnline() As Integer
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetPassword(username As String, answer As String) As String
            Throw New NotSupportedException()
        End Function

        ''' <summary>
        ''' Only the lookup by username is supported, so this overload by providerUserKey throws.
        ''' </summary>
        Public Overrides Function GetUser(providerUserKey As Object, userIsOnline As Boolean) As MembershipUser
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetUserNameByEmail(email As String) As String
            Throw New NotSupportedException()
        End Function

        Public Overrides Function UnlockUser(userName As String) As Boolean
            Throw New NotSupportedException()
        End Function

        Public Overrides Sub UpdateUser(user As MembershipUser)
            Throw New NotSupportedException()
        End Sub
    End Class
End Namespace
