Namespace Passwordstate

    Public Class Authenticate

        ' The user's Remote Session API key, "" where the user has none.
        Public Shared Function QueryUsersRemoteSessionAPIKey(UserID As String) As String
            Dim users As DataTable = Database.Run("SELECT RemoteSessionAPIKey FROM Users WHERE UserID = @p0", UserID)
            Return If(users.Rows.Count = 0, "", users.Rows(0)("RemoteSessionAPIKey").ToString())
        End Function

    End Class

End Namespace
