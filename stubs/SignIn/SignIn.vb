' Stand-in for the product's sign-in and for the page that opens the credentials dialog, neither of which is
' part of this project. GET /signin.axd?UserID=…&FirstName=…&Surname=…&HostID=…&HostName=…&width=…&height=…&top=…&left=…
' puts the first five values into the session and answers a page that opens /multiplecredentials.aspx in an
' iframe, whose radWindow object plays Telerik's RadWindow: it sizes, centres and closes (removes) the frame.
Public Class SignInHandler
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Private Const WindowPage As String = "<!DOCTYPE html><html><head><link rel=""icon"" href=""data:,""></head><body style=""margin: 0; height: 100vh;"">" +
        "<iframe id=""dialog"" src=""{0}"" style=""position: absolute; border: 1px solid #888;""></iframe><script>" +
        "var frame = document.getElementById('dialog');" +
        "frame.radWindow = {{" +
        " set_height: function (px) {{ frame.style.height = px + 'px'; }}," +
        " set_width: function (px) {{ frame.style.width = px + 'px'; }}," +
        " center: function () {{ frame.style.left = Math.max(0, (innerWidth - frame.offsetWidth) / 2) + 'px'; frame.style.top = Math.max(0, (innerHeight - frame.offsetHeight) / 2) + 'px'; }}," +
        " close: function (arg) {{ frame.parentNode.removeChild(frame); }}" +
        "}};</script></body></html>"

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim query = context.Request.QueryString
        For Each name In {"UserID", "FirstName", "Surname", "HostID", "HostName"}
            context.Session(name) = query(name)
        Next
        Dim dialogUrl = "/multiplecredentials.aspx?" + String.Join("&", From name In {"HostName", "width", "height", "top", "left"} Select name + "=" + HttpUtility.UrlEncode(query(name)))
        context.Response.Write(String.Format(WindowPage, HttpUtility.HtmlAttributeEncode(dialogUrl)))
    End Sub
End Class
