' OESTORE stand-in: the Outlook Express message store objects that Email.SendOE calls, in place of
' Outlook Express, which cannot run here. One outbox per process holds the messages made in it;
' AttachFile attaches only a file that exists. There is no mail transport: Commit and Send store
' and send nothing further.

Public Enum OEMessageFlag
    MESSAGE_FORMAT_Draft = 1
End Enum

Public Enum OEDeleteFlag
    FLAG_DeleteImmediately = 1
End Enum

Public Class OEFolderManager
    Private Shared ReadOnly fldOutbox As New OEFolder

    Public Function GetOutboxFolder() As OEFolder
        Return fldOutbox
    End Function
End Class

Public Class OEFolder
    Private ReadOnly lstMessages As New List(Of OEMessage)
    Private intLastID As Integer

    ''' <summary>
    ''' strContent is the whole message: headers, a blank line, then the body.
    ''' </summary>
    Public Function CreateMessage(ByVal strContent As String, ByVal Flag As OEMessageFlag) As OEMessage
        intLastID += 1
        Dim msgNew As New OEMessage(Me, intLastID, strContent)
        lstMessages.Add(msgNew)
        Return msgNew
    End Function

    Public Sub DeleteMessage(ByVal intID As Integer, ByVal Flag As OEDeleteFlag)
        lstMessages.RemoveAll(Function(msg) msg.GetID = intID)
    End Sub
End Class

Public Class OEMessage
    Private ReadOnly fldFolder As OEFolder
    Private ReadOnly intID As Integer
    Private ReadOnly strContent As String
    Private ReadOnly lstFiles As New List(Of String)

    Friend Sub New(ByVal fldFolder As OEFolder, ByVal intID As Integer, ByVal strContent As String)
        Me.fldFolder = fldFolder
        Me.intID = intID
        Me.strContent = strContent
    End Sub

    Public Function GetID() As Integer
        Return intID
    End Function

    ''' <summary>
    ''' Returns 1 when the file was attached, 0 when it does not exist.
    ''' </summary>
    Public Function AttachFile(ByVal strFile As String) As Integer
        If Not System.IO.File.Exists(strFile) Then Return 0
        lstFiles.Add(strFile)
        Return 1
    End Function

    Public Sub Delete(ByVal Flag As OEDeleteFlag)
        fldFolder.DeleteMessage(intID, Flag)
    End Sub

    Public Sub Commit()
    End Sub

    Public Sub Send()
    End Sub
End Class
