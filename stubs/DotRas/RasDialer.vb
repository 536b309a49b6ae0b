' Stand-in for DotRas.RasDialer, the Windows RAS dialer and the VPN server it reaches: a dial of
' an entry of the phone book file goes through the connection states at a short pace and
' connects.
Imports System.ComponentModel
Imports System.Net
Imports System.Threading

Public Enum RasConnectionState
    OpenPort
    PortOpened
    ConnectDevice
    DeviceConnected
    AllDevicesConnected
    Authenticate
    Authenticated
    Connected
End Enum

Public NotInheritable Class RasHandle
End Class

Public Class StateChangedEventArgs
    Inherits EventArgs

    Public Sub New(state As RasConnectionState)
        Me.State = state
    End Sub

    Public ReadOnly Property State As RasConnectionState
End Class

Public Class DialCompletedEventArgs
    Inherits AsyncCompletedEventArgs

    Public Sub New([error] As Exception, cancelled As Boolean, timedOut As Boolean, connected As Boolean)
        MyBase.New([error], cancelled, Nothing)
        Me.TimedOut = timedOut
        Me.Connected = connected
    End Sub

    Public ReadOnly Property TimedOut As Boolean
    Public ReadOnly Property Connected As Boolean
End Class

' The stand-in dials the same whatever the options say.
Public Class RasEapOptions
    Public Sub New(ParamArray options() As Boolean)
    End Sub
End Class

Public Class RasDialOptions
    Public Sub New(ParamArray options() As Boolean)
    End Sub
End Class

Public Class RasDialer
    Inherits Component

    Private Const StepMilliseconds As Integer = 125

    ' The attempt in progress, Nothing when idle; an attempt that is no longer this one raises
    ' no more events.
    Private attempt As RasHandle

    Public Event StateChanged As EventHandler(Of StateChangedEventArgs)
    Public Event DialCompleted As EventHandler(Of DialCompletedEventArgs)

    Public Sub New(container As IContainer)
        container.Add(Me)
    End Sub

    Public Property Credentials As NetworkCredential
    Public Property EapOptions As RasEapOptions
    Public Property HangUpPollingInterval As Integer
    Public Property Options As RasDialOptions
    Public Property SynchronizingObject As ISynchronizeInvoke
    Public Property EntryName As String
    Public Property PhoneBookPath As String

    Public ReadOnly Property IsBusy As Boolean
        Get
            Return attempt IsNot Nothing
        End Get
    End Property

    Public Function DialAsync() As RasHandle
        If IsBusy Then Throw New InvalidOperationException("A dial is already in progress.")
        If Not RasPhoneBook.Read(PhoneBookPath).ContainsKey(EntryName) Then
            Throw New ArgumentException("The entry " & EntryName & " is not in the phone book " & PhoneBookPath & ".")
        End If
        Dim handle As New RasHandle
        attempt = handle
        Dim worker As New Thread(Sub() Dial(handle, EntryName))
        worker.IsBackground = True
        worker.Start()
        Return handle
    End Function

    Public Sub DialAsyncCancel()
        If attempt Is Nothing Then Return
        attempt = Nothing
        RaiseEvent DialCompleted(Me, New DialCompletedEventArgs(Nothing, True, False, False))
    End Sub

    Private Sub Dial(handle As RasHandle, entry As String)
        For Each state As RasConnectionState In [Enum].GetValues(GetType(RasConnectionState))
            Thread.Sleep(StepMilliseconds)
            Post(handle, Sub() RaiseEvent StateChanged(Me, New StateChangedEventArgs(state)))
        Next
        Post(handle, Sub()
                         attempt = Nothing
                         RasConnection.Connect(entry)
                         RaiseEvent DialCompleted(Me, New DialCompletedEventArgs(Nothing, False, False, True))
                     End Sub)
    End Sub

    ' Runs raise on the synchronizing object's thread, unless the attempt was cancelled or the
    ' dialer disposed by then.
    Private Sub Post(handle As RasHandle, raise As Action)
        If handle IsNot attempt Then Return
        Dim run As Action = Sub()
                                If handle Is attempt Then raise()
                            End Sub
        If SynchronizingObject Is Nothing Then
            run()
            Return
        End If
        Try
            SynchronizingObject.BeginInvoke(run, Nothing)
        Catch ex As InvalidOperationException
            ' The form that synchronizes is gone.
        End Try
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        attempt = Nothing
        MyBase.Dispose(disposing)
    End Sub

End Class
