' Composes and sends e-mail through a local Outlook installation, and builds the recipient list
' from its Contacts folder. Callers set the recipient, subject, body, signature and attachment
' properties first, then call one of the send methods. Send uses typed Outlook objects and embeds
' images by content id. SendEmailOutlook_LateBinding builds a similar message through late
' binding. SendOE posts a plain header-and-body message through the OESTORE outbox.
' fngetContactList fills the shared dtContact table, which the Contact property also exposes.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Outlook

Public Class Email
    'Private declarations for Email
    Private App As Outlook.Application
    Private mail As Outlook.MailItem
    Private nameSP As Outlook._NameSpace
    ''' <summary>
    ''' These three fields are used only by SendOE and keep the last outbox, folder manager and
    ''' message after it returns.
    ''' </summary>
    Private msg As OESTORE.OEMessage
    Private folder As OESTORE.OEFolder
    Private folderManager As OESTORE.OEFolderManager

    ''' <summary>
    ''' The constructor leaves this field as Nothing. Only SendOE reads it, for the From header.
    ''' </summary>
    Private strFrom As String
    Private strTo As String
    Private strCC As String
    Private strBcc As String
    Private strAttachment As String
    Private strSubject As String
    Private dtContact As DataTable
    Private strUsername As String
    Private strPwd As String
    Private strBody As String

    ''' <summary>
    ''' The constructor does not initialise the signature fields. In Visual Basic, Nothing compares
    ''' equal to "", so image paths that were never set skip their attachment blocks, and text that
    ''' was never set concatenates as empty.
    ''' </summary>
    Private strSignText As String
    Private strSignTextBlock1 As String
    Private strSignTextBlock2 As String
    Private strSignTextBlock3 As String
    Private strSignImgPath As String
    Private strAttachedImgPath As String


    ''' <summary>
    ''' To Set the Sender mail ID
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property MailFrom() As String
        Get
            Return strFrom
        End Get
        Set(ByVal value As String)
            strFrom = fnCorrectIDs(value)
        End Set
    End Property

    ''' <summary>
    ''' To Set the Receipent mail id
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property MailTo() As String
        Get
            Return strTo
        End Get
        Set(ByVal value As String)
            strTo = fnCorrectIDs(value)
        End Set
    End Property

    ''' <summary>
    ''' To Set the Carbon Coply
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property MailCC() As String
        Get
            Return strCC

        End Get
        Set(ByVal value As String)
            strCC = fnCorrectIDs(value)
        End Set
    End Property
    ''' <summary>
    '''  To Set the BlindCarbonCopy.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property MailBCC() As String
        Get
            Return strBcc
        End Get
        Set(ByVal value As String)
            strBcc = fnCorrectIDs(value)
        End Set
    End Property
    ''' <summary>
    ''' To Set the Attachment File path.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Attachment() As String
        Get
            Return strAttachment
        End Get
        Set(ByVal value As String)
            ' Stored unchanged. The send methods treat "" as no attachment.
            strAttachment = value
        End Set
    End Property
    ''' <summary>
    ''' To Set the email subjectline.
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Subject() As String
        Get
            Return strSubject
        End Get
        Set(ByVal value As String)
            strSubject = value
        End Set
    End Property
    ''' <summary>
    ''' To Get or set the contact list from outlook
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Contact() As DataTable
        Get
            Return dtContact
        End Get
        Set(ByVal value As DataTable)
            ' fngetContactList and fngetContactListOE both replace this table with a new instance.
            dtContact = value
        End Set
    End Property

    Public Property userName() As String
        Get
            Return strUsername
        End Get
        Set(ByVal value As String)
            strUsername = value
        End Set
    End Property
    Public Property Pwd() As String
        Get
            Return strPwd
        End Get
        Set(ByVal value As String)
            strPwd = value
        End Set
    End Property
    Public Property Body() As String
        Get
            Return strBody
        End Get
        Set(ByVal value As String)
            ' Inserted into the HTML template without encoding, so any markup in it is rendered as
            ' markup.
            strBody = value
        End Set
    End Property

    Public Property SignText() As String
        Get
            Return strSignText
        End Get
        Set(ByVal value As String)
            strSignText = value
        End Set
    End Property
    Public Property SignTextBlock1() As String
        Get
            Return strSignTextBlock1
        End Get
        Set(ByVal value As String)
            strSignTextBlock1 = value
        End Set
    End Property
    Public Property SignTextBlock2() As String
        Get
            Return strSignTextBlock2
        End Get
        Set(ByVal value As String)
            strSignTextBlock2 = value
        End Set
    End Property
    Public Property SignTextBlock3() As String
        Get
            Return strSignTextBlock3
        End Get
        Set(ByVal value As String)
            strSignTextBlock3 = value
        End Set
    End Property
    Public Property SignImgPath() As String
        Get
            Return strSignImgPath
        End Get
        Set(ByVal value As String)
            strSignImgPath = value
        End Set
    End Property

    Public Property AttachedImgPath() As String
        Get
            Return strAttachedImgPath
        End Get
        Set(ByVal value As String)
            strAttachedImgPath = value
        End Set
    End Property


    ''' <summary>
    ''' To Send the mail.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Send() As Boolean
        Try
            ' Logon passes no profile or password and sets ShowDialog and NewSession to True.
            ' Outlook may therefore prompt for a profile before the message is composed.
            App = New Outlook.Application
            mail = CType(App.CreateItem(Outlook.OlItemType.olMailItem), Outlook.MailItem)
            nameSP = App.GetNamespace("mapi")
            nameSP.Logon(, , True, True)
            With mail
                .CC = strCC
                .BCC = strBcc
                .To = strTo
                .BodyFormat = OlBodyFormat.olFormatHTML 'help you already create HTML editor or you have some content on "HTML" format.
                .Subject = strSubject
                .Importance = OlImportance.olImportanceHigh

                ' The template is built in display order: body, optional inline image, signature
                ' text, signature blocks, optional signature image. It is closed at the end.
                Dim strEmailTemplate As String = "<HTML> <BODY><P>" & strBody & "</P>"

                Dim myAttach1 As Outlook.Attachment
                Dim myAttachProperty As Outlook.PropertyAccessor
                ' The image is attached, then tagged with a MIME type and the identifier
                ' "myident1". The IMG tag that follows refers to the same identifier through cid:,
                ' which links the attachment to its place in the body.
                If strAttachedImgPath <> "" Then
                    myAttach1 = mail.Attachments.Add(strAttachedImgPath)

                    myAttachProperty = myAttach1.PropertyAccessor
                    myAttachProperty.SetProperty("http://schemas.microsoft.com/mapi/proptag/0x370E001E", "image/jpeg")
                    myAttachProperty.SetProperty("http://schemas.microsoft.com/mapi/proptag/0x3712001E", "myident1")
                    strEmailTemplate += "<IMG src=cid:myident1 />"
                End If


                ' Blocks 1 and 2 are bold and underlined with no separator between them. Block 3
                ' follows as plain text in the same paragraph.
                strEmailTemplate += "<P>" & strSignText & "</P>"
                strEmailTemplate += "<P><b><u>" & strSignTextBlock1 & "</u></b>" & "<b><u>" & strSignTextBlock2 & "</u></b>" & strSignTextBlock3 & "</P>"
                If strSignImgPath <> "" Then
                    myAttach1 = mail.Attachments.Add(strSignImgPath)
                    myAttachProperty = myAttach1.PropertyAccessor
                    myAttachProperty.SetProperty("http://schemas.microsoft.com/mapi/proptag/0x370E001E", "image/jpeg")
                    ' This uses a second, distinct identifier so that the two inline images do not
                    ' collide when both paths are set.
                    myAttachProperty.SetProperty("http://schemas.microsoft.com/mapi/proptag/0x3712001E", "myident2")
                    strEmailTemplate += "<IMG src=cid:myident2 />"
                End If
                strEmailTemplate += "</BODY></HTML>"
                .HTMLBody = strEmailTemplate
                ' The message is shown before the file attachment is added and before sending.
                ' Display therefore runs on every call, not only when images are present.
                CType(mail, Outlook._MailItem).Display()
                If strAttachment <> "" Then
                    Dim startpos As Integer
                    If strBody = "" Then
                        startpos = 1
                    Else
                        ' The position is measured from Outlook's plain-text Body, which is
                        ' derived from the HTMLBody set above, not from strBody. For example, a
                        ' rendered body of 120 characters places the attachment at position 121.
                        startpos = .Body.Length + 1
                    End If
                    Dim start As Integer = 1
                    ' The arguments are source path, attachment Type (here 1), position, and
                    ' display name "File".
                    Dim myattachment As Outlook.Attachment = .Attachments.Add(strAttachment, start, startpos, "File")
                    ' The item is saved only when a file attachment was added. Messages without
                    ' one go straight to Send.
                    .Save()
                End If
                .Send()
            End With
            ' Logoff ends the session opened above. References are then cleared. This step is
            ' skipped when an exception is rethrown.
            nameSP.Logoff()
            nameSP = Nothing
            mail = Nothing
            App = Nothing

            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds a similar message without compile-time Outlook types. Images are referenced by file
    ''' name instead of a content id set on the attachment. The signature image is placed before the
    ''' signature text, whereas Send places it last.
    ''' </summary>
    Public Function SendEmailOutlook_LateBinding() As Boolean
        Try

            'Create the Outlook application.
            Dim oOutlookApp As Object = CreateObject("Outlook.Application")

            'Create the message.
            Dim oMsg As Object = oOutlookApp.CreateItem(0) 'Email

            With oMsg
                ' Late binding needs raw numeric enumeration values because oMsg is typed Object.
                .BodyFormat = 2
                .To = strTo
                .CC = strCC
                .BCC = strBcc
                .Subject = strSubject
                .Importance = 1

                'Add the attachment.
                Dim oAttachs As Object = oMsg.Attachments
                ' The regular file attachment is added first, ahead of any image attachments.
                If strAttachment <> "" Then
                    oAttachs.Add(strAttachment)
                End If
                Dim strEmailTemplate As String = "<HTML> <BODY><P>" & strBody & "</P>"

                If strSignImgPath <> "" Then
                    oAttachs.Add(strSignImgPath)
                    ' The cid reference is the last path segment. For "C:\img\sig.jpg", the split
                    ' gives {"C:", "img", "sig.jpg"} and the tag becomes cid:sig.jpg.
                    Dim strBreakPath() As String = Split(strSignImgPath, "\")
                    Dim FileName As String
                    If strBreakPath.Length > 0 Then
                        FileName = strBreakPath(strBreakPath.Length - 1)
                    End If
                    strEmailTemplate += "<img src='cid:" & FileName & "'>"
                    ' Display runs only when this image branch is taken, or the next one. With no
                    ' images, the message is sent without being shown.
                    oMsg.Display()
                End If
                strEmailTemplate += "<P>" & strSignText & "</P>"
                strEmailTemplate += "<p style='margin: 0;'><b><u><font face='Trebuchet MS'  color='#36648B'>" & strSignTextBlock1 & "</font></u></b>" & "<b><font face='Trebuchet MS'  color='#36648B'> " & strSignTextBlock2 & "</font></b></p>" & "<p style='margin: 0;'><b><font face='Trebuchet MS' color='#ff0000'>" & strSignTextBlock3 & "</font></b></p>"
                ' This image goes after the signature blocks, which reverses the order used by
                ' Send.
                If strAttachedImgPath <> "" Then
                    oAttachs.Add(strAttachedImgPath)
                    Dim strBreakPath() As String = Split(strAttachedImgPath, "\")
                    Dim FileName As String
                    If strBreakPath.Length > 0 Then
                        FileName = strBreakPath(strBreakPath.Length - 1)
                    End If
                    strEmailTemplate += "<img src='cid:" & FileName & "'>"
                    oMsg.Display()
                End If
                strEmailTemplate += "</BODY></HTML>"

                .HTMLBody = strEmailTemplate
            End With
            'Send the message.
            oMsg.Send()
            ' No Logon or Logoff is done here. Both references are simply released after sending.
            oOutlookApp = Nothing
            oMsg = Nothing
            Return True
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' To Get contact list from Outlook .
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function fngetContactList() As DataTable
        Try
            Dim myemailid As Outlook.ContactItem

            ' Each call rebuilds the table, so earlier rows and any changed Select values are
            ' discarded. Every new row starts with Select set to False.
            dtContact = New DataTable
            dtContact.Columns.Add("Select", GetType(Boolean)).DefaultValue = False
            dtContact.Columns.Add("Email_Id", GetType(String))

            App = New Outlook.Application
            Dim session As Outlook._NameSpace = App.Session
            ' Reads the default Contacts folder of whatever profile the new Outlook instance
            ' opens.
            Dim myFolder As Outlook.MAPIFolder = session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderContacts)
            Dim myItem As Outlook.Items
            myItem = myFolder.Items
            With myItem
                For RecCount As Integer = 1 To .Count
                    ' Outlook collections are 1-based. An item that is not a ContactItem is skipped.
                    ' Any other error ends the loop. The rows read so far are returned and
                    ' nothing is thrown.
                    myemailid = TryCast(.Item(RecCount), Outlook.ContactItem)
                    If myemailid Is Nothing Then Continue For
                    Dim mynewrow As DataRow
                    mynewrow = dtContact.NewRow

                    ' A row is added for every contact item, including contacts whose
                    ' Email1Address is empty.
                    mynewrow("Email_Id") = myemailid.Email1Address

                    dtContact.Rows.Add(mynewrow)
                Next
            End With
            myemailid = Nothing
            myItem = Nothing
            myFolder = Nothing
            App = Nothing
            session = Nothing
            Return dtContact
        Catch ex As Exception
            ' If Outlook cannot be started or the folder cannot be opened, the error arrives here
            ' after the table was rebuilt. The caller then gets an empty two-column table instead
            ' of an exception.
            Return dtContact

        End Try
    End Function

    ''' <summary>
    ''' To Get file Name from Path
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fngetFileName() As String
        ' Strips the directory and the last extension: "C:\docs\report.v2.pdf" gives
        ' "report.v2.pdf", then "report.v2". The file name must contain a dot for the final
        ' Substring to succeed.
        If strAttachment = "" Then
            Return ""
        End If
        Dim strfile As String
        strfile = strAttachment.Substring(strAttachment.LastIndexOf("\") + 1)
        Return strfile.Substring(0, strfile.LastIndexOf("."))
    End Function

    Private Function fnCorrectIDs(ByVal str As String) As String
        ' The whole value is processed with one Replace, so "a,b,,c" becomes "a;b;;c". Empty
        ' entries are not removed.
        fnCorrectIDs = str.Replace(",", ";")
    End Function

    ''' <summary>
    ''' Every string field that the send methods test or concatenate starts as "", except strFrom
    ''' and the signature fields.
    ''' </summary>
    Public Sub New()
        strTo = ""
        strCC = ""
        strBcc = ""
        strAttachment = ""
        strSubject = ""
        strUsername = ""
        strPwd = ""
        strBody = ""
    End Sub
    Public Function SendOE() As Boolean
        Try
            ' The method returns False, without sending, when no outbox folder is available.
            folderManager = New OESTORE.OEFolderManager
            folder = folderManager.GetOutboxFolder
            If folder Is Nothing Then
                Return False
            End If

            Dim strContent As String = ""
            ' The message is assembled as raw header lines. The double CRLF after Subject
            ' separates the headers from the body. CC and BCC are not included in this format.
            strContent = "From: " & strFrom & vbCrLf
            strContent = strContent & "To: " & strTo & vbCrLf
            strContent = strContent & "Subject: " & strSubject & vbCrLf & vbCrLf
            strContent = strContent & strBody

            ' Created as a draft so that the attachment can be added and committed before sending.
            msg = folder.CreateMessage(strContent, OESTORE.OEMessageFlag.MESSAGE_FORMAT_Draft)
            If msg Is Nothing Then
                Return False
            End If
            If strAttachment <> "" Then
                ' A return value of 0 from AttachFile is treated as failure: the draft is deleted
                ' at once and False is returned. Commit runs only after a successful attach.
                If msg.AttachFile(strAttachment) = 0 Then
                    msg.Delete(OESTORE.OEDeleteFlag.FLAG_DeleteImmediately)
                    Return False
                Else
                    msg.Commit()
                End If
            End If
            msg.Send()
            ' After Send, the message is removed from the outbox by its ID.
            folder.DeleteMessage(msg.GetID, OESTORE.OEDeleteFlag.FLAG_DeleteImmediately)

            Return True
        Catch ex As Exception
            ' Rewrapped in a new Exception that keeps only the message text. The original
            ' exception type and inner details are not passed on.
            Throw New Exception(ex.Message)

        End Try
    End Function
    Public Function fngetContactListOE() As DataTable
        Try

            ' Returns an empty table with the same two columns as fngetContactList. No contacts
            ' are read.
            dtContact = New DataTable
            dtContact.Columns.Add("Select", GetType(Boolean)).DefaultValue = False
            dtContact.Columns.Add("Email_Id", GetType(String))
            Return dtContact
        Catch ex As Exception
            Return dtContact
        End Try
    End Function
End Class
