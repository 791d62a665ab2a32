Imports System.IO
Imports System.Net
Imports System.Reflection
Imports MySqlConnector
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel
Imports Xunit

''' <summary>
''' J27 export to Excel, J28 export to PDF, J34 sheet pick, J36 NAV import and J37 file dialogs and
''' files, through modStandard's entry points as the start calls them (session from app.config).
''' A Timer answers the dialogs: a file dialog gets a file name and its Open/Save button.
''' </summary>
Public Class ExportJobsTests

#Region "Helpers"
    ''' <summary>
    ''' Runs act while a Timer answers each modal form once: a file dialog (Mono's: the last plain
    ''' ComboBox) gets strFile and its Open/Save button, frmSheetSelect gets sheet intSheet and OK,
    ''' any other (a message box) is answered with dlgAnswer. Returns the message boxes' texts.
    ''' </summary>
    Private Shared Function fnRunModal(ByVal act As Action, Optional ByVal strFile As String = "", Optional ByVal dlgAnswer As DialogResult = DialogResult.OK, Optional ByVal intSheet As Integer = 0) As List(Of String)
        ' Every non-public string field of each message box is collected, which may include titles
        ' or Nothing. Callers therefore search the list with a Nothing-guarded Contains instead of
        ' matching one field.
        Dim lstShown As New List(Of String)
        ' Forms already answered are remembered, so a dialog still open on the next 200 ms tick is
        ' not clicked or closed a second time.
        Dim lstSeen As New List(Of Form)
        ' A WinForms Timer ticks through the message loop, and a modal dialog opened inside act
        ' keeps that loop pumping. The handler therefore runs while act is blocked in ShowDialog.
        Using tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     ' OpenForms is copied with ToList first because answering a
                                     ' dialog can close it and change the collection during the
                                     ' loop.
                                     For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If Not frm.Modal OrElse Not frm.Visible OrElse lstSeen.Contains(frm) Then Continue For
                                         lstSeen.Add(frm)
                                         ' The exact-type test leaves out controls derived from
                                         ' ComboBox, so only a plain ComboBox is taken as the
                                         ' file-name box.
                                         Dim cmbFile As ComboBox = frm.Controls.OfType(Of ComboBox)().LastOrDefault(Function(cmb) cmb.GetType() Is GetType(ComboBox))
                                         ' The sheet picker is tested before the file-name box, so
                                         ' it is answered with intSheet even if it holds a plain
                                         ' ComboBox.
                                         If TypeOf frm Is modStandard.frmSheetSelect Then
                                             CType(frm, modStandard.frmSheetSelect).SheetIndex = intSheet
                                             frm.DialogResult = DialogResult.OK
                                         ElseIf cmbFile IsNot Nothing Then
                                             cmbFile.Text = strFile
                                             ' PerformClick lets the dialog read the typed name
                                             ' itself, as if the user pressed Open or Save.
                                             frm.Controls.OfType(Of Button)().First(Function(btn) btn.Text = "Open" OrElse btn.Text = "Save").PerformClick()
                                         Else
                                             For Each fld As FieldInfo In frm.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                                                 If fld.FieldType Is GetType(String) Then lstShown.Add(CStr(fld.GetValue(frm)))
                                             Next
                                             ' Setting DialogResult on a modal form closes it, and
                                             ' ShowDialog returns that value. For example, No
                                             ' makes an "open it?" prompt leave the file unopened.
                                             frm.DialogResult = dlgAnswer
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            ' act runs synchronously on this thread. The timer is disposed only after act returns,
            ' so it covers every dialog act opens.
            act()
        End Using
        Return lstShown
    End Function

    ''' <summary>A bound grid of type T: Name and Amount, three rows.</summary>
    Private Shared Function fnGrid(Of T As {DataGridView, New})() As T
        ' Amount is 1000 * i + 0.5, so rows 1 to 3 get 1000.5, 2000.5 and 3000.5. Party 2 is
        ' therefore the row expected to read 2000.5 in the Excel checks.
        Dim dt As New DataTable
        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("Amount", GetType(Double))
        dt.Columns.Add("NodeLevel", GetType(Integer))
        For i As Integer = 1 To 3
            dt.Rows.Add("Party " & i, 1000 * i + 0.5, 1)
        Next
        ' AllowUserToAddRows False keeps the blank new-row out of exports. A new BindingContext
        ' lets the DataSource bind rows even though the grid sits on no form.
        Dim dgv As New T With {.AllowUserToAddRows = False, .BindingContext = New BindingContext}
        dgv.DataSource = dt
        Return dgv
    End Function

    ''' <summary>A new folder under the temp folder, with a "/" path.</summary>
    Private Shared Function fnFolder() As String
        ' The trailing "/" lets callers append a file name with a plain &. The GUID keeps each
        ' test's files apart.
        Dim strDir As String = Path.Combine(Path.GetTempPath(), "J" & Guid.NewGuid.ToString("N")) & "/"
        Directory.CreateDirectory(strDir)
        Return strDir
    End Function

    ''' <summary>The text drawn on every page of a PDF file (page content streams).</summary>
    Private Shared Function fnPdfText(ByVal strFile As String) As String
        ' Page content streams hold drawn text as literal strings in parentheses, which is why the
        ' assertions search for "(Party 3)" and not the bare text. ASCII decoding is enough for
        ' that.
        Dim rdr As New iTextSharp.text.pdf.PdfReader(strFile)
        Dim strText As String = ""
        For intPage As Integer = 1 To rdr.NumberOfPages
            strText &= Text.Encoding.ASCII.GetString(rdr.GetPageContent(intPage))
        Next
        rdr.Close()
        Return strText
    End Function

    ''' <summary>
    ''' The workbook is read fully while the stream is open, so the returned sheet stays usable
    ''' after the Using closes the file. Only the first sheet is returned.
    ''' </summary>
    Private Shared Function fnSheet(ByVal strFile As String) As ISheet
        Using fs As New FileStream(strFile, FileMode.Open, FileAccess.Read)
            Return New XSSFWorkbook(fs).GetSheetAt(0)
        End Using
    End Function
#End Region

#Region "J28 Export to PDF"
    <Fact>
    Public Sub J28_ExportPdfReport_WritesGridAndTreeGridToTheChosenFile()
        Dim modtd As New modStandard.modStandard
        Dim strDir As String = fnFolder()
        ' Passing the target path skips the save dialog. The report title is then drawn as its own
        ' string alongside the grid rows.
        modtd.ExportPdfReport("Accounts", "Demo Traders", fnGrid(Of DataGridView)(), strDir & "grid.pdf", False)
        Assert.Contains("(Party 3)", fnPdfText(strDir & "grid.pdf"))
        Assert.Contains("(Accounts)", fnPdfText(strDir & "grid.pdf"))
        ' A TreeGridView goes through the same export and must yield its row text too.
        modtd.ExportPdfReport("Tree", "", fnGrid(Of AdvancedDataGridView.TreeGridView)(), strDir & "tree.pdf", False)
        Assert.Contains("(Party 2)", fnPdfText(strDir & "tree.pdf"))

        ' Through the save dialog, then "open it?" answered No.
        fnRunModal(Sub() modtd.ExportPdfReport("Accounts", "Demo Traders", fnGrid(Of DataGridView)()), strDir & "dialog.pdf", DialogResult.No)
        ' With no path given, the save dialog supplies dialog.pdf and the follow-up prompt is
        ' answered No, so the file is only written, not opened.
        Assert.Contains("(Party 1)", fnPdfText(strDir & "dialog.pdf"))
    End Sub

    <Fact>
    Public Sub J28_TwoGridPdfs_PutBothGridsInTheFile()
        Dim modtd As New modStandard.modStandard
        Dim strDir As String = fnFolder()
        Dim dgv2 As DataGridView = fnGrid(Of DataGridView)()
        ' The extra row exists only in dgv2, so finding it proves the second grid, not just the
        ' first, reached the file.
        CType(dgv2.DataSource, DataTable).Rows.Add("Second grid", 7, 1)
        modtd.ExportPdfReport("Two", "Grids", fnGrid(Of DataGridView)(), dgv2, Orientation.Vertical, strDir & "two.pdf", False)
        Assert.Contains("(Party 3)", fnPdfText(strDir & "two.pdf"))
        Assert.Contains("(Second grid)", fnPdfText(strDir & "two.pdf"))
        ' A file that can't be written is reported, not taken as written.
        Dim lstShown As List(Of String) = fnRunModal(Sub() modtd.ExportPdfReport("Two", "Grids", fnGrid(Of DataGridView)(), dgv2, Orientation.Vertical, strDir & "missing/two.pdf", False))
        Assert.Contains(lstShown, Function(str) str IsNot Nothing AndAlso str.Contains("missing"))

        Dim tgv2 As AdvancedDataGridView.TreeGridView = fnGrid(Of AdvancedDataGridView.TreeGridView)()
        CType(tgv2.DataSource, DataTable).Rows.Add("Liabilities side", 7, 1)
        ' pdfTBalanceGrid takes a folder and base name and writes tb.pdf itself when
        ' prcSetUpDocument runs. Call New creates it only for that call.
        Call New modStandard.pdfTBalanceGrid(strDir, "tb", fnGrid(Of AdvancedDataGridView.TreeGridView)(), tgv2, Orientation.Horizontal).prcSetUpDocument()
        Assert.Contains("(Liabilities side)", fnPdfText(strDir & "tb.pdf"))
    End Sub

    <Fact>
    Public Sub J28_PrintPreviewPDF_SendsTheGridToThePdfPrinter()
        Dim modtd As New modStandard.modStandard
        Dim fiOut As New FileInfo("../../../run/print/out.ps")
        ' The last write time before the call lets the loop tell a new print job from an output
        ' file left by an earlier run.
        Dim dtBefore As Date = If(fiOut.Exists, fiOut.LastWriteTime, Date.MinValue)
        modtd.prcPrintPreviewPDF("Accounts", fnGrid(Of DataGridView)())
        Dim dtEnd As Date = Now.AddSeconds(30)
        ' Printing finishes asynchronously, so the file is polled every half second for up to 30
        ' seconds. The assertion after the loop fails if time ran out.
        Do
            Threading.Thread.Sleep(500)
            fiOut.Refresh()
        Loop Until (fiOut.Exists AndAlso fiOut.LastWriteTime > dtBefore) OrElse Now > dtEnd
        Assert.True(fiOut.LastWriteTime > dtBefore)
    End Sub

    <Fact>
    Public Sub J28_CrystalExportAndPdfCreatorPath_RunOnTheirStandIns()
        Dim modtd As New modStandard.modStandard
        Dim strFile As String = fnFolder() & "crystal.pdf"
        ' Exporting an empty ReportDocument is expected to give a one-page PDF at the given path.
        modtd.ExportPdfReport(New CrystalDecisions.CrystalReports.Engine.ReportDocument, "Accounts", "Demo", strFile, False)
        Assert.Equal(1, New iTextSharp.text.pdf.PdfReader(strFile).NumberOfPages)
        ' For a path that is already given, fnGetPathForPdf returns it unchanged.
        Assert.Equal(strFile, modtd.fnGetPathForPdf(strFile))
    End Sub
#End Region

#Region "J27 Export to Excel"
    <Fact>
    Public Sub J27_TrfData_WritesTheGridThroughTheSaveDialog()
        Dim modtd As New modStandard.modStandard
        Dim strDir As String = fnFolder()
        ' prcTrfData asks for the file through the save dialog and reports success in a message
        ' box, which the answered texts capture.
        Dim lstShown As List(Of String) = fnRunModal(Sub() modtd.prcTrfData(fnGrid(Of DataGridView)(), "Accounts"), strDir & "trf.xlsx")
        Assert.Contains(lstShown, Function(s) s IsNot Nothing AndAlso s.Contains("File saved successfully"))
        ' Both Excel exporters must produce the same layout. The upper-cased title is on row 1,
        ' column headers on row 4 and data from row 5 (all 0-based), so Party 2 lands on row 6
        ' with 2000.5.
        For Each strFile As String In {strDir & "trf.xlsx", strDir & "rep.xlsx"}
            ' Only rep.xlsx needs a run here; trf.xlsx was written above. No declines opening the
            ' file afterwards.
            If strFile.EndsWith("rep.xlsx") Then fnRunModal(Sub() modtd.prcTrfDataForCrystalRep(fnGrid(Of DataGridView)(), "Accounts"), strFile, DialogResult.No)
            Dim sh As ISheet = fnSheet(strFile)
            Assert.Equal("ACCOUNTS", sh.GetRow(1).GetCell(0).StringCellValue)
            Assert.Equal("Amount", sh.GetRow(4).GetCell(1).StringCellValue)
            Assert.Equal("Party 2", sh.GetRow(6).GetCell(0).StringCellValue)
            Assert.Equal(2000.5, sh.GetRow(6).GetCell(1).NumericCellValue)
        Next
    End Sub

    <Fact>
    Public Sub J27_ExcelAutomation_CsvToExcelGraphAndPrintPreview_RunOnTheStandIn()
        Dim modtd As New modStandard.modStandard
        Dim strDir As String = fnFolder()
        File.WriteAllText(strDir & "in.csv", "Name,Amount" & vbCrLf & "Party 1,1000.5" & vbCrLf)
        ' The CSV header becomes row 0, and the numeric text 1000.5 becomes a numeric cell on row
        ' 1.
        modtd.ConvertCsvToExcel(strDir & "in.csv", strDir & "out.xlsx")
        Dim sh As ISheet = fnSheet(strDir & "out.xlsx")
        Assert.Equal("Party 1", sh.GetRow(1).GetCell(0).StringCellValue)
        Assert.Equal(1000.5, sh.GetRow(1).GetCell(1).NumericCellValue)

        ' Opening with print preview ("open it?" Yes) goes through the stand-in: no error shown.
        Assert.DoesNotContain(fnRunModal(Sub() modtd.prcOpenExcelFileWithPrintPrev(strDir & "out.xlsx"), , DialogResult.Yes), Function(s) s IsNot Nothing AndAlso s.Contains("error"))

        ' The start time is taken a second early to allow for coarse file timestamps.
        Dim dtStart As Date = Now.AddSeconds(-1)
        Dim dgv As DataGridView = fnGrid(Of DataGridView)()
        ' The grid is put on a shown form so row selection takes effect. Only the selected first
        ' row is expected in the chart data.
        Using frm As New Form
            frm.Controls.Add(dgv)
            frm.Show()
            dgv.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            dgv.Rows(0).Selected = True
            ' An empty list means no message box appeared at all during chart generation.
            Assert.Empty(fnRunModal(Sub() modtd.prcGenGraph("Accounts", "Amounts", "Name", "Amount", "A2", "B3", dgv, Nothing)))
        End Using
        ' The chart's sheet is saved in the temp folder: title, headers, the selected row.
        Dim fiGraph As FileInfo = New DirectoryInfo(System.Configuration.ConfigurationManager.AppSettings("TempPath")).GetFiles("GR*_chart.xls").OrderBy(Function(fi) fi.LastWriteTime).Last()
        Assert.True(fiGraph.LastWriteTime >= dtStart)
        Using fs As FileStream = fiGraph.OpenRead()
            Dim shGraph As ISheet = New NPOI.HSSF.UserModel.HSSFWorkbook(fs).GetSheetAt(0)
            Assert.Equal("Accounts", shGraph.GetRow(0).GetCell(0).StringCellValue)
            Assert.Equal("Amount", shGraph.GetRow(1).GetCell(1).StringCellValue)
            Assert.Equal("Party 1", shGraph.GetRow(2).GetCell(0).StringCellValue)
        End Using
        ' Deleting the chart file stops a later run from picking up this one as the newest.
        fiGraph.Delete()
    End Sub
#End Region

#Region "J34 Sheet pick"
    <Fact>
    Public Sub J34_SheetSelect_GivesTheWorkbookSheetNumberOrTheTableIndex()
        Dim modtd As New modStandard.modStandard
        Dim strFile As String = fnFolder() & "book.xlsx"
        Dim wb As New XSSFWorkbook
        wb.CreateSheet("Debtors") : wb.CreateSheet("Creditors")
        Using fs As New FileStream(strFile, FileMode.Create)
            wb.Write(fs)
        End Using
        ' The sheet picker is tried through both overloads: this one with an Excel workbook, the
        ' later one with a schema table.
        Dim xlWb As Excel.Workbook = New Excel.Application().Workbooks.Open(strFile)
        Dim intSheet As Integer
        ' The picker is answered with SheetIndex 2, which fngetSheet returns as is. Worksheets
        ' indexing starts at 1, so 2 is the second sheet created.
        fnRunModal(Sub() intSheet = modtd.fngetSheet(xlWb), intSheet:=2)
        Assert.Equal(2, intSheet)
        Assert.Equal("Creditors", xlWb.Worksheets(intSheet).Name)

        Dim dtTables As New DataTable
        ' TABLE_NAME with a trailing $ follows how OLE DB schema tables list worksheets. Here the
        ' picked index 1 is returned unchanged.
        dtTables.Columns.Add("TABLE_NAME")
        dtTables.Rows.Add("Debtors$") : dtTables.Rows.Add("Creditors$")
        fnRunModal(Sub() intSheet = modtd.fngetSheet(dtTables), intSheet:=1)
        Assert.Equal(1, intSheet)
    End Sub
#End Region

#Region "J36 NAV import"
    ''' <summary>
    ''' The NAV list as the NAVUrl setting's site serves it: code;name;ISINs;NAV;repurchase;sale;date,
    ''' with a header line, blank lines and fund-house lines between.
    ''' </summary>
    Private Const strNAV As String = "Scheme Code;Scheme Name;ISIN Div Payout/ISIN Growth;ISIN Div Reinvestment;Net Asset Value;Repurchase Price;Sale Price;Date" & vbCrLf & vbCrLf &
        "Open Ended Schemes ( Debt Scheme )" & vbCrLf & vbCrLf & "Demo Mutual Fund" & vbCrLf &
        "J36001;Demo Liquid Fund - Growth;INF000A01AA1;-;345.6789;345.6789;345.6789;17-Dec-2026" & vbCrLf &
        "J36002;Demo Bond Fund;INF000A01AA2;-;12.5;12.5;12.5;16-Dec-2026" & vbCrLf

    ''' <summary>
    ''' Fill opens and closes the connection by itself, so the rows are read before Open. The DELETE
    ''' then removes them, so each call both reports and clears the J36 rows. The tests call it
    ''' first to start from an empty state.
    ''' </summary>
    Private Shared Function fnNAVRows() As DataTable
        Dim dt As New DataTable
        Using objCon As New MySqlConnection("Server=127.0.0.1;Database=PPCompany01;User ID=pp;Password=pp")
            Call New MySqlDataAdapter("SELECT Nav_ScriptCode, Nav_Date, Nav_Rate FROM NAV WHERE Nav_ScriptCode LIKE 'J36%' ORDER BY Nav_ScriptCode", objCon).Fill(dt)
            objCon.Open()
            Call New MySqlCommand("DELETE FROM NAV WHERE Nav_ScriptCode LIKE 'J36%'", objCon).ExecuteNonQuery()
        End Using
        Return dt
    End Function

    <Fact>
    Public Sub J36_NAVImport_DownloadsFromTheSetting_ParsesAndSavesTheRows()
        fnNAVRows()
        Dim modtd As New modStandard.modStandard
        Using lsn As New HttpListener
            ' Only the scheme, host and port of the NAVUrl setting plus "/" are registered, so any
            ' path the download asks for reaches this listener.
            lsn.Prefixes.Add(New Uri(System.Configuration.ConfigurationManager.AppSettings("NAVUrl")).GetLeftPart(UriPartial.Authority) & "/")
            lsn.Start()
            ' The server answers exactly one request with the sample list. GetContext blocks until
            ' fnDownLoadFile connects.
            Dim tskServe As Task = Task.Run(Sub()
                                                Dim ctx As HttpListenerContext = lsn.GetContext()
                                                Dim arrBody() As Byte = Text.Encoding.ASCII.GetBytes(strNAV)
                                                ctx.Response.OutputStream.Write(arrBody, 0, arrBody.Length)
                                                ctx.Response.Close()
                                            End Sub)
            Dim blnResult As Boolean
            Dim lstShown As List(Of String) = fnRunModal(Sub() blnResult = modtd.fnDownLoadFile())
            Assert.True(blnResult)
            ' Success is shown as the fnSaveNAV message text from the messages library.
            Assert.Contains(lstShown, Function(s) s IsNot Nothing AndAlso s = New libMessages.Personalpack.Messages.clsMessages().fnSaveNAV())
        End Using
        Dim dt As DataTable = fnNAVRows()
        Assert.Equal(2, dt.Rows.Count)
        ' Rows are ordered by code, so row 0 is J36001. Its dd-MMM-yyyy date from the feed is
        ' stored as a yyyyMMdd integer.
        Assert.Equal(20261217, CInt(dt.Rows(0)("Nav_Date")))
        Assert.Equal(345.6789D, CDec(dt.Rows(0)("Nav_Rate")))
        Assert.Equal(12.5D, CDec(dt.Rows(1)("Nav_Rate")))
    End Sub

    <Fact>
    Public Sub J36_NAVImport_WithNoListAtTheSetting_SaysSoAndSavesNothing()
        fnNAVRows()
        Dim modtd As New modStandard.modStandard
        ' An export to PDF earlier in the session leaves the messages object unset.
        modtd.ExportPdfReport(New CrystalDecisions.CrystalReports.Engine.ReportDocument, "Accounts", "Demo", fnFolder() & "nav.pdf", False)
        ' Starting at True makes the assertion prove the call returned False instead of leaving a
        ' default value.
        Dim blnResult As Boolean = True
        Dim lstShown As List(Of String) = fnRunModal(Sub() blnResult = modtd.fnDownLoadFile())
        Dim clsm As New libMessages.Personalpack.Messages.clsMessages
        Assert.False(blnResult)
        Assert.Contains(clsm.fnFileDownLoadFail(), lstShown)
        Assert.Contains(clsm.fnUnabletodwnld(), lstShown)
        ' The clean-up read confirms no J36 row was saved by the failed import.
        Assert.Equal(0, fnNAVRows().Rows.Count)
    End Sub
#End Region

#Region "J37 File dialogs and files"
    <Fact>
    Public Sub J37_FileDialogs_GiveTheChosenFile()
        Dim modtd As New modStandard.modStandard
        Dim strDir As String = fnFolder()
        ' Each file exists before its dialog opens, because an open-file dialog checks that the
        ' chosen file exists by default.
        For Each strFile As String In {strDir & "data.Bak", strDir & "book.xls", strDir & "list.XML"}
            File.WriteAllText(strFile, "x")
        Next
        Dim strChosen As String = ""
        fnRunModal(Sub() strChosen = modtd.fnGetOpenFileDigForbackup(), strDir & "data.Bak")
        Assert.Equal(strDir & "data.Bak", strChosen)
        fnRunModal(Sub() strChosen = modtd.fnGetOpenFileDigForExcelFile(), strDir & "book.xls")
        Assert.Equal(strDir & "book.xls", strChosen)
        fnRunModal(Sub() strChosen = modtd.fnGetOpenFileDigForXMLFile(), strDir & "list.XML")
        Assert.Equal(strDir & "list.XML", strChosen)
        ' These two save dialogs are only built by the module. The test shows them itself, names
        ' the file after DefaultExt, and expects FileName to equal the typed path.
        For Each dlg As SaveFileDialog In {modtd.GetPdfSaveFileDialog(), modtd.GetZipSaveFileDialog()}
            Dim strFile As String = strDir & "out." & dlg.DefaultExt
            fnRunModal(Sub() dlg.ShowDialog(), strFile)
            Assert.Equal(strFile, dlg.FileName)
        Next
    End Sub

    <Fact>
    Public Sub J37_CopyAndRename_PutTheFileInTheAttachmentFolderUnderAFreeName()
        Dim modtd As New modStandard.modStandard
        ' A GUID in the source name keeps these copies from clashing with files already in the
        ' attachment folder.
        Dim strSource As String = fnFolder() & "att" & Guid.NewGuid.ToString("N") & ".txt"
        File.WriteAllText(strSource, "attachment")
        Dim strAttach As String = System.Configuration.ConfigurationManager.AppSettings("emailAttchmentPath")
        Dim strName As String = Path.GetFileNameWithoutExtension(strSource)

        ' The first copy keeps the source name. Copying the same source again finds that name
        ' taken and adds _1.
        Dim strCopy As String = modtd.prcCopyFileToServer(strSource)
        Assert.Equal(strAttach & strName & ".txt", strCopy)
        Assert.Equal(strAttach & strName & "_1.txt", modtd.prcCopyFileToServer(strSource))
        Assert.Equal("attachment", File.ReadAllText(strCopy))

        ' Renaming to name_1, which the second copy already holds, gives name_1_1. The file is
        ' moved, so the old copy is gone.
        Dim strRenamed As String = modtd.prcRenameFile(strCopy, strName & "_1")
        Assert.Equal(strAttach & strName & "_1_1.txt", strRenamed)
        Assert.True(File.Exists(strRenamed))
        Assert.False(File.Exists(strCopy))
        ' Both copies left in the shared attachment folder are removed so later runs start from
        ' the same names.
        File.Delete(strRenamed) : File.Delete(strAttach & strName & "_1.txt")
    End Sub
#End Region

End Class
