' Prints two tree grid views side by side onto the pages of a PrintDocument, one DrawDatagridView
' call per page, whose result says whether another page follows. Calculate measures row heights
' and column widths once per job and splits the first grid's visible columns into bands that fit
' the printable width, each band printed over its own run of pages. Every page draws a header
' block, then lays out one row of each grid per step, with a separate vertical position per grid.
' Page ranges are honoured by laying out skipped pages without drawing them; the row and page
' counters are Shared across instances.
Imports System.Drawing.Printing

''' <summary>
''' DrawDatagridView takes the page's Graphics and returns True while pages remain, which matches
''' the HasMorePages flag of a PrintPage handler. Page size and margins are read once in the
''' constructor, so later edits to the document's DefaultPageSettings do not change the layout of an
''' existing instance.
''' </summary>
Public Class clsTBALTGVTreeGridViewPrinter1
    ''' <summary>
    ''' Right edge of the last first-grid row laid out, kept in a field between calls. Placing the
    ''' second grid falls back to it on a page or step where no first-grid row has moved the local X
    ''' yet.
    ''' </summary>
    Dim CurrentXPrevTGV1 As Single
    ''' <summary>
    ''' Both grids are walked with the same band positions, which are computed from the first grid.
    ''' Calculate also reads the second grid's cells by the first grid's column index, so the second
    ''' grid needs at least as many columns as the first, and its widths are copies of the first
    ''' grid's widths.
    ''' </summary>
    Dim TheTreeGridView1, TheTreeGridView2 As AdvancedTreeGridView.TreeGridView
    ''' <summary>
    ''' Set once the print date has been drawn on the current page, so the page-break paths and the
    ''' end-of-rows path draw it at most once; DrawDatagridView clears it at the start of every
    ''' page.
    ''' </summary>
    Dim blnDatePrinted As Boolean
    Dim ThePrintDocument As System.Drawing.Printing.PrintDocument
    Dim IsCenterOnPage As Boolean
    Dim IsWithTitle As Boolean
    Dim IsWithSubHead As Boolean
    Dim TheTitleText, TheSubHead As String
    ''' <summary>
    ''' Both fonts are fixed in the constructor, so callers choose only the title colour and texts;
    ''' the subheading is drawn with TheTitleColor.
    ''' </summary>
    Dim TheTitleFont, TheSubHeadFont As Font
    Dim TheTitleColor, TheSubHeadColor As Color
    Dim IsWithPaging As Boolean
    ''' <summary>
    ''' These counters are Shared, so every instance reads and writes the same values, and
    ''' constructing any new instance resets them to zero. CurrentRow is the index of the next grid
    ''' row to process; CurrentVisibleRow counts only visible rows and drives the row loop's stop
    ''' test.
    ''' </summary>
    Private Shared CurrentRowTGV1 As Integer
    Private Shared CurrentRowTGV2 As Integer
    Private Shared CurrentVisibleRowTGV1 As Integer
    Private Shared CurrentVisibleRowTGV2 As Integer
    ''' <summary>
    ''' Page size in PaperSize units (hundredths of an inch), already swapped for landscape by the
    ''' constructor; the four margins use the same units and are applied to every page.
    ''' </summary>
    Dim PageWidth As Integer
    Dim PageHeight As Integer
    Dim LeftMargin As Integer
    Dim TopMargin As Integer
    Dim RightMargin As Integer
    Dim BottomMargin As Integer
    ''' <summary>
    ''' Vertical pen position for each grid on the current page. They move independently because the
    ''' two grids can have different header heights, row heights and hidden rows, so one grid can
    ''' run further down the page than the other.
    ''' </summary>
    Dim CurrentYTGV1 As Single
    Dim CurrentYTGV2 As Single
    Dim RowHeaderHeightTGV1 As Single
    Dim RowHeaderHeightTGV2 As Single
    ''' <summary>
    ''' Row heights indexed by grid row index. Calculate appends a full set of first-grid heights
    ''' once per first-grid column, so RowsHeightTGV1 holds Columns.Count × Rows.Count entries;
    ''' reads use the row index, which always lands in the first set.
    ''' </summary>
    Dim RowsHeightTGV1 As List(Of Single)
    Dim RowsHeightTGV2 As List(Of Single)
    ''' <summary>
    ''' Per-column print widths indexed by column Index. Both lists hold the first grid's widths,
    ''' with column 0 trimmed by 10, and hidden columns keep an entry so indexing by Index stays
    ''' valid.
    ''' </summary>
    Dim ColumnsWidthTGV1 As List(Of Single)
    Dim ColumnsWidthTGV2 As List(Of Single)
    ''' <summary>
    ''' Sum of the visible columns at their on-screen width (column 0 untrimmed); it decides whether
    ''' the columns must be split into bands.
    ''' </summary>
    Dim TheDataGridViewWidth As Single
    ''' <summary>
    ''' Column bands: each entry is {first, end} with end exclusive, as positions in the
    ''' display-order tables from prcFillColOrderTGV1/TGV2. mColumnPointsWidth holds each band's
    ''' width and mColumnPoint the band being printed. An empty band list is what makes Calculate
    ''' measure again.
    ''' </summary>
    Dim mColumnPoints As List(Of Integer())
    Dim mColumnPointsWidth As List(Of Single)
    Dim mColumnPoint As Integer

    Dim blnPrintDateTime As Boolean
    ''' <summary>
    ''' Alignment of the printed date; it also picks the date's X anchor at each place the date is
    ''' drawn.
    ''' </summary>
    Dim strAllAllignement As StringAlignment
    ''' <summary>
    ''' Page range as stored by the FromPage and ToPage setters, one below the values given when
    ''' positive. It is compared against PageNumber, which the header methods raise before each
    ''' page's rows.
    ''' </summary>
    Private Shared intFromPage As Integer
    Private Shared intToPage As Integer
    Dim PrintType As PrintRange 'Printing type
    ''' <summary>
    ''' Shared page counter, raised by the header methods only when paging is on and before the
    ''' page's rows are laid out, so during the third page's rows it reads 3.
    ''' </summary>
    Private Shared PageNumber As Integer
    ''' <summary>
    ''' When True, the current date and time is drawn once per page, 35 units below the last row
    ''' laid out, using strAllAllignement.
    ''' </summary>
    Public Property PrintDatetime() As Boolean
        Get
            Return blnPrintDateTime
        End Get
        Set(ByVal Value As Boolean)
            blnPrintDateTime = Value
        End Set
    End Property

    ''' <summary>
    ''' Writes the shared counter. Whether Calculate runs depends on the cached band list, not on this value.
    ''' </summary>
    Public Property proPageNumber() As Integer
        Get
            Return PageNumber
        End Get
        Set(ByVal Value As Integer)
            PageNumber = Value
        End Set
    End Property
    ''' <summary>
    ''' Positive values are stored one lower because PageNumber is compared before the next header
    ''' raises it. Example: FromPage = 3 stores 2; the skip loop lays out pages 1 and 2 without
    ''' drawing, stops when PageNumber reaches 2, and the header then numbers the first drawn page
    ''' 3. Zero or negative values are stored unchanged.
    ''' </summary>
    Public Property FromPage() As Integer
        Get
            Return intFromPage
        End Get
        Set(ByVal Value As Integer)
            If Not Value <= 0 Then
                Value -= 1
            End If
            intFromPage = Value
        End Set
    End Property
    ''' <summary>
    ''' Only AllPages is treated specially; any other PrintRange value makes fnIsInRange and
    ''' fnIsOutOfRange apply the stored FromPage/ToPage bounds.
    ''' </summary>
    Public Property proPrintType() As PrintRange
        Get
            Return PrintType
        End Get
        Set(ByVal Value As PrintRange)
            PrintType = Value
        End Set
    End Property
    ''' <summary>
    ''' Example: ToPage = 5 stores 4. After page 4 is drawn, PageNumber 4 is still in range, so one
    ''' more page is requested; page 5 is drawn, then 5 &gt; 4 ends the job, so page 5 is the last
    ''' page printed.
    ''' </summary>
    Public Property ToPage() As Integer
        Get
            Return intToPage
        End Get
        Set(ByVal Value As Integer)
            If Not Value <= 0 Then
                Value -= 1
            End If
            intToPage = Value
        End Set
    End Property

    ''' <summary>
    ''' Font for the "Page N" line; its measured height is how far the page number pushes the title
    ''' and column headers down.
    ''' </summary>
    Dim PageStringFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' Captures the grids, document and options, and resets the Shared row counters and PageNumber,
    ''' so constructing a new instance restarts any job running on another instance. The title and
    ''' subheading fonts are fixed here. Page size and margins are copied from DefaultPageSettings
    ''' now and not read again.
    ''' </summary>
    Public Sub New(ByVal TGV1 As AdvancedTreeGridView.TreeGridView, ByVal TGV2 As AdvancedTreeGridView.TreeGridView, ByVal aPrintDocument As System.Drawing.Printing.PrintDocument, _
    ByVal CenterOnPage As Boolean, _
    ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleColor As Color, _
    ByVal WithPaging As Boolean, ByVal blnWithSubHead As Boolean, ByVal StrSubHead As String, ByVal PrintCurrentDateTime As Boolean,
    ByVal AllignMent As StringAlignment)
        strAllAllignement = AllignMent
        blnPrintDateTime = PrintCurrentDateTime
        TheTreeGridView1 = TGV1
        TheTreeGridView2 = TGV2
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
        PageNumber = 0

        RowsHeightTGV1 = New List(Of Single)()
        ColumnsWidthTGV1 = New List(Of Single)()

        RowsHeightTGV2 = New List(Of Single)()
        ColumnsWidthTGV2 = New List(Of Single)()

        mColumnPoints = New List(Of Integer())()
        mColumnPointsWidth = New List(Of Single)()
        ' In landscape the paper's width and height are swapped so PageWidth is always the
        ' horizontal extent; an 850 × 1100 sheet becomes PageWidth 1100, PageHeight 850.
        If Not ThePrintDocument.DefaultPageSettings.Landscape Then
            PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Width
            PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Height
        Else
            PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Width
            PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Height
        End If
        LeftMargin = ThePrintDocument.DefaultPageSettings.Margins.Left
        TopMargin = ThePrintDocument.DefaultPageSettings.Margins.Top
        RightMargin = ThePrintDocument.DefaultPageSettings.Margins.Right
        BottomMargin = ThePrintDocument.DefaultPageSettings.Margins.Bottom
        ' A fresh instance starts both grids at row 0, with no rows counted visible yet.
        CurrentRowTGV1 = 0
        CurrentRowTGV2 = 0
        CurrentVisibleRowTGV1 = 0
        CurrentVisibleRowTGV2 = 0
    End Sub

    Private Sub Calculate(ByVal g As Graphics)
        ' Measurements are taken once per print job, on the first page while the band list is still
        ' empty, and later pages reuse the cached lists. DrawDatagridView clears the lists and
        ' PageNumber after the last page so the next job measures again.
        If mColumnPoints.Count <> 0 Then
            Return
        End If
        Dim GridCellSize As New SizeF()
        TheDataGridViewWidth = 0
        Dim NewWidth As Single
        ' For each first-grid column: take its on-screen Width, collect the row heights of both
        ' grids, then append the width to both width lists. Row heights come from each row's
        ' Height property, not from the strings measured along the way.
        For i = 0 To TheTreeGridView1.Columns.Count - 1
            Dim cellfont As Font = TheTreeGridView1.ColumnHeadersDefaultCellStyle.Font
            If cellfont Is Nothing Then
                cellfont = TheTreeGridView1.DefaultCellStyle.Font
            End If
            GridCellSize = g.MeasureString(TheTreeGridView1.Columns(i).HeaderText, cellfont)
            NewWidth = TheTreeGridView1.Columns(i).Width
            RowHeaderHeightTGV1 = GridCellSize.Height
            RowHeaderHeightTGV2 = GridCellSize.Height
            ' Every pass over a column appends all first-grid row heights again, so the list keeps
            ' growing; the values are the same each time, and the drawing code only reads the
            ' first Rows.Count entries.
            For j = 0 To TheTreeGridView1.Rows.Count - 1
                cellfont = TheTreeGridView1.Rows(j).DefaultCellStyle.Font
                If cellfont Is Nothing Then
                    cellfont = TheTreeGridView1.DefaultCellStyle.Font
                End If
                GridCellSize = g.MeasureString("Anything", cellfont)
                RowHeaderHeightTGV1 = TheTreeGridView1.Rows(j).Height
                RowHeaderHeightTGV2 = TheTreeGridView1.Rows(j).Height
                RowsHeightTGV1.Add(RowHeaderHeightTGV1)
                RowsHeightTGV2.Add(RowHeaderHeightTGV2)
                GridCellSize = g.MeasureString(TheTreeGridView1.Rows(j).Cells(i).EditedFormattedValue.ToString(), cellfont)
            Next

            ' The second grid's list is cleared and rebuilt on every column pass, so it ends with
            ' exactly one height per second-grid row. Its cells are read with the first grid's
            ' column index i, so a second grid with fewer columns throws here, which
            ' DrawDatagridView catches.
            RowsHeightTGV2.Clear()
            For j = 0 To TheTreeGridView2.Rows.Count - 1
                cellfont = TheTreeGridView2.Rows(j).DefaultCellStyle.Font
                If cellfont Is Nothing Then
                    cellfont = TheTreeGridView2.DefaultCellStyle.Font
                End If
                GridCellSize = g.MeasureString("Anything", cellfont)
                RowHeaderHeightTGV2 = TheTreeGridView2.Rows(j).Height
                RowsHeightTGV2.Add(RowHeaderHeightTGV2)
                GridCellSize = g.MeasureString(TheTreeGridView2.Rows(j).Cells(i).EditedFormattedValue.ToString(), cellfont)
            Next

            ' The total counts only visible columns at full width, while hidden columns still get
            ' an entry in both width lists so later lookups by column Index stay in range.
            If TheTreeGridView1.Columns(i).Visible Then
                TheDataGridViewWidth += NewWidth
            End If
            If i = 0 Then
                ' The first column's printed width is 10 less than on screen; for a Width of 120
                ' the list gets 110 while TheDataGridViewWidth, already updated, counts 120.
                NewWidth = NewWidth - 10
            End If
            ColumnsWidthTGV1.Add(NewWidth)
            ColumnsWidthTGV2.Add(NewWidth)
        Next
        ' FirstColumn and LastColumn give the range from the first visible column to one past the
        ' last visible one; when everything fits the printable width, this one range becomes the
        ' only band.
        Dim FirstColumn, i1, LastColumn, MaxWidth As Integer
        Dim CurrentWidth As Single
        FirstColumn = 0

        For i1 = 0 To TheTreeGridView1.Columns.Count - 1
            If TheTreeGridView1.Columns(i1).Visible Then
                FirstColumn = i1
                Exit For
            End If
        Next
        ' If no column is visible, FirstColumn stays 0 and LastColumn stays Columns.Count, so the
        ' single band spans every column and the drawing loops skip them all as hidden.
        LastColumn = TheTreeGridView1.Columns.Count
        For i1 = TheTreeGridView1.Columns.Count - 1 To 0 Step -1
            If TheTreeGridView1.Columns(i1).Visible Then
                LastColumn = i1 + 1
                Exit For
            End If
        Next
        ' Band width when nothing is split: the visible total less the 10 trimmed from column 0
        ' when that column is visible, which equals the sum of the stored widths of the visible
        ' columns.
        CurrentWidth = TheDataGridViewWidth - If(TheTreeGridView1.Columns.Count > 0 AndAlso TheTreeGridView1.Columns(0).Visible, 10, 0)
        MaxWidth = PageWidth - LeftMargin - RightMargin
        ' Splitting example with MaxWidth 500 and three visible columns of 200 (stored 190, 200,
        ' 200): the total 600 exceeds 500. After columns 0 and 1 the running width is 390; adding
        ' column 2 gives 590 > 500, so band {0, 2} of width 390 is saved and a new band starts at
        ' column 2 with width 200, saved as {2, 3} after the loop.
        If TheDataGridViewWidth > MaxWidth Then
            CurrentWidth = 0
            For i1 = 0 To TheTreeGridView1.Columns.Count - 1
                If TheTreeGridView1.Columns(i1).Visible Then
                    CurrentWidth += ColumnsWidthTGV1(i1)
                    If CurrentWidth > MaxWidth Then
                        CurrentWidth = CurrentWidth - ColumnsWidthTGV1(i1)
                        mColumnPoints.Add({FirstColumn, LastColumn})
                        mColumnPointsWidth.Add(CurrentWidth)
                        FirstColumn = i1
                        CurrentWidth = ColumnsWidthTGV1(i1)
                    End If
                End If
                ' LastColumn moves past every column, hidden ones included, so a band's end is
                ' exclusive and can cover hidden columns, which the drawing loops skip without
                ' adding width.
                LastColumn = i1 + 1
            Next
        End If
        ' The last open band is always added, so the list has at least one entry even for a grid
        ' with no columns ({0, 0}), and printing starts at the first band.
        mColumnPoints.Add({FirstColumn, LastColumn})
        mColumnPointsWidth.Add(CurrentWidth)
        mColumnPoint = 0
    End Sub

    ''' <summary>
    ''' Builds a table with one row per first-grid column (its Index, DisplayIndex and Name) and
    ''' returns a copy sorted by DisplayIndex, so row k names the column shown in display position
    ''' k. The drawing loops walk band positions over these rows. The item names "Ind" and "DispInd"
    ''' differ in case from the declared columns and resolve through DataTable's case-insensitive
    ''' column lookup.
    ''' </summary>
    Public Function prcFillColOrderTGV1() As DataTable
        Dim DtHeaderOrder As DataTable
        Dim drHeaderOrderRow As DataRow
        DtHeaderOrder = New DataTable
        With DtHeaderOrder.Columns
            .Add(New DataColumn("ind", GetType(Int64)))
            .Add(New DataColumn("Dispind", GetType(Int64)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With
        For i As Integer = 0 To TheTreeGridView1.Columns.Count - 1
            drHeaderOrderRow = DtHeaderOrder.NewRow()
            With drHeaderOrderRow
                .Item("Ind") = i
                .Item("DispInd") = TheTreeGridView1.Columns(i).DisplayIndex
                .Item("ColName") = TheTreeGridView1.Columns(i).Name
            End With
            DtHeaderOrder.Rows.Add(drHeaderOrderRow)
        Next
        DtHeaderOrder.DefaultView.Sort = ("DispInd")
        prcFillColOrderTGV1 = DtHeaderOrder.DefaultView.ToTable

    End Function

    ''' <summary>
    ''' Same table for the second grid. Band positions computed from the first grid's columns are
    ''' applied to its rows, so position k here is the second grid's k-th column in display order.
    ''' </summary>
    Public Function prcFillColOrderTGV2() As DataTable
        Dim DtHeaderOrder As DataTable
        Dim drHeaderOrderRow As DataRow
        DtHeaderOrder = New DataTable
        With DtHeaderOrder.Columns
            .Add(New DataColumn("ind", GetType(Int64)))
            .Add(New DataColumn("Dispind", GetType(Int64)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With
        For i As Integer = 0 To TheTreeGridView2.Columns.Count - 1
            drHeaderOrderRow = DtHeaderOrder.NewRow()
            With drHeaderOrderRow
                .Item("ind") = i
                .Item("Dispind") = TheTreeGridView2.Columns(i).DisplayIndex
                .Item("ColName") = TheTreeGridView2.Columns(i).Name
            End With
            DtHeaderOrder.Rows.Add(drHeaderOrderRow)
        Next
        DtHeaderOrder.DefaultView.Sort = ("Dispind")
        prcFillColOrderTGV2 = DtHeaderOrder.DefaultView.ToTable

    End Function

    ''' <summary>
    ''' Starts a printed page: resets both Y positions to the top margin, draws the optional page
    ''' number, title and subheading, then the current band's column headers for each grid, leaving
    ''' each Y just below its headers. It also sets blnWrap for the row methods. DrawEmptyHeaderTGV
    ''' repeats the same Y steps for skipped pages, so spacing changes here must be matched there or
    ''' skipped pages would end at different rows.
    ''' </summary>
    Private Sub DrawHeaderTGV(ByVal g As Graphics, ByVal dtTGV1 As DataTable, ByVal dtTGV2 As DataTable)
        CurrentYTGV1 = TopMargin
        CurrentYTGV2 = TopMargin
        Dim CurrentXTGV1 As Single
        Dim CurrentXTGV2 As Single

        ' PageNumber is raised before drawing, so the first page reads "Page 1"; the text is
        ' right-aligned across the printable width and pushes both grids down by its height.
        If IsWithPaging Then
            PageNumber += 1
            Dim PageString As String = "Page " + PageNumber.ToString()
            Dim PagingFormat As New StringFormat()
            PagingFormat.Trimming = StringTrimming.Word
            PagingFormat.FormatFlags = StringFormatFlags.LineLimit Or StringFormatFlags.NoClip Or StringFormatFlags.NoWrap
            PagingFormat.Alignment = StringAlignment.Far
            Dim PagingRect As New RectangleF(LeftMargin, CurrentYTGV1, PageWidth - RightMargin - LeftMargin, _
                            g.MeasureString(PageString, PageStringFont).Height)
            g.DrawString(PageString, PageStringFont, New SolidBrush(Color.Black), PagingRect, PagingFormat)
            CurrentYTGV1 += g.MeasureString(PageString, PageStringFont).Height
            CurrentYTGV2 += g.MeasureString(PageString, PageStringFont).Height
        End If




        ' The title advances Y by its height less 10, pulling whatever follows up by 10 units.
        If IsWithTitle Then

            Dim TitleFormat As New StringFormat()
            TitleFormat.Trimming = StringTrimming.Word

            If IsCenterOnPage Then  ' Center title on page if requested
                TitleFormat.Alignment = StringAlignment.Center
            Else
                TitleFormat.Alignment = StringAlignment.Near
            End If
            Dim TitleRect As New RectangleF(LeftMargin, CurrentYTGV1, PageWidth - RightMargin - LeftMargin, _
                g.MeasureString(TheTitleText, TheTitleFont).Height)

            g.DrawString(TheTitleText, TheTitleFont, New SolidBrush(TheTitleColor), TitleRect, TitleFormat)
            CurrentYTGV1 += g.MeasureString(TheTitleText, TheTitleFont).Height - 10
            CurrentYTGV2 += g.MeasureString(TheTitleText, TheTitleFont).Height - 10
        End If

        ' The subheading is drawn with the title colour into a rectangle sized by the title font;
        ' Y then advances by the subheading height plus 10, so with both title and subheading the
        ' two 10-unit adjustments cancel.
        If IsWithSubHead Then
            Dim TitleFormat As New StringFormat()
            TitleFormat.Trimming = StringTrimming.Word
            Dim TitleLabel As New System.Windows.Forms.Label()
            TitleLabel.AutoSize = True
            TitleLabel.Text = TheTitleText

            If IsCenterOnPage Then
                TitleFormat.Alignment = StringAlignment.Center
            Else
                TitleFormat.Alignment = StringAlignment.Near
            End If
            Dim TitleRect As New RectangleF(LeftMargin, CurrentYTGV1, PageWidth - RightMargin - LeftMargin, _
                g.MeasureString(TheTitleText, TheTitleFont).Height)

            'This code was placed in here because height wasnt the same
            'this is good for getting the text in the center of the popup header.
            g.DrawString(TheSubHead, TheSubHeadFont, New SolidBrush(TheTitleColor), TitleRect, TitleFormat)
            CurrentYTGV1 += g.MeasureString(TheSubHead, TheSubHeadFont).Height + 10
            CurrentYTGV2 += g.MeasureString(TheSubHead, TheSubHeadFont).Height + 10
        End If

        ' The first grid's header height is its ColumnHeadersHeight; the second grid keeps
        ' whatever RowHeaderHeightTGV2 Calculate left, which is the height of the second grid's
        ' last row when it has rows.
        RowHeaderHeightTGV1 = TheTreeGridView1.ColumnHeadersHeight
        CurrentXTGV1 = LeftMargin
        ' Centring shifts the band by half the unused printable width: with PageWidth 850, margins
        ' 100 and a band 450 wide, the offset is (650 − 450) / 2 = 100.
        If IsCenterOnPage Then
            CurrentXTGV1 += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) _
                / 2
        End If
        Dim ForeColorBrushTGV1 As SolidBrush
        Dim tmpColorTGV1 As Color = TheTreeGridView1.ColumnHeadersDefaultCellStyle.ForeColor
        If tmpColorTGV1.IsEmpty Then
            tmpColorTGV1 = TheTreeGridView1.DefaultCellStyle.ForeColor
        End If
        ForeColorBrushTGV1 = New SolidBrush(tmpColorTGV1)

        Dim ForeColorBrushTGV2 As SolidBrush
        Dim tmpColorTGV2 As Color = TheTreeGridView2.ColumnHeadersDefaultCellStyle.ForeColor
        If tmpColorTGV2.IsEmpty Then
            tmpColorTGV2 = TheTreeGridView2.DefaultCellStyle.ForeColor
        End If
        ForeColorBrushTGV2 = New SolidBrush(tmpColorTGV2)

        Dim HeaderBrushTGV1 As SolidBrush
        ' The header fill is always white: Color.White is not empty, so the fallback to the grid's
        ' back colour is never taken.
        Dim tmpHdrColorTGV1 As Color = Color.White
        If tmpHdrColorTGV1.IsEmpty Then
            tmpHdrColorTGV1 = TheTreeGridView1.DefaultCellStyle.BackColor
        End If
        HeaderBrushTGV1 = New SolidBrush(tmpHdrColorTGV1)

        Dim HeaderBrushTGV2 As SolidBrush
        Dim tmpHdrColorTGV2 As Color = Color.White
        If tmpHdrColorTGV2.IsEmpty Then
            tmpHdrColorTGV2 = TheTreeGridView2.DefaultCellStyle.BackColor
        End If
        HeaderBrushTGV2 = New SolidBrush(tmpHdrColorTGV2)


        Dim forecolorPenTGV1 As Pen = New Pen(TheTreeGridView1.GridColor, 1)
        Dim forecolorPenTGV2 As Pen = New Pen(TheTreeGridView2.GridColor, 1)
        Dim TheHeaderFontTGV1 As Font = TheTreeGridView1.ColumnHeadersDefaultCellStyle.Font
        If TheHeaderFontTGV1 Is Nothing Then
            TheHeaderFontTGV1 = TheTreeGridView1.DefaultCellStyle.Font
        End If
        Dim TheHeaderFontTGV2 As Font = TheTreeGridView2.ColumnHeadersDefaultCellStyle.Font
        If TheHeaderFontTGV2 Is Nothing Then
            TheHeaderFontTGV2 = TheTreeGridView2.DefaultCellStyle.Font
        End If

        Dim HeaderFormatTGV1 As New StringFormat()
        HeaderFormatTGV1.Trimming = StringTrimming.Word
        Dim HeaderFormatTGV2 As New StringFormat()
        HeaderFormatTGV2.Trimming = StringTrimming.Word
        Dim ColName1, ColName2 As String


        ColName1 = ""
        ColName2 = ""

        ' Wrapping is decided again on every page from the columns of the band being printed.
        blnWrap = False

        ' First-grid headers are drawn only while that grid still has rows to print; once it is
        ' exhausted on later pages of a band its headers are left off and CurrentXTGV1 stays at
        ' its starting X.
        If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
            Dim RowHeaderRectTGV1 As RectangleF = New RectangleF(CurrentXTGV1, CurrentYTGV1, _
                mColumnPointsWidth(mColumnPoint), RowHeaderHeightTGV1)

            g.FillRectangle(HeaderBrushTGV1, RowHeaderRectTGV1)

            ' k walks band positions in display order; hidden columns are skipped without moving
            ' X, so the printed headers sit edge to edge.
            Dim k As Integer = mColumnPoints(mColumnPoint).GetValue(0)

            Do While (k <= mColumnPoints(mColumnPoint).GetValue(1) - 1)
                ColName1 = dtTGV1.Rows(k).Item("ColName")
                If Not TheTreeGridView1.Columns(ColName1).Visible Then
                    k += 1
                    Continue Do
                End If
                Dim CurrentWidthTGV1 As Single = ColumnsWidthTGV1 _
                            (TheTreeGridView1.Columns(ColName1).Index)
                HeaderFormatTGV1.LineAlignment = StringAlignment.Center
                HeaderFormatTGV1.Alignment = StringAlignment.Center
                Dim CurrentRectTGV1 As RectangleF = New RectangleF(CurrentXTGV1, _
                    CurrentYTGV1, CurrentWidthTGV1, RowHeaderHeightTGV1)

                g.DrawString(TheTreeGridView1.Columns(ColName1).HeaderText, _
                    TheHeaderFontTGV1, ForeColorBrushTGV1, CurrentRectTGV1, HeaderFormatTGV1)

                If TheTreeGridView1.RowHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
                End If
                'wrap mode
                If Not blnWrap Then
                    ' Any visible column in the band with WrapMode True turns wrapping on for
                    ' every cell drawn on this page, in both grids.
                    If TheTreeGridView1.Columns(ColName1).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                        blnWrap = True
                    End If
                End If
                CurrentXTGV1 += CurrentWidthTGV1


                k += 1
            Loop

        End If

        ' The second grid starts where the first grid's headers ended. If no first-grid header
        ' moved X (uncentred and the first grid exhausted), the right edge of the last first-grid
        ' row, kept in CurrentXPrevTGV1, is used instead.
        If CurrentXTGV1 = LeftMargin Then
            CurrentXTGV2 += CurrentXPrevTGV1
        Else
            CurrentXTGV2 += CurrentXTGV1
        End If

        ' When centred, the half-width offset is added here as well, on top of whatever offset
        ' CurrentXTGV1 already carried.
        If IsCenterOnPage Then
            CurrentXTGV2 += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
        End If

        ' The second grid's header strip is filled for the whole band width even when that grid
        ' has no rows left; only the header texts depend on remaining rows.
        Dim RowHeaderRectTGV2 As RectangleF = New RectangleF(CurrentXTGV2, CurrentYTGV2, _
            mColumnPointsWidth(mColumnPoint), RowHeaderHeightTGV2)

        g.FillRectangle(HeaderBrushTGV2, RowHeaderRectTGV2)

        ' Second-grid headers use the same band positions with the second grid's own display
        ' order, widths, font and colour.
        If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
            Dim j As Integer = mColumnPoints(mColumnPoint).GetValue(0)

            Do While (j <= mColumnPoints(mColumnPoint).GetValue(1) - 1)

                ColName2 = dtTGV2.Rows(j).Item("ColName")
                'TGV NODES
                If Not TheTreeGridView2.Columns(ColName2).Visible Then
                    j += 1
                    Continue Do
                End If
                Dim CurrentWidthTGV2 As Single = ColumnsWidthTGV2 _
                            (TheTreeGridView2.Columns(ColName2).Index)
                HeaderFormatTGV2.LineAlignment = StringAlignment.Center
                HeaderFormatTGV2.Alignment = StringAlignment.Center
                'DRAW ROW HEADER RECT TGV2
                Dim CurrentRectTGV2 As RectangleF = New RectangleF(CurrentXTGV2, _
                    CurrentYTGV2, CurrentWidthTGV2, RowHeaderHeightTGV2)

                g.DrawString(TheTreeGridView2.Columns(ColName2).HeaderText, _
                    TheHeaderFontTGV2, ForeColorBrushTGV2, CurrentRectTGV2, HeaderFormatTGV2)

                If TheTreeGridView2.RowHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
                End If
                'wrap mode
                If Not blnWrap Then
                    If TheTreeGridView2.Columns(ColName2).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                        blnWrap = True
                    End If
                End If

                CurrentXTGV2 += CurrentWidthTGV2
                j += 1
            Loop

        End If
        ' Each grid's Y moves past its own header height, so the two grids can begin their rows at
        ' different heights.
        CurrentYTGV1 += RowHeaderHeightTGV1
        CurrentYTGV2 += RowHeaderHeightTGV2

    End Sub
    ''' <summary>
    ''' Set by the header methods for the current page; when False the row methods add NoWrap and
    ''' LineLimit, so each cell prints on a single line.
    ''' </summary>
    Dim blnWrap As Boolean
    ''' <summary>
    ''' Prints the first grid alone for the current band: each visible row gets a background fill,
    ''' its cell texts and, when the grid has cell borders, a rectangle per cell. Returns True when
    ''' the page is full or another band remains, False after the last band. It uses the same Shared
    ''' row counter, band index and date flag as the two-grid path.
    ''' </summary>
    Private Function DrawRows(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
        Dim ForecolorPen As New Pen(TheTreeGridView1.GridColor, 1)
        Dim CurrentXTGV1 As Single
        Dim TheFontTGV1 As Font
        Dim ForeColor1 As Color
        Dim ForeColorBrush1 As SolidBrush
        Dim BackColorTGV1 As Color
        Dim BackColorBrushTGV1, BackColorNextBrushTGV1 As SolidBrush
        Dim CellFormat As New StringFormat()
        Dim DatetimeFormat As New StringFormat()
        CellFormat.Trimming = StringTrimming.Word

        If Not blnWrap Then
            CellFormat.FormatFlags = StringFormatFlags.LineLimit Or StringFormatFlags.NoWrap
        End If
        Dim ColName As String
        While CurrentRowTGV1 < TheTreeGridView1.Rows.Count


            If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                TheFontTGV1 = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.Font
                If TheFontTGV1 Is Nothing Then
                    TheFontTGV1 = TheTreeGridView1.DefaultCellStyle.Font
                End If
                ForeColor1 = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.ForeColor
                If ForeColor1.IsEmpty Then
                    ForeColor1 = TheTreeGridView1.DefaultCellStyle.ForeColor
                End If
                ForeColorBrush1 = New SolidBrush(ForeColor1)
                BackColorTGV1 = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.BackColor
                If BackColorTGV1.IsEmpty Then
                    BackColorBrushTGV1 = New SolidBrush(TheTreeGridView1.DefaultCellStyle.BackColor)
                    BackColorNextBrushTGV1 = New SolidBrush(TheTreeGridView1.AlternatingRowsDefaultCellStyle.BackColor)
                Else
                    BackColorBrushTGV1 = New SolidBrush(BackColorTGV1)
                    BackColorNextBrushTGV1 = New SolidBrush(BackColorTGV1)
                End If


                CurrentXTGV1 = LeftMargin
                If IsCenterOnPage Then
                    CurrentXTGV1 = CurrentXTGV1 + (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
                End If
                Dim CurrentRowRect As RectangleF = New RectangleF(CurrentXTGV1, CurrentYTGV1, _
                    mColumnPointsWidth(mColumnPoint), RowsHeightTGV1(CurrentRowTGV1))

                ' Shading alternates on the grid row index, not the printed count, so hidden rows
                ' between two printed rows can give them the same shade. A row with its own
                ' BackColor uses that colour in both cases.
                If CurrentRowTGV1 Mod 2 = 0 Then
                    g.FillRectangle(BackColorBrushTGV1, CurrentRowRect)
                Else
                    g.FillRectangle(BackColorNextBrushTGV1, CurrentRowRect)
                End If


                Dim j As Integer = mColumnPoints(mColumnPoint).GetValue(0)
                Dim ColumnWidth As Single
                Do While (j <= mColumnPoints(mColumnPoint).GetValue(1) - 1)
                    ColName = dt.Rows(j).Item("ColName")
                    If Not TheTreeGridView1.Columns(ColName).Visible Then
                        j += 1
                        Continue Do
                    End If
                    CellFormat.LineAlignment = StringAlignment.Center
                    ' Alignment is mapped from the name of the column's
                    ' DataGridViewContentAlignment: any "Right" value becomes Far, any "Center"
                    ' value Center, anything else (including NotSet) Near; vertical alignment is
                    ' always centred.
                    If TheTreeGridView1.Columns(ColName).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                        CellFormat.Alignment = StringAlignment.Far
                    ElseIf TheTreeGridView1.Columns(ColName).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                        CellFormat.Alignment = StringAlignment.Center
                    Else
                        CellFormat.Alignment = StringAlignment.Near
                    End If

                    ColumnWidth = ColumnsWidthTGV1(TheTreeGridView1.Columns(ColName).Index)

                    Dim ColumnRect As New RectangleF(CurrentXTGV1, CurrentYTGV1, _
                    ColumnWidth, RowsHeightTGV1(CurrentRowTGV1))

                    g.DrawString(TheTreeGridView1.Rows(CurrentRowTGV1).Cells(ColName).EditedFormattedValue.ToString(), _
                        TheFontTGV1, ForeColorBrush1, ColumnRect, CellFormat)

                    If TheTreeGridView1.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                        g.DrawRectangle(ForecolorPen, CurrentXTGV1, CurrentYTGV1, ColumnWidth, _
                            RowsHeightTGV1(CurrentRowTGV1))
                    End If

                    CurrentXTGV1 += ColumnWidth

                    j += 1
                Loop

                CurrentYTGV1 += RowsHeightTGV1(CurrentRowTGV1)


                ' Page-full test: with PageHeight 1100 and top and bottom margins of 100, a row
                ' ending below Y = 870 ends the page. The row just drawn is counted as done, the
                ' date goes 35 units below it when enabled, and True asks for another page; the
                ' inner test repeats the outer one, so it returns there every time.
                If CInt(CurrentYTGV1) > PageHeight - TopMargin - BottomMargin - 30 Then
                    CurrentRowTGV1 += 1
                    If blnPrintDateTime Then
                        Dim DateOnPageHeaderFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                        DatetimeFormat.Alignment = strAllAllignement
                        If strAllAllignement = StringAlignment.Center Then
                            ' Centre alignment anchors the date at half the printable width
                            ' without adding the left margin; Near uses the left margin; Far keeps
                            ' the X reached by the row, so the date ends at the row's right edge.
                            CurrentXTGV1 = (PageWidth - RightMargin - LeftMargin) / 2
                        ElseIf strAllAllignement = StringAlignment.Near Then
                            CurrentXTGV1 = LeftMargin
                        End If
                        blnDatePrinted = True
                        g.DrawString(DateTime.Now.ToString(), DateOnPageHeaderFont, Brushes.Black, CurrentXTGV1, CurrentYTGV1 + 35, DatetimeFormat)
                    End If
                    If CInt(CurrentYTGV1) > PageHeight - TopMargin - BottomMargin - 30 Then
                        Return True
                    End If
                End If
            End If
            CurrentRowTGV1 += 1
        End While
        ' All rows of this band are done: the date is drawn if this page has none yet, the row
        ' counter resets and the band advances. True starts a new page for the next band; after
        ' the last band mColumnPoint wraps to 0 and False ends the job.
        If blnPrintDateTime And (Not blnDatePrinted) Then
            Dim DateOnPageHeaderFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
            DatetimeFormat.Alignment = strAllAllignement
            If strAllAllignement = StringAlignment.Center Then
                CurrentXTGV1 = (PageWidth - RightMargin - LeftMargin) / 2
            ElseIf strAllAllignement = StringAlignment.Near Then
                CurrentXTGV1 = LeftMargin
            End If
            g.DrawString(DateTime.Now.ToString(), DateOnPageHeaderFont, Brushes.Black, CurrentXTGV1, CurrentYTGV1 + 35, DatetimeFormat)
        End If
        blnDatePrinted = False
        CurrentRowTGV1 = 0
        mColumnPoint += 1
        If mColumnPoint = mColumnPoints.Count Then
            mColumnPoint = 0
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Lays out the rows of both grids for the current band, one first-grid row and one second-grid
    ''' row per step, the second placed right of the first and each with its own Y. Each grid's last
    ''' row is held back and printed afterwards in bold Arial on a line below both grids. Returns
    ''' True when a page fills or more bands remain, False after the last band.
    ''' </summary>
    Private Function DrawTGVRows(ByVal g As Graphics, ByVal dtTGV1 As DataTable, ByVal dtTGV2 As DataTable) As Boolean
        Dim ForecolorPen As New Pen(TheTreeGridView1.GridColor, 1)
        Dim ForecolorPenTGV2 As New Pen(TheTreeGridView2.GridColor, 1)
        'DECLARE VARIABLES
        Dim CurrentXTGV1 As Single
        Dim TheFontTGV1 As Font
        Dim ForeColor1, BackColor1 As Color
        Dim CurrentXTGV2 As Single
        Dim TheFontTGV2 As Font
        Dim ForeColor2, BackColor2 As Color
        Dim ForeColorBrush1, BackColorBrush1, BackColorNextBrush1 As SolidBrush
        Dim ForeColorBrush2, BackColorBrush2, BackColorNextBrush2 As SolidBrush
        Dim ColumnWidth1 As Single
        Dim CellFormatTGV1 As New StringFormat()
        Dim DateFormat As New StringFormat()

        CellFormatTGV1.Trimming = StringTrimming.Word
        If Not blnWrap Then
            CellFormatTGV1.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit
        End If
        Dim ColName1, ColName2 As String
        ' The loop runs while either grid's visible count is below Rows.Count − 1. Example: a
        ' first grid of 4 rows and a second of 2 lay out rows 0–2 of the first and row 0 of the
        ' second; rows 3 and 1 are left for the blocks after the loop.
        While CurrentVisibleRowTGV1 < TheTreeGridView1.Rows.Count - 1 Or CurrentVisibleRowTGV2 < TheTreeGridView2.Rows.Count - 1
            'PRINT TREEGRIDVIEW1 ROWS
            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count - 1 Then
                ' Only rows before the last are drawn here; a hidden row still has its index
                ' stepped further down but adds nothing to Y.
                If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                    TheFontTGV1 = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.Font
                    If TheFontTGV1 Is Nothing Then
                        TheFontTGV1 = TheTreeGridView1.DefaultCellStyle.Font
                    End If
                    ForeColor1 = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.ForeColor
                    If ForeColor1.IsEmpty Then
                        ForeColor1 = TheTreeGridView1.DefaultCellStyle.ForeColor
                    End If
                    ForeColorBrush1 = New SolidBrush(ForeColor1)
                    BackColor1 = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.BackColor
                    If BackColor1.IsEmpty Then
                        BackColorBrush1 = New SolidBrush(TheTreeGridView1.DefaultCellStyle.BackColor)
                        BackColorNextBrush1 = New SolidBrush(TheTreeGridView1.AlternatingRowsDefaultCellStyle.BackColor)
                    Else
                        BackColorBrush1 = New SolidBrush(BackColor1)
                        BackColorNextBrush1 = New SolidBrush(BackColor1)
                    End If


                    ' X restarts at the left margin, plus the centring offset, for every
                    ' first-grid row; the field CurrentXPrevTGV1 follows the same X so a later
                    ' step or call can still place the second grid before any first-grid row has
                    ' moved the local X.
                    CurrentXTGV1 = LeftMargin
                    CurrentXPrevTGV1 = LeftMargin
                    If IsCenterOnPage Then
                        CurrentXTGV1 += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2  'Added on Dec 10

                        CurrentXPrevTGV1 += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
                    End If
                    Dim CurrentRowRect As RectangleF = New RectangleF(CurrentXTGV1, CurrentYTGV1, _
                        mColumnPointsWidth(mColumnPoint), RowsHeightTGV1(CurrentRowTGV1))
                    If CurrentRowTGV1 Mod 2 = 0 Then 'Node Customization
                        g.FillRectangle(BackColorBrush1, CurrentRowRect)
                    Else
                        g.FillRectangle(BackColorNextBrush1, CurrentRowRect)
                    End If

                    Dim j1 As Integer = mColumnPoints(mColumnPoint).GetValue(0)

                    While (j1 <= mColumnPoints(mColumnPoint).GetValue(1) - 1)

                        ColName1 = dtTGV1.Rows(j1).Item("ColName")
                        If Not TheTreeGridView1.Columns(ColName1).Visible Then
                            j1 += 1
                            Continue While
                        End If

                        CellFormatTGV1.LineAlignment = StringAlignment.Center
                        If TheTreeGridView1.Columns(ColName1).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                            CellFormatTGV1.Alignment = StringAlignment.Far
                        ElseIf TheTreeGridView1.Columns(ColName1).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                            CellFormatTGV1.Alignment = StringAlignment.Center
                        Else
                            CellFormatTGV1.Alignment = StringAlignment.Near
                        End If
                        ColumnWidth1 = ColumnsWidthTGV1(TheTreeGridView1.Columns(ColName1).Index)
                        Dim ColumnRect1 As RectangleF
                        ' Cells of the column named Column2 are indented by the row's Type value:
                        ' 1 → 0, 2 → 5, 3 → 10, 4 → 25, 5 → 30 units. Val turns a missing or
                        ' non-numeric Type into 0, which falls to no indent. The rectangle keeps
                        ' the full column width, so indented text can extend past the column's
                        ' right edge.
                        If ColName1 = "Column2" Then
                            If Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 1 Then
                                ColumnRect1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, ColumnWidth1, _
                                                   RowsHeightTGV1(CurrentRowTGV1))
                            ElseIf Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 2 Then
                                ColumnRect1 = New RectangleF(CurrentXTGV1 + 5, CurrentYTGV1, ColumnWidth1, _
                                                   RowsHeightTGV1(CurrentRowTGV1))
                            ElseIf Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 3 Then
                                ColumnRect1 = New RectangleF(CurrentXTGV1 + 10, CurrentYTGV1, ColumnWidth1, _
                                                   RowsHeightTGV1(CurrentRowTGV1))
                            ElseIf Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 4 Then
                                ColumnRect1 = New RectangleF(CurrentXTGV1 + 25, CurrentYTGV1, ColumnWidth1, _
                                                   RowsHeightTGV1(CurrentRowTGV1))
                            ElseIf Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 5 Then
                                ColumnRect1 = New RectangleF(CurrentXTGV1 + 30, CurrentYTGV1, ColumnWidth1, _
                                                   RowsHeightTGV1(CurrentRowTGV1))
                            Else
                                ColumnRect1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, ColumnWidth1, _
                                                   RowsHeightTGV1(CurrentRowTGV1))
                            End If
                        Else
                            ColumnRect1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, ColumnWidth1, _
                                RowsHeightTGV1(CurrentRowTGV1))
                        End If


                        g.DrawString(TheTreeGridView1.Rows(CurrentRowTGV1).Cells(ColName1).EditedFormattedValue.ToString(), _
                            TheFontTGV1, ForeColorBrush1, ColumnRect1, CellFormatTGV1)

                        If TheTreeGridView1.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                        End If
                        CurrentXTGV1 += ColumnWidth1

                        ' Keeping the field in step with the local X makes it the first grid's
                        ' right edge once the band's columns are done.
                        CurrentXPrevTGV1 += ColumnWidth1 'Added to print second column also

                        j1 += 1
                    End While

                    CurrentYTGV1 += RowsHeightTGV1(CurrentRowTGV1)
                End If
            End If

            'PRINT TREEGRIDVIEW2 ROWS
            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count - 1 Then
                If TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then


                    TheFontTGV2 = TheTreeGridView2.Rows(CurrentRowTGV2).DefaultCellStyle.Font
                    If TheFontTGV2 Is Nothing Then
                        TheFontTGV2 = TheTreeGridView2.DefaultCellStyle.Font
                    End If
                    ForeColor2 = TheTreeGridView2.Rows(CurrentRowTGV2).DefaultCellStyle.ForeColor
                    If ForeColor2.IsEmpty Then
                        ForeColor2 = TheTreeGridView2.DefaultCellStyle.ForeColor
                    End If
                    ForeColorBrush2 = New SolidBrush(ForeColor2)
                    BackColor2 = TheTreeGridView2.Rows(CurrentRowTGV2).DefaultCellStyle.BackColor
                    If BackColor2.IsEmpty Then
                        BackColorBrush2 = New SolidBrush(TheTreeGridView2.DefaultCellStyle.BackColor)
                        BackColorNextBrush2 = New SolidBrush(TheTreeGridView2.AlternatingRowsDefaultCellStyle.BackColor)
                    Else
                        BackColorBrush2 = New SolidBrush(BackColor2)
                        BackColorNextBrush2 = New SolidBrush(BackColor2)
                    End If
                    ' The second grid begins right of the first: at the local CurrentXTGV1 once a
                    ' first-grid row has been laid out during this call, otherwise at the
                    ' CurrentXPrevTGV1 field; centring then adds the half-width offset on top.
                    CurrentXTGV2 = 0
                    If CurrentXTGV1 = 0 Then
                        CurrentXTGV2 = CurrentXTGV2 + CurrentXPrevTGV1
                    Else
                        CurrentXTGV2 = CurrentXTGV2 + CurrentXTGV1
                    End If

                    If IsCenterOnPage Then
                        CurrentXTGV2 += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
                    End If
                    Dim CurrentRowRect As RectangleF = New RectangleF(CurrentXTGV2, CurrentYTGV2, _
                        mColumnPointsWidth(mColumnPoint), RowsHeightTGV2(CurrentRowTGV2))

                    If CurrentRowTGV2 Mod 2 = 0 Then
                        g.FillRectangle(BackColorBrush2, CurrentRowRect)
                    Else
                        g.FillRectangle(BackColorNextBrush2, CurrentRowRect)
                    End If


                    Dim j As Integer = mColumnPoints(mColumnPoint).GetValue(0)

                    While (j <= mColumnPoints(mColumnPoint).GetValue(1) - 1)


                        ColName2 = dtTGV2.Rows(j).Item("ColName")

                        If Not TheTreeGridView2.Columns(ColName2).Visible Then
                            j += 1
                            Continue While
                        End If

                        CellFormatTGV1.LineAlignment = StringAlignment.Center
                        If TheTreeGridView2.Columns(ColName2).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                            CellFormatTGV1.Alignment = StringAlignment.Far
                        ElseIf TheTreeGridView2.Columns(ColName2).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                            CellFormatTGV1.Alignment = StringAlignment.Center
                        Else
                            CellFormatTGV1.Alignment = StringAlignment.Near
                        End If
                        Dim ColumnWidthTGV2 As Single = ColumnsWidthTGV2(TheTreeGridView2.Columns(ColName2).Index)
                        Dim ColumnRect As RectangleF
                        ' Second-grid indentation applies only to the column named
                        ' DataGridViewTextBoxColumn2 and covers only Type 2 (5 units) and Type 3
                        ' (10 units); other values print without indent.
                        If ColName2 = "DataGridViewTextBoxColumn2" Then
                            If Val(TheTreeGridView2.Rows(CurrentRowTGV2).Cells("Type").Value) = 1 Then
                                ColumnRect = New RectangleF(CurrentXTGV2, CurrentYTGV2, ColumnWidthTGV2, _
                                                   RowsHeightTGV2(CurrentRowTGV2))
                            ElseIf Val(TheTreeGridView2.Rows(CurrentRowTGV2).Cells("Type").Value) = 2 Then
                                ColumnRect = New RectangleF(CurrentXTGV2 + 5, CurrentYTGV2, ColumnWidthTGV2, _
                                                   RowsHeightTGV2(CurrentRowTGV2))
                            ElseIf Val(TheTreeGridView2.Rows(CurrentRowTGV2).Cells("Type").Value) = 3 Then
                                ColumnRect = New RectangleF(CurrentXTGV2 + 10, CurrentYTGV2, ColumnWidthTGV2, _
                                                   RowsHeightTGV2(CurrentRowTGV2))
                            Else
                                ColumnRect = New RectangleF(CurrentXTGV2, CurrentYTGV2, ColumnWidthTGV2, _
                                                   RowsHeightTGV2(CurrentRowTGV2))
                            End If
                        Else
                            ColumnRect = New RectangleF(CurrentXTGV2, CurrentYTGV2, ColumnWidthTGV2, _
                                RowsHeightTGV2(CurrentRowTGV2))
                        End If


                        g.DrawString(TheTreeGridView2.Rows(CurrentRowTGV2).Cells(ColName2).EditedFormattedValue.ToString(), _
                            TheFontTGV2, ForeColorBrush2, ColumnRect, CellFormatTGV1)

                        If TheTreeGridView2.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                        End If
                        CurrentXTGV2 += ColumnWidthTGV2
                        j += 1
                    End While
                    ' The second grid's Y moves by its own row height only, so a short second-grid
                    ' row does not push the first grid down.
                    CurrentYTGV2 += RowsHeightTGV2(CurrentRowTGV2)
                End If
            End If


            'CHECK IF TGV1 ROWS MORE THAN ONE PAGE
            'PREPARE FOR NEW PAGE HERE
            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
                ' Page-full test for the first grid, made only when the row at CurrentRowTGV1 is
                ' visible. The row just drawn is counted as done; if the second grid drew a
                ' visible non-last row in this step it is counted too, since both appeared on this
                ' page. The date goes 35 units below the first grid's last row when not yet drawn.
                If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                    If CInt(CurrentYTGV1) > PageHeight - TopMargin - BottomMargin - 30 Then
                        CurrentRowTGV1 += 1
                        CurrentVisibleRowTGV1 += 1
                        If blnPrintDateTime And (Not blnDatePrinted) Then
                            Dim DateOnPageHeaderFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                            DateFormat.Alignment = strAllAllignement
                            If strAllAllignement = StringAlignment.Center Then
                                CurrentXTGV1 = (PageWidth - RightMargin - LeftMargin) / 2
                                CurrentXPrevTGV1 = (PageWidth - RightMargin - LeftMargin) / 2
                            ElseIf strAllAllignement = StringAlignment.Near Then
                                CurrentXTGV1 = LeftMargin
                                CurrentXPrevTGV1 = LeftMargin
                            End If
                            blnDatePrinted = True
                            g.DrawString(DateTime.Now.ToString(), DateOnPageHeaderFont, Brushes.Black, CurrentXTGV1, CurrentYTGV1 + 35, DateFormat)
                        End If
                        If CInt(CurrentYTGV1) > PageHeight - TopMargin - BottomMargin - 30 Then
                            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count - 1 AndAlso TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then
                                CurrentRowTGV2 += 1
                                CurrentVisibleRowTGV2 += 1
                            End If
                            Return True
                        End If
                    End If
                End If

            End If

            ' Check whether more TGV2 rows into a new page and prepare for a new page to print them
            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
                ' The same test for the second grid, reached when the first grid did not end the
                ' page. The second grid's row is counted as done, and the first grid's current row
                ' is counted too when it is visible and not the last, so neither grid repeats a
                ' printed row on the next page.
                If TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then
                    If CInt(CurrentYTGV2) > PageHeight - TopMargin - BottomMargin - 30 Then
                        CurrentRowTGV2 += 1
                        CurrentVisibleRowTGV2 += 1
                        If blnPrintDateTime And (Not blnDatePrinted) Then
                            Dim DateOnPageHeaderFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                            DateFormat.Alignment = strAllAllignement
                            If strAllAllignement = StringAlignment.Center Then
                                CurrentXTGV2 = (PageWidth - RightMargin - LeftMargin) / 2
                            ElseIf strAllAllignement = StringAlignment.Near Then
                                CurrentXTGV2 = LeftMargin
                            End If
                            blnDatePrinted = True
                            g.DrawString(DateTime.Now.ToString(), DateOnPageHeaderFont, Brushes.Black, CurrentXTGV2, CurrentYTGV2 + 35, DateFormat)
                        End If
                        If CInt(CurrentYTGV2) > PageHeight - TopMargin - BottomMargin - 30 Then
                            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count - 1 AndAlso TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                                CurrentRowTGV1 += 1
                                CurrentVisibleRowTGV1 += 1
                            End If
                            Return True
                        End If
                    End If
                End If
            End If

            'BREAKS CURRENT LOOP HERE
            'NOW GO BACK TO THE BEGINNING OF THE LOOP AND DRAW THE CURRENT ROW 
            'BUT BEFORE THAT WE NEED TO ADD ONE TO THE CURRENTROWTGV1 or CURRENTROWTGV2 UP TO
            'TGV1.row.count and tgv2.row.count 
            'SO LIMIT THEM TO a MAX count of tgv1.row.count or tgv2.row.count

            'IF ROW IS INVISIBLE YOU CAN JUST SKIP IT AND CHECK SO UNTIL HIT A VISIBLE NODE

            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
                ' Normal step: each grid's index advances until it reaches Rows.Count, and the
                ' visible count rises only for visible rows, so hidden rows use an index step but
                ' no page space.
                If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                    CurrentVisibleRowTGV1 += 1
                End If
                CurrentRowTGV1 += 1
            End If
            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
                If TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then
                    CurrentVisibleRowTGV2 += 1
                End If
                CurrentRowTGV2 += 1
            End If


            ' Both indexes at Rows.Count means every row before the last has been handled; leaving
            ' here ends the loop when hidden rows keep the visible counts below the loop's limit.
            If (CurrentRowTGV1 - 1) = (TheTreeGridView1.Rows.Count - 1) And (CurrentRowTGV2 - 1) = (TheTreeGridView2.Rows.Count - 1) Then
                Exit While
            End If

        End While

        'PRINT TREEGRIDVIEW1 LAST ROW
        CurrentXTGV1 = LeftMargin
        ' A grid without rows has no last row, so its part is skipped.
        If TheTreeGridView1.Rows.Count > 0 Then
        ' The first grid's last row is printed from the left margin, without centring, in bold
        ' Arial 9 whatever font its style names, with no background fill.
        TheFontTGV1 = TheTreeGridView1.Rows(TheTreeGridView1.Rows.Count - 1).DefaultCellStyle.Font
        If (TheFontTGV1 Is Nothing) Then
            TheFontTGV1 = TheTreeGridView1.DefaultCellStyle.Font
        End If
        TheFontTGV1 = New Font("Arial", 9, FontStyle.Bold)
        ForeColor1 = TheTreeGridView1.Rows(TheTreeGridView1.Rows.Count - 1).DefaultCellStyle.ForeColor
        If ForeColor1.IsEmpty Then
            ForeColor1 = TheTreeGridView1.DefaultCellStyle.ForeColor
        End If
        ForeColorBrush1 = New SolidBrush(ForeColor1)
        'PRINT FIRST COLUMN if there is no subtotal
        Dim i1 As Integer = mColumnPoints(mColumnPoint).GetValue(0)
        While (i1 <= mColumnPoints(mColumnPoint).GetValue(1) - 1)

            ColName1 = dtTGV1.Rows(i1).Item("ColName")
            If Not TheTreeGridView1.Columns(ColName1).Visible Then
                i1 += 1
                Continue While
            End If
            CellFormatTGV1.LineAlignment = StringAlignment.Center
            If TheTreeGridView1.Columns(ColName1).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                CellFormatTGV1.Alignment = StringAlignment.Far
            ElseIf TheTreeGridView1.Columns(ColName1).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                CellFormatTGV1.Alignment = StringAlignment.Center
            Else
                CellFormatTGV1.Alignment = StringAlignment.Near
            End If
            ColumnWidth1 = ColumnsWidthTGV1(TheTreeGridView1.Columns(ColName1).Index)

            Dim ColumnRect As RectangleF
            ' Its Y is the lower of the two grids' current positions, so the row sits below
            ' everything either grid has printed on this page.
            If CurrentYTGV2 > CurrentYTGV1 Then
                ColumnRect = New RectangleF(CurrentXTGV1, CurrentYTGV2, ColumnWidth1, _
                        RowsHeightTGV1(TheTreeGridView1.Rows.Count - 1))
            Else
                ColumnRect = New RectangleF(CurrentXTGV1, CurrentYTGV1, ColumnWidth1, _
                                            RowsHeightTGV1(TheTreeGridView1.Rows.Count - 1))
            End If


            g.DrawString(TheTreeGridView1.Rows(TheTreeGridView1.Rows.Count - 1).Cells(ColName1).EditedFormattedValue.ToString(), _
                        TheFontTGV1, ForeColorBrush1, ColumnRect, CellFormatTGV1)

            If TheTreeGridView1.CellBorderStyle <> DataGridViewCellBorderStyle.None Then

            End If
            CurrentXTGV1 += ColumnWidth1
            CurrentXPrevTGV1 += ColumnWidth1
            i1 += 1
        End While
        End If


        'PRINT TREEGRIDVIEW2 LAST ROW
        CurrentXTGV2 = CurrentXTGV1
        ' The second grid's last row starts where the first grid's last row ended, or at the left
        ' margin when the first grid has no rows, and takes the same Y rule, so both last rows
        ' share one line.
        If TheTreeGridView2.Rows.Count > 0 Then
        TheFontTGV2 = TheTreeGridView2.Rows(TheTreeGridView2.Rows.Count - 1).DefaultCellStyle.Font
        If (TheFontTGV2 Is Nothing) Then
            TheFontTGV2 = TheTreeGridView2.DefaultCellStyle.Font
        End If
        TheFontTGV2 = New Font("Arial", 9, FontStyle.Bold)
        ForeColor2 = TheTreeGridView2.Rows(TheTreeGridView2.Rows.Count - 1).DefaultCellStyle.ForeColor
        If ForeColor2.IsEmpty Then
            ForeColor2 = TheTreeGridView2.DefaultCellStyle.ForeColor
        End If
        ForeColorBrush2 = New SolidBrush(ForeColor2)
        'PRINT FIRST COLUMN if there is no subtotal
        Dim i2 As Integer = mColumnPoints(mColumnPoint).GetValue(0)
        While (i2 <= mColumnPoints(mColumnPoint).GetValue(1) - 1)

            ColName2 = dtTGV2.Rows(i2).Item("ColName")
            If Not TheTreeGridView2.Columns(ColName2).Visible Then
                i2 += 1
                Continue While
            End If
            CellFormatTGV1.LineAlignment = StringAlignment.Center
            If TheTreeGridView2.Columns(ColName2).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                CellFormatTGV1.Alignment = StringAlignment.Far
            ElseIf TheTreeGridView2.Columns(ColName2).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                CellFormatTGV1.Alignment = StringAlignment.Center
            Else
                CellFormatTGV1.Alignment = StringAlignment.Near
            End If
            ColumnWidth1 = ColumnsWidthTGV2(TheTreeGridView2.Columns(ColName2).Index)

            Dim ColumnRect As RectangleF

            If CurrentYTGV2 > CurrentYTGV1 Then
                ColumnRect = New RectangleF(CurrentXTGV2, CurrentYTGV2, ColumnWidth1, _
                        RowsHeightTGV2(TheTreeGridView2.Rows.Count - 1))
            Else
                ColumnRect = New RectangleF(CurrentXTGV2, CurrentYTGV1, ColumnWidth1, _
                                            RowsHeightTGV2(TheTreeGridView2.Rows.Count - 1))
            End If

            g.DrawString(TheTreeGridView2.Rows(TheTreeGridView2.Rows.Count - 1).Cells(ColName2).EditedFormattedValue.ToString(), _
                        TheFontTGV2, ForeColorBrush2, ColumnRect, CellFormatTGV1)

            If TheTreeGridView2.CellBorderStyle <> DataGridViewCellBorderStyle.None Then

            End If
            CurrentXTGV2 += ColumnWidth1
            i2 += 1
        End While
        End If
        'DRAW KEY ITEM FOR THIS PAGE
        'BEFORE PREPARE FOR NEW AND RESET
        If blnPrintDateTime And (Not blnDatePrinted) Then
            ' The end-of-band date uses the same alignment rules as the page breaks, with the
            ' second grid's X variable as its anchor.
            If blnPrintDateTime And (Not blnDatePrinted) Then
                Dim DateOnPageHeaderFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                DateFormat.Alignment = strAllAllignement
                If strAllAllignement = StringAlignment.Center Then
                    CurrentXTGV2 = (PageWidth - RightMargin - LeftMargin) / 2
                ElseIf strAllAllignement = StringAlignment.Near Then
                    CurrentXTGV2 = LeftMargin
                End If
                blnDatePrinted = True
                ' Here the date goes 35 units below the top of the line holding the last rows.
                g.DrawString(DateTime.Now.ToString(), DateOnPageHeaderFont, Brushes.Black, CurrentXTGV2, Math.Max(CurrentYTGV1, CurrentYTGV2) + 35, DateFormat)
            End If
        End If

        ' The date flag and all four row counters reset, so the next band starts at row 0 of both
        ' grids on a fresh page; the band index then advances and wraps to 0 with False after the
        ' last band.
        blnDatePrinted = False
        'PREPARE FOR NEW AND RESET
        CurrentRowTGV1 = 0
        CurrentRowTGV2 = 0
        CurrentVisibleRowTGV1 = 0
        CurrentVisibleRowTGV2 = 0
        mColumnPoint += 1

        If mColumnPoint = mColumnPoints.Count Then
            mColumnPoint = 0
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Prints one page and returns True while more pages follow. Each call rebuilds both
    ''' display-order tables, measures if needed, lays out without drawing any pages before the
    ''' requested range, then draws one page unless the range is already passed. When the job ends,
    ''' counters and caches are cleared for the next job. Any exception shows a message box and
    ''' returns False, ending the job.
    ''' </summary>
    Public Function DrawDatagridView(ByVal g As Graphics) As Boolean
        'USED BY ACCEPT GRID VIEW

        Try
            Dim dtTGV1, dtTGV2 As DataTable
            dtTGV1 = prcFillColOrderTGV1()
            dtTGV2 = prcFillColOrderTGV2()
            Dim TheMorePagesToPrintTGV1 As Boolean = True
            blnDatePrinted = False

            Calculate(g)

            ' With AllPages fnIsInRange is True and nothing is skipped. Otherwise empty pages are
            ' laid out, each raising PageNumber and moving the row counters exactly as a printed
            ' page would, until PageNumber reaches the stored FromPage or the rows run out.
            Do While (Not fnIsInRange()) And TheMorePagesToPrintTGV1
                DrawEmptyHeaderTGV(g, dtTGV1, dtTGV2)
                TheMorePagesToPrintTGV1 = DrawEmptyTGVRows(g, dtTGV1, dtTGV2)
            Loop

            ' If the skipped pages already went past the stored ToPage, nothing is drawn and the
            ' job ends.
            If Not fnIsOutOfRange() Then

                If TheMorePagesToPrintTGV1 Then
                    DrawHeaderTGV(g, dtTGV1, dtTGV2)
                    TheMorePagesToPrintTGV1 = DrawTGVRows(g, dtTGV1, dtTGV2)
                End If

                ' After a page with more to come, the job still stops once PageNumber is past the
                ' stored ToPage; with AllPages fnIsInRange returns True and never stops it.
                If TheMorePagesToPrintTGV1 Then
                    TheMorePagesToPrintTGV1 = fnIsInRange()
                End If

            Else
                TheMorePagesToPrintTGV1 = False
            End If


            ' Clearing the caches here makes Calculate measure again for the next job. The
            ' visible-row counters are cleared too, as a page range can end the job early;
            ' mColumnPoint is not cleared here; DrawTGVRows clears it after the last band.
            If Not TheMorePagesToPrintTGV1 Then
                PageNumber = 0       ' Make current page number zero so that it prepares to print more pages
                CurrentRowTGV1 = 0   ' Make current row zero so that it prepares to print more rows
                CurrentRowTGV2 = 0   ' Make current row zero so that it prepares to print more rows
                CurrentVisibleRowTGV1 = 0
                CurrentVisibleRowTGV2 = 0
                RowsHeightTGV1 = New List(Of Single)()
                ColumnsWidthTGV1 = New List(Of Single)()

                RowsHeightTGV2 = New List(Of Single)()
                ColumnsWidthTGV2 = New List(Of Single)()

                mColumnPoints = New List(Of Integer())()
                mColumnPointsWidth = New List(Of Single)()
            End If

            Return TheMorePagesToPrintTGV1

        Catch Ex As Exception
            ' The message uses the application's product name in its caption; returning False
            ' tells the caller that no more pages follow.
            MessageBox.Show("Operation failed: " & Ex.Message.ToString(), Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks whether the second grid's Y has passed the page limit; if so it moves the second grid
    ''' to its next row, draws the date when enabled and not yet drawn, and returns True.
    ''' CurrentXTGV2 is passed ByVal, so only the local copy moves, and blnDatePrinted is left
    ''' unchanged. When Y is within the page, or on any exception, the function returns its default
    ''' value, False.
    ''' </summary>
    Public Function fnGetNewPage(ByVal g As Graphics, ByVal datetimeFormat As StringFormat, ByVal CurrentXTGV2 As Single) As Boolean
        Try
            If CInt(CurrentYTGV2) > PageHeight - TopMargin - BottomMargin - 30 Then
                CurrentRowTGV2 += 1
                If blnPrintDateTime And (Not blnDatePrinted) Then
                    Dim DateOnPageHeaderFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                    datetimeFormat.Alignment = strAllAllignement
                    If strAllAllignement = StringAlignment.Center Then
                        CurrentXTGV2 = (PageWidth - RightMargin - LeftMargin) / 2
                    ElseIf strAllAllignement = StringAlignment.Near Then
                        CurrentXTGV2 = LeftMargin
                    End If
                    g.DrawString(DateTime.Now.ToString(), DateOnPageHeaderFont, Brushes.Black, CurrentXTGV2, CurrentYTGV2 + 35, datetimeFormat)
                End If
                If CInt(CurrentYTGV2) > PageHeight - TopMargin - BottomMargin - 30 Then
                    Return True
                End If
            End If
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Counterpart of DrawHeaderTGV for skipped pages: it draws nothing but raises PageNumber,
    ''' advances both Y positions by the same page-number, title, subheading and header heights, and
    ''' sets blnWrap again, so the row layout that follows matches a printed page.
    ''' </summary>
    Private Sub DrawEmptyHeaderTGV(ByVal g As Graphics, ByVal dtTGV1 As DataTable, ByVal dtTGV2 As DataTable)
        CurrentYTGV1 = TopMargin
        CurrentYTGV2 = TopMargin
        Dim CurrentXTGV1 As Single
        Dim CurrentXTGV2 As Single

        If IsWithPaging Then
            PageNumber += 1
            Dim PageString As String = "Page " + PageNumber.ToString()
            Dim PagingFormat As New StringFormat()
            PagingFormat.Trimming = StringTrimming.Word
            PagingFormat.FormatFlags = StringFormatFlags.LineLimit Or StringFormatFlags.NoClip Or StringFormatFlags.NoWrap
            PagingFormat.Alignment = StringAlignment.Far
            Dim PagingRect As New RectangleF(LeftMargin, CurrentYTGV1, PageWidth - RightMargin - LeftMargin, _
                            g.MeasureString(PageString, PageStringFont).Height)
            ' Same Y step as the printed page number, so skipped and printed pages end at the same
            ' rows.
            CurrentYTGV1 += g.MeasureString(PageString, PageStringFont).Height
            CurrentYTGV2 += g.MeasureString(PageString, PageStringFont).Height
        End If

        If IsWithTitle Then

            Dim TitleFormat As New StringFormat()
            TitleFormat.Trimming = StringTrimming.Word

            If IsCenterOnPage Then  ' Center title on page if requested
                TitleFormat.Alignment = StringAlignment.Center
            Else
                TitleFormat.Alignment = StringAlignment.Near
            End If
            Dim TitleRect As New RectangleF(LeftMargin, CurrentYTGV1, PageWidth - RightMargin - LeftMargin, _
                g.MeasureString(TheTitleText, TheTitleFont).Height)

            CurrentYTGV1 += g.MeasureString(TheTitleText, TheTitleFont).Height - 10
            CurrentYTGV2 += g.MeasureString(TheTitleText, TheTitleFont).Height - 10
        End If

        If IsWithSubHead Then
            Dim TitleFormat As New StringFormat()
            TitleFormat.Trimming = StringTrimming.Word
            Dim TitleLabel As New System.Windows.Forms.Label()
            TitleLabel.AutoSize = True
            TitleLabel.Text = TheTitleText

            If IsCenterOnPage Then
                TitleFormat.Alignment = StringAlignment.Center
            Else
                TitleFormat.Alignment = StringAlignment.Near
            End If
            Dim TitleRect As New RectangleF(LeftMargin, CurrentYTGV1, PageWidth - RightMargin - LeftMargin, _
                g.MeasureString(TheTitleText, TheTitleFont).Height)


            CurrentYTGV1 += g.MeasureString(TheSubHead, TheSubHeadFont).Height + 10
            CurrentYTGV2 += g.MeasureString(TheSubHead, TheSubHeadFont).Height + 10
        End If

        RowHeaderHeightTGV1 = TheTreeGridView1.ColumnHeadersHeight
        CurrentXTGV1 = LeftMargin
        If IsCenterOnPage Then
            CurrentXTGV1 += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) _
                / 2
        End If
        Dim ForeColorBrushTGV1 As SolidBrush
        Dim tmpColorTGV1 As Color = TheTreeGridView1.ColumnHeadersDefaultCellStyle.ForeColor
        If tmpColorTGV1.IsEmpty Then
            tmpColorTGV1 = TheTreeGridView1.DefaultCellStyle.ForeColor
        End If
        ForeColorBrushTGV1 = New SolidBrush(tmpColorTGV1)

        Dim ForeColorBrushTGV2 As SolidBrush
        Dim tmpColorTGV2 As Color = TheTreeGridView2.ColumnHeadersDefaultCellStyle.ForeColor
        If tmpColorTGV2.IsEmpty Then
            tmpColorTGV2 = TheTreeGridView2.DefaultCellStyle.ForeColor
        End If
        ForeColorBrushTGV2 = New SolidBrush(tmpColorTGV2)

        Dim HeaderBrushTGV1 As SolidBrush
        Dim tmpHdrColorTGV1 As Color = Color.White
        If tmpHdrColorTGV1.IsEmpty Then
            tmpHdrColorTGV1 = TheTreeGridView1.DefaultCellStyle.BackColor
        End If
        HeaderBrushTGV1 = New SolidBrush(tmpHdrColorTGV1)

        Dim HeaderBrushTGV2 As SolidBrush
        Dim tmpHdrColorTGV2 As Color = Color.White
        If tmpHdrColorTGV2.IsEmpty Then
            tmpHdrColorTGV2 = TheTreeGridView2.DefaultCellStyle.BackColor
        End If
        HeaderBrushTGV2 = New SolidBrush(tmpHdrColorTGV2)


        Dim forecolorPenTGV1 As Pen = New Pen(TheTreeGridView1.GridColor, 1)
        Dim forecolorPenTGV2 As Pen = New Pen(TheTreeGridView2.GridColor, 1)
        Dim TheHeaderFontTGV1 As Font = TheTreeGridView1.ColumnHeadersDefaultCellStyle.Font
        If TheHeaderFontTGV1 Is Nothing Then
            TheHeaderFontTGV1 = TheTreeGridView1.DefaultCellStyle.Font
        End If
        Dim TheHeaderFontTGV2 As Font = TheTreeGridView2.ColumnHeadersDefaultCellStyle.Font
        If TheHeaderFontTGV2 Is Nothing Then
            TheHeaderFontTGV2 = TheTreeGridView2.DefaultCellStyle.Font
        End If

        Dim HeaderFormatTGV1 As New StringFormat()
        HeaderFormatTGV1.Trimming = StringTrimming.Word
        Dim HeaderFormatTGV2 As New StringFormat()
        HeaderFormatTGV2.Trimming = StringTrimming.Word
        Dim ColName1, ColName2 As String


        ColName1 = ""
        ColName2 = ""

        blnWrap = False

        If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
            Dim RowHeaderRectTGV1 As RectangleF = New RectangleF(CurrentXTGV1, CurrentYTGV1, _
                mColumnPointsWidth(mColumnPoint), RowHeaderHeightTGV1)

            Dim k As Integer = mColumnPoints(mColumnPoint).GetValue(0)

            Do While (k <= mColumnPoints(mColumnPoint).GetValue(1) - 1)
                ColName1 = dtTGV1.Rows(k).Item("ColName")
                If Not TheTreeGridView1.Columns(ColName1).Visible Then
                    k += 1
                    Continue Do
                End If
                Dim CurrentWidthTGV1 As Single = ColumnsWidthTGV1 _
                            (TheTreeGridView1.Columns(ColName1).Index)
                HeaderFormatTGV1.LineAlignment = StringAlignment.Center
                HeaderFormatTGV1.Alignment = StringAlignment.Center
                Dim CurrentRectTGV1 As RectangleF = New RectangleF(CurrentXTGV1, _
                    CurrentYTGV1, CurrentWidthTGV1, RowHeaderHeightTGV1)

                If TheTreeGridView1.RowHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
                End If
                'wrap mode
                If Not blnWrap Then
                    If TheTreeGridView1.Columns(ColName1).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                        blnWrap = True
                    End If
                End If
                CurrentXTGV1 += CurrentWidthTGV1


                k += 1
            Loop

        End If

        ' Only the Y positions, PageNumber and blnWrap leave this method; the X values worked out
        ' here stay local and do not affect which rows later pages consume.
        If CurrentXTGV1 = LeftMargin Then
            CurrentXTGV2 += CurrentXPrevTGV1
        Else
            CurrentXTGV2 += CurrentXTGV1
        End If

        If IsCenterOnPage Then
            CurrentXTGV2 += CurrentXTGV1
        End If

        Dim RowHeaderRectTGV2 As RectangleF = New RectangleF(CurrentXTGV2, CurrentYTGV2, _
            mColumnPointsWidth(mColumnPoint), RowHeaderHeightTGV2)



        If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
            Dim j As Integer = mColumnPoints(mColumnPoint).GetValue(0)

            Do While (j <= mColumnPoints(mColumnPoint).GetValue(1) - 1)

                ColName2 = dtTGV2.Rows(j).Item("ColName")
                'TGV NODES
                If Not TheTreeGridView2.Columns(ColName2).Visible Then
                    j += 1
                    Continue Do
                End If
                Dim CurrentWidthTGV2 As Single = ColumnsWidthTGV2 _
                            (TheTreeGridView2.Columns(ColName2).Index)
                HeaderFormatTGV2.LineAlignment = StringAlignment.Center
                HeaderFormatTGV2.Alignment = StringAlignment.Center
                'DRAW ROW HEADER RECT TGV2
                Dim CurrentRectTGV2 As RectangleF = New RectangleF(CurrentXTGV2, _
                    CurrentYTGV2, CurrentWidthTGV2, RowHeaderHeightTGV2)

                If TheTreeGridView2.RowHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
                End If
                'wrap mode
                If Not blnWrap Then
                    If TheTreeGridView2.Columns(ColName2).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                        blnWrap = True
                    End If
                End If

                CurrentXTGV2 += CurrentWidthTGV2
                j += 1
            Loop

        End If

        CurrentYTGV1 += RowHeaderHeightTGV1
        CurrentYTGV2 += RowHeaderHeightTGV2

    End Sub

    ''' <summary>
    ''' Mirror of DrawTGVRows for pages before the range: it walks the same rows, adds the same row
    ''' heights to each Y and applies the same page-full tests and counter steps, but draws no text,
    ''' shading or date, so the first printed page starts at the row a full print run would have
    ''' reached. blnDatePrinted is not changed here.
    ''' </summary>
    Private Function DrawEmptyTGVRows(ByVal g As Graphics, ByVal dtTGV1 As DataTable, ByVal dtTGV2 As DataTable) As Boolean
        Dim ForecolorPen As New Pen(TheTreeGridView1.GridColor, 1)
        Dim ForecolorPenTGV2 As New Pen(TheTreeGridView2.GridColor, 1)
        'DECLARE VARIABLES
        Dim CurrentXTGV1 As Single
        Dim TheFontTGV1 As Font

        Dim CurrentXTGV2 As Single
        Dim TheFontTGV2 As Font

        Dim CellFormatTGV1 As New StringFormat()
        Dim DateFormat As New StringFormat()
        CellFormatTGV1.Trimming = StringTrimming.Word
        If Not blnWrap Then
            CellFormatTGV1.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit
        End If

        Dim ColName1, ColName2 As String
        ' Same loop condition and exit test as DrawTGVRows; keeping them identical keeps the
        ' skipped pages' breaks in line with those of printed pages.
        While CurrentVisibleRowTGV1 < TheTreeGridView1.Rows.Count - 1 Or CurrentVisibleRowTGV2 < TheTreeGridView2.Rows.Count - 1
            'PRINT TREEGRIDVIEW1 ROWS
            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count - 1 Then
                If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                    TheFontTGV1 = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.Font
                    If TheFontTGV1 Is Nothing Then
                        TheFontTGV1 = TheTreeGridView1.DefaultCellStyle.Font
                    End If

                    CurrentXTGV1 = LeftMargin
                    CurrentXPrevTGV1 = LeftMargin
                    If IsCenterOnPage Then
                        CurrentXTGV1 += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2  'Added on Dec 10
                        CurrentXPrevTGV1 += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2  'Added on Dec 10
                    End If

                    Dim CurrentRowRect As RectangleF = New RectangleF(CurrentXTGV1, CurrentYTGV1, _
                        mColumnPointsWidth(mColumnPoint), RowsHeightTGV1(CurrentRowTGV1))

                    Dim j1 As Integer = mColumnPoints(mColumnPoint).GetValue(0)
                    Dim ColumnWidth1 As Single

                    While (j1 <= mColumnPoints(mColumnPoint).GetValue(1) - 1)

                        ColName1 = dtTGV1.Rows(j1).Item("ColName")
                        If Not TheTreeGridView1.Columns(ColName1).Visible Then
                            j1 += 1
                            Continue While
                        End If

                        CellFormatTGV1.LineAlignment = StringAlignment.Center
                        If TheTreeGridView1.Columns(ColName1).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                            CellFormatTGV1.Alignment = StringAlignment.Far
                        ElseIf TheTreeGridView1.Columns(ColName1).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                            CellFormatTGV1.Alignment = StringAlignment.Center
                        Else
                            CellFormatTGV1.Alignment = StringAlignment.Near
                        End If
                        ColumnWidth1 = ColumnsWidthTGV1(TheTreeGridView1.Columns(ColName1).Index)
                        Dim ColumnRect1 As RectangleF
                        If ColName1 = "Column2" Then
                            If Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 1 Then
                                ColumnRect1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, ColumnWidth1, _
                                                   RowsHeightTGV1(CurrentRowTGV1))
                            ElseIf Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 2 Then
                                ColumnRect1 = New RectangleF(CurrentXTGV1 + 5, CurrentYTGV1, ColumnWidth1, _
                                                   RowsHeightTGV1(CurrentRowTGV1))
                            ElseIf Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 3 Then
                                ColumnRect1 = New RectangleF(CurrentXTGV1 + 10, CurrentYTGV1, ColumnWidth1, _
                                                   RowsHeightTGV1(CurrentRowTGV1))
                            Else
                                ColumnRect1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, ColumnWidth1, _
                                                   RowsHeightTGV1(CurrentRowTGV1))
                            End If
                        Else
                            ColumnRect1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, ColumnWidth1, _
                                RowsHeightTGV1(CurrentRowTGV1))
                        End If


                        If TheTreeGridView1.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                        End If
                        CurrentXTGV1 += ColumnWidth1

                        CurrentXPrevTGV1 += ColumnWidth1 'Added to print second column also

                        j1 += 1
                    End While

                    CurrentYTGV1 += RowsHeightTGV1(CurrentRowTGV1)
                End If
            End If

            'PRINT TREEGRIDVIEW2 ROWS
            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count - 1 Then
                If TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then

                    TheFontTGV2 = TheTreeGridView2.Rows(CurrentRowTGV2).DefaultCellStyle.Font
                    If TheFontTGV2 Is Nothing Then
                        TheFontTGV2 = TheTreeGridView2.DefaultCellStyle.Font
                    End If
                    CurrentXTGV2 = 0
                    ' Same X rule as the printed path: the local first-grid X once set, otherwise
                    ' the CurrentXPrevTGV1 field.
                    If CurrentXTGV1 = 0 Then
                        CurrentXTGV2 = CurrentXTGV2 + CurrentXPrevTGV1
                    Else
                        CurrentXTGV2 = CurrentXTGV2 + CurrentXTGV1
                    End If

                    If IsCenterOnPage Then
                        CurrentXTGV2 += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
                    End If

                    Dim CurrentRowRect As RectangleF = New RectangleF(CurrentXTGV2, CurrentYTGV2, _
                        mColumnPointsWidth(mColumnPoint), RowsHeightTGV2(CurrentRowTGV2))

                    If CurrentRowTGV2 Mod 2 = 0 Then

                    Else
                    End If
                    Dim j As Integer = mColumnPoints(mColumnPoint).GetValue(0)

                    While (j <= mColumnPoints(mColumnPoint).GetValue(1) - 1)

                        ColName2 = dtTGV2.Rows(j).Item("ColName")

                        If Not TheTreeGridView2.Columns(ColName2).Visible Then
                            j += 1
                            Continue While
                        End If

                        CellFormatTGV1.LineAlignment = StringAlignment.Center
                        If TheTreeGridView2.Columns(ColName2).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                            CellFormatTGV1.Alignment = StringAlignment.Far
                        ElseIf TheTreeGridView2.Columns(ColName2).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                            CellFormatTGV1.Alignment = StringAlignment.Center
                        Else
                            CellFormatTGV1.Alignment = StringAlignment.Near
                        End If
                        Dim ColumnWidthTGV2 As Single = ColumnsWidthTGV2(TheTreeGridView2.Columns(ColName2).Index)
                        Dim ColumnRect As RectangleF
                        If ColName2 = "DataGridViewTextBoxColumn2" Then
                            If Val(TheTreeGridView2.Rows(CurrentRowTGV2).Cells("Type").Value) = 1 Then
                                ColumnRect = New RectangleF(CurrentXTGV2, CurrentYTGV2, ColumnWidthTGV2, _
                                                   RowsHeightTGV2(CurrentRowTGV2))
                            ElseIf Val(TheTreeGridView2.Rows(CurrentRowTGV2).Cells("Type").Value) = 2 Then
                                ColumnRect = New RectangleF(CurrentXTGV2 + 10, CurrentYTGV2, ColumnWidthTGV2, _
                                                   RowsHeightTGV2(CurrentRowTGV2))
                            ElseIf Val(TheTreeGridView2.Rows(CurrentRowTGV2).Cells("Type").Value) = 3 Then
                                ColumnRect = New RectangleF(CurrentXTGV2 + 20, CurrentYTGV2, ColumnWidthTGV2, _
                                                   RowsHeightTGV2(CurrentRowTGV2))
                            Else
                                ColumnRect = New RectangleF(CurrentXTGV2, CurrentYTGV2, ColumnWidthTGV2, _
                                                   RowsHeightTGV2(CurrentRowTGV2))
                            End If
                        Else
                            ColumnRect = New RectangleF(CurrentXTGV2, CurrentYTGV2, ColumnWidthTGV2, _
                                RowsHeightTGV2(CurrentRowTGV2))
                        End If

                        If TheTreeGridView2.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                        End If
                        CurrentXTGV2 += ColumnWidthTGV2


                        j += 1
                    End While
                    CurrentYTGV2 += RowsHeightTGV2(CurrentRowTGV2)
                End If
            End If


            'CHECK IF TGV1 ROWS MORE THAN ONE PAGE
            'PREPARE FOR NEW PAGE HERE
            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
                If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                    ' Page-full test identical to the printed path, with the same counter steps;
                    ' the date branch only moves X here and draws nothing.
                    If CInt(CurrentYTGV1) > PageHeight - TopMargin - BottomMargin - 30 Then
                        CurrentRowTGV1 += 1
                        CurrentVisibleRowTGV1 += 1
                        If blnPrintDateTime And (Not blnDatePrinted) Then
                            Dim DateOnPageHeaderFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                            DateFormat.Alignment = strAllAllignement
                            If strAllAllignement = StringAlignment.Center Then
                                CurrentXTGV1 = (PageWidth - RightMargin - LeftMargin) / 2
                                CurrentXPrevTGV1 = (PageWidth - RightMargin - LeftMargin) / 2
                            ElseIf strAllAllignement = StringAlignment.Near Then
                                CurrentXTGV1 = LeftMargin
                                CurrentXPrevTGV1 = LeftMargin
                            End If
                        End If
                        If CInt(CurrentYTGV1) > PageHeight - TopMargin - BottomMargin - 30 Then
                            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count - 1 AndAlso TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then
                                CurrentRowTGV2 += 1
                                CurrentVisibleRowTGV2 += 1
                            End If
                            Return True
                        End If
                    End If
                End If

            End If

            ' Check whether more TGV2 rows into a new page and prepare for a new page to print them
            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
                If TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then
                    If CInt(CurrentYTGV2) > PageHeight - TopMargin - BottomMargin - 30 Then
                        CurrentRowTGV2 += 1
                        CurrentVisibleRowTGV2 += 1
                        If blnPrintDateTime And (Not blnDatePrinted) Then
                            Dim DateOnPageHeaderFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                            DateFormat.Alignment = strAllAllignement
                            If strAllAllignement = StringAlignment.Center Then
                                CurrentXTGV2 = (PageWidth - RightMargin - LeftMargin) / 2
                            ElseIf strAllAllignement = StringAlignment.Near Then
                                CurrentXTGV2 = LeftMargin
                            End If
                        End If
                        If CInt(CurrentYTGV2) > PageHeight - TopMargin - BottomMargin - 30 Then
                            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count - 1 AndAlso TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                                CurrentRowTGV1 += 1
                                CurrentVisibleRowTGV1 += 1
                            End If
                            Return True
                        End If
                    End If
                End If
            End If

            'BREAKS CURRENT LOOP HERE
            'NOW GO BACK TO THE BEGINNING OF THE LOOP AND DRAW THE CURRENT ROW 
            'BUT BEFORE THAT WE NEED TO ADD ONE TO THE CURRENTROWTGV1 or CURRENTROWTGV2 UP TO
            'TGV1.row.count and tgv2.row.count 
            'SO LIMIT THEM TO a MAX count of tgv1.row.count or tgv2.row.count

            'IF ROW IS INVISIBLE YOU CAN JUST SKIP IT AND CHECK SO UNTIL HIT A VISIBLE NODE

            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
                If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                    CurrentVisibleRowTGV1 += 1
                End If
                CurrentRowTGV1 += 1
            End If
            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
                If TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then
                    CurrentVisibleRowTGV2 += 1
                End If
                CurrentRowTGV2 += 1
            End If


            If (CurrentRowTGV1 - 1) = (TheTreeGridView1.Rows.Count - 1) And (CurrentRowTGV2 - 1) = (TheTreeGridView2.Rows.Count - 1) Then
                Exit While
            End If

        End While

        'PRINT TREEGRIDVIEW1 LAST ROW
        CurrentXTGV1 = LeftMargin
        ' The last-row blocks only move X across the band; as nothing is drawn they change no Y
        ' position or counter.
        If TheTreeGridView1.Rows.Count > 0 Then
        TheFontTGV1 = TheTreeGridView1.Rows(TheTreeGridView1.Rows.Count - 1).DefaultCellStyle.Font
        If (TheFontTGV1 Is Nothing) Then
            TheFontTGV1 = TheTreeGridView1.DefaultCellStyle.Font
        End If
        TheFontTGV1 = New Font("Arial", 9, FontStyle.Bold)

        'PRINT FIRST COLUMN if there is no subtotal
        Dim i1 As Integer = mColumnPoints(mColumnPoint).GetValue(0)
        While (i1 <= mColumnPoints(mColumnPoint).GetValue(1) - 1)

            ColName1 = dtTGV1.Rows(i1).Item("ColName")
            If Not TheTreeGridView1.Columns(ColName1).Visible Then
                i1 += 1
                Continue While
            End If
            CellFormatTGV1.LineAlignment = StringAlignment.Center
            If TheTreeGridView1.Columns(ColName1).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                CellFormatTGV1.Alignment = StringAlignment.Far
            ElseIf TheTreeGridView1.Columns(ColName1).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                CellFormatTGV1.Alignment = StringAlignment.Center
            Else
                CellFormatTGV1.Alignment = StringAlignment.Near
            End If
            Dim ColumnWidth1 As Single = ColumnsWidthTGV1(TheTreeGridView1.Columns(ColName1).Index)
            Dim ColumnRect As New RectangleF(CurrentXTGV1, CurrentYTGV2, ColumnWidth1, _
                                        RowsHeightTGV1(TheTreeGridView1.Rows.Count - 1))

            If TheTreeGridView1.CellBorderStyle <> DataGridViewCellBorderStyle.None Then

            End If
            CurrentXTGV1 += ColumnWidth1
            CurrentXPrevTGV1 += ColumnWidth1
            i1 += 1
        End While
        End If


        'PRINT TREEGRIDVIEW2 LAST ROW
        CurrentXTGV2 = CurrentXTGV1
        If TheTreeGridView2.Rows.Count > 0 Then
        TheFontTGV2 = TheTreeGridView2.Rows(TheTreeGridView2.Rows.Count - 1).DefaultCellStyle.Font
        If (TheFontTGV2 Is Nothing) Then
            TheFontTGV2 = TheTreeGridView2.DefaultCellStyle.Font
        End If
        TheFontTGV2 = New Font("Arial", 9, FontStyle.Bold)
        'PRINT FIRST COLUMN if there is no subtotal
        Dim i2 As Integer = mColumnPoints(mColumnPoint).GetValue(0)

        While (i2 <= mColumnPoints(mColumnPoint).GetValue(1) - 1)

            ColName2 = dtTGV2.Rows(i2).Item("ColName")
            If Not TheTreeGridView2.Columns(ColName2).Visible Then
                i2 += 1
                Continue While
            End If
            CellFormatTGV1.LineAlignment = StringAlignment.Center
            If TheTreeGridView2.Columns(ColName2).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                CellFormatTGV1.Alignment = StringAlignment.Far
            ElseIf TheTreeGridView2.Columns(ColName2).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                CellFormatTGV1.Alignment = StringAlignment.Center
            Else
                CellFormatTGV1.Alignment = StringAlignment.Near
            End If
            Dim ColumnWidth2 As Single = ColumnsWidthTGV2(TheTreeGridView2.Columns(ColName2).Index)
            Dim ColumnRect As New RectangleF(CurrentXTGV2, CurrentYTGV2, ColumnWidth2, _
                                        RowsHeightTGV2(TheTreeGridView2.Rows.Count - 1))

            If TheTreeGridView2.CellBorderStyle <> DataGridViewCellBorderStyle.None Then

            End If
            CurrentXTGV2 += ColumnWidth2
            i2 += 1
        End While
        End If

        'PREPARE FOR NEW AND RESET
        CurrentRowTGV1 = 0
        ' Same reset and band step as the printed path, so a skipped band ends on the same page
        ' count.
        CurrentRowTGV2 = 0
        CurrentVisibleRowTGV1 = 0
        CurrentVisibleRowTGV2 = 0
        mColumnPoint += 1

        If mColumnPoint = mColumnPoints.Count Then
            mColumnPoint = 0
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' True for AllPages; otherwise True while PageNumber lies within the stored bounds. PageNumber
    ''' only rises in the header methods when paging is on. Example with FromPage 3 and ToPage 5
    ''' (stored 2 and 4): PageNumber 2, 3 and 4 count as in range.
    ''' </summary>
    Private Function fnIsInRange() As Boolean

        If PrintType = PrintRange.AllPages Then
            Return True
        ElseIf PageNumber >= intFromPage And PageNumber <= intToPage Then
            Return True
        Else
            Return False
        End If

    End Function

    'Added for last page tgv print
    Private Function fnIsOutOfRange() As Boolean
        ' True only when a range is set and PageNumber is already past the stored ToPage, in which
        ' case DrawDatagridView draws nothing. Example: FromPage 6 with ToPage 3 stores 5 and 2;
        ' the skip loop stops at PageNumber 5, which is past 2, so no page is printed.
        If PrintType = PrintRange.AllPages Then
            Return False
        ElseIf PageNumber > intToPage Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
