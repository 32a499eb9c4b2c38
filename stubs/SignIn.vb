' Stand-in for the program's own sign-in page, which is not part of this project: it signs a
' browser in to the hospital given in the query and sends it back to the page it came from.
Imports System.Web
Imports System.Web.SessionState

Public Class SignInStub
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim hoCode As String = context.Request.QueryString("HoCode")
        If String.IsNullOrEmpty(hoCode) Then
            context.Response.StatusCode = 400
            context.Response.ContentType = "text/plain"
            context.Response.Write("Sign-in needs a hospital code (HoCode).")
            Return
        End If
        context.Session("HoCode") = hoCode
        context.Response.Redirect(context.Request.QueryString("ReturnUrl"), False)
    End Sub
End Class
