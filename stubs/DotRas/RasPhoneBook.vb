' Stand-in for DotRas.RasPhoneBook and the Windows phone book file it reads: the entries live in
' a plain text file, an INI-style [name] section per entry.
Imports System.ComponentModel
Imports System.IO

Public Enum RasPhoneBookType
    AllUsers
End Enum

Public Class RasPhoneBook
    Inherits Component

    Private fileName As String

    Public Sub New(container As IContainer)
        container.Add(Me)
    End Sub

    Public Property Entries As RasEntryCollection

    ''' <summary>
    ''' The type argument is ignored in this stub, which returns the all-users path for any value;
    ''' DotRas gives a per-user phone book path for RasPhoneBookType.User.
    ''' </summary>
    Public Shared Function GetPhoneBookPath(phoneBookType As RasPhoneBookType) As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
                            "Microsoft", "Network", "Connections", "Pbk", "rasphone.pbk")
    End Function

    Public Sub Open()
        fileName = GetPhoneBookPath(RasPhoneBookType.AllUsers)
        Entries = New RasEntryCollection(Me, Read(fileName))
    End Sub

    ' Section text by entry name; a missing file is an empty phone book.
    Friend Shared Function Read(phoneBookPath As String) As Dictionary(Of String, String)
        Dim sections As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        If Not File.Exists(phoneBookPath) Then Return sections
        Dim name As String = Nothing
        For Each line As String In File.ReadAllLines(phoneBookPath)
            If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                name = line.Substring(1, line.Length - 2)
                sections(name) = ""
            ElseIf name IsNot Nothing AndAlso line <> "" Then
                sections(name) &= line & Environment.NewLine
            End If
        Next
        Return sections
    End Function

    Friend Sub Save()
        Dim text As New Text.StringBuilder
        For Each section As KeyValuePair(Of String, String) In Entries.Sections
            text.AppendLine("[" & section.Key & "]").AppendLine(section.Value)
        Next
        Directory.CreateDirectory(Path.GetDirectoryName(fileName))
        File.WriteAllText(fileName, text.ToString())
    End Sub

End Class

Public Class RasEntryCollection

    Private ReadOnly owner As RasPhoneBook
    Friend ReadOnly Sections As Dictionary(Of String, String)

    Friend Sub New(owner As RasPhoneBook, sections As Dictionary(Of String, String))
        Me.owner = owner
        Me.Sections = sections
    End Sub

    Public Function Contains(name As String) As Boolean
        Return Sections.ContainsKey(name)
    End Function

    Public Sub Add(entry As RasEntry)
        entry.Owner = owner
        entry.Update()
    End Sub

    Public Function Remove(name As String) As Boolean
        Remove = Sections.Remove(name)
        owner.Save()
    End Function

End Class
