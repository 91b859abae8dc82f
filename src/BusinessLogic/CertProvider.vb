Imports Polst.Model

Namespace Polst.BusinessLogic
    Public Class CertProvider
        Public Function GetCerts() As List(Of Cert)
            ' Inactive certs are listed too, sorted by name, and Id is read as a 16-bit integer to
            ' match User.CertId.
            Return Read("SELECT id, name, active FROM certs ORDER BY name",
                        Function(r) New Cert With {.Id = r.GetInt16(0), .Name = r.GetString(1), .Active = r.GetBoolean(2)})
        End Function
    End Class
End Namespace
