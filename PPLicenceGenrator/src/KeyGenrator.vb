' Turns a customer's encrypted serial into a licence key file and records the licence through
' clsbl. PrcLoadSerial reads customer details and a serial from an XML file into the class fields
' and text boxes, decrypting the serial with the default key to show its first two dash-separated
' fields. prcCreateKey then decrypts the serial again, re-encrypts the same plain text with the
' personal key, writes both into a Licence XML file and passes the details to FnInsertInLicence.
' prcCreateKeyForStart builds its own serial text from a number and today's date. Button handlers
' catch every exception and pass it to modtd for display and logging.
Imports LibBLPP
Imports libMessages.Personalpack.Messages

Public Class KeyGenrator
    Dim modtd As New modStandard.modStandard()
    ''' <summary>
    ''' One instance serves every method, both for encryption and decryption and for carrying the
    ''' licence details into FnInsertInLicence.
    ''' </summary>
    Dim clsbl As New clsBLSerial("")
    Dim ml As New clsMessages()

    ''' <summary>
    ''' Compared against element names in PrcLoadSerial, so the loaded file must use exactly these
    ''' names for a value to be picked up.
    ''' </summary>
    Dim nodeName As String = "Name"
    Dim nodeAddress As String = "Address"
    Dim nodePhone As String = "Phone"
    Dim nodeEmail As String = "Email"
    Dim nodewebsite As String = "website"
    Dim nodeSerial As String = "Serial"
    ''' <summary>
    ''' These values persist between loads and are not cleared, so a file missing an element leaves
    ''' the value from the previously loaded file.
    ''' </summary>
    Dim serial As String = ""
    Dim macid As String = ""
    Dim data As String = ""

    Dim Username As String = ""
    Dim address As String = ""
    Dim phone As String = ""
    Dim email As String = ""
    Dim website As String = ""

#Region "   Create key "
    Private Sub btnLoadFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadFile.Click
        Try

            PrcLoadSerial()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            modtd.WriteToErrorLog(ex.Message, ex.ToString, Name)
        End Try
    End Sub

    ''' <summary>
    ''' If the dialog is cancelled, the file is not read, but decryption still runs on whatever
    ''' serial the fields already hold.
    ''' </summary>
    Private Sub PrcLoadSerial()
        Try
            Dim ofd As OpenFileDialog = New OpenFileDialog()
            ofd.Filter = "XML File|*.xml"
            If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim filename As String = ofd.FileName()
                Dim xmlrdr As Xml.XmlTextReader = New System.Xml.XmlTextReader(filename)
                ' Setting no resolver stops the reader from fetching external resources that the
                ' file refers to.
                xmlrdr.XmlResolver = Nothing
                Dim count As Integer = 0
                Dim lenNodeCount As Integer = 0
                While xmlrdr.Read()
                    If xmlrdr.NodeType = Xml.XmlNodeType.Element Then
                        Select Case xmlrdr.Name
                            Case nodeName
                                ' A matched start tag is followed by its text node, so one extra
                                ' Read moves onto the text and Value gives its content; an empty
                                ' element such as <Name></Name> yields an empty string from the
                                ' end tag.
                                xmlrdr.Read()
                                Username = xmlrdr.Value
                            Case nodeAddress
                                xmlrdr.Read()
                                address = xmlrdr.Value
                            Case nodePhone
                                xmlrdr.Read()
                                phone = xmlrdr.Value
                            Case nodeEmail
                                xmlrdr.Read()
                                email = xmlrdr.Value
                            Case nodewebsite
                                xmlrdr.Read()
                                website = xmlrdr.Value
                            Case nodeSerial
                                xmlrdr.Read()
                                serial = xmlrdr.Value
                        End Select
                    End If
                End While
                xmlrdr.Close()
                xmlrdr = Nothing
            End If
            Dim PlainTxt As String = ""
            ' Only the default key is used here; on failure the exception is caught below and the
            ' labels keep their old text.
            If clsbl.Decrypt(serial, clsBLSerial.KeyType.DefaultKey, PlainTxt) = False Then
                Throw New Exception("Unable to Convert serial Key.")
            End If
            ' The first two dash-separated parts fill the labels; plain text with no "-" makes
            ' index 1 out of range, which the Catch handles.
            Dim arrSerial() As String = PlainTxt.Split("-")
            lblMacid.Text = arrSerial(0)
            lblDate.Text = arrSerial(1)
            txtSerial.Text = serial
            txtName.Text = Username
            txtAddress.Text = address
            txtPhone.Text = phone
            txtEmail.Text = email
            txtwebsite.Text = website
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            modtd.WriteToErrorLog(ex.Message, ex.ToString, Name)
        End Try
    End Sub
    ''' <summary>
    ''' Exceptions thrown here are not caught locally and reach Button1_Click.
    ''' </summary>
    Private Sub prcCreateKey()
        If txtSerial.Text = "" Then Exit Sub
        Dim Key As String = ""
        Dim PlainTxt As String = ""
        If clsbl.Decrypt(txtSerial.Text, clsBLSerial.KeyType.DefaultKey, PlainTxt) = False Then
            Throw New Exception("Unable to decrypt serial.")
        End If

        ' The key is the serial's plain text under the personal key, so key and serial hold the
        ' same text under two different keys.
        If clsbl.Encrypt(PlainTxt, clsBLSerial.KeyType.PersonalKey, Key) = False Then
            Throw New Exception("Unable to encrypt serial.")
        End If
        ' The key is shown before the save dialog, so cancelling leaves it visible, but nothing is
        ' written or recorded.
        txtKey.Text = Key

        Dim xmlFile As SaveFileDialog = New SaveFileDialog()
        xmlFile.Filter = "XML Files|*.xml"
        xmlFile.FileName = "key.xml"
        If xmlFile.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Dim file As String = xmlFile.FileName
            ' Passing Nothing as the encoding makes the writer use UTF-8.
            Dim xmlwr As Xml.XmlTextWriter = New System.Xml.XmlTextWriter(file, Nothing)

            xmlwr.WriteStartDocument()
            ' Produces <Licence><key>…</key><Serial>…</Serial></Licence>; WriteEndDocument closes
            ' the still-open Licence element. CDATA keeps the encrypted text's characters as they
            ' are.
            xmlwr.WriteStartElement("Licence")
            xmlwr.WriteStartElement("key", "")
            xmlwr.WriteCData(txtKey.Text)
            xmlwr.WriteEndElement()

            xmlwr.WriteStartElement("Serial", "")
            xmlwr.WriteCData(txtSerial.Text)
            xmlwr.WriteEndElement()
            xmlwr.WriteEndDocument()
            xmlwr.Flush()
            xmlwr.Close()
            ' The file is already closed by this point, so it exists even if the recording below
            ' fails.
            System.Windows.Forms.MessageBox.Show(ml.fnkeyFile(file), modtd.pbstrConfirmation, MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' A recording failure does not reach the caller; it is logged and reported through ml
            ' instead, and the cursor is reset both in Catch and in Finally.
            Try
                Me.Cursor = Cursors.WaitCursor
                With clsbl
                    .Serial = txtSerial.Text
                    .Key = txtKey.Text
                    .Name = txtName.Text
                    .Address = txtAddress.Text
                    .Phone = txtPhone.Text
                    .Email = txtEmail.Text
                    .website = txtwebsite.Text
                    .FnInsertInLicence()
                End With
            Catch ex As Exception
                modtd.WriteToErrorLog(ex.Message, ex.ToString, Name)
                Me.Cursor = Cursors.Default
                ml.FnLicenseServerFailed(ex.ToString + vbNewLine + ex.Message)
            Finally
                Me.Cursor = Cursors.Default
            End Try

        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            prcCreateKey()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            modtd.WriteToErrorLog(ex.Message, ex.ToString, Name)
        End Try
    End Sub
#End Region

#Region "   Create key for start "
    Private Sub prcCreateKeyForStart()
        If txtStart.Text = "" Then Exit Sub
        ' Non-numeric text makes CDbl throw, which Button2_Click catches; any value below 1, such
        ' as 0.5, exits without writing anything.
        If CDbl(txtStart.Text) < 1 Then Exit Sub

        Dim Key As String = ""
        Dim PlainTxt As String = ""
        Dim Ser As String = fngetSerial()

        Dim PersonalSerial As String = "" : Dim Personalkey As String = ""
        ' The Serial element gets the default-key form that PrcLoadSerial can decrypt, and the key
        ' element gets the personal-key form of the same text, matching what prcCreateKey
        ' produces.
        clsbl.Encrypt(Ser, clsBLSerial.KeyType.DefaultKey, PersonalSerial)
        clsbl.Encrypt(Ser, clsBLSerial.KeyType.PersonalKey, Personalkey)

        Dim xmlFile As SaveFileDialog = New SaveFileDialog()
        xmlFile.Filter = "XML Files|*.xml"
        xmlFile.FileName = "key.xml"
        If xmlFile.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Dim file As String = xmlFile.FileName
            Dim xmlwr As Xml.XmlTextWriter = New System.Xml.XmlTextWriter(file, Nothing)

            xmlwr.WriteStartDocument()
            xmlwr.WriteStartElement("Licence")
            xmlwr.WriteStartElement("key", "")
            xmlwr.WriteCData(Personalkey)
            xmlwr.WriteEndElement()

            xmlwr.WriteStartElement("Serial", "")
            xmlwr.WriteCData(PersonalSerial)
            xmlwr.WriteEndElement()
            xmlwr.WriteEndDocument()
            xmlwr.Flush()
            xmlwr.Close()
            System.Windows.Forms.MessageBox.Show(ml.fnkeyFile(file), modtd.pbstrConfirmation, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Try
                Me.Cursor = Cursors.WaitCursor
                With clsbl
                    .Serial = PersonalSerial
                    .Key = Personalkey
                    ' The recorded name is built from the key text plus a fixed suffix, since this
                    ' serial has no customer.
                    .Name = Personalkey & "start serial"
                    .Address = "telrelin"
                    .Phone = ""
                    .Email = "support@licensing.example"
                    .website = "http:\\www.licensing.example"
                    .FnInsertInLicence()
                End With
            Catch ex As Exception
                modtd.WriteToErrorLog(ex.Message, ex.ToString, Name)
                Me.Cursor = Cursors.Default
                ml.FnLicenseServerFailed(ex.ToString + vbNewLine + ex.Message)
            Finally
                Me.Cursor = Cursors.Default
            End Try

        End If
    End Sub

    Private Function fngetSerial() As String
        ' With 25 entered this gives "start-25-telrelin-pp-1-" plus today's date as eight digits,
        ' so split on "-" in PrcLoadSerial the MacID label would show "start" and the Date label
        ' "25".
        Return "start" + "-" + txtStart.Text + "-telrelin-pp-1-" + Now.ToString("yyyyMMdd")
    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            prcCreateKeyForStart()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            modtd.WriteToErrorLog(ex.Message, ex.ToString, Name)
        End Try
    End Sub
#End Region

#Region "   Scale Form       "
    ''' <summary>
    ''' At 144 DPI the factor is 144 / 96 = 1.5; scaling is applied only when the form's design-time
    ''' and current auto-scale dimensions are equal.
    ''' </summary>
    Public Sub ScaleForm(ByVal WindowsForm As Form)
        Dim gr As Drawing.Graphics = WindowsForm.CreateGraphics
        Try
            Dim scale As Single = 1
            Dim scaleFactor As Single
            If gr.DpiX > 96 Then
                scaleFactor = gr.DpiX / 96
            End If
            If WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions Then
                WindowsForm.Scale(scaleFactor)
            End If
        Finally
            ' The Graphics object is used only to read DpiX and is released even if scaling
            ' throws.
            gr.Dispose()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' ScaleForm is called only above 96 DPI, and it checks DpiX again on its own Graphics object.
    ''' </summary>
    Private Sub KeyGenrator_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim gr As Drawing.Graphics
        gr = Me.CreateGraphics
        Try
            If gr.DpiX > 96 Then
                ScaleForm(Me)
            End If
        Finally
            gr.Dispose()
        End Try
    End Sub

End Class
