' Stand-in for the product's sign-in service, which is not part of these files. It checks no
' password: given the user ID of a user in the database, it signs that user in.
Namespace SignInStandIn

    Public Class SignIn
        Implements IHttpHandler, System.Web.SessionState.IRequiresSessionState

        Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
            Get
                Return False
            End Get
        End Property

        Public Sub ProcessRequest(context As HttpContext) Implements IHttpHandler.ProcessRequest
            Dim userID As String = context.Request("UserID")
            Dim returnURL As String = context.Request("ReturnURL")
            Dim users As DataTable = Passwordstate.Database.Run("SELECT FirstName, Surname, SiteID FROM Users WHERE UserID = @p0", userID)
            If users.Rows.Count = 1 Then
                context.Session("UserID") = userID
                context.Session("FirstName") = users.Rows(0)("FirstName")
                context.Session("Surname") = users.Rows(0)("Surname")
                context.Session("SiteID") = users.Rows(0)("SiteID")
                For Each name As String In {"GatewayURL", "RecordSessions", "KeySleep"}
                    context.Session(name) = ConfigurationManager.AppSettings(name)
                Next
                context.Response.Redirect(If(String.IsNullOrEmpty(returnURL), "~/", returnURL))
            Else
                context.Response.Write("<!DOCTYPE html><html><body><form method=""get"">" & If(userID Is Nothing, "", "Unknown user.<br />") &
                    "User ID: <input name=""UserID"" /> <input type=""hidden"" name=""ReturnURL"" value=""" & HttpUtility.HtmlAttributeEncode(returnURL) & """ />" &
                    "<input type=""submit"" value=""Sign in"" /></form></body></html>")
            End If
        End Sub

    End Class

End Namespace
