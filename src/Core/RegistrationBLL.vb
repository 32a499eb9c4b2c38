Imports System.Web
Imports Cylaza.Mediware.CAS.Domain
Imports Npgsql

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Saves a new patient; the caller tells success from failure by the runtime type of the
    ''' result, a String patient number when the save works or the Boolean False after the error is
    ''' logged.
    ''' </summary>
    Public Class RegistrationBLL
        ''' <summary>
        ''' Stores the patient as a new patient and returns its number as a String; False, after
        ''' logging, when the save fails.
        ''' </summary>
        Public Function SaveERPatient(patient As PatientDto) As Object
            Try
                ' The new pt_no comes from the sequence patient_no_seq, cast to text, and
                ' RETURNING sends it back as one row with one column, which Rows(0)(0) reads. CInt
                ' throws on a salutation code that is not a whole number, so such input also ends
                ' in the Catch. Only the date part of the birth date is sent.
                Return GetTable("INSERT INTO patient (pt_no, ho_code, sa_code, ptc_ptname, ptc_firstname, ptc_sex, ptd_dob, pt_yearage, pt_monthage, pt_dayage, ptc_pradd1, ptc_mobile, ptc_ent) " &
                                "VALUES (nextval('patient_no_seq')::text, @hocode, @sacode, @fullname, @firstname, @sex, @dob, @years, @months, @days, @address, @mobile, @ent) RETURNING pt_no",
                                New NpgsqlParameter("hocode", patient.mhcode), New NpgsqlParameter("sacode", CInt(patient.SalutationCode)),
                                New NpgsqlParameter("fullname", patient.PtFullName), New NpgsqlParameter("firstname", patient.PtFirstName),
                                New NpgsqlParameter("sex", patient.PtGender), New NpgsqlParameter("dob", patient.PtDOB.Date),
                                New NpgsqlParameter("years", patient.YearAge), New NpgsqlParameter("months", patient.MonthAge),
                                New NpgsqlParameter("days", patient.DayAge), New NpgsqlParameter("address", patient.PrAdd1),
                                New NpgsqlParameter("mobile", patient.PtMobile), New NpgsqlParameter("ent", patient.Ptc_Ent)).Rows(0)(0).ToString()
            Catch ex As Exception
                Dim genFun As New GenFunction
                ' The log line reads the raw URL from HttpContext.Current, so this path needs a
                ' current HTTP request.
                genFun.AddToLogFile(("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl), ex)
                ' The exception is not rethrown; False is the only failure signal the caller gets.
                Return False
            End Try
        End Function
    End Class
End Namespace
