' Stand-in for the hospital system's sign-in page, which is not part of this code.
' Login.aspx?UserID=u signs u in for the session, with no password.
Imports System.Web
Imports System.Web.SessionState

Public Class Login
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Session("UserID") = context.Request("UserID")
        context.Response.Write("Signed in: " & HttpUtility.HtmlEncode(context.Session("UserID")))
    End Sub
End Class
