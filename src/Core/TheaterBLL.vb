Imports System.Web
Imports Cylaza.Mediware.CAS.Domain
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    Public Class TheaterBLL
        ''' <summary>
        ''' The patients on file with the same name, ignoring case and outer spaces, and the same
        ''' date of birth; Nothing, after logging, when the check fails.
        ''' </summary>
        Public Function ValidateDuplicatePatient(patient As PatientDto) As DataTable
            Try
                Return GetTable("SELECT pt_no AS ""PT_NO"", ptc_ptname AS ""PTC_PTNAME"", ptd_dob AS ""PTD_DOB"", " &
                                "CASE ptc_sex WHEN 'M' THEN 'Male' WHEN 'F' THEN 'Female' WHEN 'T' THEN 'Transgender' WHEN 'O' THEN 'Others' END AS ""GENDER"", " &
                                "ptc_pradd1 AS ""PTC_PRADD1"" FROM patient WHERE upper(trim(ptc_ptname)) = upper(trim(@name)) AND ptd_dob = @dob ORDER BY pt_no",
                                New NpgsqlParameter("name", patient.PtFullName), New NpgsqlParameter("dob", patient.PtDOB.Date))
            Catch ex As Exception
                Dim genFun As New GenFunction
                genFun.AddToLogFile(("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl), ex)
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
