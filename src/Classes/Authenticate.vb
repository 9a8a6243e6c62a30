Namespace Passwordstate

    Public Class Authenticate

        ' The user's Remote Session API key, or "" when the user has none.
        Public Shared Function QueryUsersRemoteSessionAPIKey(ByVal UserID As String) As String
            Using Connection = Common.OpenConnection(), Command As New SqliteCommand("SELECT RemoteSessionAPIKey FROM Users WHERE UserID = @UserID", Connection)
                Command.Parameters.AddWithValue("@UserID", UserID)
                Return If(Command.ExecuteScalar(), "").ToString()
            End Using
        End Function

    End Class

End Namespace
