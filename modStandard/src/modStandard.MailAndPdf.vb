' Turns grid contents and Crystal reports into Excel or PDF files, then opens the file, offers it
' for viewing or passes it to the mail form. Excel export writes an NPOI workbook either to a path
' chosen in a save dialog or to a timestamped file in a configured folder. In the auto-mail case
' that file goes straight to prcLodEmail. PDF export splits the chosen path into a directory and a
' bare file name for the pdf and pdfDoubleGrid classes, or hands the full path to the Crystal
' engine. The shared flag blnPdfOnServer, exposed as PdfOnServer, switches prcLodEmail,
' fnGetPathForPdf and prcOpenFileToview to a server folder, where names carry the machine name so
' that clients do not collide.
Imports System.IO
Imports System.Drawing.Printing
Imports System.Configuration
Imports System.Security.Cryptography
Imports System.Math
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports Microsoft.Reporting.WinForms
Imports TalvaDor
Imports SMS
Partial Public Class modStandard

    ''' <summary>
    ''' Despite its name, this writes an .xlsx workbook with NPOI. With blnIsAutoMail False the user
    ''' picks the path and the file is opened afterwards; with True it is saved under the
    ''' EmailFileLogPath app setting and mailed with str as the subject. Any exception goes to
    ''' prcHandleErrors, so callers never see one.
    ''' </summary>
    Public Sub prcTrfDataForCrystalRep(ByVal dgv As DataGridView, ByVal str As String, Optional ByVal blnIsAutoMail As Boolean = False)
        Try
            ' An empty grid only shows a notice; no dialog opens and no file is written.
            If dgv.Rows.Count <= 0 Then
                MessageBox.Show(clsMessages.fnNoDataExcel, pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            Dim strPath As String = ""
            Dim strExt As String = ".xlsx"
            If blnIsAutoMail = False Then
                Using dlg As SaveFileDialog = GetExcelSaveFileDialog()
                    If dlg.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                        Exit Sub
                    End If
                    strPath = dlg.FileName
                    ' AddExtension usually supplies the extension already; this covers names typed
                    ' with another extension, e.g. "report.txt" becomes "report.txt.xlsx".
                    If Not strPath.ToLower.EndsWith(".xlsx") Then strPath += ".xlsx"
                End Using
            Else
                Dim reader As AppSettingsReader = New AppSettingsReader()
                Dim emailFileLogPath As String = reader.GetValue("EmailFileLogPath", GetType(String))
                Dim directoryExists As Boolean = System.IO.Directory.Exists(emailFileLogPath)
                If directoryExists = False Then
                    ' CreateDirectory also creates missing parent folders, so a nested log path
                    ' works on first use.
                    System.IO.Directory.CreateDirectory(emailFileLogPath)
                End If
                Dim strCheckName As String = IO.Path.Combine(emailFileLogPath, "File" + Format(Now, "yyyyMMddhhmmss"))
                strPath = strCheckName + strExt
                Dim count As Integer = 0
                ' Avoids overwriting a file from the same second by appending a counter: if
                ' File<stamp>.xlsx exists, File<stamp>1.xlsx is tried, then File<stamp>2.xlsx, and
                ' so on.
                While (System.IO.File.Exists(strPath))
                    count += 1
                    strPath = strCheckName + count.ToString + strExt
                End While
            End If

            Dim wbk As New NPOI.XSSF.UserModel.XSSFWorkbook
            Dim ws As NPOI.SS.UserModel.ISheet = wbk.CreateSheet("Sheet1")
            Dim lst As New List(Of Integer)
            Dim lngColCnt As Integer

            ' lst maps each sheet column position to its grid column index, so hidden columns and
            ' columns with a blank header leave no gap in the sheet; e.g. visible columns 0, 2 and
            ' 5 become sheet columns 0, 1 and 2.
            For lngCnt As Integer = 0 To dgv.ColumnCount - 1
                If dgv.Columns(lngCnt).Visible Then
                    If dgv.Columns(lngCnt).HeaderText <> "" Then
                        lst.Add(lngCnt)
                    End If
                End If
            Next
            lngColCnt = lst.Count
            ' When no column qualifies the method returns silently, with no message and no file.
            If lngColCnt = 0 Then
                Exit Sub
            End If

            For lngCnt As Integer = 0 To lngColCnt - 1
                ' Scales the grid pixel width into NPOI width units of 1/256 character, with a
                ' floor of 1000: a 60 px column gives 60/6*250 = 2500, while 20 px gives about 833
                ' and is raised to 1000.
                Dim lngw As Integer = dgv.Columns(lst(lngCnt)).Width / 6 * 250
                ws.SetColumnWidth(lngCnt, Math.Max(lngw, 1000))
            Next

            'Create styles
            Dim cBoldBlackRight As NPOI.SS.UserModel.ICellStyle = STDMkStyle(wbk, 11, True, NPOI.SS.UserModel.HorizontalAlignment.Left, NPOI.SS.UserModel.BorderStyle.Thin, True)
            Dim cBoldBlack As NPOI.SS.UserModel.ICellStyle = STDMkStyle(wbk, 10, True, NPOI.SS.UserModel.HorizontalAlignment.Left, NPOI.SS.UserModel.BorderStyle.Thin, False)  'Summary head 
            Dim cBlack As NPOI.SS.UserModel.ICellStyle = STDMkStyle(wbk, 9, False, NPOI.SS.UserModel.HorizontalAlignment.Left, NPOI.SS.UserModel.BorderStyle.Thin, False)    'Summary data
            Dim cTotal As NPOI.SS.UserModel.ICellStyle = STDMkStyle(wbk, 9, True, NPOI.SS.UserModel.HorizontalAlignment.Left, NPOI.SS.UserModel.BorderStyle.Thin, False)   'Summary last row

            Dim lngRow As Integer = 0
            Dim r As NPOI.SS.UserModel.IRow
            r = ws.CreateRow(lngRow) : lngRow += 1
            ' Row 0 holds the login name and period, and row 1 the upper-cased title; each is
            ' merged across all exported columns when there is more than one.
            STDSetCell(r, 0, pbstrLogInPersonName & "  " & pbstrLogInPeriod, cBoldBlackRight)
            If lngColCnt > 1 Then
                ws.AddMergedRegion(New NPOI.SS.Util.CellRangeAddress(0, 0, 0, lngColCnt - 1))
            End If
            r = ws.CreateRow(lngRow) : lngRow += 1
            STDSetCell(r, 0, UCase(Replace(str, vbCrLf, " ")), cBoldBlackRight)
            If lngColCnt > 1 Then
                ws.AddMergedRegion(New NPOI.SS.Util.CellRangeAddress(1, 1, 0, lngColCnt - 1))
            End If

            ' Skipping two rows leaves sheet rows 2 and 3 empty, so headers land on row 4 and data
            ' starts on row 5.
            lngRow += 2
            r = ws.CreateRow(lngRow) : lngRow += 1  'row with column headers
            For i As Integer = 0 To lngColCnt - 1  'col header
                STDSetCell(r, i, Replace(dgv.Columns(lst(i)).HeaderText, vbCrLf, " "), cBoldBlack)
            Next

            Dim dtbl As DataTable = TryCast(dgv.DataSource, DataTable)
            For lngRowCnt As Integer = 0 To dgv.Rows.Count - 1
                ' Rows tagged "Total" are left out of the sheet entirely.
                If dgv.Rows(lngRowCnt).Tag IsNot Nothing AndAlso dgv.Rows(lngRowCnt).Tag.ToString = "Total" Then
                    Continue For
                End If

                Dim cStyle As NPOI.SS.UserModel.ICellStyle

                ' A row whose default font is bold is written in the cTotal style; all other rows
                ' use cBlack.
                Dim fnt As Font = dgv.Rows(lngRowCnt).DefaultCellStyle.Font
                If fnt IsNot Nothing AndAlso fnt.Bold Then
                    cStyle = cTotal
                Else
                    cStyle = cBlack
                End If

                Dim r2 As NPOI.SS.UserModel.IRow
                r2 = ws.CreateRow(lngRow) : lngRow += 1
                For i2 As Integer = 0 To lngColCnt - 1
                    Dim lngDatacol = lst(i2)
                    Dim value As String = ""
                    Dim isNumeric As Boolean = False
                    Dim NumericValue As Double = 0

                    ' A cell whose value is Nothing is written as an empty text cell.
                    If dgv.Rows(lngRowCnt).Cells(lngDatacol).Value IsNot Nothing Then
                        ' Datatype of Boolean Column =Check Box
                        If dtbl IsNot Nothing AndAlso dtbl.Columns.Contains(dgv.Columns(lngDatacol).DataPropertyName) AndAlso dtbl.Columns(dgv.Columns(lngDatacol).DataPropertyName).DataType Is GetType(Boolean) AndAlso Not IsDBNull(dgv.Rows(lngRowCnt).Cells(lngDatacol).Value) Then
                            value = If(CBool(dgv.Rows(lngRowCnt).Cells(lngDatacol).Value), "YES", "NO")

                            '' Datatype of DateTime Column =Popup(Calander)
                        ElseIf TypeOf dgv.Rows(lngRowCnt).Cells(lngDatacol).Value Is DateTime Then
                            Dim dtVal As DateTime = Convert.ToDateTime(dgv.Rows(lngRowCnt).Cells(lngDatacol).Value)
                            ' include time if the DateTime has a non-zero time component; otherwise just the date
                            If dtVal.TimeOfDay.Ticks <> 0 Then
                                value = dtVal.ToString("dd-MMM-yyyy HH:mm")
                            Else
                                value = dtVal.ToString("dd-MMM-yyyy")
                            End If

                        ElseIf STDIsNumericValue(dgv.Rows(lngRowCnt).Cells(lngDatacol).Value) Then
                            isNumeric = True
                            NumericValue = dgv.Rows(lngRowCnt).Cells(lngDatacol).Value
                        Else
                            value = dgv.Rows(lngRowCnt).Cells(lngDatacol).Value.ToString
                        End If
                    End If
                    If isNumeric Then
                        STDSetNum(r2, i2, NumericValue, cStyle)
                    Else
                        STDSetCell(r2, i2, value, cStyle)
                    End If


                Next
            Next

            ' FileMode.Create replaces any existing file at the chosen path.
            Using oStream As New IO.FileStream(strPath, IO.FileMode.Create, IO.FileAccess.Write)
                wbk.Write(oStream)
            End Using
            ' clsMessages is rebuilt here before its save message is read.
            clsMessages = New libMessages.Personalpack.Messages.clsMessages()
            If blnIsAutoMail = False Then
                MessageBox.Show(clsMessages.fnExcelSave, pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
                prcOpenExcelFile(strPath)
            Else
                ' The workbook path becomes the attachment and the original, unmodified title
                ' becomes the subject (prcLodEmail upper-cases it).
                prcLodEmail(strPath, str)
            End If


        Catch ex As Exception
            prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh frmSendMail on each call, fills it from the shared login mail settings plus
    ''' the arguments, and shows it modally, so this returns only after the form closes. On an
    ''' exception the instance is dropped and the error goes to prcHandleErrors.
    ''' </summary>
    Public Sub prcLodEmail(ByVal strAttachment As String, ByVal strHead As String, Optional ByVal strToAdd As String = "", Optional ByVal strBodySummary As String = "", Optional ByVal strTransNo As String = "", Optional ByVal CC As String = "", Optional ByVal ConfirmSubject As String = "", Optional ByVal ConfirmBody As String = "")
        Try
            instSendMail = Nothing
            instSendMail = New frmSendMail(Me)
            ' In server mode a .pdf attachment is replaced by its server path, which always ends in
            ' .pdf.
            If blnPdfOnServer = True AndAlso strAttachment.ToLower.EndsWith(".pdf") Then
                strAttachment = fngetServerFilePath(strAttachment)
            End If
            With Me.instSendMail
                .Email = pbstrEmail
                .SMTP = pbstrSMTP
                .Is_SSL = pbIS_SSL
                .Attachment = strAttachment
                .Subject = UCase(strHead)
                .ToAddress = strToAdd
                .BodySummary = strBodySummary
                .CC = CC
                .ConfirmSubject = ConfirmSubject
                .ConfirmBody = ConfirmBody
                .TransNo = strTransNo
                .ShowDialog()
                ' Select runs after ShowDialog has already returned.
                .Select()
            End With
        Catch ex As Exception
            instSendMail = Nothing
            prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces any earlier frmAddressLabelBook instance with a new one whose From is the shared
    ''' pbstrSendMail value and whose window state is Normal.
    ''' </summary>
    Public Sub prcLodAddressLabelBook()
        Try
            instAddressLabelBook = Nothing
            instAddressLabelBook = New frmAddressLabelBook(Me)
            With Me.instAddressLabelBook
                .From = pbstrSendMail
                .WindowState = FormWindowState.Normal
            End With
        Catch ex As Exception
            instAddressLabelBook = Nothing
            prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' All three save dialogs (Excel, PDF, Zip) start on the desktop and force their extension; the
    ''' caller owns the returned dialog and disposes it.
    ''' </summary>
    Public Function GetExcelSaveFileDialog() As SaveFileDialog
        Return New SaveFileDialog() With {.CheckPathExists = True, .AddExtension = True, .ValidateNames = True, .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop), .DefaultExt = ".xlsx", .Filter = "Microsoft Excel Workbook (*.xlsx)|*.xlsx"}
    End Function

    ''' <summary>
    ''' Selects the first row whose strcolname cell equals strtrno or strtrno + 1 (for "105", a row
    ''' holding "106" also matches). Rows before the match are deselected and rows after it are left
    ''' as they were.
    ''' </summary>
    Public Sub prcFocus(ByVal dgv As DataGridView, _
                 ByVal strtrno As String, _
                 ByVal strcolname As String)
        If dgv Is Nothing Then Exit Sub
        If dgv.Rows.Count < 1 Then Exit Sub
        If strtrno = "" Then Exit Sub
        If strcolname = "" Then Exit Sub
        Dim strtrnonext As String = ""
        For lngRowCount As Integer = 0 To dgv.Rows.Count - 1
            If dgv.Rows(lngRowCount).Cells(strcolname).Value = strtrno Then
                dgv.Rows(lngRowCount).Selected = True
                Exit For
            Else
                ' Convert.ToInt64 throws when strtrno is not a whole number, and nothing here
                ' catches it; it runs only after a non-matching row has been seen.
                strtrnonext = CType(Convert.ToInt64(strtrno) + 1, String)
                If dgv.Rows(lngRowCount).Cells(strcolname).Value = strtrnonext Then
                    dgv.Rows(lngRowCount).Selected = True
                    Exit For
                Else
                    dgv.Rows(lngRowCount).Selected = False
                    dgv.Select()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns on server mode for the mail, path and view methods below.
    ''' </summary>
    Public Property PdfOnServer() As Boolean
        Get
            Return blnPdfOnServer
        End Get
        Set(ByVal value As Boolean)
            blnPdfOnServer = value
        End Set
    End Property

    Public Function GetPdfSaveFileDialog() As SaveFileDialog
        Return New SaveFileDialog() With {.CheckPathExists = True, .AddExtension = True, .ValidateNames = True, .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop), .DefaultExt = ".Pdf", .Filter = "Portable Document Format(*.Pdf)|*.Pdf"}
    End Function

    ''' <summary>
    ''' Exports one grid to PDF through the pdf class. An empty strExportPath opens a save dialog,
    ''' and cancelling it returns without doing anything. Only IOException is caught, and its
    ''' message is shown; any other exception reaches the caller.
    ''' </summary>
    Public Sub ExportPdfReport(ByVal strTitle As String, ByVal strSubtitle As String, ByVal dgv As System.Windows.Forms.DataGridView, Optional ByVal strExportPath As String = "", Optional ByVal blnAskForView As Boolean = True)
        Try
            Dim strPdfDirectory As String
            Dim sfd1 As SaveFileDialog = GetPdfSaveFileDialog()
            Dim strFullPath As String
            If strExportPath = "" Then
                If sfd1.ShowDialog <> System.Windows.Forms.DialogResult.OK Then
                    sfd1 = Nothing
                    clsm = Nothing
                    Exit Sub
                End If
            End If
            If strExportPath = "" Then
                strFullPath = sfd1.FileName
            Else
                strFullPath = strExportPath
            End If
            Dim strFullPath1 As String = strFullPath
            Dim strFullPath2 As String = strFullPath
            strPdfDirectory = strFullPath
            strPdfDirectory = strPdfDirectory.Substring(0, strPdfDirectory.LastIndexOf("\") + 1)
            strFullPath2 = strFullPath2.Substring(strFullPath1.LastIndexOf("\") + 1)
            strFullPath2 = strFullPath2.Substring(0, strFullPath2.LastIndexOf("."))
            Dim pdf1 As New pdf(strPdfDirectory, strFullPath2, dgv)
            ' Only this single-grid overload passes strImgpath to the pdf object.
            pdf1.Imgpath = strImgpath
            pdf1.Header = strTitle
            pdf1.SubHeader = strSubtitle
            pdf1.prcSetUpDocument()
            If blnAskForView = True Then
                clsm = New libMessages.Personalpack.Messages.clsMessages()
                ' Process.Start opens the full original path with its registered viewer.
                If MessageBox.Show(clsm.fnExcelOpen, pbstrConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
                    Process.Start(strFullPath1)
                End If
            End If
            sfd1 = Nothing
            clsm = Nothing

        Catch ex As System.IO.IOException
            MessageBox.Show(ex.Message, pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Public Sub ExportPdfReport(ByVal strTitle As String, ByVal strSubtitle As String, ByVal tgv As AdvancedDataGridView.TreeGridView, Optional ByVal strExportPath As String = "", Optional ByVal blnAskForView As Boolean = True)
        Try
            Dim strPdfDirectory As String
            ' The tree grid's last column is renamed "NodeLevel" on the caller's own control, and
            ' that name remains after the export.
            tgv.Columns(tgv.Columns.Count - 1).Name = "NodeLevel"
            Dim strFullPath As String

            Dim sfd1 As SaveFileDialog

            If strExportPath = "" Then
                sfd1 = GetPdfSaveFileDialog()
                If sfd1.ShowDialog <> System.Windows.Forms.DialogResult.OK Then
                    sfd1 = Nothing
                    clsm = Nothing
                    Exit Sub
                End If
            End If
            If strExportPath = "" Then
                strFullPath = sfd1.FileName                 'Complete path of the file exported by the user from save dialog
            Else
                strFullPath = strExportPath
            End If
            Dim strFullPath1 As String = strFullPath
            Dim strFullPath2 As String = strFullPath
            strPdfDirectory = strFullPath                            'Directory Path for file to be exported from save dialog
            strPdfDirectory = strPdfDirectory.Substring(0, strPdfDirectory.LastIndexOf("\") + 1)          'Extraction of Directory Path from full path
            strFullPath2 = strFullPath2.Substring(strFullPath1.LastIndexOf("\") + 1)                      'File name for file to be exported by the user from save dialog
            strFullPath2 = strFullPath2.Substring(0, strFullPath2.LastIndexOf("."))                       'Extraction of Name from filename removing the extension
            Dim pdf1 As New pdf(strPdfDirectory, strFullPath2, tgv)
            pdf1.Header = strTitle
            pdf1.SubHeader = strSubtitle
            pdf1.prcSetUpDocument()
            If blnAskForView = True Then
                clsm = New libMessages.Personalpack.Messages.clsMessages()
                If MessageBox.Show(clsm.fnExcelOpen, pbstrConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
                    Process.Start(strFullPath1)
                End If
            End If
            sfd1 = Nothing
            clsm = Nothing
        Catch ex As System.IO.IOException
            MessageBox.Show(ex.Message, pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub

    ''' <summary>
    ''' Exports two grids into one document through pdfDoubleGrid; DGOrientation, horizontal by
    ''' default, is passed on unchanged. Path handling, cancel and error behaviour match the
    ''' single-grid overload.
    ''' </summary>
    Public Sub ExportPdfReport(ByVal strTitle As String, ByVal strSubtitle As String, _
                               ByVal dgv As DataGridView, ByVal dgv1 As DataGridView, _
                               Optional ByVal DGOrientation As Orientation = Orientation.Horizontal, Optional ByVal strExportPath As String = "", Optional ByVal blnAskForView As Boolean = True)
        Try
            Dim strPdfDirectory As String

            Dim sfd1 As SaveFileDialog
            If strExportPath = "" Then
                sfd1 = GetPdfSaveFileDialog()
                If sfd1.ShowDialog <> System.Windows.Forms.DialogResult.OK Then
                    sfd1 = Nothing
                    clsm = Nothing
                    Exit Sub
                End If
            End If
            Dim strFullPath As String
            If strExportPath = "" Then
                strFullPath = sfd1.FileName
            Else
                strFullPath = strExportPath
            End If
            Dim strFullPath1 As String = strFullPath
            Dim strFullPath2 As String = strFullPath
            strPdfDirectory = strFullPath
            strPdfDirectory = strPdfDirectory.Substring(0, strPdfDirectory.LastIndexOf("\") + 1)
            strFullPath2 = strFullPath2.Substring(strFullPath1.LastIndexOf("\") + 1)
            strFullPath2 = strFullPath2.Substring(0, strFullPath2.LastIndexOf("."))
            Dim pdf1 As New pdfDoubleGrid(strPdfDirectory, strFullPath2, dgv, dgv1, DGOrientation)
            pdf1.Header = strTitle
            pdf1.SubHeader = strSubtitle
            pdf1.prcSetUpDocument()
            If blnAskForView = True Then
                clsm = New libMessages.Personalpack.Messages.clsMessages()
                If MessageBox.Show(clsm.fnExcelOpen, pbstrConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
                    Process.Start(strFullPath1)
                End If
            End If
            sfd1 = Nothing
            clsm = Nothing
        Catch ex As System.IO.IOException
            MessageBox.Show(ex.Message, pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Two tree-grid version of the double export. Both grids have their last column renamed
    ''' "NodeLevel" before the dialog opens, so the rename happens even if the user cancels.
    ''' </summary>
    Public Sub ExportPdfReport(ByVal strTitle As String, ByVal strSubtitle As String, _
                               ByVal tgv As AdvancedDataGridView.TreeGridView, ByVal tgv1 As AdvancedDataGridView.TreeGridView, _
                               Optional ByVal tgOrientation As Orientation = Orientation.Horizontal, Optional ByVal strExportPath As String = "", Optional ByVal blnAskForView As Boolean = True)
        Try
            Dim strPdfDirectory As String
            tgv.Columns(tgv.Columns.Count - 1).Name = "NodeLevel"
            tgv1.Columns(tgv1.Columns.Count - 1).Name = "NodeLevel"
            Dim sfd1 As SaveFileDialog
            If strExportPath = "" Then
                sfd1 = GetPdfSaveFileDialog()
                If sfd1.ShowDialog <> System.Windows.Forms.DialogResult.OK Then
                    sfd1 = Nothing
                    clsm = Nothing
                    Exit Sub
                End If
            End If
            Dim strFullPath As String
            If strExportPath = "" Then
                strFullPath = sfd1.FileName                 'Complete path of the file exported by the user from save dialog
            Else
                strFullPath = strExportPath
            End If
            Dim strFullPath1 As String = strFullPath
            Dim strFullPath2 As String = strFullPath
            strPdfDirectory = strFullPath                            'Directory Path for file to be exported from save dialog
            strPdfDirectory = strPdfDirectory.Substring(0, strPdfDirectory.LastIndexOf("\") + 1)          'Extraction of Directory Path from full path
            strFullPath2 = strFullPath2.Substring(strFullPath1.LastIndexOf("\") + 1)                      'File name for file to be exported by the user from save dialog
            strFullPath2 = strFullPath2.Substring(0, strFullPath2.LastIndexOf("."))                       'Extraction of Name from filename removing the extension
            Dim pdf1 As New pdfDoubleGrid(strPdfDirectory, strFullPath2, tgv, tgv1, tgOrientation)
            pdf1.Header = strTitle
            pdf1.SubHeader = strSubtitle
            pdf1.prcSetUpDocument()
            If blnAskForView = True Then
                clsm = New libMessages.Personalpack.Messages.clsMessages()
                If MessageBox.Show(clsm.fnExcelOpen, pbstrConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
                    Process.Start(strFullPath1)
                End If
            End If
            sfd1 = Nothing
            clsm = Nothing
        Catch ex As System.IO.IOException
            MessageBox.Show(ex.Message, pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Exports a Crystal report straight to the full path as PDF. strTitle and strSubtitle are not
    ''' used here.
    ''' </summary>
    Public Sub ExportPdfReport(ByVal rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, ByVal strTitle As String, ByVal strSubtitle As String, Optional ByVal strExportPath As String = "", Optional ByVal blnAskForView As Boolean = True)
        Try

            Dim sfd1 As SaveFileDialog
            If strExportPath = "" Then
                sfd1 = GetPdfSaveFileDialog()
                If sfd1.ShowDialog <> System.Windows.Forms.DialogResult.OK Then
                    sfd1 = Nothing
                    clsm = Nothing
                    ' Exit Sub inside Try still runs the Finally block, so the report is closed
                    ' and disposed even when the user cancels.
                    Exit Sub
                End If
            End If
            Dim strFullPath As String
            If strExportPath = "" Then
                strFullPath = sfd1.FileName
            Else
                strFullPath = strExportPath

            End If
            Dim strFileName1 As String = strFullPath
            rpt.ExportToDisk(ExportFormatType.PortableDocFormat, strFullPath)
            clsm = New libMessages.Personalpack.Messages.clsMessages()
            If blnAskForView Then
                If MessageBox.Show(clsm.fnExcelOpen, pbstrConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
                    Process.Start(strFileName1)
                End If
            End If

            sfd1 = Nothing
            clsm = Nothing
        Catch ex As System.IO.IOException
            MessageBox.Show(ex.Message, pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Try
                ' The TypeOf test is False for Nothing, so a null report skips Close and Dispose;
                ' errors raised while closing are swallowed.
                If TypeOf (rpt) Is ReportDocument Then
                    rpt.Close()
                    rpt.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try
    End Sub

    ''' <summary>
    ''' Same export as the Crystal overload above, but with no view prompt; it returns the written
    ''' path. A cancelled dialog or a caught IOException returns Nothing. The report is disposed in
    ''' every case.
    ''' </summary>
    Public Function ExportPdfReportDigSign(ByVal rpt As CrystalDecisions.CrystalReports.Engine.ReportDocument, ByVal strTitle As String, ByVal strSubtitle As String, Optional ByVal strExportPath As String = "", Optional ByVal blnAskForView As Boolean = True) As String
        Try

            Dim strFullPath As String
            Dim sfd1 As SaveFileDialog
            If strExportPath = "" Then
                sfd1 = GetPdfSaveFileDialog()
                If sfd1.ShowDialog <> System.Windows.Forms.DialogResult.OK Then
                    sfd1 = Nothing
                    clsm = Nothing
                    Exit Function
                End If
            End If
            If strExportPath = "" Then
                strFullPath = sfd1.FileName
            Else
                strFullPath = strExportPath
            End If
            Dim strFileName1 As String = strFullPath
            rpt.ExportToDisk(ExportFormatType.PortableDocFormat, strFullPath)
            clsm = New libMessages.Personalpack.Messages.clsMessages()
            sfd1 = Nothing
            clsm = Nothing
            Return strFullPath
        Catch ex As System.IO.IOException
            MessageBox.Show(ex.Message, pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            Try
                If TypeOf (rpt) Is ReportDocument Then
                    rpt.Close()
                    rpt.Dispose()
                End If
            Catch ex As Exception

            End Try

        End Try
    End Function

    ''' <summary>
    ''' Resolves the output path for a PDF, asking with a dialog when strExportPath is empty; a
    ''' cancelled dialog returns "". In server mode the path comes back unchanged. Otherwise
    ''' PDFCreator is first set to autosave into that folder, and "" is returned if that setup
    ''' fails.
    ''' </summary>
    Public Function fnGetPathForPdf(ByVal strExportPath As String)

        Dim sfd1 As SaveFileDialog
        If strExportPath = "" Then
            sfd1 = GetPdfSaveFileDialog()
            If sfd1.ShowDialog <> System.Windows.Forms.DialogResult.OK Then Return ""
            strExportPath = sfd1.FileName
        End If
        Dim strFilePath As String = strExportPath.Substring(0, strExportPath.LastIndexOf("\") + 1)
        Dim strFileName As String = strExportPath.Substring(strExportPath.LastIndexOf("\") + 1, strExportPath.Length - strExportPath.LastIndexOf("\") - 1)
        If blnPdfOnServer = True Then
            Return strExportPath
        Else
            ' Split(".")(0) keeps the text before the first dot, so "Sales.v2.pdf" is passed as
            ' "Sales".
            If prcSetPdfCreaterProp(True, strFilePath, strFileName.Split(".")(0)) Then

                Return strExportPath
            Else

                Return ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Works after a PDF has been requested. frmCancel is shown modally for the path where the file
    ''' is expected: the server path in server mode, otherwise the local one. In server mode the
    ''' file is then copied back to strPath before the user is offered to open it.
    ''' </summary>
    Public Sub prcOpenFileToview(ByVal strPath As String, ByVal blnAskForView As Boolean)
        clsm = New libMessages.Personalpack.Messages.clsMessages()
        ' The server path is computed even when not in server mode, so an empty strPath throws
        ' here.
        Dim strServerPath As String = fngetServerFilePath(strPath)
        Dim strPathTopen As String
        If blnPdfOnServer Then
            strPathTopen = strServerPath
        Else
            strPathTopen = strPath
        End If
        ' With blnAskForView False nothing is waited for, copied or opened.
        If blnAskForView = True Then
            Dim objfrmCancel As New frmCancel(strPathTopen)
            objfrmCancel.ShowDialog()
            ' When FileCreated is False the method stops with an error message and never copies
            ' from the server.
            If objfrmCancel.FileCreated = False Then
                MessageBox.Show(clsm.fnExportFailed, pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            If blnPdfOnServer Then
                If CopyFileFromServer(strPath, strServerPath) = False Then Exit Sub
            End If
            If MessageBox.Show(clsm.fnExcelOpen, pbstrConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.Yes Then
                Process.Start(strPath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies with overwrite and then deletes the server file, so each server file is fetched once.
    ''' Only IOException is caught, and it returns False after a message.
    ''' </summary>
    Private Function CopyFileFromServer(ByVal localFilePath As String, ByVal strServerPath As String) As Boolean
        Try

            File.Copy(strServerPath, localFilePath, True)
            File.Delete(strServerPath)
            Return True
        Catch ex As IOException
            MessageBox.Show(ex.Message, pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    Private Function fngetServerFileName(ByVal localFileName As String) As String
        ' "Sales" becomes "Sales_" followed by the machine name.
        Return localFileName + "_" + Environment.MachineName
    End Function

    ''' <summary>
    ''' Maps a local file to the shared server folder, with the machine name added to keep clients
    ''' apart: "C:\out\Sales.pdf" becomes "&lt;server&gt;\Sales_&lt;machine&gt;.pdf". clspdf is
    ''' created lazily on first use and then reused.
    ''' </summary>
    Private Function fngetServerFilePath(ByVal LocalFilePath As String) As String
        If LocalFilePath.Length = 0 Then Throw New Exception("Invalid Local file path")
        If clspdf Is Nothing Then clspdf = New LibBLPP.clsPdfServer
        Dim strServerPath As String = clspdf.fnGetPdfServerPath()
        ' Guarantees exactly one separator before the file name when the configured path lacks a
        ' trailing backslash.
        If Not strServerPath.EndsWith("\") Then strServerPath = strServerPath + "\"
        Dim strFileName As String = LocalFilePath.Substring(LocalFilePath.LastIndexOf("\") + 1, LocalFilePath.Length - LocalFilePath.LastIndexOf("\") - 1)
        ' A file name without a dot makes LastIndexOf return -1, and this Substring then throws.
        strFileName = strFileName.Substring(0, strFileName.LastIndexOf("."))
        Return strServerPath + strFileName + "_" + Environment.MachineName + ".pdf"
    End Function

    Public Function GetZipSaveFileDialog() As SaveFileDialog
        Return New SaveFileDialog() With {.CheckPathExists = True, .AddExtension = True, .ValidateNames = True, .InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.Desktop), .DefaultExt = ".zip", .Filter = "WinZip File(*.Zip)|*.zip"}
    End Function

    ''' <summary>
    ''' Configures PDFCreator through its COM object so that printed jobs are autosaved as PDF into
    ''' strAutoSavePath. Any exception returns False without a message.
    ''' </summary>
    Public Function prcSetPdfCreaterProp(ByVal blnAutosave As Boolean, ByVal strAutoSavePath As String, ByVal strFileName As String) As Boolean
        Try
            Dim Creator As PDFCreator.clsPDFCreator = New PDFCreator.clsPDFCreatorClass
            With Creator
                ' If the printer is stopped, the object is started without processing; failure to
                ' start shows a message and returns False.
                If .cPrinterStop Then
                    If .cStart("/NoProcessingAtStartup", False) = False Then
                        MessageBox.Show("Can't initialize PDFCreator.", pbstrNotification, MessageBoxButtons.OK)
                        Return False
                    End If
                End If
                Creator.cStart(Nothing, True)
                If blnAutosave Then
                    .cOption("UseAutosave") = 1
                Else
                    .cOption("UseAutosave") = 0
                End If
                .cOption("UseAutosaveDirectory") = 1
                .cOption("AutosaveDirectory") = strAutoSavePath
                ' The autosave name is PDFCreator's <Title> token, filled in from the print job's
                ' title.
                .cOption("AutosaveFilename") = "<Title>"
                .cOption("AutosaveFormat") = 0    ' PDF
                .cSaveOptions()

                If .cPrinterStop Then .cPrinterStop = False
            End With
            Creator.cStart(Nothing, True) 'Refresh Registry of PDFCreator
            Creator = Nothing
            ' Dropping the reference and forcing a collection with finalizers lets the runtime
            ' release the COM object before the method returns.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
