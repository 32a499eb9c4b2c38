Namespace Cylaza.Mediware.CAS.Domain
    ''' <summary>
    ''' A patient as the registration page fills it in.
    ''' </summary>
    Public Class PatientDto
        Public Property PtFullName As String
        Public Property PtFirstName As String
        ''' <summary>
        ''' Kept as text, but the save converts it with CInt for sa_code, so it must hold a whole
        ''' number.
        ''' </summary>
        Public Property SalutationCode As String
        Public Property PtGender As String
        ''' <summary>
        ''' Only its date part is saved and compared in the duplicate check.
        ''' </summary>
        Public Property PtDOB As Date
        ''' <summary>
        ''' The three age parts are saved as given; nothing here checks them against PtDOB.
        ''' </summary>
        Public Property DayAge As Integer
        Public Property MonthAge As Integer
        Public Property YearAge As Integer
        Public Property PrAdd1 As String
        Public Property PtMobile As String
        ''' <summary>
        ''' Saved in the ho_code column.
        ''' </summary>
        Public Property mhcode As String
        Public Property Ptc_Ent As String
    End Class
End Namespace
