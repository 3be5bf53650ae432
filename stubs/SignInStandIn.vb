''' <summary>
''' Stand-in for the hospital system's sign-in page, which is not part of this project. It signs
''' nobody in by itself: it copies HoCode, UserCode, UserName and DoCode from its query string into
''' the session, as the real sign-in does after checking the user.
''' </summary>
Public Class SignInStandIn
    Implements IHttpHandler, IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
        For Each key As String In {"HoCode", "UserCode", "UserName", "DoCode"}
            context.Session(key) = context.Request.QueryString(key)
        Next
        context.Response.ContentType = "text/plain"
        context.Response.Write("Signed in as " & context.Request.QueryString("UserCode"))
    End Sub
End Class
