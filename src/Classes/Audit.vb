Namespace Passwordstate

    Public Class Audit

        Public Shared Sub AddHostAuditing(ByVal Activity As String, ByVal Notes As String, ByVal PasswordListID As Integer, ByVal PasswordID As Integer, ByVal HostID As String)
            ' Each call adds one HostAuditing row. The test helper AuditNotes reads these rows
            ' back as "Activity: Notes", filtered by HostID.
            Using Connection = Common.OpenConnection(), Command As New SqliteCommand("INSERT INTO HostAuditing (Activity, Notes, PasswordListID, PasswordID, HostID) VALUES (@Activity, @Notes, @PasswordListID, @PasswordID, @HostID)", Connection)
                Command.Parameters.AddWithValue("@Activity", Activity)
                Command.Parameters.AddWithValue("@Notes", Notes)
                Command.Parameters.AddWithValue("@PasswordListID", PasswordListID)
                Command.Parameters.AddWithValue("@PasswordID", PasswordID)
                Command.Parameters.AddWithValue("@HostID", HostID)
                ' All five values are bound as parameters, not spliced into the SQL text. Notes
                ' holding quotes or ampersands, such as a host named O'Neil & Co, are therefore
                ' stored as they are.
                Command.ExecuteNonQuery()
            End Using
        End Sub

    End Class

End Namespace
