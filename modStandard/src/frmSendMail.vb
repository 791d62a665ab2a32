' Windows form that composes one email from its text boxes and sends it either straight over SMTP
' or through the Email wrapper for a desktop mail client, then records what happened. The caller
' sets properties such as Subject, Attachment, ToAddress, ConfirmSubject and SendMailDir before
' showing the form, and the Load handler copies them into the controls. On the SMTP path,
' tsBtnEmail_Click calls fnValidateEData and then RetryIfBusy, which gathers signature parts and
' calls SendMailWithAttachment. That method re-reads the sender, server and encrypted password
' from the database into shared fields on modtd on every send. The client paths validate with
' fnValidateEData(False) and hand the text boxes to an Email instance instead. When confirmation
' texts are set, most paths send a second mail and then stamp the sent date against TransNo.
Option Explicit On

Imports libMessages.Personalpack.Messages
Imports LibBLPP.clsBLAutoMail
Imports System.Net.Mail
Imports System.Net

Public Class frmSendMail
    Private ml As libMessages.Personalpack.Messages.clsMessages
    Dim strMenuTag As String
    Dim strAttachment As String
    ''' <summary>
    ''' When both this and strConfirmBody are non-empty, RetryIfBusy, PrcSendMailThroughOutlook and
    ''' PrcSendMailOutlook send a second message with these texts to the same To address. On success
    ''' they also record the sent date for strTransNo.
    ''' </summary>
    Dim strConfirmSubject As String
    Dim strConfirmBody As String
    Dim strTransNo As String
    Dim strReturn As String
    ''' <summary>
    ''' When True, the Load handler fills the fields, triggers the send button itself and closes the
    ''' form, so the user never edits anything.
    ''' </summary>
    Dim blnSendMailDir As Boolean = False

    Dim strToAddress As String
    Dim strCC As String
    Dim strBodySummary As String
    Dim strToEmail As String
    ''' <summary>
    ''' The automatic-send branch of Load copies this into Result. RetryIfBusy declares its own
    ''' local of the same name.
    ''' </summary>
    Dim strResult As Boolean
    Dim strFromAdd As String
    ''' <summary>
    ''' prcSendMail reads this host and strPassword. SendMailWithAttachment takes its server
    ''' settings from the database row instead.
    ''' </summary>
    Dim strSmtpAdd As String
    Dim strUserId As String
    Dim strPassword As String
    Public strSummery As String
    Public strSubject As String
    Dim blnIsSSL As Boolean
    ''' <summary>
    ''' One business-layer instance is shared by every data call on the form. DBName (and UserId
    ''' where needed) is set again before each call because earlier property values stay on the
    ''' object.
    ''' </summary>
    Dim clsbl As LibBLPP.clsBLAutoMail = New LibBLPP.clsBLAutoMail
    Dim strEmail As String
    Dim strSMTP As String
    Dim blnIs_SSL As Boolean
    Dim clsStandardFunctions As clsStandardFunctions
    ''' <summary>
    ''' Created in the constructor. It supplies the signature rows read by fnGetSignature and
    ''' fnGetSignatureBlock2.
    ''' </summary>
    Dim ClsBlSMS As LibBLPP.clsblSmsEmail
    ''' <summary>
    ''' fnGetSignature sets this from the Sign_Img column. When it is non-empty,
    ''' SendMailWithAttachment embeds image resources, and RetryIfBusy appends it to the signature
    ''' image folder path.
    ''' </summary>
    Public strSignImgName As String = ""
    Dim imgpath As String
    Dim clsblas As LibBLPP.clsBLFinalAcs
    Dim clsMessages As libMessages.Personalpack.Messages.clsMessages = New libMessages.Personalpack.Messages.clsMessages()
    ''' <summary>
    ''' Passed in through the constructor. It provides the database name, the user id, error
    ''' handling and the mail-client type, and it receives the SMTP settings that
    ''' SendMailWithAttachment loads.
    ''' </summary>
    Dim modtd As modStandard
    ''' <summary>
    ''' Holds the decrypted mail password. It is filled by prcGetEmailIdAndSmtp and
    ''' SendMailWithAttachment, but only when the stored value is non-empty, so an empty stored
    ''' password leaves the previous value in place.
    ''' </summary>
    Dim stremailpass As String

#Region "TAGS ,ATTACHMENT  GETTER AND SETTERS"
    ''' <summary>
    ''' Each property in this region is a plain pass-through to its backing field. MenuTag is later
    ''' handed to modtd.showHelp when F1 is pressed.
    ''' </summary>
    Public Property MenuTag() As String
        Get
            Return strMenuTag

        End Get
        Set(ByVal strValue As String)
            strMenuTag = strValue
        End Set
    End Property

    Public Property Attachment() As String
        Get
            Return strAttachment

        End Get
        Set(ByVal strValue As String)
            strAttachment = strValue
        End Set
    End Property
    Public Property ConfirmSubject() As String
        Get
            Return strConfirmSubject

        End Get
        Set(ByVal strValue As String)
            strConfirmSubject = strValue
        End Set
    End Property
    Public Property ConfirmBody() As String
        Get
            Return strConfirmBody

        End Get
        Set(ByVal strValue As String)
            strConfirmBody = strValue
        End Set
    End Property
    Public Property TransNo() As String
        Get
            Return strTransNo

        End Get
        Set(ByVal strValue As String)
            strTransNo = strValue
        End Set
    End Property
    ''' <summary>
    ''' The automatic-send branch of Load assigns a Boolean here, which converts to the text "True"
    ''' or "False".
    ''' </summary>
    Public Property Result() As String
        Get
            Return strReturn

        End Get
        Set(ByVal strValue As String)
            strReturn = strValue
        End Set
    End Property

    Public Property SendMailDir() As Boolean
        Get
            Return blnSendMailDir

        End Get
        Set(ByVal blnValue As Boolean)
            blnSendMailDir = blnValue
        End Set
    End Property
    Public Property ToAddress() As String
        Get
            Return strToAddress

        End Get
        Set(ByVal strValue As String)
            strToAddress = strValue
        End Set
    End Property
    Public Property CC() As String
        Get
            Return strCC

        End Get
        Set(ByVal strValue As String)
            strCC = strValue
        End Set
    End Property
    Public Property BodySummary() As String
        Get
            Return strBodySummary

        End Get
        Set(ByVal strValue As String)
            strBodySummary = strValue
        End Set
    End Property
    Public Property ToEmail() As String
        Get
            Return strToEmail

        End Get
        Set(ByVal strValue As String)
            strToEmail = strValue
        End Set
    End Property

    Public Property FromAdd() As String
        Get
            Return strFromAdd
        End Get
        Set(ByVal strValue As String)
            strFromAdd = strValue
        End Set
    End Property
    Public Property SmtpAdd() As String
        Get
            Return strSmtpAdd
        End Get
        Set(ByVal strValue As String)
            strSmtpAdd = strValue
        End Set
    End Property
    Public Property UserId() As String
        Get
            Return strUserId
        End Get
        Set(ByVal strValue As String)
            strUserId = strValue
        End Set
    End Property

    Public Property Password() As String
        Get
            Return strPassword
        End Get
        Set(ByVal strValue As String)
            strPassword = strValue
        End Set
    End Property

    Public Property Summery() As String
        Get
            Return strSummery

        End Get
        Set(ByVal strValue As String)
            strSummery = strValue
        End Set
    End Property
    Public Property Subject() As String
        Get
            Return strSubject

        End Get
        Set(ByVal strValue As String)
            strSubject = strValue
        End Set
    End Property
    Public Property SSL() As Boolean
        Get
            Return blnIsSSL
        End Get
        Set(ByVal strValue As Boolean)
            blnIsSSL = strValue
        End Set
    End Property
    Public Property Email() As String
        Get
            Return strEmail
        End Get
        Set(ByVal strValue As String)
            strEmail = strValue
        End Set
    End Property

    Public Property SMTP() As String
        Get
            Return strSMTP
        End Get
        Set(ByVal strValue As String)
            strSMTP = strValue
        End Set
    End Property
    Public Property Is_SSL() As Boolean
        Get
            Return blnIs_SSL
        End Get
        Set(ByVal strValue As Boolean)
            blnIs_SSL = strValue
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Clears modtd's reference to this form so that the shared module does not keep pointing at
    ''' the closed instance.
    ''' </summary>
    Private Sub frmSendMail_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        modtd.instSendMail = Nothing

    End Sub
    ''' <summary>
    ''' Sets the split button's caption from modtd.pboutlooktype. Any other client type leaves the
    ''' designer caption unchanged.
    ''' </summary>
    Public Sub prcSetReporttype()
        Try
            If (modtd.pboutlooktype = modStandard.MailClient.Outlook) Then
                tsbtnmailoutlook.Text = "Outlook"
            ElseIf (modtd.pboutlooktype = modStandard.MailClient.OutlookExpress) Then
                tsbtnmailoutlook.Text = "Microsoft Outlook"
            End If

        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
    End Sub
    ''' <summary>
    ''' Scales by DpiX divided by 96; at 144 DPI the factor is 1.5. Load calls this only when DpiX
    ''' exceeds 96, which is the case in which intScale is assigned. The form is scaled only when
    ''' its design and current auto-scale dimensions match.
    ''' </summary>
    Public Sub ScaleForm(ByVal WindowsForm As Form)
        Dim intScale As Single
        Using CurrentGraphics As Graphics = WindowsForm.CreateGraphics
            Dim TaskbarScale As Single = 1.0F
            If CurrentGraphics.DpiX > 96 Then
                intScale = CurrentGraphics.DpiX / 96.0F
            End If
            If WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions Then
                WindowsForm.Scale(intScale)
            End If
        End Using
    End Sub
    ''' <summary>
    ''' The order matters. prcGetEmailIdAndSmtp loads the database sender and password first,
    ''' prcSetControlsOnLoad then clears and refills the fields, and only after that are the
    ''' caller's values copied in.
    ''' </summary>
    Private Sub frmSendMail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Using g As Graphics = Me.CreateGraphics
            If g.DpiX > 96 Then
                ScaleForm(Me)
            End If
        End Using
        Me.Cursor = Cursors.WaitCursor
        Try
            prcGetEmailIdAndSmtp()

            prcSetControlsOnLoad()
            prcSetReporttype()

            ' These assignments run after prcSetControlsOnLoad, so the database address in
            ' modtd.pbstrEmail replaces the Email property that prcSetControlsOnLoad put into
            ' txtFromAdd.
            txtPassword.Text = stremailpass
            txtFromAdd.Text = modtd.pbstrEmail
            txtToAdd.Text = strToAddress
            txtBody.Text = strBodySummary
            txtcc.Text = strCC

            If blnSendMailDir = True Then
                txtToAdd.Text = strToAddress
                txtcc.Text = strCC
                txtBody.Text = strBodySummary
                ' PerformClick runs the same validation and RetryIfBusy as a user click before the
                ' form closes. A validation failure still shows its message box.
                tsBtnEmail.PerformClick()
                Result = strResult
                Me.Close()
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim strSelectedFiles As String = ""
            Dim dlgOpenFile As OpenFileDialog = New OpenFileDialog()
            With dlgOpenFile
                .FileName = ""
                .DefaultExt = ""
                .Title = "Attach File"
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    strSelectedFiles = .FileName
                End If
                If strSelectedFiles = "" Then
                    Exit Sub
                End If
                txtAttachment.Text = strSelectedFiles
            End With
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub btnSendMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.WaitCursor
        Try
            If fnValidateEData() Then
                RetryIfBusy()
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' After confirmation, prcCancelChanges clears only To, Subject, Body, password and the address
    ''' list. From, SMTP, CC and attachment keep their text.
    ''' </summary>
    Private Sub tsbtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnCancel.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            ml = New libMessages.Personalpack.Messages.clsMessages
            With ml
                If MessageBox.Show(.fnDiscardChanges, modtd.pbstrConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    prcCancelChanges()
                End If
            End With
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Shared by Load, F5 and the refresh button. It resets the controls, applies the Email and
    ''' SMTP properties, and rebinds the address list for auto-completion.
    ''' </summary>
    Public Sub prcSetControlsOnLoad()
        Try
            Me.Cursor = Cursors.WaitCursor
            prcResetControls()
            txtFromAdd.Text = strEmail
            txtSMTP.Text = strSMTP
            prcAutoCompleteEmailList()
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Only the first returned row is used. Null columns become empty strings, and the password is
    ''' decrypted only when one is stored. Nothing is caught here, so errors reach the caller's
    ''' handler. A Nothing dataset or an empty table leaves modtd.pbstrEmail and stremailpass
    ''' unchanged.
    ''' </summary>
    Public Sub prcGetEmailIdAndSmtp()
        Dim strEncPass As String
        Dim dstSmtp As DataSet
        Dim dtbSmtp As DataTable
        Dim druSmtp As DataRow
        clsStandardFunctions = New clsStandardFunctions
        With clsbl
            .DBName = modtd.pbstrDataBase
            .UserId = modtd.pbIntUserId
            dstSmtp = .fngetFromEmailIdandSmtp
        End With
        If dstSmtp Is Nothing Then
            Exit Sub
        End If
        dtbSmtp = dstSmtp.Tables(0)

        If dtbSmtp.Rows.Count > 0 Then
            druSmtp = dtbSmtp.Rows(0)
            modtd.pbstrEmail = IIf(IsDBNull(druSmtp("Email")), "", druSmtp("Email"))
            strEncPass = IIf(IsDBNull(druSmtp("User_EmailPassword")), "", druSmtp("User_EmailPassword"))
            If strEncPass <> "" Then
                stremailpass = clsStandardFunctions.decryption(strEncPass)
            End If
            druSmtp = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Clears every field and then reapplies strSubject and strAttachment, so those two
    ''' caller-supplied values survive a reset while To, CC and Body must be copied in again by the
    ''' caller.
    ''' </summary>
    Public Sub prcResetControls()
        Try
            txtFromAdd.Text = ""
            txtSMTP.Text = ""
            txtPassword.Text = ""
            txtToAdd.Text = ""
            txtSubject.Text = ""
            txtBody.Text = ""
            txtAttachment.Text = ""
            PanelEmail.Visible = False
            DataGridView1.DataSource = Nothing
            txtSubject.Text = strSubject
            txtAttachment.Text = strAttachment
            txtFromAdd.Locked = True
            txtSMTP.Locked = True
            txtAttachment.Locked = True
            txtFromAdd.Locked = True
            txtPassword.Select()
            txtPassword.Focus()

        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
    End Sub
    ''' <summary>
    ''' Builds parallel label, value and type arrays for From, SMTP, password, To and Subject, and
    ''' passes them to fnIsValidForm. Any non-empty text it returns is shown and makes the result
    ''' False. Slots 5 to 7 stay Nothing.
    ''' </summary>
    Public Function fnValidateEData() As Boolean
        Dim arrLabels(7) As String
        Dim arrValues(7) As String
        Dim arrType(7) As Integer
        Dim strMessage As String
        Try
            Dim ml As libMessages.Personalpack.Messages.clsMessages = New libMessages.Personalpack.Messages.clsMessages()
            arrLabels(0) = lblFromMail.Text
            arrValues(0) = txtFromAdd.Text
            arrType(0) = 0
            arrLabels(1) = lblSMTP.Text
            arrValues(1) = txtSMTP.Text
            arrType(1) = 0
            arrLabels(2) = lblPass.Text
            arrValues(2) = txtPassword.Text
            arrType(2) = 0
            arrLabels(3) = lblToMail.Text
            arrValues(3) = txtToAdd.Text
            arrType(3) = 0
            arrLabels(4) = lblSubject.Text
            arrValues(4) = txtSubject.Text
            arrType(4) = 0
            With ml
                .Labels = arrLabels
                .Values = arrValues
                .Types = arrType
                strMessage = .fnIsValidForm()
            End With

            If strMessage <> "" Then
                MessageBox.Show(strMessage, modtd.pbstrValidation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                fnValidateEData = False
            Else
                fnValidateEData = True
            End If
        Catch exp As Exception
            fnValidateEData = False
            modtd.prcHandleErrors(exp)
        End Try
    End Function
    ''' <summary>
    ''' Synchronous SMTP send using the SmtpAdd host and the Password property on port 25 with SSL.
    ''' Only a failed-recipients error is handled inside, so any other exception passes to the
    ''' caller.
    ''' </summary>
    Public Sub prcSendMail()
        Dim message As MailMessage = New MailMessage
        Try
            With message
                ' MailAddressCollection.Add accepts a comma-separated list, so several addresses
                ' typed into txtToAdd all become recipients.
                .To.Add(txtToAdd.Text)
                .From = New System.Net.Mail.MailAddress(txtFromAdd.Text, "")
                .Subject = txtSubject.Text
                If txtAttachment.Text <> "" Then
                    .Attachments.Add(New System.Net.Mail.Attachment(txtAttachment.Text))
                End If
                .Body = txtBody.Text
                .IsBodyHtml = False
            End With
            Dim objSmtp As SmtpClient = New SmtpClient
            With objSmtp
                .Host = strSmtpAdd
                .DeliveryMethod = SmtpDeliveryMethod.Network
                .Credentials = New System.Net.NetworkCredential(txtFromAdd.Text, strPassword)
                .EnableSsl = True
                .Port = 25
                .Send(message)
            End With
            MessageBox.Show("Mail Send Successfully", modtd.pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As System.Net.Mail.SmtpFailedRecipientsException
            modtd.prcHandleErrors(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Collects the signature HTML and text blocks and the signature image path, then calls
    ''' SendMailWithAttachment once for the main mail and, when confirmation texts exist, once more.
    ''' Both failures are shown and written to the error log.
    ''' </summary>
    Public Sub RetryIfBusy()
        Try
            Dim strResult As Boolean
            Dim strimg As String = txtBody.Text & "|" & imgpath
            ' This must run before strpath is built, because fnGetSignature is where
            ' strSignImgName is set.
            Dim sign As String = fnGetSignature()
            Dim appReader As System.Configuration.AppSettingsReader = New System.Configuration.AppSettingsReader()
            Dim strpath As String = appReader.GetValue("emailAttchmentPath", GetType(System.String))
            ' The path is plain concatenation, so the configured folder must end with a backslash.
            ' For example, "C:\Mail\" and "sig.jpg" give "C:\Mail\SignTextImage\sig.jpg", which
            ' becomes the LOGO_IMAGE1 resource.
            strpath = strpath + "SignTextImage\" + strSignImgName
            Dim SignBlock1 As String = fnGetSignatureBlock1()
            Dim SignBlock2 As String = fnGetSignatureBlock2()
            Dim SignBlock3 As String = fnGetSignatureBlock3()
            strResult = SendMailWithAttachment(txtToAdd.Text, txtFromAdd.Text, txtPassword.Text, txtSMTP.Text, txtSubject.Text, txtBody.Text, txtAttachment.Text, strpath, sign, SignBlock1, SignBlock2, SignBlock3, txtcc.Text)
            If strConfirmSubject <> "" And strConfirmBody <> "" Then
                ' This assignment replaces strResult, so when a confirmation mail is sent, the
                ' message box and the saves below depend on the confirmation send alone.
                strResult = SendMailWithAttachment(txtToAdd.Text, txtFromAdd.Text, txtPassword.Text, txtSMTP.Text, strConfirmSubject, strConfirmBody, "", strpath, sign, SignBlock1, SignBlock2, SignBlock3, "")
            End If
            ml = New libMessages.Personalpack.Messages.clsMessages
            If strResult = True Then
                MessageBox.Show(ml.fnMailSent, modtd.pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' On success the To addresses are saved to the address book. This path does not
                ' call prcSaveLogFile.
                prcSaveAddressBook()
                If strConfirmSubject <> "" And strConfirmBody <> "" Then
                    prcSaveMailSentDate(strTransNo)
                End If
            Else
                MessageBox.Show(ml.fnFailure("Delivery"), modtd.pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            modtd.WriteToErrorLog(ex.Message, ex.ToString, Me.Name)
        End Try
    End Sub
    ''' <summary>
    ''' Stamps Date.Today, which has no time part, against the given transaction number through
    ''' clsBLSalesmah.fnSaveSentMail.
    ''' </summary>
    Private Sub prcSaveMailSentDate(ByVal strTransNo As String)
        Try
            Dim blnResult As Boolean
            Dim clsObjMailsent As LibBLPP.clsBLSalesmah = New LibBLPP.clsBLSalesmah
            With clsObjMailsent
                .DBName = modtd.pbstrDataBase
                .TransactionNo = strTransNo
                .TransactionDate = Date.Today
                blnResult = .fnSaveSentMail()
            End With
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            modtd.WriteToErrorLog(ex.Message, ex.ToString, Me.Name)
        End Try
    End Sub
    Public Function SendMailWithAttachment(ByVal strEmailId As String, ByVal strFromMailID As String, ByVal strPwdFromMailID As String, _
   ByVal strSMTPClient As String, ByVal strSubject As String, ByVal strBody As String, _
   ByVal strAttachmentFilePath As String, ByVal imgpath As String, _
   ByVal sign As String, ByVal SignBlock1 As String, ByVal SignBlock2 As String, ByVal SignBlock3 As String, ByVal CC As String) As Boolean
        ' The connection server, login name, password, SSL flag and From address all come from the
        ' first database row read here and written into modtd. They do not come from the text
        ' boxes.
        clsStandardFunctions = New clsStandardFunctions
        Dim blnSent As Boolean = False
        Dim errorMsg As String = ""
        Dim strEncPass As String

        Try
            With clsbl
                .DBName = modtd.pbstrDataBase
                .UserId = modtd.pbIntUserId
                Dim dstSmtp As DataSet = .fngetFromEmailIdandSmtp
                ' Exit Function here returns the function's default value, False, so the caller
                ' reports a delivery failure.
                If dstSmtp Is Nothing Then
                    Exit Function
                End If

                Dim dtbSmtp As DataTable = dstSmtp.Tables(0)

                ' With no rows, the SMTP, email and SSL values already held on modtd are used
                ' unchanged.
                If dtbSmtp.Rows.Count > 0 Then

                    Dim druSmtp As DataRow = dtbSmtp.Rows(0)
                    modtd.pbIS_SSL = IIf(IsDBNull(druSmtp("Is_SSL")), "", druSmtp("Is_SSL"))
                    modtd.pbstrSMTP = IIf(IsDBNull(druSmtp("Smtp")), "", druSmtp("Smtp"))
                    modtd.pbstrEmail = IIf(IsDBNull(druSmtp("Email")), "", druSmtp("Email"))
                    strEncPass = IIf(IsDBNull(druSmtp("User_EmailPassword")), "", druSmtp("User_EmailPassword"))
                    If strEncPass <> "" Then
                        stremailpass = clsStandardFunctions.decryption(strEncPass)
                    End If
                    druSmtp = Nothing
                End If
            End With


            Dim smtpServerName As String = modtd.pbstrSMTP
            Dim smtpAuthUserName As String = modtd.pbstrEmail
            Dim smtpAuthPwd As String = stremailpass
            Dim blnIs_SSL As Boolean = modtd.pbIS_SSL
            Dim FromEmail As String = modtd.pbstrEmail
            Dim strportnumber As String
            ' The host name is upper-cased before the test, so matching ignores case. A host
            ' containing the tested text gets port 587, and any other host, such as
            ' smtp.example.com, gets 25. The port is kept as a string and converted when assigned
            ' to Port.
            If modtd.pbstrSMTP.ToUpper.Contains("YAHOO") Then
                strportnumber = 587
            Else
                strportnumber = 25
            End If
            Dim message As MailMessage = New MailMessage()

            message.IsBodyHtml = False
            Dim objMAilFrom As MailAddress = New MailAddress(FromEmail)
            With message
                ' Asks the receiving server for a delivery status notification only when delivery
                ' fails.
                .DeliveryNotificationOptions = DeliveryNotificationOptions.OnFailure
                .To.Add(strEmailId)
                .From = objMAilFrom
                .Subject = strSubject
                .Body = strBody
                If CC <> "" Then
                    .CC.Add(CC)
                End If
                If strAttachmentFilePath <> "" Then
                    Dim attachmentFilename() As String
                    ' prcAttach joins several picked files with vbNewLine, so splitting on the
                    ' same separator restores them. For example, "a.pdf" + newline + "b.xls"
                    ' yields two attachments.
                    attachmentFilename = Split(strAttachmentFilePath, vbNewLine)
                    For i As Integer = 0 To attachmentFilename.Length - 1
                        .Attachments.Add(New Attachment(attachmentFilename(i)))
                    Next
                End If
                Dim objAdd As MailAddress = New MailAddress(modtd.pbstrEmail)
                message.ReplyTo = objAdd
                ' A pipe in the body splits it into text and an image path. For example,
                ' "Hello|C:\img\a.jpg" gives the paragraph "Hello" and LOGO_IMAGE from that file.
                ' Text after a second pipe is dropped.
                If strBody.Contains("|") Then
                    Dim SplitBodyImg() As String
                    SplitBodyImg = strBody.Split(New Char() {"|"c})
                    .Body = SplitBodyImg(0)
                    If SplitBodyImg(1) <> "" Then
                        ' The plain Body is cleared because the content is carried only by the
                        ' HTML alternate view built below. That view holds the text paragraph,
                        ' both image tags, the signature lines and the styled blocks.
                        message.IsBodyHtml = True
                        message.Body = Nothing
                        Dim stringBody As String = "<html><body><p>" & SplitBodyImg(0) & "</p><img src='cid:LOGO_IMAGE' alt='Logo' /><p></p><img src='cid:LOGO_IMAGE1' alt='Logo1' /><p>" & sign & "</p><p style='margin: 0;'><b><u><font face='Trebuchet MS'  color='#36648B'>" & SignBlock1 & "</u></b></font><b><font face='Trebuchet MS' color='#36648B'>" & SignBlock2 & "</font></b></p><p style='margin: 0;'><b><font face='Trebuchet MS' color='#ff0000' >" & SignBlock3 & "</font></b></p></body></html>"
                        Dim view As AlternateView = AlternateView.CreateAlternateViewFromString(stringBody, Nothing, System.Net.Mime.MediaTypeNames.Text.Html)
                        ' Images are attached only when fnGetSignature found a Sign_Img value for
                        ' this user.
                        If strSignImgName <> "" Then
                            ' Each LinkedResource's ContentId matches the cid in an img src, which
                            ' lets mail readers show the file inline. Both resources are declared
                            ' as JPEG and sent base64-encoded.
                            Dim imageLink As LinkedResource = New LinkedResource(SplitBodyImg(1), System.Net.Mime.MediaTypeNames.Image.Jpeg)
                            imageLink.ContentId = "LOGO_IMAGE"
                            imageLink.TransferEncoding = System.Net.Mime.TransferEncoding.Base64
                            Dim imageLink1 As LinkedResource = New LinkedResource(imgpath, System.Net.Mime.MediaTypeNames.Image.Jpeg)
                            imageLink1.ContentId = "LOGO_IMAGE1"
                            imageLink1.TransferEncoding = System.Net.Mime.TransferEncoding.Base64
                            view.LinkedResources.Add(imageLink)
                            view.LinkedResources.Add(imageLink1)
                        End If
                        message.AlternateViews.Add(view)
                    Else
                        message.IsBodyHtml = True
                        message.Body = Nothing
                        Dim stringBody As String = "<html><body><p>" & SplitBodyImg(0) & "</p> <p></p><img src='cid:LOGO_IMAGE1' alt='Logo1' /><p>" & sign & "</p><p style='margin: 0;'><b><u><font face='Trebuchet MS'  color='#36648B'>" & SignBlock1 & "</u></b></font><b><font face='Trebuchet MS'  color='#36648B'>" & SignBlock2 & "</font></b></p><p style='margin: 0;'><b><font face='Trebuchet MS' color='#ff0000' >" & SignBlock3 & "</font></b></p></body></html>"
                        Dim view As AlternateView = AlternateView.CreateAlternateViewFromString(stringBody, Nothing, System.Net.Mime.MediaTypeNames.Text.Html)
                        If strSignImgName <> "" Then
                            Dim imageLink1 As LinkedResource = New LinkedResource(imgpath, System.Net.Mime.MediaTypeNames.Image.Jpeg)
                            imageLink1.ContentId = "LOGO_IMAGE1"
                            imageLink1.TransferEncoding = System.Net.Mime.TransferEncoding.Base64
                            view.LinkedResources.Add(imageLink1)
                        End If
                        message.AlternateViews.Add(view)
                    End If

                Else
                    ' A body without a pipe uses the whole text as the paragraph and only the
                    ' signature image slot.
                    message.IsBodyHtml = True
                    message.Body = Nothing
                    Dim stringBody As String = "<html><body><p>" & strBody & "</p> <p></p><img src='cid:LOGO_IMAGE1' alt='Logo1' /><p>" & sign & "</p><p style='margin: 0;'><b><u><font face='Trebuchet MS'  color='#36648B'>" & SignBlock1 & "</u></b></font><b><font face='Trebuchet MS'  color='#36648B'>" & SignBlock2 & "</font></b></p><p style='margin: 0;'><b><font face='Trebuchet MS' color='#ff0000'>" & SignBlock3 & "</font></b></p></body></html>"
                    Dim view As AlternateView = AlternateView.CreateAlternateViewFromString(stringBody, Nothing, System.Net.Mime.MediaTypeNames.Text.Html)
                    If strSignImgName <> "" Then
                        Dim imageLink1 As LinkedResource = New LinkedResource(imgpath, System.Net.Mime.MediaTypeNames.Image.Jpeg)
                        imageLink1.ContentId = "LOGO_IMAGE1"
                        imageLink1.TransferEncoding = System.Net.Mime.TransferEncoding.Base64
                        view.LinkedResources.Add(imageLink1)
                    End If
                    message.AlternateViews.Add(view)

                End If
            End With

            Dim objSmtpPermission As SmtpPermission = New SmtpPermission(System.Security.Permissions.PermissionState.Unrestricted)
            objSmtpPermission.AddPermission(System.Net.Mail.SmtpAccess.Connect)

            Dim objSmtp As SmtpClient = New SmtpClient(smtpServerName)
            objSmtp.Credentials = New System.Net.NetworkCredential(smtpAuthUserName, smtpAuthPwd)
            objSmtp.EnableSsl = blnIs_SSL
            objSmtp.Port = strportnumber
            ' SendAsync returns as soon as the send is queued, with 1 as its user token. Errors
            ' raised later during transmission surface through the client's SendCompleted event
            ' rather than in these catches, so True here means the send was started.
            objSmtp.SendAsync(message, 1)
            errorMsg = "Email sent."
            objSmtp = Nothing
            message = Nothing
            blnSent = True

        Catch ex As System.TimeoutException
            errorMsg = ex.Message & ex.InnerException.ToString
            blnSent = False
        Catch ex As System.Net.Mail.SmtpException
            'Handle the exception raised due to failure in sending the email
            errorMsg = "Email sending Failed. Status Code :" & Convert.ToInt32(ex.StatusCode) & "  " & ex.Message
            blnSent = False

        Catch ex As System.Exception
            'Handle the exception raised due to failure in sending the email
            errorMsg = "Email sending Failed." & ex.Message
            blnSent = False

        End Try

        Return blnSent
    End Function

    ''' <summary>
    ''' Writes the From, To, body and subject from the text boxes to the email log through clsbl. A
    ''' message is shown only when fnSaveEmailLog reports failure. The client-based send paths call
    ''' this after a successful send.
    ''' </summary>
    Public Sub prcSaveLogFile()
        Dim blnResult As Boolean
        Try
            ml = New libMessages.Personalpack.Messages.clsMessages()
            With clsbl
                .DBName = modtd.pbstrDataBase
                .UserId = modtd.pbIntUserId
                .FromEmail = txtFromAdd.Text
                .ToEmail = txtToAdd.Text
                .BodySummary = txtBody.Text
                .Subject = txtSubject.Text
                blnResult = .fnSaveEmailLog
            End With
            If blnResult = True Then

            Else
                MessageBox.Show(ml.fnLogFailed, modtd.pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
    End Sub
    Public Sub prcSaveAddressBook()
        Dim blnResult As Boolean
        Try
            ml = New libMessages.Personalpack.Messages.clsMessages
            With clsbl
                .DBName = modtd.pbstrDataBase
                Dim ArrEmail As String
                Dim arrMails As String()
                ArrEmail = txtToAdd.Text
                arrMails = ArrEmail.Split(New Char() {","c})
                .ArrEmail = arrMails
                blnResult = .fnSaveAddressBook
            End With
            If blnResult = True Then

            Else
                MessageBox.Show(ml.fnAddBookFailed, modtd.pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
    End Sub
    Public Sub prcCancelChanges()
        Try
            txtToAdd.Text = ""
            txtSubject.Text = ""
            txtBody.Text = ""
            txtPassword.Text = ""
            DataGridView1.DataSource = Nothing
            PanelEmail.Visible = False
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
    End Sub
    Private Sub tsbtnquit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnquit.Click
        Try
            Close()
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
    End Sub
    ''' <summary>
    ''' Chooses which field btnInsertIds fills. btnInsert sets it True for To, Button1 sets it False
    ''' for CC, and it defaults to False before either is clicked.
    ''' </summary>
    Dim blnset As Boolean
    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        blnset = True
        PanelEmail.Visible = True
        prcDisplayList()
    End Sub
    ''' <summary>
    ''' Binds the contact list to the grid and opens it for picking. The returned table must have
    ''' columns named Select and Email_Id, because the grid setup looks them up by name. Only the
    ''' Select column is left editable.
    ''' </summary>
    Public Sub prcDisplayList()
        Dim objdst As DataSet
        Dim objdtb As DataTable


        With clsbl
            .DBName = modtd.pbstrDataBase

            objdst = .fnGetEmailList
        End With
        DataGridView1.DataSource = Nothing
        If objdst Is Nothing Then
            Exit Sub
        End If

        objdtb = objdst.Tables(0)
        DataGridView1.DataSource = objdtb

        Call modtd.prcFormatDgv(DataGridView1, objdtb, modStandard.Allow.AllowFalse, modStandard.Allow.AllowTrue, modStandard.Allow.AllowFalse, True)
        With DataGridView1
            .Columns("Select").ReadOnly = False
            .Columns("Email_Id").HeaderText = "Contact"
            .Columns("Email_Id").ReadOnly = True

            Dim intCtr As Integer
            For intCtr = 0 To .ColumnCount - 1
                DataGridView1.AutoResizeColumn(intCtr)
            Next

            .Select()
            .Focus()
        End With
    End Sub
    ''' <summary>
    ''' Also binds the grid, so fnFormToEmailIds reads this same table even if the panel was never
    ''' opened. Every Email_id value is then added to txtToAdd's auto-complete list; DataRow column
    ''' lookup ignores case, so "Email_id" matches Email_Id.
    ''' </summary>
    Public Sub prcAutoCompleteEmailList()
        Dim objdst As DataSet
        Dim objdtb As DataTable
        Dim strarray() As String

        With clsbl
            .DBName = modtd.pbstrDataBase

            objdst = .fnGetEmailList
        End With
        DataGridView1.DataSource = Nothing
        If objdst Is Nothing Then
            Exit Sub
        End If

        objdtb = objdst.Tables(0)
        DataGridView1.DataSource = objdtb
        modtd.prcFormatDgv(DataGridView1, objdtb, modStandard.Allow.AllowFalse, modStandard.Allow.AllowTrue, modStandard.Allow.AllowFalse, True)
        If objdtb.Rows.Count > 0 Then
            ReDim strarray(objdtb.Rows.Count - 1)
            Dim introw As Integer
            For introw = 0 To objdtb.Rows.Count - 1
                strarray(introw) = objdtb.Rows(introw).Item("Email_id")
            Next
            txtToAdd.AutoCompleteCustomSource.AddRange(strarray)
        End If
    End Sub
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        PanelEmail.Visible = False
        txtToAdd.Focus()
    End Sub

    ''' <summary>
    ''' Replaces, rather than appends to, the existing To or CC text with the ticked addresses, then
    ''' hides the list panel.
    ''' </summary>
    Private Sub btnInsertIds_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertIds.Click
        Try
            If blnset = True Then
                txtToAdd.Text = fnFormToEmailIds()
            ElseIf blnset = False Then
                txtcc.Text = fnFormToEmailIds()
            End If

            PanelEmail.Visible = False
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
    End Sub
    ''' <summary>
    ''' Walks the table bound to the grid and collects ticked rows with a leading comma each, then
    ''' drops the first character. For example, ticking a and c out of a, b, c gives ",a,c" and then
    ''' "a,c". It returns "" when nothing is bound or nothing is ticked.
    ''' </summary>
    Public Function fnFormToEmailIds() As String
        Dim intcounter As Integer
        Dim dtb As DataTable
        Dim dtr As DataRow
        fnFormToEmailIds = ""
        Try
            dtb = DataGridView1.DataSource
            If dtb Is Nothing Then Exit Function
            For intcounter = 0 To dtb.Rows.Count - 1
                dtr = dtb.Rows(intcounter)
                If dtr("Select") = True Then
                    fnFormToEmailIds = fnFormToEmailIds & "," & dtr("Email_Id")
                End If
                dtr = Nothing
            Next intcounter
            If Trim(fnFormToEmailIds) <> "" Then
                fnFormToEmailIds = Mid(Trim(fnFormToEmailIds), 2)
            End If
        Catch exp As Exception
            fnFormToEmailIds = ""
            modtd.prcHandleErrors(exp)
        End Try
    End Function

    ''' <summary>
    ''' No path assigns the return value, so the function returns False and the key continues
    ''' through normal processing. Escape first hides an open address panel and closes the form only
    ''' on a second press. F5 reloads without asking for confirmation.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        '----------------------------------------------------------------------------------------------------------
        '       Purpose : The procedure processes the shortcut keys 
        '       
        '       Input   :  By Reference;Windows.Message  By Value ; System.Windows.Forms.Keys
        '       Output  :  Boolean
        '------------------------------------------------------------------------------------------------------
        Try
            ' While either of these buttons has focus, no shortcut is handled.
            If Me.ActiveControl.Name = "btnInsert" Then
                Exit Function
            ElseIf Me.ActiveControl.Name = "btnAttachment" Then
                Exit Function
            ElseIf keyData = Keys.Escape Then
                If PanelEmail.Visible = True Then
                    PanelEmail.Visible = False
                Else
                    If tsbtnquit.Enabled = True And tsbtnquit.Visible = True Then
                        Me.Close()
                    End If
                End If
            ElseIf keyData = Keys.F5 Then
                If tsbtnrefresh.Visible = True And tsbtnrefresh.Enabled = True Then
                    prcSetControlsOnLoad()
                End If
            ElseIf keyData = Keys.F1 Then
                modtd.showHelp(strMenuTag, modtd.pbstrDataBase)
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try

    End Function

    ''' <summary>
    ''' Asks for confirmation before reloading, since prcSetControlsOnLoad wipes any typed text.
    ''' </summary>
    Private Sub tsbtnrefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnrefresh.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            ml = New libMessages.Personalpack.Messages.clsMessages
            With ml
                If MessageBox.Show(.fnDiscardChanges, modtd.pbstrConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    prcSetControlsOnLoad()
                End If
            End With
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub btnAttachment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAttachment.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            prcAttach()
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Each pick is appended on a new line, which is the separator SendMailWithAttachment splits
    ''' on. Cancelling the dialog leaves the list unchanged, and btnAttachment_Click resets the
    ''' cursor afterwards.
    ''' </summary>
    Public Sub prcAttach()
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim strSelectedFiles As String = ""
            Dim dlgOpenFile As OpenFileDialog = New OpenFileDialog()
            With dlgOpenFile
                .FileName = ""
                .DefaultExt = ""
                .Title = "Attach File"
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    strSelectedFiles = .FileName
                End If
                If strSelectedFiles = "" Then
                    Exit Sub
                End If
                If txtAttachment.Text <> "" Then
                    txtAttachment.Text = txtAttachment.Text & vbNewLine & strSelectedFiles
                Else
                    txtAttachment.Text = strSelectedFiles
                End If
            End With
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' modtd must not be Nothing, because every database call, setting and error handler on the
    ''' form goes through it.
    ''' </summary>
    Public Sub New(ByVal clsmod As modStandard)

        modtd = clsmod

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ClsBlSMS = New LibBLPP.clsblSmsEmail

    End Sub

    ''' <summary>
    ''' Main SMTP send. The parameterless validation requires From, SMTP, password, To and Subject
    ''' before RetryIfBusy runs.
    ''' </summary>
    Private Sub tsBtnEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsBtnEmail.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            If fnValidateEData() Then
                RetryIfBusy()
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub
#Region "MAIL THROUGH OUTLOOK"
    ''' <summary>
    ''' When the flag is False, only the To field is checked, which suits the client paths that need
    ''' no SMTP details. A blank subject then prompts with No as the default button, so pressing
    ''' Enter cancels the send.
    ''' </summary>
    Public Function fnValidateEData(ByVal blnValidateSmtp As Boolean) As Boolean
        Dim arrLabels(7) As String
        Dim arrValues(7) As String
        Dim arrType(7) As Integer
        Dim strMessage As String
        Try
            ml = New libMessages.Personalpack.Messages.clsMessages()
            If blnValidateSmtp Then
                arrLabels(0) = lblFromMail.Text
                arrValues(0) = txtFromAdd.Text
                arrType(0) = 0
                arrLabels(1) = lblSMTP.Text
                arrValues(1) = txtSMTP.Text
                arrType(1) = 0
                arrLabels(2) = lblPass.Text
                arrValues(2) = txtPassword.Text
                arrType(2) = 0
            End If
            arrLabels(3) = lblToMail.Text
            arrValues(3) = txtToAdd.Text
            arrType(3) = 0
            With ml
                .Labels = arrLabels
                .Values = arrValues
                .Types = arrType
                strMessage = .fnIsValidForm()
            End With
            If strMessage <> "" Then
                MessageBox.Show(strMessage, modtd.pbstrValidation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                fnValidateEData = False
            Else
                fnValidateEData = True
                If txtSubject.Text.Trim = "" Then
                    If MessageBox.Show(ml.fnConfirmSubject, modtd.pbstrConfirm, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
                        fnValidateEData = True
                    Else
                        fnValidateEData = False
                    End If
                End If
            End If
        Catch exp As Exception
            fnValidateEData = False
            modtd.prcHandleErrors(exp)
        End Try
    End Function

    ''' <summary>
    ''' Recreated by each client send. The confirmation mail reuses the same instance after
    ''' overwriting every field and clearing MailCC.
    ''' </summary>
    Dim outlookMail As Email
    ''' <summary>
    ''' Sends with Send or SendOE according to modtd.pboutlooktype. Any other type leaves blnResult
    ''' False, which reports a delivery failure. The confirmation mail always uses Send, and its
    ''' outcome replaces the first result.
    ''' </summary>
    Public Sub PrcSendMailThroughOutlook()
        Try
            Dim blnResult As Boolean
            outlookMail = New Email
            ml = New libMessages.Personalpack.Messages.clsMessages()
            With outlookMail
                .MailTo = txtToAdd.Text
                .Subject = txtSubject.Text
                .Attachment = txtAttachment.Text
                .Body = txtBody.Text
                .MailFrom = txtFromAdd.Text
                If txtcc.Text <> "" Then
                    .MailCC = txtcc.Text
                End If

                Select Case modtd.pboutlooktype
                    Case modStandard.MailClient.Outlook
                        blnResult = .Send
                    Case modStandard.MailClient.OutlookExpress
                        blnResult = .SendOE
                End Select

            End With
            If strConfirmSubject <> "" And strConfirmBody <> "" Then
                With outlookMail
                    .MailTo = txtToAdd.Text
                    .Subject = strConfirmSubject
                    .Attachment = ""
                    .Body = strConfirmBody
                    .MailFrom = txtFromAdd.Text
                    .MailCC = ""

                    blnResult = .Send

                End With
            End If

            If blnResult Then
                MessageBox.Show(ml.fnMailSent(), "Notification", MessageBoxButtons.OK, MessageBoxIcon.Information)
                prcSaveLogFile()
                If strConfirmSubject <> "" And strConfirmBody <> "" Then
                    prcSaveMailSentDate(strTransNo)
                End If
            Else
                ml = New libMessages.Personalpack.Messages.clsMessages()
                MessageBox.Show(ml.fnFailure("Delivery"), "Notification", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
    End Sub

    Private Sub tsmMailOutLook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.WaitCursor
        Try
            If fnValidateEData(False) Then
                PrcSendMailThroughOutlook()
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Same flow as PrcSendMailThroughOutlook, but both the main and the confirmation mail go
    ''' through SendEmailOutlook_LateBinding whatever the configured client type.
    ''' </summary>
    Public Sub PrcSendMailOutlook()
        Try
            Dim blnResult As Boolean
            outlookMail = New Email
            ml = New libMessages.Personalpack.Messages.clsMessages()
            With outlookMail
                .MailTo = txtToAdd.Text
                .Subject = txtSubject.Text
                .Attachment = txtAttachment.Text
                .Body = txtBody.Text
                .MailFrom = txtFromAdd.Text
                If txtcc.Text <> "" Then
                    .MailCC = txtcc.Text
                End If
                blnResult = .SendEmailOutlook_LateBinding

            End With
            If strConfirmSubject <> "" And strConfirmBody <> "" Then
                With outlookMail
                    .MailTo = txtToAdd.Text
                    .Subject = strConfirmSubject
                    .Attachment = ""
                    .Body = strConfirmBody
                    .MailFrom = txtFromAdd.Text
                    .MailCC = ""
                    blnResult = .SendEmailOutlook_LateBinding
                End With
            End If
            If blnResult = True Then
                MessageBox.Show(ml.fnMailSent(), "Notification", MessageBoxButtons.OK, MessageBoxIcon.Information)
                prcSaveLogFile()
                If strConfirmSubject <> "" And strConfirmBody <> "" Then
                    prcSaveMailSentDate(strTransNo)
                End If
            Else
                ml = New libMessages.Personalpack.Messages.clsMessages()
                MessageBox.Show(ml.fnFailure("Delivery"), "Notification", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
    End Sub
    Private Sub tsmOutlook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOutlook.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            If fnValidateEData(False) Then
                PrcSendMailOutlook()
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Sends through SendOE only. Unlike the other client paths, it sends no confirmation mail and
    ''' records no sent date.
    ''' </summary>
    Public Sub PrcSendMailOutlookExpress()
        Try
            Dim blnResult As Boolean
            outlookMail = New Email
            ml = New libMessages.Personalpack.Messages.clsMessages()
            With outlookMail
                .MailTo = txtToAdd.Text
                If txtcc.Text <> "" Then
                    .MailCC = txtcc.Text
                End If
                .Subject = txtSubject.Text
                .Attachment = txtAttachment.Text
                .Body = txtBody.Text
                .MailFrom = txtFromAdd.Text
                blnResult = .SendOE

            End With
            If blnResult = True Then
                MessageBox.Show(ml.fnMailSent(), "Notification", MessageBoxButtons.OK, MessageBoxIcon.Information)
                prcSaveLogFile()
            Else
                ml = New libMessages.Personalpack.Messages.clsMessages()
                MessageBox.Show(ml.fnFailure("Delivery"), "Notification", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
    End Sub
    Private Sub tsmOutlookExpress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmOutlookExpress.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            If fnValidateEData(False) Then
                PrcSendMailOutlookExpress()
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

#End Region

    ''' <summary>
    ''' The split button's main face always uses the late-binding path, whatever caption
    ''' prcSetReporttype gave it.
    ''' </summary>
    Private Sub tsbtnmailoutlook_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnmailoutlook.ButtonClick
        Me.Cursor = Cursors.WaitCursor
        Try
            If fnValidateEData(False) Then
                PrcSendMailOutlook()
            End If
        Catch exp As Exception
            modtd.prcHandleErrors(exp)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub Button1_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs)
        PanelEmail.Visible = True
        prcDisplayList()
    End Sub

    ''' <summary>
    ''' Opens the contact list with blnset False, so btnInsertIds writes the choice into the CC
    ''' field.
    ''' </summary>
    Private Sub Button1_Click_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        blnset = False
        PanelEmail.Visible = True
        prcDisplayList()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub
#Region "SMS"
#Region "get sign"

    ''' <summary>
    ''' Reads the first row of the first signature table. Sign_Img goes into strSignImgName, and the
    ''' five text columns are joined with &lt;br/&gt;, padded by six breaks before and three after.
    ''' With no row, the result is Nothing and strSignImgName keeps its earlier value.
    ''' </summary>
    Public Function fnGetSignature() As String
        Dim strSign As String
        Dim dtssign As DataSet
        Dim dttSign, dttSign1 As DataTable
        Dim dtrSign As DataRow
        Try
            With ClsBlSMS
                .DBName = modtd.pbstrDataBase

                .UserID = modtd.pbIntUserId
                dtssign = .fnGetSignatureDetails()

            End With
            If dtssign IsNot Nothing Then
                dttSign = dtssign.Tables(0)
                dttSign1 = dtssign.Tables(1)
                Dim dttSign2 As DataTable = dtssign.Tables(2)
            End If

            If Not dttSign Is Nothing Then
                If dttSign.Rows.Count > 0 Then
                    ' RetryIfBusy depends on this side effect for both the image path it builds
                    ' and the image embedding in SendMailWithAttachment.
                    strSignImgName = IIf(IsDBNull(dttSign.Rows(0).Item("Sign_Img")), "", dttSign.Rows(0).Item("Sign_Img"))
                    strSign = "<br/><br/><br/><br/><br/><br/>"
                    strSign = strSign + dttSign.Rows(0).Item("Sign_Text1") + "<br/>"
                    strSign = strSign + dttSign.Rows(0).Item("Sign_Text2") + "<br/>"
                    strSign = strSign + dttSign.Rows(0).Item("Sign_Text3") + "<br/>"
                    strSign = strSign + dttSign.Rows(0).Item("Sign_Text4") + "<br/>"
                    strSign = strSign + dttSign.Rows(0).Item("Sign_Text5") + "<br/>"
                    strSign = strSign + "<br/><br/><br/>"

                End If

            End If

        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            modtd.WriteToErrorLog(ex.Message, ex.ToString, Me.Name)
        End Try
        Return strSign
    End Function
    Public Function fnGetSignatureBlock1() As String
        Dim strSign As String
        Dim dtssign As DataSet
        Dim dttSign, dttSign1 As DataTable
        Dim dtrSign As DataRow
        Dim dttSign2, dttSign3, dttSign4, dttSign5 As DataTable
        Try

        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            modtd.WriteToErrorLog(ex.Message, ex.ToString, Me.Name)
        End Try
        Return strSign
    End Function
    ''' <summary>
    ''' Reads the third table of the same signature call. Every non-null, non-empty column of its
    ''' first row is appended after a space; for example, "Ph", null, "123" gives " Ph 123". The
    ''' result fills the second styled block of the HTML body.
    ''' </summary>
    Public Function fnGetSignatureBlock2() As String
        Dim strSign As String
        Dim dtssign As DataSet
        Dim dttSign, dttSign1 As DataTable
        Dim dtrSign As DataRow
        Dim dttSign4, dttSign2, dttSign3 As DataTable
        Try
            With ClsBlSMS
                .DBName = modtd.pbstrDataBase

                .UserID = modtd.pbIntUserId
                dtssign = .fnGetSignatureDetails()

            End With
            If dtssign IsNot Nothing Then
                dttSign = dtssign.Tables(0)
                dttSign1 = dtssign.Tables(1)
                dttSign2 = dtssign.Tables(2)
            End If
            If Not dttSign2 Is Nothing Then
                If dttSign2.Rows.Count > 0 Then
                    For i As Integer = 0 To dttSign2.Columns.Count - 1
                        If Not IsDBNull(dttSign2.Rows(0).Item(i)) AndAlso dttSign2.Rows(0).Item(i) <> "" Then
                            strSign = strSign + " " + IIf(IsDBNull(dttSign2.Rows(0).Item(i)), "", dttSign2.Rows(0).Item(i))
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            modtd.WriteToErrorLog(ex.Message, ex.ToString, Me.Name)
        End Try
        Return strSign
    End Function
    Public Function fnGetSignatureBlock3() As String
        Dim strSign As String
        Dim dtssign As DataSet
        Dim dttSign, dttSign1 As DataTable
        Dim dtrSign As DataRow
        Dim dttSign4, dttSign2, dttSign3 As DataTable
        Try

        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            modtd.WriteToErrorLog(ex.Message, ex.ToString, Me.Name)
        End Try
        Return strSign
    End Function
#End Region
#End Region
End Class
