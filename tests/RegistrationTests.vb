Imports System.IO
Imports System.Net
Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>
''' The tests drive the running page over HTTP through Site and check what reaches the database and
''' the log file.
''' </summary>
Public Class RegistrationTests

    <Fact>
    Public Sub OpenPageListsTitlesAndGendersAndSendsStrangersToSignIn()
        Dim browser As New Site()
        Assert.Equal(HttpStatusCode.OK, browser.Open().StatusCode)
        ' The titles are taken in markup order from the text of each option in the cmbtitle list.
        Dim titles = Regex.Matches(Regex.Match(browser.Html, "<select name=""cmbtitle"".*?</select>", RegexOptions.Singleline).Value, ">([^<]+)</option>")
        Assert.Equal({"MR.", "MRS.", "MS.", "MISS", "MASTER", "BABY", "DR."}, titles.Cast(Of Match)().Select(Function(m) m.Groups(1).Value))
        ' The title list has no Select entry, so this checks that another list opens on a selected
        ' Select.
        Assert.Contains("<option selected=""selected"" value=""Select"">Select</option>", browser.Html)
        Assert.Equal("", browser.Field("txtFirstName"))

        Dim response = New Site(signIn:=False).Open()
        ' Without sign-in the session lacks HoCode, so CheckSession answers 302 with the page
        ' address URL-encoded (lower-case %2f) as ReturnUrl.
        Assert.Equal(HttpStatusCode.Found, response.StatusCode)
        Assert.Equal("/SignIn.aspx?ReturnUrl=%2fTheatre%2fTheatreNewPatientRegistration.aspx", response.Headers.Location.OriginalString)
    End Sub

    <Fact>
    Public Sub MarkupPutsEachLabelBeforeItsControl()
        Dim browser As New Site()
        browser.Open()
        For Each pair In {"Name>cmbtitle", "Gender>cmbGender", "Date of Birth>txtDOB", "Age>txtAgeYears", "Address>txtAdd1", "Mobile>txtMobile"}
            Dim label = pair.Split(">"c)
            ' Each label's cell must be followed directly by a cell whose first element carries
            ' the control's name.
            Assert.Matches(">" & label(0) & "</td>\s*<td[^>]*>\s*<\w+ name=""" & label(1) & """", browser.Html)
        Next
        Assert.Matches("txtAgeYears""[^>]*/> Y\s*<input name=""txtAgeMonths""[^>]*/> M\s*<input name=""txtAgeDays""[^>]*/> D\s*</td>", browser.Html)
    End Sub

    <Fact>
    Public Sub RegisterSavesThePatientAndShowsItsNumber()
        Dim browser As New Site()
        browser.Open()
        Dim patient = Site.Patient()
        browser.Post(patient)
        Assert.Contains("ShowError('Info','Data saved successfully');", browser.Html)
        Assert.Equal("Y", browser.Field("hidDataSavedFlag"))
        Assert.Matches("id=""btnRegister""[^>]*disabled", browser.Html)
        Dim row = Site.Stored(patient("txtFirstName")).Single()
        ' The values follow the column order of Stored's SELECT. TEST comes from the sign-in
        ' session, 1 from cmbtitle, and the ages are stored exactly as posted (36, 9, 10).
        Assert.Equal({browser.Field("hidPatNo"), "TEST", 1, patient("txtFirstName"), "M", New Date(1990, 3, 5), 36, 9, 10, "12 Main Road", "+919800000000"}, row)
    End Sub

    <Fact>
    Public Sub SameNameAndBirthDateListsTheMatchAndContinueSavesIt()
        Dim browser As New Site()
        browser.Open()
        Dim name = Site.Patient()("txtFirstName")
        browser.Post(Site.Patient(name))
        Dim first = browser.Field("hidPatNo")

        browser.Open()
        ' Outer spaces and lower case must still match, because the duplicate check trims both
        ' sides and compares them in upper case.
        browser.Post(Site.Patient("  " & name.ToLower() & " "))
        Assert.Contains("PopupDiv();", browser.Html)
        Dim popup = Regex.Match(browser.Html, "<div id=""divpopup"".*?<div class=""regButtons"">", RegexOptions.Singleline).Value
        Assert.Matches("<table id=""tblPatientData""[^>]*>\s*<thead>\s*<tr>\s*<th>#</th>", popup)
        ' A popup row holds the index, the patient number with a hidden input carrying it, the
        ' name, the dd/MM/yyyy birth date and the gender spelled out by the query's CASE.
        Assert.Matches("<td>\s*1\s*</td>\s*<td>\s*" & first & "\s*<input[^>]*value=""" & first & """[^>]*/>\s*</td>\s*<td>\s*" & name & "\s*</td>\s*<td>\s*05/03/1990\s*</td>\s*<td>\s*Male", popup)
        ' Listing the match saves nothing.
        Assert.Single(Site.Stored(name))

        Dim again = Site.Patient(name.ToLower())
        again.Remove("btnRegistration")
        ' Dropping the Register field and setting __EVENTTARGET turns the post into the Continue
        ' postback; Post keeps this value because it fills only hidden fields the test has not
        ' given.
        again("__EVENTTARGET") = "btnContinueReg"
        browser.Post(again)
        Assert.Contains("ShowError('Info','Data saved successfully');", browser.Html)
        Assert.Equal(2, Site.Stored(name).Count)
    End Sub

    <Theory>
    <InlineData("", "05/03/1990", "First name cannot be blank")>
    <InlineData("Test Future", "+2", "Patient date of birth cannot be greater than today")>
    <InlineData("Test Invalid", "31/02/1990", "Invalid date of birth")>
    Public Sub InvalidEntriesAreRefusedWithTheirMessage(name As String, dob As String, message As String)
        ' "+2" stands for two days after today, computed when the test runs, so the date is always
        ' in the future.
        If dob = "+2" Then dob = Today.AddDays(2).ToString("dd/MM/yyyy")
        Dim browser As New Site()
        browser.Open()
        browser.Post(Site.Patient(name, dob))
        Assert.Contains("ShowError('Warning','" & message & "');", browser.Html)
        Assert.DoesNotMatch("id=""btnRegister""[^>]*disabled", browser.Html)
        ' For a blank name this also shows that no row with an empty name was stored.
        Assert.Empty(Site.Stored(name))
    End Sub

    <Fact>
    Public Sub ServerErrorsAreWrittenToTheLogFile()
        Dim log = Path.Combine(Site.Source(), "App_Data", "ErrorLog.txt")
        ' Only the text appended after this point is searched, so older entries in the log cannot
        ' satisfy the test.
        Dim before = If(File.Exists(log), File.ReadAllText(log).Length, 0)
        Dim browser As New Site()
        browser.Open()
        Dim patient = Site.Patient()
        ' "ten" fails the page's numeric conversion, and the handler's name appears in the logged
        ' message.
        patient("txtAgeDays") = "ten"
        browser.Post(patient)
        Assert.Contains("Method : btnRegistration_ServerClick , Exception: Conversion from string ""ten""", File.ReadAllText(log).Substring(before))
        Assert.Contains("ShowError('Error','Failed to save data')", browser.Html)
        Assert.DoesNotMatch("id=""btnRegister""[^>]*disabled", browser.Html)
    End Sub

    <Fact>
    Public Sub ConvertToDateTakesDayFirstDatesOnly()
        Dim genFun As New GenFunction
        Dim value As Date = #1/1/2000#
        Assert.True(genFun.ConvertToDate("05/03/1990", value, "dd/MM/yyyy"))
        Assert.Equal(New Date(1990, 3, 5), value)
        Assert.False(genFun.ConvertToDate("03/25/1990", value, "dd/MM/yyyy"))
        Assert.False(genFun.ConvertToDate("30/02/1990", value, "dd/MM/yyyy"))
        ' After the two failed parses (month 25, 30 February) the value still holds the date from
        ' the first success.
        Assert.Equal(New Date(1990, 3, 5), value)
    End Sub
End Class
