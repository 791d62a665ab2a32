' Adds messaging, file-naming, printing and signature helpers to modStandard. A
' semicolon-delimited NAV file becomes a DataTable, and SMS and e-mail events are looked up and
' queued. Attachment files get unique names in a configured folder, and label printing runs
' through a print dialog and preview. Several methods share class fields: strFilePath feeds
' fnFormNAVDT, strGridReportTitle and strGridSubHead pass from prcLabelPrintPreview into the
' printing setup, and MyPrintDocument and BlnWithPaging are kept between print runs. SendMEssage
' reads strTo and strMessage, so MessageTo and Message must be set before it is called.
Imports System.IO.File
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Configuration
Imports CrystalDecisions.Shared
Imports SMS
Imports LibDLPP.Personalpack.DataLayer
Imports LibBLPP.Personalpack.BusinessLayer

Imports NPOI
Imports NPOI.HPSF
Imports NPOI.HSSF
Imports NPOI.HSSF.Model
Imports NPOI.HSSF.Record
Imports NPOI.HSSF.UserModel
Imports NPOI.NPOIFS
Imports NPOI.POIFS
Imports NPOI.SS.Formula
Imports NPOI.SS.Formula.PTG
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.Util
Imports Libmessages.Personalpack.Messages
Imports System.IO
Partial Public Class modStandard


    ''' <summary>
    ''' Reads the file named by the class field strFilePath, which must be set first, into a table
    ''' of script code, date (an eight-digit yyyyMMdd integer) and rate. Lines are kept only if they
    ''' are non-blank, do not end in "DATE" (the header), and split on ";" into at least eight
    ''' fields.
    ''' </summary>
    Public Function fnFormNAVDT() As DataTable
        Dim flag As Integer
        Dim navDt As New DataTable
        Dim objreader As System.IO.StreamReader
        objreader = New System.IO.StreamReader(strFilePath)
        Dim NAvRow As String
        Dim NAv_ScriptCode As String = ""
        Dim NAv_Date As Integer
        Dim NAv_Rate As Double

        navDt.Columns.Add("NAV_ScriptCode", GetType(String))
        navDt.Columns.Add("NAv_Date", GetType(Long))
        navDt.Columns.Add("Nav_Rate", GetType(Double))

        Try
        ' There is no Catch, so a bad date or conversion error reaches the caller; Finally still
        ' closes the reader.
        Do Until objreader.EndOfStream
            NAvRow = Trim(objreader.ReadLine)
            If Len(Trim(NAvRow)) > 0 And (UCase(Microsoft.VisualBasic.Right(Trim(NAvRow), 4)) <> UCase("DATE")) Then
                Dim strarr() As String
                strarr = Split(Trim(NAvRow), ";")
                If UBound(strarr) >= 7 Then
                    NAv_ScriptCode = strarr(0)
                    ' Val reads only the leading numeric part, so a non-numeric rate field becomes
                    ' 0 instead of failing.
                    NAv_Rate = Val(strarr(4))
                    Dim dtmNAvDate As DateTime
                    ' The eighth field is implicitly converted to DateTime; text that cannot be
                    ' parsed throws here.
                    dtmNAvDate = strarr(7)
                    NAv_Date = Format(dtmNAvDate, "yyyyMMdd")
                    Dim row As DataRow
                    row = navDt.NewRow
                    row("NAV_ScriptCode") = NAv_ScriptCode
                    row("NAv_Date") = NAv_Date
                    row("Nav_Rate") = NAv_Rate
                    navDt.Rows.Add(row)
                End If
            End If
        Loop
        Finally
        objreader.Close()
        End Try
        Return navDt
    End Function

    ''' <summary>
    ''' Fills the text box's suggest-append list from one column of every row; each value must
    ''' convert to String. AddRange appends, so calling it again on the same box adds the entries a
    ''' second time.
    ''' </summary>
    Public Sub prcAddAutoCompletionToTextBox(ByVal txt As VTextBox, ByVal dt As DataTable, ByVal col As String)
        If dt Is Nothing Then Exit Sub
        Dim intCount As Integer
        Dim strlst() As String
        With dt
            Dim TotCount As Integer = .Rows.Count
            If TotCount > 0 Then
                ReDim strlst(TotCount - 1)
                For intCount = 0 To TotCount - 1
                    strlst(intCount) = .Rows(intCount)(col)
                Next
                With txt
                    .AutoCompleteSource = AutoCompleteSource.CustomSource
                    .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                    .AutoCompleteCustomSource.AddRange(strlst)
                End With
            End If

        End With
    End Sub

    ''' <summary>
    ''' Shows or hides each of the three menu items to match the blnsms, blnEmail and blnSchedule
    ''' flags.
    ''' </summary>
    Public Sub prcsetuserRights(ByVal sms As System.Windows.Forms.ToolStripMenuItem, ByVal email As System.Windows.Forms.ToolStripMenuItem, ByVal schedule As System.Windows.Forms.ToolStripMenuItem)
        Try
            If blnsms = True Then
                sms.Visible = True
            Else
                sms.Visible = False
            End If
            If blnEmail = True Then
                email.Visible = True
            Else
                email.Visible = False
            End If
            If blnSchedule = True Then
                schedule.Visible = True
            Else
                schedule.Visible = False
            End If
        Catch ex As Exception
            prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An empty or missing data source clears the selection. Otherwise the combo's text is set to
    ''' the display-member value of the first row, with DBNull shown as an empty string. The
    ''' DataSource must be a DataTable.
    ''' </summary>
    Public Sub SetIndex(ByVal Cmb As AutoCombo)
        If Cmb Is Nothing Then Exit Sub
        Dim dtemp As DataTable
        Dim strMember As String
        Dim drow As DataRow
        Dim strTemp As String
        dtemp = Cmb.DataSource
        strMember = Cmb.DisplayMember
        If dtemp Is Nothing Then
            Cmb.SelectedIndex = -1
        ElseIf dtemp.Rows.Count = 0 Then
            Cmb.SelectedIndex = -1
        Else
            drow = dtemp.Rows(0)
            strTemp = IIf(IsDBNull(drow(strMember)), "", drow(strMember))
            Cmb.Text = strTemp
        End If
    End Sub

    ''' <summary>
    ''' Every matching row is visited and MsgFlg keeps the last row's Active value, so with several
    ''' rows only the last one counts; any exception yields False.
    ''' </summary>
    Public Function fnIsEventActive(ByVal strEventName As String, ByVal intCompanyId As Integer) As Boolean
        Try
            Dim MsgFlg As Boolean = False
            Dim objBLEvent As New clsBLEvent
            ' The event name is wrapped in single quotes before it goes to FnGetMsgData.
            Dim dsMsg As DataSet = objBLEvent.FnGetMsgData("'" & strEventName & "'", "", intCompanyId)
            Dim dtTbl As DataTable = dsMsg.Tables(0)
            If Not dtTbl Is Nothing Then
                If dtTbl.Rows.Count > 0 Then
                    Dim dRow As DataRow
                    For R As Integer = 0 To dtTbl.Rows.Count - 1 Step 1
                        dRow = dtTbl.Rows(R)
                        MsgFlg = dRow("Active")
                    Next
                End If
            End If
            Return MsgFlg
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Queues one SMS per mobile number for a bank-receipt cheque. The template and its Active flag
    ''' come from the first result table, and the numbers come from the first row of the second.
    ''' </summary>
    Public Sub prcSendMessageForBankRecipt(ByVal dtItemDtl As DataTable, ByVal ChqeueNo As String, ByVal Chequedate As Date, ByVal Amount As Double, ByVal CompanyId As Integer)
        Dim strMsg As String
        Dim flgMsg As Boolean
        Dim strAccount As String = ""
        Dim clsMessages As New libMessages.Personalpack.Messages.clsMessages
        Dim clsBL As New LibBLPP.clsBLSales
        Try

            ' A missing cheque number, empty item table or blank Account ends the method before
            ' any lookup.
            If ChqeueNo = "" Then Exit Sub
            If dtItemDtl.Rows.Count = 0 Then Exit Sub

            strAccount = IIf(IsDBNull(dtItemDtl.Rows(0)("Account")), "", dtItemDtl.Rows(0)("Account"))
            If strAccount = "" Then Exit Sub

            Dim objbleven As New clsBLEvent
            Dim dsMsg As DataSet = objbleven.FnGetMsgData("'BANKREC'", strAccount, CompanyId)
            Dim dtTbl As DataTable = dsMsg.Tables(0)
            Dim dtNo As DataTable = dsMsg.Tables(1)

            If Not dtTbl Is Nothing Then
                If dtTbl.Rows.Count > 0 Then
                    Dim dRow As DataRow
                    ' As in fnIsEventActive, the last row's template and flag win; with no rows
                    ' flgMsg stays False and the method exits.
                    For R As Integer = 0 To dtTbl.Rows.Count - 1 Step 1
                        dRow = dtTbl.Rows(R)
                        strMsg = CStr(dRow("e_MSG"))
                        flgMsg = CBool(dRow("Active"))
                    Next
                End If
            End If

            If flgMsg = False Then Exit Sub

            strMsg = strMsg.Replace("<CNO>", ChqeueNo)
            ' "#.00" always prints two decimals but drops a zero integer part, for example 1500
            ' becomes "1500.00" and 0.5 becomes ".50".
            strMsg = strMsg.Replace("<AMT>", Format(Amount, "#.00"))
            ' Chequedate is implicitly converted to text using the current culture's date format.
            strMsg = strMsg.Replace("<CDATE>", Chequedate)
            strMsg = strMsg.Replace("<Date>", Now.ToShortDateString & " " & Now.ToShortTimeString)

            If strMsg = "" Then Exit Sub

            Dim dtnos As DataTable
            ' Collects the Mobile, Mobile1 and Mobile2 columns of the first number row into a
            ' table read through its "Mobile" column; dtNo must have at least one row.
            dtnos = SMSmodStandard.fnGetAllMobileNos(dtNo.Rows(0), "Mobile", "Mobile1", "Mobile2")
            Dim objSched As New clsBLsheduler
            Dim intCount As Integer
            ' One scheduler object is reused; its properties are overwritten and fnAddSMSToQue is
            ' called once per number, each at priority 4.
            For intCount = 0 To dtnos.Rows.Count - 1 Step 1
                With objSched
                    .Msg = strMsg
                    .UserID = pbIntUserId
                    .Priority = 4
                    .MsgTo = dtnos.Rows(intCount)("Mobile")
                    .CompanyId = CompanyId
                    .fnAddSMSToQue()
                End With
            Next

        Catch ex As Exception
            prcHandleErrors(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Always returns True.
    ''' </summary>
    Public Function fnIsMessageingCompany() As Boolean
        Dim objmsg As New SMS.clsDataLayer
        Return True
    End Function

    ''' <summary>
    ''' Both arguments are ByRef: FileName comes back as the unique base name and strFilePath as the
    ''' full PDF path. The configured folder is joined by plain concatenation, so its value must end
    ''' with a path separator.
    ''' </summary>
    Public Sub getfilePath(ByRef FileName As String, Optional ByRef strFilePath As String = "")
        strFilePath = ConfigurationManager.AppSettings.[Get]("emailAttchmentPath")

        If FileName = String.Empty Then
            ' An empty name becomes the current timestamp to the hour, so two calls in the same
            ' hour fall to the numbering loop below.
            FileName = Now.ToString("yyyyMMddHH")
        End If
        Dim fileTitle As String = FileName

        fileTitle = fileTitle.Replace("/", "-")
        fileTitle = fileTitle.Replace("(", "[")
        fileTitle = fileTitle.Replace(")", "]")

        FileName = FileName.Replace("/", "-")
        FileName = FileName.Replace("(", "[")
        FileName = FileName.Replace(")", "]")

        If (Not System.IO.Directory.Exists(strFilePath)) Then
            System.IO.Directory.CreateDirectory(strFilePath)
        End If

        ' Suffixes are always built from the cleaned base name, for example "Sales (A)" becomes
        ' "Sales [A]", then "Sales [A]_1" and "Sales [A]_2" until no such .pdf exists.
        Dim cnt As Integer = 1
        While (Exists(strFilePath + fileTitle + ".pdf"))
            fileTitle = FileName + "_" + cnt.ToString()
            cnt += 1
        End While

        FileName = fileTitle
        strFilePath = strFilePath + FileName + ".pdf"
    End Sub

    ''' <summary>
    ''' Lets the user pick a sheet of the workbook and returns its index, or -1 when the dialog is
    ''' not confirmed.
    ''' </summary>
    Public Function fngetSheet(ByVal XlWb As Excel.Workbook) As Integer
        Dim frm As New frmSheetSelect(XlWb)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return frm.SheetIndex
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Same selection over a DataTable; a missing table returns -1 without showing the dialog.
    ''' </summary>
    Public Function fngetSheet(ByVal dtTable As DataTable) As Integer
        If dtTable Is Nothing Then Return -1
        Dim frm As New frmSheetSelect(dtTable)
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            Return frm.SheetIndex
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Exports the report as a PDF under a unique attachment name from getfilePath, then opens the
    ''' e-mail form with that file and the subtitle. Only IOException is caught and shown; other
    ''' errors propagate.
    ''' </summary>
    Public Sub SendSchedulerMail(ByVal rpt As ReportDocument, ByVal strTitle As String, ByVal strSubtitle As String, ByVal FileName As String)
        Try
            Dim strAttchFN As String
            getfilePath(FileName, strAttchFN)
            rpt.ExportToDisk(ExportFormatType.PortableDocFormat, strAttchFN)
            prcLodEmail(strAttchFN, strSubtitle, "", "", "", "", "", "")
        Catch ioe As IOException
            MessageBox.Show(ioe.Message, pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new address book linked to this instance and a new send-mail form each time,
    ''' passes the user id to SMSmodStandard, and shows the form modally with the subject
    ''' upper-cased.
    ''' </summary>
    Public Sub prcLodSchedulerEmail(ByVal strAttachment As String, ByVal strHead As String)
        Try
            instAddressLabelBook = New frmAddressLabelBook(Me)
            instAddressLabelBook.From = pbstrSendMail
            SMSmodStandard.instSendMail = Nothing
            SMSmodStandard.instSendMail = New SMS.frmSendMail
            SMSmodStandard.pbIntUserId = pbIntUserId
            With SMSmodStandard.instSendMail
                .Email = ""
                .AddressForm = instAddressLabelBook
                .Attachment = strAttachment
                .Subject = UCase(strHead)
                .ShowDialog()
            End With
        Catch ex As Exception
            prcHandleErrors(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True once the modal SMS form closes; after a handled exception it falls through and
    ''' returns the Boolean default, False.
    ''' </summary>
    Public Function SendSMS() As Boolean
        Try

            instAddressLabelBook = New frmAddressLabelBook(Me)
            instAddressLabelBook.From = pbstrSendSMS
            SMSmodStandard.instSendSMS = Nothing
            SMSmodStandard.instSendSMS = New SMS.frmSendSMS
            SMSmodStandard.pbIntUserId = pbIntUserId

            With SMSmodStandard.instSendSMS
                .WindowState = FormWindowState.Maximized
                .AddressForm = instAddressLabelBook
                .ShowDialog()
                .Select()
            End With
            Return True
        Catch ex As Exception
            prcHandleErrors(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the report title (company name and financial year followed by two blank lines unless
    ''' a title is given), stores the subheading, and uses a new modStandard when none is passed
    ''' before handing off to LabelPrintPreview.
    ''' </summary>
    Public Sub prcLabelPrintPreview(ByVal strGridPassedSubHead As String, ByVal dtitem As DataTable, ByVal dth As DataTable, ByVal dtd As DataTable, ByVal intcol As Integer, ByVal blnrotate As Boolean, Optional ByVal objOri As modStandard.PaperOrientation = modStandard.PaperOrientation.Portrait, Optional ByVal PrintCenterOnPage As Boolean = True, Optional ByVal strGridReportTit As String = "", Optional ByVal blnPrinttoprinter As Boolean = False, Optional ByVal modtd As modStandard = Nothing)
        If strGridReportTit = "" Then
            strGridReportTitle = pbstrCompanyName + "     F.Y.(" + pbstrFinancialYear + ")" + vbNewLine + vbNewLine
        Else
            strGridReportTitle = strGridReportTit
        End If

        strGridSubHead = strGridPassedSubHead
        blnPrintCurrentDateTime = True

        If modtd Is Nothing Then modtd = New modStandard
        Me.LabelPrintPreview(dtitem, dth, dtd, intcol, blnrotate, objOri, PrintCenterOnPage, blnPrinttoprinter, modtd)
    End Sub

    ''' <summary>
    ''' Does nothing if the print dialog was cancelled. Otherwise it either sends the document
    ''' straight to the printer or shows a maximized modal preview at 100% zoom.
    ''' </summary>
    Public Sub LabelPrintPreview(ByVal dtitem As DataTable, ByVal dth As DataTable, ByVal dtd As DataTable, ByVal intcol As Integer, ByVal blnrotate As Boolean, Optional ByVal objOri As modStandard.PaperOrientation = modStandard.PaperOrientation.Portrait, Optional ByVal PrintCenterOnPage As Boolean = True, Optional ByVal blnPrintToPrinter As Boolean = False, Optional ByVal modtd As modStandard = Nothing)
        If SetupTheLabelPrinting(dtitem, dth, dtd, intcol, blnrotate, objOri, PrintCenterOnPage, modtd) Then
            MyPrintPreviewDialog = New FrmPriview(Me)
            With MyPrintPreviewDialog
                .Document = MyPrintDocument
                .Text = strGridSubHead
                If blnPrintToPrinter = True Then
                    MyPrintDocument.Print()
                Else
                    .WindowState = FormWindowState.Maximized
                    .PrintPreviewControl.AutoZoom = False
                    .PrintPreviewControl.Zoom = 1.0
                    .BringToFront()
                    .Focus()
                    .ShowDialog()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Shows the print dialog, then builds MyPrintDocument and MyLabelPrinter from the chosen
    ''' settings. On cancel it resets BlnWithPaging to True and returns False, so callers must check
    ''' the result.
    ''' </summary>
    Private Function SetupTheLabelPrinting(ByVal dtitem As DataTable, ByVal dth As DataTable, ByVal dtd As DataTable, ByVal intcol As Integer, ByVal blnrotate As Boolean, Optional ByVal objOri As modStandard.PaperOrientation = modStandard.PaperOrientation.Landscape, Optional ByVal PrintCenterOnPage As Boolean = True, Optional ByVal modtd As modStandard = Nothing) As Boolean
        '------  PrintDialog  -----'
        Dim MyPrintDialog As New PrintDialog()
        With MyPrintDialog
            .AllowCurrentPage = False
            .AllowPrintToFile = False
            .AllowSelection = False
            If .PrinterSettings.CanDuplex Then
                .PrinterSettings.Duplex = System.Drawing.Printing.Duplex.Default
            End If
            ' The page-range option is offered only when BlnWithPaging is set.
            .AllowSomePages = BlnWithPaging
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = False
            .UseEXDialog = True
            .PrinterSettings.DefaultPageSettings.Landscape = (objOri = modStandard.PaperOrientation.Landscape)
        End With
        If MyPrintDialog.ShowDialog() <> DialogResult.OK Then
            BlnWithPaging = True
            Return False
        End If
        '------  DocumentPrint  -----'''
        MyPrintDocument = New Printing.PrintDocument
        With MyPrintDocument
            .DocumentName = strGridReportTitle
            .PrinterSettings = MyPrintDialog.PrinterSettings
            ' PrintDocument margins are in hundredths of an inch, so these are one tenth of an
            ' inch on every side.
            .DefaultPageSettings.Margins = New Printing.Margins(10, 10, 10, 10)
        End With
        MyLabelPrinter = New clsLabelPrinter(dtitem, dth, dtd, intcol, blnrotate, MyPrintDocument, PrintCenterOnPage, True, strGridReportTitle, Drawing.Color.Black, True, True, strGridSubHead, True, StringAlignment.Far, True, modtd)
        With MyLabelPrinter
            .WithPaging = BlnWithPaging
            ' MyPrintDocument.PrinterSettings was just set to the dialog's settings, so both page
            ' bounds come from the same object the user edited.
            .FromPage = MyPrintDocument.PrinterSettings.FromPage
            .ToPage = MyPrintDialog.PrinterSettings.ToPage
            .proPrintType = MyPrintDialog.PrinterSettings.PrintRange
        End With
        ' Clearing the other printer fields leaves MyLabelPrinter as the only printer object held
        ' by this instance.
        MyTreeGridViewPrinter = Nothing
        MyJVDataGridViewPrinter = Nothing
        MyLedgerDataGridViewPrinter = Nothing
        MyTBALTGVDataGridViewPrinter = Nothing
        MyTBALTGVTreeGridViewPrinter = Nothing
        MyLoanDataGridViewPrinter = Nothing
        MyDataGridViewPanelPrinter = Nothing
        MyPanelPrinter = Nothing
        MyDataGridViewPrinter = Nothing
        MyMultipleDataGridViewPrinter = Nothing
        Return True
    End Function

    ''' <summary>
    ''' Same autocomplete fill as the VTextBox overload, for a plain TextBox.
    ''' </summary>
    Public Sub prcAddAutoCompletionToTextBox(ByVal txt As system.Windows.Forms.TextBox, ByVal dt As DataTable, ByVal col As String)
        If dt Is Nothing Then Exit Sub
        Dim intCount As Integer
        Dim strlst() As String
        With dt
            Dim TotCount As Integer = .Rows.Count
            If TotCount > 0 Then
                ReDim strlst(TotCount - 1)
                For intCount = 0 To TotCount - 1
                    strlst(intCount) = .Rows(intCount)(col)
                Next
                With txt
                    .AutoCompleteSource = AutoCompleteSource.CustomSource
                    .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                    .AutoCompleteCustomSource.AddRange(strlst)
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Recipient number read by SendMEssage through strTo.
    ''' </summary>
    Public Property MessageTo() As String
        Get
            Return strTo
        End Get
        Set(ByVal value As String)
            strTo = value
        End Set
    End Property
    ''' <summary>
    ''' Message text read by SendMEssage. SendMEssage writes the escaped text back to strMessage, so
    ''' this returns the escaped form after sending.
    ''' </summary>
    Public Property Message() As String
        Get
            Return strMessage
        End Get
        Set(ByVal value As String)
            strMessage = value
        End Set
    End Property
    ''' <summary>
    ''' Turns spaces into "+" for the query string; it must run after the "+" escaping in
    ''' SendMEssage, so a literal plus stays "%2B".
    ''' </summary>
    Private Function UpdateMessage(ByVal strMessage As String) As String
        Return strMessage.Replace(" ", "+")
    End Function
    ''' <summary>
    ''' Builds a gateway URL from a three-part template and sends it with an HTTP GET, returning
    ''' "SMS Sent" or the error message. The template split runs outside the Try, so a malformed
    ''' link throws to the caller.
    ''' </summary>
    Public Function SendMEssage() As String
        clsDl.DBName = pbstrDataBase
        web = clsDl.fnGetSMSLink()
        ' The stored link must contain exactly two "©" separators; the recipient goes between the
        ' first and second parts and the message between the second and third.
        Dim WebArr() As String = web.Split("©")
        If WebArr.Length <> 3 Then
            Throw New Exception("Invalid Link format")
        Else
            WebUrl1 = WebArr(0)
            WebUrl2 = WebArr(1)
            WebUrl3 = WebArr(2)
        End If

        Dim blnstatus As Boolean = False
        Try

            Dim WebClient As System.Net.WebClient = New System.Net.WebClient()
            ' "%" is escaped first so the "%" signs added by later escapes are not encoded again,
            ' for example "50% off & more" becomes "50%25 off %26 more" and then
            ' "50%25+off+%26+more".
            strMessage = strMessage.Replace("%", "%25").Replace("#", "%23").Replace("&", "%26").Replace("'", "%27").Replace("+", "%2B")
            Dim link As String = WebUrl1 & strTo & WebUrl2 & UpdateMessage(strMessage) & WebUrl3
            ' The response body is not inspected, so success means only that the request did not
            ' throw.
            Dim Output As String = WebClient.DownloadString(link)

            If WebUrl1.ToUpper.Contains("SENDER=SELBEBEX") = True Then
                blnstatus = True
                Return "SMS Sent"
            End If


            blnstatus = True
            Return "SMS Sent"

        Catch wexp As System.Net.WebException
            blnstatus = False
            Return wexp.Message
        Catch ex As Exception
            blnstatus = False
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Copies a file into the configured attachment folder under a free name and returns the
    ''' destination path. The name is cut after the last "\" or "/", the extension runs from the
    ''' last dot, and the base name ends at the first dot, so "a.b.txt" becomes "a" plus ".txt"; a
    ''' name without a dot throws.
    ''' </summary>
    Public Function prcCopyFileToServer(ByVal strSourceFullPath As String) As String
        Dim strFileName As String
        Dim strExt As String
        ConfigApp = New System.Configuration.AppSettingsReader
        Dim strFilePath As String = ConfigApp.GetValue("emailAttchmentPath", GetType(String))
        strFileName = strSourceFullPath.Substring(strSourceFullPath.LastIndexOfAny("\/".ToCharArray) + 1)
        strExt = strFileName.Substring(strFileName.LastIndexOf("."))
        strFileName = strFileName.Substring(0, strFileName.IndexOf("."))

        If (Not System.IO.Directory.Exists(strFilePath)) Then
            System.IO.Directory.CreateDirectory(strFilePath)
        End If

        ' Suffixes build on the previous name, so "report" tries "report_1" and then "report_1_2".
        Dim cnt As Integer = 1
        While (Exists(strFilePath + strFileName + strExt))
            strFileName = strFileName + "_" + cnt.ToString()
            cnt += 1
        End While

        strFileName = strFilePath & strFileName & strExt
        File.Copy(strSourceFullPath, strFileName)
        Return strFileName
    End Function

    ''' <summary>
    ''' An empty new name returns the original path unchanged. The extension comes from the new name
    ''' when it has one, otherwise from the original path.
    ''' </summary>
    Public Function prcRenameFile(ByVal strFullPath As String, ByVal strNewFileName As String) As String
        If strNewFileName = "" Then
            Return strFullPath
        End If

        Dim strFileName As String
        Dim strExt As String
        ConfigApp = New System.Configuration.AppSettingsReader
        Dim strFilePath As String = ConfigApp.GetValue("emailAttchmentPath", GetType(String))
        If strNewFileName.Contains(".") = True Then
            strExt = strNewFileName.Substring(strNewFileName.LastIndexOf("."))
            strNewFileName = strNewFileName.Substring(0, strNewFileName.IndexOf("."))
        Else
            strExt = strFullPath.Substring(strFullPath.LastIndexOf("."))
        End If


        If (Not System.IO.Directory.Exists(strFilePath)) Then
            System.IO.Directory.CreateDirectory(strFilePath)
        End If

        ' The free-name check and the returned path use the configured folder, but RenameFile
        ' keeps the file in its current folder, so the two agree only when the file already lives
        ' in that folder.
        Dim cnt As Integer = 1
        While (Exists(strFilePath + strNewFileName + strExt))
            strNewFileName = strNewFileName + "_" + cnt.ToString()
            cnt += 1
        End While

        My.Computer.FileSystem.RenameFile(strFullPath, strNewFileName & strExt)
        strNewFileName = strFilePath & strNewFileName & strExt
        Return strNewFileName
    End Function

    ''' <summary>
    ''' Returns the first column of the first address row, or Nothing when there is no row or an
    ''' error is handled.
    ''' </summary>
    Public Function fnGetSignatureBlock1(ByVal IntUserId As Integer) As String
        Try

            Dim cls_blSmsEmail As New LibBLPP.clsblSmsEmail
            With cls_blSmsEmail
                .UserID = IntUserId
                .dbname = pbstrDataBase
                ' All three signature functions expect three tables in this result: address,
                ' detail and signature block.
                Dim ds As DataSet = .fnGetSignatureDetails()
                Dim AdressDtl As DataTable
                Dim detailTbl As DataTable
                Dim dtSignaturebloc As DataTable
                If Not ds Is Nothing Then
                    AdressDtl = ds.Tables(0)
                    detailTbl = ds.Tables(1)
                    dtSignaturebloc = ds.Tables(2)
                End If

                Dim signaturestr As String
                If Not AdressDtl.Rows.Count > 0 Then
                    Return signaturestr
                End If
                If Not IsDBNull(AdressDtl.Rows(0).Item(0)) AndAlso AdressDtl.Rows(0).Item(0) <> "" Then
                    signaturestr = signaturestr + IIf(IsDBNull(AdressDtl.Rows(0).Item(0)), "", AdressDtl.Rows(0).Item(0))
                End If

                Return signaturestr
            End With
        Catch ex As Exception
            prcHandleErrors(ex)
        End Try

    End Function

    ''' <summary>
    ''' Joins address columns 1 through Count-2 of the first row, each with a leading space. With
    ''' five columns it uses columns 1 to 3, and the result starts with a space; null or empty
    ''' values are skipped.
    ''' </summary>
    Public Function fnGetSignatureBlock2(ByVal IntUserId As Integer) As String
        Dim signaturestr As String = ""
        Try

            Dim cls_blSmsEmail As New LibBLPP.clsblSmsEmail
            With cls_blSmsEmail
                .UserID = IntUserId
                .dbname = pbstrDataBase
                Dim ds As DataSet = .fnGetSignatureDetails()
                Dim AdressDtl As DataTable
                Dim detailTbl As DataTable
                Dim dtSignaturebloc As DataTable
                If Not ds Is Nothing Then
                    AdressDtl = ds.Tables(0)
                    detailTbl = ds.Tables(1)
                    dtSignaturebloc = ds.Tables(2)
                End If
                Dim colcount As Integer
                If AdressDtl.Rows.Count > 0 Then
                    For colcount = 1 To AdressDtl.Columns.Count - 2
                        If Not IsDBNull(AdressDtl.Rows(0).Item(colcount)) AndAlso AdressDtl.Rows(0).Item(colcount) <> "" Then
                            signaturestr = signaturestr + " " + IIf(IsDBNull(AdressDtl.Rows(0).Item(colcount)), "", AdressDtl.Rows(0).Item(colcount))
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            prcHandleErrors(ex)
        End Try
        Return signaturestr
    End Function

    ''' <summary>
    ''' Concatenates signature-block columns 0 through Count-2 of the first row. The value of column
    ''' 1 is also appended again as the href of an empty underlined bold anchor preceded by a
    ''' non-breaking space. It returns Nothing when nothing is added.
    ''' </summary>
    Public Function fnGetSignatureBlock3(ByVal IntUserId As Integer) As String
        Dim signaturestr As String
        Try
            Dim cls_blSmsEmail As New LibBLPP.clsblSmsEmail
            With cls_blSmsEmail
                .UserID = IntUserId
                .dbname = pbstrDataBase

                Dim ds As DataSet = .fnGetSignatureDetails()
                Dim AdressDtl As DataTable
                Dim detailTbl As DataTable
                Dim dtSignaturebloc As DataTable
                If Not ds Is Nothing Then
                    AdressDtl = ds.Tables(0)
                    detailTbl = ds.Tables(1)
                    dtSignaturebloc = ds.Tables(2)
                End If
                Dim colcount As Integer
                Dim strimagepath As String
                If dtSignaturebloc.Rows.Count > 0 Then
                    For colcount = 0 To dtSignaturebloc.Columns.Count - 2
                        If Not IsDBNull(dtSignaturebloc.Rows(0).Item(colcount)) AndAlso dtSignaturebloc.Rows(0).Item(colcount) <> "" Then
                            signaturestr = signaturestr + IIf(IsDBNull(dtSignaturebloc.Rows(0).Item(colcount)), "", dtSignaturebloc.Rows(0).Item(colcount))
                            If colcount = 1 Then
                                strimagepath = IIf(IsDBNull(dtSignaturebloc.Rows(0).Item(colcount)), "", dtSignaturebloc.Rows(0).Item(colcount))
                                signaturestr = signaturestr + "&nbsp;<b><u><a  href=" + strimagepath + "></a></u></b>"
                            End If
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            prcHandleErrors(ex)
        End Try
        Return signaturestr
    End Function


End Class
