Namespace Passwordstate

    Public Class Audit

        ' An audit row of the signed-in user's action on a host; the password it concerns may be Nothing.
        Public Shared Sub AddHostAuditing(Action As String, Description As String, PasswordListID As String, PasswordID As String, HostID As String)
            Database.Run("INSERT INTO HostAuditing (AuditDateTime, UserID, Action, Description, PasswordListID, PasswordID, HostID) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)",
                Common.GetCurrentDateTime(), HttpContext.Current.Session("UserID"), Action, Description, PasswordListID, PasswordID, HostID)
        End Sub

    End Class

End Namespace
