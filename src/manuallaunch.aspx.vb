Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Web.Security
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls
Imports System.Web
Imports Telerik.Web.UI

Partial Class remotesessionlauncher_manuallaunch
Inherits System.Web.UI.Page
Implements System.Web.SessionState.IRequiresSessionState

    ' NOTE:  Manual credentials is only supported for password based authentication.
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' The search box is rebound on every request, postbacks included, not only on first load,
        ' and the list is queried for the current session's user and site with an empty second
        ' argument.
        RadSearchBox1.DataSource = Passwordstate.Password.QueryPasswordsforRemoteSessionCredentials(Session("UserID"), "", Session("SiteID"))
        ' Contains filtering matches typed text anywhere in the display field rather than only at
        ' its start.
        RadSearchBox1.Filter = Telerik.Web.UI.SearchBoxFilter.Contains
        RadSearchBox1.DataTextField = "TreePathTitleUserNameDescription" ' Obsolete. However but the Text property is not available on load, only SelectedText
        ' LaunchButton_Click reads the chosen record from the PasswordID and PasswordListID
        ' controls, and treats a PasswordID of "0" or empty as no record chosen.
        RadSearchBox1.DataValueField = "PasswordID"

        If Not Page.IsPostBack Then
            Passwordstate.Common.QuerySessionStatus(Page.Request.Url.AbsolutePath)

            litHead.Text = Environment.NewLine & Passwordstate.Common.ReturnCSSStyling()

            ' The host name comes from the query string and is HTML-encoded because the label text
            ' is rendered as markup, with a strong tag around it.
            DescriptionLabal.Text = "Please search, or manually supply credentials below to initiated a Remote Session connection to Host <strong>'" & HttpUtility.HtmlEncode(Request.QueryString("HostName")) & "'</strong>."

            RadSearchBox1.Focus()

            ' The key is kept in a page control because LaunchButton_Click reads it back from
            ' Me.RemoteSessionAPIKey.Text to encrypt the connection string.
            Me.RemoteSessionAPIKey.Text = Passwordstate.Authenticate.QueryUsersRemoteSessionAPIKey(HttpContext.Current.Session("UserID"))

            ' With no API key the page only shows the setup message: manual entry is hidden, the
            ' button is disabled and its client-side click script is removed.
            If Me.RemoteSessionAPIKey.Text = "" Then
                Me.DescriptionLabal.Text = "Before you can use the Remote Session Launcher, you need to go to your Preferences page and create an API Key, and also install the Passwordstate Remote Session Launcher utility."
                Me.ManualCredentials.Visible = False
                Me.LaunchButton.Enabled = False
                Me.LaunchButton.OnClientClick = Nothing
                Me.LaunchButton.CssClass = "stLink2_Disabled"
            End If
        End If
    End Sub


    Protected Sub LaunchButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LaunchButton.Click

        Dim MyPasswordID As String = PasswordID.Text
        Dim MyPassword As String = ""

        ' The launch goes ahead when a record is chosen, or when both user name and password are
        ' typed; for example PasswordID "0", UserName "admin" and an empty Password raises the
        ' alert.
        If (MyPasswordID = "0" Or MyPasswordID = "") And (UserName.Text = "" Or Password.Text = "") Then
            ' If searched for nothing in the search box, and manual credentials is blank, then we have to display an error to the user, 
            RadAjaxManager1.Alert("Please specify the account you would like to authenticate with.")

        Else
            Dim NameValueCollection As String = ""
            Dim EncryptedNameValueCollection As String = ""

            Dim HostID As String = Request.QueryString("HostID")
            Dim HostName As String = Request.QueryString("HostName")
            Dim AMLTitle As String = Request.QueryString("Title")

            Dim HostUsername As String = UserName.Text
            Dim RemoteConnectionType As String = Request.QueryString("RemoteConnectionType")
            Dim RemoteConnectionPortNumber As String = Request.QueryString("RemoteConnectionPortNumber")
            Dim RemoteConnectionParameters As String = Request.QueryString("RemoteConnectionParameters")
            Dim width As String = Request.QueryString("width")
            Dim height As String = Request.QueryString("height")
            Dim top As String = Request.QueryString("top")
            Dim left As String = Request.QueryString("left")

            'NOTE: Method only supports Password based Authentication sessions
            If RemoteConnectionType = "RDP" Then
                ' For RDP a bare typed user name is qualified with the host as a local account, so
                ' "admin" on host "SRV01" becomes "SRV01\admin"; a name that already has a
                ' backslash is left alone.
                If Not HostUsername.Contains("\") Then HostUsername = HostName & "\" & HostUsername
            End If

            If MyPasswordID = "0" Or MyPasswordID = "" Then
                MyPassword = Password.Text
                ' Fields are joined with "~" and the two empty fields between parameters and user
                ' name keep positions fixed, e.g. "rdp~SRV01~3389~params~~~SRV01\admin~secret";
                ' the type is lowercased.
                NameValueCollection = RemoteConnectionType.ToLower() & "~" & HostName & "~" & RemoteConnectionPortNumber & "~" & RemoteConnectionParameters & "~~~" & HostUsername & "~" & Password.Text
            Else
                Dim PasswordListID As String = Me.PasswordListID.Text
                Dim MyDatatable As DataTable

                ' Index 0 holds the list ID and index 1 the password ID.
                Dim arrPasswordRetrieval(1) As String
                arrPasswordRetrieval(0) = PasswordListID
                arrPasswordRetrieval(1) = MyPasswordID

                MyDatatable = Passwordstate.Password.QueryPassword(arrPasswordRetrieval)

                ' Each returned row overwrites the password and user name, so with several rows
                ' the last one wins; with no rows the password stays "" and the user name keeps
                ' the typed value.
                For Each dr As DataRow In MyDatatable.Rows
                    MyPassword = dr("Password").ToString()
                    HostUsername = dr("UserName").ToString()

                    If RemoteConnectionType = "RDP" Then
                        ' A stored RDP user name with neither "@" nor "\" gets the record's
                        ' NetBIOS domain prefix when one is set, e.g. "jsmith" with "CORP" becomes
                        ' "CORP\jsmith"; the earlier host-name prefix is gone because the name was
                        ' replaced from the row.
                        If dr("ADDomainNetBIOS").ToString() <> "" Then If Not HostUsername.Contains("@") Then If Not HostUsername.Contains("\") Then HostUsername = dr("ADDomainNetBIOS").ToString() & "\" & HostUsername
                    End If

                Next

                MyDatatable.Dispose()

                NameValueCollection = RemoteConnectionType.ToLower() & "~" & HostName & "~" & RemoteConnectionPortNumber & "~" & RemoteConnectionParameters & "~~~" & HostUsername & "~" & MyPassword
            End If

            ' Note: We need to supply the Browser based Launch URL, important to supply the Protocol
            Dim WebsiteBaseURL As String = Passwordstate.Common.GetEncodedBaseURL()
            ' The URL has three colon-separated parts: the field string XOR-encrypted with the
            ' user's API key, the session user ID XOR-encrypted with a fixed key, and the encoded
            ' site base URL.
            EncryptedNameValueCollection = "psrsl://" & Passwordstate.Crypto.XOREncryption(Me.RemoteSessionAPIKey.Text, NameValueCollection) & ":" & Passwordstate.Crypto.XOREncryption("9119", HttpContext.Current.Session("UserID")) & ":" & WebsiteBaseURL

            ' When BrowserBased is "True" the protocol URL built above is not used; parameters go
            ' to session state and client script closes the window, and both branches register
            ' under the same "OpenWindow" key.
            If Request.QueryString("BrowserBased") = "True" Then
                SetRemoteSessionLaunchParamaters(RemoteConnectionType, HostName, RemoteConnectionPortNumber, HostUsername, MyPassword)
                ScriptManager.RegisterStartupScript(Page, Me.GetType(), "OpenWindow", "Close_WebWindow();", True)
            Else
                ' Each argument is JavaScript-string-encoded because it sits inside a
                ' single-quoted literal of the openConnection call.
                Dim ClientScriptString As String = "openConnection('" & HttpUtility.JavaScriptStringEncode(EncryptedNameValueCollection) & "','" & HttpUtility.JavaScriptStringEncode(width) & "','" & HttpUtility.JavaScriptStringEncode(height) & "','" & HttpUtility.JavaScriptStringEncode(top) & "','" & HttpUtility.JavaScriptStringEncode(left) & "');"

                Dim Comment As String = ""

                If AMLTitle <> "" Then
                    Comment = HttpContext.Current.Session("FirstName") & " " & HttpContext.Current.Session("Surname") & " (" & HttpContext.Current.Session("UserID") & ") initiated a Remote Session connection to Host '" & HostName & "' (" & AMLTitle & ") using the manual credentials of '" & HostUsername & "'."
                Else
                    Comment = HttpContext.Current.Session("FirstName") & " " & HttpContext.Current.Session("Surname") & " (" & HttpContext.Current.Session("UserID") & ") initiated a Remote Session connection to Host '" & HostName & "' using the manual credentials of '" & HostUsername & "'."
                End If

                ' The audit entry is written before the script is registered, so an exception
                ' while auditing stops the launch.
                Passwordstate.Audit.AddHostAuditing("Remote Session Connection", Comment, Nothing, Nothing, HostID)

                ScriptManager.RegisterStartupScript(Page, Me.GetType(), "OpenWindow", ClientScriptString, True)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds a JSON description of an RDP or SSH connection, audits it, AES-encrypts a timestamp
    ''' and the JSON, and leaves the hex results plus host details in session state; any other
    ''' connection type leaves the JSON empty, and it is still encrypted and stored.
    ''' </summary>
    Sub SetRemoteSessionLaunchParamaters(ByVal RemoteConnectionType As String, ByVal HostName As String, ByVal RemoteConnectionPortNumber As String, ByVal MyUserName As String, ByVal MyPassword As String)
        Dim HostID As String = Request.QueryString("HostID")
        Dim Title As String = Request.QueryString("Title")
        Dim NameValueCollectionJSONString As String = ""
        Dim Comment As String = ""


        Dim RecordSessionsString As String = "0"
        ' The session flag is compared with the string "True"; any other value leaves recording at
        ' "0".
        If Session("RecordSessions") = "True" Then RecordSessionsString = "1"

        If RemoteConnectionType = "RDP" Then
            ' Backslashes are doubled before quotes are escaped, so the added escape characters
            ' are not doubled again; "CORP\jsmith" becomes "CORP\\jsmith" inside the JSON literal.
            MyUserName = MyUserName.Replace("\", "\\")
            MyPassword = MyPassword.Replace("\", "\\")
            MyPassword = MyPassword.Replace(ControlChars.Quote, "\" & ControlChars.Quote)

            NameValueCollectionJSONString = "{ ""gateway"": """ & HttpContext.Current.Session("GatewayURL") & """, ""server"": """ & HttpUtility.JavaScriptStringEncode(HostName) & """, ""port"": """ & HttpUtility.JavaScriptStringEncode(RemoteConnectionPortNumber) & """, ""user"": """ & MyUserName.Replace(ControlChars.Quote, "\" & ControlChars.Quote) & """, ""pwd"": """ & MyPassword & """, ""mapClipboard"": ""on"", ""mapDisk"": ""on"", ""sessionRecord"": """ & RecordSessionsString & """, ""passwordstateURL"": """ & Passwordstate.Common.GetSiteBaseURL & """ }"
        End If

        If RemoteConnectionType = "SSH" Then
            Dim RemoteConnectionParameters As String = ""
            MyUserName = MyUserName.Replace("\", "\\")
            MyPassword = MyPassword.Replace("\", "\\")
            MyPassword = MyPassword.Replace(ControlChars.Quote, "\" & ControlChars.Quote)
            ' The SSH credentials go into a query-style string nested in the JSON, and the
            ' password is URL-encoded after escaping so an "&" or "=" in it cannot split those
            ' fields; the user name is not URL-encoded.
            MyPassword = HttpUtility.UrlEncode(MyPassword)

            RemoteConnectionParameters = "server=" & HttpUtility.JavaScriptStringEncode(HostName) & "&port=" & HttpUtility.JavaScriptStringEncode(RemoteConnectionPortNumber) & "&user=" & MyUserName.Replace(ControlChars.Quote, "\" & ControlChars.Quote) & "&pwd=" & MyPassword & "&fontSize=13&terminalType=xterm&mapClipboard=on&sessionRecord=" & RecordSessionsString

            NameValueCollectionJSONString = "{ ""gateway"":   """ & HttpContext.Current.Session("GatewayURL") & """, ""server"": """ & HttpUtility.JavaScriptStringEncode(HostName) & """, ""sshconnectionstring"": """ & RemoteConnectionParameters & """, ""passwordstateURL"": """ & Passwordstate.Common.GetSiteBaseURL & """ }"
        End If

        If Title <> "" Then
            ' Replace("\\", "\") undoes the JSON doubling so the audit shows "CORP\jsmith" rather
            ' than "CORP\\jsmith".
            Comment = HttpContext.Current.Session("FirstName") & " " & HttpContext.Current.Session("Surname") & " (" & HttpContext.Current.Session("UserID") & ") initiated a Remote Session connection to Host '" & HostName & "' (" & Title & ") using the manual credentials of '" & MyUserName.Replace("\\", "\") & "'."
        Else
            Comment = HttpContext.Current.Session("FirstName") & " " & HttpContext.Current.Session("Surname") & " (" & HttpContext.Current.Session("UserID") & ") initiated a Remote Session connection to Host '" & HostName & "' using the manual credentials of '" & MyUserName.Replace("\\", "\") & "'."
        End If
        Passwordstate.Audit.AddHostAuditing("Remote Session Connection", Comment, Nothing, Nothing, HostID)

        ' The timestamp's text form comes from ToString with the server's current culture.
        Dim Timestamp As String = Passwordstate.Common.GetCurrentDateTime().ToString()

        Dim AESEncryptionBytes As Byte() = Passwordstate.Crypto.AES_Encrypt(Timestamp)
        Dim NameValueCollectionAESEncryptionBytes As Byte() = Passwordstate.Crypto.AES_Encrypt(NameValueCollectionJSONString)

        Dim Param1HexString As String = Passwordstate.Crypto.ToHexString(AESEncryptionBytes)
        Dim Param2HexString As String = Passwordstate.Crypto.ToHexString(NameValueCollectionAESEncryptionBytes)

        ' Session.Timeout is in minutes and applies to the user's whole session, not just this
        ' page.
        Session.Timeout = "1440" ' I don't actually know why I made the page have a 24hr timeout, can't really remember. But there must have been a reason, so just leaving this in here for the time being

        ' If enable for the Module, then we need to start a Recording for both standard and manual launch sessions
        If Session("RecordSessions") = "True" Then
            ' Recording gets the user name with the JSON doubling undone, as the audit comment
            ' does.
            MyUserName = MyUserName.Replace("\\", "\")
            Passwordstate.SessionRecording.StartSessionRecording(HostName, Session("UserID"), MyUserName, RemoteConnectionType)
        End If

        ' These session entries are written last, after auditing and any recording start; the key
        ' sleep value is copied from the existing session entry.
        Session("WRSL_P1") = Param1HexString
        Session("WRSL_P2") = Param2HexString
        Session("WRSL_RemoteConnectionType") = RemoteConnectionType
        Session("WRSL_HostName") = HostName
        Session("WRSL_KeySleep") = Session("KeySleep")

    End Sub


End Class
