Namespace Polst.Model
    ''' <summary>An account, as the site's membership provider keeps it.</summary>
    Public Class User
        Inherits MembershipUser

        Public Sub New(userId As Integer, username As String, email As String, active As Boolean, isLocked As Boolean, created As Date)
            ' Membership.Provider must be configured before a User is built. created fills every
            ' date slot from creation to last lockout, and the password question and comment are
            ' Nothing.
            MyBase.New(Membership.Provider.Name, username, userId, email, Nothing, Nothing, active, isLocked, created, created, created, created, created)
            ' userId also goes to the base as providerUserKey, typed as Object there.
            Me.UserID = userId
        End Sub

        Public ReadOnly Property UserID As Integer
        Public Property Password As String
        Public Property Role As String
        Public Property FirstName As String
        Public Property LastName As String
        Public Property License As String
        Public Property Phone As String
        Public Property AccessLevel As Integer
        Public Property CanSignEpolstForms As Boolean
        Public Property CertId As Short?

        ''' <summary>
        ''' Reads IsApproved, so Active follows any later change to IsApproved.
        ''' </summary>
        Public ReadOnly Property Active As Boolean
            Get
                Return IsApproved
            End Get
        End Property

        Public ReadOnly Property IsLocked As Boolean
            Get
                ' Reads the base's IsLockedOut, which ValidateUser checks through this property.
                Return IsLockedOut
            End Get
        End Property
    End Class
End Namespace
