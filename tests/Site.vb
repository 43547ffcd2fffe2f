' The site served by its real host (start.sh: fastcgi-mono-server4 behind nginx) from a copy of
' the built site with a database of its own, holding the tests' data, and with LaunchParameters.
Public Class Site
    Implements IDisposable

    ''' <summary>
    ''' BaseURL must name this same port, because every Browser request is built from BaseURL.
    ''' </summary>
    Public Const Port As Integer = 18080
    Public Const BaseURL As String = "http://127.0.0.1:18080"
    ''' <summary>
    ''' A new GUID per Site gives each test class its own copy, database and pid files.
    ''' </summary>
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "launch-site-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Dim root As String = AppDomain.CurrentDomain.BaseDirectory
        ' This climbs from the test output folder to the first parent folder holding start.sh, and
        ' the source and script paths are taken from there.
        Do Until File.Exists(Path.Combine(root, "start.sh"))
            root = Path.GetDirectoryName(root.TrimEnd("/"c))
        Loop
        Dim source As String = Path.Combine(root, "src")
        Directory.CreateDirectory(Path.Combine(Folder, "bin"))
        Directory.CreateDirectory(Path.Combine(Folder, "App_Data"))
        For Each name As String In Directory.GetFiles(Path.Combine(source, "bin"))
            File.Copy(name, Path.Combine(Folder, "bin", Path.GetFileName(name)))
        Next
        ' Tests.dll is copied in so that the site can load the handler type "LaunchParameters,
        ' Tests" added to web.config below.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tests.dll"), Path.Combine(Folder, "bin", "Tests.dll"))
        ' The handler entry goes in just before </httpHandlers>. A web.config without that tag
        ' would be copied unchanged, and /launchparameters.axd would not be served.
        File.WriteAllText(Path.Combine(Folder, "web.config"), File.ReadAllText(Path.Combine(source, "web.config")).Replace("</httpHandlers>",
            "<add verb=""*"" path=""launchparameters.axd"" type=""LaunchParameters, Tests"" /></httpHandlers>"))
        ' Only the schema is copied. app.db, the file Query opens, is not created by this code.
        File.Copy(Path.Combine(source, "App_Data", "schema.sql"), Path.Combine(Folder, "App_Data", "schema.sql"))
        ' The script receives the port and the copy's folder and runs from the folder that holds
        ' it.
        Dim start As New ProcessStartInfo("bash", "start.sh " & Port & " " & Folder) With {.WorkingDirectory = root, .UseShellExecute = False}
        start.EnvironmentVariables("NO_BUILD") = "1"
        ' The seed below waits for the script to exit, so the database must exist by then.
        Process.Start(start).WaitForExit()
        ' nokey's empty key, list 2 on site 2 and list 3 granted only to other give the tests
        ' users and passwords that must be left out.
        Query("INSERT INTO Users VALUES ('jsmith', 'John', 'Smith', 1, 'k3y-API'), ('nokey', 'No', 'Key', 1, ''), ('other', 'Other', 'User', 1, 'other-key');
            INSERT INTO PasswordLists VALUES (1, 1, '\Servers'), (2, 2, '\Servers'), (3, 1, '\Others');
            INSERT INTO PasswordListPermissions VALUES (1, 'jsmith'), (2, 'jsmith'), (3, 'other');
            INSERT INTO Passwords (PasswordID, PasswordListID, Title, UserName, Password, ADDomainNetBIOS) VALUES
                (1, 1, 'Web Admin', 'administrator', 'S3cret', 'CORP'), (2, 1, 'Database', 'sa', 'db', ''),
                (3, 1, 'Web UPN', 'bob@corp.local', 'upn', 'CORP'), (4, 1, 'Web Domain', 'DOM\bob', 'dom', 'CORP'),
                (5, 2, 'Web Other Site', 'web2', 'x', ''), (6, 3, 'Web Not Mine', 'web3', 'x', '');")
    End Sub

    ''' <summary>
    ''' This returns the first column of the first row. A COUNT(*) comes back as a Long, which is
    ''' why the tests compare with 1L. A statement that returns no rows gives Nothing.
    ''' </summary>
    Public Function Query(sql As String) As Object
        Using connection As New SqliteConnection("Data Source=" & Path.Combine(Folder, "App_Data", "app.db")), command As SqliteCommand = connection.CreateCommand()
            connection.Open()
            command.CommandText = sql
            Return command.ExecuteScalar()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' This gathers the ids in every .pid file under the copy's run folder and ends those
        ' processes with one kill call.
        Dim pids As String = String.Join(" ", Directory.GetFiles(Path.Combine(Folder, "run"), "*.pid").Select(Function(name) File.ReadAllText(name).Trim()))
        Process.Start("kill", pids).WaitForExit()
        ' The whole copy, database included, is deleted after the processes are ended.
        Directory.Delete(Folder, True)
    End Sub

End Class

' Hands the browser-based launch parameters in the session back, as the web gateway reads them.
Public Class LaunchParameters
    Implements System.Web.IHttpHandler, System.Web.SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements System.Web.IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

    Public Sub ProcessRequest(context As System.Web.HttpContext) Implements System.Web.IHttpHandler.ProcessRequest
        ' Response.Write writes nothing for Nothing, so a session with no launch gives an empty
        ' body.
        context.Response.Write(context.Session("WRSL_P2"))
    End Sub

End Class

' A browser's session with the site: its cookies, and forms posted back with all their inputs.
Public Class Browser

    ''' <summary>
    ''' Each Browser has one cookie container, so the session cookie from SignedIn carries through
    ''' every later Send.
    ''' </summary>
    Private ReadOnly Cookies As New CookieContainer
    Public Location As String

    Public Function Send(url As String, Optional form As Dictionary(Of String, String) = Nothing) As String
        Dim request As HttpWebRequest = CType(WebRequest.Create(Site.BaseURL & url), HttpWebRequest)
        request.CookieContainer = Cookies
        ' Redirects are not followed, so tests can read Location. The body of the redirect
        ' response is returned as the page.
        request.AllowAutoRedirect = False
        If form IsNot Nothing Then
            request.Method = "POST"
            request.ContentType = "application/x-www-form-urlencoded"
            Using writer As New StreamWriter(request.GetRequestStream())
                ' Only the values are escaped; names such as __EVENTTARGET are sent as they stand.
                writer.Write(String.Join("&", form.Select(Function(field) field.Key & "=" & Uri.EscapeDataString(field.Value))))
            End Using
        End If
        ' GetResponse throws a WebException on an error status, so a failing page ends the test at
        ' this point.
        Using response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse), reader As New StreamReader(response.GetResponseStream())
            Location = response.Headers("Location")
            Return reader.ReadToEnd()
        End Using
    End Function

    Public Shared Function SignedIn(userID As String) As Browser
        Dim browser As New Browser
        ' The sign-in response sets the session cookie even though its redirect is not followed.
        browser.Send("/signin.aspx?UserID=" & userID)
        Return browser
    End Function

    ' Posts the page's form back with its inputs, the event target and the given fields.
    Public Function PostBack(url As String, page As String, target As String, ParamArray fields() As String) As String
        Dim form As New Dictionary(Of String, String)
        ' Every input with a name is copied with its value HTML-decoded. An input with no value
        ' attribute sends "", because a failed Match has an empty group.
        For Each input As Match In Regex.Matches(page, "<input [^>]*>")
            Dim name As Match = Regex.Match(input.Value, " name=""([^""]+)""")
            Dim value As Match = Regex.Match(input.Value, " value=""([^""]*)""")
            If name.Success Then form(name.Groups(1).Value) = System.Web.HttpUtility.HtmlDecode(value.Groups(1).Value)
        Next
        ' __EVENTTARGET names the control whose postback event ASP.NET raises. For example,
        ' RadSearchBox1 runs its RaisePostBackEvent.
        form("__EVENTTARGET") = target
        For Each field As String In fields
            ' This splits at the first = only, so "Password=a=b" sets Password to "a=b". Given
            ' fields overwrite inputs copied from the page.
            form(field.Split("="c)(0)) = field.Substring(field.IndexOf("="c) + 1)
        Next
        Return Send(url, form)
    End Function

End Class
