Imports System.Web.Configuration
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Runs SQL on the PostgreSQL database of the connection string "CAS" in web.config.
    ''' </summary>
    Friend Module Database
        Function GetTable(sql As String, ParamArray parameters() As NpgsqlParameter) As DataTable
            Dim table As New DataTable
            Using connection As New NpgsqlConnection(WebConfigurationManager.ConnectionStrings("CAS").ConnectionString),
                  adapter As New NpgsqlDataAdapter(sql, connection)
                adapter.SelectCommand.Parameters.AddRange(parameters)
                adapter.Fill(table)
            End Using
            Return table
        End Function
    End Module
End Namespace
