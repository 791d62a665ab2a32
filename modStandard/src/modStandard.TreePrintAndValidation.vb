' Provides the form's printing, grid-editing and lookup helpers. The prc*PrintPreview wrappers
' store a report title and sub-heading in shared fields and reset inttotpages to zero. They then
' hand off to a preview routine, which builds a configured PrintDocument and either prints it
' directly or opens it in a FrmPriview window. The tree-grid path runs through SetupThePrinting,
' which creates the clsTreeGridViewPrinter and clears every other printer field. The remaining
' helpers hide, show or wrap grid columns, refill combos, validate text with regular expressions,
' and open the matching help page.
Imports LibDLPP.Personalpack.DataLayer
Imports LibBLPP
Imports LibDLPP
Imports iTextSharp.text.pdf
Imports iTextSharp.text
Imports System.Configuration


Partial Public Class modStandard
    ''' <summary>
    ''' Declared WithEvents so that MyTreePrintDocument_PrintPage below receives its PrintPage
    ''' event.
    ''' </summary>
    Public WithEvents MyTreePrintDocument As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' Returns False only when the user cancels the print dialog. If MyReportSetPrintDialog is
    ''' already set, that dialog's settings are reused and no dialog is shown. On success,
    ''' MyPrintDocument and MyTreeGridViewPrinter are ready for PrintPreview to print or preview.
    ''' </summary>
    Private Function SetupThePrinting(ByVal TGV As AdvancedDataGridView.TreeGridView, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait) As Boolean
        Dim MyPrintDialog As PrintDialog = New PrintDialog()
        ' System.Drawing Margins are measured in hundredths of an inch, so this gives 0.4 inch on
        ' every side. The same object sets the document margins further down and goes into the
        ' orientation check.
        Dim Mymargin = New System.Drawing.Printing.Margins(40, 40, 40, 40)
        If MyReportSetPrintDialog Is Nothing Then
            With MyPrintDialog
                .AllowCurrentPage = False
                .AllowPrintToFile = False
                .AllowSelection = False
                .AllowSomePages = True
                .PrintToFile = False
                .ShowHelp = False
                .ShowNetwork = False
                .UseEXDialog = True
                ' With a template applied, the caller's orientation wins. Otherwise
                ' fnIsPrinterLandScape decides from the grid, the margins, the page bounds and the
                ' printer's current setting.
                If blnTemplateApplied = True Then
                    .PrinterSettings.DefaultPageSettings.Landscape = (objOri = PaperOrientation.Landscape)
                Else
                    .PrinterSettings.DefaultPageSettings.Landscape = fnIsPrinterLandScape(TGV, Mymargin, .PrinterSettings.DefaultPageSettings.Bounds, .PrinterSettings.DefaultPageSettings.Landscape)
                End If
            End With
            ' The empty OK branch falls through to build the document. Any other result stops
            ' printing.
            If MyPrintDialog.ShowDialog() = DialogResult.OK Then
            Else
                Return False
            End If
        Else
            MyPrintDialog = MyReportSetPrintDialog
        End If

        MyPrintDocument = New Printing.PrintDocument()
        With MyPrintDocument
            ' A user-supplied PDF title takes precedence over the grid title. When the PDF is
            ' produced on the server, the name first goes through fngetServerFileName.
            If blnUserPDFTitle = True Then
                If blnPdfOnServer = True Then
                    .DocumentName = fngetServerFileName(StrPdfReporttitle)
                Else
                    .DocumentName = StrPdfReporttitle
                End If
            Else
                .DocumentName = strGridReportTitle
            End If
            ' The document takes the dialog's printer settings, including any page range the user
            ' chose, so the printer below is given the same range.
            .PrinterSettings = MyPrintDialog.PrinterSettings
            .DefaultPageSettings.Margins = Mymargin
        End With

        ' The printer reads strGridReportTitle and strGridSubHead at this point, so callers must
        ' set them before calling this function, as the prc* wrappers do.
        MyTreeGridViewPrinter = New clsTreeGridViewPrinter(TGV, MyPrintDocument, True, True, strGridReportTitle, Drawing.Color.Black, True, True, strGridSubHead, blnPrintCurrentDateTime, StringAlignment.Far)
        MyTreeGridViewPrinter.FromPage = MyPrintDialog.PrinterSettings.FromPage
        MyTreeGridViewPrinter.ToPage = MyPrintDialog.PrinterSettings.ToPage
        ' FromPage, ToPage and PrintRange are copied so the printer can tell whether to draw every
        ' page or only the chosen span.
        MyTreeGridViewPrinter.proPrintType = MyPrintDialog.PrinterSettings.PrintRange

        ' Clearing every other printer field leaves MyTreeGridViewPrinter as the only one of these
        ' printer fields that is set.
        MyDataGridViewPrinter = Nothing
        MyJVDataGridViewPrinter = Nothing
        MyLedgerDataGridViewPrinter = Nothing
        MyTBALTGVDataGridViewPrinter = Nothing
        MyTBALTGVTreeGridViewPrinter = Nothing
        MyLoanDataGridViewPrinter = Nothing
        MyDataGridViewPanelPrinter = Nothing
        MyPanelPrinter = Nothing
        MyLabelPrinter = Nothing
        Return True
    End Function
    ''' <summary>
    ''' Prints or previews a cheque layout. The data, template and page measurements go straight to
    ''' SetupTheChequePrinting, and nothing happens when that returns False.
    ''' </summary>
    Public Sub ChequePrintPreview(ByVal dtData As DataTable, ByVal dtTemplateData As DataTable, ByVal dblHieght As Double, ByVal dblWidth As Double,
    ByVal dblTopM As Double, ByVal dblLeftM As Double, ByVal intUnits As Integer, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal PrintCenterOnPage As Boolean = True,
        Optional ByVal blnPrintToPrinter As Boolean = False)
        If SetupTheChequePrinting(dtData, dtTemplateData, dblHieght, dblWidth, dblTopM, dblLeftM, intUnits, objOri, PrintCenterOnPage) Then
            MyPrintPreviewDialog = New FrmPriview(Me)
            With MyPrintPreviewDialog
                .Document = MyPrintDocument
                ' The preview window is created and given the document in both cases. When
                ' blnPrintToPrinter is True, though, the document is printed and the window is
                ' never shown.
                If blnPrintToPrinter = True Then
                    MyPrintDocument.Print()
                Else
                    .WindowState = FormWindowState.Maximized
                    .PrintPreviewControl.AutoZoom = False
                    .PrintPreviewControl.Zoom = 1
                    ' Unlike the grid previews below, the cheque preview is modal, so this call
                    ' returns only after the window closes.
                    .ShowDialog()
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' The window opens non-modally with Show, so this sub returns while the preview is still open.
    ''' </summary>
    Public Sub PrintPreview(ByVal TGV As AdvancedDataGridView.TreeGridView, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait,
                           Optional ByVal blnPrintToPrinter As Boolean = False)


        If SetupThePrinting(TGV, objOri) Then
            If blnPrintToPrinter = True Then
                MyPrintDocument.Print()
            Else
                MyPrintPreviewDialog = New FrmPriview(Me)

                With MyPrintPreviewDialog
                    .Document = MyPrintDocument
                    .WindowState = FormWindowState.Maximized
                    .PrintPreviewControl.AutoZoom = False
                    .PrintPreviewControl.Zoom = 1
                    ' inttotpages is reset to zero by the prc* wrappers before they call here, so
                    ' this shows whatever count the code has stored by this point.
                    .TotalPages = CStr(inttotpages)
                    .Show()
                End With
            End If

        End If
    End Sub


    ''' <summary>
    ''' Follows the same flow as PrintPreview, but for two DataGridViews prepared by
    ''' SetupTheMultiplePrinting.
    ''' </summary>
    Public Sub PrintPreviewMultipleDgv(ByVal DGV1 As DataGridView, ByVal DGV2 As DataGridView, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait,
                          Optional ByVal blnPrintToPrinter As Boolean = False)

        If SetupTheMultiplePrinting(DGV1, DGV2, objOri) Then
            If blnPrintToPrinter = True Then
                MyPrintDocument.Print()
            Else
                MyPrintPreviewDialog = New FrmPriview(Me)
                With MyPrintPreviewDialog
                    .Document = MyPrintDocument
                    .WindowState = FormWindowState.Maximized
                    .PrintPreviewControl.AutoZoom = False
                    .PrintPreviewControl.Zoom = 1
                    .TotalPages = CStr(inttotpages)
                    .Show()
                End With
            End If

        End If
    End Sub
    ''' <summary>
    ''' DrawTGV draws one page per call and returns True while pages remain. HasMorePages is set
    ''' only in that case, so printing stops after the first page on which it returns False.
    ''' </summary>
    Private Sub MyTreePrintDocument_PrintPage(sender As Object, e As System.Drawing.Printing.PrintPageEventArgs) Handles MyTreePrintDocument.PrintPage
        Dim morePages As Boolean = MyTGVPrinter.DrawTGV(e.Graphics)
        If morePages = True Then
            e.HasMorePages = True
        End If
    End Sub
    ''' <summary>
    ''' Hides the column of each selected cell and tags it "Hidden", so that ShowColumns restores
    ''' only columns hidden this way. A column already tagged or already invisible is skipped, so a
    ''' column with several selected cells is processed once.
    ''' </summary>
    Public Sub HideColumns(ByVal Dgv As AdvancedDataGridView.TreeGridView)
        Dim i As Integer
        With Dgv
            For i = 0 To .SelectedCells.Count - 1
                With .SelectedCells(i)
                    If Dgv.Columns(.ColumnIndex).Tag = "" And Dgv.Columns(.ColumnIndex).Visible = True Then
                        Dgv.Columns(.ColumnIndex).Tag = "Hidden"
                        Dgv.Columns(.ColumnIndex).Visible = False
                    End If
                End With
            Next
        End With

    End Sub
    ''' <summary>
    ''' Applies the wrap choice to the whole column of each selected cell, not just to the cell
    ''' itself. AutoResizeRows then recomputes row heights for the new wrapping.
    ''' </summary>
    Public Sub WrapText(ByVal Dgv As AdvancedDataGridView.TreeGridView, ByVal blnWrap As Boolean)
        Dim i As Integer
        With Dgv
            For i = 0 To .SelectedCells.Count - 1
                With .SelectedCells(i)
                    If blnWrap = True Then
                        Dgv.Columns(.ColumnIndex).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    Else
                        Dgv.Columns(.ColumnIndex).DefaultCellStyle.WrapMode = DataGridViewTriState.False
                    End If
                End With
            Next
            Dgv.AutoResizeRows()
        End With

    End Sub
    ''' <summary>
    ''' Hidden columns cannot hold selected cells, so the range between the lowest and highest
    ''' selected column index is restored instead. For example, if cells in columns 2 and 5 are
    ''' selected, hidden columns 3 and 4 become visible again. Columns tagged "Hidden" get their tag
    ''' cleared; untagged invisible columns are left alone.
    ''' </summary>
    Public Sub ShowColumns(ByVal Dgv As AdvancedDataGridView.TreeGridView)
        Dim i As Integer

        Dim intStCol, intEndCol As Integer
        Dim Min, Max As Integer
        With Dgv
            ' The first and last selected cells only seed Min and Max. The loop that follows
            ' widens them over every selected cell, since selection order need not follow column
            ' order.
            intStCol = .SelectedCells(0).ColumnIndex
            intEndCol = .SelectedCells(Dgv.SelectedCells.Count - 1).ColumnIndex
            Min = Math.Min(intStCol, intEndCol)
            Max = Math.Max(intStCol, intEndCol)
            For i = 0 To .SelectedCells.Count - 1
                Min = Math.Min(Min, .SelectedCells(i).ColumnIndex)
                Max = Math.Max(Max, .SelectedCells(i).ColumnIndex)
            Next
            For i = Min To Max
                With Dgv.Columns(i)
                    If .Tag = "Hidden" Then
                        .Tag = ""
                        .Visible = True
                    End If
                End With
            Next
        End With

    End Sub
    ''' <summary>
    ''' Stores the header panel, footer panel and per-page flag in shared fields for later printing
    ''' code to read.
    ''' </summary>
    Public Sub prcSetPnl(ByVal Hdrpnl As Panel, ByVal FotPnl As Panel, ByVal blnPrntOnEachPg As Boolean)
        HdrPanel = Hdrpnl
        FotPanel = FotPnl
        blnPrintOnEachPg = blnPrntOnEachPg
    End Sub

    Public Sub prcChequePrintPreview(ByVal strGridPassedSubHead As String, ByVal dtData As DataTable, ByVal dtTemplateData As DataTable, ByVal dblHieght As Double, ByVal dblWidth As Double,
       ByVal dblTopM As Double, ByVal dblLeftM As Double, ByVal intUnits As Integer, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal PrintCenterOnPage As Boolean = True, Optional ByVal strGridReportTit As String = "",
       Optional ByVal blnPrinttoprinter As Boolean = False)
        ' An empty title means the default is used: company name and financial year, followed by
        ' two line breaks that leave space below the heading.
        If strGridReportTit = "" Then
            strGridReportTitle = pbstrCompanyName & "     F.Y.(" & pbstrFinancialYear & ")" & vbCrLf & vbCrLf
        Else
            strGridReportTitle = strGridReportTit
        End If
        strGridSubHead = strGridPassedSubHead
        ChequePrintPreview(dtData, dtTemplateData, dblHieght, dblWidth, dblTopM, dblLeftM, intUnits, objOri, PrintCenterOnPage, blnPrinttoprinter)
    End Sub
    ''' <summary>
    ''' Builds the title from the logged-in person and period, then resets the page count before
    ''' previewing a tree grid.
    ''' </summary>
    Public Sub prcPrintPreview(ByVal strGridPassedSubHead As String, ByVal TGV As AdvancedDataGridView.TreeGridView,
                             Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait,
                           Optional ByVal blnPrintToPrinter As Boolean = False)
        strGridReportTitle = pbstrLogInPersonName & "     F.Y." & pbstrLogInPeriod & vbCrLf & vbCrLf
        strGridSubHead = strGridPassedSubHead
        inttotpages = 0
        PrintPreview(TGV, objOri, blnPrintToPrinter)
    End Sub

    ''' <summary>
    ''' Uses the same title and page-count reset as prcPrintPreview, but sends a DataGridView to
    ''' PrintPreviewPdf.
    ''' </summary>
    Public Sub prcPrintPreviewPDF(ByVal strGridPassedSubHead As String, ByVal dgv As DataGridView,
                                 Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait)
        strGridReportTitle = pbstrLogInPersonName & "     F.Y." & pbstrLogInPeriod & vbCrLf & vbCrLf
        strGridSubHead = strGridPassedSubHead
        inttotpages = 0
        PrintPreviewPdf(dgv, objOri)
    End Sub

    ''' <summary>
    ''' Adds a "Pan No" line to the title. This overload takes AdvancedDataGridView grids; the next
    ''' one takes AdvancedTreeGridView grids and otherwise behaves the same.
    ''' </summary>
    Public Sub prcTBALTGVPrintPreview(ByVal strGridPassedSubHead As String, ByVal TGV1 As AdvancedDataGridView.TreeGridView, ByVal TGV2 As AdvancedDataGridView.TreeGridView, ByVal PanNo As String,
                            Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait,
                          Optional ByVal blnPrintToPrinter As Boolean = False)
        strGridReportTitle = pbstrLogInPersonName & "     F.Y." & pbstrLogInPeriod & vbCrLf & "Pan No   " & PanNo & vbCrLf & vbCrLf
        strGridSubHead = strGridPassedSubHead
        inttotpages = 0
        TBALTGVPrintPreview(TGV1, TGV2, objOri, blnPrintToPrinter)
    End Sub

    Public Sub prcTBALTGVPrintPreview(ByVal strGridPassedSubHead As String, ByVal TGV1 As AdvancedTreeGridView.TreeGridView, ByVal TGV2 As AdvancedTreeGridView.TreeGridView, ByVal PanNo As String,
                           Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait,
                         Optional ByVal blnPrintToPrinter As Boolean = False)
        strGridReportTitle = pbstrLogInPersonName & "     F.Y." & pbstrLogInPeriod & vbCrLf & "Pan No   " & PanNo & vbCrLf & vbCrLf
        strGridSubHead = strGridPassedSubHead
        inttotpages = 0
        TBALTGVPrintPreview(TGV1, TGV2, objOri, blnPrintToPrinter)
    End Sub
    ''' <summary>
    ''' Sets the title with a space after "F.Y." and resets the page count before JVPrintPreview
    ''' runs.
    ''' </summary>
    Public Sub prcJVPrintPreview(ByVal strGridPassedSubHead As String, ByVal dgv As DataGridView,
                            Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait,
                          Optional ByVal blnPrintToPrinter As Boolean = False)
        strGridReportTitle = pbstrLogInPersonName & "     F.Y. " & pbstrLogInPeriod & vbCrLf & vbCrLf
        strGridSubHead = strGridPassedSubHead
        inttotpages = 0
        JVPrintPreview(dgv, objOri, blnPrintToPrinter)
    End Sub
    ''' <summary>
    ''' blnIsLedHdWiseSumm is passed unchanged to LedgerPrintPreview.
    ''' </summary>
    Public Sub prcLedgerPrintPreview(ByVal strGridPassedSubHead As String, ByVal dgv As DataGridView,
                           Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal blnIsLedHdWiseSumm As Boolean = False,
                         Optional ByVal blnPrintToPrinter As Boolean = False)
        strGridReportTitle = pbstrLogInPersonName & "     F.Y. " & pbstrLogInPeriod & vbCrLf & vbCrLf
        strGridSubHead = strGridPassedSubHead
        inttotpages = 0
        LedgerPrintPreview(dgv, objOri, blnIsLedHdWiseSumm, blnPrintToPrinter)

    End Sub
    ''' <summary>
    ''' Sets the sub-heading and two footer lines but not strGridReportTitle, so the loan preview
    ''' uses whatever title is already stored.
    ''' </summary>
    Public Sub prcLoanPrintPreview(ByVal strGridPassedSubHead As String, ByVal strGridPassedFooter As String, ByVal strGridPassedFooter1 As String, ByVal dgv As DataGridView,
                               Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait,
                             Optional ByVal blnPrintToPrinter As Boolean = False)
        strGridSubHead = strGridPassedSubHead
        strGridFooter = strGridPassedFooter
        strGridFooter1 = strGridPassedFooter1
        inttotpages = 0
        LoanPrintPreview(dgv, objOri, blnPrintToPrinter)
    End Sub

    ''' <summary>
    ''' True makes every column sort automatically on header click. False makes every column not
    ''' sortable.
    ''' </summary>
    Public Sub prcSetSortingStateOfDgv(ByVal dgv As AdvancedDataGridView.TreeGridView, ByVal checkState As Boolean)
        Dim ColumnCount As Integer
        If checkState = True Then
            For ColumnCount = 0 To dgv.Columns.Count - 1
                dgv.Columns(ColumnCount).SortMode = DataGridViewColumnSortMode.Automatic
            Next
        Else
            For ColumnCount = 0 To dgv.Columns.Count - 1
                dgv.Columns(ColumnCount).SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns a three-row table for binding a combo, with an integer display value and an integer
    ''' stored value: 0 maps to 0, 10 maps to -1, and 100 maps to -2. Any exception yields Nothing
    ''' instead of a partial table.
    ''' </summary>
    Public Function fngetDtforRofCombo() As DataTable
        Try
            fngetDtforRofCombo = New DataTable()
            With fngetDtforRofCombo.Columns
                .Add("Display", GetType(System.Int32))
                .Add("Value", GetType(System.Int32))
            End With
            Dim NewDtRow As DataRow
            NewDtRow = fngetDtforRofCombo.NewRow()
            With NewDtRow
                .Item("Display") = 0
                .Item("Value") = 0
            End With
            fngetDtforRofCombo.Rows.Add(NewDtRow)
            NewDtRow = fngetDtforRofCombo.NewRow()
            With NewDtRow
                .Item("Display") = 10
                .Item("Value") = -1
            End With
            fngetDtforRofCombo.Rows.Add(NewDtRow)
            NewDtRow = fngetDtforRofCombo.NewRow()
            With NewDtRow
                .Item("Display") = 100
                .Item("Value") = -2
            End With
            fngetDtforRofCombo.Rows.Add(NewDtRow)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    'Code Added for MLDL121
    Public Function fnChar(ByVal intCol As String) As String
        ' Turns a character code, given as a numeric string, into a column-style label using ASCII
        ' letters. For example, "70" gives "F", "91" gives "A" plus Chr(65), which is "AA", and
        ' "117" gives "B" plus Chr(65), which is "BA". Codes outside 65 to 130 return an empty
        ' string, and a non-numeric string throws in CDbl.
        Dim strRes As String
        strRes = ""
        'for A-Z
        If CDbl(intCol) > 64 And CDbl(intCol) < 91 Then
            strRes = Chr(CInt(intCol))
            'for AA-AZ
        ElseIf CDbl(intCol) > 90 And CDbl(intCol) < 117 Then
            strRes = "A" + Chr(CInt(CDbl(intCol) - 26))
            'for BA onwards
        ElseIf CDbl(intCol) > 116 And CDbl(intCol) < 131 Then
            strRes = "B" + Chr(CInt(CDbl(intCol) - 52))
        End If
        Return strRes
    End Function
    ''' <summary>
    ''' True when the pattern matches anywhere in the input, unless the pattern itself is anchored.
    ''' </summary>
    Private Function match(ByVal input As String, ByVal pattern As String) As Boolean
        Dim mymatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(input, pattern)
        Return mymatch.Success
    End Function
    Public Function ValidateEmail(ByVal email As String)
        ' The pattern is anchored with ^ and \z, so the whole string must be one address: word
        ' characters, an @, and at least one dot-separated part after the domain.
        Return match(email, "^\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*\z")
    End Function
    Public Function ValidateUrl(ByVal internetUrl As String)
        Return match(internetUrl, "http(s)?://([\w-]+\.)+[\w-]+(/[\w- ./?%&=]*)?")

    End Function


    ''' <summary>
    ''' Holds the database name that fnGetFields passes to the data layer. Set it together with View
    ''' before calling fnGetFields.
    ''' </summary>
    Public Property dbname() As String
        Get
            Return strdbname
        End Get
        Set(ByVal value As String)
            strdbname = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the view name that fnGetFields queries for criteria-builder fields.
    ''' </summary>
    Public Property View() As String
        Get
            Return strView
        End Get
        Set(ByVal value As String)
            strView = value
        End Set
    End Property
    'Code ends here

    Public Sub prcRefillCombo(ByVal cmb As TalvaDor.AutoCombo)
        ' Reruns the combo's own Qry against pbstrDataBase through clsBLRefresh, binds the result
        ' and clears the typed text.
        Dim dt As DataTable = New DataTable
        clsblf5 = New LibBLPP.clsBLRefresh
        clsblf5.Qry = cmb.Qry
        clsblf5.DBName = pbstrDataBase
        dt = clsblf5.fnReturnOutput()
        With cmb
            .DataSource = dt
            .Text = ""
        End With
        If Not (dt Is Nothing) Then
            ' With exactly one row, the index is set to -1 and then to 0, so selecting that row is
            ' always a real index change. With zero or several rows, nothing is selected.
            If dt.Rows.Count = 1 Then
                cmb.SelectedIndex = -1
                cmb.SelectedIndex = 0
            Else
                cmb.SelectedIndex = -1
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reads the fields for strView in strdbname through the data layer and returns the first table
    ''' of the resulting DataSet.
    ''' </summary>
    Public Function fnGetFields() As DataTable
        Dim ds As DataSet = New DataSet
        clsDl = New LibDLPP.Personalpack.DataLayer.clsDataLayer
        With clsDl
            .View = strView
            .DBName = strdbname
            ds = .fnGetFieldsForCriteriaBuilder()
        End With
        Return ds.Tables(0)
    End Function

    ''' <summary>
    ''' Gives the amount per unit. For example, 250 and 4 give 62.5. A quantity of zero returns the
    ''' amount unchanged instead of dividing.
    ''' </summary>
    Public Function setRate(ByVal amount As Double, ByVal qty As Integer) As Double
        Try
            If qty <> 0 Then
                Dim rate = amount / qty
                Return CDbl(rate)
            Else
                Return amount
            End If

        Catch ex As System.Exception
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Chooses a help file from the billing-only, company-code and company-version flags. It then
    ''' looks up the help page for strMenutag in an Access database and opens that topic, reusing
    ''' the help window when it is still open.
    ''' </summary>
    Public Sub showHelp(ByVal strMenutag As String, ByVal DBName As String)
        'changed on 13/10/2012 for help chm file sperate for 3 package
        Dim strAppPath As String
        Dim strHelpFile As String
        Dim DtTemp As DataTable
        Dim PageName As String = ""
        If pbIntIsOnlyBilling = 1 Then
            strAppPath = ConfigurationManager.AppSettings("ApplicationPath") & "Personal_Pack\PP_Help\PBHelp.chm"
        ElseIf pbstrCompany = "PROF" Then
            strAppPath = ConfigurationManager.AppSettings("ApplicationPath") & "Personal_Pack\PP_Help\PFHelp.chm"
        Else
            If pbIntIsCompanyVersion = 1 Then
                strAppPath = ConfigurationManager.AppSettings("ApplicationPath") & "Personal_Pack\PP_Help\PCHelp.chm"
            Else
                strAppPath = ConfigurationManager.AppSettings("ApplicationPath") & "Personal_Pack\PP_Help\PPHelp.chm"
            End If
        End If
        'end change on 13/10/2012
        Dim strArr() As String
        Dim Tempfilename As String
        ' The text after the last backslash is the file name. It is compared without case below to
        ' choose the topic prefix.
        strArr = Split(strAppPath, "\")
        If strArr.Length > 0 Then
            Tempfilename = strArr(strArr.Length - 1)
        End If
        Dim objTempClsDl As LibDLPP.Personalpack.DataLayer.clsDataLayer
        objTempClsDl = New LibDLPP.Personalpack.DataLayer.clsDataLayer(DBName, clsDataLayer.DataBaseType.MicrosoftAccess)
        With objTempClsDl
            .MeneTag = strMenutag
            DtTemp = .fnGetHelpPath()
        End With
        If Not DtTemp Is Nothing Then
            If DtTemp.Rows.Count > 0 Then
                ' When the stored help path is DBNull, nothing is shown at all. An empty path
                ' opens the page named "Default".
                If IsDBNull(DtTemp.Rows(0)("Menu_helpPath")) Then
                Else
                    strHelpFile = DtTemp.Rows(0)("Menu_helpPath")
                    If strHelpFile = "" Then
                        strHelpFile = pbstrhelpPath & "default.htm"
                    Else
                        strHelpFile = pbstrhelpPath + DtTemp.Rows(0)("Menu_helpPath")
                    End If
                    If Not IsDBNull(DtTemp.Rows(0)("Menu_helpPath")) Then
                        PageName = DtTemp.Rows(0)("Menu_helpPath")
                    End If
                    If PageName = "" Then
                        PageName = "Default"
                    End If
                    If instHelp Is Nothing Then
                        instHelp = New SelviLia.frmMain(pbstrhelpPath & "default.htm")
                        If Tempfilename.ToUpper = "PBHELP.CHM" Then
                            Help.ShowHelp(instHelp, strAppPath, HelpNavigator.Topic, "pbHelp.chm::/Pages/" & PageName)
                        ElseIf Tempfilename.ToUpper = "PFHELP.CHM" Then
                            Help.ShowHelp(instHelp, strAppPath, HelpNavigator.Topic, "pfHelp.chm::/Pages/" & PageName)
                        ElseIf Tempfilename.ToUpper = "PCHELP.CHM" Then
                            Help.ShowHelp(instHelp, strAppPath, HelpNavigator.Topic, "pcHelp.chm::/Pages/" & PageName)
                        Else
                            Help.ShowHelp(instHelp, strAppPath, HelpNavigator.Topic, "ppHelp.chm::/Pages/" & PageName)
                        End If
                    Else
                        ' A help window the user has closed is disposed, so it is replaced by a
                        ' new one rather than reused.
                        Dim closeNow As Boolean = instHelp.IsDisposed()
                        If closeNow Then
                            instHelp = Nothing
                            instHelp = New SelviLia.frmMain(pbstrhelpPath & "default.htm")
                            If Tempfilename.ToUpper = "PBHELP.CHM" Then
                                Help.ShowHelp(instHelp, strAppPath, HelpNavigator.Topic, "pbHelp.chm::/Pages/" & PageName)
                            ElseIf Tempfilename.ToUpper = "PFHELP.CHM" Then
                                Help.ShowHelp(instHelp, strAppPath, HelpNavigator.Topic, "pfHelp.chm::/Pages/" & PageName)
                            ElseIf Tempfilename.ToUpper = "PCHELP.CHM" Then
                                Help.ShowHelp(instHelp, strAppPath, HelpNavigator.Topic, "pcHelp.chm::/Pages/" & PageName)
                            Else
                                Help.ShowHelp(instHelp, strAppPath, HelpNavigator.Topic, "ppHelp.chm::/Pages/" & PageName)
                            End If
                        Else
                            If Tempfilename.ToUpper = "PBHELP.CHM" Then
                                Help.ShowHelp(instHelp, strAppPath, HelpNavigator.Topic, "pbHelp.chm::/Pages/" & PageName)
                            ElseIf Tempfilename.ToUpper = "PFHELP.CHM" Then
                                Help.ShowHelp(instHelp, strAppPath, HelpNavigator.Topic, "pfHelp.chm::/Pages/" & PageName)
                            ElseIf Tempfilename.ToUpper = "PCHELP.CHM" Then
                                Help.ShowHelp(instHelp, strAppPath, HelpNavigator.Topic, "pcHelp.chm::/Pages/" & PageName)
                            Else
                                Help.ShowHelp(instHelp, strAppPath, HelpNavigator.Topic, "ppHelp.chm::/Pages/" & PageName)
                            End If
                        End If
                        ' Show runs only when the previous viewer had been disposed. Otherwise the
                        ' existing viewer is brought to the front.
                        If closeNow Then
                            instHelp.Show()
                        Else
                            instHelp.BringToFront()
                        End If
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns False only when the logged-in role is exactly "U", and True for any other role. The
    ''' strUserRole argument is not consulted.
    ''' </summary>
    Public Function hide(ByVal strUserRole As String) As Boolean
        If pbstrUserRole = "U" Then
            Return False
        Else
            Return True
        End If
    End Function
End Class
