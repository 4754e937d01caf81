' Stands in for the MAPI mail library (CDO): a message kept as an RFC 822 (.eml) file, header
' lines, a blank line and the body. Each property reads the file when it is asked for, so a bad
' value fails on its own property and no other.
Public Class Message
    Private ReadOnly root, relativePath As String

    Friend Sub New(ByVal root As String, ByVal relativePath As String)
        Me.root = root
        Me.relativePath = relativePath
    End Sub

    Private Function Part(ByVal index As Integer) As String
        Dim parts As String() = File.ReadAllText(Path.Combine(root, relativePath)).Replace(vbCrLf, vbLf).Split(New String() {vbLf & vbLf}, 2, StringSplitOptions.None)
        Return If(index < parts.Length, parts(index), "")
    End Function

    ' A header's value, "" where there is none; a line that starts with white space continues
    ' the one before it.
    Private Function Header(ByVal name As String) As String
        For Each line As String In Regex.Replace(Part(0), "\n[ \t]+", " ").Split(CChar(vbLf))
            If line.StartsWith(name & ":", StringComparison.OrdinalIgnoreCase) Then Return line.Substring(name.Length + 1).Trim()
        Next
        Return ""
    End Function

    Public ReadOnly Property Subject As String
        Get
            Return Header("Subject")
        End Get
    End Property

    Public ReadOnly Property Sender As AddressEntry
        Get
            Return New AddressEntry(New Net.Mail.MailAddress(Header("From")))
        End Get
    End Property

    Public ReadOnly Property Recipients As Recipients
        Get
            Return New Recipients(Header("To"))
        End Get
    End Property

    Public ReadOnly Property TimeReceived As Date
        Get
            Return DateTimeOffset.Parse(Header("Date")).LocalDateTime
        End Get
    End Property

    Public ReadOnly Property TimeCreated As Date
        Get
            Return TimeReceived
        End Get
    End Property

    Public ReadOnly Property Importance As Integer
        Get
            Select Case Header("Importance").ToLower()
                Case "low" : Return 0
                Case "high" : Return 2
                Case Else : Return 1
            End Select
        End Get
    End Property

    Public ReadOnly Property Text As String
        Get
            If Header("Content-Transfer-Encoding").ToLower() = "base64" Then
                Return Encoding.UTF8.GetString(Convert.FromBase64String(Part(1)))
            End If
            Return Part(1)
        End Get
    End Property

    Public ReadOnly Property Size As Long
        Get
            Return New FileInfo(Path.Combine(root, relativePath)).Length
        End Get
    End Property

    ' A message saved but never sent carries "X-Unsent: 1".
    Public ReadOnly Property Submitted As Boolean
        Get
            Return Header("X-Unsent") <> "1"
        End Get
    End Property

    ' The extension is left out so that the ID's end tells messages apart.
    Public ReadOnly Property ID As String
        Get
            Return Session.EntryID(Path.ChangeExtension(relativePath, Nothing))
        End Get
    End Property

    Public ReadOnly Property FolderID As String
        Get
            Return Session.EntryID(Path.GetDirectoryName(relativePath))
        End Get
    End Property

    Public ReadOnly Property StoreID As String
        Get
            Return Session.EntryID(relativePath.Split(Path.DirectorySeparatorChar)(0))
        End Get
    End Property
End Class

' The addresses of a message's To header, counted from 1.
Public Class Recipients
    Private ReadOnly addresses As String

    Friend Sub New(ByVal addresses As String)
        Me.addresses = addresses
    End Sub

    Public Function Item(ByVal index As Integer) As AddressEntry
        Dim list As New Net.Mail.MailAddressCollection
        If addresses <> "" Then list.Add(addresses)
        Return New AddressEntry(list(index - 1))
    End Function
End Class

Public Class AddressEntry
    Public ReadOnly Name As String

    ' The display name, else the address.
    Friend Sub New(ByVal address As Net.Mail.MailAddress)
        Name = If(address.DisplayName <> "", address.DisplayName, address.Address)
    End Sub
End Class
