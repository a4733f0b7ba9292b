Namespace Cylaza.Mediware.CAS.Core

    ''' <summary>Runs queries on the database that web.config's connection string "EMR" names.</summary>
    Public Module DataAccess

        ''' <summary>Fills a table from strSql, whose @p0, @p1, ... take values in order.</summary>
        Public Function GetDataTable(strSql As String, ParamArray values() As Object) As DataTable
            Dim dt As New DataTable
            Using con As New Npgsql.NpgsqlConnection(System.Configuration.ConfigurationManager.ConnectionStrings("EMR").ConnectionString)
                Using cmd As New Npgsql.NpgsqlCommand(strSql, con)
                    For i As Integer = 0 To values.Length - 1
                        cmd.Parameters.AddWithValue("p" & i, If(values(i), DBNull.Value))
                    Next
                    Using da As New Npgsql.NpgsqlDataAdapter(cmd)
                        da.Fill(dt)
                    End Using
                End Using
            End Using
            Return dt
        End Function

    End Module

End Namespace
