Namespace Passwordstate

    Public Class Password

        ' The saved passwords of the site's lists that the user has been given, with the text the
        ' search box searches.
        Public Shared Function QueryPasswordsforRemoteSessionCredentials(UserID As String, Filter As String, SiteID As String) As DataTable
            Return Database.Run("SELECT p.PasswordID, p.PasswordListID, p.Title, p.ImageFileName, " &
                "l.TreePath || ' - ' || p.UserName AS TreePathUserName, " &
                "l.TreePath || ' - ' || p.Title || ' - ' || p.UserName || ' - ' || p.Description AS TreePathTitleUserNameDescription " &
                "FROM Passwords p JOIN PasswordLists l ON l.PasswordListID = p.PasswordListID " &
                "JOIN PasswordListPermissions a ON a.PasswordListID = l.PasswordListID " &
                "WHERE a.UserID = @p0 AND l.SiteID = @p1 ORDER BY l.TreePath, p.Title", UserID, SiteID)
        End Function

        ' The account of one saved password: {PasswordListID, PasswordID}.
        Public Shared Function QueryPassword(IDs As String()) As DataTable
            Return Database.Run("SELECT Password, UserName, ADDomainNetBIOS FROM Passwords WHERE PasswordListID = @p0 AND PasswordID = @p1", IDs(0), IDs(1))
        End Function

    End Class

End Namespace
