Option Explicit On

''' <summary>
''' Sends a message to mobile numbers through the company's gateway link, one HTTP GET per number.
''' The numbers are typed or picked through AddressForm.
''' </summary>
Public Class frmSendSMS
    Dim frmAddress As baseAddressFrom

#Region "Properties"
    ''' <summary>The address-book form shown by the Address Book button.</summary>
    Public Property AddressForm() As baseAddressFrom
        Get
            Return frmAddress
        End Get
        Set(ByVal frmValue As baseAddressFrom)
            frmAddress = frmValue
        End Set
    End Property
#End Region

    Private Sub frmSendSMS_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        instSendSMS = Nothing
    End Sub

    Private Sub btnInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsert.Click
        Try
            If frmAddress Is Nothing Then Exit Sub
            If frmAddress.ShowDialog() = Windows.Forms.DialogResult.OK Then
                txtMobile.Text = frmAddress.finalResult
            End If
        Catch exp As Exception
            MessageBox.Show(exp.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Me.Cursor = Cursors.WaitCursor
        Try
            Dim intSent As Integer = fnSendSMS()
            MessageBox.Show("SMS Sent to " & intSent & " number(s)", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch exp As Exception
            MessageBox.Show(exp.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' The stored link splits on "©" into the text before the number, the text between number and
    ''' message, and the tail. Returns how many numbers were sent to.
    ''' </summary>
    Public Function fnSendSMS() As Integer
        Dim clsDL As New clsDataLayer
        Dim WebArr() As String = clsDL.fnGetSMSLink().Split("©"c)
        If WebArr.Length <> 3 Then
            Throw New Exception("Invalid Link format")
        End If
        Dim intSent As Integer = 0
        Using WebClient As New System.Net.WebClient
            For Each strTo As String In txtMobile.Text.Split(","c)
                If strTo.Trim = "" Then Continue For
                WebClient.DownloadString(WebArr(0) & strTo.Trim & WebArr(1) & Uri.EscapeDataString(txtMessage.Text) & WebArr(2))
                intSent += 1
            Next
        End Using
        Return intSent
    End Function

End Class
