' Outlook stand-in: the Outlook automation objects (Microsoft.Office.Interop.Outlook) that Email.vb
' calls, in place of the Outlook program, which cannot run here. Application carries the ProgId
' "Outlook.Application" so that CreateObject finds it. One mail store per process holds the
' default folders; a mail item keeps its fields and attachments. There is no Outlook window and no
' mail transport: Display, Save and Send show and send nothing.

#Region "Enums"
Public Enum OlItemType
    olMailItem = 0
End Enum

Public Enum OlBodyFormat
    olFormatHTML = 2
End Enum

Public Enum OlImportance
    olImportanceHigh = 2
End Enum

Public Enum OlDefaultFolders
    olFolderContacts = 10
End Enum
#End Region

#Region "Application and session"
<System.Runtime.InteropServices.ProgId("Outlook.Application")>
Public Class Application
    ''' <summary>
    ''' Outlook runs once per user, so every Application shares one session.
    ''' </summary>
    Private Shared ReadOnly nsSession As New _NameSpace

    Public ReadOnly Property Session As _NameSpace
        Get
            Return nsSession
        End Get
    End Property

    Public Function GetNamespace(ByVal Type As String) As _NameSpace
        Return nsSession
    End Function

    Public Function CreateItem(ByVal ItemType As OlItemType) As Object
        Return New MailItem
    End Function
End Class

Public Class _NameSpace
    Private ReadOnly dicFolders As New Dictionary(Of OlDefaultFolders, MAPIFolder)

    Public Sub Logon(Optional ByVal Profile As Object = Nothing, Optional ByVal Password As Object = Nothing,
                     Optional ByVal ShowDialog As Object = Nothing, Optional ByVal NewSession As Object = Nothing)
    End Sub

    Public Sub Logoff()
    End Sub

    Public Function GetDefaultFolder(ByVal FolderType As OlDefaultFolders) As MAPIFolder
        If Not dicFolders.ContainsKey(FolderType) Then dicFolders(FolderType) = New MAPIFolder
        Return dicFolders(FolderType)
    End Function
End Class

Public Class MAPIFolder
    Public ReadOnly Property Items As New Items
End Class

''' <summary>
''' A folder's items, numbered from 1.
''' </summary>
Public Class Items
    Private ReadOnly lstItems As New List(Of Object)

    Public ReadOnly Property Count As Integer
        Get
            Return lstItems.Count
        End Get
    End Property

    Public Function Item(ByVal Index As Object) As Object
        Return lstItems(CInt(Index) - 1)
    End Function
End Class

Public Class ContactItem
    Public Property Email1Address As String
End Class
#End Region

#Region "Mail"
Public Class _MailItem
    Public Property [To] As String
    Public Property CC As String
    Public Property BCC As String
    Public Property Subject As String
    Public Property BodyFormat As OlBodyFormat
    Public Property Importance As OlImportance
    Public Property HTMLBody As String
    Public ReadOnly Property Attachments As New Attachments

    ''' <summary>
    ''' The plain text Outlook derives from HTMLBody: the HTML without its tags.
    ''' </summary>
    Public ReadOnly Property Body As String
        Get
            Return Regex.Replace(If(HTMLBody, ""), "<[^>]*>", "")
        End Get
    End Property

    Public Sub Display()
    End Sub

    Public Sub Save()
    End Sub

    Public Sub Send()
    End Sub
End Class

Public Class MailItem
    Inherits _MailItem
End Class

Public Class Attachments
    Private ReadOnly lstAttachments As New List(Of Attachment)

    Public Function Add(ByVal Source As Object, Optional ByVal Type As Object = Nothing, Optional ByVal Position As Object = Nothing,
                        Optional ByVal DisplayName As Object = Nothing) As Attachment
        Dim attFile As New Attachment With {.strPath = CStr(Source)}
        lstAttachments.Add(attFile)
        Return attFile
    End Function
End Class

Public Class Attachment
    Friend strPath As String
    Public ReadOnly Property PropertyAccessor As New PropertyAccessor
End Class

''' <summary>
''' MAPI properties set on an attachment, by schema name.
''' </summary>
Public Class PropertyAccessor
    Private ReadOnly dicProperties As New Dictionary(Of String, Object)

    Public Sub SetProperty(ByVal SchemaName As String, ByVal Value As Object)
        dicProperties(SchemaName) = Value
    End Sub
End Class
#End Region
