Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' J24-J26: grid print previews and printing, cheques and labels, through modStandard's own entry
''' points with the CUPS printer (CUPS_SERVER) as the default printer. A Timer answers the Print
''' dialog with OK and closes each preview once its pages are drawn.
''' </summary>
Public Class PrintJobsTests

#Region "Helpers"
    ''' <summary>
    ''' Runs act, answering the Print dialog with OK and closing the preview once it has drawn its
    ''' pages (modeless previews return from act at once, so messages are pumped until then).
    ''' Returns the page count of the preview; any other dialog's text goes into lstShown.
    ''' </summary>
    Private Shared Function fnPreviewPages(ByVal modtd As modStandard.modStandard, ByVal act As Action, Optional ByVal lstShown As List(Of String) = Nothing) As Integer
        ' -1 means no count yet. The wait below ends once the timer records a count, and the
        ' helper returns -1 if no preview appears before the 30 second deadline.
        Dim intPages As Integer = -1
        Dim intTicks As Integer = 0
        Dim dtEnd As Date = Now.AddSeconds(30)
        ' A Windows Forms Timer ticks on the UI thread, so it runs only while a modal dialog's
        ' message loop or the DoEvents loop below is pumping messages.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 ' A snapshot array is used because answering or closing a form
                                 ' changes Application.OpenForms while it is being walked.
                                 Dim arrForms() As Form = Application.OpenForms.Cast(Of Form).Where(Function(f) f.Visible).ToArray()
                                 ' Any visible modal form other than a preview is answered OK, one
                                 ' per tick, and the handler then returns so the next tick sees
                                 ' the new state. The Print dialog is answered without being
                                 ' recorded.
                                 For Each frm As Form In arrForms.Where(Function(f) f.Modal AndAlso Not TypeOf f Is PrintPreviewDialog)
                                     If frm.Text <> "Print" AndAlso lstShown IsNot Nothing Then
                                         ' Every private String field of the dialog is copied,
                                         ' which for a message box includes its text. The callers
                                         ' then expect lstShown to stay empty.
                                         For Each fld As FieldInfo In frm.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                                             If fld.FieldType Is GetType(String) Then lstShown.Add(CStr(fld.GetValue(frm)))
                                         Next
                                     End If
                                     frm.DialogResult = DialogResult.OK
                                     Return
                                 Next
                                 For Each frm As PrintPreviewDialog In arrForms.OfType(Of PrintPreviewDialog)()
                                     ' Pages are drawn when the preview first paints; the label printer counts them
                                     ' in FrmPriview.TotalPages only.
                                     Dim intNow As Integer = modtd.inttotpages
                                     If TypeOf frm Is modStandard.FrmPriview Then intNow = Math.Max(intNow, CInt(CType(frm, modStandard.FrmPriview).TotalPages))
                                     ' Once a non-zero count is seen, two more ticks pass before
                                     ' the preview closes, about 600 ms at 200 ms a tick, so the
                                     ' count is read after drawing has settled. Past the deadline,
                                     ' the preview is closed with whatever count it has.
                                     If intNow > 0 Then intTicks += 1
                                     If intTicks > 2 OrElse Now > dtEnd Then
                                         intPages = intNow
                                         tmr.Stop()
                                         frm.Close()
                                     End If
                                 Next
                             End Sub
        ' The timer starts before act because a modal preview blocks inside act, and only the
        ' timer can close it.
        tmr.Start()
        act()
        ' Modeless previews return from act at once, so messages are pumped here until the timer
        ' sets intPages.
        While intPages < 0 AndAlso Now < dtEnd
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        ' Stopped again in case the deadline passed before any preview was seen.
        tmr.Stop()
        Return intPages
    End Function

    ''' <summary>A bound grid of type T with the given columns and rows.</summary>
    Private Shared Function fnGrid(Of T As {DataGridView, New})(ByVal arrCols() As String, ByVal ParamArray arrRows()() As Object) As T
        ' Columns are added untyped, so every cell value is held as text.
        Dim dt As New DataTable
        For Each strCol As String In arrCols
            dt.Columns.Add(strCol)
        Next
        For Each arrRow() As Object In arrRows
            dt.Rows.Add(arrRow)
        Next
        ' T lets the same helper build plain and tree grids. As elsewhere, the grid has no new-row
        ' line and gets its own BindingContext because it sits on no form.
        Dim dgv As New T With {.AllowUserToAddRows = False, .BindingContext = New BindingContext}
        dgv.DataSource = dt
        Return dgv
    End Function

    ''' <summary>The company's accounts, as the start's grid holds them.</summary>
    Private Shared Function fnAccounts(ByVal modtd As modStandard.modStandard) As DataGridView
        Dim dgv As New DataGridView With {.AllowUserToAddRows = False, .BindingContext = New BindingContext}
        ' The rows come from the database and company that modtd names, so their content is
        ' whatever that database holds.
        dgv.DataSource = New LibBLPP.clsBlTDSEntry(modtd.pbstrDataBase) With {.CompanyId = modtd.pbIntCompanyId}.fnGetAllAccounts()
        Return dgv
    End Function

    ''' <summary>Journal rows: a voucher's first line carries its date and number.</summary>
    Private Shared Function fnJournal() As DataGridView
        ' A DBNull date and number mark a continuation line of the voucher above it.
        Return fnGrid(Of DataGridView)({"Entry Date", "Entry No", "Particulars", "DEBIT", "CREDIT"},
                                       {"01/04/2024", "1", "Cash", "500.00", ""}, {DBNull.Value, DBNull.Value, "Sales", "", "500.00"},
                                       {"02/04/2024", "2", "Rent", "200.00", ""}, {DBNull.Value, DBNull.Value, "Cash", "", "200.00"})
    End Function

    ''' <summary>Trial balance tree rows; Type 1 marks a group line.</summary>
    Private Shared Function fnTree(Of T As {DataGridView, New})() As T
        ' One group line (Type 1) whose amount is the sum of the two Type 2 lines below it: 20000
        ' + 80000 = 100000.
        Return fnGrid(Of T)({"Particulars", "Amount", "Type"}, {"Current Assets", "100000.00", "1"}, {"Cash", "20000.00", "2"}, {"State Bank", "80000.00", "2"})
    End Function
#End Region

    <Fact>
    Public Sub J24_EveryGridPreview_ShowsItsPages()
        Dim modtd As New modStandard.modStandard
        Dim dgv As DataGridView = fnAccounts(modtd)
        Dim lstShown As New List(Of String)
        ' One list collects dialog text across all the previews. The final Assert.Empty proves
        ' that none of them raised any dialog besides the Print dialog.
        Assert.True(fnPreviewPages(modtd, Sub() modtd.prcPrintPreview("Accounts", dgv), lstShown) > 0, "single grid")
        ' This runs before prcSetPnl, so the panel preview is shown with no panels set.
        Assert.True(fnPreviewPages(modtd, Sub() modtd.prcPrintPanelPreview("Accounts", dgv), lstShown) > 0, "panel, no panels")
        Dim pnlHdr As New Panel With {.Size = New Size(600, 40)}
        pnlHdr.Controls.Add(New Label With {.Text = "Demo Traders", .AutoSize = True})
        ' A header panel holding a label, and an empty second panel, are handed to modtd before
        ' the same panel preview runs again.
        modtd.prcSetPnl(pnlHdr, New Panel With {.Size = New Size(600, 20)}, True)
        Assert.True(fnPreviewPages(modtd, Sub() modtd.prcPrintPanelPreview("Accounts", dgv), lstShown) > 0, "panel")
        Assert.True(fnPreviewPages(modtd, Sub() modtd.prcPrintPreviewMultipleDgv("Accounts", "Accounts", dgv, dgv), lstShown) > 0, "two grids")
        Assert.True(fnPreviewPages(modtd, Sub() modtd.prcPrintPreview("Tree", fnTree(Of AdvancedDataGridView.TreeGridView)()), lstShown) > 0, "tree grid")
        ' Each of the two TreeGridView types gets its own trial balance run, here and on the next
        ' line.
        Assert.True(fnPreviewPages(modtd, Sub() modtd.prcTBALTGVPrintPreview("Trial balance", fnTree(Of AdvancedDataGridView.TreeGridView)(), fnTree(Of AdvancedDataGridView.TreeGridView)(), "AAAPL1234C"), lstShown) > 0, "TBAL AdvancedDataGridView")
        Assert.True(fnPreviewPages(modtd, Sub() modtd.prcTBALTGVPrintPreview("Trial balance", fnTree(Of AdvancedTreeGridView.TreeGridView)(), fnTree(Of AdvancedTreeGridView.TreeGridView)(), "AAAPL1234C"), lstShown) > 0, "TBAL AdvancedTreeGridView")
        Assert.True(fnPreviewPages(modtd, Sub() modtd.prcJVPrintPreview("Journal", fnJournal()), lstShown) > 0, "journal voucher")
        Assert.True(fnPreviewPages(modtd, Sub() modtd.prcLedgerPrintPreview("Ledger", fnJournal()), lstShown) > 0, "ledger")
        Assert.True(fnPreviewPages(modtd, Sub() modtd.prcLoanPrintPreview("Loan", "Footer", "Footer 1", dgv), lstShown) > 0, "loan")
        Assert.Empty(lstShown)
    End Sub

    <Fact>
    Public Sub J24_SendToPrinter_SendsEachGridAndLabelPrintToCups()
        ' The relative path resolves from the test's working directory to the file the printer
        ' writes each job into.
        Dim fiOut As New FileInfo("../../../run/print/out.ps")
        Using frm As Start.frmStart = fnStart()
            ' Clicked once before the loop. Every item after it must then produce a new print job
            ' in that file.
            fnItem(frm, "Grid", "Send to printer").PerformClick()
            For Each strItem As String In {"Print preview", "Journal voucher print preview", "Ledger print preview", "Tree grid print preview",
                                           "Trial balance print preview", "Trial balance print preview (tree)", "Loan print preview", "Two grids print preview", "Label print"}
                ' Date.MinValue is used when the file is absent, so the file's first appearance
                ' counts as a new write.
                Dim dtBefore As Date = If(fiOut.Exists, fiOut.LastWriteTime, Date.MinValue)
                fnClick(frm, If(strItem = "Label print", "Screens", "Grid"), strItem)
                Dim dtEnd As Date = Now.AddSeconds(30)
                ' Polls every 200 ms, for up to 30 seconds, until the file is newer than it was
                ' before the click.
                Do
                    Threading.Thread.Sleep(200)
                    fiOut.Refresh()
                Loop Until (fiOut.Exists AndAlso fiOut.LastWriteTime > dtBefore) OrElse Now > dtEnd
                Assert.True(fiOut.LastWriteTime > dtBefore, strItem)
                ' %%Pages is the PostScript page-count comment, and it must show at least one
                ' page.
                Assert.Matches("%%Pages: [1-9]", File.ReadAllText(fiOut.FullName))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub J24_AfterTheTwoGridPreview_ItsJobPagesAlikeAgain_AndOtherPreviewsDrawTheirOwnGrid()
        Dim modtd As New modStandard.modStandard
        Dim dgv As DataGridView = fnAccounts(modtd)
        ' The same accounts grid is passed twice, so the job must span more than one page.
        Dim intPages As Integer = fnPreviewPages(modtd, Sub() modtd.prcPrintPreviewMultipleDgv("Accounts", "Accounts", dgv, dgv))
        Assert.True(intPages > 1)
        ' The same document again (a re-render of the preview, a print after it) starts at page 1.
        Dim ppc As New Drawing.Printing.PreviewPrintController
        ' A PreviewPrintController keeps the pages in memory. Printing the same document again
        ' must give the same count as the preview, so the two-grid job resets its paging at each
        ' start.
        modtd.MyPrintDocument.PrintController = ppc
        modtd.MyPrintDocument.Print()
        Assert.Equal(intPages, ppc.GetPreviewPageInfo().Length)
        Assert.Equal(intPages, modtd.inttotpages)
        ' Grid two prints whole after grid one, so two grids take more pages than one.
        Assert.True(intPages > fnPreviewPages(modtd, Sub() modtd.prcPrintPreview("Accounts", dgv)))
        ' After the two-grid job, the journal and the small tree each fit on one page, so these
        ' previews draw only their own grid.
        Assert.Equal(1, fnPreviewPages(modtd, Sub() modtd.prcJVPrintPreview("Journal", fnJournal())))
        Assert.Equal(1, fnPreviewPages(modtd, Sub() modtd.prcTBALTGVPrintPreview("Trial balance", fnTree(Of AdvancedDataGridView.TreeGridView)(), fnTree(Of AdvancedDataGridView.TreeGridView)(), "AAAPL1234C")))
        ' A tree of 80 rows takes more than the one page of the tree grids above.
        Dim tgv As AdvancedTreeGridView.TreeGridView = fnTree(Of AdvancedTreeGridView.TreeGridView)()
        ' Three seeded rows plus 77 gives 80. Rows added to the bound DataTable show in the grid.
        For i As Integer = 1 To 77
            CType(tgv.DataSource, DataTable).Rows.Add("Party " & i, "100.00", "2")
        Next
        Assert.True(fnPreviewPages(modtd, Sub() modtd.prcTBALTGVPrintPreview("Trial balance", tgv, tgv, "AAAPL1234C")) > 1)
    End Sub

    <Fact>
    Public Sub J24_DateAndTimeToggle_HoldsForThisPreviewOnly()
        Dim modtd As New modStandard.modStandard
        ' Starts off. The timer below ticks the preview's checkbox and records the flag while the
        ' preview is open.
        modtd.PrintcurrentDateTime = False
        Dim blnWhileOpen As Boolean
        ' This timer is separate from fnPreviewPages's own timer, which waits three ticks with
        ' pages before closing the preview, leaving this one time to act.
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                     ' Waits for a visible FrmPriview with pages drawn, then stops
                                     ' itself so the checkbox is ticked only once.
                                     If TypeOf frm Is modStandard.FrmPriview AndAlso frm.Visible AndAlso modtd.inttotpages > 0 Then
                                         tmr.Stop()
                                         CType(frm.Controls.Find("chkShowDateandTime", True)(0), CheckBox).Checked = True
                                         blnWhileOpen = modtd.PrintcurrentDateTime
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        fnPreviewPages(modtd, Sub() modtd.prcJVPrintPreview("Journal", fnJournal()))
        Assert.True(blnWhileOpen)
        ' Once the preview has closed, the flag is back to its earlier False.
        Assert.False(modtd.PrintcurrentDateTime)
    End Sub

    ''' <summary>Answers the next modal dialog (a message box here) with dlgAnswer and keeps its strings.</summary>
    Private Shared Function fnAnswerModal(ByVal dlgAnswer As DialogResult, ByVal lstShown As List(Of String), Optional ByVal blnEvery As Boolean = False) As Timer
        ' On each tick, the first visible modal form found is answered. With blnEvery, the timer
        ' keeps running and answers later ones too. The caller gets the timer back so it can stop
        ' it.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                     If frm.Modal AndAlso frm.Visible Then
                                         For Each fld As FieldInfo In frm.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                                             If fld.FieldType Is GetType(String) Then lstShown.Add(CStr(fld.GetValue(frm)))
                                         Next
                                         If Not blnEvery Then tmr.Stop()
                                         frm.DialogResult = dlgAnswer
                                         Return
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    <Fact>
    Public Sub J25_ChequeLayout_SavedThroughDaybook_PlacesTheFieldsAgain()
        Dim modtd As New modStandard.modStandard
        ' A 3.5 by 8 inch cheque layout.
        Dim frm As New modStandard.frmCheque(3.5, 8, modStandard.frmCheque.units.Inches)
        frm.SetUpdt()
        frm.Show()
        Dim ctlPaidTo As Control = frm.Controls.Find("PAID_TO", True)(0)
        ' Moving PAID_TO and changing its font gives the save something to carry.
        ctlPaidTo.Location = New Point(150, 90)
        ctlPaidTo.Font = New Font("Arial", 12, FontStyle.Bold)
        Dim lstShown As New List(Of String)
        ' Answers Yes to the modal prompt that closing the form raises, which leaves WantToSave
        ' set.
        fnAnswerModal(DialogResult.Yes, lstShown)
        frm.Close()
        Assert.True(frm.WantToSave)

        ' The layout is stored as label type "C" under the bank account, together with the ruler
        ' sizes and the form's Position table.
        Dim clsDaybook As New LibBLPP.ClsBLDaybook With {.DBName = modtd.pbstrDataBase, .CompanyID = modtd.pbIntCompanyId, .LabelType = "C",
            .Ac_Name = "J25 Bank", .Bank_Id = 3, .ChqHeight = 3.5, .ChqWidth = 8, .RulerWidth = frm.RulerWidth, .RulerHeight = frm.RulerHeight, .Position = frm.Position}
        Assert.True(clsDaybook.fnInsertOrUpdateLabelDetails())
        ' Table 1 of the data source holds one row per field position, and there must be as many
        ' as frm.Position had.
        Dim dtTemplate As DataTable = clsDaybook.fnGetDataSourceForLabelDtl().Tables(1)
        Assert.Equal(frm.Position.Rows.Count, dtTemplate.Rows.Count)

        Dim frmAgain As New modStandard.frmCheque(3.5, 8, modStandard.frmCheque.units.Inches)
        ' A fresh form fed the stored table must place PAID_TO and set its font as the first form
        ' left them.
        frmAgain.Position = dtTemplate
        frmAgain.FnSetPostion()
        Dim ctlAgain As Control = frmAgain.Controls.Find("PAID_TO", True)(0)
        Assert.Equal(New Point(150, 90), ctlAgain.Location)
        Assert.Equal(ctlPaidTo.Font.Name, ctlAgain.Font.Name)
        Assert.Equal(12, ctlAgain.Font.Size)
        Assert.True(ctlAgain.Font.Bold)
        frmAgain.Dispose()

        ' Printing: one cheque per row, fields where the layout put them, amount in words.
        Dim dtData As New DataTable
        For Each strCol As String In {"Paid To", "Cheque Date", "ACPayeeOnly", "SignName", "SignDesig", "RulerWidth", "RulerHeight"}
            dtData.Columns.Add(strCol)
        Next
        ' Amount is Decimal so it can be spelt out in words; the other columns are untyped.
        dtData.Columns.Add("Amount", GetType(Decimal))
        dtData.Rows.Add("Patel Suppliers", "02/04/2024", False, "A. Rao", "Director", frm.RulerWidth, frm.RulerHeight, 800D)
        dtData.Rows.Add("Sharma Traders", "01/04/2024", True, "A. Rao", "Director", frm.RulerWidth, frm.RulerHeight, 12345.5D)
        ' Two data rows give two cheque pages.
        Assert.Equal(2, fnPreviewPages(modtd, Sub() modtd.prcChequePrintPreview("Cheque", dtData, dtTemplate, 3.5, 8, 0, 0, modStandard.frmCheque.units.Inches)))
        ' The panel form keeps the last cheque drawn.
        Dim frmPanel As Form = Application.OpenForms.OfType(Of modStandard.FrmPanel).Last()
        Dim strWords As String = frmPanel.Controls.Find("txtAmounttext", True)(0).Text
        Dim intTop As Integer = frmPanel.Controls.Find("txtPaidTo", True)(0).Top
        Assert.Equal(" TWELVE THOUSAND THREE HUNDRED FORTY FIVE RUPEES AND FIFTY PAISA ONLY", strWords)
        ' The field's printed top is its saved top less the ruler height: 90 - RulerHeight.
        Assert.Equal(90 - CInt(frm.RulerHeight), intTop)
    End Sub

    <Fact>
    Public Sub J26_LabelTemplate_SavedFromTheDesigner_PrintsOneLabelPerItem()
        Dim modtd As New modStandard.modStandard
        Dim frm As New modStandard.frmLabelPrint(False, modtd)
        frm.Show()
        ' Index 1 is the type under which the seeded "Tea 250g" layout opens later. The name gets
        ' a random suffix so each run starts a new layout.
        CType(frm.Controls.Find("cmbType", True)(0), ComboBox).SelectedIndex = 1
        Dim strName As String = "J26 " & Guid.NewGuid.ToString("N").Substring(0, 8)
        frm.Controls.Find("txtName", True)(0).Text = strName
        CType(frm.Controls.Find("btnView", True)(0), Button).PerformClick()
        ' The layout tab places the label's contents.
        CType(frm.Controls.Find("TabControl1", True)(0), TabControl).SelectedIndex = 1
        frm.Controls.Find("txtWidth", True)(0).Text = "3"
        frm.Controls.Find("txtHeight", True)(0).Text = "1.5"
        Dim lstShown As New List(Of String)
        ' Answers the save's message with OK. The loop below pumps messages for up to 10 seconds
        ' until that message has been seen.
        fnAnswerModal(DialogResult.OK, lstShown)
        CType(frm.Controls.Find("tblAddEdit", True)(0), ToolStrip).Items("tsbtnSave").PerformClick()
        Dim dtEnd As Date = Now.AddSeconds(10)
        While lstShown.Count = 0 AndAlso Now < dtEnd
            Application.DoEvents()
        End While
        ' The shown strings must include the save-template message. The joined list becomes the
        ' failure text if they do not.
        Assert.True(lstShown.Contains(New libMessages.Personalpack.Messages.clsMessages().fnSaveTemplate()), String.Join("|", lstShown))
        frm.Dispose()

        ' Read back by name: Tables(0) holds the size, with Width 3, and Tables(1) holds the
        ' content positions.
        Dim ds As DataSet = New LibBLPP.ClsBLDaybook With {.DBName = modtd.pbstrDataBase, .CompanyID = modtd.pbIntCompanyId, .Ac_Name = strName}.fnGetDataSourceForLabelDtl()
        Assert.Equal(3.0, CDbl(ds.Tables(0).Rows(0)("Width")))
        Assert.True(ds.Tables(1).Rows.Count > 0)
        Dim dtItems As New DataTable
        dtItems.Columns.Add("It_Name") : dtItems.Columns.Add("MRP") : dtItems.Columns.Add("Size")
        For i As Integer = 1 To 3
            dtItems.Rows.Add("Tea " & i, "120.00", "250 g")
        Next
        Assert.True(fnPreviewPages(modtd, Sub() modtd.prcLabelPrintPreview("Labels", dtItems, ds.Tables(0), ds.Tables(1), 2, False, modtd:=modtd)) > 0)
        ' Pages 2 to 3 start with page 2's own labels: page 2 ends twice as far into the items as page 1.
        For i As Integer = 4 To 60
            dtItems.Rows.Add("Tea " & i, "120.00", "250 g")
        Next
        Dim arrEnd(1) As Integer
        For intFrom As Integer = 1 To 2
            ' Each printer is set to print from page intFrom to 3, but only one page is drawn
            ' here. lp.ind is then how far into the items that page ended.
            Dim lp As New modStandard.clsLabelPrinter(dtItems, ds.Tables(0), ds.Tables(1), 2, False, New Printing.PrintDocument, True, True, "", Color.Black, True, True, "", True, StringAlignment.Far, False, modtd) With {.proPrintType = Printing.PrintRange.SomePages, .FromPage = intFrom, .ToPage = 3}
            Using bmp As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bmp)
                Assert.True(lp.DrawDataGridView(g))
            End Using
            arrEnd(intFrom - 1) = lp.ind
        Next
        ' If a page holds n labels, starting at page 1 ends at n and starting at page 2 ends at
        ' 2n. So a range skips whole pages of items.
        Assert.Equal(2 * arrEnd(0), arrEnd(1))

        ' Screens > Label print: the seeded Account layout over the accounts grid, with no error; the
        ' printer's label template, filled as for each label, holds the account's name, city and mobile.
        Dim lstErrors As New List(Of String)
        ' Through the main form's menu, the label print must preview pages and raise no other
        ' dialog.
        Using frmMain As New Start.frmStart(modtd)
            Assert.True(fnPreviewPages(modtd, Sub() fnItem(frmMain, "Screens", "Label print").PerformClick(), lstErrors) > 0)
        End Using
        Assert.Empty(lstErrors)
        ' Reads modtd's private label printer by reflection, and then, on the next line, that
        ' printer's private designer form.
        Dim objPrinter As Object = GetType(modStandard.modStandard).GetField("MyLabelPrinter", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(modtd)
        Dim frmLabel As modStandard.frmLabelPrint = GetType(modStandard.clsLabelPrinter).GetField("frmStonePrint", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(objPrinter)
        ' Filling the template with one account row must copy the name, city and mobile columns
        ' into the controls named after them.
        frmLabel.prcFillTemplate(CType(fnAccounts(modtd).DataSource, DataTable).Select("Ac_Name = 'Sharma Traders'")(0), Nothing)
        Assert.Equal({"Sharma Traders", "Pune", "9800000001"}, {"Ac_Name", "Ac_City", "Ac_Mobile"}.Select(Function(s) frmLabel.Controls.Find(s, True)(0).Text).ToArray())
    End Sub

    <Fact>
    Public Sub J26_SavedLabelLayout_OpensAgainByNameWithView()
        Dim modtd As New modStandard.modStandard
        Dim strName As String = "J26 " & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim lstShown As New List(Of String)
        ' One timer answers OK to every modal box for the whole test.
        Dim tmr As Timer = fnAnswerModal(DialogResult.OK, lstShown, True)
        ' The first pass saves width 3 under the new name. The second pass reopens that name with
        ' View and must show that width.
        For Each blnSave As Boolean In {True, False}
            Dim frm As New modStandard.frmLabelPrint(False, modtd)
            frm.Show()
            CType(frm.Controls.Find("cmbType", True)(0), ComboBox).SelectedIndex = 1
            frm.Controls.Find("txtName", True)(0).Text = strName
            CType(frm.Controls.Find("btnView", True)(0), Button).PerformClick()
            If blnSave Then
                CType(frm.Controls.Find("TabControl1", True)(0), TabControl).SelectedIndex = 1
                frm.Controls.Find("txtWidth", True)(0).Text = "3"
                CType(frm.Controls.Find("tblAddEdit", True)(0), ToolStrip).Items("tsbtnSave").PerformClick()
            Else
                Assert.Equal("3", frm.Controls.Find("txtWidth", True)(0).Text)
            End If
            frm.Dispose()
        Next
        ' The seeded item and Account layouts open too: their positions name the designer's objects.
        For Each kv As KeyValuePair(Of Integer, String) In {New KeyValuePair(Of Integer, String)(1, "Tea 250g"), New KeyValuePair(Of Integer, String)(0, "Accounts")}
            Using frm As New modStandard.frmLabelPrint(False, modtd)
                frm.Show()
                CType(frm.Controls.Find("cmbType", True)(0), ComboBox).SelectedIndex = kv.Key
                frm.Controls.Find("txtName", True)(0).Text = kv.Value
                CType(frm.Controls.Find("btnView", True)(0), Button).PerformClick()
            End Using
        Next
        tmr.Stop()
        ' Only the save's own message was shown: opening the saved layouts raised no error.
        Assert.Equal(New String() {New libMessages.Personalpack.Messages.clsMessages().fnSaveTemplate()}, lstShown.Where(Function(s) s IsNot Nothing AndAlso s.Length > 3).Distinct().ToArray())
    End Sub

End Class
