Option Explicit On

Imports System.Net.Mail

''' <summary>
''' Sends one mail with an attachment through the SMTP settings of the user SMSmodStandard.pbIntUserId.
''' The recipients are typed or picked through AddressForm.
''' </summary>
Public Class frmSendMail
    ''' <summary>
    ''' The properties only fill these fields, and Load copies them into the text boxes. prcSendMail
    ''' reads the text boxes, so setting Email, Subject or Attachment after Load does not change
    ''' what is sent.
    ''' </summary>
    Dim strEmail As String
    Dim strAttachment As String
    Dim strSubject As String
    ''' <summary>
    ''' While this is Nothing, the Address Book button does nothing.
    ''' </summary>
    Dim frmAddress As baseAddressFrom

#Region "Properties"
    ''' <summary>The recipients, comma separated.</summary>
    Public Property Email() As String
        Get
            Return strEmail
        End Get
        Set(ByVal strValue As String)
            strEmail = strValue
        End Set
    End Property

    ''' <summary>The address-book form shown by the Address Book button.</summary>
    Public Property AddressForm() As baseAddressFrom
        Get
            Return frmAddress
        End Get
        Set(ByVal frmValue As baseAddressFrom)
            frmAddress = frmValue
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

    Public Property Subject() As String
        Get
            Return strSubject
        End Get
        Set(ByVal strValue As String)
            strSubject = strValue
        End Set
    End Property
#End Region

    Private Sub frmSendMail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtToAdd.Text = strEmail
        txtSubject.Text = strSubject
        txtAttachment.Text = strAttachment
    End Sub

    Private Sub frmSendMail_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clears the shared SMSmodStandard field, so it no longer points at a closed form.
        instSendMail = Nothing
    End Sub

    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        Try
            If frmAddress Is Nothing Then Exit Sub
            ' The same address form instance is shown on every click. Only an OK result replaces
            ' the To text, and it replaces it completely, discarding addresses typed by hand.
            If frmAddress.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtToAdd.Text = frmAddress.finalResult
            End If
        Catch exp As Exception
            MessageBox.Show(exp.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            prcSendMail()
            MessageBox.Show("Mail Send Successfully", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch exp As Exception
            MessageBox.Show(exp.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        ' This line sits after the Try block, so the cursor is restored after both success and
        ' error.
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Reads the user's sender, server, password (stored as plain text) and SSL flag and sends the
    ''' mail on port 25. The recipients are split on "," (the address book gives "a , b ").
    ''' </summary>
    Public Sub prcSendMail()
        Dim clsDL As New clsDataLayer
        Dim dtbSmtp As DataTable = clsDL.fnGetEmailIdAndSmtp(pbIntUserId)
        ' The exception reaches btnSend_Click's handler before any mail is built.
        If dtbSmtp.Rows.Count = 0 Then
            Throw New Exception("No mail settings for user " & pbIntUserId)
        End If
        Dim druSmtp As DataRow = dtbSmtp.Rows(0)
        ' A NULL Email becomes "", and New MailAddress("") then throws. That error is shown by
        ' btnSend_Click.
        Dim strFrom As String = IIf(IsDBNull(druSmtp("Email")), "", druSmtp("Email"))
        Dim strPassword As String = IIf(IsDBNull(druSmtp("User_EmailPassword")), "", druSmtp("User_EmailPassword"))

        Using message As New MailMessage
            With message
                .From = New MailAddress(strFrom)
                For Each strTo As String In txtToAdd.Text.Split(","c)
                    If strTo.Trim <> "" Then .To.Add(strTo.Trim)
                Next
                .Subject = txtSubject.Text
                .Body = txtBody.Text
                If txtAttachment.Text <> "" Then
                    ' The Attachment constructor opens the file. Disposing the message at the end
                    ' of Using releases the file.
                    .Attachments.Add(New Attachment(txtAttachment.Text))
                End If
            End With
            Dim objSmtp As New SmtpClient(druSmtp("Smtp").ToString, 25)
            With objSmtp
                .Credentials = New System.Net.NetworkCredential(strFrom, strPassword)
                ' A NULL Is_SSL counts as False.
                .EnableSsl = IIf(IsDBNull(druSmtp("Is_SSL")), False, druSmtp("Is_SSL"))
                .Send(message)
            End With
        End Using
    End Sub

End Class
