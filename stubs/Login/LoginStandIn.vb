' Sign-in stand-in, not the hospital application's login page (which is not part of this code).
' Served at /Login.aspx through Web.config: given a user name (UserName, in the query or a form),
' it puts the user into the session under the key that GenFunction.CheckSession reads. It checks no password.
Public Class LoginStandIn
    Implements System.Web.IHttpHandler, System.Web.SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements System.Web.IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As System.Web.HttpContext) Implements System.Web.IHttpHandler.ProcessRequest
        Dim userName As String = context.Request("UserName")
        context.Response.ContentType = "text/html"
        If String.IsNullOrEmpty(userName) Then
            context.Response.Write("<form method='post'>User name: <input name='UserName' /> <input type='submit' value='Sign in' /></form>")
        Else
            context.Session("UserName") = userName
            context.Response.Write("Signed in as " & System.Web.HttpUtility.HtmlEncode(userName))
        End If
    End Sub
End Class
