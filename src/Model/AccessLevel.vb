Namespace Polst.Model
    ''' <summary>
    ''' One row of access_levels, as AccessLevelProvider reads it.
    ''' </summary>
    Public Class AccessLevel
        Public Property Id As Integer
        Public Property Name As String
    End Class
End Namespace
