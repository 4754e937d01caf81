' Stands in for the MAPI mail library (CDO), which needs Windows and a mail profile: the profile
' is the folder that MAPI_PROFILE names, each directory in it a store, each directory below a
' folder and each .eml file a message. Entry IDs are the hex of the path below the profile.
Public Class Session
    Private root As String

    Public Sub Logon()
        Dim profile As String = Environment.GetEnvironmentVariable("MAPI_PROFILE")
        If String.IsNullOrEmpty(profile) OrElse Not Directory.Exists(profile) Then
            Throw New Exception("MAPI logon failed: no profile folder at MAPI_PROFILE '" & profile & "'")
        End If
        root = Path.GetFullPath(profile)
    End Sub

    Public Sub Logoff()
        root = Nothing
    End Sub

    Public ReadOnly Property InfoStores As List(Of InfoStore)
        Get
            Dim stores As New List(Of InfoStore)
            For Each dir As String In Sorted(Directory.GetDirectories(root))
                stores.Add(New InfoStore With {.Name = Path.GetFileName(dir)})
            Next
            Return stores
        End Get
    End Property

    ''' <summary>
    ''' CDO's Session.Inbox is the Inbox of the default store, but this stub returns the first
    ''' store, in ordinal order of names, that has an Inbox directory, and throws when none has.
    ''' </summary>
    Public ReadOnly Property Inbox As Folder
        Get
            For Each store As InfoStore In InfoStores
                If Directory.Exists(Path.Combine(root, store.Name, "Inbox")) Then
                    Return New Folder(root, Path.Combine(store.Name, "Inbox"))
                End If
            Next
            Throw New Exception("MAPI: no store of the profile has an Inbox")
        End Get
    End Property

    Public Function GetFolder(ByVal folderID As String) As Folder
        Dim bytes(folderID.Length \ 2 - 1) As Byte
        For i As Integer = 0 To bytes.Length - 1
            bytes(i) = Convert.ToByte(folderID.Substring(i * 2, 2), 16)
        Next
        Return New Folder(root, Encoding.UTF8.GetString(bytes))
    End Function

    Friend Shared Function EntryID(ByVal relativePath As String) As String
        Return BitConverter.ToString(Encoding.UTF8.GetBytes(relativePath)).Replace("-", "")
    End Function

    Friend Shared Function Sorted(ByVal paths As String()) As String()
        Array.Sort(paths, StringComparer.Ordinal)
        Return paths
    End Function
End Class

Public Class InfoStore
    Public Property Name As String
End Class

Public Class Folder
    Private ReadOnly root, relativePath As String

    Friend Sub New(ByVal root As String, ByVal relativePath As String)
        Me.root = root
        Me.relativePath = relativePath
    End Sub

    Public ReadOnly Property Name As String
        Get
            Return Path.GetFileName(relativePath)
        End Get
    End Property

    Public ReadOnly Property Folders As List(Of Folder)
        Get
            Dim list As New List(Of Folder)
            For Each dir As String In Session.Sorted(Directory.GetDirectories(Path.Combine(root, relativePath)))
                list.Add(New Folder(root, Path.Combine(relativePath, Path.GetFileName(dir))))
            Next
            Return list
        End Get
    End Property

    Public ReadOnly Property Messages As List(Of Message)
        Get
            Dim list As New List(Of Message)
            For Each file As String In Session.Sorted(Directory.GetFiles(Path.Combine(root, relativePath), "*.eml"))
                list.Add(New Message(root, Path.Combine(relativePath, Path.GetFileName(file))))
            Next
            Return list
        End Get
    End Property
End Class
