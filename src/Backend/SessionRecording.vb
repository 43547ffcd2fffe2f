Namespace Passwordstate

    Public Class SessionRecording

        ' Records that a recording of the session starts now.
        Public Shared Sub StartSessionRecording(HostName As String, UserID As String, UserName As String, ConnectionType As String)
            ' Stamps the row with Common.GetCurrentDateTime, which is the server's local time and
            ' not UTC; this insert sets only these five columns.
            Database.Run("INSERT INTO SessionRecordings (HostName, UserID, UserName, ConnectionType, StartDateTime) VALUES (@p0, @p1, @p2, @p3, @p4)",
                HostName, UserID, UserName, ConnectionType, Common.GetCurrentDateTime())
        End Sub

    End Class

End Namespace
