Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    Public Class CANewRegistrationBLL
        ''' <summary>
        ''' The titles (SaCode, SaAlias) whose alias starts with the filter; "" gives them all.
        ''' </summary>
        Public Function GetSalutationForRegistration(filter As String) As DataTable
            Return GetTable("SELECT sa_code AS ""SaCode"", sa_alias AS ""SaAlias"" FROM salutation WHERE sa_alias ILIKE @filter || '%' ORDER BY sa_code",
                            New NpgsqlParameter("filter", filter))
        End Function
    End Class
End Namespace
