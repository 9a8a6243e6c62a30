Namespace Passwordstate

    Public Class RemoteSessionCredential

        ' The signed-in user's saved Remote Session credentials for the host.
        Public Shared Function QueryRemoteSessionCredentialsForHost(ByVal HostID As String) As DataTable
            Dim dt As New DataTable
            ' The filter is on both the host and the signed-in user, so another user's credentials
            ' for the same host are left out. Rows come sorted by TreePath, then UserName.
            Using Connection = Common.OpenConnection(), Command As New SqliteCommand("SELECT TreePath, UserName, LaunchURL, ProvideAccessReason, ImageFileName FROM RemoteSessionCredentials WHERE HostID = @HostID AND UserID = @UserID ORDER BY TreePath, UserName", Connection)
                Command.Parameters.AddWithValue("@HostID", HostID)
                Command.Parameters.AddWithValue("@UserID", HttpContext.Current.Session("UserID"))
                ' Load copies every row into the table before End Using disposes the connection.
                ' When nothing matches, the table still has the five columns but no rows.
                dt.Load(Command.ExecuteReader())
            End Using
            Return dt
        End Function

    End Class

End Namespace
