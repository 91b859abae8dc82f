Namespace Polst.Model
    ''' <summary>
    ''' One row of certs, as CertProvider reads it.
    ''' </summary>
    Public Class Cert
        Public Property Id As Short
        Public Property Name As String
        Public Property Active As Boolean
    End Class
End Namespace
