Imports System.Configuration
Imports Npgsql

Namespace Cylaza.Sysatro.CAS.Core
    ' Runs queries against the database named by the EMR connection string in web.config.
    Friend Module DataAccess
        ''' <summary>
        ''' Fills a new table from sql with every given parameter bound by name. Connection, command
        ''' and adapter are all disposed before returning, so the table stays usable after the
        ''' connection has closed.
        ''' </summary>
        Public Function GetDataTable(ByVal sql As String, ByVal ParamArray parameters() As NpgsqlParameter) As DataTable
            Dim dt As New DataTable()
            Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString)
                Using cmd As New NpgsqlCommand(sql, con)
                    cmd.Parameters.AddRange(parameters)
                    Using da As New NpgsqlDataAdapter(cmd)
                        ' Fill opens and closes the connection itself; a query matching nothing
                        ' yields a table with zero rows.
                        da.Fill(dt)
                    End Using
                End Using
            End Using
            Return dt
        End Function
    End Module
End Namespace
