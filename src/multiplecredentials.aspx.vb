' Lets a user pick one of several saved remote session credentials that match a host, then
' launches the session with it. On the first request the page checks session status, fills the
' combo box with credentials for the session's HostID, and disables the launch button when the
' user has no remote session API key. Choosing a credential launches at once, or first reveals a
' reason field when that credential requires one, and the launch button then enforces the reason.
' Launching writes a host audit entry and registers a startup script that calls openConnection.
Imports System.Web
Imports Telerik.Web.UI
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Partial Public Class remotesessionlauncher_multiplecredentials
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Setup runs only on the first request, and the postback handlers below read the items and
        ' attributes added here.
        If Not Page.IsPostBack Then
            Passwordstate.Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)

            litHead.Text = Environment.NewLine + Passwordstate.Common.ReturnCSSStyling()
            ' The host name comes from the query string and is HTML-encoded because it is placed
            ' inside markup.
            DescriptionLabal.Text = "It appears you have more than one saved Remote Session Credential which matches Host <strong>'" + HttpUtility.HtmlEncode(Request.QueryString("HostName")) + "'</strong>. Please choose the credential you would like to authenticate with."
            RemoteSessionAPIKey.Text = Passwordstate.Authenticate.QueryUsersRemoteSessionAPIKey(HttpContext.Current.Session("UserID"))

            ' An empty key replaces the description and disables the button, including its client
            ' click handler.
            If RemoteSessionAPIKey.Text = "" Then
                DescriptionLabal.Text = "Before you can use the Remote Session Launcher, you need to go to your Preferences page and create an API Key, and also install the Passwordstate Remote Session Launcher utility."
                LaunchButton.Enabled = False
                LaunchButton.OnClientClick = Nothing
                LaunchButton.CssClass = "stLink2_Disabled"
            End If


            ' get list of available credentials
            Dim intItemCount As Integer = 1
            ' Credentials are looked up by the HostID held in session, not by the HostName in the
            ' query string.
            Dim dt As DataTable = Passwordstate.RemoteSessionCredential.QueryRemoteSessionCredentialsForHost(Session("HostID"))

            For Each dr As DataRow In dt.Rows

                Dim rcbItem As New RadComboBoxItem()
                ' Display text joins path and user with a backslash, so "Servers\Windows" and
                ' "admin" show as "Servers\Windows\admin".
                rcbItem.Text = dr("TreePath").ToString() + "\" + dr("UserName").ToString()
                rcbItem.Value = dr("LaunchURL")
                rcbItem.Attributes.Add("TreePath", dr("TreePath").ToString())
                rcbItem.Attributes.Add("UserName", dr("UserName").ToString())
                ' The flag is stored as text, and both handlers compare it with the exact string
                ' "True".
                rcbItem.Attributes.Add("ProvideAccessReason", dr("ProvideAccessReason").ToString())

                If dr("ImageFileName").ToString() = "" Then
                    rcbItem.ImageUrl = "/images/bullet_key.png"
                Else
                    rcbItem.ImageUrl = "/images/LookupImages/" + dr("ImageFileName").ToString()
                End If
                ' Inserting from index 1 upward leaves the existing first item in place and adds
                ' credentials after it in query order.
                AvailableCredentials.Items.Insert(intItemCount, rcbItem)
                intItemCount += 1
            Next
            dt.Dispose()

        End If


    End Sub

    Protected Sub LaunchButton_Click(sender As Object, e As EventArgs) Handles LaunchButton.Click

        ' An empty value means no credential is chosen, so the click does nothing.
        If AvailableCredentials.SelectedValue <> "" Then

            ' The reason counts as missing only when it is exactly empty, so whitespace passes.
            If AvailableCredentials.SelectedItem.Attributes("ProvideAccessReason") = "True" And Reason.Text = "" Then
                RadAjaxManager1.Alert("You must first specify a reason why you are using the Password record for a Remote Session.")
            Else
                LaunchRemoteSession()
            End If
        End If

    End Sub

    Protected Sub AvailableCredentials_SelectedIndexChanged(ByVal sender As Object, ByVal e As RadComboBoxSelectedIndexChangedEventArgs) Handles AvailableCredentials.SelectedIndexChanged

        If AvailableCredentials.SelectedValue <> "" Then
            ' A credential that needs a reason shows the reason panel and waits for the button,
            ' while any other credential launches immediately.
            If AvailableCredentials.SelectedItem.Attributes("ProvideAccessReason") = "True" Then
                ProvideAccessReason.Visible = True
                Reason.Focus()
            Else
                ProvideAccessReason.Visible = False
                LaunchRemoteSession()
            End If
        End If

    End Sub


    Sub LaunchRemoteSession()

        Dim Notes As String = ""
        Dim HostSiteID As String
        Dim HostSiteName As String
        Dim CredentialID As String = ""
        Dim ItemTreePath As String = ""
        Dim ItemUserName As String = ""

        HostSiteID = Session("HostID")
        HostSiteName = Session("HostName")
        ' Window values from the query string are JavaScript-string-encoded because they go inside
        ' single-quoted script literals.
        Dim WindowWidth As String = HttpUtility.JavaScriptStringEncode(Request.QueryString("width"))
        Dim WindowHeight As String = HttpUtility.JavaScriptStringEncode(Request.QueryString("height"))
        Dim WindowTop As String = HttpUtility.JavaScriptStringEncode(Request.QueryString("top"))
        Dim WindowLeft As String = HttpUtility.JavaScriptStringEncode(Request.QueryString("left"))

        ItemTreePath = AvailableCredentials.SelectedItem.Attributes("TreePath")
        ItemUserName = AvailableCredentials.SelectedItem.Attributes("UserName")

        ' The selected item's value, its LaunchURL, becomes the first argument to openConnection.
        CredentialID = AvailableCredentials.SelectedValue
        Dim strScript As String = "openConnection('" + CredentialID + "','" + WindowWidth + "','" + WindowHeight + "','" + WindowTop + "','" + WindowLeft + "');"

        Notes = HttpContext.Current.Session("FirstName") & " " & HttpContext.Current.Session("Surname") & " (" & HttpContext.Current.Session("UserID") & ") initiated a Remote Session connection to Host '" & HostSiteName & "' using credential '" & ItemTreePath & " -> " & ItemUserName & "'."

        ' Visibility is set by the selection handler, so the reason is appended only for
        ' credentials that require one.
        If ProvideAccessReason.Visible = True Then
            Notes = Notes + " Reason = " + Reason.Text
        End If

        ' The audit entry is written before the script is registered, so every launch attempt is
        ' logged even if the client-side connection then fails.
        Passwordstate.Audit.AddHostAuditing("Remote Session Connection", Notes, 0, 0, HostSiteID)

        ScriptManager.RegisterStartupScript(Me, Me.GetType(), "OpenWindow", strScript, True)

    End Sub

End Class
