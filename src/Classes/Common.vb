Namespace Passwordstate

    Public Class Common

        ' Ends the request with 401 when nobody is signed in, or the session has expired.
        Public Shared Sub QuerySessionStatus(ByVal PagePath As String)
            If String.IsNullOrEmpty(HttpContext.Current.Session("UserID")) Then
                HttpContext.Current.Response.StatusCode = 401
                HttpContext.Current.Response.Write("You are not signed in, or your session has expired, so '" + HttpUtility.HtmlEncode(PagePath) + "' cannot be shown.")
                HttpContext.Current.Response.End()
            End If
        End Sub

        ' The site's styling for the page head, from the CSSStyling setting in web.config.
        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">" + ConfigurationManager.AppSettings("CSSStyling") + "</style>"
        End Function

        Friend Shared Function OpenConnection() As SqliteConnection
            Dim Connection As New SqliteConnection(ConfigurationManager.ConnectionStrings("Database").ConnectionString)
            Connection.Open()
            Return Connection
        End Function

    End Class

End Namespace
