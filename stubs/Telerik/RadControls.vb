' Stand-in for the commercial Telerik.Web.UI package: only the controls and members that the launch
' page calls, written from those calls.

Namespace Telerik.Web.UI

    Public Enum SearchBoxFilter
        Contains
    End Enum

    ' A ScriptManager, so that the page's startup scripts are rendered.
    Public Class RadScriptManager
        Inherits ScriptManager
    End Class

    ' Plain postbacks serve: a panel.
    Public Class RadAjaxPanel
        Inherits Panel
    End Class

    Public Class RadCodeBlock
        Inherits Control
    End Class

    Public Class RadAjaxManager
        Inherits WebControl

        ' Shows the message in the browser's alert box.
        Public Sub Alert(message As String)
            ScriptManager.RegisterStartupScript(Page, GetType(RadAjaxManager), "Alert", "alert(" & HttpUtility.JavaScriptStringEncode(message, True) & ");", True)
        End Sub

        ''' <summary>
        ''' This renders nothing. Telerik's RadAjaxManager writes its client-side script here.
        ''' </summary>
        Protected Overrides Sub Render(writer As HtmlTextWriter)
        End Sub
    End Class

    ' A text box that, when Enter posts the form with it as the target, lists the rows of its
    ' DataSource whose DataTextField holds its text, and hands the chosen one to OnClientSearch.
    Public Class RadSearchBox
        Inherits WebControl
        Implements IPostBackDataHandler, IPostBackEventHandler, INamingContainer

        Public Property DataSource As Object
        ''' <summary>
        ''' Filter is never read. Matching is always a case-insensitive substring test, though
        ''' Telerik's Filter can also select StartsWith matching.
        ''' </summary>
        Public Property Filter As SearchBoxFilter
        Public Property DataTextField As String
        Public Property DataValueField As String
        Public Property DataKeyNames As String()
        Public Property MaxResultCount As Integer
        Public Property EnableDirectionDetection As Boolean
        Public Property OnClientSearch As String
        ''' <summary>
        ''' Skin is stored but never used here, whereas Telerik picks the control's look from it.
        ''' </summary>
        Public Property Skin As String
        Public Property Text As String
        Public ReadOnly Property DropDownSettings As New SearchBox.DropDownSettings

        Public Function LoadPostData(postDataKey As String, postCollection As NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData
            Text = postCollection(postDataKey)
            Return False
        End Function

        Public Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent
        End Sub

        Public Sub RaisePostBackEvent(eventArgument As String) Implements IPostBackEventHandler.RaisePostBackEvent
            Controls.Clear()
            If String.IsNullOrEmpty(Text) Then Return
            Dim rows As IEnumerable = If(TypeOf DataSource Is IListSource, CType(DataSource, IListSource).GetList(), CType(DataSource, IEnumerable))
            For Each row As Object In rows
                If Controls.Count >= MaxResultCount Then Exit For
                If Convert.ToString(DataBinder.Eval(row, DataTextField)).IndexOf(Text, StringComparison.OrdinalIgnoreCase) < 0 Then Continue For
                Dim item As New SearchBox.DropDownItem With {.DataItem = row}
                DropDownSettings.ItemTemplate.InstantiateIn(item)
                Controls.Add(item)
                item.DataBind()
            Next
        End Sub

        Private Shared Function Js(value As Object) As String
            Return HttpUtility.JavaScriptStringEncode(Convert.ToString(value), True)
        End Function

        Protected Overrides Sub Render(writer As HtmlTextWriter)
            writer.AddAttribute("type", "text")
            writer.AddAttribute("id", ClientID)
            writer.AddAttribute("name", UniqueID)
            writer.AddAttribute("value", Text, True)
            writer.AddStyleAttribute("width", Width.ToString())
            If EnableDirectionDetection Then writer.AddAttribute("dir", "auto")
            writer.AddAttribute("onkeydown", "if (event.keyCode == 13) { " & Page.ClientScript.GetPostBackEventReference(Me, "") & "; return false; }", True)
            writer.RenderBeginTag("input")
            writer.RenderEndTag()
            If Controls.Count = 0 Then Return

            Dim dropDownID As String = ClientID & "_DropDown"
            writer.AddAttribute("id", dropDownID)
            writer.AddStyleAttribute("width", DropDownSettings.Width.ToString())
            writer.AddStyleAttribute("height", DropDownSettings.Height.ToString())
            writer.AddStyleAttribute("overflow", "auto")
            writer.RenderBeginTag("div")
            For Each item As SearchBox.DropDownItem In Controls
                Dim keys As New List(Of String)
                For Each name As String In DataKeyNames
                    keys.Add(Js(name) & ": " & Js(DataBinder.Eval(item.DataItem, name)))
                Next
                Dim entry As String = "{ ""text"": " & Js(DataBinder.Eval(item.DataItem, DataTextField)) & ", ""value"": " & Js(DataBinder.Eval(item.DataItem, DataValueField)) & ", ""keys"": { " & String.Join(", ", keys) & " } }"
                writer.AddAttribute("class", "searchBoxItem")
                writer.AddAttribute("onclick", OnClientSearch & "(document.getElementById('" & ClientID & "'), " & entry & "); document.getElementById('" & dropDownID & "').style.display = 'none';", True)
                writer.RenderBeginTag("div")
                item.RenderControl(writer)
                writer.RenderEndTag()
            Next
            writer.RenderEndTag()
        End Sub
    End Class

End Namespace

Namespace Telerik.Web.UI.SearchBox

    Public Class DropDownSettings
        Public Property ItemTemplate As ITemplate
        Public Property Height As Unit
        Public Property Width As Unit
    End Class

    ' The container of one listed entry, which the item template binds to.
    Public Class DropDownItem
        Inherits Control
        Implements INamingContainer

        Public Property DataItem As Object
    End Class

End Namespace
