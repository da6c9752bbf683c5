Namespace Cylaza.Sysatro.CAS.Core
    ''' <summary>
    ''' Runs one query against the hospital database (connection string "CAS" in Web.config);
    ''' the values are passed as the parameters @p0, @p1, ...
    ''' </summary>
    Friend Module DataAccess
        Friend Function GetDataTable(ByVal sql As String, ByVal ParamArray values() As Object) As DataTable
            Dim table As New DataTable()
            Using connection As New Npgsql.NpgsqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
                Using command As New Npgsql.NpgsqlCommand(sql, connection)
                    For i As Integer = 0 To values.Length - 1
                        command.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
                    Next
                    Using adapter As New Npgsql.NpgsqlDataAdapter(command)
                        adapter.Fill(table)
                    End Using
                End Using
            End Using
            Return table
        End Function
    End Module
End Namespace
