''' <summary>
''' Prints a TreeGridView across one or more pages with GDI+ drawing calls. Columns too wide for the
''' printable width are split into side-by-side bands, and every row of one band is printed before
''' the next band starts. DrawDatagridView lays out one page per call: while mColumnPoints is empty,
''' Calculate measures rows and columns and builds the bands, then DrawHeader and DrawRows draw the
''' page number, title, subheading, column headers and as many rows as fit. For a page range,
''' DrawEmptyHeader and DrawEmptyRows repeat the same layout without drawing, so the page counter
''' and row position move through skipped pages. Row, page and range state is Shared, so it persists
''' between calls and across all instances, and it is reset after the last page or an error.
''' </summary>
Public Class clsTreeGridViewPrinter
    ''' <summary>
    ''' Grid whose columns, rows, styles and cell values are read on every page; nothing here writes
    ''' back to it.
    ''' </summary>
    Private TheTreeGridView As AdvancedDataGridView.TreeGridView
    ''' <summary>
    ''' Set once the footer date has been drawn on the current page, so the end-of-rows block does
    ''' not draw it a second time; cleared at the start of each page and after each band.
    ''' </summary>
    Private blnDatePrinted As Boolean

  ''' <summary>
  ''' Only its DefaultPageSettings are read, and only in the constructor, so later changes to the
  ''' document's page settings do not affect this layout.
  ''' </summary>
  Private ThePrintDocument As System.Drawing.Printing.PrintDocument
  ''' <summary>
  ''' Centres the title, the subheading and each column band within the margins instead of starting
  ''' them at the left margin.
  ''' </summary>
  Private IsCenterOnPage As Boolean

  Private IsWithTitle As Boolean
    Private IsWithSubHead As Boolean
    Private TheTitleText As String
    Private TheSubHead As String
    Private TheTitleFont As Font
    Private TheSubHeadFont As Font
    Private TheTitleColor As Color
    Private TheSubHeadColor As Color


    Private IsWithPaging As Boolean
    ''' <summary>
    ''' Shared across every instance: the index of the next grid row to lay out, kept between page
    ''' calls so that each page continues where the previous one stopped.
    ''' </summary>
    Private Shared CurrentRow As Integer
    Private Shared PageNumber As Integer
    ''' <summary>
    ''' Range bounds are stored one lower than the page numbers given to FromPage and ToPage;
    ''' fnIsInRange compares them with PageNumber.
    ''' </summary>
    Private Shared intFromPage As Integer
    Private Shared intToPage As Integer
    ''' <summary>
    ''' AllPages makes both range checks ignore intFromPage and intToPage.
    ''' </summary>
    Private PrintType As System.Drawing.Printing.PrintRange


    ''' <summary>
    ''' Page size and margins come in PageSettings units (hundredths of an inch), and grid pixel
    ''' widths and heights are drawn against them unchanged.
    ''' </summary>
    Private PageWidth As Integer
    Private PageHeight As Integer
    Private LeftMargin As Integer
    Private TopMargin As Integer
    Private RightMargin As Integer
    Private BottomMargin As Integer

    ''' <summary>
    ''' Vertical drawing position on the current page; each header method resets it to TopMargin and
    ''' every laid-out row advances it.
    ''' </summary>
    Private CurrentY As Single
    Private RowHeaderHeight As Single
    ''' <summary>
    ''' Calculate adds one entry per row on every column pass, so indices 0 to Rows.Count - 1 hold
    ''' each row's height in row order from the first pass, and rows are looked up by those indices.
    ''' </summary>
    Private RowsHeight As List(Of Single)
    ''' <summary>
    ''' Width of each column, indexed by grid column index rather than by display order.
    ''' </summary>
    Private ColumnsWidth As List(Of Single)
    ''' <summary>
    ''' Sum of the widths of the visible columns only.
    ''' </summary>
    Private TheDataGridViewWidth As Single
    ''' <summary>
    ''' One {start, end} pair per band of columns that fits across the page; positions index the
    ''' display-ordered table from prcFillColOrder, and end is exclusive.
    ''' </summary>
    Private mColumnPoints As List(Of Integer())
    ''' <summary>
    ''' Total visible width of each band, parallel to mColumnPoints; used to size the header fill
    ''' and row fills and to centre the band.
    ''' </summary>
    Private mColumnPointsWidth As List(Of Single)
    ''' <summary>
    ''' Index of the band being printed; it advances when all rows of a band are done and wraps back
    ''' to 0 after the last band.
    ''' </summary>
    Private mColumnPoint As Integer

    Private blnPrintDateTime As Boolean
    ''' <summary>
    ''' Alignment of the footer date; with Far the date ends at the right edge of the last drawn
    ''' column.
    ''' </summary>
    Private strAllAllignement As StringAlignment
    Private PageStringFont As Font = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' The header methods set this when any visible column in the current band has WrapMode True,
    ''' and the row methods read it, so a header must be laid out before its rows.
    ''' </summary>
    Private blnWrap As Boolean
    Public Property PrintDatetime() As Boolean
        Get
            Return blnPrintDateTime
        End Get
        Set(ByVal value As Boolean)
            blnPrintDateTime = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the Shared page counter, so it reflects the last page laid out by any
    ''' instance.
    ''' </summary>
    Public Property proPageNumber() As Integer
        Get
            proPageNumber = PageNumber
        End Get
        Set(ByVal Value As Integer)
            PageNumber = Value
        End Set
    End Property

    Public Property FromPage() As Integer
        Get
            Return intFromPage
        End Get
        Set(ByVal Value As Integer)
            ' Positive values are stored one lower, so setting 3 keeps 2; zero and negative values
            ' are stored unchanged.
            If Value > 0 Then
                Value = Value - 1
            End If
            intFromPage = Value
        End Set
    End Property

    Public Property proPrintType() As System.Drawing.Printing.PrintRange
        Get
            Return PrintType
        End Get
        Set(ByVal Value As System.Drawing.Printing.PrintRange)
            PrintType = Value
        End Set
    End Property

    Public Property ToPage() As Integer
        Get
            Return intToPage
        End Get
        Set(ByVal Value As Integer)
            ' Same shift as FromPage: setting 5 stores 4, and page 5 is still printed because the
            ' range test after a page uses the number of the page just drawn.
            If Value > 0 Then
                Value = Value - 1
            End If
            intToPage = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the options, creates fixed Times New Roman fonts for the title (12 pt bold) and
    ''' subheading (10 pt bold), and reads the page size and margins once.
    ''' </summary>
    Public Sub New(ByVal aDataGridView As AdvancedDataGridView.TreeGridView, ByVal aPrintDocument As System.Drawing.Printing.PrintDocument, ByVal CenterOnPage As Boolean, ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleColor As System.Drawing.Color, ByVal WithPaging As Boolean, ByVal blnWithSubHead As Boolean, ByVal StrSubHead As String, ByVal PrintCurrentDateTime As Boolean, ByVal AllignMent As StringAlignment)
        strAllAllignement = AllignMent
        blnPrintDateTime = PrintCurrentDateTime
        TheTreeGridView = aDataGridView
        ThePrintDocument = aPrintDocument
        IsCenterOnPage = CenterOnPage
        IsWithTitle = WithTitle
        TheTitleText = aTitleText
        TheTitleFont = New Font("Times New Roman", 12, FontStyle.Bold, GraphicsUnit.Point)
        TheTitleColor = aTitleColor
        IsWithPaging = WithPaging
        IsWithSubHead = blnWithSubHead
        TheSubHead = StrSubHead
        TheSubHeadFont = New Font("Times New Roman", 10, FontStyle.Bold, GraphicsUnit.Point)

        ' PageNumber and CurrentRow are Shared, so constructing any instance restarts the position
        ' for all instances.
        PageNumber = 0

        RowsHeight = New List(Of Single)
        ColumnsWidth = New List(Of Single)

        mColumnPoints = New List(Of Integer())
        mColumnPointsWidth = New List(Of Single)

        ' PaperSize does not swap its width and height for landscape, so they are swapped here;
        ' Letter at 850 by 1100 gives PageWidth 1100 and PageHeight 850 in landscape.
        If Not ThePrintDocument.DefaultPageSettings.Landscape Then
            PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Width
            PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Height
        Else
            PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Width
            PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Height
        End If

        ' Margins keep the same values in either orientation.
        LeftMargin = ThePrintDocument.DefaultPageSettings.Margins.Left
        TopMargin = ThePrintDocument.DefaultPageSettings.Margins.Top
        RightMargin = ThePrintDocument.DefaultPageSettings.Margins.Right
        BottomMargin = ThePrintDocument.DefaultPageSettings.Margins.Bottom

        CurrentRow = 0
    End Sub

    ''' <summary>
    ''' Fills column widths, row heights and the column bands, but only while mColumnPoints is
    ''' empty. The work therefore runs on the first page of a print run and runs again only after
    ''' DrawDatagridView replaces the lists.
    ''' </summary>
    Private Sub Calculate(ByVal g As Graphics)

        If mColumnPoints.Count = 0 Then ' Just one time...
        Dim TheCurrentFont As Font
            Dim TheCurrentCellStyle As DataGridViewCellStyle

            Dim CurrentCellPrinterSize As New SizeF
            Dim TotalColumnsWidth As Single
            TheDataGridViewWidth = 0
            For ColumnCount As Integer = 0 To TheTreeGridView.Columns.Count - 1
                TheCurrentFont = TheTreeGridView.ColumnHeadersDefaultCellStyle.Font
                If TheCurrentFont Is Nothing Then
                    TheCurrentFont = TheTreeGridView.DefaultCellStyle.Font
                End If
                CurrentCellPrinterSize = g.MeasureString(TheTreeGridView.Columns(ColumnCount).HeaderText, TheCurrentFont)
                ' The column's grid pixel width becomes its printed width.
                TotalColumnsWidth = TheTreeGridView.Columns(ColumnCount).Width
                RowHeaderHeight = CurrentCellPrinterSize.Height

                ' Runs once per column, so RowsHeight grows by Rows.Count entries per column;
                ' later code reads only the first Rows.Count entries, by row index.
                For RowCount As Integer = 0 To TheTreeGridView.Rows.Count - 1
                    TheCurrentFont = TheTreeGridView.Rows(RowCount).DefaultCellStyle.Font
                    If TheCurrentFont Is Nothing Then
                        TheCurrentFont = TheTreeGridView.DefaultCellStyle.Font
                    End If
                    CurrentCellPrinterSize = g.MeasureString("Anything", TheCurrentFont)
                    RowHeaderHeight = TheTreeGridView.Rows(RowCount).Height
                    RowsHeight.Add(RowHeaderHeight)
                    CurrentCellPrinterSize = g.MeasureString(TheTreeGridView.Rows(RowCount).Cells(ColumnCount).EditedFormattedValue.ToString, TheCurrentFont)
                Next

                ' Hidden columns still get a ColumnsWidth entry, which keeps that list indexable
                ' by grid column index, but only visible columns add to the total width.
                If TheTreeGridView.Columns(ColumnCount).Visible = True Then
                    TheDataGridViewWidth += TotalColumnsWidth
                End If

                ColumnsWidth.Add(TotalColumnsWidth)
            Next

            Dim intWidthStart As Integer = 0
            Dim intWidthEnd As Integer = TheTreeGridView.Columns.Count
            Dim intCurrentWidth As Single = 0
            Dim sngTempWidth As Single = 0
            ' Display-ordered copy of the columns; the bands store positions in this table.
            Dim dtOrder As DataTable = prcFillColOrder()

            ' Finds the first display position that holds a visible column; if no column is
            ' visible, the start stays 0.
            For TempCount As Integer = 0 To TheTreeGridView.Columns.Count - 1
                If TheTreeGridView.Columns(CInt(dtOrder.Rows(TempCount).Item("Ind"))).Visible = True Then
                    intWidthStart = TempCount
                    Exit For
                End If
            Next
            intWidthEnd = TheTreeGridView.Columns.Count
            ' In the same way, finds one past the last visible display position, so a single band
            ' covers exactly the visible span when everything fits.
            For TempCount As Integer = TheTreeGridView.Columns.Count - 1 To 0 Step -1
                If TheTreeGridView.Columns(CInt(dtOrder.Rows(TempCount).Item("Ind"))).Visible = True Then
                    intWidthEnd = TempCount + 1
                    Exit For
                End If
            Next

            intCurrentWidth = TheDataGridViewWidth
            sngTempWidth = PageWidth - LeftMargin - RightMargin

            ' Splits only when the visible columns are wider than the printable width. Example:
            ' printable width 700 and visible widths 300, 300 and 200 give band {0,2} of width 600
            ' and band {2,3} of width 200.
            If TheDataGridViewWidth > sngTempWidth Then
                intCurrentWidth = 0
                For ColumnCount As Integer = 0 To TheTreeGridView.Columns.Count - 1
                    Dim ColIndex As Integer = CInt(dtOrder.Rows(ColumnCount).Item("Ind"))
                    If TheTreeGridView.Columns(ColIndex).Visible Then
                        intCurrentWidth += ColumnsWidth(ColIndex)
                        ' The column that pushes the running width past the page closes the
                        ' current band without itself and then opens the next band with its own
                        ' width.
                        If intCurrentWidth > sngTempWidth Then
                            intCurrentWidth -= ColumnsWidth(ColIndex)
                            mColumnPoints.Add(New Integer() {intWidthStart, intWidthEnd})
                            mColumnPointsWidth.Add(intCurrentWidth)
                            intWidthStart = ColumnCount
                            intCurrentWidth = ColumnsWidth(ColIndex)
                        End If
                    End If
                    ' Advances for every position, hidden or not, so each band ends one past the
                    ' last position scanned before the split.
                    intWidthEnd = ColumnCount + 1
                Next
            End If

            ' Closes the last band, or the only band when no split was needed.
            mColumnPoints.Add(New Integer() {intWidthStart, intWidthEnd})
            mColumnPointsWidth.Add(intCurrentWidth)
            mColumnPoint = 0
        End If

    End Sub

    ''' <summary>
    ''' Returns one row per grid column with its grid index, display index and name. The rows are
    ''' ordered by DisplayIndex, so walking them visits columns in the order the grid shows them.
    ''' </summary>
    Function prcFillColOrder() As DataTable

        Dim dt As DataTable = New DataTable
        Dim drNew As DataRow
        With dt.Columns
            ' Callers read this column as "Ind"; DataTable column lookup falls back to a
            ' case-insensitive match, so both spellings reach it.
            .Add(New DataColumn("ind", GetType(Long)))
            .Add(New DataColumn("Dispind", GetType(Long)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With

        For x As Integer = 0 To TheTreeGridView.Columns.Count - 1
            drNew = dt.NewRow
            With drNew
                .Item("Ind") = x
                .Item("DispInd") = TheTreeGridView.Columns(x).DisplayIndex
                .Item("ColName") = TheTreeGridView.Columns(x).Name
            End With
            dt.Rows.Add(drNew)
        Next
        ' ToTable copies the rows in the view's sort order, so the returned table itself is
        ' ordered by display index.
        dt.DefaultView.Sort = "DispInd"
        prcFillColOrder = dt.DefaultView.ToTable

    End Function

    ''' <summary>
    ''' Draws the page heading block and the column header row for the current band, moving CurrentY
    ''' past each part; DrawEmptyHeader must move CurrentY and PageNumber by the same amounts.
    ''' </summary>
    Private Sub DrawHeader(ByVal g As Graphics, ByVal dt As DataTable)
        ' Every page starts its layout at the top margin.
        CurrentY = TopMargin
        Dim CurrentX As Single

        '*************PAGE NUMBER**************'
        If IsWithPaging Then
            Dim strPageNumber As String
            ' The page counter advances only when paging is on, and the range checks in
            ' DrawDatagridView read this counter.
            PageNumber = PageNumber + 1
            strPageNumber = "Page " + PageNumber.ToString()
            Dim PageSF As StringFormat = New StringFormat()
            PageSF.Trimming = StringTrimming.Word
            PageSF.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
            ' Right-aligned across the full printable width, whether or not centring is on.
            PageSF.Alignment = StringAlignment.Far
            Dim PageRectF As RectangleF = New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(strPageNumber, PageStringFont).Height)
            g.DrawString(strPageNumber, PageStringFont, New SolidBrush(Color.Black), PageRectF, PageSF)
            CurrentY += g.MeasureString(strPageNumber, PageStringFont).Height
        End If

        If IsWithTitle Then
            Dim CurrentTitleFormat As StringFormat = New StringFormat()
            CurrentTitleFormat.Trimming = StringTrimming.Word
            If IsCenterOnPage Then
                CurrentTitleFormat.Alignment = StringAlignment.Center
            Else
                CurrentTitleFormat.Alignment = StringAlignment.Near
            End If
            Dim CurrentTitleRF As RectangleF = New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            Dim TitleSizeF As SizeF
            TitleSizeF = g.MeasureString(TheTitleText, TheTitleFont)

            Dim recth = New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            g.DrawString(TheTitleText, TheTitleFont, New SolidBrush(TheTitleColor), CurrentTitleRF, CurrentTitleFormat)
            ' The title moves CurrentY down 10 units less than its height; the subheading below
            ' adds 10 units more than its own height.
            CurrentY += g.MeasureString(TheTitleText, TheTitleFont).Height - 10
        End If

        If IsWithSubHead Then
            Dim subcurrentTitleFormat As StringFormat = New StringFormat()
            subcurrentTitleFormat.Trimming = StringTrimming.Word
            If IsCenterOnPage Then
                subcurrentTitleFormat.Alignment = StringAlignment.Center
            Else
                subcurrentTitleFormat.Alignment = StringAlignment.Near
            End If
            Dim HeaderlblHead = New Label
            HeaderlblHead.AutoSize = True
            HeaderlblHead.Text = TheTitleText
            ' The subheading's box takes its height from measuring the title text in the title
            ' font.
            Dim CurrentSUBHeadView As RectangleF = New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            g.DrawString(TheSubHead, TheSubHeadFont, New SolidBrush(TheTitleColor), CurrentSUBHeadView, subcurrentTitleFormat)
            CurrentY += g.MeasureString(TheSubHead, TheSubHeadFont).Height + 10
        End If

        ' Header row height comes from the grid's ColumnHeadersHeight, not from text measurement.
        RowHeaderHeight = TheTreeGridView.ColumnHeadersHeight
        CurrentX = LeftMargin
        ' Centres the band: with printable width 700 and band width 600, the band starts 50 units
        ' right of the left margin.
        If IsCenterOnPage Then
            CurrentX += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
        End If


        Dim TheColumnHeaderForeColor As Color
        TheColumnHeaderForeColor = TheTreeGridView.ColumnHeadersDefaultCellStyle.ForeColor
        If TheColumnHeaderForeColor.IsEmpty = True Then
            TheColumnHeaderForeColor = TheTreeGridView.DefaultCellStyle.ForeColor
        End If
        Dim aBrushFC As SolidBrush = New SolidBrush(TheColumnHeaderForeColor)

        Dim aBrushBC As SolidBrush


        Dim TheColumnHeaderBackColor As Color
        ' The header band is filled white, whatever back colour the grid's headers use.
        TheColumnHeaderBackColor = Color.White
        If TheColumnHeaderBackColor.IsEmpty Then
            TheColumnHeaderBackColor = TheTreeGridView.DefaultCellStyle.BackColor
        End If
        aBrushBC = New SolidBrush(TheColumnHeaderBackColor)

        Dim CurrentPen As Pen = New Pen(TheTreeGridView.GridColor, 1)
        Dim TheCurrentFont As Font
        TheCurrentFont = TheTreeGridView.ColumnHeadersDefaultCellStyle.Font
        If TheCurrentFont Is Nothing Then
            TheCurrentFont = TheTreeGridView.DefaultCellStyle.Font
        End If

        ' One fill covers the whole band width before the individual header cells are drawn on top
        ' of it.
        Dim CurrentRF As RectangleF = New RectangleF(CurrentX, CurrentY, mColumnPointsWidth(mColumnPoint), RowHeaderHeight)
        g.FillRectangle(aBrushBC, CurrentRF)


        Dim CurrentSF As StringFormat = New StringFormat()
        CurrentSF.Trimming = StringTrimming.Word
        Dim CurrentColumnWidth As Single
        Dim ColumnHeader As String = ""
        blnWrap = False
        ' Walks the band's display positions; each stored name is resolved back to a grid column,
        ' and that column's grid index selects its width.
        For i As Integer = CInt(mColumnPoints(mColumnPoint).GetValue(0)) To CInt(mColumnPoints(mColumnPoint).GetValue(1)) - 1
            ColumnHeader = CStr(dt.Rows(i).Item("ColName"))
            ' Hidden columns inside a band take no horizontal space.
            If Not TheTreeGridView.Columns(ColumnHeader).Visible Then Continue For


            CurrentColumnWidth = ColumnsWidth(TheTreeGridView.Columns(ColumnHeader).Index)
            CurrentSF.LineAlignment = StringAlignment.Center
            CurrentSF.Alignment = StringAlignment.Center

            CurrentRF = New RectangleF(CurrentX, CurrentY, CurrentColumnWidth, RowHeaderHeight)
            g.DrawString(TheTreeGridView.Columns(ColumnHeader).HeaderText, TheCurrentFont, aBrushFC, CurrentRF, CurrentSF)

            If TheTreeGridView.ColumnHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
                g.DrawRectangle(CurrentPen, CurrentX, CurrentY, CurrentColumnWidth, RowHeaderHeight)
            End If

            ' blnWrap starts False for each header and becomes True at the first visible column in
            ' the band whose WrapMode is True.
            If blnWrap = False Then
                If TheTreeGridView.Columns(ColumnHeader).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                    blnWrap = True
                End If
            End If

            CurrentX += CurrentColumnWidth

        Next

        ' Rows start directly below the header row.
        CurrentY += RowHeaderHeight
    End Sub

    ''' <summary>
    ''' Draws rows from the Shared CurrentRow until one crosses the bottom limit, returning True so
    ''' the next page continues at the following row. When the rows run out, it moves to the next
    ''' band and returns True, or returns False after the last band.
    ''' </summary>
    Private Function DrawRows(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
        Dim CurrentX As Single

        Dim CurrentPen As Pen = New Pen(TheTreeGridView.GridColor, 1)
        Dim TheCurrentFont As Font
        Dim TheCurrentForeColor As Color
        Dim BackColor As Color
        Dim aBrushFC As SolidBrush
        Dim aBrushBC As SolidBrush
        Dim aBrushAC As SolidBrush
        Dim CurrentSF As StringFormat = New StringFormat()
        Dim AlignSF As StringFormat = New StringFormat()
        CurrentSF.Trimming = StringTrimming.Word

        ' Without wrapping, each cell's text is drawn on a single line.
        If Not blnWrap Then CurrentSF.FormatFlags = (StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit)
        While CurrentRow < TheTreeGridView.Rows.Count

            ' Hidden rows are skipped but still use up an index, which also shifts the alternating
            ' fill below.
            If TheTreeGridView.Rows(CurrentRow).Visible = True Then
                TheCurrentFont = TheTreeGridView.Rows(CurrentRow).DefaultCellStyle.Font
                If TheCurrentFont Is Nothing Then
                    TheCurrentFont = TheTreeGridView.DefaultCellStyle.Font
                End If
                TheCurrentForeColor = TheTreeGridView.Rows(CurrentRow).DefaultCellStyle.ForeColor
                If TheCurrentForeColor.IsEmpty = True Then
                    TheCurrentForeColor = TheTreeGridView.DefaultCellStyle.ForeColor
                End If
                aBrushFC = New SolidBrush(TheCurrentForeColor)


                ' An explicit row back colour is used for both even and odd rows; otherwise the
                ' grid's default and alternating back colours are used.
                BackColor = TheTreeGridView.Rows(CurrentRow).DefaultCellStyle.BackColor
                If BackColor.IsEmpty Then
                    aBrushBC = New SolidBrush(TheTreeGridView.DefaultCellStyle.BackColor)
                    aBrushAC = New SolidBrush(TheTreeGridView.AlternatingRowsDefaultCellStyle.BackColor)
                Else
                    aBrushBC = New SolidBrush(BackColor)
                    aBrushAC = New SolidBrush(BackColor)
                End If

                CurrentX = LeftMargin
                If IsCenterOnPage Then
                    CurrentX += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
                End If

                Dim CurrentRF As RectangleF = New RectangleF(CurrentX, CurrentY, mColumnPointsWidth(mColumnPoint), RowsHeight(CurrentRow))

                ' The parity of the grid row index, hidden rows included, chooses the fill colour.
                If CurrentRow Mod 2 = 0 Then
                    g.FillRectangle(aBrushBC, CurrentRF)
                Else
                    g.FillRectangle(aBrushAC, CurrentRF)
                End If
                Dim CurrentColumnWidth As Single
                Dim ColumnHeader As String
                For i As Integer = CInt(mColumnPoints(mColumnPoint).GetValue(0)) To CInt(mColumnPoints(mColumnPoint).GetValue(1)) - 1
                    ColumnHeader = CStr(dt.Rows(i).Item("ColName"))
                    If Not TheTreeGridView.Columns(ColumnHeader).Visible Then Continue For


                    CurrentSF.LineAlignment = StringAlignment.Center

                    ' Matches on the DataGridViewContentAlignment name: MiddleRight gives Far,
                    ' TopCenter gives Center, and any Left or NotSet value gives Near.
                    If TheTreeGridView.Columns(ColumnHeader).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                        CurrentSF.Alignment = StringAlignment.Far
                    ElseIf TheTreeGridView.Columns(ColumnHeader).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                        CurrentSF.Alignment = StringAlignment.Center
                    Else
                        CurrentSF.Alignment = StringAlignment.Near
                    End If


                    CurrentColumnWidth = ColumnsWidth(TheTreeGridView.Columns(ColumnHeader).Index)
                    Dim cellF As RectangleF
                    Dim rectF As RectangleF
                    ' Only display position 0 gets tree indentation, so a band that starts at a
                    ' later position is never indented.
                    If i = 0 Then
                        ' Val of the last grid column's value sets the indent: 2 moves the text 10
                        ' units right and 3 moves it 20; 1, other numbers and non-numeric text
                        ' move nothing.
                        If Val(TheTreeGridView.Rows(CurrentRow).Cells(TheTreeGridView.ColumnCount - 1).Value) = 1 Then
                            cellF = New RectangleF(CurrentX, CurrentY, CurrentColumnWidth, RowsHeight(CurrentRow))
                            ' The text box is inset 5 units from the cell's left and top edges.
                            rectF = New RectangleF(CurrentX + 5, CurrentY + 5, CurrentColumnWidth - 5, _
                             RowsHeight(CurrentRow) - 5)
                        ElseIf Val(TheTreeGridView.Rows(CurrentRow).Cells(TheTreeGridView.ColumnCount - 1).Value) = 2 Then
                            cellF = New RectangleF(CurrentX + 10, CurrentY, CurrentColumnWidth, RowsHeight(CurrentRow))
                            rectF = New RectangleF(CurrentX + 5 + 10, CurrentY + 5, CurrentColumnWidth - 5, _
                          RowsHeight(CurrentRow) - 5)
                        ElseIf Val(TheTreeGridView.Rows(CurrentRow).Cells(TheTreeGridView.ColumnCount - 1).Value) = 3 Then
                            cellF = New RectangleF(CurrentX + 20, CurrentY, CurrentColumnWidth, RowsHeight(CurrentRow))
                            rectF = New RectangleF(CurrentX + 5 + 20, CurrentY + 5, CurrentColumnWidth - 5, _
                          RowsHeight(CurrentRow) - 5)
                        Else
                            cellF = New RectangleF(CurrentX, CurrentY, CurrentColumnWidth, RowsHeight(CurrentRow))
                            rectF = New RectangleF(CurrentX + 5, CurrentY + 5, CurrentColumnWidth - 5, _
                         RowsHeight(CurrentRow) - 5)
                        End If
                    Else
                        cellF = New RectangleF(CurrentX, CurrentY, CurrentColumnWidth, RowsHeight(CurrentRow))
                        rectF = New RectangleF(CurrentX + 5, CurrentY + 5, CurrentColumnWidth - 5, _
                         RowsHeight(CurrentRow) - 5)
                    End If
                    ' EditedFormattedValue supplies the text as the grid displays it, with
                    ' formatting applied.
                    g.DrawString(TheTreeGridView.Rows(CurrentRow).Cells(ColumnHeader).EditedFormattedValue.ToString, TheCurrentFont, aBrushFC, rectF, CurrentSF)
                    ' Cell borders follow the grid's CellBorderStyle, not the header border style.
                    If TheTreeGridView.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                        g.DrawRectangle(CurrentPen, CurrentX, CurrentY, CurrentColumnWidth, RowsHeight(CurrentRow))
                    End If
                    CurrentX += CurrentColumnWidth
                Next

                ' Advances by the row's grid pixel height, which is used directly as page units.
                CurrentY += RowsHeight(CurrentRow)

                ' The bottom limit is the page height less both margins and 30 more. With
                ' PageHeight 1100 and margins of 100, a row that ends past 870 finishes the page,
                ' and that row is drawn in full first.
                If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                    ' Moves past the row just drawn so the next page starts with the following
                    ' row.
                    CurrentRow += 1
                    If blnPrintDateTime Then
                        Dim f As Font = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                        AlignSF.Alignment = strAllAllignement

                        ' For Far, CurrentX stays at the right edge of the last column drawn, so
                        ' the date ends there. Center uses the middle of the printable area as the
                        ' centre point.
                        If strAllAllignement = StringAlignment.Center Then
                            CurrentX = LeftMargin + (PageWidth - RightMargin - LeftMargin) / 2
                        ElseIf strAllAllignement = StringAlignment.Near Then
                            CurrentX = LeftMargin
                        End If
                        blnDatePrinted = True
                        ' The footer date is drawn 35 units below the last row, in the current
                        ' culture's default date and time format.
                        g.DrawString(Date.Now.ToString, f, Brushes.Black, CurrentX, CurrentY + 35, AlignSF)
                    End If

                    If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                        Return True
                    End If

                End If
            End If

            CurrentRow += 1
        End While
        ' When the rows run out before the bottom limit, the date goes under the last row instead.
        If blnPrintDateTime And Not blnDatePrinted Then
            Dim f As Font = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
            AlignSF.Alignment = strAllAllignement

            If strAllAllignement = StringAlignment.Center Then
                CurrentX = LeftMargin + (PageWidth - RightMargin - LeftMargin) / 2
            ElseIf strAllAllignement = StringAlignment.Near Then
                CurrentX = LeftMargin
            End If

            g.DrawString(Date.Now.ToString, f, Brushes.Black, CurrentX, CurrentY + 35, AlignSF)
        End If
        ' The row position and date flag are reset so the next band starts at row 0 on a new page.
        blnDatePrinted = False
        CurrentRow = 0
        mColumnPoint += 1
        ' After the last band, the band index wraps to 0 and False tells the caller that no pages
        ' remain.
        If mColumnPoint = mColumnPoints.Count Then
            mColumnPoint = 0
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Lays out one printed page per call on the given Graphics and returns whether another page
    ''' follows.
    ''' </summary>
    Public Function DrawDatagridView(ByVal g As System.Drawing.Graphics) As Boolean

        Try

            ' Display-ordered column table used by the header and row methods on this page.
            Dim dt As DataTable = prcFillColOrder()

            Dim blnResult As Boolean = True
            ' Whether more pages have to print or not...
            blnDatePrinted = False
            Calculate(g)
            ' For a page range, whole pages before the first wanted page are laid out without
            ' drawing. Example with paging on: FromPage 3 and ToPage 5 store 2 and 4, two empty
            ' passes raise PageNumber to 2, then DrawHeader makes it 3 and page 3 is drawn.
            While Not fnIsInRange() And blnResult
                DrawEmptyHeader(g, dt)
                blnResult = DrawEmptyRows(g, dt)
            End While

            ' If skipping has gone past the last wanted page, nothing is drawn and the run ends.
            If Not fnIsOutOfRange() Then
                If blnResult Then
                    DrawHeader(g, dt)

                    blnResult = DrawRows(g, dt)
                End If
                ' After a drawn page, more pages follow only while the page just drawn is in
                ' range: with ToPage 5 stored as 4, page 4 returns True and page 5 returns False.
                If blnResult Then
                    blnResult = fnIsInRange()
                End If
            Else
                blnResult = False
            End If

            ' At the end of a run, replacing the lists makes Calculate measure again on the next
            ' print, and resetting the Shared counters restarts the page and row positions.
            If Not blnResult Then
                PageNumber = 0

                CurrentRow = 0

                RowsHeight = New List(Of Single)
                ColumnsWidth = New List(Of Single)

                mColumnPoints = New List(Of Integer())
                mColumnPointsWidth = New List(Of Single)
            End If

            Return blnResult
        Catch ex As Exception
            ' Errors are shown in a message box, and the run ends with the same reset as a normal
            ' finish, so the next print starts from the first page.
            MessageBox.Show("Operation failed: " & ex.Message.ToString, Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            PageNumber = 0
            CurrentRow = 0
            RowsHeight = New List(Of Single)
            ColumnsWidth = New List(Of Single)
            mColumnPoints = New List(Of Integer())
            mColumnPointsWidth = New List(Of Single)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' AllPages always counts as in range; otherwise PageNumber is compared with the stored,
    ''' shifted bounds.
    ''' </summary>
    Private Function fnIsInRange() As Boolean
        If PrintType = Printing.PrintRange.AllPages Then
            fnIsInRange = True
        ElseIf PageNumber >= intFromPage And PageNumber <= intToPage Then
            fnIsInRange = True
        Else
            fnIsInRange = False
        End If
    End Function

    ''' <summary>
    ''' True only for a range print once PageNumber has passed the stored upper bound.
    ''' </summary>
    Private Function fnIsOutOfRange() As Boolean
        If PrintType = Printing.PrintRange.AllPages Then
            fnIsOutOfRange = False
        ElseIf PageNumber > intToPage Then
            fnIsOutOfRange = True
        Else
            fnIsOutOfRange = False
        End If
    End Function

    ''' <summary>
    ''' Mirrors DrawHeader step for step without drawing, so a skipped page uses the same page
    ''' number and vertical space. Any layout change in DrawHeader has to be repeated here, or
    ''' skipped pages would break after different rows than printed ones.
    ''' </summary>
    Private Sub DrawEmptyHeader(ByVal g As Graphics, ByVal dt As DataTable)
        CurrentY = TopMargin
        Dim CurrentX As Single

        '*************PAGE NUMBER**************'
        If IsWithPaging Then
            Dim strPageNumber As String
            ' Advances the counter exactly as DrawHeader does, which is what lets the range checks
            ' count skipped pages.
            PageNumber = PageNumber + 1
            strPageNumber = "Page " + PageNumber.ToString()
            Dim PageSF As StringFormat = New StringFormat()
            PageSF.Trimming = StringTrimming.Word
            PageSF.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
            PageSF.Alignment = StringAlignment.Far
            Dim PageRectF As RectangleF = New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(strPageNumber, PageStringFont).Height)
            CurrentY += g.MeasureString(strPageNumber, PageStringFont).Height
        End If

        If IsWithTitle Then
            Dim CurrentTitleFormat As StringFormat = New StringFormat()
            CurrentTitleFormat.Trimming = StringTrimming.Word
            If IsCenterOnPage Then
                CurrentTitleFormat.Alignment = StringAlignment.Center
            Else
                CurrentTitleFormat.Alignment = StringAlignment.Near
            End If
            Dim CurrentTitleRF As RectangleF = New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            Dim TitleSizeF As SizeF
            TitleSizeF = g.MeasureString(TheTitleText, TheTitleFont)

            Dim recth = New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            CurrentY += g.MeasureString(TheTitleText, TheTitleFont).Height - 10
        End If

        If IsWithSubHead Then
            Dim subcurrentTitleFormat As StringFormat = New StringFormat()
            subcurrentTitleFormat.Trimming = StringTrimming.Word
            If IsCenterOnPage Then
                subcurrentTitleFormat.Alignment = StringAlignment.Center
            Else
                subcurrentTitleFormat.Alignment = StringAlignment.Near
            End If
            Dim HeaderlblHead = New Label
            HeaderlblHead.AutoSize = True
            HeaderlblHead.Text = TheTitleText
            Dim CurrentSUBHeadView As RectangleF = New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            CurrentY += g.MeasureString(TheSubHead, TheSubHeadFont).Height + 10
        End If

        RowHeaderHeight = TheTreeGridView.ColumnHeadersHeight
        CurrentX = LeftMargin
        If IsCenterOnPage Then
            CurrentX += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
        End If


        Dim TheColumnHeaderForeColor As Color
        TheColumnHeaderForeColor = TheTreeGridView.ColumnHeadersDefaultCellStyle.ForeColor
        If TheColumnHeaderForeColor.IsEmpty = True Then
            TheColumnHeaderForeColor = TheTreeGridView.DefaultCellStyle.ForeColor
        End If
        Dim aBrushFC As SolidBrush = New SolidBrush(TheColumnHeaderForeColor)

        Dim aBrushBC As SolidBrush


        Dim TheColumnHeaderBackColor As Color
        TheColumnHeaderBackColor = Color.White
        If TheColumnHeaderBackColor.IsEmpty Then
            TheColumnHeaderBackColor = TheTreeGridView.DefaultCellStyle.BackColor
        End If
        aBrushBC = New SolidBrush(TheColumnHeaderBackColor)

        Dim CurrentPen As Pen = New Pen(TheTreeGridView.GridColor, 1)
        Dim TheCurrentFont As Font
        TheCurrentFont = TheTreeGridView.ColumnHeadersDefaultCellStyle.Font
        If TheCurrentFont Is Nothing Then
            TheCurrentFont = TheTreeGridView.DefaultCellStyle.Font
        End If

        Dim CurrentRF As RectangleF = New RectangleF(CurrentX, CurrentY, mColumnPointsWidth(mColumnPoint), RowHeaderHeight)


        Dim CurrentSF As StringFormat = New StringFormat()
        CurrentSF.Trimming = StringTrimming.Word
        Dim CurrentColumnWidth As Single
        Dim ColumnHeader As String = ""
        ' blnWrap is set here by the same rule as in DrawHeader, so the row pass that follows sees
        ' the same value.
        blnWrap = False
        For i As Integer = CInt(mColumnPoints(mColumnPoint).GetValue(0)) To CInt(mColumnPoints(mColumnPoint).GetValue(1)) - 1
            ColumnHeader = CStr(dt.Rows(i).Item("ColName"))
            If Not TheTreeGridView.Columns(ColumnHeader).Visible Then Continue For
            CurrentColumnWidth = ColumnsWidth(TheTreeGridView.Columns(ColumnHeader).Index)

            CurrentSF.LineAlignment = StringAlignment.Center
            CurrentSF.Alignment = StringAlignment.Center

            CurrentRF = New RectangleF(CurrentX, CurrentY, CurrentColumnWidth, RowHeaderHeight)

            If TheTreeGridView.RowHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
            End If

            If blnWrap = False Then
                If TheTreeGridView.Columns(ColumnHeader).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                    blnWrap = True
                End If
            End If

            CurrentX += CurrentColumnWidth

        Next

        CurrentY += RowHeaderHeight
    End Sub

    ''' <summary>
    ''' Mirrors DrawRows without drawing, advancing CurrentRow, CurrentY and the band index by the
    ''' same rules and returning True or False with the same meaning.
    ''' </summary>
    Private Function DrawEmptyRows(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
        Dim CurrentX As Single

        Dim CurrentPen As Pen = New Pen(TheTreeGridView.GridColor, 1)
        Dim TheCurrentFont As Font
        Dim CurrentSF As StringFormat = New StringFormat()
        Dim AlignSF As StringFormat = New StringFormat()
        CurrentSF.Trimming = StringTrimming.Word

        If Not blnWrap Then CurrentSF.FormatFlags = (StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit)
        While CurrentRow < TheTreeGridView.Rows.Count

            If TheTreeGridView.Rows(CurrentRow).Visible = True Then
                TheCurrentFont = TheTreeGridView.Rows(CurrentRow).DefaultCellStyle.Font
                If TheCurrentFont Is Nothing Then
                    TheCurrentFont = TheTreeGridView.DefaultCellStyle.Font
                End If


                CurrentX = LeftMargin
                If IsCenterOnPage Then
                    CurrentX += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
                End If

                Dim CurrentRF As RectangleF = New RectangleF(CurrentX, CurrentY, mColumnPointsWidth(mColumnPoint), RowsHeight(CurrentRow))


                Dim CurrentColumnWidth As Single
                Dim ColumnHeader As String
                For i As Integer = CInt(mColumnPoints(mColumnPoint).GetValue(0)) To CInt(mColumnPoints(mColumnPoint).GetValue(1)) - 1
                    ColumnHeader = CStr(dt.Rows(i).Item("ColName"))

                    If Not TheTreeGridView.Columns(ColumnHeader).Visible Then Continue For


                    CurrentSF.LineAlignment = StringAlignment.Center

                    If TheTreeGridView.Columns(ColumnHeader).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                        CurrentSF.Alignment = StringAlignment.Far
                    ElseIf TheTreeGridView.Columns(ColumnHeader).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                        CurrentSF.Alignment = StringAlignment.Center
                    Else
                        CurrentSF.Alignment = StringAlignment.Near
                    End If


                    CurrentColumnWidth = ColumnsWidth(TheTreeGridView.Columns(ColumnHeader).Index)
                    Dim cellF As RectangleF
                    Dim rectF As RectangleF
                    If i = 0 Then
                        If Val(TheTreeGridView.Rows(CurrentRow).Cells(TheTreeGridView.ColumnCount - 1).Value) = 1 Then
                            cellF = New RectangleF(CurrentX, CurrentY, CurrentColumnWidth, RowsHeight(CurrentRow))
                            rectF = New RectangleF(CurrentX + 5, CurrentY + 5, CurrentColumnWidth - 5, _
                             RowsHeight(CurrentRow) - 5)
                        ElseIf Val(TheTreeGridView.Rows(CurrentRow).Cells(TheTreeGridView.ColumnCount - 1).Value) = 2 Then
                            cellF = New RectangleF(CurrentX + 10, CurrentY, CurrentColumnWidth, RowsHeight(CurrentRow))
                            rectF = New RectangleF(CurrentX + 5 + 10, CurrentY + 5, CurrentColumnWidth - 5, _
                          RowsHeight(CurrentRow) - 5)
                        ElseIf Val(TheTreeGridView.Rows(CurrentRow).Cells(TheTreeGridView.ColumnCount - 1).Value) = 3 Then
                            cellF = New RectangleF(CurrentX + 20, CurrentY, CurrentColumnWidth, RowsHeight(CurrentRow))
                            rectF = New RectangleF(CurrentX + 5 + 20, CurrentY + 5, CurrentColumnWidth - 5, _
                          RowsHeight(CurrentRow) - 5)
                        Else
                            cellF = New RectangleF(CurrentX, CurrentY, CurrentColumnWidth, RowsHeight(CurrentRow))
                            rectF = New RectangleF(CurrentX + 5, CurrentY + 5, CurrentColumnWidth - 5, _
                         RowsHeight(CurrentRow) - 5)
                        End If
                    Else
                        cellF = New RectangleF(CurrentX, CurrentY, CurrentColumnWidth, RowsHeight(CurrentRow))
                        rectF = New RectangleF(CurrentX + 5, CurrentY + 5, CurrentColumnWidth - 5, _
                         RowsHeight(CurrentRow) - 5)
                    End If
                    If TheTreeGridView.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                    End If
                    CurrentX += CurrentColumnWidth
                Next

                CurrentY += RowsHeight(CurrentRow)

                ' Same bottom limit as DrawRows, so a skipped page ends after the same row as a
                ' drawn page would.
                If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                    CurrentRow += 1
                    If (blnPrintDateTime And Not blnDatePrinted) Then
                        Dim f As Font = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                        AlignSF.Alignment = strAllAllignement

                        If strAllAllignement = StringAlignment.Center Then
                            CurrentX = (PageWidth - RightMargin - LeftMargin) / 2
                        ElseIf strAllAllignement = StringAlignment.Near Then
                            CurrentX = LeftMargin
                        End If

                    End If

                    If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                        Return True
                    End If

                End If
            End If

            CurrentRow += 1
        End While
        ' With the band finished, rows restart at 0 and the next band begins, or False is returned
        ' after the last band.
        CurrentRow = 0
        mColumnPoint += 1
        If mColumnPoint = mColumnPoints.Count Then
            mColumnPoint = 0
            Return False
        End If

        Return True
    End Function

End Class
