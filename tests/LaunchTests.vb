' Each job of the launch page, used as a browser uses it, then the rules the launch rests on.
Public Class LaunchTests
    Implements IClassFixture(Of Site)

    ''' <summary>
    ''' LaunchedConnection's pattern expects the width, height, top and left values
    ''' '800','600','10','20' from this query, so changing them here means changing that pattern
    ''' too.
    ''' </summary>
    Private Const Page As String = "/remotesessionlauncher/manuallaunch.aspx?HostName=web01&RemoteConnectionPortNumber=3389&RemoteConnectionParameters=params&width=800&height=600&top=10&left=20"
    Private ReadOnly Site As Site

    Public Sub New(site As Site)
        Me.Site = site
    End Sub

    ' Opens the page for the host, with the query's additions, and clicks Launch with the fields.
    Private Shared Function Launch(browser As Browser, query As String, ParamArray fields() As String) As String
        ' The GET comes first so that PostBack can copy the page's own inputs into the form. The
        ' POST goes to the same URL and query, so values in the query string reach the postback as
        ' well.
        Return browser.PostBack(Page & query, browser.Send(Page & query), "LaunchButton", fields)
    End Function

    ' The first part of the psrsl:// URL that the openConnection script hands on, XORed back with the key.
    Private Shared Function LaunchedConnection(page As String, key As String) As String
        Dim url As Match = Regex.Match(page, "openConnection\('psrsl://([0-9A-F]+):[0-9A-F]+:[0-9A-F]+','800','600','10','20'\);")
        Assert.True(url.Success, page)
        ' XOR undoes itself, so repeating Crypto.XOREncryption's loop with the same key restores
        ' the text. The 7-byte key "k3y-API" repeats, so text byte 7 meets key byte 0 again.
        Dim keyBytes As Byte() = Encoding.UTF8.GetBytes(key)
        Dim bytes As Byte() = FromHex(url.Groups(1).Value)
        For i As Integer = 0 To bytes.Length - 1
            bytes(i) = bytes(i) Xor keyBytes(i Mod keyBytes.Length)
        Next
        Return Encoding.UTF8.GetString(bytes)
    End Function

    Private Shared Function FromHex(hex As String) As Byte()
        ' Each pair of digits makes one byte: "4A0F" gives 0x4A and 0x0F.
        Return Enumerable.Range(0, hex.Length \ 2).Select(Function(i) Convert.ToByte(hex.Substring(i * 2, 2), 16)).ToArray()
    End Function

    <Fact>
    Public Sub OpensForTheHostWithTheUsersApiKey()
        ' The host arrives URL-encoded as web<01> and must come back HTML-encoded in the page.
        ' k3y-API is jsmith's key in Site's seed.
        Dim html As String = Browser.SignedIn("jsmith").Send("/remotesessionlauncher/manuallaunch.aspx?HostName=web%3C01%3E")
        Assert.Contains("Host <strong>'web&lt;01&gt;'</strong>", html)
        Assert.Matches("<input [^>]*value=""k3y-API"" name=""RemoteSessionAPIKey""", html)
        Assert.Contains("<div id=""ManualCredentials"">", html)
    End Sub

    <Fact>
    Public Sub UserWithoutApiKeyIsSentToPreferences()
        ' nokey's key is '', which QueryUsersRemoteSessionAPIKey returns exactly as it would for a
        ' user with no row.
        Dim html As String = Browser.SignedIn("nokey").Send(Page)
        Assert.Contains("go to your Preferences page and create an API Key", html)
        Assert.DoesNotContain("id=""ManualCredentials""", html)
        Assert.Matches("<a id=""LaunchButton"" [^>]*class=""[^""]*stLink2_Disabled""", html)
        ' The disabled button must carry no postback script; &#39; is how the quotes of that
        ' script appear in the page.
        Assert.DoesNotContain("__doPostBack(&#39;LaunchButton&#39;", html)
    End Sub

    <Fact>
    Public Sub NotSignedInIsSentToSignIn()
        Dim browser As New Browser
        browser.Send(Page)
        ' Browser does not follow redirects, so the sign-in redirect is read from its Location
        ' header.
        Assert.StartsWith("/signin.aspx?ReturnURL=", browser.Location)
    End Sub

    <Fact>
    Public Sub SearchListsOnlyTheUsersSavedPasswordsHoldingTheText()
        Dim browser As Browser = Browser.SignedIn("jsmith")
        Dim html As String = browser.Send(Page)
        ' A title is the text between "(&nbsp;" and " &nbsp;)" in each rendered result.
        Dim titles = Function(results As String) Regex.Matches(results, "\(&nbsp;(.+?) &nbsp;\)").Cast(Of Match)().Select(Function(title) title.Groups(1).Value).ToArray()
        ' Of the six seeded passwords, 'Database' has no "web", list 2 is on site 2 and list 3 is
        ' granted only to other, so three remain. They are ordered by title because all three sit
        ' under \Servers, and "WEB" shows that case is ignored.
        Assert.Equal({"Web Admin", "Web Domain", "Web UPN"}, titles(browser.PostBack(Page, html, "RadSearchBox1", "RadSearchBox1=WEB")))
        Assert.Empty(titles(browser.PostBack(Page, html, "RadSearchBox1", "RadSearchBox1=no such text")))
        ' An empty box lists nothing, because RaisePostBackEvent returns before it reads the data
        ' source.
        Assert.Empty(titles(browser.PostBack(Page, html, "RadSearchBox1", "RadSearchBox1=")))
    End Sub

    <Fact>
    Public Sub LaunchWithoutAnAccountAsksForOne()
        ' An empty password with no saved password chosen must stop the launch before any
        ' openConnection call is written.
        Dim html As String = Launch(Browser.SignedIn("jsmith"), "&RemoteConnectionType=RDP", "UserName=admin", "Password=")
        Assert.Contains("alert(""Please specify the account you would like to authenticate with."");", html)
        Assert.DoesNotContain("openConnection('", html)
    End Sub

    <Fact>
    Public Sub ManualRdpLaunchHandsTheAccountToTheLauncherAndAudits()
        ' The password holds markup characters, which request validation would refuse.
        Dim html As String = Launch(Browser.SignedIn("jsmith"), "&RemoteConnectionType=RDP&HostID=6", "UserName=admin", "Password=p<w""d")
        ' The fields are joined by ~ as rdp, host, port and parameters, then two empty fields,
        ' then the account. The typed name gains the host as its domain: admin becomes
        ' web01\admin.
        Assert.Equal("rdp~web01~3389~params~~~web01\admin~p<w""d", LaunchedConnection(html, "k3y-API"))
        ' In LIKE, '' stands for one quote, so this matches a description that starts with the
        ' user's name and ID and ends with 'web01\admin'.
        Assert.Equal(1L, Site.Query("SELECT COUNT(*) FROM HostAuditing WHERE HostID = '6' AND UserID = 'jsmith' AND Description LIKE 'John Smith (jsmith) %''web01\admin''.'"))
    End Sub

    <Fact>
    Public Sub SavedPasswordLaunchUsesItsDomainAccountOverTheTypedOne()
        ' Saved password 1 has user administrator, domain CORP and password S3cret, and these
        ' replace the typed name and the empty password.
        Dim html As String = Launch(Browser.SignedIn("jsmith"), "&RemoteConnectionType=RDP", "UserName=typed", "PasswordListID=1", "PasswordID=1")
        Assert.Equal("rdp~web01~3389~params~~~CORP\administrator~S3cret", LaunchedConnection(html, "k3y-API"))
    End Sub

    <Fact>
    Public Sub RdpUserNameKeepsAFormItAlreadyHas()
        Dim browser As Browser = Browser.SignedIn("jsmith")
        ' Three names stay as they are: one already holding a backslash, a UPN holding @ (password
        ' 3, despite its CORP domain), and DOM\bob, whose own domain is kept over CORP (password
        ' 4).
        Assert.EndsWith("~~~OTHER\bob~pw", LaunchedConnection(Launch(browser, "&RemoteConnectionType=RDP", "UserName=OTHER\bob", "Password=pw"), "k3y-API"))
        Assert.EndsWith("~~~bob@corp.local~upn", LaunchedConnection(Launch(browser, "&RemoteConnectionType=RDP", "PasswordListID=1", "PasswordID=3"), "k3y-API"))
        Assert.EndsWith("~~~DOM\bob~dom", LaunchedConnection(Launch(browser, "&RemoteConnectionType=RDP", "PasswordListID=1", "PasswordID=4"), "k3y-API"))
    End Sub

    <Theory>
    <InlineData("RDP")>
    <InlineData("SSH")>
    Public Sub BrowserBasedLaunchClosesTheDialogAuditsAndRecords(connectionType As String)
        Dim browser As Browser = Browser.SignedIn("jsmith")
        ' The HostID differs for each case because Site, and so its database, is shared by the
        ' whole class. Each case must therefore count only its own rows. The quote in ad"min tests
        ' the encoding.
        Dim html As String = Launch(browser, "&BrowserBased=True&HostID=web-" & connectionType & "&RemoteConnectionType=" & connectionType, "UserName=ad""min", "Password=pw")
        Assert.Contains("Close_WebWindow();", html)
        ' The gateway's JSON document holds the account as it was typed.
        Dim parameters = New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, String))(Decrypt(FromHex(browser.Send("/launchparameters.axd"))))
        ' The parameters come from /launchparameters.axd as hex of AES output, which is decoded
        ' and decrypted before being read as JSON.
        Assert.Equal("web01", parameters("server"))
        Assert.Contains(If(connectionType = "RDP", "web01\ad""min", "&user=ad""min&"), parameters(If(connectionType = "RDP", "user", "sshconnectionstring")))
        Assert.Equal(1L, Site.Query("SELECT COUNT(*) FROM HostAuditing WHERE HostID = 'web-" & connectionType & "' AND Description LIKE '%''" & If(connectionType = "RDP", "web01\", "") & "ad""min''.'"))
        ' Both cases launch host web01, so only ConnectionType keeps each count at one.
        Assert.Equal(1L, Site.Query("SELECT COUNT(*) FROM SessionRecordings WHERE HostName = 'web01' AND UserID = 'jsmith' AND ConnectionType = '" & connectionType & "'"))
    End Sub

    <Fact>
    Public Sub AesOutputDecryptsWithTheKeyOfWebConfig()
        ' AES_Encrypt runs in a domain whose settings are web.config's, as in the site.
        Dim webConfig As String = Path.Combine(Site.Folder, "web.config")
        ' The new domain's configuration file is web.config, so ConfigurationManager there reads
        ' the site's AESKey. SetData and GetData carry the bytes back out of that domain.
        Dim domain As AppDomain = AppDomain.CreateDomain("site", Nothing, New AppDomainSetup With {.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory, .ConfigurationFile = webConfig})
        domain.DoCallBack(AddressOf EncryptInDomain)
        Assert.Equal("launch parameters", Decrypt(CType(domain.GetData("output"), Byte())))
    End Sub

    ' AES output, its IV leading, decrypted with the key of web.config.
    Private Function Decrypt(output As Byte()) As String
        Using cipher As Aes = Aes.Create()
            ' The key is read straight from the XML, so the check does not depend on the
            ' ConfigurationManager lookup it is testing.
            cipher.Key = Convert.FromBase64String(XDocument.Load(Path.Combine(Site.Folder, "web.config")).Descendants("add").First(Function(setting) setting.@key = "AESKey").@value)
            ' The AES IV is one 16-byte block, so the ciphertext starts at offset 16.
            cipher.IV = output.Take(16).ToArray()
            Using decryptor As ICryptoTransform = cipher.CreateDecryptor()
                Return Encoding.UTF8.GetString(decryptor.TransformFinalBlock(output, 16, output.Length - 16))
            End Using
        End Using
    End Function

    Private Shared Sub EncryptInDomain()
        AppDomain.CurrentDomain.SetData("output", Passwordstate.Crypto.AES_Encrypt("launch parameters"))
    End Sub

End Class
