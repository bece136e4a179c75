' Stand-in for Outlook's object model, which can't be had here: only the members that Form1 and
' Form2 call. It reads the mail store in the folder that OUTLOOK_STORE names: each folder in it is
' a store, each folder below a store a mail folder, and each *.eml file in a mail folder one mail.
Imports System.IO

Public Class Application
    Public Function GetNamespace(ByVal Type As String) As [NameSpace]
        Return New [NameSpace]
    End Function
End Class

Public Class [NameSpace]
    Public ReadOnly Property Folders() As Folders
        Get
            Return New Folders(Environment.GetEnvironmentVariable("OUTLOOK_STORE"), "\\")
        End Get
    End Property
End Class

Public Class Folders
    Implements IEnumerable
    Private list As New List(Of MAPIFolder)

    Friend Sub New(ByVal dir As String, ByVal parentPath As String)
        Dim dirs() As String = Directory.GetDirectories(dir)
        Array.Sort(dirs)
        For Each d As String In dirs
            list.Add(New MAPIFolder(d, parentPath & Path.GetFileName(d)))
        Next
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return list.GetEnumerator()
    End Function
End Class

Public Class MAPIFolder
    Private dir As String
    Private path As String

    Friend Sub New(ByVal dir As String, ByVal path As String)
        Me.dir = dir
        Me.path = path
    End Sub

    Public ReadOnly Property FolderPath() As String
        Get
            Return path
        End Get
    End Property

    Public ReadOnly Property Folders() As Folders
        Get
            Return New Folders(dir, path & "\")
        End Get
    End Property

    Public ReadOnly Property Items() As Items
        Get
            Return New Items(dir)
        End Get
    End Property
End Class

Public Class Items
    Private files() As String

    Friend Sub New(ByVal dir As String)
        files = Directory.GetFiles(dir, "*.eml")
        Array.Sort(files)
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return files.Length
        End Get
    End Property

    ' Outlook counts its items from 1.
    Default Public ReadOnly Property Item(ByVal Index As Integer) As MailItem
        Get
            Return New MailItem(files(Index - 1))
        End Get
    End Property
End Class

Public Class MailItem
    Public ReadOnly ReceivedTime As Date
    Public ReadOnly SenderName As String = ""
    Public ReadOnly Subject As String = ""

    ' The header lines end at the first empty line.
    Friend Sub New(ByVal file As String)
        For Each line As String In IO.File.ReadLines(file)
            If line = "" Then Exit For
            Dim colon As Integer = line.IndexOf(":")
            If colon < 0 Then Continue For
            Dim value As String = line.Substring(colon + 1).Trim()
            Select Case line.Remove(colon).ToLower()
                Case "from"
                    ' "Name <address>" gives Name; a bare address stays as it is.
                    If value.IndexOf("<") > 0 Then value = value.Remove(value.IndexOf("<")).Trim().Trim(""""c)
                    SenderName = value
                Case "subject"
                    Subject = value
                Case "date"
                    ReceivedTime = Date.Parse(value, Globalization.CultureInfo.InvariantCulture)
            End Select
        Next
    End Sub
End Class
