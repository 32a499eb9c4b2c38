Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Runtime.CompilerServices
Imports System.Text.RegularExpressions
Imports Npgsql

''' <summary>
''' A browser session on the application that start.sh serves, signed in through the sign-in
''' stand-in, and what the tests read back from its database and log file.
''' </summary>
Public Class Site
    Public Const PageUrl As String = "http://127.0.0.1:8080/Theatre/TheatreNewPatientRegistration.aspx"
    Private ReadOnly _client As HttpClient
    ''' <summary>
    ''' The body of the last response; Post and Field read from it.
    ''' </summary>
    Public Property Html As String

    Public Sub New(Optional signIn As Boolean = True)
        ' The cookie container carries the session between requests. Redirects are not followed,
        ' so a test can see the 302 itself.
        _client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer(), .AllowAutoRedirect = False})
        ' Only the session cookie matters here; the redirect back to the page is not followed.
        If signIn Then Send(HttpMethod.Get, "http://127.0.0.1:8080/SignIn.aspx?HoCode=TEST&ReturnUrl=/Theatre/TheatreNewPatientRegistration.aspx", Nothing)
    End Sub

    Public Function Open() As HttpResponseMessage
        Return Send(HttpMethod.Get, PageUrl, Nothing)
    End Function

    ''' <summary>Posts the form back with its hidden fields, as a browser does.</summary>
    Public Sub Post(fields As Dictionary(Of String, String))
        ' This copies every ASP.NET hidden field (__VIEWSTATE, __EVENTVALIDATION and the like),
        ' HTML-decoded, from the last page. Fields the caller already set are kept.
        For Each hidden As Match In Regex.Matches(Html, "name=""(__\w+)"" id=""\1"" value=""([^""]*)""")
            If Not fields.ContainsKey(hidden.Groups(1).Value) Then fields(hidden.Groups(1).Value) = WebUtility.HtmlDecode(hidden.Groups(2).Value)
        Next
        Send(HttpMethod.Post, PageUrl, New FormUrlEncodedContent(fields))
    End Sub

    Private Function Send(method As HttpMethod, url As String, content As HttpContent) As HttpResponseMessage
        ' Blocks until the response arrives, so each test runs its requests in strict order.
        Dim response = _client.SendAsync(New HttpRequestMessage(method, url) With {.Content = content}).Result
        Html = response.Content.ReadAsStringAsync().Result
        Return response
    End Function

    ''' <summary>A patient's fields as the page posts them; the name is new on each call.</summary>
    Public Shared Function Patient(Optional name As String = Nothing, Optional dob As String = "05/03/1990") As Dictionary(Of String, String)
        ' The title code is "1" and the three ages are posted as-is, not derived from the birth
        ' date.
        Return New Dictionary(Of String, String) From {
            {"cmbtitle", "1"}, {"txtFirstName", If(name, "Test " & Guid.NewGuid().ToString("N").Substring(0, 12))},
            {"cmbGender", "M"}, {"txtDOB", dob}, {"txtAgeYears", "36"}, {"txtAgeMonths", "9"}, {"txtAgeDays", "10"},
            {"txtAdd1", "12 Main Road"}, {"txtMobile", "+919800000000"}, {"btnRegistration", "Register Now"}}
    End Function

    Public Function Field(id As String) As String
        ' Takes the value attribute of the tag with that id; when nothing matches, an unmatched
        ' group gives "".
        Return Regex.Match(Html, "id=""" & id & """[^>]*value=""([^""]*)""").Groups(1).Value
    End Function

    Public Shared Function Source(<CallerFilePath> Optional here As String = "") As String
        ' CallerFilePath gives this source file's own path, so src is found beside the tests
        ' folder whatever the working directory.
        Return Path.Combine(Path.GetDirectoryName(here), "..", "src")
    End Function

    ''' <summary>The rows stored under the name, column by column.</summary>
    Public Shared Function Stored(name As String) As List(Of Object())
        ' Uses the same CAS connection string that the application reads from src/web.config.
        Dim connection = XDocument.Load(Path.Combine(Source(), "web.config")).Descendants("add").First(Function(e) CStr(e.@name) = "CAS").@connectionString
        Dim rows As New List(Of Object())
        ' The name is compared without regard to case but untrimmed, so rows match only if they
        ' were stored exactly as the name is spelled apart from case.
        Using db As New NpgsqlConnection(connection), command As New NpgsqlCommand("SELECT pt_no, ho_code, sa_code, ptc_ptname, ptc_sex, ptd_dob, pt_yearage, pt_monthage, pt_dayage, ptc_pradd1, ptc_mobile FROM patient WHERE upper(ptc_ptname) = upper(@name) ORDER BY pt_no", db)
            command.Parameters.AddWithValue("name", name)
            db.Open()
            Using reader = command.ExecuteReader()
                While reader.Read()
                    ' Sized to the column count, here the 11 selected columns.
                    Dim row(reader.FieldCount - 1) As Object
                    reader.GetValues(row)
                    rows.Add(row)
                End While
            End Using
        End Using
        Return rows
    End Function
End Class
