''' <summary>
''' Stand-in for the hospital system's own sign-in, which is not part of this project. A POST of
''' a user name signs that user in (Session("UserName")); no password is checked.
''' </summary>
Public Class LoginHandler
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim userName As String = context.Request.Form("UserName")
        context.Response.ContentType = "text/html"
        If context.Request.HttpMethod = "POST" AndAlso Not String.IsNullOrEmpty(userName) Then
            context.Session("UserName") = userName
            context.Response.Write("Signed in as " & HttpUtility.HtmlEncode(userName))
        Else
            context.Response.Write("<form method='post'>User name: <input name='UserName'><input type='submit' value='Sign in'></form>")
        End If
    End Sub

End Class
