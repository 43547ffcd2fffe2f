' Builds, in code, the full control tree of a remote-session launch page. The page has an HTML
' head with styles and scripts, then a form holding ajax managers, a panel with a credential
' search box and manual user name and password fields, Launch and Close links, and four hidden
' text boxes. FrameworkInitialize drives the work: it points the page at a string resource that
' the first constructor read into shared fields, then calls the tree builder. The tree builder
' descends through one builder per element; each creates its control, stores it in an inherited
' field and adds its children in markup order. Search results are rendered through an item
' template whose data-binding handler fills in three encoded values per result.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

Namespace ASP
    ''' <summary>
    ''' Derives from the page's code-behind class, whose fields the builders below assign; the only
    ''' server handler attached here is the data-binding handler of the search result template.
    ''' </summary>
    Public Class remotesessionlauncher_manuallaunch_aspx
        Inherits Global.remotesessionlauncher_manuallaunch

        ''' <summary>
        ''' Shared by every instance in the application domain; false until a constructor fills the
        ''' two fields below, after which the block in New is skipped.
        ''' </summary>
        Private Shared __initialized As Boolean
        ''' <summary>
        ''' The page's text resource; FrameworkInitialize hands it to SetStringResourcePointer so
        ''' the resource-based literals can take slices of it by offset and length.
        ''' </summary>
        Private Shared __stringResource As Object
        ''' <summary>
        ''' Wrapped form of the .aspx and .aspx.vb paths, re-added to every instance in
        ''' FrameworkInitialize.
        ''' </summary>
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            ' Set on every instance, outside the shared check, so each page object carries its own
            ' virtual path.
            Me.AppRelativeVirtualPath = "~/remotesessionlauncher/manuallaunch.aspx"
            ' The first construction takes this branch; later instances reuse the shared resource
            ' and dependency list without reading them again.
            If Not __initialized Then
                __stringResource = Me.ReadStringResource()
                ' Dim dependencies(1) declares two slots, indexes 0 and 1: one for the markup file
                ' and one for its code file.
                Dim dependencies(1) As String
                dependencies(0) = "~/remotesessionlauncher/manuallaunch.aspx"
                dependencies(1) = "~/remotesessionlauncher/manuallaunch.aspx.vb"
                __fileDependencies = GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
        End Sub

        ''' <summary>
        ''' Returning False turns off automatic wiring of handlers by method name, such as
        ''' Page_Load, so page events must be hooked explicitly in the inherited class.
        ''' </summary>
        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlLink
            Dim ctrl As New HtmlLink()
            ' The ~ prefix is resolved against the application root when the link renders; rel and
            ' type go in as plain attributes because HtmlLink exposes only Href as a property.
            ctrl.Href = "~/App_Themes/stylesheet-8000.css"
            CType(ctrl, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(ctrl, IAttributeAccessor).SetAttribute("type", "text/css")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlTitle
            ' An empty title element; it renders with no text unless its Text is set later.
            Dim ctrl As New HtmlTitle()
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControllitHead() As Literal
            Dim ctrl As New Literal()
            ' Storing the control in the inherited field lets page code reach it by name; every
            ' builder that sets an ID follows the same pattern.
            litHead = ctrl
            ctrl.ID = "litHead"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadCodeBlock1() As Telerik.Web.UI.RadCodeBlock
            Dim ctrl As New Telerik.Web.UI.RadCodeBlock()
            RadCodeBlock1 = ctrl
            ctrl.ID = "RadCodeBlock1"
            Dim parser As IParserAccessor = ctrl
            ' Adds the resource slice that starts at offset 0 and is 1765 characters long as the
            ' code block's only content; True marks the slice as ASCII-only. This slice comes
            ' first in the resource even though it is built after the slice at 1765.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(0, 1765, True))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlHead1() As HtmlHead
            ' Children are added in the order they appear inside the head element: stylesheet
            ' link, the two script tags, title, litHead, a resource slice, then the code block.
            Dim ctrl As New HtmlHead("head")
            Head1 = ctrl
            ctrl.ID = "Head1"
            Dim headLink As HtmlLink = __BuildControl__control2()
            Dim headTitle As HtmlTitle
            Dim headLiteral As Literal
            Dim codeBlock As Telerik.Web.UI.RadCodeBlock
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(headLink)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/jquery-1.9.1.min.js""></script>" & vbCrLf & "<script type=""text/javascript"" src=""/App_JScript/cs_library-8136.min.js""></script>" & vbCrLf & "    "))
            headTitle = __BuildControl__control3()
            parser.AddParsedSubObject(headTitle)
            headLiteral = __BuildControllitHead()
            parser.AddParsedSubObject(headLiteral)
            ' Starts at offset 1765, right where the 1765-character slice at offset 0 ends, and
            ' takes 414 characters, so the two slices together cover characters 0 through 2178 of
            ' the resource.
            parser.AddParsedSubObject(Me.CreateResourceBasedLiteralControl(1765, 414, True))
            codeBlock = __BuildControlRadCodeBlock1()
            parser.AddParsedSubObject(codeBlock)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadScriptManager1() As Telerik.Web.UI.RadScriptManager
            Dim ctrl As New Telerik.Web.UI.RadScriptManager()
            RadScriptManager1 = ctrl
            ctrl.ID = "RadScriptManager1"
            ' The timeout is in seconds: 3600 lets an asynchronous postback run for up to one
            ' hour.
            ctrl.AsyncPostBackTimeout = 3600
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadAjaxManager1() As Telerik.Web.UI.RadAjaxManager
            Dim ctrl As New Telerik.Web.UI.RadAjaxManager()
            RadAjaxManager1 = ctrl
            ' Applies any stylesheet-theme skin for this control type before ID and other
            ' properties are set, so the values assigned afterwards take precedence over the skin.
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadAjaxManager1"
            ' Set as a string attribute rather than a typed property, so the value lands in the
            ' control's attribute collection as the text 3600.
            CType(ctrl, IAttributeAccessor).SetAttribute("AsyncPostBackTimeout", "3600")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlImage2() As Image
            Dim ctrl As New Image()
            Image2 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Image2"
            ctrl.ImageUrl = "~/images/black-credentials-16.png"
            ctrl.ImageAlign = System.Web.UI.WebControls.ImageAlign.NotSet
            ' The negative bottom margin lowers the icon by 2 pixels relative to the title text
            ' beside it.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-bottom: -2px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlDescriptionLabal() As Label
            Dim ctrl As New Label()
            ' No Text is set here, so the label renders empty unless other code fills it.
            DescriptionLabal = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "DescriptionLabal"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control10() As DataBoundLiteralControl
            ' Four static strings interleave with three bound strings in this order: static 0,
            ' bound 0, static 1, bound 1, static 2, bound 2, static 3.
            Dim ctrl As New DataBoundLiteralControl(4, 3)
            ctrl.TemplateControl = Me
            ctrl.SetStaticString(0, vbCrLf & "                            <img src=""/images/lookupimages/")
            ' With ImageFileName key.png, TreePathUserName admin and Title Web, an item renders as
            ' an img with src /images/lookupimages/key.png, then admin&nbsp;(&nbsp;Web &nbsp;).
            ctrl.SetStaticString(1, """ alt="""" style=""float:left;"" />&nbsp;" & vbCrLf & "                            ")
            ctrl.SetStaticString(2, "&nbsp;(&nbsp;")
            ctrl.SetStaticString(3, " &nbsp;)" & vbCrLf & "                    ")
            ' The handler runs each time this literal is data-bound, once for each search result
            ' item.
            AddHandler ctrl.DataBinding, AddressOf __DataBind__control10
            Return ctrl
        End Function

        Public Sub __DataBind__control10(sender As Object, e As EventArgs)
            Dim container As Telerik.Web.UI.SearchBox.DropDownItem
            Dim target As DataBoundLiteralControl = CType(sender, DataBoundLiteralControl)
            ' BindingContainer must be a search box dropdown item; binding this literal anywhere
            ' else makes CType throw InvalidCastException.
            container = CType(target.BindingContainer, Telerik.Web.UI.SearchBox.DropDownItem)
            ' Each value is HTML-encoded before insertion, so characters such as < or a double
            ' quote in a file name or title show as text instead of ending the src attribute or
            ' opening a tag.
            target.SetDataBoundString(0, System.Web.HttpUtility.HtmlEncode(DataBinder.Eval(container.DataItem, "ImageFileName")))
            target.SetDataBoundString(1, System.Web.HttpUtility.HtmlEncode(DataBinder.Eval(container.DataItem, "TreePathUserName")))
            target.SetDataBoundString(2, System.Web.HttpUtility.HtmlEncode(DataBinder.Eval(container.DataItem, "Title")))
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control9(__ctrl As Control)
            ' Called once per template instantiation, so each result item gets its own literal
            ' control and its own binding.
            Dim boundLiteral As DataBoundLiteralControl = __BuildControl__control10()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(boundLiteral)
        End Sub

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control8(__ctrl As Telerik.Web.UI.SearchBox.DropDownSettings)
            ' The template builder calls __BuildControl__control9 whenever the search box
            ' instantiates an item, passing the item container as __ctrl.
            __ctrl.ItemTemplate = New CompiledTemplateBuilder(New BuildTemplateMethod(AddressOf __BuildControl__control9))
            ' The dropdown is 150 by 450 pixels, 15 pixels narrower than the 465-pixel search box.
            __ctrl.Height = New Unit(150.0, UnitType.Pixel)
            __ctrl.Width = New Unit(450.0, UnitType.Pixel)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlRadSearchBox1() As Telerik.Web.UI.RadSearchBox
            Dim ctrl As New Telerik.Web.UI.RadSearchBox()
            RadSearchBox1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RadSearchBox1"
            ctrl.Width = New Unit(465.0, UnitType.Pixel)
            ctrl.Skin = "Metro"
            ' The dropdown lists at most 20 results per search.
            ctrl.MaxResultCount = 20
            ' Three key names, indexes 0 to 2; they match the IDs of three of the hidden text
            ' boxes built in form1.
            Dim keyNames(2) As String
            keyNames(0) = "PasswordListID"
            keyNames(1) = "PasswordID"
            keyNames(2) = "TreePathUserName"
            ctrl.DataKeyNames = keyNames
            ctrl.EnableDirectionDetection = True
            ' Names a client-side JavaScript function to call when a search is made; a function
            ' with exactly that name has to exist in the page's script.
            ctrl.OnClientSearch = "OnClientSearch"
            __BuildControl__control8(ctrl.DropDownSettings)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control7() As HtmlTableCell
            ' A single cell with a fixed 25-pixel height, holding the search box between two
            ' whitespace literals.
            Dim ctrl As New HtmlTableCell("td")
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "height: 25px;")
            Dim searchBox As Telerik.Web.UI.RadSearchBox
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    "))
            searchBox = __BuildControlRadSearchBox1()
            parser.AddParsedSubObject(searchBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control6(__ctrl As HtmlTableCellCollection)
            Dim tableCell As HtmlTableCell = __BuildControl__control7()
            __ctrl.Add(tableCell)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlTableRow
            Dim ctrl As New HtmlTableRow()
            __BuildControl__control6(ctrl.Cells)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControl__control4(__ctrl As HtmlTableRowCollection)
            Dim tableRow As HtmlTableRow = __BuildControl__control5()
            __ctrl.Add(tableRow)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlLinkPasswordTable() As HtmlTable
            Dim ctrl As New HtmlTable()
            LinkPasswordTable = ctrl
            ctrl.ID = "LinkPasswordTable"
            ' Produces a table with exactly one row holding exactly one cell, built through
            ' __BuildControl__control4, __BuildControl__control5, __BuildControl__control6 and
            ' __BuildControl__control7 in turn.
            __BuildControl__control4(ctrl.Rows)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLabel4() As Label
            Dim ctrl As New Label()
            Label4 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label4"
            ctrl.Text = "UserName"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlUserName() As TextBox
            Dim ctrl As New TextBox()
            UserName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "UserName"
            ctrl.Width = New Unit(370.0, UnitType.Pixel)
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLabel1() As Label
            Dim ctrl As New Label()
            Label1 = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Label1"
            ctrl.Text = "Password"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlPassword() As TextBox
            Dim ctrl As New TextBox()
            Password = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "Password"
            ctrl.Width = New Unit(370.0, UnitType.Pixel)
            ' Password mode renders an input of type password, and ASP.NET does not write its Text
            ' back into the value attribute, so the field is empty again after each postback.
            ctrl.TextMode = TextBoxMode.Password
            ' AutoCompleteType.Disabled and the explicit autocomplete=off attribute both ask the
            ' browser not to store or suggest the entry.
            ctrl.AutoCompleteType = AutoCompleteType.Disabled
            CType(ctrl, IAttributeAccessor).SetAttribute("autocomplete", "off")
            ' Key code 13 is Enter: the handler calls ProcessLaunch and returns false, which
            ' cancels the key's default action so Enter does not submit the form directly.
            CType(ctrl, IAttributeAccessor).SetAttribute("onkeydown", "if (event.keyCode == 13) { ProcessLaunch(); return false; }")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlManualCredentials() As HtmlGenericControl
            Dim ctrl As New HtmlGenericControl("div")
            ManualCredentials = ctrl
            ctrl.ID = "ManualCredentials"
            Dim userNameLabel As Label
            Dim userNameBox As TextBox
            Dim passwordLabel As Label
            Dim passwordBox As TextBox
            Dim parser As IParserAccessor = ctrl
            ' The user name and password rows share one layout: a 90-pixel label cell and a value
            ' cell, both 25 pixels high.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                <table>" & vbCrLf & "                <tr>" & vbCrLf & "                    <td style=""height: 25px; width: 90px;"">"))
            userNameLabel = __BuildControlLabel4()
            parser.AddParsedSubObject(userNameLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                    <td style=""height: 25px;"">" & vbCrLf & "                        "))
            userNameBox = __BuildControlUserName()
            parser.AddParsedSubObject(userNameBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                    <tr>" & vbCrLf & "                    <td style=""height: 25px; width: 90px;"">"))
            passwordLabel = __BuildControlLabel1()
            parser.AddParsedSubObject(passwordLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                    <td style=""height: 25px;"">" & vbCrLf & "                        "))
            passwordBox = __BuildControlPassword()
            parser.AddParsedSubObject(passwordBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                    </td>" & vbCrLf & "                </tr>" & vbCrLf & "                </table>" & vbCrLf & "            "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlLaunchButton() As LinkButton
            Dim ctrl As New LinkButton()
            LaunchButton = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "LaunchButton"
            ' No OnClientClick is set, so a click performs a plain postback through the link's
            ' postback script.
            ctrl.Text = "Launch"
            ctrl.CssClass = "stLink2"
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlCloseButton() As LinkButton
            Dim ctrl As New LinkButton()
            CloseButton = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "CloseButton"
            ctrl.Text = "Close"
            ctrl.CssClass = "stLink2"
            ' The script is placed before the link's postback call; because it does not return
            ' false, the postback still runs after Close_Window returns.
            ctrl.OnClientClick = "Close_Window();"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "margin-right: 30px;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlMainPanel() As Telerik.Web.UI.RadAjaxPanel
            ' Wraps all visible content; controls inside this panel post back through ajax, and
            ' the panel's content is what gets updated.
            Dim ctrl As New Telerik.Web.UI.RadAjaxPanel()
            MainPanel = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "MainPanel"
            ctrl.CssClass = "mainPanel"
            Dim titleImage As Image
            Dim descriptionLabel As Label
            Dim passwordTable As HtmlTable
            Dim manualDiv As HtmlGenericControl
            Dim launchLink, closeLink As LinkButton
            Dim parser As IParserAccessor = ctrl
            ' Literals and controls alternate to reproduce the page markup; the div tags opened in
            ' this literal are closed in the literal added after the manual credentials block.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div id=""innerPageContainer"" class=""innerPageContainer"" style=""overflow: visible;"">" & vbCrLf & "     <div id=""paddingContainer"" class=""paddingContainer"">" & vbCrLf & "    <div class=""title"">"))
            titleImage = __BuildControlImage2()
            parser.AddParsedSubObject(titleImage)
            parser.AddParsedSubObject(New LiteralControl("&nbsp;Remote Session Launch</div> " & vbCrLf & "    <div class=""line"" style=""width: 250px;""></div>  " & vbCrLf & "        <div style=""padding: 10px; padding-top: 10px;"">" & vbCrLf & vbCrLf & "            "))
            descriptionLabel = __BuildControlDescriptionLabal()
            parser.AddParsedSubObject(descriptionLabel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            <br /><br />            " & vbCrLf & "            <strong>Search Credentials</strong>:<br />" & vbCrLf & "            "))
            passwordTable = __BuildControlLinkPasswordTable()
            parser.AddParsedSubObject(passwordTable)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "            <br />" & vbCrLf & "            <strong>Manual Credentials</strong>:<br />" & vbCrLf & "            "))
            manualDiv = __BuildControlManualCredentials()
            parser.AddParsedSubObject(manualDiv)
            ' Closes the padding and inner containers, then opens the footer that holds the Launch
            ' and Close links; the footer's closing tag is in the last literal of this panel.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                        " & vbCrLf & "        </div>" & vbCrLf & "          " & vbCrLf & "     </div>" & vbCrLf & "            </div>" & vbCrLf & "     <div id=""popupFooter"" class=""popupFooter"">" & vbCrLf & "         "))
            launchLink = __BuildControlLaunchButton()
            parser.AddParsedSubObject(launchLink)
            parser.AddParsedSubObject(New LiteralControl(vbTab & vbCrLf & "         "))
            closeLink = __BuildControlCloseButton()
            parser.AddParsedSubObject(closeLink)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div> " & vbCrLf & "    "))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlRemoteSessionAPIKey() As TextBox
            Dim ctrl As New TextBox()
            RemoteSessionAPIKey = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "RemoteSessionAPIKey"
            ' Hidden only through CSS: the input still renders and its value is posted with the
            ' form, and the same holds for the three boxes built below.
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlPasswordListID() As TextBox
            Dim ctrl As New TextBox()
            PasswordListID = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "PasswordListID"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlPasswordID() As TextBox
            Dim ctrl As New TextBox()
            PasswordID = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "PasswordID"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlTreePathUserName() As TextBox
            Dim ctrl As New TextBox()
            TreePathUserName = ctrl
            ctrl.ApplyStyleSheetSkin(Me)
            ctrl.ID = "TreePathUserName"
            CType(ctrl, IAttributeAccessor).SetAttribute("style", "display: none;")
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlform1() As HtmlForm
            Dim ctrl As New HtmlForm()
            form1 = ctrl
            ctrl.ID = "form1"
            Dim scriptManager As Telerik.Web.UI.RadScriptManager
            Dim ajaxManager As Telerik.Web.UI.RadAjaxManager
            Dim ajaxPanel As Telerik.Web.UI.RadAjaxPanel
            Dim apiKeyBox, passwordListIdBox, passwordIdBox, treePathBox As TextBox
            Dim parser As IParserAccessor = ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            ' The script manager is added first in the form, ahead of the ajax manager and panel
            ' that use it.
            scriptManager = __BuildControlRadScriptManager1()
            parser.AddParsedSubObject(scriptManager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            ajaxManager = __BuildControlRadAjaxManager1()
            parser.AddParsedSubObject(ajaxManager)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <div id=""outerPageContainer"" class=""outerPageContainer"">" & vbCrLf & "        "))
            ajaxPanel = __BuildControlMainPanel()
            parser.AddParsedSubObject(ajaxPanel)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    </div>" & vbCrLf & vbCrLf & "    "))
            ' The four hidden boxes sit inside the form but outside MainPanel.
            apiKeyBox = __BuildControlRemoteSessionAPIKey()
            parser.AddParsedSubObject(apiKeyBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            passwordListIdBox = __BuildControlPasswordListID()
            parser.AddParsedSubObject(passwordListIdBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            passwordIdBox = __BuildControlPasswordID()
            parser.AddParsedSubObject(passwordIdBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    "))
            treePathBox = __BuildControlTreePathUserName()
            parser.AddParsedSubObject(treePathBox)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf))
            Return ctrl
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(__ctrl As remotesessionlauncher_manuallaunch_aspx)
            ' Forces view state encryption on every response of this page, whether or not any
            ' control asks for it.
            __ctrl.ViewStateEncryptionMode = System.Web.UI.ViewStateEncryptionMode.Always
            ' The culture is set before any control is built. Later formatting, such as the
            ' conversion of bound values to text in data binding, depends on it.
            InitializeCulture()
            Dim pageHead As HtmlHead
            Dim pageForm As HtmlForm
            Dim parser As IParserAccessor = __ctrl
            ' The page's first child is a literal carrying the doctype and the opening html tag;
            ' head and form follow, then a literal that closes body and html.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            pageHead = __BuildControlHead1()
            parser.AddParsedSubObject(pageHead)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            pageForm = __BuildControlform1()
            parser.AddParsedSubObject(pageForm)
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            ' Must come before the tree build, because every resource-based literal created during
            ' it reads its characters through this pointer.
            Me.SetStringResourcePointer(__stringResource, 0)
            ' The control tree is built before file dependencies are added. Request validation is
            ' off for this page in web.config, so posted text that looks like markup is not
            ' rejected before page code sees it.
            __BuildControlTree(Me)
            ' Registers with this instance the .aspx and .aspx.vb paths stored by the first
            ' constructor.
            AddWrappedFileDependencies(__fileDependencies)
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns the same fixed integer for every instance; the value is not computed from
            ' the type at run time.
            Return 910849630
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(context As System.Web.HttpContext)
            ' Passes the request straight to the base page, which runs the page life cycle,
            ' including FrameworkInitialize.
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
