' Stand-in for DotRas.RasEntry and RasDevice: a VPN entry of the phone book, and the fixed set of
' VPN devices that a Windows machine offers.
Imports System.Net

Public Enum RasVpnStrategy
    PptpFirst
End Enum

Public Enum RasDeviceType
    Vpn
End Enum

Public Class RasDevice

    Private Shared ReadOnly Names() As String = {"WAN Miniport (PPTP)", "WAN Miniport (L2TP)", "WAN Miniport (SSTP)", "WAN Miniport (IKEv2)"}
    Friend ReadOnly Name As String

    Private Sub New(name As String)
        Me.Name = name
    End Sub

    ' Every stand-in device is a VPN device, the only type there is, so the name alone decides.
    Public Shared Function GetDeviceByName(name As String, deviceType As RasDeviceType) As RasDevice
        For Each deviceName As String In Names
            If deviceName.Contains(name) Then Return New RasDevice(deviceName)
        Next
        Return Nothing
    End Function

End Class

Public Class RasEntry

    Private ReadOnly name As String
    Private ReadOnly server As String
    Private ReadOnly strategy As RasVpnStrategy
    Private ReadOnly device As RasDevice
    Private credentials As NetworkCredential
    Friend Owner As RasPhoneBook

    Private Sub New(name As String, server As String, strategy As RasVpnStrategy, device As RasDevice)
        Me.name = name
        Me.server = server
        Me.strategy = strategy
        Me.device = device
    End Sub

    Public Shared Function CreateVpnEntry(name As String, server As String, strategy As RasVpnStrategy, device As RasDevice) As RasEntry
        Return New RasEntry(name, server, strategy, device)
    End Function

    ' Windows keeps the credentials apart from the phone book file; so does the stand-in.
    Public Function UpdateCredentials(credentials As NetworkCredential) As Boolean
        Me.credentials = credentials
        Return True
    End Function

    Public Function Update() As Boolean
        Owner.Entries.Sections(name) = "PhoneNumber=" & server & Environment.NewLine &
            "Device=" & device.Name & Environment.NewLine & "VpnStrategy=" & strategy.ToString() & Environment.NewLine
        Owner.Save()
        Return True
    End Function

End Class
