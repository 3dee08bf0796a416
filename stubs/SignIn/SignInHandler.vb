' Stand-in for the hospital system's sign-in service, which is not part of this project. It checks
' no password and holds no users: it stores the request's UserName, UserRealName and Designation
' in the session, under the names that the Collection master reads, and opens the Collection module.
Imports System.Web
Imports System.Web.SessionState

Public Class SignInHandler
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        For Each name As String In {"UserName", "UserRealName", "Designation"}
            context.Session(name) = context.Request(name)
        Next
        context.Response.Redirect("~/Collection/Default.aspx")
    End Sub
End Class
