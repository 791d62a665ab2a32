' Binds and formats DataGridView controls from DataTables, offers two small debit/credit flip
' helpers, and prepares print jobs for grids and tree grids. The setup functions share one
' pattern. First they get printer settings, either by showing a new PrintDialog or by reusing a
' preset MyReportSetPrintDialog. Next they pick the orientation, from the requested value or from
' a fnIsPrinterLandScape width test. Then they build a fresh MyPrintDocument with margins and a
' document name, and create one printer object with the dialog's page range. Most of them also set
' the other printer fields to Nothing. All of them share MyPrintDocument, the printer fields,
' blnTemplateApplied and the title strings.
Imports System.Drawing.Printing

Partial Public Class modStandard

#Region "Formating Section"
    ''' <summary>
    ''' Applies edit, add and delete rights and then styles the grid column by column from the
    ''' DataTable's column types. Columns are matched by index, so the grid must have at least as
    ''' many columns as dt, in the same order. This also holds when FillDGV is False and the grid
    ''' keeps its current DataSource. A Nothing table returns with no change. Any exception goes to
    ''' prcHandleErrors.
    ''' </summary>
    Public Sub prcFormatDgv(ByVal dgv As DataGridView,
                            ByVal dt As DataTable,
                            Optional ByVal AllowAdd As Allow = Allow.AllowFalse,
                            Optional ByVal AllowEdit As Allow = Allow.AllowFalse,
                            Optional ByVal AllowDelete As Allow = Allow.AllowFalse, Optional ByVal FillDGV As Boolean = True)
        Try
            ' Create the variables.

            If dt Is Nothing Then Return

            Dim intCnter As Integer
            Dim blnIsColumnExists As Boolean = False
            Dim strFont As Font = New Font("Arial", 8, FontStyle.Regular)
            Dim strDefaultFont As Font = New Font("Arial", 9, FontStyle.Bold)
            Dim dgvCellStyle As New DataGridViewCellStyle()

            'Sets the clipboard copy mode so that the header text is always copied 
            dgv.ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText

            ' Editing is switched on the table's DefaultView rather than on the grid, because a
            ' grid bound to a DataTable edits through that view.
            If AllowEdit = Allow.AllowTrue Then
                dt.DefaultView.AllowEdit = True
            Else
                dt.DefaultView.AllowEdit = False
            End If

            If FillDGV Then dgv.DataSource = dt

            ' Add and delete rights are set on the grid itself, so they apply whatever the grid is
            ' bound to.
            If AllowAdd = Allow.AllowTrue Then
                dgv.AllowUserToAddRows = True
            Else
                dgv.AllowUserToAddRows = False
            End If


            If AllowDelete = Allow.AllowTrue Then
                dgv.AllowUserToDeleteRows = True
            Else
                dgv.AllowUserToDeleteRows = False
            End If

            With dt
                ' If the grid has fewer columns than the table, indexing throws here. Control then
                ' jumps to the Catch, so the grid-wide font, padding and row resizing below are
                ' skipped.
                For intCnter = 0 To .Columns.Count - 1
                    Dim tname As System.Type = .Columns(intCnter).DataType

                    With dgv.Columns(intCnter)
                        ' Types are matched by their full name string. A type that is not listed,
                        ' such as System.Single or System.Byte, keeps the default alignment but
                        ' still gets the bold header font.
                        If tname.FullName = "System.String" Then
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopLeft

                        ElseIf tname.FullName = "System.Double" Then
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopRight
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

                        ElseIf tname.FullName = "System.Decimal" Or tname.FullName = "System.Int" Or _
                            tname.FullName = "System.Int16" Or tname.FullName = "System.Int32" Or tname.FullName = "System.Int64" Then
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopRight
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopRight

                        ElseIf tname.FullName = "System.DateTime" Then
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopLeft
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                            ' Dates show as day, month and two-digit year with slashes, and any
                            ' time part is not displayed.
                            .DefaultCellStyle.Format = "dd/MM/yy"

                        ElseIf tname.FullName = "System.Boolean" Then
                            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopCenter
                            .HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopCenter
                        End If

                        ' The bold header font is set on every column, whatever its type.
                        .HeaderCell.Style.Font = strDefaultFont
                    End With
                Next
            End With

            dgv.ColumnHeadersDefaultCellStyle.Font = strDefaultFont
            dgv.DefaultCellStyle.Font = strFont
            dgv.RowsDefaultCellStyle.Font = strFont

            ' A new padded style, with the same regular font, replaces RowsDefaultCellStyle. The
            ' row resize that follows then measures rows with the 2-pixel padding on every side.
            dgvCellStyle.Padding = New Padding(2)
            dgvCellStyle.Font = strFont
            dgv.RowsDefaultCellStyle = dgvCellStyle
            dgv.AutoResizeRows()

        Catch ex As Exception
            prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Flips a one-letter side code. Only an exact "C" gives "D". Any other input, including "D",
    ''' "Cr", an empty string or Nothing, gives "C".
    ''' </summary>
    Public Function fnGetReverseDrCr(ByVal strDrCr As String) As String
        If strDrCr = "C" Then
            fnGetReverseDrCr = "D"
        Else
            fnGetReverseDrCr = "C"
        End If
    End Function

    ''' <summary>
    ''' Takes the two-letter form but returns one-letter codes: only an exact "Cr" gives "D", and
    ''' everything else, including "C" or "Dr", gives "C".
    ''' </summary>
    Public Function fnGetRevDrCr(ByVal strDrCr As String) As String
        If strDrCr = "Cr" Then
            fnGetRevDrCr = "D"
        Else
            fnGetRevDrCr = "C"
        End If
    End Function

    ''' <summary>
    ''' Sets DisplayMember before selecting index 0, so the first item is shown using the strColName
    ''' column. Any exception is passed to prcHandleErrors.
    ''' </summary>
    Public Sub AssignDisplayMemberToEWG(ByVal Ewg As TalvaDor.EntityWithGroup, ByVal strColName As String)
        Try
            With Ewg
                .DisplayMember = strColName
                .Cmb.SelectedIndex = 0
            End With
        Catch ex As Exception
            prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the grid has no DataSource or no rows. RowCount includes the new-row
    ''' placeholder when AllowUserToAddRows is on, so an empty grid that allows adds gives False. If
    ''' dgv is Nothing, the exception is handled and the function falls through to its default
    ''' False.
    ''' </summary>
    Public Function fnIsDgvNothing(ByVal dgv As DataGridView) As Boolean
        Try

            If (IsNothing(dgv.DataSource)) Then
                Return True
            End If
            If dgv.RowCount <= 0 Then
                Return True
            End If
            Return False
        Catch ex As Exception
            prcHandleErrors(ex)
        End Try

    End Function
#End Region

#Region "Printing Section"

    ''' <summary>
    ''' Declared WithEvents, so each setup function's assignment of a new PrintDocument moves any
    ''' Handles-based event handlers onto the new document.
    ''' </summary>
    Public WithEvents MyPrintDocument As Drawing.Printing.PrintDocument

    ''' <summary>
    ''' When True, the setup functions that run a width test use the caller's objOri instead of
    ''' fnIsPrinterLandScape.
    ''' </summary>
    Public Property TemplateApplied As Boolean
        Get
            Return blnTemplateApplied
        End Get
        Set(ByVal value As Boolean)
            blnTemplateApplied = value
        End Set
    End Property

    ''' <summary>
    ''' Decides landscape by width. It sums the widths of the visible columns, adds the left and
    ''' right margins, and returns True when the total exceeds h. h is always the page's short edge:
    ''' Rect.Height when the bounds are already landscape, Rect.Width otherwise. For example, with
    ''' bounds of 827 by 1169 and 40-unit margins, 700 of columns gives 780 (portrait), while 800
    ''' gives 880 (landscape). A Nothing grid gives False.
    ''' </summary>
    Public Function fnIsPrinterLandScape(ByVal dgv As DataGridView, ByVal objMargins As Drawing.Printing.Margins, ByVal Rect As System.Drawing.Rectangle, ByVal IsLansScape As Boolean) As Boolean
        Dim totalWidth As Single = 0
        Dim h, w As Single
        If dgv Is Nothing Then Return False
        If IsLansScape Then
            w = Rect.Width
            h = Rect.Height
        Else
            w = Rect.Height
            h = Rect.Width
        End If

        With dgv
            For intCnter As Integer = 0 To .Columns.Count - 1
                With .Columns(intCnter)
                    If .Visible Then totalWidth += .Width
                End With
            Next
            totalWidth += objMargins.Left + objMargins.Right
            ' Hidden columns are left out of the sum, so hiding a wide column can keep a report in
            ' portrait.
            If totalWidth > h Then
                Return True
            Else
                Return False
            End If
        End With
    End Function

    ''' <summary>
    ''' Two-grid form of the width test. Each grid's visible width gets the margins added
    ''' separately, and the wider of the two decides. For example, with 500 and 760 of columns and
    ''' 40-unit margins, the totals are 580 and 840, so 840 is compared with the short edge. If dgv1
    ''' is Nothing the result is False. A Nothing dgv2 counts as margins only.
    ''' </summary>
    Public Function fnIsPrinterLandScape(ByVal dgv1 As DataGridView, ByVal dgv2 As DataGridView, ByVal objMargins As Drawing.Printing.Margins, ByVal Rect As System.Drawing.Rectangle, ByVal IsLansScape As Boolean) As Boolean
        Dim totalWidth As Single = 0
        Dim h, w As Single
        Dim dgv1Width As Single = 0
        Dim dgv2width As Single = 0
        If dgv1 Is Nothing Then Return False
        If IsLansScape Then
            w = Rect.Width
            h = Rect.Height
        Else
            w = Rect.Height
            h = Rect.Width
        End If

        If Not dgv1 Is Nothing Then
            For intCnter As Integer = 0 To dgv1.Columns.Count - 1
                With dgv1.Columns(intCnter)
                    If .Visible Then dgv1Width += .Width
                End With
            Next
        End If
        dgv1Width += objMargins.Left + objMargins.Right

        If Not dgv2 Is Nothing Then
            For intCnter As Integer = 0 To dgv2.Columns.Count - 1
                With dgv2.Columns(intCnter)
                    If .Visible Then dgv2width += .Width
                End With
            Next
        End If
        dgv2width += objMargins.Left + objMargins.Right

        ' On a tie, dgv2's total is used, which has the same value.
        If dgv1Width > dgv2width Then
            totalWidth = dgv1Width
        Else
            totalWidth = dgv2width
        End If
        If totalWidth > h Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Tree-grid form of the test. It applies the same visible-width-plus-margins check to TGV1's
    ''' columns and returns False when TGV1 is Nothing.
    ''' </summary>
    Public Function fnIsPrinterLandScape(ByVal TGV1 As AdvancedDataGridView.TreeGridView, ByVal TGV2 As AdvancedDataGridView.TreeGridView, ByVal objMargins As Drawing.Printing.Margins, ByVal Rect As System.Drawing.Rectangle, ByVal IsLansScape As Boolean) As Boolean
        Dim totalWidth As Single = 0
        Dim h, w As Single
        If TGV1 Is Nothing Then Return False
        If IsLansScape Then
            w = Rect.Width
            h = Rect.Height
        Else
            w = Rect.Height
            h = Rect.Width
        End If

        With TGV1
            For intCnter As Integer = 0 To .Columns.Count - 1
                With .Columns(intCnter)
                    If .Visible Then totalWidth += .Width
                End With
            Next
            totalWidth += objMargins.Left + objMargins.Right
            If totalWidth > h Then
                Return True
            Else
                Return False
            End If
        End With
    End Function

    ''' <summary>
    ''' Single tree-grid form with the same short-edge comparison as the DataGridView version.
    ''' </summary>
    Public Function fnIsPrinterLandScape(ByVal TGV1 As AdvancedDataGridView.TreeGridView, ByVal objMargins As Drawing.Printing.Margins, ByVal Rect As System.Drawing.Rectangle, ByVal IsLansScape As Boolean) As Boolean
        Dim totalWidth As Single = 0
        Dim h, w As Single
        If TGV1 Is Nothing Then Return False
        If IsLansScape Then
            w = Rect.Width
            h = Rect.Height
        Else
            w = Rect.Height
            h = Rect.Width
        End If

        With TGV1
            For intCnter As Integer = 0 To .Columns.Count - 1
                With .Columns(intCnter)
                    If .Visible Then totalWidth += .Width
                End With
            Next
            totalWidth += objMargins.Left + objMargins.Right
            If totalWidth > h Then
                Return True
            Else
                Return False
            End If
        End With
    End Function

    ''' <summary>
    ''' Same test for the AdvancedTreeGridView namespace's TreeGridView. It measures TGV1 against
    ''' the short edge of Rect.
    ''' </summary>
    Public Function fnIsPrinterLandScape(ByVal TGV1 As AdvancedTreeGridView.TreeGridView, ByVal TGV2 As AdvancedTreeGridView.TreeGridView, ByVal objMargins As Drawing.Printing.Margins, ByVal Rect As System.Drawing.Rectangle, ByVal IsLansScape As Boolean) As Boolean
        Dim totalWidth As Single = 0
        Dim h, w As Single
        If TGV1 Is Nothing Then Return False
        If IsLansScape Then
            w = Rect.Width
            h = Rect.Height
        Else
            w = Rect.Height
            h = Rect.Width
        End If

        With TGV1
            For intCnter As Integer = 0 To .Columns.Count - 1
                With .Columns(intCnter)
                    If .Visible Then totalWidth += .Width
                End With
            Next
            totalWidth += objMargins.Left + objMargins.Right
            If totalWidth > h Then
                Return True
            Else
                Return False
            End If
        End With
    End Function

    ''' <summary>
    ''' Prepares a plain grid print job. Orientation always comes from objOri here and no width test
    ''' runs. It returns False only when the user cancels the shown dialog. With a preset dialog,
    ''' the function always succeeds.
    ''' </summary>
    Private Function SetupThePrinting(ByVal Dgv As DataGridView, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal blnPdfPrinter As Boolean = False, Optional ByVal blnIncHt As Boolean = False) As Boolean

        Dim MyPrintDialog As PrintDialog = New PrintDialog()

        ' A preset MyReportSetPrintDialog is reused without being shown. Only its Landscape flag
        ' is overwritten, so its printer and page range are used as stored.
        If MyReportSetPrintDialog Is Nothing Then
            With MyPrintDialog
                .AllowCurrentPage = False
                .AllowPrintToFile = False
                .AllowSelection = False
                .AllowSomePages = True
                .PrintToFile = False
                ' This later assignment wins over the False above, so the dialog offers
                ' print-to-file.
                .AllowPrintToFile = True
                .ShowHelp = False
                .ShowNetwork = False
                .UseEXDialog = True
                ' The second "=" is a comparison, so Landscape becomes True only when objOri is
                ' Landscape.
                .PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
                If MyPrintDialog.ShowDialog() <> DialogResult.OK Then Return False
            End With
        Else
            MyReportSetPrintDialog.PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
            MyPrintDialog = MyReportSetPrintDialog
        End If


        ' A new document is built on every call, so no page settings carry over from an earlier
        ' job.
        MyPrintDocument = New Drawing.Printing.PrintDocument()
        With MyPrintDocument
            ' The PDF title takes precedence over the grid report title as the document name
            ' whenever blnUserPDFTitle is set.
            If blnUserPDFTitle Then
                .DocumentName = StrPdfReporttitle
            Else
                .DocumentName = strGridReportTitle
            End If
            .PrinterSettings = MyPrintDialog.PrinterSettings
            ' Margins are in hundredths of an inch, so 40 on each side is 0.4 inch.
            Dim MyMargins As Drawing.Printing.Margins = New Drawing.Printing.Margins(40, 40, 40, 40)
            .DefaultPageSettings.Margins = MyMargins
        End With

        'Create the Standard(ExlF1) DataGridView printer.
        MyDataGridViewPrinter = New clsDataGridViewPrinter(Dgv, MyPrintDocument, True, True, strGridReportTitle, Drawing.Color.Black, True, True, strGridSubHead, True, Drawing.StringAlignment.Far, False)
        MyDataGridViewPrinter.IsWithSubSubHead = PbblnIsWithSubSubHead
        MyDataGridViewPrinter.Imgpath = strImgpath
        ' The sub-sub-heading text is passed only when its flag is on. Otherwise an empty string
        ' is sent.
        If PbblnIsWithSubSubHead Then
            MyDataGridViewPrinter.TheSubSubHead = PbstrTheSubSubHead
        Else
            MyDataGridViewPrinter.TheSubSubHead = ""
        End If
        ' Copying FromPage, ToPage and PrintRange lets the printer object honor a "some pages"
        ' choice made in the dialog.
        MyDataGridViewPrinter.FromPage = MyPrintDialog.PrinterSettings.FromPage
        MyDataGridViewPrinter.ToPage = MyPrintDialog.PrinterSettings.ToPage
        MyDataGridViewPrinter.proPrintType = MyPrintDialog.PrinterSettings.PrintRange
        Return True

    End Function


    ''' <summary>
    ''' Prepares a job that prints two grids. Page ranges are not offered, and the settings are not
    ''' passed on, so the whole document prints. Orientation comes from the wider grid unless a
    ''' template is applied or a preset dialog is used.
    ''' </summary>
    Private Function SetupTheMultiplePrinting(ByVal Dgv1 As DataGridView, ByVal Dgv2 As DataGridView, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait) As Boolean

        Dim MyPrintDialog As PrintDialog = New PrintDialog()
        Dim MyMargins As New Drawing.Printing.Margins(40, 40, 40, 40)
        If MyReportSetPrintDialog Is Nothing Then
            With MyPrintDialog
                .AllowCurrentPage = False
                .AllowPrintToFile = False
                .AllowSelection = False
                .AllowSomePages = False
                .PrintToFile = False
                .AllowPrintToFile = True
                .ShowHelp = False
                .ShowNetwork = False
                .UseEXDialog = True
                If blnTemplateApplied Then
                    .PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
                Else
                    ' The current Landscape value is passed so the width test reads the short edge
                    ' from the right side of Bounds. This runs before the dialog is shown, so the
                    ' user can still change it.
                    .PrinterSettings.DefaultPageSettings.Landscape = fnIsPrinterLandScape(Dgv1, Dgv2, MyMargins, .PrinterSettings.DefaultPageSettings.Bounds, .PrinterSettings.DefaultPageSettings.Landscape)
                End If
                If MyPrintDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False
            End With
        Else
            MyReportSetPrintDialog.PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
            MyPrintDialog = MyReportSetPrintDialog
        End If

        MyPrintDocument = New Drawing.Printing.PrintDocument()

        With MyPrintDocument
            If blnUserPDFTitle Then
                ' When the PDF is made on the server, the title goes through fngetServerFileName
                ' before becoming the document name.
                If blnPdfOnServer Then
                    .DocumentName = fngetServerFileName(StrPdfReporttitle)
                Else
                    .DocumentName = StrPdfReporttitle
                End If
            Else
                .DocumentName = strGridReportTitle
            End If
            .PrinterSettings = MyPrintDialog.PrinterSettings
            .DefaultPageSettings.Margins = MyMargins
        End With
        'Create the Standard(ExlF1) DataGridView printer.
        MyMultipleDataGridViewPrinter = New clsMultipleDataGridViewPrinter(Dgv1, Dgv2, MyPrintDocument, False, True, strGridReportTitle, Drawing.Color.Black, True, True, strGridSubHeadDGV1, strGridSubHeadDGV2, blnPrintCurrentDateTime, Drawing.StringAlignment.Far)
        ' Clearing the other printer fields leaves the two-grid printer as the only one of them
        ' still set after this call.
        MyDataGridViewPrinter = Nothing
        MyTreeGridViewPrinter = Nothing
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
    ''' Prepares a grid job without ever showing the dialog. The default printer's settings are
    ''' used, with orientation from objOri or the width test. There is no cancel path, so it always
    ''' returns True. No document name is set.
    ''' </summary>
    Private Function SetupThePrintingPDF(ByVal Dgv As DataGridView, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait) As Boolean
        Dim MyPrintDialog As PrintDialog = New PrintDialog()
        Dim MyMargins As New Drawing.Printing.Margins(40, 40, 40, 40)
        If MyReportSetPrintDialog Is Nothing Then
            With MyPrintDialog
                .AllowCurrentPage = False
                .AllowPrintToFile = True
                .AllowSelection = False
                .AllowSomePages = False
                .PrintToFile = False
                .AllowPrintToFile = True
                .ShowHelp = False
                .ShowNetwork = False
                .UseEXDialog = True
                If blnTemplateApplied Then
                    .PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
                Else

                    ' Uses the same 40-unit margins as the document below, so the width test
                    ' matches the printed layout.
                    .PrinterSettings.DefaultPageSettings.Landscape = fnIsPrinterLandScape(Dgv, MyMargins, .PrinterSettings.DefaultPageSettings.Bounds, .PrinterSettings.DefaultPageSettings.Landscape)
                End If
            End With
        Else
            MyReportSetPrintDialog.PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
            MyPrintDialog = MyReportSetPrintDialog
        End If

        MyPrintDocument = New Drawing.Printing.PrintDocument()

        'Create the Standard(ExlF1) DataGridView printer.
        With MyPrintDocument
            .PrinterSettings = MyPrintDialog.PrinterSettings
            .DefaultPageSettings.Margins = MyMargins
        End With
        ' Only the plain grid printer is created here. The fields listed after it are set to
        ' Nothing.
        MyDataGridViewPrinter = New clsDataGridViewPrinter(Dgv, MyPrintDocument, False, True, strGridReportTitle, Drawing.Color.Black, True, True, strGridSubHead, True, Drawing.StringAlignment.Far, False)
        MyTreeGridViewPrinter = Nothing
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
    ''' Prepares a JV grid job. It offers page ranges, sets orientation from objOri or the width
    ''' test, and returns False if the shown dialog is cancelled.
    ''' </summary>
    Private Function SetupTheJVPrinting(ByVal Dgv As DataGridView, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait) As Boolean
        Dim MyPrintDialog As PrintDialog = New PrintDialog()
        Dim MyMargins As New Drawing.Printing.Margins(40, 40, 40, 40)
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
                If blnTemplateApplied Then
                    .PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
                Else
                    .PrinterSettings.DefaultPageSettings.Landscape = fnIsPrinterLandScape(Dgv, MyMargins, .PrinterSettings.DefaultPageSettings.Bounds, .PrinterSettings.DefaultPageSettings.Landscape)
                End If
                If MyPrintDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False
            End With
        Else
            MyReportSetPrintDialog.PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
            MyPrintDialog = MyReportSetPrintDialog
        End If
        MyPrintDocument = New Drawing.Printing.PrintDocument()

        'Create the Standard(ExlF1) DataGridView printer.
        With MyPrintDocument
            If blnUserPDFTitle Then
                If blnPdfOnServer Then
                    .DocumentName = fngetServerFileName(StrPdfReporttitle)
                Else
                    .DocumentName = StrPdfReporttitle
                End If
            Else
                .DocumentName = strGridReportTitle
            End If
            .PrinterSettings = MyPrintDialog.PrinterSettings
            .DefaultPageSettings.Margins = MyMargins
        End With

        With MyPrintDialog
            ' The page range chosen in the dialog is copied onto the JV printer right after it is
            ' created. Every other printer field, including the multi-grid one, is then cleared.
            MyJVDataGridViewPrinter = New clsJVDataGridViewPrinter(Dgv, MyPrintDocument, False, True, strGridReportTitle, Drawing.Color.Black, True, True, strGridSubHead, blnPrintCurrentDateTime, Drawing.StringAlignment.Far)
            MyJVDataGridViewPrinter.FromPage = .PrinterSettings.FromPage
            MyJVDataGridViewPrinter.ToPage = .PrinterSettings.ToPage
            MyJVDataGridViewPrinter.proPrintType = .PrinterSettings.PrintRange

        End With
        MyDataGridViewPrinter = Nothing
        MyTreeGridViewPrinter = Nothing
        MyLedgerDataGridViewPrinter = Nothing
        MyTBALTGVDataGridViewPrinter = Nothing
        MyTBALTGVTreeGridViewPrinter = Nothing
        MyLoanDataGridViewPrinter = Nothing
        MyDataGridViewPanelPrinter = Nothing
        MyPanelPrinter = Nothing
        MyLabelPrinter = Nothing
        MyMultipleDataGridViewPrinter = Nothing
        Return True
    End Function

#Region "LedgerPrinting"

    ''' <summary>
    ''' Wraps strLedgerType.
    ''' </summary>
    Public Property LedgerType() As String
        Get
            Return strLedgerType
        End Get
        Set(ByVal value As String)
            strLedgerType = value
        End Set
    End Property


    ''' <summary>
    ''' Prepares a ledger job with 5-unit margins, so wide ledgers stay portrait longer. For
    ''' example, with a short edge of 827, 810 of columns totals 820 and stays portrait, where
    ''' 40-unit margins would give 890 and switch to landscape. The "current page" option is enabled
    ''' only in this function.
    ''' </summary>
    Private Function SetupTheLedgerPrinting(ByVal Dgv As DataGridView, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait, Optional ByVal blnIsLedHdWiseSumm As Boolean = False) As Boolean

        Dim MyPrintDialog As PrintDialog = New PrintDialog()
        Dim MyMargins As New Drawing.Printing.Margins(5, 5, 5, 5)
        If MyReportSetPrintDialog Is Nothing Then
            With MyPrintDialog
                .AllowCurrentPage = True
                .AllowPrintToFile = False
                .AllowSelection = False
                .AllowSomePages = True
                .PrintToFile = False
                .ShowHelp = False
                .ShowNetwork = False
                .UseEXDialog = True
                If blnTemplateApplied Then
                    .PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
                Else
                    .PrinterSettings.DefaultPageSettings.Landscape = fnIsPrinterLandScape(Dgv, MyMargins, .PrinterSettings.DefaultPageSettings.Bounds, .PrinterSettings.DefaultPageSettings.Landscape)
                End If
                If MyPrintDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False
            End With
        Else
            MyReportSetPrintDialog.PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
            MyPrintDialog = MyReportSetPrintDialog
        End If
        MyPrintDocument = New Drawing.Printing.PrintDocument()

        'Create the Standard(ExlF1) DataGridView printer.
        With MyPrintDocument
            If blnUserPDFTitle Then
                If blnPdfOnServer Then
                    .DocumentName = fngetServerFileName(StrPdfReporttitle)
                Else
                    .DocumentName = StrPdfReporttitle
                End If
            Else
                .DocumentName = strGridReportTitle
            End If
            .PrinterSettings = MyPrintDialog.PrinterSettings
            .DefaultPageSettings.Margins = MyMargins
        End With
        ' blnIsLedHdWiseSumm is passed straight to the ledger printer. The page range from the
        ' dialog follows.
        MyLedgerDataGridViewPrinter = New clsLedgerDataGridViewPrinter(Dgv, MyPrintDocument, False, True, strGridReportTitle, Drawing.Color.Black, True, True, strGridSubHead, blnPrintCurrentDateTime, Drawing.StringAlignment.Far, blnIsLedHdWiseSumm)
        MyLedgerDataGridViewPrinter.FromPage = MyPrintDialog.PrinterSettings.FromPage
        MyLedgerDataGridViewPrinter.ToPage = MyPrintDialog.PrinterSettings.ToPage
        MyLedgerDataGridViewPrinter.proPrintType = MyPrintDialog.PrinterSettings.PrintRange
        MyDataGridViewPrinter = Nothing
        MyTreeGridViewPrinter = Nothing
        MyJVDataGridViewPrinter = Nothing
        MyTBALTGVDataGridViewPrinter = Nothing
        MyTBALTGVTreeGridViewPrinter = Nothing
        MyLoanDataGridViewPrinter = Nothing


        MyDataGridViewPanelPrinter = Nothing
        MyPanelPrinter = Nothing
        MyLabelPrinter = Nothing
        MyMultipleDataGridViewPrinter = Nothing
        Return True
    End Function
#End Region

#Region "TBALTGV1 Printing"
    ''' <summary>
    ''' Prepares a job for two TreeGridViews. Margins are given in left, right, top, bottom order:
    ''' 30 on the left and 40 elsewhere, so the width test adds 70.
    ''' </summary>
    Private Function SetupTheTBALTGVPrinting(ByVal TGV1 As AdvancedDataGridView.TreeGridView, ByVal TGV2 As AdvancedDataGridView.TreeGridView, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait) As Boolean
        Dim MyPrintDialog As PrintDialog = New PrintDialog()
        Dim MyMargins As New Drawing.Printing.Margins(30, 40, 40, 40)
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
                If blnTemplateApplied Then
                    .PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
                Else

                    ' The two-tree-grid overload measures TGV1's visible columns against the
                    ' page's short edge.
                    .PrinterSettings.DefaultPageSettings.Landscape = fnIsPrinterLandScape(TGV1, TGV2, MyMargins, .PrinterSettings.DefaultPageSettings.Bounds, .PrinterSettings.DefaultPageSettings.Landscape)
                End If
                If MyPrintDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return False
            End With
        Else
            MyReportSetPrintDialog.PrinterSettings.DefaultPageSettings.Landscape = objOri = PaperOrientation.Landscape
            MyPrintDialog = MyReportSetPrintDialog
        End If
        MyPrintDocument = New Drawing.Printing.PrintDocument()

        'Create the Standard(ExlF1) DataGridView printer.
        With MyPrintDocument
            If blnUserPDFTitle Then
                If blnPdfOnServer Then
                    .DocumentName = fngetServerFileName(StrPdfReporttitle)
                Else
                    .DocumentName = StrPdfReporttitle
                End If
            Else
                .DocumentName = strGridReportTitle
            End If
            .PrinterSettings = MyPrintDialog.PrinterSettings
            .DefaultPageSettings.Margins = MyMargins
        End With
        MyTBALTGVDataGridViewPrinter = New clsTBALTGVDataGridViewPrinter(TGV1, TGV2, MyPrintDocument, False, True, strGridReportTitle, Drawing.Color.Black, True, True, strGridSubHead, blnPrintCurrentDateTime, Drawing.StringAlignment.Far)
        ' The page range is read from MyPrintDocument, which was just given the dialog's printer
        ' settings.
        MyTBALTGVDataGridViewPrinter.FromPage = MyPrintDocument.PrinterSettings.FromPage
        MyTBALTGVDataGridViewPrinter.ToPage = MyPrintDocument.PrinterSettings.ToPage
        MyTBALTGVDataGridViewPrinter.proPrintType = MyPrintDocument.PrinterSettings.PrintRange
        MyDataGridViewPrinter = Nothing
        MyTreeGridViewPrinter = Nothing
        MyJVDataGridViewPrinter = Nothing
        MyLedgerDataGridViewPrinter = Nothing
        MyLoanDataGridViewPrinter = Nothing
        MyTBALTGVTreeGridViewPrinter = Nothing

        MyDataGridViewPanelPrinter = Nothing
        MyPanelPrinter = Nothing
        MyLabelPrinter = Nothing
        MyMultipleDataGridViewPrinter = Nothing

        Return True
    End Function
#End Region
#End Region

End Class
