Namespace Polst.BusinessLogic
    ''' <summary>Each account has one role, the users table's role column.</summary>
    Public Class PolstRoleProvider
        Inherits RoleProvider

        ''' <summary>
        ''' Read returns one element per matching row, so this gives the account's single role, or
        ''' an empty array for an unknown username.
        ''' </summary>
        Public Overrides Function GetRolesForUser(username As String) As String()
            Return Read("SELECT role FROM users WHERE username = @p0", Function(r) r.GetString(0), username).ToArray()
        End Function

        Public Overrides Function IsUserInRole(username As String, roleName As String) As Boolean
            ' Enumerable.Contains compares exactly and case-sensitively, so an unknown user is in
            ' no role, and each call runs a new query.
            Return GetRolesForUser(username).Contains(roleName)
        End Function

        ''' <summary>
        ''' No query reads this, because roles are not kept per application.
        ''' </summary>
        Public Overrides Property ApplicationName As String

        ''' <summary>
        ''' Roles are set through the users table's role column by UserProvider, so each
        ''' role-management member from here on throws NotSupportedException.
        ''' </summary>
        Public Overrides Sub AddUsersToRoles(usernames() As String, roleNames() As String)
            Throw New NotSupportedException()
        End Sub

        Public Overrides Sub CreateRole(roleName As String)
            Throw New NotSupportedException()
        End Sub

        Public Overrides Function DeleteRole(roleName As String, throwOnPopulatedRole As Boolean) As Boolean
            Throw New NotSupportedException()
        End Function

        Public Overrides Function FindUsersInRole(roleName As String, usernameToMatch As String) As String()
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetAllRoles() As String()
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetUsersInRole(roleName As String) As String()
            Throw New NotSupportedException()
        End Function

        Public Overrides Sub RemoveUsersFromRoles(usernames() As String, roleNames() As String)
            Throw New NotSupportedException()
        End Sub

        Public Overrides Function RoleExists(roleName As String) As Boolean
            Throw New NotSupportedException()
        End Function
    End Class
End Namespace
