Imports Npgsql

Namespace Polst.BusinessLogic
    ''' <summary>Runs SQL on the site's PostgreSQL database; the values are the parameters @p0, @p1, ...</summary>
    Friend Module Database

        Private Function Command(sql As String, values() As Object) As NpgsqlCommand
            Dim connection As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("Polst").ConnectionString)
            connection.Open()
            Dim cmd As New NpgsqlCommand(sql, connection)
            For i As Integer = 0 To values.Length - 1
                ' A Nothing value is sent as SQL NULL, so an empty CertId, for example, is stored
                ' as NULL.
                cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
            Next
            Return cmd
        End Function

        Function Execute(sql As String, ParamArray values() As Object) As Integer
            ' The connection is disposed along with the command, which closes it, since each call
            ' opens its own.
            Using cmd As NpgsqlCommand = Command(sql, values), connection As NpgsqlConnection = cmd.Connection
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Function Read(Of T)(sql As String, map As Func(Of IDataRecord, T), ParamArray values() As Object) As List(Of T)
            Dim rows As New List(Of T)
            ' The reader is declared last, so it is disposed first, before its command and
            ' connection. map must copy what it needs from the record, because the reader moves on
            ' to the next row.
            Using cmd As NpgsqlCommand = Command(sql, values), connection As NpgsqlConnection = cmd.Connection, reader As NpgsqlDataReader = cmd.ExecuteReader()
                While reader.Read()
                    rows.Add(map(reader))
                End While
            End Using
            Return rows
        End Function
    End Module
End Namespace
