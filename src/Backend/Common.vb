Namespace Passwordstate

    Public Class Common

        ' With no signed-in user, sends the browser to the sign-in page that the SignInURL setting
        ' names, with the path to come back to.
        Public Shared Sub QuerySessionStatus(ReturnPath As String)
            Dim context As HttpContext = HttpContext.Current
            If Convert.ToString(context.Session("UserID")) = "" Then
                context.Response.Redirect(ConfigurationManager.AppSettings("SignInURL") & "?ReturnURL=" & HttpUtility.UrlEncode(ReturnPath))
            End If
        End Sub

        ' The site's base URL with its protocol, as the browser asked for it.
        Public Shared Function GetSiteBaseURL() As String
            Dim request As HttpRequest = HttpContext.Current.Request
            Return request.Url.GetLeftPart(UriPartial.Authority) & request.ApplicationPath.TrimEnd("/"c)
        End Function

        ' The base URL in hex, as it holds no ":" that would split the psrsl:// URL.
        Public Shared Function GetEncodedBaseURL() As String
            Return Crypto.ToHexString(Encoding.UTF8.GetBytes(GetSiteBaseURL()))
        End Function

        Public Shared Function GetCurrentDateTime() As DateTime
            Return DateTime.Now
        End Function

        ' The style block of the site's pages.
        Public Shared Function ReturnCSSStyling() As String
            Return "<style type=""text/css"">" & Environment.NewLine &
                "body { font-family: Segoe UI, Arial, sans-serif; font-size: 13px; margin: 0; }" & Environment.NewLine &
                ".innerPageContainer { padding: 10px; } .title { font-size: 16px; font-weight: bold; } .line { border-bottom: 1px solid #ccc; margin: 5px 0; }" & Environment.NewLine &
                ".popupFooter { padding: 10px; text-align: right; border-top: 1px solid #ccc; }" & Environment.NewLine &
                ".stLink2, .stLink2_Disabled { display: inline-block; padding: 4px 14px; margin-left: 8px; border: 1px solid #2b579a; text-decoration: none; }" & Environment.NewLine &
                ".stLink2 { background: #2b579a; color: #fff; cursor: pointer; } .stLink2_Disabled { background: #ddd; color: #888; border-color: #bbb; cursor: default; }" & Environment.NewLine &
                "</style>"
        End Function

    End Class

End Namespace
