' Drives the site that ./site test has started, over HTTP as the browser does, and reads its database.
' Each test signs in as a user of its own, on a host of its own.
Public Class DialogTests

    ''' <summary>
    ''' Both values come from the environment. Database points at the same SQLite file the site
    ''' uses, so tests can seed rows and read the audit table directly.
    ''' </summary>
    Private Shared ReadOnly Site As String = Environment.GetEnvironmentVariable("SITE_URL")
    Private Shared ReadOnly Database As String = "Data Source=" + Environment.GetEnvironmentVariable("SITE_DATABASE")

    ''' <summary>
    ''' The cookie container keeps the session cookie from signin.axd, so the dialog requests and
    ''' postbacks that follow share that session's UserID, HostID and HostName. xUnit builds a new
    ''' instance per test, so each test gets its own client and session.
    ''' </summary>
    Private ReadOnly Client As New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()})
    ''' <summary>
    ''' Random IDs keep each test's rows apart in the shared database. Next() is below
    ''' Int32.MaxValue, so HostID + 1 and UserID + 1 cannot overflow.
    ''' </summary>
    Private ReadOnly UserID As Integer = Random.Shared.Next()
    Private ReadOnly HostID As Integer = Random.Shared.Next()
    ''' <summary>
    ''' This field holds the latest HTML the site answered. Hidden and PostBack read view state and
    ''' the form action from it, so PostBack only works after OpenDialog.
    ''' </summary>
    Private Page As String

    Private Shared Sub Execute(ByVal sql As String, ParamArray values() As Object)
        Using connection As New SqliteConnection(Database), command As New SqliteCommand(sql, connection)
            connection.Open()
            For i = 0 To values.Length - 1
                command.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
            Next
            command.ExecuteNonQuery()
        End Using
    End Sub

    Private Sub AddCredential(ByVal userName As String, ByVal provideAccessReason As Boolean, Optional ByVal userID As Integer = 0, Optional ByVal hostID As Integer = 0)
        Execute("INSERT INTO RemoteSessionCredentials VALUES (@p0, @p1, 'Servers\Windows', @p2, @p3, @p4, NULL)",
                If(userID = 0, Me.UserID, userID), If(hostID = 0, Me.HostID, hostID), userName, "rdp://" & userName, provideAccessReason)
    End Sub

    ''' <summary>
    ''' This returns one "Activity: Notes" line per audit row for this test's host, so an empty list
    ''' means nothing was audited.
    ''' </summary>
    Private Function AuditNotes() As List(Of String)
        Dim notes As New List(Of String)
        Using connection As New SqliteConnection(Database), command As New SqliteCommand("SELECT Activity, Notes FROM HostAuditing WHERE HostID = @HostID", connection)
            connection.Open()
            command.Parameters.AddWithValue("@HostID", HostID)
            Using reader = command.ExecuteReader()
                While reader.Read()
                    notes.Add(reader.GetString(0) & ": " & reader.GetString(1))
                End While
            End Using
        End Using
        Return notes
    End Function

    ' Signs in through the sign-in stand-in, with an API key, and opens the dialog from the frame it answers.
    Private Sub OpenDialog(Optional ByVal apiKey As String = "key", Optional ByVal hostName As String = "web01")
        ' The user row must exist before sign-in. A NULL key reads back as "" through ToString in
        ' QueryUsersRemoteSessionAPIKey.
        Execute("INSERT INTO Users VALUES (@p0, @p1)", UserID, apiKey)
        Dim window = Client.GetStringAsync($"{Site}/signin.axd?UserID={UserID}&FirstName=Ann&Surname=Lee&HostID={HostID}&HostName={WebUtility.UrlEncode(hostName)}&width=800&height=600&top=10&left=20%27").Result
        Page = Client.GetStringAsync(Site + WebUtility.HtmlDecode(Regex.Match(window, "<iframe id=""dialog"" src=""([^""]+)""").Groups(1).Value)).Result
    End Sub

    Private Function Hidden(ByVal name As String) As String
        ' The pattern expects name, id and value in that order. If the field is missing, the
        ' result is "".
        Return WebUtility.HtmlDecode(Regex.Match(Page, $"name=""{name}"" id=""{name}"" value=""([^""]*)""").Groups(1).Value)
    End Function

    Private Sub PostBack(ByVal target As String, ByVal credential As String, Optional ByVal reason As String = Nothing)
        Dim fields As New Dictionary(Of String, String) From {
            {"__EVENTTARGET", target}, {"__EVENTARGUMENT", ""}, {"__VIEWSTATE", Hidden("__VIEWSTATE")},
            {"__EVENTVALIDATION", Hidden("__EVENTVALIDATION")}, {"AvailableCredentials", credential}}
        ' Reason is sent only when the caller gives one, as a browser posts no field for a box the
        ' page did not render.
        If reason IsNot Nothing Then fields("Reason") = reason
        ' The action is read from the page and decoded, so the postback goes to the same URL and
        ' query string the browser would use.
        Dim action = WebUtility.HtmlDecode(Regex.Match(Page, "<form method=""post"" action=""([^""]+)""").Groups(1).Value)
        Page = Client.PostAsync($"{Site}/{action}", New FormUrlEncodedContent(fields)).Result.Content.ReadAsStringAsync().Result
    End Sub

    <Fact>
    Public Sub OpeningListsTheUsersCredentialsForTheHostAfterTheFirstItem()
        AddCredential("admin", False)
        AddCredential("backup", True)
        AddCredential("other host", False, hostID:=HostID + 1)
        AddCredential("other user", False, userID:=UserID + 1)
        ' A host name with a quote and an ampersand checks that the heading HTML-encodes it (see
        ' the assertion below).
        OpenDialog(hostName:="O'Neil & Co")

        ' The regex captures each option's value and text. The first item is the placeholder with
        ' an empty value, which is why its expected string starts with a space.
        Dim options = Regex.Matches(Page, "<option value=""([^""]*)""[^>]*>\s*(.*?)\s*</option>").Select(Function(m) m.Groups(1).Value & " " & m.Groups(2).Value)
        ' The other-host and other-user rows must be missing, because the query filters on both
        ' HostID and the session's UserID.
        Assert.Equal({" -- Please select Remote Session Credential --", "rdp://admin Servers\Windows\admin", "rdp://backup Servers\Windows\backup"}, options)
        Assert.Contains("matches Host <strong>'O&#39;Neil &amp; Co'</strong>", Page)
    End Sub

    <Fact>
    Public Sub AUserWithoutAnAPIKeyIsSentToPreferencesAndCannotLaunch()
        OpenDialog(apiKey:=Nothing)

        Assert.Contains("you need to go to your Preferences page and create an API Key", Page)
        Assert.Matches("<a id=""LaunchButton"" class=""[^""]*stLink2_Disabled"">Launch</a>", Page)
    End Sub

    <Fact>
    Public Sub ChoosingACredentialWithoutReasonLaunchesAtOnceAndAudits()
        AddCredential("admin", False)
        OpenDialog()
        PostBack("AvailableCredentials", "rdp://admin")

        ' The audit note has the form "FirstName Surname (UserID)", the host name, and then
        ' "TreePath -> UserName".
        Assert.Equal({$"Remote Session Connection: Ann Lee ({UserID}) initiated a Remote Session connection to Host 'web01' using credential 'Servers\Windows -> admin'."}, AuditNotes())
        Assert.Contains("openConnection('rdp://admin','800','600','10','20\u0027');", Page)
    End Sub

    <Fact>
    Public Sub ACredentialThatNeedsAReasonAsksForItThenLaunchesWithIt()
        AddCredential("backup", True)
        OpenDialog()
        ' Choosing a credential that needs a reason should only show the Reason box: no launch
        ' script and no audit row yet.
        PostBack("AvailableCredentials", "rdp://backup")
        Assert.Contains("id=""Reason""", Page)
        Assert.DoesNotContain("openConnection('", Page)
        Assert.Empty(AuditNotes())

        ' Launch then posts the reason, and that reason is appended to the audit note.
        PostBack("LaunchButton", "rdp://backup", "Patch night")
        Assert.EndsWith("'Servers\Windows -> backup'. Reason = Patch night", Assert.Single(AuditNotes()))
        Assert.Contains("openConnection('rdp://backup',", Page)
    End Sub

    <Fact>
    Public Sub LaunchWithAnEmptyReasonAlertsAndWritesNothing()
        AddCredential("backup", True)
        OpenDialog()
        PostBack("AvailableCredentials", "rdp://backup")
        ' An empty reason must be refused with an alert before any launch or audit happens.
        PostBack("LaunchButton", "rdp://backup", "")

        Assert.Contains("alert('You must first specify a reason why you are using the Password record for a Remote Session.');", Page)
        Assert.DoesNotContain("openConnection('", Page)
        Assert.Empty(AuditNotes())
    End Sub

    <Fact>
    Public Sub TheDialogWithNobodySignedInAnswers401AndNothingOfThePage()
        ' No sign-in happened, so the session has no UserID and QuerySessionStatus ends the
        ' request.
        Dim response = Client.GetAsync(Site + "/multiplecredentials.aspx?HostName=web01").Result
        Dim body = response.Content.ReadAsStringAsync().Result

        Assert.Equal(HttpStatusCode.Unauthorized, response.StatusCode)
        Assert.Contains("/multiplecredentials.aspx", body)
        Assert.DoesNotContain("<form", body)
    End Sub

    <Fact>
    Public Sub SwitchingFromAReasonCredentialToOneWithoutLeavesTheReasonOutOfTheAudit()
        AddCredential("backup", True)
        AddCredential("admin", False)
        OpenDialog()
        PostBack("AvailableCredentials", "rdp://backup")
        ' The reason typed for the first credential is still posted, but it must not reach the
        ' audit of a credential that needs none.
        PostBack("AvailableCredentials", "rdp://admin", "typed before switching")

        Assert.DoesNotContain("id=""Reason""", Page)
        Assert.EndsWith("'Servers\Windows -> admin'.", Assert.Single(AuditNotes()))
    End Sub

    <Fact>
    Public Sub LaunchWithNothingChosenDoesNothing()
        AddCredential("admin", False)
        OpenDialog()
        ' An empty value is the placeholder's value, so Launch has nothing chosen to open or
        ' audit.
        PostBack("LaunchButton", "")

        Assert.DoesNotContain("openConnection('", Page)
        Assert.Empty(AuditNotes())
    End Sub

End Class
