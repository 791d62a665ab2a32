' Builds printer setups and page renderers for grid and panel reports, shows them in print-preview
' windows or sends them straight to a printer, and offers helpers that hide, show, wrap or sort
' grid columns. Each Setup function shows or reuses a print dialog and then builds a new shared
' MyPrintDocument. It creates one printer object for that report kind and sets the other printer
' fields to Nothing. The preview and print methods call a Setup function first and only continue
' when it returns True. MyPrintDocument_PrintPage then draws each page with whichever printer
' field is set, and updates the shared page count inttotpages and the preview's page label.
Imports System.Drawing.Printing

Partial Public Class modStandard

    ''' <summary>
    ''' Prepares printing of two tree grids side by side and returns False if the user cancels the
    ''' print dialog.
    ''' </summary>
    Private Function SetupTheTBALTGVPrinting(ByVal TGV1 As AdvancedTreeGridView.TreeGridView, ByVal TGV2 As AdvancedTreeGridView.TreeGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait) As Boolean
        Dim MyPrintDialog As New PrintDialog()
        ' Margins takes left, right, top and bottom in hundredths of an inch, so this is 0.05 in
        ' left, 0.2 in right and 0.4 in top and bottom, narrower at the sides than the 40 used for
        ' loans.
        Dim marg As New Margins(5, 20, 40, 40)

        ' A print dialog stored in MyReportSetPrintDialog is reused without being shown again;
        ' otherwise a new dialog is configured and shown to the user.
        If MyReportSetPrintDialog Is Nothing Then
            With MyPrintDialog
                .AllowCurrentPage = False
                .AllowPrintToFile = False
                .AllowSelection = False
                ' Page ranges are allowed here, so FromPage, ToPage and PrintRange chosen in the
                ' dialog are handed to the printer below.
                .AllowSomePages = True
                .PrintToFile = False
                .ShowHelp = False
                .ShowNetwork = False
                .UseEXDialog = True
                ' With a template applied, the caller's orientation wins; otherwise
                ' fnIsPrinterLandScape decides from both grids, the margins, the page bounds and
                ' the current landscape setting.
                If blnTemplateApplied = True Then
                    ' The second "=" is a comparison, so Landscape becomes True only when objOri
                    ' is Landscape.
                    .PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
                Else
                    .PrinterSettings.DefaultPageSettings.Landscape = fnIsPrinterLandScape(TGV1, TGV2, marg, .PrinterSettings.DefaultPageSettings.Bounds, .PrinterSettings.DefaultPageSettings.Landscape)
                End If
            End With

            ' Any result other than OK, such as Cancel, makes the function return False, so the
            ' caller neither previews nor prints.
            If MyPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Return False
            End If
        Else
            ' The reused dialog's orientation is overwritten with objOri every time, whatever it
            ' held before.
            MyReportSetPrintDialog.PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
            MyPrintDialog = MyReportSetPrintDialog
        End If


        ' A fresh document is created for every setup; assigning it to the WithEvents field
        ' reattaches the PrintPage handler that has Handles MyPrintDocument.PrintPage.
        MyPrintDocument = New PrintDocument()

        With MyPrintDocument
            ' The document name comes from the user's PDF title when blnUserPDFTitle is set,
            ' passed through fngetServerFileName when the PDF goes to the server, and otherwise
            ' from the grid report title.
            If blnUserPDFTitle = True Then
                If blnPdfOnServer = True Then
                    .DocumentName = (fngetServerFileName(StrPdfReporttitle))
                Else
                    .DocumentName = StrPdfReporttitle
                End If
            Else
                .DocumentName = strGridReportTitle
            End If

            ' The document takes the printer, copies and range settings chosen in the dialog, so
            ' the printout goes where the user selected.
            .PrinterSettings = MyPrintDialog.PrinterSettings
            .DefaultPageSettings.Margins = marg
        End With


        MyTBALTGVTreeGridViewPrinter = New clsTBALTGVTreeGridViewPrinter1(TGV1, TGV2, MyPrintDocument, False, True, strGridReportTitle, Color.Black, True, True, strGridSubHead, blnPrintCurrentDateTime, StringAlignment.Far)
        With MyTBALTGVTreeGridViewPrinter
            ' The page range is copied onto the printer object so its drawing code can skip pages
            ' outside FromPage to ToPage when PrintRange asks for some pages.
            .FromPage = MyPrintDocument.PrinterSettings.FromPage
            .ToPage = MyPrintDocument.PrinterSettings.ToPage
            .proPrintType = MyPrintDocument.PrinterSettings.PrintRange
        End With

        ' The page handler uses the first printer field that is not Nothing, in a fixed order, so
        ' leftover printers from earlier reports are cleared here or they would be drawn instead.
        MyDataGridViewPrinter = Nothing
        MyTreeGridViewPrinter = Nothing
        MyJVDataGridViewPrinter = Nothing
        MyLedgerDataGridViewPrinter = Nothing
        MyLoanDataGridViewPrinter = Nothing
        MyTBALTGVDataGridViewPrinter = Nothing
        MyDataGridViewPanelPrinter = Nothing
        MyPanelPrinter = Nothing
        MyLabelPrinter = Nothing
        MyMultipleDataGridViewPrinter = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Prepares printing of a loan grid with even 0.4-inch margins; the page range cannot be chosen
    ''' here.
    ''' </summary>
    Private Function SetupTheLoanPrinting(ByVal Dgv As System.Windows.Forms.DataGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait) As Boolean
        Dim MyPrintDialog As New PrintDialog()
        Dim marg As New Margins(40, 40, 40, 40)
        If MyReportSetPrintDialog Is Nothing Then
            With MyPrintDialog
                .AllowCurrentPage = False
                .AllowPrintToFile = False
                .AllowSelection = False
                .AllowSomePages = False
                .PrintToFile = False
                .ShowHelp = False
                .ShowNetwork = False
                .UseEXDialog = True
                ' The orientation always comes from objOri; no automatic landscape check is made
                ' for loans.
                .PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
            End With

            If MyPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                Return False
            End If
        Else
            MyReportSetPrintDialog.PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
            MyPrintDialog = MyReportSetPrintDialog
        End If

        MyPrintDocument = New PrintDocument()

        With MyPrintDocument
            If blnUserPDFTitle = True Then
                If blnPdfOnServer = True Then
                    .DocumentName = (fngetServerFileName(StrPdfReporttitle))
                Else
                    .DocumentName = StrPdfReporttitle
                End If
            Else
                .DocumentName = strGridReportTitle
            End If

            .PrinterSettings = MyPrintDialog.PrinterSettings
            .DefaultPageSettings.Margins = marg
        End With


        ' The loan printer also receives the two footer strings strGridFooter and strGridFooter1,
        ' which the other grid printers in this file do not get.
        MyLoanDataGridViewPrinter = New clsLoanDataGridViewPrinter(Dgv, MyPrintDocument, False, True, strGridReportTitle, Color.Black, True, True, strGridSubHead, strGridFooter, strGridFooter1, blnPrintCurrentDateTime, StringAlignment.Far)
        MyDataGridViewPrinter = Nothing
        MyTreeGridViewPrinter = Nothing
        MyJVDataGridViewPrinter = Nothing
        MyLedgerDataGridViewPrinter = Nothing
        MyTBALTGVDataGridViewPrinter = Nothing
        MyTBALTGVTreeGridViewPrinter = Nothing
        MyDataGridViewPanelPrinter = Nothing
        MyPanelPrinter = Nothing
        MyLabelPrinter = Nothing
        MyMultipleDataGridViewPrinter = Nothing

        Return True
    End Function

    ''' <summary>
    ''' Sets up a plain grid report, then either sends it straight to the printer or shows the
    ''' standard preview dialog modally.
    ''' </summary>
    Public Sub PrintPreview(ByVal DGV As System.Windows.Forms.DataGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal blnPrintToPrinter As Boolean = False)
        ' SetupThePrinting returning False means the dialog was cancelled, and then nothing
        ' happens.
        If SetupThePrinting(DGV, objOri, False, False) = True Then
            If blnPrintToPrinter = True Then
                MyPrintDocument.Print()
            Else
                ' The preview here is a local standard PrintPreviewDialog, not the shared
                ' FrmPriview, and it is disposed once the user closes it.
                Dim MyPrintPreviewDialog As New PrintPreviewDialog()

                MyPrintPreviewDialog.Document = MyPrintDocument
                MyPrintPreviewDialog.ShowDialog()
                MyPrintPreviewDialog.Dispose()
            End If


        End If
    End Sub

    ''' <summary>
    ''' Sets up through SetupThePrintingPDF and calls Print on the document at once; the FrmPriview
    ''' instance only holds the document and is never shown.
    ''' </summary>
    Public Sub PrintPreviewPdf(ByVal DGV As System.Windows.Forms.DataGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait)
        If SetupThePrintingPDF(DGV, objOri) = True Then
            MyPrintPreviewDialog = New FrmPriview(Me)
            MyPrintPreviewDialog.Document = MyPrintDocument
            MyPrintPreviewDialog.Document.Print()
        End If
    End Sub

    ''' <summary>
    ''' Prints a journal voucher grid directly, or shows it maximized at 100 percent zoom in the
    ''' shared FrmPriview window.
    ''' </summary>
    Public Sub JVPrintPreview(ByVal DGV As System.Windows.Forms.DataGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal blnPrintToPrinter As Boolean = False)
        If SetupTheJVPrinting(DGV, objOri) = True Then
            If blnPrintToPrinter = True Then
                MyPrintDocument.Print()
            Else

                MyPrintPreviewDialog = New FrmPriview(Me)
                With MyPrintPreviewDialog
                    .Document = MyPrintDocument
                    .WindowState = System.Windows.Forms.FormWindowState.Maximized
                    ' AutoZoom is switched off first so the fixed zoom of 1, meaning actual size,
                    ' is not replaced by a fit-to-window size.
                    .PrintPreviewControl.AutoZoom = False
                    .PrintPreviewControl.Zoom = 1
                    .TotalPages = inttotpages
                    ' ShowDialog blocks until the preview closes, so the BringToFront call after
                    ' it runs only once the window is already closed.
                    .ShowDialog()
                    .BringToFront()

                End With
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as JVPrintPreview, but it goes through SetupTheLedgerPrinting and passes on
    ''' blnIsLedHdWiseSumm.
    ''' </summary>
    Public Sub LedgerPrintPreview(ByVal DGV As System.Windows.Forms.DataGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal blnIsLedHdWiseSumm As Boolean = False, Optional ByVal blnPrintToPrinter As Boolean = False)
        If SetupTheLedgerPrinting(DGV, objOri, blnIsLedHdWiseSumm) = True Then
            If blnPrintToPrinter = True Then
                MyPrintDocument.Print()
            Else

                MyPrintPreviewDialog = New FrmPriview(Me)

                With MyPrintPreviewDialog
                    .Document = MyPrintDocument
                    .WindowState = System.Windows.Forms.FormWindowState.Maximized
                    .PrintPreviewControl.AutoZoom = False
                    .PrintPreviewControl.Zoom = 1
                    .TotalPages = inttotpages
                    .ShowDialog()
                    .BringToFront()

                End With

            End If
        End If
    End Sub

    ''' <summary>
    ''' Overload for the other TreeGridView type; unlike the loan, ledger and voucher previews, it
    ''' opens the preview modelessly.
    ''' </summary>
    Public Sub TBALTGVPrintPreview(ByVal TGV1 As AdvancedDataGridView.TreeGridView, ByVal TGV2 As AdvancedDataGridView.TreeGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal blnPrintToPrinter As Boolean = False)
        If SetupTheTBALTGVPrinting(TGV1, TGV2, objOri) = True Then
            If blnPrintToPrinter = True Then
                MyPrintDocument.Print()
            Else

                MyPrintPreviewDialog = New FrmPriview(Me)

                With MyPrintPreviewDialog
                    .Document = MyPrintDocument
                    .WindowState = System.Windows.Forms.FormWindowState.Maximized
                    .PrintPreviewControl.AutoZoom = False
                    .PrintPreviewControl.Zoom = 1
                    .TotalPages = inttotpages
                    ' Show returns at once, so this method ends while the preview stays open, and
                    ' BringToFront lifts the new window above the calling form.
                    .Show()
                    .BringToFront()

                End With

            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the overload above for AdvancedTreeGridView grids; this is the overload whose
    ''' setup is shown in this file.
    ''' </summary>
    Public Sub TBALTGVPrintPreview(ByVal TGV1 As AdvancedTreeGridView.TreeGridView, ByVal TGV2 As AdvancedTreeGridView.TreeGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal blnPrintToPrinter As Boolean = False)
        If SetupTheTBALTGVPrinting(TGV1, TGV2, objOri) = True Then
            If blnPrintToPrinter = True Then
                MyPrintDocument.Print()
            Else

                MyPrintPreviewDialog = New FrmPriview(Me)

                With MyPrintPreviewDialog
                    .Document = MyPrintDocument
                    .WindowState = System.Windows.Forms.FormWindowState.Maximized
                    .PrintPreviewControl.AutoZoom = False
                    .PrintPreviewControl.Zoom = 1
                    .TotalPages = inttotpages
                    .Show()
                    .BringToFront()

                End With

            End If
        End If
    End Sub
    ''' <summary>
    ''' Prints a loan grid directly, or shows it modally and maximized at actual size in FrmPriview.
    ''' </summary>
    Public Sub LoanPrintPreview(ByVal DGV As System.Windows.Forms.DataGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal blnPrintToPrinter As Boolean = False)
        If SetupTheLoanPrinting(DGV, objOri) = True Then
            If blnPrintToPrinter = True Then
                MyPrintDocument.Print()
            Else
                MyPrintPreviewDialog = New FrmPriview(Me)
                Dim printpre As New PrintPreviewControl

                With MyPrintPreviewDialog
                    .Document = MyPrintDocument
                    .WindowState = System.Windows.Forms.FormWindowState.Maximized
                    .PrintPreviewControl.AutoZoom = False
                    .PrintPreviewControl.Zoom = 1
                    .TotalPages = inttotpages
                    .ShowDialog()
                    .BringToFront()
                End With
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs once per page while the document prints or previews, and draws with the first printer
    ''' field that is set, checked in the order written here.
    ''' </summary>
    Private Sub MyPrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles MyPrintDocument.PrintPage
        ' HasMorePages starts False, so printing stops after this page unless the chosen printer
        ' reports that more pages follow.
        Dim HasMorePages As Boolean

        Dim MyTotalPages As Integer = 0

        If Not MyDataGridViewPrinter Is Nothing Then
            ' A page number of 0 means no page has been drawn yet, so the print-date setting is
            ' copied only before the first page.
            If MyDataGridViewPrinter.proPageNumber = 0 Then
                MyDataGridViewPrinter.PrintDatetime = blnPrintCurrentDateTime
            End If
            ' DrawDatagridView draws one page onto the page's Graphics and returns True while rows
            ' remain.
            HasMorePages = MyDataGridViewPrinter.DrawDatagridView(e.Graphics)

            ' The total follows the printer's own page counter when it is nonzero; otherwise
            ' inttotpages is just increased, so a printer stuck at 0 still counts pages drawn,
            ' e.g. three calls from 0 give 3.
            If MyDataGridViewPrinter.proPageNumber <> 0 Then
                inttotpages = MyDataGridViewPrinter.proPageNumber
            Else
                inttotpages = inttotpages + 1
            End If
            If inttotpages <> 0 Then
                If Not MyPrintPreviewDialog Is Nothing Then
                    ' The label on the shared preview window is refreshed after every page, so it
                    ' shows the running total as pages are rendered.
                    MyPrintPreviewDialog.lbltotpages.Text = "Total Pages : " & inttotpages
                End If

            End If
        ElseIf Not MyTreeGridViewPrinter Is Nothing Then
            If MyTreeGridViewPrinter.proPageNumber = 0 Then
                MyTreeGridViewPrinter.PrintDatetime = blnPrintCurrentDateTime
            End If
            HasMorePages = MyTreeGridViewPrinter.DrawDatagridView(e.Graphics)
            If MyTreeGridViewPrinter.proPageNumber <> 0 Then
                inttotpages = MyTreeGridViewPrinter.proPageNumber
            Else
                inttotpages = inttotpages + 1
            End If

            If inttotpages <> 0 Then
                If Not MyPrintPreviewDialog Is Nothing Then
                    MyPrintPreviewDialog.lbltotpages.Text = "Total Pages : " & inttotpages
                End If

            End If
        ElseIf Not MyMultipleDataGridViewPrinter Is Nothing Then
            ' Unlike the other branches, the date flag is copied before every page, not only when
            ' the page number is 0.
            MyMultipleDataGridViewPrinter.PrintDatetime = blnPrintCurrentDateTime
            HasMorePages = MyMultipleDataGridViewPrinter.DrawDatagridView(e.Graphics)

            If MyMultipleDataGridViewPrinter.proPageNumber <> 0 Then
                inttotpages = MyMultipleDataGridViewPrinter.proPageNumber
            Else
                inttotpages = inttotpages + 1
            End If
            If inttotpages <> 0 Then
                If Not MyPrintPreviewDialog Is Nothing Then
                    MyPrintPreviewDialog.lbltotpages.Text = "Total Pages : " & inttotpages
                End If

            End If
        ElseIf Not MyLoanDataGridViewPrinter Is Nothing Then
            ' When ProContinue is False, the loan printer's page counter and column positions are
            ' reset on every page, so each page is laid out again from the start.
            If MyLoanDataGridViewPrinter.ProContinue = False Then
                MyLoanDataGridViewPrinter.proPageNumber = 0
                MyLoanDataGridViewPrinter.ColumnPoints = New List(Of Integer())
            End If
            If MyLoanDataGridViewPrinter.proPageNumber = 0 Then
                MyLoanDataGridViewPrinter.PrintDatetime = blnPrintCurrentDateTime
            End If
            HasMorePages = MyLoanDataGridViewPrinter.DrawDatagridView(e.Graphics)
            If MyLoanDataGridViewPrinter.proPageNumber <> 0 Then
                inttotpages = MyLoanDataGridViewPrinter.proPageNumber
            Else
                inttotpages = inttotpages + 1
            End If
            If inttotpages <> 0 Then
                If Not MyPrintPreviewDialog Is Nothing Then
                    MyPrintPreviewDialog.lbltotpages.Text = "Total Pages : " & inttotpages
                End If

            End If
        ElseIf Not MyTBALTGVDataGridViewPrinter Is Nothing Then
            If MyTBALTGVDataGridViewPrinter.proPageNumber = 0 Then
                MyTBALTGVDataGridViewPrinter.PrintDatetime = blnPrintCurrentDateTime
            End If
            HasMorePages = MyTBALTGVDataGridViewPrinter.DrawDatagridView(e.Graphics)
            If MyTBALTGVDataGridViewPrinter.proPageNumber <> 0 Then
                inttotpages = MyTBALTGVDataGridViewPrinter.proPageNumber
            Else
                inttotpages = inttotpages + 1
            End If
            If inttotpages <> 0 Then
                If Not MyPrintPreviewDialog Is Nothing Then
                    MyPrintPreviewDialog.lbltotpages.Text = "Total Pages : " & inttotpages
                End If

            End If
        ElseIf Not MyTBALTGVTreeGridViewPrinter Is Nothing Then
            If MyTBALTGVTreeGridViewPrinter.proPageNumber = 0 Then
                MyTBALTGVTreeGridViewPrinter.PrintDatetime = blnPrintCurrentDateTime
            End If
            HasMorePages = MyTBALTGVTreeGridViewPrinter.DrawDatagridView(e.Graphics)
            If MyTBALTGVTreeGridViewPrinter.proPageNumber <> 0 Then
                inttotpages = MyTBALTGVTreeGridViewPrinter.proPageNumber
            Else
                inttotpages = inttotpages + 1
            End If
            If inttotpages <> 0 Then
                If Not MyPrintPreviewDialog Is Nothing Then
                    MyPrintPreviewDialog.lbltotpages.Text = "Total Pages : " & inttotpages
                End If

            End If
        ElseIf Not MyLedgerDataGridViewPrinter Is Nothing Then
            If MyLedgerDataGridViewPrinter.proPageNumber = 0 Then
                MyLedgerDataGridViewPrinter.PrintDatetime = blnPrintCurrentDateTime
            End If
            HasMorePages = MyLedgerDataGridViewPrinter.DrawDatagridView(e.Graphics)
            If MyLedgerDataGridViewPrinter.proPageNumber <> 0 Then
                inttotpages = MyLedgerDataGridViewPrinter.proPageNumber
            Else
                inttotpages = inttotpages + 1
            End If
            If inttotpages <> 0 Then
                If Not MyPrintPreviewDialog Is Nothing Then
                    MyPrintPreviewDialog.lbltotpages.Text = "Total Pages : " & inttotpages
                End If

            End If
        ElseIf Not MyDataGridViewPanelPrinter Is Nothing Then
            ' This branch updates the label without the nonzero check, but inttotpages is already
            ' at least 1 after the step above unless the printer's counter is negative.
            If MyDataGridViewPanelPrinter.proPageNumber = 0 Then
                MyDataGridViewPanelPrinter.PrintDatetime = blnPrintCurrentDateTime
            End If
            HasMorePages = MyDataGridViewPanelPrinter.DrawDataGridView(e.Graphics)
            If MyDataGridViewPanelPrinter.proPageNumber <> 0 Then
                inttotpages = MyDataGridViewPanelPrinter.proPageNumber
            Else
                inttotpages = inttotpages + 1
            End If
            If Not MyPrintPreviewDialog Is Nothing Then
                MyPrintPreviewDialog.lbltotpages.Text = "Total Pages : " & inttotpages
            End If
        ElseIf Not MyPanelPrinter Is Nothing Then
            If MyPanelPrinter.proPageNumber = 0 Then
                MyPanelPrinter.PrintDatetime = blnPrintCurrentDateTime
            End If
            HasMorePages = MyPanelPrinter.DrawDataGridView(e.Graphics)
            ' The panel printer sets e.HasMorePages itself, and on the last page stores the final
            ' count on the preview: 1 when its counter stayed at 0, otherwise the counter.
            If HasMorePages Then
                e.HasMorePages = True
            Else
                If MyPanelPrinter.proPageNumber = 0 Then
                    MyPrintPreviewDialog.TotalPages = 1
                Else
                    MyPrintPreviewDialog.TotalPages = MyPanelPrinter.proPageNumber
                End If
            End If

            If MyPanelPrinter.proPageNumber <> 0 Then
                inttotpages = MyPanelPrinter.proPageNumber
            Else
                inttotpages = inttotpages + 1
            End If
            If inttotpages <> 0 Then
                If Not MyPrintPreviewDialog Is Nothing Then
                    MyPrintPreviewDialog.lbltotpages.Text = "Total Pages : " & inttotpages
                End If

            End If

        ElseIf Not MyLabelPrinter Is Nothing Then
            ' Label printing does not draw a print date and does not change inttotpages; only the
            ' preview's TotalPages is set on the last page.
            HasMorePages = MyLabelPrinter.DrawDataGridView(e.Graphics)
            If HasMorePages Then
                e.HasMorePages = True
            Else
                If MyLabelPrinter.proPageNumber = 0 Then
                    MyPrintPreviewDialog.TotalPages = 1
                Else
                    MyPrintPreviewDialog.TotalPages = MyLabelPrinter.proPageNumber
                End If
            End If
        Else
            ' Any case not matched above falls through to the journal voucher printer.
            If MyJVDataGridViewPrinter.proPageNumber = 0 Then
                MyJVDataGridViewPrinter.PrintDatetime = blnPrintCurrentDateTime
            End If
            HasMorePages = MyJVDataGridViewPrinter.DrawDatagridView(e.Graphics)
            If MyJVDataGridViewPrinter.proPageNumber <> 0 Then
                inttotpages = MyJVDataGridViewPrinter.proPageNumber
            Else
                inttotpages = inttotpages + 1
            End If
            If inttotpages <> 0 Then
                If Not MyPrintPreviewDialog Is Nothing Then
                    MyPrintPreviewDialog.lbltotpages.Text = "Total Pages : " & inttotpages
                End If

            End If
        End If

        ' Setting e.HasMorePages to True makes PrintDocument raise PrintPage again for the next
        ' page.
        If HasMorePages = True Then
            e.HasMorePages = True
        End If

    End Sub

    'New printing Concepts
    Public Sub HideColumns(ByVal Dgv As System.Windows.Forms.DataGridView)
        ' Only columns that are visible and have an empty Tag are hidden and marked "Hidden", so
        ' ShowColumns later restores just these columns; a column hit by several selected cells is
        ' handled once, because it is already invisible the second time.
        With Dgv
            For i As Integer = 0 To .SelectedCells.Count - 1
                Dim Cell As System.Windows.Forms.DataGridViewCell = .SelectedCells(i)
                If Dgv.Columns(Cell.ColumnIndex).Tag = "" And Dgv.Columns(Cell.ColumnIndex).Visible = True Then
                    Dgv.Columns(Cell.ColumnIndex).Tag = "Hidden"
                    Dgv.Columns(Cell.ColumnIndex).Visible = False
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Hides one column of a legacy DataGrid table style by setting its width to 0, and returns the
    ''' same style object it received.
    ''' </summary>
    Public Function HideColumnsts(ByVal ts As System.Windows.Forms.DataGridTableStyle, ByVal index As Integer) As System.Windows.Forms.DataGridTableStyle
        With ts
            .GridColumnStyles(index).Width = 0
        End With
        Return (ts)
    End Function


    ''' <summary>
    ''' Wrapping is set for the whole column of each selected cell, not only for the cell itself.
    ''' </summary>
    Public Sub WrapText(ByVal Dgv As System.Windows.Forms.DataGridView, ByVal blnWrap As Boolean)
        With Dgv
            For i As Integer = 0 To .SelectedCells.Count - 1
                Dim Cell As System.Windows.Forms.DataGridViewCell = .SelectedCells(i)
                If blnWrap = True Then
                    Dgv.Columns(Cell.ColumnIndex).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                Else
                    Dgv.Columns(Cell.ColumnIndex).DefaultCellStyle.WrapMode = DataGridViewTriState.False
                End If
            Next
            ' Rows are resized after the wrap change so their heights fit the wrapped or unwrapped
            ' text.
            Dgv.AutoResizeRows()
        End With
    End Sub

    ''' <summary>
    ''' At least one cell must be selected, or SelectedCells(0) throws. Every column between the
    ''' outermost selected cells' columns is checked. For example, selecting cells in columns 2
    ''' and 6 restores columns 3 to 5 if they are marked "Hidden".
    ''' </summary>
    Public Sub ShowColumns(ByVal Dgv As System.Windows.Forms.DataGridView)
        Dim ColumnIndex As Integer
        With Dgv
            Dim iColumn1 As Integer = .SelectedCells(0).ColumnIndex
            Dim iColumn2 As Integer = .SelectedCells(Dgv.SelectedCells.Count - 1).ColumnIndex
            Dim ColFrom As Integer = Math.Min(iColumn1, iColumn2)
            Dim ColTo As Integer = Math.Max(iColumn1, iColumn2)
            ' The first and last selected cells need not hold the lowest and highest column
            ' indices, so every selected cell widens the range; columns in the range without the
            ' "Hidden" tag are left as they are.
            For Each cell As DataGridViewCell In .SelectedCells
                ColFrom = Math.Min(ColFrom, cell.ColumnIndex)
                ColTo = Math.Max(ColTo, cell.ColumnIndex)
            Next
            For ColumnIndex = ColFrom To ColTo
                Dim Column As System.Windows.Forms.DataGridViewColumn = Dgv.Columns(ColumnIndex)
                If Column.Tag = "Hidden" Then
                    Column.Tag = ""
                    Column.Visible = True
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Sets the title to the logged-in person and financial year followed by two blank lines,
    ''' stores the subheading, and resets the page count to 0 before previewing, so totals do not
    ''' carry over from an earlier report.
    ''' </summary>
    Public Sub prcPrintPreview(ByVal strGridPassedSubHead As String, ByVal dgv As System.Windows.Forms.DataGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal blnPrintToPrinter As Boolean = False, Optional ByVal blnIncHt As Boolean = False)
        strGridReportTitle = pbstrLogInPersonName & "     F.Y." & pbstrFinancialYear & vbCrLf & vbCrLf
        strGridSubHead = strGridPassedSubHead
        inttotpages = 0
        Call PrintPreview(dgv, objOri, blnPrintToPrinter)

    End Sub

    ''' <summary>
    ''' Same title rule as prcPrintPreview, but with one subheading per grid for the two-grid
    ''' printer.
    ''' </summary>
    Public Sub prcPrintPreviewMultipleDgv(ByVal strGridPassedSubHead1 As String, ByVal strGridPassedSubHead2 As String, ByVal DGV1 As System.Windows.Forms.DataGridView, ByVal DGV2 As System.Windows.Forms.DataGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal blnPrintToPrinter As Boolean = False)
        strGridReportTitle = pbstrLogInPersonName & "     F.Y." & pbstrFinancialYear & vbCrLf & vbCrLf
        strGridSubHeadDGV1 = strGridPassedSubHead1
        strGridSubHeadDGV2 = strGridPassedSubHead2
        inttotpages = 0
        Call PrintPreviewMultipleDgv(DGV1, DGV2, objOri, blnPrintToPrinter)
    End Sub

    ''' <summary>
    ''' An empty strGridReportTit gives a default title of company name plus financial year; any
    ''' other value is used as the title unchanged.
    ''' </summary>
    Public Sub prcPrintPanelPreview(ByVal strGridPassedSubHead As String, ByVal dgv As System.Windows.Forms.DataGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal PrintCenterOnPage As Boolean = True, Optional ByVal strGridReportTit As String = "")
        If strGridReportTit = "" Then
            strGridReportTitle = pbstrCompanyName & "     F.Y." & pbstrFinancialYear & vbCrLf & vbCrLf
        Else
            strGridReportTitle = strGridReportTit
        End If
        strGridSubHead = strGridPassedSubHead
        PrintPanelPreview(dgv, objOri, PrintCenterOnPage)

    End Sub

    ''' <summary>
    ''' Sets up panel or plain grid printing and shows it modally in FrmPriview; a cancelled print
    ''' dialog skips the preview.
    ''' </summary>
    Public Sub PrintPanelPreview(ByVal DGV As System.Windows.Forms.DataGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal PrintCenterOnPage As Boolean = True)
        If SetupThePrintingPanel(DGV, objOri, PrintCenterOnPage) = True Then
            MyPrintPreviewDialog = New FrmPriview(Me)

            MyPrintPreviewDialog.Document = MyPrintDocument
            MyPrintPreviewDialog.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Read by SetupTheChequePrinting, which resets it to True after each setup or cancel, so a
    ''' False value applies only to the next cheque print.
    ''' </summary>
    Public Property WithPaging() As Boolean
        Get
            Return BlnWithPaging
        End Get
        Set(ByVal value As Boolean)
            BlnWithPaging = value
        End Set
    End Property

    ''' <summary>
    ''' Prepares cheque printing from a data table and a template table; the height, width, top and
    ''' left margins and units are passed on to clsPanelPrinter unchanged.
    ''' </summary>
    Private Function SetupTheChequePrinting(ByVal dtdata As DataTable, ByVal dtTemplateData As DataTable, ByVal dblHieght As Double, ByVal dblWidth As Double, ByVal dblTopM As Double, ByVal dblLeftM As Double, ByVal intUnits As Integer, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal PrintCenterOnPage As Boolean = True) As Boolean
        Dim MyPrintDialog As New PrintDialog()

        With MyPrintDialog
            .AllowCurrentPage = False
            .AllowPrintToFile = False
            .AllowSelection = False
            ' Duplex is set only when the printer reports that it can duplex.
            If .PrinterSettings.CanDuplex = True Then
                .PrinterSettings.Duplex = System.Drawing.Printing.Duplex.Default
            End If
            ' The page-range choice in the dialog depends on BlnWithPaging, so with paging off the
            ' user cannot pick pages.
            .AllowSomePages = BlnWithPaging
            .PrintToFile = False
            .ShowHelp = False
            .ShowNetwork = False
            .UseEXDialog = True
            .PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape

        End With

        If MyPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            ' A cancel also resets BlnWithPaging to True, so the next cheque print starts with
            ' paging again.
            BlnWithPaging = True
            Return False
        End If

        MyPrintDocument = New PrintDocument()

        With MyPrintDocument
            .DocumentName = strGridReportTitle

            .PrinterSettings = MyPrintDialog.PrinterSettings
            ' Cheques use even 0.1-inch margins on all sides.
            .DefaultPageSettings.Margins = New Margins(10, 10, 10, 10)
        End With

        MyPanelPrinter = New clsPanelPrinter(dtdata, dtTemplateData, MyPrintDocument, PrintCenterOnPage, True, strGridReportTitle, Color.Black, True, True, strGridSubHead, True, StringAlignment.Far, True, dblHieght, dblWidth, dblTopM, dblLeftM, intUnits)
        With MyPanelPrinter
            .WithPaging = BlnWithPaging
            .FromPage = MyPrintDocument.PrinterSettings.FromPage
            ' ToPage and PrintRange are read from the dialog's settings, which are the same
            ' settings object assigned to the document above.
            .ToPage = MyPrintDialog.PrinterSettings.ToPage
            .proPrintType = MyPrintDialog.PrinterSettings.PrintRange
        End With
        MyTreeGridViewPrinter = Nothing
        MyJVDataGridViewPrinter = Nothing
        MyLedgerDataGridViewPrinter = Nothing
        MyTBALTGVDataGridViewPrinter = Nothing
        MyTBALTGVTreeGridViewPrinter = Nothing
        MyLoanDataGridViewPrinter = Nothing
        MyDataGridViewPanelPrinter = Nothing
        MyDataGridViewPrinter = Nothing
        MyLabelPrinter = Nothing
        MyMultipleDataGridViewPrinter = Nothing
        ' BlnWithPaging goes back to True once it has been handed to the panel printer.
        BlnWithPaging = True
        MyDataGridViewPrinter = Nothing
        Return True

    End Function

    ''' <summary>
    ''' Prepares panel-style grid printing: a plain grid printer when HdrPanel is Nothing, otherwise
    ''' a printer that also draws HdrPanel and FotPanel.
    ''' </summary>
    Private Function SetupThePrintingPanel(ByVal Dgv As System.Windows.Forms.DataGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal PrintCenterOnPage As Boolean = True) As Boolean
        Dim MyPrintDialog As New PrintDialog()

        With MyPrintDialog
            .AllowCurrentPage = False
            .AllowPrintToFile = False
            .AllowSelection = False
            .AllowSomePages = False
            .PrintToFile = False
            ' This later assignment is the one in effect, so print-to-file is offered in this
            ' dialog.
            .AllowPrintToFile = True
            .ShowHelp = False
            .ShowNetwork = False
            .UseEXDialog = True
            .PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape

        End With

        If MyPrintDialog.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Return False
        End If

        MyPrintDocument = New PrintDocument()

        With MyPrintDocument
            .DocumentName = strGridReportTitle

            .PrinterSettings = MyPrintDialog.PrinterSettings
            .DefaultPageSettings.Margins = New Margins(10, 10, 10, 10)
        End With

        If IsNothing(HdrPanel) Then
            MyDataGridViewPrinter = New clsDataGridViewPrinter(Dgv, MyPrintDocument, PrintCenterOnPage, True, strGridReportTitle, Color.Black, True, True, strGridSubHead, blnPrintCurrentDateTime, StringAlignment.Far, False)
            MyTreeGridViewPrinter = Nothing
            MyJVDataGridViewPrinter = Nothing
            MyLedgerDataGridViewPrinter = Nothing
            MyTBALTGVDataGridViewPrinter = Nothing
            MyTBALTGVTreeGridViewPrinter = Nothing
            MyLoanDataGridViewPrinter = Nothing
            MyDataGridViewPanelPrinter = Nothing
            MyPanelPrinter = Nothing
            MyLabelPrinter = Nothing
        Else
            ' blnPrintOnEachPg is passed together with the header and footer panels, along with
            ' whether to center the content on the page.
            MyDataGridViewPanelPrinter = New clsDataGridViewPanelPrinter(Dgv, HdrPanel, FotPanel, blnPrintOnEachPg, MyPrintDocument, PrintCenterOnPage, True, strGridReportTitle, Color.Black, True, True, strGridSubHead, blnPrintCurrentDateTime, StringAlignment.Far)
            MyDataGridViewPrinter = Nothing
            MyTreeGridViewPrinter = Nothing
            MyJVDataGridViewPrinter = Nothing
            MyLedgerDataGridViewPrinter = Nothing
            MyTBALTGVDataGridViewPrinter = Nothing
            MyTBALTGVTreeGridViewPrinter = Nothing
            MyLoanDataGridViewPrinter = Nothing
            MyPanelPrinter = Nothing
            MyLabelPrinter = Nothing
            MyMultipleDataGridViewPrinter = Nothing
        End If


        Return True

    End Function

    ''' <summary>
    ''' Resets the page count and previews using whatever strGridReportTitle and strGridSubHead
    ''' already hold; strBname and the passed subheading are not applied here.
    ''' </summary>
    Public Sub prcPrintPreviewforBRS(ByVal strBname As String, ByVal strGridPassedSubHead As String, ByVal dgv As System.Windows.Forms.DataGridView, Optional objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal blnPrintToPrinter As Boolean = False)
        inttotpages = 0
        Call PrintPreview(dgv, objOri, blnPrintToPrinter)

    End Sub

    ''' <summary>
    ''' True makes every column sortable by clicking its header; False makes every column
    ''' unsortable; a grid with no columns is left unchanged.
    ''' </summary>
    Public Sub prcSetSortingStateOfDgv(ByVal dgv As DataGridView, ByVal checkState As Boolean)
        Dim index As Integer = 0

        If checkState = True Then
            With dgv
                For index = 0 To .Columns.Count - 1
                    .Columns(index).SortMode = DataGridViewColumnSortMode.Automatic
                Next
            End With
        Else
            With dgv
                For index = 0 To .Columns.Count - 1
                    .Columns(index).SortMode = DataGridViewColumnSortMode.NotSortable
                Next
            End With
        End If
    End Sub
End Class
