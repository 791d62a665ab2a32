Imports LibBLPP

''' <summary>
''' The main window: its menu opens every screen and runs every job on the grid, which holds the
''' company's accounts read through the business layer.
''' </summary>
Public Class frmStart
    ''' <summary>
    ''' Holds the database name, company id, user, period dates and help path. Every menu action
    ''' reads these values at click time, not at build time.
    ''' </summary>
    Dim modtd As modStandard.modStandard
    ''' <summary>
    ''' Created once in prcFillMenu and bound to the grid and two labels. Every Template item uses
    ''' this same instance.
    ''' </summary>
    Dim clsTemplate As TemplateBuilder.clsTemplateBuilder

    ''' <summary>
    ''' InitializeComponent must run first, because prcFillMenu adds to mnuMain and prcShowData
    ''' binds dgvMain. The grid then opens showing the company's accounts.
    ''' </summary>
    Public Sub New(ByVal clsMod As modStandard.modStandard)
        InitializeComponent()
        modtd = clsMod
        prcFillMenu()
        prcShowData(New clsBlTDSEntry(modtd.pbstrDataBase) With {.CompanyId = modtd.pbIntCompanyId}.fnGetAllAccounts())
    End Sub

#Region "Menu"
    ''' <summary>
    ''' Adds one item whose click runs act; an error goes to the standard error handler.
    ''' </summary>
    Private Function fnAdd(ByVal mnu As ToolStripMenuItem, ByVal strText As String, ByVal act As Action) As ToolStripMenuItem
        ' Add(String) creates a ToolStripMenuItem, so the narrowing assignment succeeds at run
        ' time.
        Dim tsm As ToolStripMenuItem = mnu.DropDownItems.Add(strText)
        ' Any exception from act is caught here and passed to prcHandleErrors, so a failing item
        ' does not stop the menu. Each closure keeps the act it was created with.
        AddHandler tsm.Click, Sub()
                                  Try
                                      act()
                                  Catch ex As Exception
                                      modtd.prcHandleErrors(ex)
                                  End Try
                              End Sub
        Return tsm
    End Function

    Private Sub prcFillMenu()
        Dim mnuGrid As ToolStripMenuItem = mnuMain.Items.Add("&Grid")
        Dim mnuScreens As ToolStripMenuItem = mnuMain.Items.Add("&Screens")
        Dim mnuMail As ToolStripMenuItem = mnuMain.Items.Add("&Mail")
        Dim mnuReports As ToolStripMenuItem = mnuMain.Items.Add("&Reports")

        fnAdd(mnuGrid, "Find", AddressOf prcFind)
        ' This check item is added directly, without fnAdd, so clicking it only toggles its state.
        ' The previews below read Checked when they run, so the setting applies to later clicks.
        Dim mnuPrinter As ToolStripMenuItem = mnuGrid.DropDownItems.Add("Send to printer")
        mnuPrinter.CheckOnClick = True
        fnAdd(mnuGrid, "Print preview", Sub() modtd.prcPrintPreview("Accounts", dgvMain, , mnuPrinter.Checked))
        fnAdd(mnuGrid, "Panel print preview", Sub() modtd.prcPrintPanelPreview("Accounts", dgvMain))
        ' fnEntriesGrid rebinds dgvMain to balance-sheet entries before the preview. After this
        ' item, the grid shows entries rather than accounts.
        fnAdd(mnuGrid, "Journal voucher print preview", Sub() modtd.prcJVPrintPreview("Journal", fnEntriesGrid(), , mnuPrinter.Checked))
        fnAdd(mnuGrid, "Ledger print preview", Sub() modtd.prcLedgerPrintPreview("Ledger", fnEntriesGrid(), , , mnuPrinter.Checked))
        ' fnTree builds a new tree grid from a copy of the grid's current table. Previewing it
        ' leaves dgvMain untouched.
        fnAdd(mnuGrid, "Tree grid print preview", Sub() modtd.prcPrintPreview("Accounts", fnTree(Of AdvancedDataGridView.TreeGridView)(), , mnuPrinter.Checked))
        ' fnTree is called twice, so the two arguments are separate grids, each bound to its own
        ' copy.
        fnAdd(mnuGrid, "Trial balance print preview", Sub() modtd.prcTBALTGVPrintPreview("Trial balance", fnTree(Of AdvancedDataGridView.TreeGridView)(), fnTree(Of AdvancedDataGridView.TreeGridView)(), "AAAPL1234C", , mnuPrinter.Checked))
        fnAdd(mnuGrid, "Trial balance print preview (tree)", Sub() modtd.prcTBALTGVPrintPreview("Trial balance", fnTree(Of AdvancedTreeGridView.TreeGridView)(), fnTree(Of AdvancedTreeGridView.TreeGridView)(), "AAAPL1234C", , mnuPrinter.Checked))
        fnAdd(mnuGrid, "Loan print preview", Sub() modtd.prcLoanPrintPreview("Accounts", "Footer", "Footer 1", dgvMain, , mnuPrinter.Checked))
        fnAdd(mnuGrid, "Two grids print preview", Sub() modtd.prcPrintPreviewMultipleDgv("Accounts", "Accounts", dgvMain, dgvMain, , mnuPrinter.Checked))
        fnAdd(mnuGrid, "Export to Excel", Sub() modtd.prcTrfData(dgvMain, "Accounts"))
        fnAdd(mnuGrid, "Export to Excel (report)", Sub() modtd.prcTrfDataForCrystalRep(dgvMain, "Accounts"))
        fnAdd(mnuGrid, "Export to Excel and mail", Sub() modtd.prcTrfData(dgvMain, "Accounts", True))
        fnAdd(mnuGrid, "Export to Excel (report) and mail", Sub() modtd.prcTrfDataForCrystalRep(dgvMain, "Accounts", True))
        fnAdd(mnuGrid, "Export workbook", AddressOf prcExportWorkbook)
        fnAdd(mnuGrid, "Export to PDF", Sub() modtd.ExportPdfReport("Accounts", modtd.pbstrCompanyName, dgvMain))
        fnAdd(mnuGrid, "Export to PDF (two grids)", Sub() modtd.ExportPdfReport("Accounts", modtd.pbstrCompanyName, dgvMain, dgvMain))
        ' The range ends two rows past the number of selected rows. For example, 3 selected rows
        ' give the range A2 to B5.
        fnAdd(mnuGrid, "Graph of selected rows", Sub() modtd.prcGenGraph("Accounts", "Accounts", "Account", "Amount", "A2", "B" & (dgvMain.SelectedRows.Count + 2), dgvMain, Nothing))
        fnAdd(mnuGrid, "Open workbook with print preview", Sub() modtd.prcOpenExcelFileWithPrintPrev(modtd.fnGetOpenFileDigForExcelFile()))
        fnAdd(mnuGrid, "CSV to Excel", Sub()
                                           Using dlg As New OpenFileDialog With {.Filter = "CSV (*.csv)|*.csv"}
                                               ' The workbook is written beside the CSV, with the
                                               ' extension changed. For example, report.csv becomes
                                               ' report.xlsx in the same folder.
                                               If dlg.ShowDialog(Me) = DialogResult.OK Then MsgBox(modtd.ConvertCsvToExcel(dlg.FileName, IO.Path.ChangeExtension(dlg.FileName, ".xlsx")))
                                           End Using
                                       End Sub)
        clsTemplate = New TemplateBuilder.clsTemplateBuilder(modtd.pbstrDataBase)
        With clsTemplate
            ' RepTitle copies lblTitle's text as it is now, while LabelTitle and LabelTemp keep
            ' references to the labels themselves.
            .RepName = "Accounts" : .RepTitle = lblTitle.Text : .dgv = dgvMain
            .LabelTitle = lblTitle : .LabelTemp = lblTemplate
        End With
        Dim mnuTemplates As ToolStripMenuItem = mnuGrid.DropDownItems.Add("Templates")
        ' This builds the Templates submenu. Save as, edit and delete call it again after they
        ' run, so the submenu reflects the change. Save layout does not rebuild it.
        clsTemplate.prcaddpagesToMenu("Accounts", mnuTemplates)
        fnAdd(mnuGrid, "Template save as", Sub()
                                                ' Edit is set before each of prcSaveAs and prcEdit,
                                                ' so each call sees the mode its item stands for.
                                                clsTemplate.Edit = False
                                                clsTemplate.prcSaveAs("Accounts", "Standard", dgvMain)
                                                clsTemplate.prcaddpagesToMenu("Accounts", mnuTemplates)
                                            End Sub)
        fnAdd(mnuGrid, "Template edit", Sub()
                                             clsTemplate.Edit = True
                                             clsTemplate.prcEdit("Accounts", lblTemplate.Text, dgvMain)
                                             clsTemplate.prcaddpagesToMenu("Accounts", mnuTemplates)
                                         End Sub)
        fnAdd(mnuGrid, "Template save layout", Sub() clsTemplate.prcsave())
        fnAdd(mnuGrid, "Template delete", Sub()
                                               clsTemplate.fnDelete()
                                               clsTemplate.prcaddpagesToMenu("Accounts", mnuTemplates)
                                           End Sub)

        ' Each click opens a new window owned by this form.
        fnAdd(mnuScreens, "Controls", Sub() Call New frmExample(modtd).Show(Me))
        fnAdd(mnuScreens, "Reset logged-in users", Sub() Call New RESET.frmReset().Show(Me))
        fnAdd(mnuScreens, "Licence key maker", Sub() Call New PPLicenceGenrator.KeyGenrator().Show(Me))
        fnAdd(mnuScreens, "Help window", AddressOf prcHelpWindow)
        fnAdd(mnuScreens, "Help topic", Sub() modtd.showHelp("mnuAccounts", modtd.pbstrDataBase))
        fnAdd(mnuScreens, "Amount in words", Sub()
                                                 ' Val reads the leading number, and "0.00" fixes two
                                                 ' decimals before the split at the point. For
                                                 ' example, "1234567.5" becomes "1234567.50", which
                                                 ' splits into "1234567" and "50". Text that is not a
                                                 ' number gives 0, which splits into "0" and "00".
                                                 Dim arrAmt() As String = Format(Val(InputBox("Amount", , "1234567.50")), "0.00").Split(".")
                                                 MsgBox(modtd.GetFigures(arrAmt(0)) & "rupees and" & modtd.GetDecimalFigures(arrAmt(1)) & "paise")
                                             End Sub)
        fnAdd(mnuScreens, "Cheque layout", AddressOf prcChequeLayout)
        fnAdd(mnuScreens, "Cheque print", AddressOf prcChequePrint)
        fnAdd(mnuScreens, "Label layout", Sub() Call New modStandard.frmLabelPrint(False, modtd).Show(Me))
        fnAdd(mnuScreens, "Label print", Sub()
                                             ' Label details are read for the "Accounts" name.
                                             ' Their first two tables go to the preview, together
                                             ' with the grid's current table.
                                             Dim ds As DataSet = New ClsBLDaybook With {.DBName = modtd.pbstrDataBase, .CompanyID = modtd.pbIntCompanyId, .Ac_Name = "Accounts"}.fnGetDataSourceForLabelDtl()
                                             modtd.prcLabelPrintPreview("Labels", CType(dgvMain.DataSource, DataTable), ds.Tables(0), ds.Tables(1), 2, False, blnPrinttoprinter:=mnuPrinter.Checked, modtd:=modtd)
                                         End Sub)
        fnAdd(mnuScreens, "Report set", AddressOf prcReportSet)
        fnAdd(mnuScreens, "Record set name", Sub() MsgBox(modtd.fnGetRecorSetName("mnuAddressBook")))
        fnAdd(mnuScreens, "Sheet select", Sub()
                                              ' Builds a one-column TABLE_NAME table with one row
                                              ' per grid column header, and hands it to
                                              ' fngetSheet.
                                              Dim dtTables As New DataTable
                                              dtTables.Columns.Add("TABLE_NAME")
                                              For Each dgvCol As DataGridViewColumn In dgvMain.Columns
                                                  dtTables.Rows.Add(dgvCol.HeaderText)
                                              Next
                                              MsgBox(modtd.fngetSheet(dtTables))
                                          End Sub)
        fnAdd(mnuScreens, "Sheet select (workbook)", Sub() MsgBox(modtd.fngetSheet(New Excel.Application().Workbooks.Open(modtd.fnGetOpenFileDigForExcelFile()))))
        fnAdd(mnuScreens, "Cheque report", AddressOf prcChequeReport)
        fnAdd(mnuScreens, "Voucher report", AddressOf prcVoucherReport)
        fnAdd(mnuScreens, "NAV import", Sub() modtd.fnDownLoadFile())
        fnAdd(mnuScreens, "Open backup file", Sub() MsgBox(modtd.fnGetOpenFileDigForbackup()))
        fnAdd(mnuScreens, "Open Excel/XML file", Sub() MsgBox(modtd.fnGetOpenFileDigForXML_XLSFile()))
        ' The file is copied first, and the result of that copy is then renamed using the typed
        ' name.
        fnAdd(mnuScreens, "Copy file to attachments", Sub() MsgBox(modtd.prcRenameFile(modtd.prcCopyFileToServer(modtd.fnGetOpenFileDigForXML_XLSFile()), InputBox("New name (blank keeps it)"))))
        fnAdd(mnuScreens, "Save zip dialog", Sub() MsgBox(modtd.GetZipSaveFileDialog().ShowDialog(Me)))

        fnAdd(mnuMail, "Send mail", Sub() modtd.prcLodEmail("", "Accounts"))
        fnAdd(mnuMail, "Address book", Sub()
                                           modtd.prcLodAddressLabelBook()
                                           modtd.instAddressLabelBook.Show(Me)
                                       End Sub)
        fnAdd(mnuMail, "Send message", Sub()
                                           ' MessageTo and Message are set on modtd before
                                           ' SendMEssage runs.
                                           modtd.MessageTo = InputBox("Mobile", , "9800000001")
                                           modtd.Message = InputBox("Message", , "Balance reminder")
                                           MsgBox(modtd.SendMEssage())
                                       End Sub)
        fnAdd(mnuMail, "Bank receipt SMS", Sub()
                                               Dim dtItem As New DataTable
                                               dtItem.Columns.Add("Account")
                                               ' This reads the grid's current row. If the grid has
                                               ' no current row or no Ac_Name column, the exception
                                               ' goes to prcHandleErrors through fnAdd.
                                               dtItem.Rows.Add(dgvMain.CurrentRow.Cells("Ac_Name").Value)
                                               modtd.prcSendMessageForBankRecipt(dtItem, "123456", Today, 1000, modtd.pbIntCompanyId)
                                           End Sub)
        fnAdd(mnuMail, "Send SMS", Sub() modtd.SendSMS())
        fnAdd(mnuMail, "Scheduler mail", Sub() modtd.prcLodSchedulerEmail("", "Accounts"))

        ' Each report replaces the grid's data with its first table. Later Grid items act on that
        ' table. Items that read the Ac_Name cell fail on tables without that column.
        fnAdd(mnuReports, "Trial balance", Sub() prcShowData(New clsBLTBalancesheet With {.DBName = modtd.pbstrDataBase, .CompanyId = modtd.pbIntCompanyId, .AsOnDate = modtd.pbdtPeriodEndDate}.fnGetDataSourceTBls().Tables(0)))
        fnAdd(mnuReports, "Stock statement", Sub() prcShowData(New clsBlStock With {.DBName = modtd.pbstrDataBase, .LoggedCompanyId = modtd.pbIntCompanyId, .StartDate = modtd.pbdtPeriodStartDate, .EndDate = modtd.pbdtPeriodEndDate}.fnGetReportSourceForStockStatement().Tables(0)))
        fnAdd(mnuReports, "TDS accounts", Sub() prcShowData(New clsBLTDSCertificate With {.DBName = modtd.pbstrDataBase, .ComId = modtd.pbIntCompanyId}.fnGetAccountsWithTDS()))
        ' The current row's account is read before prcShowData replaces the grid's data.
        fnAdd(mnuReports, "TDS entry", Sub() prcShowData(New clsBlTDSEntry(modtd.pbstrDataBase) With {.CompanyId = modtd.pbIntCompanyId, .Ac_Name = dgvMain.CurrentRow.Cells("Ac_Name").Value, .SDate = modtd.pbdtPeriodStartDate, .Edate = modtd.pbdtPeriodEndDate}.fnFillDataForTDSEntry().Tables(0)))
        fnAdd(mnuReports, "Tally day book", Sub() prcShowData(New clsBLTallyExport With {.DBName = modtd.pbstrDataBase, .LoggedInCompanyId = modtd.pbIntCompanyId, .StartDate = modtd.pbdtPeriodStartDate, .EndDate = modtd.pbdtPeriodEndDate}.fnGetDaybookForTallyExport().Tables(0)))
        fnAdd(mnuReports, "Tally push vouchers", Sub() prcShowData(New clsBLTallyExport With {.DBName = modtd.pbstrDataBase, .LoggedInCompanyId = modtd.pbIntCompanyId, .StartDate = modtd.pbdtPeriodStartDate, .EndDate = modtd.pbdtPeriodEndDate}.fnGetTallyPushVouchers().Tables(0)))
        fnAdd(mnuReports, "Accounts", Sub() prcShowData(New clsBlTDSEntry(modtd.pbstrDataBase) With {.CompanyId = modtd.pbIntCompanyId}.fnGetAllAccounts()))
    End Sub
#End Region

    ''' <summary>
    ''' Every change of the main grid's data goes through this method.
    ''' </summary>
    Private Sub prcShowData(ByVal dt As DataTable)
        dgvMain.DataSource = dt
    End Sub

    Private Sub prcFind()
        ' Each click adds another find bar. Setting its child index to 1 fixes where it falls in
        ' the docking order among the form's other docked controls.
        Dim fnd As New DGV.DGVFind With {.DGVDisplayed = dgvMain, .Dock = DockStyle.Top}
        Controls.Add(fnd)
        Controls.SetChildIndex(fnd, 1)
    End Sub

    Private Sub prcExportWorkbook()
        Using dlg As SaveFileDialog = modtd.GetExcelSaveFileDialog()
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                DataGridViewToExcelFile.ExcelGenerator.GenerateforNormalDgv(dgvMain, "Accounts", modtd.pbstrCompanyName).SaveAs(dlg.FileName)
            End If
        End Using
    End Sub

    Private Function fnEntriesGrid() As DataGridView
        ' The entries come from the second result set returned by the balance sheet query. The
        ' five columns are renamed to the headers the journal and ledger previews show. A missing
        ' column throws, and the error goes to fnAdd's handler.
        Dim dt As DataTable = New clsBLTBalancesheet With {.DBName = modtd.pbstrDataBase, .CompanyId = modtd.pbIntCompanyId, .StartDate = modtd.pbdtPeriodStartDate, .EndDate = modtd.pbdtPeriodEndDate, .Memo = "N"}.fnGetReportSourceForBLS().Tables(1)
        For Each arr() As String In {({"Vc_Date", "Entry Date"}), ({"Vc_No", "Entry No"}), ({"Ac_Name", "Particulars"}), ({"Vd_Dr", "DEBIT"}), ({"Vd_Cr", "CREDIT"})}
            dt.Columns(arr(0)).ColumnName = arr(1)
        Next
        prcShowData(dt)
        Return dgvMain
    End Function

    ''' <summary>
    ''' The grid's rows in a tree grid of type T (a Type column of 2 marks account lines).
    ''' </summary>
    Private Function fnTree(Of T As {DataGridView, New})() As T
        ' The copy keeps the tree grid off dgvMain's table. A missing Type column is added as a
        ' constant 2, which marks every row as an account line. An existing Type column is kept as
        ' it is.
        Dim dt As DataTable = CType(dgvMain.DataSource, DataTable).Copy()
        If Not dt.Columns.Contains("Type") Then dt.Columns.Add("Type", GetType(Integer), "2")
        ' The new grid is on no form, so it is given its own BindingContext. Without one,
        ' DataSource would not fill its rows.
        Return New T With {.AllowUserToAddRows = False, .BindingContext = New BindingContext, .DataSource = dt}
    End Function

    Private Sub prcChequeLayout()
        ' The cheque size of 3.5 by 8 matches the size given to frmCheque in inches.
        Dim cls As New ClsBLDaybook With {.DBName = modtd.pbstrDataBase, .CompanyID = modtd.pbIntCompanyId, .LabelType = "C", .Ac_Name = "State Bank", .Bank_Id = 3, .ChqHeight = 3.5, .ChqWidth = 8}
        Dim frm As New modStandard.frmCheque(3.5, 8, modStandard.frmCheque.units.Inches)
        ' The saved positions are loaded into the form before FnSetPostion and the modal dialog.
        ' Only when WantToSave is set are the ruler sizes and positions copied back and stored.
        frm.Position = cls.fnGetDataSourceForLabelDtl().Tables(1)
        frm.FnSetPostion()
        frm.ShowDialog(Me)
        If frm.WantToSave Then
            cls.RulerWidth = frm.RulerWidth : cls.RulerHeight = frm.RulerHeight : cls.Position = frm.Position
            cls.fnInsertOrUpdateLabelDetails()
        End If
    End Sub

    Private Sub prcChequePrint()
        Dim dtTemplate As DataTable = New ClsBLDaybook With {.DBName = modtd.pbstrDataBase, .CompanyID = modtd.pbIntCompanyId, .Ac_Name = "State Bank"}.fnGetDataSourceForLabelDtl().Tables(1)
        Dim dt As New DataTable
        ' These columns are untyped, and Amount is added as Decimal last. Rows.Add fills columns
        ' by position, so 12345.5D lands in Amount.
        For Each strCol As String In {"Paid To", "Cheque Date", "ACPayeeOnly", "SignName", "SignDesig", "RulerWidth", "RulerHeight"}
            dt.Columns.Add(strCol)
        Next
        dt.Columns.Add("Amount", GetType(Decimal))
        dt.Rows.Add(dgvMain.CurrentRow.Cells("Ac_Name").Value, Today.ToShortDateString, True, modtd.pbstrUserName, "", 23, 23, 12345.5D)
        modtd.prcChequePrintPreview("Cheque", dt, dtTemplate, 3.5, 8, 0, 0, modStandard.frmCheque.units.Inches)
    End Sub

    Private Sub prcReportSet()
        Dim dtSel As New DataTable
        With dtSel.Columns
            ' This table layout is filled through Additem, then handed to the report-name dialog
            ' and to PrcApplySetting.
            .Add("Control") : .Add("Value") : .Add("StartDate", GetType(Boolean)) : .Add("EndDate", GetType(Boolean)) : .Add("Order", GetType(Integer))
        End With
        modtd.Additem(dtSel, "CasCity", "( 'Pune' )")
        If New modStandard.frmReportNameDialog(modtd, "mnuAddressBook", "frmAddressLabelBook", dtSel, New ToolStripMenuItem).ShowDialog(Me) = DialogResult.OK Then
            modtd.prcLodAddressLabelBook()
            Dim frmBook As modStandard.frmAddressLabelBook = modtd.instAddressLabelBook
            ' The handler is attached before Show, so the settings are applied once the address
            ' book form is first displayed.
            AddHandler frmBook.Shown, Sub() modtd.PrcApplySetting(dtSel, frmBook, True)
            frmBook.Show(Me)
        End If
    End Sub

    Private Sub prcChequeReport()
        Dim frmChq As New modStandard.frmCheque(3.5, 8, modStandard.frmCheque.units.Inches)
        frmChq.ShowDialog(Me)
        ' Nothing is built unless the layout dialog was closed with WantToSave set.
        If Not frmChq.WantToSave Then Exit Sub
        Dim strPath As String = ""
        ' strPath is passed as a variable and read afterwards as the viewer's report path.
        Call New modStandard.clsRdlcManager().prcReadXMLFile(frmChq.Position, 3.5, 8, "modStandard/src/Reports/Cheque.rdlc", strPath, True)
        Call New modStandard.frmRDLCViewer With {.ReportPath = strPath, .PropMyReportDataSource = New Microsoft.Reporting.WinForms.ReportDataSource("Cheque", fnChequeTable())}.Show(Me)
    End Sub

    ''' <summary>
    ''' One cheque row for the grid's current account, with the fields the cheque layouts name.
    ''' </summary>
    Private Function fnChequeTable() As DataTable
        Dim dtChq As New DataTable("Cheque")
        ' One row for the current account, with a fixed amount of 1000.00 and its words from
        ' GetFigures.
        For Each strCol As String In New String() {"PAID_TO", "ChqDate", "Amount", "AmountINWords", "ACPayee", "BearerCrossline", "SignName", "SignDesig"}
            dtChq.Columns.Add(strCol)
        Next
        dtChq.Rows.Add(dgvMain.CurrentRow.Cells("Ac_Name").Value, Today.ToShortDateString, "1000.00", modtd.GetFigures("1000"), "A/C Payee", "", modtd.pbstrUserName, "")
        Return dtChq
    End Function

    Private Sub prcVoucherReport()
        Dim strPath As String = ""
        ' This report is built with Nothing in place of the positions a cheque layout would
        ' supply.
        Call New modStandard.clsRdlcVoucherManager().prcReadXMLFile(Nothing, 3.5, 8, "modStandard/src/Reports/Cheque.rdlc", strPath)
        Call New modStandard.frmRDLCVoucherViewer With {.ReportPath = strPath, .PropMyReportDataSource = New Microsoft.Reporting.WinForms.ReportDataSource("Cheque", fnChequeTable())}.Show(Me)
    End Sub

    Private Sub prcHelpWindow()
        ' pbstrhelpPath is joined to each page name directly, so it must end with a path
        ' separator.
        Dim frm As New SelviLia.frmMain(modtd.pbstrhelpPath & "default.htm")
        With frm
            .FeaturePage = modtd.pbstrhelpPath & "features.htm"
            .HowToUsePage = modtd.pbstrhelpPath & "howtouse.htm"
            .HowToStartPage = modtd.pbstrhelpPath & "howtostart.htm"
            ' The default page is shown after all four page paths are set, and before the window
            ' is displayed.
            .showPage(.DefaultPage, "default")
            .Show(Me)
        End With
    End Sub
End Class
