Imports Polst.Model

Namespace Polst.BusinessLogic
    ''' <summary>Reads and writes the accounts in the users table.</summary>
    Public Class UserProvider
        ''' <summary>
        ''' ReadUser reads these columns by position, so adding or moving a column here means
        ''' changing its indexes too.
        ''' </summary>
        Private Const SelectUsers As String = "SELECT user_id, username, email, active, is_locked, created, password, role, first_name, last_name, license, phone, access_level, can_sign, cert_id FROM users"

        Private Shared Function ReadUser(r As IDataRecord) As User
            ' Only cert_id is checked for NULL, so any other NULL column makes its Get call throw;
            ' a NULL cert_id becomes a CertId of Nothing.
            Return New User(r.GetInt32(0), r.GetString(1), r.GetString(2), r.GetBoolean(3), r.GetBoolean(4), r.GetDateTime(5)) With {
                .Password = r.GetString(6), .Role = r.GetString(7), .FirstName = r.GetString(8), .LastName = r.GetString(9),
                .License = r.GetString(10), .Phone = r.GetString(11), .AccessLevel = r.GetInt32(12), .CanSignEpolstForms = r.GetBoolean(13),
                .CertId = If(r.IsDBNull(14), CType(Nothing, Short?), r.GetInt16(14))}
        End Function

        ''' <summary>The account, or Nothing when there is none of that name.</summary>
        Public Function GetUser(username As String) As User
            ' FirstOrDefault gives Nothing when no row has exactly this name.
            Return Read(SelectUsers & " WHERE username = @p0", AddressOf ReadUser, username).FirstOrDefault()
        End Function

        ''' <summary>The active (status 1) or inactive (status 0) accounts.</summary>
        Public Function GetUsers(status As Integer) As List(Of User)
            ' status = 1 is sent as a Boolean, so any status other than 1, such as 2, lists the
            ' inactive accounts just as 0 does.
            Return Read(SelectUsers & " WHERE active = @p0 ORDER BY username", AddressOf ReadUser, status = 1)
        End Function

        Public Sub CreateUser(username As String, password As String, role As String, email As String, firstName As String,
                              lastName As String, active As Boolean, license As String, phone As String,
                              accessLevel As Integer, canSignEpolstForms As Boolean, certId As Short?)
            ' A taken name throws before anything is written, with DuplicateUserName as the
            ' exception's StatusCode.
            If GetUser(username) IsNot Nothing Then
                Throw New MembershipCreateUserException(MembershipCreateStatus.DuplicateUserName)
            End If
            ' user_id, is_locked, failed_attempts and created are not set here, and a certId of
            ' Nothing is stored as NULL.
            Execute("INSERT INTO users (username, password, role, email, first_name, last_name, active, license, phone, access_level, can_sign, cert_id) " &
                    "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11)",
                    username, password, role, email, firstName, lastName, active, license, phone, accessLevel, canSignEpolstForms, certId)
        End Sub

        ''' <summary>Saves the account's fields; an account saved as not locked starts its failed sign-ins anew.</summary>
        Public Sub UpdateUser(userId As Integer, username As String, firstName As String, lastName As String, email As String,
                              active As Boolean, license As String, phone As String, accessLevel As Integer,
                              canSignEpolstForms As Boolean, locked As Boolean, role As String, certId As Short?)
            ' The row is found by userId and username is not written. @p9 appears twice, so saving
            ' locked as False also zeroes failed_attempts, while True keeps the count.
            Execute("UPDATE users SET first_name = @p1, last_name = @p2, email = @p3, active = @p4, license = @p5, phone = @p6, " &
                    "access_level = @p7, can_sign = @p8, is_locked = @p9, failed_attempts = CASE WHEN @p9 THEN failed_attempts ELSE 0 END, " &
                    "role = @p10, cert_id = @p11 WHERE user_id = @p0",
                    userId, firstName, lastName, email, active, license, phone, accessLevel, canSignEpolstForms, locked, role, certId)
        End Sub
    End Class
End Namespace
