' Registers a new patient from a single form. On the first request the page checks the session,
' binds the salutation list and blanks every input. The register button cleans and validates the
' inputs, builds a PatientDto and asks TheaterBLL for possible duplicates. If any come back, they
' are shown in a repeater popup; if none do, RegistrationBLL.SaveERPatient saves the patient. The
' continue button saves the same form data without the duplicate check, and both save paths share
' the button disabling and the hidPatNo and hidDataSavedFlag results.
Imports Cylaza.Mediware.CAS.Core
Imports Cylaza.Mediware.CAS.Domain
Imports System.Web.UI.Page
Imports System.Data.SqlClient
Imports System.Web
Imports System.Web.UI
Partial Public Class PharmacyStore_TheatreNewPatientRegistration
    Inherits System.Web.UI.Page


    Dim _DtList As New DataTable
    ''' <summary>
    ''' Shared helper for the session check, logging, date parsing and sending client script in
    ''' every handler.
    ''' </summary>
    Dim _genFun As New GenFunction
    Dim _PharmacyStoreBLL As New PharmacyStoreBLL

    Protected Sub Page_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            ' Runs on every request, postbacks included, before any other work.
            _genFun.CheckSession()

            ' Clearing only on the first request keeps what the user typed across postbacks, which
            ' the click handlers read back.
            If Not IsPostBack Then

                ClearPatientDetails()

            End If
        Catch ex As Exception
            ' The exception is logged with the method name and raw URL and then swallowed, so the
            ' page still renders.
            _genFun.AddToLogFile(("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl), ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills cmbtitle showing SaAlias and posting SaCode, with an empty string as the lookup
    ''' argument; the returned empty string is ignored by its caller.
    ''' </summary>
    Public Function GetSalutation()
        Dim cANewRegistrationBll As New CANewRegistrationBLL
        Dim dtBlldata As DataTable = cANewRegistrationBll.GetSalutationForRegistration("")
        cmbtitle.DataSource = dtBlldata
        cmbtitle.DataTextField = "SaAlias"
        cmbtitle.DataValueField = "SaCode"
        cmbtitle.DataBind()
        Return ""
    End Function

    Protected Sub btnRegistration_ServerClick(sender As Object, e As System.EventArgs) Handles btnRegistration.ServerClick

        Try

            ' The cleaned text is written back into the inputs, so later checks, the continue
            ' handler and the user all see the same value; " O'Neil " becomes "ONeil".
            txtFirstName.Value = txtFirstName.Value.Replace("'", "").Trim()
            txtDOB.Value = txtDOB.Value.Replace("'", "").Trim()
            txtAgeYears.Value = txtAgeYears.Value.Replace("'", "").Trim()
            txtAgeMonths.Value = txtAgeMonths.Value.Replace("'", "").Trim()
            txtAgeDays.Value = txtAgeDays.Value.Replace("'", "").Trim()
            txtAdd1.Value = txtAdd1.Value.Replace("'", "").Trim()
            txtMobile.Value = txtMobile.Value.Replace("'", "").Trim()


            'validations 
            If txtFirstName.Value = "" Then
                ' Checks run in screen order and stop at the first failing field, so one click
                ' shows at most one warning and focuses that field.
                _genFun.RunScript(Me, "ShowError('Warning','First name cannot be blank');", True)
                txtFirstName.Focus()
                Exit Sub
            End If
            ' "Select" is the placeholder value that ClearPatientDetails sets.
            If cmbGender.SelectedValue = "Select" Then
                _genFun.RunScript(Me, "ShowError('Warning','Select gender');", False)
                cmbGender.Focus()
                Exit Sub
            End If
            If txtDOB.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','DOB cannot be blank');", False)
                txtDOB.Focus()
                Exit Sub
            End If
            ' A blank age part fails, but "0" passes, and nothing compares these ages with the
            ' date of birth.
            If txtAgeYears.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Age cannot be blank');", False)
                txtAgeYears.Focus()
                Exit Sub
            End If
            If txtAgeMonths.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Month cannot be blank');", False)
                txtAgeMonths.Focus()
                Exit Sub
            End If
            If txtAgeDays.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Days cannot be blank');", False)
                txtAgeDays.Focus()
                Exit Sub
            End If
            If txtAdd1.Value = "" Then
                _genFun.RunScript(Me, "ShowError('Warning','Address cannot be blank');", False)
                txtAdd1.Focus()
                Exit Sub
            End If

            Dim Rbll As New RegistrationBLL
            Dim PtD As New PatientDto

            ' The single name input fills both the full name and the first name.
            PtD.PtFullName = txtFirstName.Value
            PtD.PtFirstName = txtFirstName.Value
            PtD.SalutationCode = cmbtitle.SelectedValue
            PtD.PtGender = cmbGender.SelectedValue
            ' The text must match dd/MM/yyyy, so 05/03/2020 is read as 5 March 2020 and 2020-03-05
            ' fails here.
            If _genFun.ConvertToDate(txtDOB.Value.Trim(), PtD.PtDOB, "dd/MM/yyyy") = False Then
                _genFun.RunScript(Me, "ShowError('Warning','Invalid date of birth');", False)
                txtDOB.Focus()
                Exit Sub
            End If
            ' Today carries no time part, so a birth date of today passes and tomorrow's fails.
            If (PtD.PtDOB > Today) Then
                _genFun.RunScript(Me, "ShowError('Warning','Patient date of birth cannot be greater than today');", False)
                txtDOB.Focus()
                Exit Sub
            End If
            ' Both register buttons stay disabled from here on. They are re-enabled when the save
            ' returns False or an exception is caught, so only a duplicate popup or a saved patient
            ' leaves them disabled.
            btnRegistration.Disabled = True
            btnRegister.Disabled = True
            ' Text that is not a number makes CInt throw. The Catch below then logs it, tells the
            ' user and the patient is not saved.
            PtD.DayAge = CInt(txtAgeDays.Value)
            PtD.MonthAge = CInt(txtAgeMonths.Value)
            PtD.YearAge = CInt(txtAgeYears.Value)
            PtD.PrAdd1 = txtAdd1.Value
            PtD.PtMobile = txtMobile.Value
            ' The hospital code comes from the session value HoCode, not from the form.
            PtD.mhcode = Session("HoCode")
            ' Both save paths set this flag to "N".
            PtD.Ptc_Ent = "N"


            Dim TheaterBll As New TheaterBLL
            ' The whole DTO goes to the duplicate check; any returned row counts as a possible
            ' match.
            Dim dt As DataTable = TheaterBll.ValidateDuplicatePatient(PtD)

            If Not IsNothing(dt) Then
                If dt.Rows.Count > 0 Then
                    ' Matches are bound to the repeater and the popup is opened instead of saving,
                    ' leaving the choice to continue with the user.
                    RptPatientData.DataSource = dt
                    RptPatientData.DataBind()
                    _genFun.RunScript(Me, "PopupDiv();", True)

                Else
                    ' The result is typed Object: a non-blank String is taken as the new patient
                    ' number, and Boolean False is taken as failure.
                    Dim result = Rbll.SaveERPatient(PtD)
                    If TypeOf result Is String Then
                        ' A blank string or True gives no message and no flag, leaving the buttons
                        ' disabled.
                        If result.ToString().Trim().Length > 0 Then
                            hidPatNo.Value = result.ToString().Trim()
                            _genFun.RunScript(Me, "ShowError('Info','Data saved successfully');", False)
                            hidDataSavedFlag.Value = "Y"
                        End If
                    ElseIf TypeOf result Is Boolean Then

                        If Not result Then

                            _genFun.RunScript(Me, "ShowError('Error','Failed to save data')", False)
                            btnRegistration.Disabled = False
                            btnRegister.Disabled = False
                        End If

                    End If

                End If

            End If




        Catch ex As Exception
            ' Any throw from validation, conversion, the duplicate check or the save ends here, so
            ' the user gets one generic error and can try again.
            _genFun.AddToLogFile(("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl), ex)
            _genFun.RunScript(Me, "ShowError('Error','Failed to save data')", False)
            btnRegistration.Disabled = False
            btnRegister.Disabled = False
        End Try
    End Sub
    ''' <summary>
    ''' Reloads the salutations on each call, then blanks every input and resets gender to its
    ''' placeholder.
    ''' </summary>
    Private Sub ClearPatientDetails()
        Try

            GetSalutation()
            cmbtitle.Focus()
            txtFirstName.Value = String.Empty
            txtDOB.Value = String.Empty
            txtAgeYears.Value = String.Empty
            txtAgeMonths.Value = String.Empty
            txtAgeDays.Value = String.Empty
            txtAdd1.Value = String.Empty
            ' Setting a value the list lacks throws, and the Catch below only logs it.
            cmbGender.SelectedValue = "Select"
            txtMobile.Value = String.Empty

        Catch ex As Exception
            _genFun.AddToLogFile(("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl), ex)
        End Try
    End Sub

    ''' <summary>
    ''' This builds the same DTO with only the date of birth checked again. It relies on the other
    ''' fields having passed btnRegistration_ServerClick before the duplicate popup appeared.
    ''' </summary>
    Protected Sub btnContinueReg_ServerClick(sender As Object, e As System.EventArgs) Handles btnContinueReg.ServerClick
        Try
            Dim Rbll As New RegistrationBLL
            Dim PtD As New PatientDto

            PtD.PtFullName = txtFirstName.Value
            PtD.PtFirstName = txtFirstName.Value
            PtD.SalutationCode = cmbtitle.SelectedValue
            PtD.PtGender = cmbGender.SelectedValue
            If _genFun.ConvertToDate(txtDOB.Value.Trim(), PtD.PtDOB, "dd/MM/yyyy") = False Then
                _genFun.RunScript(Me, "ShowError('Warning','Invalid date of birth');", False)
                ' Unlike the first handler, this path re-enables the buttons on a bad date, since
                ' the earlier click left them disabled.
                btnRegistration.Disabled = False
                btnRegister.Disabled = False
                txtDOB.Focus()
                Exit Sub
            End If
            ' A non-number or blank age makes CInt throw here, so the Catch reports a save failure
            ' rather than a field warning.
            PtD.DayAge = CInt(txtAgeDays.Value)
            PtD.MonthAge = CInt(txtAgeMonths.Value)
            PtD.YearAge = CInt(txtAgeYears.Value)
            PtD.PrAdd1 = txtAdd1.Value
            PtD.PtMobile = txtMobile.Value
            PtD.mhcode = Session("HoCode")
            PtD.Ptc_Ent = "N"

            ' Saves without asking TheaterBLL again, since reaching this button means the user
            ' chose to continue past the listed matches.
            Dim result = Rbll.SaveERPatient(PtD)
            If TypeOf result Is String Then
                If result.ToString().Trim().Length > 0 Then
                    hidPatNo.Value = result.ToString().Trim()
                    _genFun.RunScript(Me, "ShowError('Info','Data saved successfully');", False)
                    hidDataSavedFlag.Value = "Y"
                End If
            ElseIf TypeOf result Is Boolean Then

                If Not result Then

                    _genFun.RunScript(Me, "ShowError('Error','Failed to save data')", False)
                    btnRegistration.Disabled = False
                    btnRegister.Disabled = False
                End If

            End If
        Catch ex As Exception
            _genFun.AddToLogFile(("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl), ex)
            _genFun.RunScript(Me, "ShowError('Error','Failed to save data')", False)
            btnRegistration.Disabled = False
            btnRegister.Disabled = False
        End Try
    End Sub
End Class
