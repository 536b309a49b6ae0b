' Stand-in for DotRas.RasConnection: the connections that the stand-in dialer made in this
' process.
Public Class RasConnection

    Private Shared ReadOnly Active As New List(Of RasConnection)

    Private Sub New(entryName As String)
        Me.EntryName = entryName
    End Sub

    Public ReadOnly Property EntryName As String

    Friend Shared Sub Connect(entryName As String)
        SyncLock Active
            Active.Add(New RasConnection(entryName))
        End SyncLock
    End Sub

    ' A snapshot, so a caller may hang up while it loops over it.
    Public Shared Function GetActiveConnections() As RasConnection()
        SyncLock Active
            Return Active.ToArray()
        End SyncLock
    End Function

    Public Sub HangUp()
        SyncLock Active
            Active.Remove(Me)
        End SyncLock
    End Sub

End Class
