Imports Polst.Model

Namespace Polst.BusinessLogic
    Public Class AccessLevelProvider
        Public Function GetAccessLevels() As List(Of AccessLevel)
            ' Read opens and disposes its own connection for this one query, and each row maps
            ' column 0 to Id and column 1 to Name.
            Return Read("SELECT id, name FROM access_levels ORDER BY id",
                        Function(r) New AccessLevel With {.Id = r.GetInt32(0), .Name = r.GetString(1)})
        End Function
    End Class
End Namespace
