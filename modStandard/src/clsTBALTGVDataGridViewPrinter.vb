' Prints two TreeGridView controls side by side on a PrintDocument, with an optional page number,
' title, sub head and print date. DrawDatagridView is the entry point for each page. It builds
' column tables in display order, lets Calculate measure rows and split the columns into page-wide
' slices once per job, and then draws a header and rows until the page is full. Progress between
' pages lives in fields, several of them Shared, so each call resumes where the last one stopped.
' The Empty variants walk the same layout without drawing anything, to step past pages before
' FromPage.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Drawing
Imports AdvancedDataGridView

Public Class clsTBALTGVDataGridViewPrinter

    ''' <summary>
    ''' Holds the right edge that grid 1 reached during the last row walk. When grid 1 lays out no
    ''' header cells, or no row in the current call, grid 2 starts here, so the two grids stay on
    ''' one horizontal line.
    ''' </summary>
    Private CurrentXPrevTGV1 As Single  '' X-position where the second grid starts
    Private TheTreeGridView1, TheTreeGridView2 As TreeGridView
    ''' <summary>
    ''' Set once the print date has been drawn on the current page, so later date branches skip it.
    ''' DrawDatagridView clears it at the start of every call, so each page can carry the date once.
    ''' </summary>
    Private blnDatePrinted As Boolean
    Private ThePrintDocument As PrintDocument '' Property of the printed document
    ''' <summary>
    ''' When true, each header band and each row shifts right by half the space the current column
    ''' slice leaves free inside the margins.
    ''' </summary>
    Private IsCenterOnPage As Boolean '' Property of how to position the report on the page
    Private IsWithTitle As Boolean '' Property of whether the report is with title
    Private IsWithSubHead As Boolean 'property of Whether the report is with sub head
    Private TheTitleText As String '' Property of the report title text
    Private TheSubHead As String 'Variable of the report sub head
    Private TheTitleFont As Font '' Property of the report title font
    Private TheSubHeadFont As Font 'variable of the report sub head
    Private TheTitleColor As Color '' Property of the report title color
    Private TheSubHeadColor As Color 'variable of the report sub head color
    Private IsWithPaging As Boolean '' Property of whether to print page number
    ''' <summary>
    ''' The row cursors are Shared, so every instance of the class reads and moves the same values.
    ''' They are indexes into Rows and count hidden rows too. The constructor, the end of each slice
    ''' and the end-of-job reset in DrawDatagridView set them back to 0.
    ''' </summary>
    Private Shared CurrentRowTGV1 As Integer   '' The current row index of the first grid
    Private Shared CurrentRowTGV2 As Integer   '' The current row index of the second grid
    ''' <summary>
    ''' Count the rows stepped over by DrawTGVRows and DrawEmptyTGVRows. The While conditions of
    ''' those loops compare them with Rows.Count - 1 of each grid.
    ''' </summary>
    Private Shared CurrentVisibleRowTGV1 As Integer
    Private Shared CurrentVisibleRowTGV2 As Integer
    Private PageWidth As Integer '' The document page width
    Private PageHeight As Integer '' The document page height
    Private LeftMargin As Integer '' The document page left margin
    Private TopMargin As Integer '' The document page top margin
    Private RightMargin As Integer '' The document page right margin
    Private BottomMargin As Integer '' The document page bottom margin
    Private CurrentYTGV1 As Single   '' The first grid current row y-position in the printing page
    Private CurrentYTGV2 As Single   '' The second grid current row y-position in the printing page
    ''' <summary>
    ''' Height of the header band. Calculate fills both values while measuring. DrawHeaderTGV then
    ''' overwrites the grid 1 value with ColumnHeadersHeight. The grid 2 value keeps whatever
    ''' Calculate left last, normally the height of the last grid 2 row it read.
    ''' </summary>
    Private RowHeaderHeightTGV1 As Single
    Private RowHeaderHeightTGV2 As Single
    ''' <summary>
    ''' Indexed by row index. Calculate appends one entry per row for every column, so the list
    ''' holds Columns.Count × Rows.Count entries. Indexes 0 to Rows.Count - 1 come from the first
    ''' column pass and equal the row heights in row order.
    ''' </summary>
    Private RowsHeightTGV1 As List(Of Single)    '' Used to save row height
    ''' <summary>
    ''' Calculate clears this list before each grid 2 pass, so when Calculate ends it holds exactly
    ''' one height per grid 2 row, in row order.
    ''' </summary>
    Private RowsHeightTGV2 As List(Of Single)    '' Used to save row height
    ''' <summary>
    ''' One width per grid 1 column, indexed by the column's Index. Hidden columns get an entry too,
    ''' so the index lines up with Columns.
    ''' </summary>
    Private ColumnsWidthTGV1 As List(Of Single) '' Used to save column width
    ''' <summary>
    ''' Calculate fills this list with grid 1's widths. Grid 2 cells therefore take grid 1's width
    ''' for the same column index.
    ''' </summary>
    Private ColumnsWidthTGV2 As List(Of Single) '' Used to save column width
    ''' <summary>
    ''' Sum of the visible grid 1 column widths. Calculate compares it with the printable width to
    ''' decide whether the columns must be split into slices.
    ''' </summary>
    Private TheDataGridViewWidth As Single '' The total width of the printed table
    ''' <summary>
    ''' Each entry is {first, end}, with end exclusive. The header and row methods walk positions
    ''' first to end - 1 in the display-order column tables.
    ''' </summary>
    Private mColumnPoints As List(Of Integer()) '' Used to save the column ranges of each page
    ''' <summary>
    ''' Width of each slice, kept in the same order as mColumnPoints. It serves as the band width
    ''' for backgrounds and as the base of the centering offset.
    ''' </summary>
    Private mColumnPointsWidth As List(Of Single)
    ''' <summary>
    ''' Index of the slice being printed. It moves forward when all rows of a slice are done and
    ''' wraps to 0 after the last slice.
    ''' </summary>
    Private mColumnPoint As Integer
    Private blnPrintDateTime As Boolean
    ''' <summary>
    ''' Alignment used for the print date. Center puts X at half the printable width and Near puts
    ''' it at LeftMargin. Other values leave X where the row walk stopped.
    ''' </summary>
    Private strAllAllignement As StringAlignment
    ''' <summary>
    ''' Only the header methods increment it, and only when IsWithPaging is on. fnIsInRange and
    ''' fnIsOutOfRange read it, so a page range only advances while paging is enabled.
    ''' </summary>
    Private Shared PageNumber As Integer '' The current page number
    ''' <summary>
    ''' Both values are stored zero-based by the FromPage and ToPage setters.
    ''' </summary>
    Private Shared intFromPage, intToPage As Integer
    ''' <summary>
    ''' With AllPages, both range checks ignore FromPage and ToPage.
    ''' </summary>
    Private PrintType As PrintRange
    Private PageStringFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' When true, the current date and time are drawn 35 units below the last row laid out on a
    ''' page, at most once per page.
    ''' </summary>
    Public Property PrintDatetime() As Boolean
        Get
            Return blnPrintDateTime
        End Get
        Set(ByVal value As Boolean)
            blnPrintDateTime = value
        End Set
    End Property
    ''' <summary>
    ''' Shared page counter. Setting it to 0 restarts the page count; Calculate runs when the column
    ''' slices are empty, as at the start of a job.
    ''' </summary>
    Public Property proPageNumber As Integer
        Get
            Return PageNumber
        End Get
        Set(value As Integer)
            PageNumber = value
        End Set

    End Property
    ''' <summary>
    ''' Converts a one-based page number to the value compared with PageNumber. Entering 3 stores 2,
    ''' while 0 and negative values are stored unchanged. The skip loop in DrawDatagridView then
    ''' stops once PageNumber reaches 2, so the next page drawn is page 3.
    ''' </summary>
    Public Property FromPage As Integer
        Get
            Return intFromPage
        End Get
        Set(value As Integer)
            If value > 0 Then
                value = value - 1
            End If
            intFromPage = value
        End Set
    End Property
    ''' <summary>
    ''' Any value other than AllPages turns on the FromPage and ToPage checks in fnIsInRange and
    ''' fnIsOutOfRange.
    ''' </summary>
    Public Property proPrintType As PrintRange
        Get
            Return PrintType
        End Get
        Set(value As PrintRange)
            PrintType = value
        End Set
    End Property
    ''' <summary>
    ''' Stored as value - 1. Printing continues while PageNumber is at most this value after a page
    ''' is drawn, so ToPage 5 stores 4, and the job stops right after page 5.
    ''' </summary>
    Public Property ToPage As Integer
        Get
            Return intToPage
        End Get
        Set(value As Integer)
            If value > 0 Then
                value = value - 1
            End If
            intToPage = value
        End Set
    End Property
    ''' <summary>
    ''' Set by the header methods when any printed column in either grid has WrapMode True. When
    ''' false, cell text is drawn with NoWrap and LineLimit, which keeps each cell to one line.
    ''' </summary>
    Private blnWrap As Boolean

    ''' <summary>
    ''' Stores the grids and print options, and copies the page size and margins from
    ''' DefaultPageSettings into Integer fields. Changing those settings later therefore does not
    ''' reach an existing instance. It also zeroes the Shared page number and row cursors, which
    ''' every instance shares.
    ''' </summary>
    Public Sub New(ByVal TGV1 As TreeGridView, ByVal TGV2 As TreeGridView, ByVal aPrintDocument As PrintDocument, ByVal CenterOnPage As Boolean,
                   ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleColor As Color,
                   ByVal WithPaging As Boolean, ByVal blnWithSubHead As Boolean, ByVal StrSubHead As String, ByVal PrintCurrentDateTime As Boolean, ByVal AllignMent As StringAlignment)

        strAllAllignement = AllignMent
        blnPrintDateTime = PrintCurrentDateTime
        '' Assign all the property values
        TheTreeGridView1 = TGV1
        TheTreeGridView2 = TGV2
        ThePrintDocument = aPrintDocument
        IsCenterOnPage = CenterOnPage
        IsWithTitle = WithTitle
        TheTitleText = aTitleText

        ' The title and sub head fonts are fixed here. The caller supplies only the title text,
        ' the title color and the sub head text.
        TheTitleFont = New Font("Times New Roman", 12, FontStyle.Bold, GraphicsUnit.Point)

        TheTitleColor = aTitleColor
        IsWithPaging = WithPaging
        IsWithSubHead = blnWithSubHead
        TheSubHead = StrSubHead

        TheSubHeadFont = New Font("Times New Roman", 10, FontStyle.Bold, GraphicsUnit.Point)

        PageNumber = 0      '' Intially, set the page number to zero

        ' All lists start empty. An empty mColumnPoints is what makes Calculate measure on the
        ' first page.
        RowsHeightTGV1 = New List(Of Single)()
        ColumnsWidthTGV1 = New List(Of Single)()

        RowsHeightTGV2 = New List(Of Single)()
        ColumnsWidthTGV2 = New List(Of Single)()

        mColumnPoints = New List(Of Integer())()
        mColumnPointsWidth = New List(Of Single)
        ''Modifyer 3.2.2014
        ''Checking if the page is landscaped and act upon it 
        If ThePrintDocument.DefaultPageSettings.Landscape = False Then
            ' In portrait, PaperSize is used as is. In landscape, width and height are swapped, so
            ' a paper of 850 by 1100 gives a page 1100 wide and 850 high.
            PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Width
            PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Height
        Else
            PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Width
            PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Height
        End If

        '' Claculating the page margins
        LeftMargin = ThePrintDocument.DefaultPageSettings.Margins.Left
        TopMargin = ThePrintDocument.DefaultPageSettings.Margins.Top
        RightMargin = ThePrintDocument.DefaultPageSettings.Margins.Right
        BottomMargin = ThePrintDocument.DefaultPageSettings.Margins.Bottom

        '' The current rows index is zero (first row)
        CurrentRowTGV1 = 0

        CurrentRowTGV2 = 0
        CurrentVisibleRowTGV1 = 0
        CurrentVisibleRowTGV2 = 0
    End Sub

    ''' <summary>
    ''' Measures the grids and splits the visible grid 1 columns into page-wide slices.
    ''' DrawDatagridView calls it on every page, but the work only happens while mColumnPoints is
    ''' empty. That is true after the constructor and after the end-of-job reset.
    ''' </summary>
    Private Sub Calculate(ByVal g As Graphics)
        ' Runs only while the column slices are empty, before the first page of a job.
        If mColumnPoints.Count = 0 Then
            Dim PrintingSize As New SizeF

            '' Calculating total table width (we cant use dt.Columns.Count, because we may
            '' hide some columns from the datagridview
            TheDataGridViewWidth = 0
            Dim cf As Font
            Dim RowSize As SizeF
            Dim ColToPrint As Single

            ' Columns are walked by Index over grid 1. Grid 2 rows are read with the same column
            ' index c, so grid 2 must have at least as many columns as grid 1, or Cells(c) fails.
            For c As Integer = 0 To TheTreeGridView1.Columns.Count - 1
                ''---
                cf = TheTreeGridView1.ColumnHeadersDefaultCellStyle.Font
                If cf Is Nothing Then cf = TheTreeGridView1.DefaultCellStyle.Font
                ' The header text measurement only seeds the two header heights. The row loop
                ' below replaces them with on-screen row heights whenever the grid has rows.
                RowSize = g.MeasureString(TheTreeGridView1.Columns(c).HeaderText, cf)
                ColToPrint = TheTreeGridView1.Columns(c).Width
                RowHeaderHeightTGV1 = RowSize.Height
                RowHeaderHeightTGV2 = RowSize.Height

                ' For each column, every grid 1 row height is appended. The stored value is
                ' Rows(r).Height, the on-screen height, not a measured string size.
                For r As Integer = 0 To TheTreeGridView1.Rows.Count - 1
                    ''---
                    cf = TheTreeGridView1.Rows(r).DefaultCellStyle.Font
                    If cf Is Nothing Then cf = TheTreeGridView1.DefaultCellStyle.Font
                    RowSize = g.MeasureString("Anything", cf)

                    RowHeaderHeightTGV1 = TheTreeGridView1.Rows(r).Height
                    RowHeaderHeightTGV2 = TheTreeGridView1.Rows(r).Height

                    RowsHeightTGV1.Add(RowHeaderHeightTGV1)
                    RowsHeightTGV2.Add(RowHeaderHeightTGV2)
                    PrintingSize = g.MeasureString(TheTreeGridView1.Rows(r).Cells(c).EditedFormattedValue.ToString(), cf)
                Next r
                ' Emptying grid 2's list before each grid 2 pass leaves one height per grid 2 row
                ' after the last column. It also drops the grid 1 heights that were just appended
                ' to it.
                RowsHeightTGV2.Clear()

                For r As Integer = 0 To TheTreeGridView2.Rows.Count - 1
                    ''---
                    cf = TheTreeGridView2.Rows(r).DefaultCellStyle.Font
                    If cf Is Nothing Then cf = TheTreeGridView2.DefaultCellStyle.Font
                    RowSize = g.MeasureString("Anything", cf)
                    RowHeaderHeightTGV2 = TheTreeGridView2.Rows(r).Height

                    RowsHeightTGV2.Add(RowHeaderHeightTGV2)
                    PrintingSize = g.MeasureString(TheTreeGridView2.Rows(r).Cells(c).EditedFormattedValue.ToString(), cf)
                Next r
                ' Hidden columns still get a width entry, which keeps the lists aligned with
                ' Index, but they add nothing to the total width.
                If TheTreeGridView1.Columns(c).Visible Then
                    TheDataGridViewWidth += ColToPrint
                End If
                ColumnsWidthTGV1.Add(ColToPrint)
                ColumnsWidthTGV2.Add(ColToPrint)
            Next c
            '''''''''''''''
            Dim intLeftColumn As Integer = 0
            ' The first slice starts at the first visible column, so leading hidden columns are
            ' left out of it. If no column is visible, intLeftColumn stays 0.
            For i As Integer = 0 To TheTreeGridView1.Columns.Count - 1
                If TheTreeGridView1.Columns(i).Visible = True Then
                    intLeftColumn = i
                    Exit For
                End If
            Next
            ' The exclusive end is one past the last visible column. If no column is visible, it
            ' stays Columns.Count.
            Dim intRightColumn As Integer = TheTreeGridView1.Columns.Count
            For i As Integer = TheTreeGridView1.Columns.Count - 1 To 0 Step -1
                If TheTreeGridView1.Columns(i).Visible = True Then
                    intRightColumn = i + 1
                    Exit For
                End If
            Next
            Dim TotalDataGridViewColumnWidth As Single
            Dim sglPageWidth As Single
            '' Calculate the number of printing pages with respect to column numbers
            TotalDataGridViewColumnWidth = TheDataGridViewWidth
            ' Printable width: with a page 850 wide and margins of 100 on each side, it is 650.
            sglPageWidth = PageWidth - LeftMargin - RightMargin
            ' Greedy split. Take a printable width of 600 and visible widths 250, 200 and 300. The
            ' running sum reaches 750 at the third column, so slice {0, 2} with width 450 is
            ' stored. A new slice then starts at column 2 with 300, and slice {2, 3} with width
            ' 300 is added after the loop.
            If TheDataGridViewWidth > sglPageWidth Then
                TotalDataGridViewColumnWidth = 0
                For c As Integer = 0 To TheTreeGridView1.Columns.Count - 1
                    If TheTreeGridView1.Columns(c).Visible = True Then
                        TotalDataGridViewColumnWidth += ColumnsWidthTGV1(c)
                        ' When adding a column pushes the sum past the page, the slice so far is
                        ' closed just before that column. That column then opens the next slice,
                        ' with its own width as the new running total.
                        If TotalDataGridViewColumnWidth > sglPageWidth Then
                            TotalDataGridViewColumnWidth -= ColumnsWidthTGV1(c)
                            mColumnPoints.Add(New Integer() {intLeftColumn, intRightColumn})
                            mColumnPointsWidth.Add(TotalDataGridViewColumnWidth)
                            intLeftColumn = c
                            TotalDataGridViewColumnWidth = ColumnsWidthTGV1(c)
                        End If
                    End If
                    ' intRightColumn trails the loop by one column, so a slice closed at column c
                    ' ends exclusively at c. Hidden columns inside a range are skipped later, when
                    ' drawing.
                    intRightColumn = c + 1
                Next c
            End If
            ' The last slice, or the only one when the table fits, is always appended here. So
            ' mColumnPoints holds at least one entry once Calculate has run.
            mColumnPoints.Add(New Integer() {intLeftColumn, intRightColumn})

            mColumnPointsWidth.Add(TotalDataGridViewColumnWidth)
            ' Printing always starts with the first slice.
            mColumnPoint = 0
        End If
    End Sub
    ''' <summary>
    ''' Returns one row per grid 1 column, holding its Index, DisplayIndex and Name, sorted by
    ''' DisplayIndex. The drawing methods read column names from this table at the slice positions,
    ''' so columns print in on-screen order. The item names differ in case from the declared
    ''' columns, and DataTable resolves them case-insensitively.
    ''' </summary>
    Public Function prcFillColOrderTGV1() As DataTable
        Dim dtColumnOrder As DataTable = New DataTable
        Dim dr As DataRow
        With dtColumnOrder.Columns
            .Add(New DataColumn("ind", GetType(Long)))
            .Add(New DataColumn("Dispind", GetType(Long)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With
        For i = 0 To TheTreeGridView1.Columns.Count - 1
            dr = dtColumnOrder.NewRow
            With dr
                .Item("Ind") = i
                .Item("DispInd") = TheTreeGridView1.Columns(i).DisplayIndex
                .Item("ColName") = TheTreeGridView1.Columns(i).Name
            End With
            dtColumnOrder.Rows.Add(dr)
        Next
        ' ToTable copies the rows in the view's sort order, so row j of the result is the column
        ' shown in position j.
        dtColumnOrder.DefaultView.Sort = "DispInd"
        prcFillColOrderTGV1 = dtColumnOrder.DefaultView.ToTable

    End Function
    ''' <summary>
    ''' Same as prcFillColOrderTGV1, for grid 2. The slice bounds computed from grid 1 are applied
    ''' to this table as well.
    ''' </summary>
    Public Function prcFillColOrderTGV2() As DataTable
        Dim dtColumnOrder As DataTable = New DataTable
        Dim dr As DataRow
        With dtColumnOrder.Columns
            .Add(New DataColumn("ind", GetType(Long)))
            .Add(New DataColumn("Dispind", GetType(Long)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With

        For i = 0 To TheTreeGridView2.Columns.Count - 1
            dr = dtColumnOrder.NewRow
            With dr
                .Item("ind") = i
                .Item("Dispind") = TheTreeGridView2.Columns(i).DisplayIndex
                .Item("ColName") = TheTreeGridView2.Columns(i).Name
            End With
            dtColumnOrder.Rows.Add(dr)
        Next
        dtColumnOrder.DefaultView.Sort = "Dispind"
        prcFillColOrderTGV2 = dtColumnOrder.DefaultView.ToTable
    End Function
    ''' <summary>
    ''' Starts a drawn page. It resets both Y cursors to the top margin, then draws the page number,
    ''' title and sub head, then one header band per grid, with grid 2 to the right of grid 1. It
    ''' increments PageNumber and recomputes blnWrap, which DrawTGVRows reads next, so it must run
    ''' before the rows of each page.
    ''' </summary>
    Private Sub DrawHeaderTGV(ByVal g As Graphics, ByVal dtTGV1 As DataTable, ByVal dtTGV2 As DataTable)

        '' The CurrentY position without the top margin

        CurrentYTGV1 = TopMargin
        CurrentYTGV2 = TopMargin

        '' Printing the page number if required

        If IsWithPaging Then
            ' Skipped pages counted in DrawEmptyHeaderTGV and drawn pages counted here share one
            ' sequence. The printed number therefore matches the page's place in the full report.
            PageNumber += 1

            Dim PageString As String = "Page " + PageNumber.ToString()
            Dim PageStringFormat As New StringFormat()

            PageStringFormat.Trimming = StringTrimming.Word
            PageStringFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
            ' Far alignment puts the page number against the right margin of the printable width.
            PageStringFormat.Alignment = StringAlignment.Far

            Dim PageStringRectangle As New RectangleF(LeftMargin, CurrentYTGV1, PageWidth - RightMargin - LeftMargin, g.MeasureString(PageString, PageStringFont).Height)
            g.DrawString(PageString, PageStringFont, New SolidBrush(Color.Black), PageStringRectangle, PageStringFormat)
            CurrentYTGV1 += g.MeasureString(PageString, PageStringFont).Height
            CurrentYTGV2 += g.MeasureString(PageString, PageStringFont).Height

        End If

        '' Printing the title if required

        If IsWithTitle Then

            Dim TitleFormat As New StringFormat()
            TitleFormat.Trimming = StringTrimming.Word

            If IsCenterOnPage Then
                TitleFormat.Alignment = StringAlignment.Center
            Else
                TitleFormat.Alignment = StringAlignment.Near
            End If

            Dim TitleRectangle As New RectangleF(LeftMargin, CurrentYTGV1, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            g.DrawString(TheTitleText, TheTitleFont, New SolidBrush(TheTitleColor), TitleRectangle, TitleFormat)
            ' The title moves Y by its measured height minus 10, which pulls the next line up. A
            ' title 19 units tall, for example, adds 9.
            CurrentYTGV1 += g.MeasureString(TheTitleText, TheTitleFont).Height - 10
            CurrentYTGV2 += g.MeasureString(TheTitleText, TheTitleFont).Height - 10

        End If

        ' The sub head is drawn in a box as tall as the title line and in the title color. It then
        ' moves Y down by its own height plus 10.
        If IsWithSubHead Then
            Dim HeadFormat As New StringFormat()
            HeadFormat.Trimming = StringTrimming.Word

            If IsCenterOnPage Then
                HeadFormat.Alignment = StringAlignment.Center
            Else
                HeadFormat.Alignment = StringAlignment.Near
            End If
            Dim labeltext As New Label
            labeltext.AutoSize = True
            labeltext.Text = TheTitleText
            Dim TitleRectangle As New RectangleF(LeftMargin, CurrentYTGV1, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            g.DrawString(TheSubHead, TheSubHeadFont, New SolidBrush(TheTitleColor), TitleRectangle, HeadFormat)
            CurrentYTGV1 = CurrentYTGV1 + g.MeasureString(TheSubHead, TheSubHeadFont).Height + 10
            CurrentYTGV2 = CurrentYTGV2 + g.MeasureString(TheSubHead, TheSubHeadFont).Height + 10
        End If

        ''Calculating the first column X position

        RowHeaderHeightTGV1 = TheTreeGridView1.ColumnHeadersHeight
        ' X of the first header cell. With centering it moves right by half the free space: a
        ' printable width of 600 and a slice width of 450 give an offset of 75.
        Dim CurrentX As Single = LeftMargin

        If IsCenterOnPage Then CurrentX = CurrentX + (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth((mColumnPoint))) / 2
        Dim brush1, brush2 As Color
        ' Header text color falls back to the grid's default ForeColor when the header style
        ' leaves it empty. Grid 2 follows the same rule below.
        brush1 = TheTreeGridView1.ColumnHeadersDefaultCellStyle.ForeColor
        If brush1.IsEmpty Then brush1 = TheTreeGridView1.DefaultCellStyle.ForeColor
        Dim ForeBrushTGV1 As SolidBrush = New SolidBrush(brush1)

        brush2 = TheTreeGridView2.ColumnHeadersDefaultCellStyle.ForeColor
        If brush2.IsEmpty Then brush2 = TheTreeGridView2.DefaultCellStyle.ForeColor
        Dim ForeBrushTGV2 As SolidBrush = New SolidBrush(brush2)

        ' Header bands are filled with white before their text is drawn.
        Dim backBrush1 As Color = Color.White
        If backBrush1.IsEmpty Then backBrush1 = TheTreeGridView1.DefaultCellStyle.BackColor
        Dim BackBrushTGV1 As SolidBrush = New SolidBrush(backBrush1)

        Dim backBrush2 As Color = Color.White
        If backBrush2.IsEmpty Then backBrush2 = TheTreeGridView2.DefaultCellStyle.BackColor
        Dim BackBrushTGV2 As SolidBrush = New SolidBrush(backBrush2)

        ''start print headre col name
        '----------------------------
        Dim TheGridLinePen1 As New Pen(TheTreeGridView1.GridColor, 1)
        Dim TheGridLinePen2 As New Pen(TheTreeGridView2.GridColor, 1)
        Dim ColumnHeaderFont1 As Font = TheTreeGridView1.ColumnHeadersDefaultCellStyle.Font
        If ColumnHeaderFont1 Is Nothing Then ColumnHeaderFont1 = TheTreeGridView1.DefaultCellStyle.Font
        Dim ColumnHeaderFont2 As Font = TheTreeGridView2.ColumnHeadersDefaultCellStyle.Font
        If ColumnHeaderFont2 Is Nothing Then ColumnHeaderFont2 = TheTreeGridView2.DefaultCellStyle.Font

        Dim ColumnHeaderStringFormat1 As New StringFormat()
        ColumnHeaderStringFormat1.Trimming = StringTrimming.Word

        Dim ColumnHeaderStringFormat2 As New StringFormat()
        ColumnHeaderStringFormat2.Trimming = StringTrimming.Word

        Dim CurrentCellTGV1 As String = ""
        Dim CurrentCellTGV2 As String = ""
        Dim CurrentColumnWidthTGV1 As Single
        Dim CurrentColumnWidthTGV2 As Single

        Dim CurrentXPrev As Single

        blnWrap = False
        ' Grid 1 headers are drawn only while grid 1 still has rows to print. Otherwise CurrentX
        ' stays at its start value, and the test further down uses that to place grid 2.
        If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
            Dim ColumnHeaderRectangleTGV1 As New RectangleF(CurrentX, CurrentYTGV1, mColumnPointsWidth((mColumnPoint)), RowHeaderHeightTGV1)
            g.FillRectangle(BackBrushTGV1, ColumnHeaderRectangleTGV1)

            ' Walks the slice positions in the display-order table. The name found there selects
            ' the grid column, and hidden columns take no width. Slice widths were summed in Index
            ' order, so they match the drawn columns when DisplayIndex equals Index.
            For j As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1
                ''change
                CurrentCellTGV1 = dtTGV1.Rows(j).Item("ColName")
                If TheTreeGridView1.Columns(CurrentCellTGV1).Visible = False Then Continue For
                ' The width comes from Calculate's list, looked up by the column's Index rather
                ' than by its display position.
                CurrentColumnWidthTGV1 = ColumnsWidthTGV1(TheTreeGridView1.Columns(CurrentCellTGV1).Index)
                ColumnHeaderStringFormat1.LineAlignment = StringAlignment.Center
                ColumnHeaderStringFormat1.Alignment = StringAlignment.Center

                ColumnHeaderRectangleTGV1 = New RectangleF(CurrentX, CurrentYTGV1, CurrentColumnWidthTGV1, RowHeaderHeightTGV1)
                g.DrawString(TheTreeGridView1.Columns(CurrentCellTGV1).HeaderText, ColumnHeaderFont1, ForeBrushTGV1, ColumnHeaderRectangleTGV1, ColumnHeaderStringFormat1)
                If Not TheTreeGridView1.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None Then

                End If
                ' Wrapping is turned on for the whole page as soon as one printed column, in
                ' either grid, has WrapMode True.
                If blnWrap = False Then
                    If TheTreeGridView1.Columns(CurrentCellTGV1).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                        blnWrap = True
                    End If
                End If


                CurrentX = CurrentX + CurrentColumnWidthTGV1

            Next j
        End If

        ' When CurrentX is still LeftMargin, grid 1 laid out no header here. Grid 2 then starts at
        ' grid 1's right edge from the last row walk. Otherwise it starts where grid 1's headers
        ' end. CurrentXPrev starts at 0, so the sum equals the chosen X.
        If CurrentX = LeftMargin Then
            CurrentXPrev = CurrentXPrev + CurrentXPrevTGV1

        Else
            CurrentXPrev = CurrentXPrev + CurrentX
        End If
        ' With centering, the free-space offset of the current slice is added to grid 2's start X
        ' as well.
        If IsCenterOnPage Then
            CurrentXPrev = CurrentXPrev + (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth((mColumnPoint))) / 2
        End If
        ' The grid 2 band is filled even when grid 2 has no rows left. Its header text is drawn
        ' only while rows remain.
        Dim ColumnHeaderRectangleTGV2 As New RectangleF(CurrentXPrev, CurrentYTGV2, mColumnPointsWidth((mColumnPoint)), RowHeaderHeightTGV2)

        g.FillRectangle(BackBrushTGV2, ColumnHeaderRectangleTGV2)
        If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
            For j As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1
                CurrentCellTGV2 = dtTGV2.Rows(j).Item("ColName")
                If TheTreeGridView2.Columns(CurrentCellTGV2).Visible = False Then
                    Continue For
                End If
                CurrentColumnWidthTGV2 = ColumnsWidthTGV2(TheTreeGridView2.Columns(CurrentCellTGV2).Index)
                ColumnHeaderStringFormat2.LineAlignment = StringAlignment.Center
                ColumnHeaderStringFormat2.Alignment = StringAlignment.Center
                ColumnHeaderRectangleTGV2 = New RectangleF(CurrentXPrev, CurrentYTGV2, CurrentColumnWidthTGV2, RowHeaderHeightTGV2)
                g.DrawString(TheTreeGridView2.Columns(CurrentCellTGV2).HeaderText, ColumnHeaderFont2, ForeBrushTGV2, ColumnHeaderRectangleTGV2, ColumnHeaderStringFormat2)
                If Not TheTreeGridView2.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None Then

                End If
                If blnWrap = False Then
                    If TheTreeGridView2.Columns(CurrentCellTGV2).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                        blnWrap = True
                    End If
                End If
                CurrentXPrev = CurrentXPrev + CurrentColumnWidthTGV2
            Next j
        End If

        ' Both Y cursors move below their own header band. DrawTGVRows starts laying out rows from
        ' these values.
        CurrentYTGV1 += RowHeaderHeightTGV1
        CurrentYTGV2 += RowHeaderHeightTGV2

    End Sub
    ''' <summary>
    ''' Draws grid 1 alone for the current slice, resuming at CurrentRowTGV1. It returns True when
    ''' the page is full or another slice remains. It returns False after the last slice, leaving
    ''' mColumnPoint at 0.
    ''' </summary>
    Private Function DrawRows(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
        Dim TheGridLinePen As New Pen(TheTreeGridView1.GridColor, 1) '' Rows border color is the grid line color
        Dim ColumnFont As Font
        Dim ColumnForeColor, ColumnBackColor As Color
        Dim ColumnStringFormat As New StringFormat()
        Dim ForeBrush As SolidBrush
        Dim BackBrush, AlternatingBackBrush As SolidBrush
        ColumnStringFormat.Trimming = StringTrimming.Word
        Dim TmpDatetimeFormat As New StringFormat()
        ' blnWrap comes from the header drawn last. Without a wrapping column, each cell is
        ' limited to one line and clipped to its box.
        If blnWrap = False Then
            ColumnStringFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit
        End If
        Dim CurrentX As Single


        While CurrentRowTGV1 < TheTreeGridView1.Rows.Count


            ' Hidden rows take no space, but the cursor still moves past them at the bottom of the
            ' loop.
            If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then

                ColumnFont = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.Font
                If ColumnFont Is Nothing Then ColumnFont = TheTreeGridView1.DefaultCellStyle.Font


                ColumnForeColor = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.ForeColor
                If ColumnForeColor.IsEmpty Then ColumnForeColor = TheTreeGridView1.DefaultCellStyle.ForeColor

                ForeBrush = New SolidBrush(ColumnForeColor)

                ColumnBackColor = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.BackColor

                ' Without a row-level back color, even rows use the grid's default back color and
                ' odd rows the alternating one. A row color overrides both. Parity comes from the
                ' row index with hidden rows included, so alternation follows the grid's rows
                ' rather than the printed ones.
                If ColumnBackColor.IsEmpty Then
                    BackBrush = New SolidBrush(TheTreeGridView1.DefaultCellStyle.BackColor)
                    AlternatingBackBrush = New SolidBrush(TheTreeGridView1.AlternatingRowsDefaultCellStyle.BackColor)

                Else
                    BackBrush = New SolidBrush(ColumnBackColor)
                    AlternatingBackBrush = New SolidBrush(ColumnBackColor)
                End If


                '' The current printed column x-position

                CurrentX = LeftMargin
                '' If we centered the report on page, we have to modifiy the CurrentX
                If IsCenterOnPage Then CurrentX = CurrentX + (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2

                '' The row rectangle, we need it to draw the background (if there is) and the borders of the rows
                Dim RowRectangle As New RectangleF(CurrentX, CurrentYTGV1, mColumnPointsWidth((mColumnPoint)), RowsHeightTGV1(CurrentRowTGV1))

                '' Draw row background color
                If (CurrentRowTGV1 Mod 2 = 0) Then
                    '' Even row
                    g.FillRectangle(BackBrush, RowRectangle)
                Else
                    '' Odd row
                    g.FillRectangle(AlternatingBackBrush, RowRectangle)

                End If
                Dim CurrentColumnWidth As Single

                For col As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1

                    Dim CurrentCell As String = dt.Rows(col).Item("ColName")

                    '' Skip hidden columns
                    If TheTreeGridView1.Columns(CurrentCell).Visible = False Then
                        Continue For
                    End If
                    ColumnStringFormat.LineAlignment = StringAlignment.Center

                    ' Alignment is mapped by name. Any DataGridViewContentAlignment containing
                    ' Right, such as MiddleRight, becomes Far. One containing Center becomes
                    ' Center, and every other value, NotSet included, becomes Near. Text is always
                    ' centered vertically.
                    If TheTreeGridView1.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Right") Then
                        ColumnStringFormat.Alignment = StringAlignment.Far

                    ElseIf TheTreeGridView1.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Center") Then
                        ColumnStringFormat.Alignment = StringAlignment.Center

                    Else
                        ColumnStringFormat.Alignment = StringAlignment.Near

                    End If

                    ' The width is looked up by Index in Calculate's list, so it equals the
                    ' on-screen width read when the job started.
                    CurrentColumnWidth = ColumnsWidthTGV1(TheTreeGridView1.Columns(CurrentCell).Index)

                    Dim CellRectangle As New RectangleF(CurrentX, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))

                    '' Print the cell text
                    g.DrawString(TheTreeGridView1.Rows(CurrentRowTGV1).Cells(CurrentCell).EditedFormattedValue.ToString(), ColumnFont, ForeBrush, CellRectangle, ColumnStringFormat)

                    '' Draw the cell border if required
                    If Not TheTreeGridView1.CellBorderStyle = DataGridViewCellBorderStyle.None Then

                        ' Borders use a 1-unit pen in the grid's GridColor. They are drawn only
                        ' when the grid's CellBorderStyle is not None.
                        g.DrawRectangle(TheGridLinePen, CurrentX, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                    End If

                    CurrentX = CurrentX + CurrentColumnWidth
                Next col

                CurrentYTGV1 = CurrentYTGV1 + RowsHeightTGV1(CurrentRowTGV1)

                ' Page-full test. With a page height of 1100 and top and bottom margins of 100, a
                ' row ending below Y = 870 ends the page. Y is rounded to an integer before the
                ' comparison.
                If CInt(CurrentYTGV1) > PageHeight - TopMargin - BottomMargin - 30 Then
                    ' The row just drawn is passed before returning, so the next page starts with
                    ' the following row.
                    CurrentRowTGV1 = CurrentRowTGV1 + 1
                    If blnPrintDateTime Then
                        Dim TmpDatetime As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                        TmpDatetimeFormat.Alignment = strAllAllignement
                        If strAllAllignement = StringAlignment.Center Then
                            ' Center puts the date's X at half the printable width, without adding
                            ' LeftMargin. With Far, X stays at the right edge of the last cell
                            ' drawn.
                            CurrentX = ((PageWidth - RightMargin - LeftMargin) / 2)

                        ElseIf strAllAllignement = StringAlignment.Near Then
                            CurrentX = LeftMargin

                        End If
                        blnDatePrinted = True
                        g.DrawString(DateTime.Now.ToString, TmpDatetime, Brushes.Black, CurrentX, CurrentYTGV1 + 35, TmpDatetimeFormat)
                    End If
                    ' This repeats the test above, so a full page always returns True here, and
                    ' the slice stays the same for the next page.
                    If CInt(CurrentYTGV1) > PageHeight - TopMargin - BottomMargin - 30 Then Return True
                End If
            End If '' visible
            CurrentRowTGV1 += 1
        End While
        ' When the rows ran out before the page filled, the date goes 35 units below the last row,
        ' unless it was already drawn on this page.
        If blnPrintDateTime And blnDatePrinted = False Then
            Dim TmpDatetime As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
            TmpDatetimeFormat.Alignment = strAllAllignement
            If strAllAllignement = StringAlignment.Center Then
                CurrentX = ((PageWidth - RightMargin - LeftMargin) / 2)
            ElseIf strAllAllignement = StringAlignment.Near Then
                CurrentX = LeftMargin
            End If

            g.DrawString(DateTime.Now.ToString, TmpDatetime, Brushes.Black, CurrentX, CurrentYTGV1 + 35, TmpDatetimeFormat)
        End If
        ' Finishing a slice resets the row cursor, so the next slice starts again at row 0, on a
        ' new page.
        blnDatePrinted = False
        CurrentRowTGV1 = 0
        mColumnPoint += 1

        ' After the last slice, mColumnPoint wraps to 0, and False tells the caller that no pages
        ' remain.
        If mColumnPoint = mColumnPoints.Count Then
            '' No more pages
            mColumnPoint = 0
            Return False
        End If

        '' More pages
        Return True

    End Function
    ''' <summary>
    ''' Lays out the rows of both grids side by side, one row of each per pass, until a page fills.
    ''' Each grid's last row is held back and drawn after the loop in bold Arial 9, at the lower of
    ''' the two Y positions. It returns True for another page, either after a page break within the
    ''' slice or because another slice remains, and False after the final slice.
    ''' </summary>
    Private Function DrawTGVRows(ByVal g As Graphics, ByVal dtTGV1 As DataTable, ByVal dtTGV2 As DataTable) As Boolean
        Dim TheGridLinePen1 As New Pen(TheTreeGridView1.GridColor, 1) '' Rows border color is the grid line color
        Dim TheGridLinePen2 As New Pen(TheTreeGridView2.GridColor, 1) '' Rows border color is the grid line color

        Dim ColumnFont1, ColumnFont2 As Font
        Dim ColumnForeColor1, ColumnBackColor1, ColumnForeColor2, ColumnBackColor2 As Color
        Dim ColumnStringFormat1, TmpDatetimeFormat1 As New StringFormat()
        Dim ForeBrush1, ForeBrush2, BackBrush1, AlternatingBackBrush1, BackBrush2, AlternatingBackBrush2 As SolidBrush
        ColumnStringFormat1.Trimming = StringTrimming.Word
        If blnWrap = False Then
            ColumnStringFormat1.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit
        End If
        Dim CurrentXTGV1, CurrentXTGV2 As Single


        ' The loop runs while either visible counter is below Rows.Count - 1. The drawing tests
        ' below use CurrentRow < Rows.Count - 1, so neither grid's last row is drawn inside the
        ' loop.
        While CurrentVisibleRowTGV1 < TheTreeGridView1.Rows.Count - 1 Or CurrentVisibleRowTGV2 < TheTreeGridView2.Rows.Count - 1
            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count - 1 Then
                If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then

                    ColumnFont1 = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.Font
                    If ColumnFont1 Is Nothing Then ColumnFont1 = TheTreeGridView1.DefaultCellStyle.Font


                    ColumnForeColor1 = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.ForeColor
                    If ColumnForeColor1.IsEmpty Then ColumnForeColor1 = TheTreeGridView1.DefaultCellStyle.ForeColor

                    ForeBrush1 = New SolidBrush(ColumnForeColor1)

                    ColumnBackColor1 = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.BackColor

                    If ColumnBackColor1.IsEmpty Then
                        BackBrush1 = New SolidBrush(TheTreeGridView1.DefaultCellStyle.BackColor)
                        AlternatingBackBrush1 = New SolidBrush(TheTreeGridView1.AlternatingRowsDefaultCellStyle.BackColor)

                    Else
                        BackBrush1 = New SolidBrush(ColumnBackColor1)
                        AlternatingBackBrush1 = New SolidBrush(ColumnBackColor1)
                    End If


                    '' The current printed column x-position
                    CurrentXTGV1 = LeftMargin
                    ' CurrentXPrevTGV1 follows the same X as CurrentXTGV1 but lives in a field.
                    ' The next header, or a later pass with no grid 1 row, can then place grid 2
                    ' after grid 1's right edge.
                    CurrentXPrevTGV1 = LeftMargin
                    '' If we centered the report on page, we have to modifiy the CurrentX
                    If IsCenterOnPage Then
                        CurrentXTGV1 = CurrentXTGV1 + (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
                        CurrentXPrevTGV1 = CurrentXPrevTGV1 + (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
                    End If


                    '' The row rectangle, we need it to draw the background (if there is) and the borders of the rows
                    Dim RowRectangle As New RectangleF(CurrentXTGV1, CurrentYTGV1, mColumnPointsWidth((mColumnPoint)), RowsHeightTGV1(CurrentRowTGV1))

                    '' Draw row background color
                    If (CurrentRowTGV1 Mod 2 = 0) Then
                        '' Even row

                        g.FillRectangle(BackBrush1, RowRectangle)
                    Else
                        '' Odd row

                        g.FillRectangle(AlternatingBackBrush1, RowRectangle)

                    End If
                    Dim CurrentColumnWidth As Single
                    '' Loop troug each visible column


                    For col As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1

                        Dim CurrentCell As String = dtTGV1.Rows(col).Item("ColName")

                        '' Skip hidden columns
                        If TheTreeGridView1.Columns(CurrentCell).Visible = False Then
                            Continue For
                        End If

                        If TheTreeGridView1.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Right") Then
                            ColumnStringFormat1.Alignment = StringAlignment.Far

                        ElseIf TheTreeGridView1.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Center") Then
                            ColumnStringFormat1.Alignment = StringAlignment.Center

                        Else
                            ColumnStringFormat1.Alignment = StringAlignment.Near

                        End If

                        ColumnStringFormat1.LineAlignment = StringAlignment.Center

                        CurrentColumnWidth = ColumnsWidthTGV1((TheTreeGridView1.Columns(CurrentCell).Index))

                        Dim CellRectangleTGV1 As RectangleF

                        ' Indent for the column named Column2. The row's Type cell shifts the text
                        ' right by 0, 10, 20, 25 or 30 units for Type 1 to 5. Any other value,
                        ' including text that Val reads as 0, gives no shift. Only the text box
                        ' moves; its width stays the column width.
                        If CurrentCell = "Column2" Then
                            If Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 1 Then

                                CellRectangleTGV1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                            ElseIf Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 2 Then
                                CellRectangleTGV1 = New RectangleF(CurrentXTGV1 + 10, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                            ElseIf Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 3 Then
                                CellRectangleTGV1 = New RectangleF(CurrentXTGV1 + 20, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                            ElseIf Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 4 Then
                                CellRectangleTGV1 = New RectangleF(CurrentXTGV1 + 25, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                            ElseIf Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 5 Then
                                CellRectangleTGV1 = New RectangleF(CurrentXTGV1 + 30, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                            Else
                                CellRectangleTGV1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                            End If
                        Else
                            CellRectangleTGV1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                        End If

                        '' Print the cell text
                        g.DrawString(TheTreeGridView1.Rows(CurrentRowTGV1).Cells(CurrentCell).EditedFormattedValue.ToString(), ColumnFont1, ForeBrush1, CellRectangleTGV1, ColumnStringFormat1)


                        '' Draw the cell border if required
                        If Not TheTreeGridView1.CellBorderStyle = DataGridViewCellBorderStyle.None Then
                        End If

                        CurrentXTGV1 = CurrentXTGV1 + CurrentColumnWidth
                        CurrentXPrevTGV1 = CurrentXPrevTGV1 + CurrentColumnWidth
                    Next col

                    ' Grid 1's Y moves only when a grid 1 row was drawn, so the two Y cursors
                    ' drift apart when the grids differ in row heights, hidden rows or row counts.
                    CurrentYTGV1 = CurrentYTGV1 + RowsHeightTGV1(CurrentRowTGV1)

                End If
            End If
            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count - 1 Then
                If TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then

                    ColumnFont2 = TheTreeGridView2.Rows(CurrentRowTGV2).DefaultCellStyle.Font
                    If ColumnFont2 Is Nothing Then ColumnFont2 = TheTreeGridView2.DefaultCellStyle.Font
                    ColumnForeColor2 = TheTreeGridView2.Rows(CurrentRowTGV2).DefaultCellStyle.ForeColor
                    If ColumnForeColor2.IsEmpty Then ColumnForeColor2 = TheTreeGridView2.DefaultCellStyle.ForeColor

                    ForeBrush2 = New SolidBrush(ColumnForeColor2)

                    ColumnBackColor2 = TheTreeGridView2.Rows(CurrentRowTGV2).DefaultCellStyle.BackColor

                    If ColumnBackColor2.IsEmpty Then
                        BackBrush2 = New SolidBrush(TheTreeGridView2.DefaultCellStyle.BackColor)
                        AlternatingBackBrush2 = New SolidBrush(TheTreeGridView2.AlternatingRowsDefaultCellStyle.BackColor)

                    Else
                        BackBrush2 = New SolidBrush(ColumnBackColor2)
                        AlternatingBackBrush2 = New SolidBrush(ColumnBackColor2)
                    End If
                    ' Grid 2 starts where grid 1's row ended. CurrentXTGV1 is a local that stays 0
                    ' until this call draws a grid 1 row. Until then, the field CurrentXPrevTGV1
                    ' supplies grid 1's right edge from earlier work.
                    CurrentXTGV2 = 0
                    If CurrentXTGV1 = 0 Then       '' The current printed column x-position
                        CurrentXTGV2 = CurrentXTGV2 + CurrentXPrevTGV1

                    Else
                        CurrentXTGV2 = CurrentXTGV2 + CurrentXTGV1
                    End If

                    '' If we centered the report on page, we have to modifiy the CurrentX
                    If IsCenterOnPage Then CurrentXTGV2 = CurrentXTGV2 + (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2

                    '' The row rectangle, we need it to draw the background (if there is) and the borders of the rows
                    Dim RowRectangle As New RectangleF(CurrentXTGV2, CurrentYTGV2, mColumnPointsWidth((mColumnPoint)), RowsHeightTGV2(CurrentRowTGV2))

                    '' Draw row background color
                    If (CurrentRowTGV2 Mod 2 = 0) Then
                        '' Even row

                        g.FillRectangle(BackBrush2, RowRectangle)
                    Else
                        '' Odd row

                        g.FillRectangle(AlternatingBackBrush2, RowRectangle)

                    End If
                    Dim CurrentColumnWidth As Single

                    '' Loop troug each visible column

                    For col As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1

                        Dim CurrentCell As String = dtTGV2.Rows(col).Item("ColName")

                        '' Skip hidden columns
                        If TheTreeGridView2.Columns(CurrentCell).Visible = False Then
                            Continue For
                        End If

                        ' Grid 2 reuses grid 1's string format. Its wrap flags were set once, from
                        ' blnWrap, at the top of the method.
                        If TheTreeGridView2.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Right") Then
                            ColumnStringFormat1.Alignment = StringAlignment.Far

                        ElseIf TheTreeGridView2.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Center") Then
                            ColumnStringFormat1.Alignment = StringAlignment.Center

                        Else
                            ColumnStringFormat1.Alignment = StringAlignment.Near

                        End If

                        ColumnStringFormat1.LineAlignment = StringAlignment.Center

                        CurrentColumnWidth = ColumnsWidthTGV2(TheTreeGridView2.Columns(CurrentCell).Index)

                        Dim CellRectangleTGV2 As RectangleF

                        ' Indent for grid 2's column DataGridViewTextBoxColumn2. Type 2 shifts the
                        ' text 10 units and Type 3 shifts it 20. Every other Type value, 4 and 5
                        ' included, gets no shift.
                        If CurrentCell = "DataGridViewTextBoxColumn2" Then
                            If Val(TheTreeGridView2.Rows(CurrentRowTGV2).Cells("Type").Value) = 1 Then

                                CellRectangleTGV2 = New RectangleF(CurrentXTGV2, CurrentYTGV2, CurrentColumnWidth, RowsHeightTGV2(CurrentRowTGV2))
                            ElseIf Val(TheTreeGridView2.Rows(CurrentRowTGV2).Cells("Type").Value) = 2 Then
                                CellRectangleTGV2 = New RectangleF(CurrentXTGV2 + 10, CurrentYTGV2, CurrentColumnWidth, RowsHeightTGV2(CurrentRowTGV2))
                            ElseIf Val(TheTreeGridView2.Rows(CurrentRowTGV2).Cells("Type").Value) = 3 Then
                                CellRectangleTGV2 = New RectangleF(CurrentXTGV2 + 20, CurrentYTGV2, CurrentColumnWidth, RowsHeightTGV2(CurrentRowTGV2))
                            Else
                                CellRectangleTGV2 = New RectangleF(CurrentXTGV2, CurrentYTGV2, CurrentColumnWidth, RowsHeightTGV2(CurrentRowTGV2))
                            End If
                        Else
                            CellRectangleTGV2 = New RectangleF(CurrentXTGV2, CurrentYTGV2, CurrentColumnWidth, RowsHeightTGV2(CurrentRowTGV2))
                        End If

                        '' Print the cell text
                        g.DrawString(TheTreeGridView2.Rows(CurrentRowTGV2).Cells(CurrentCell).EditedFormattedValue.ToString(), ColumnFont2, ForeBrush2, CellRectangleTGV2, ColumnStringFormat1)


                        '' Draw the cell border if required
                        If Not TheTreeGridView2.CellBorderStyle = DataGridViewCellBorderStyle.None Then
                        End If

                        CurrentXTGV2 = CurrentXTGV2 + CurrentColumnWidth
                    Next col

                    ' Grid 2's Y moves by the grid 2 row height, independently of grid 1.
                    CurrentYTGV2 = CurrentYTGV2 + RowsHeightTGV2(CurrentRowTGV2)

                End If
            End If
            ' Page-break test for grid 1. When its row ends below the usable height, grid 1's
            ' cursor moves past that row and the date is drawn once. Grid 2's cursor is advanced
            ' too, so both grids resume from the next pair of rows on the following page.
            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
                If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                    If CInt(CurrentYTGV1) > PageHeight - TopMargin - BottomMargin - 30 Then
                        CurrentRowTGV1 = CurrentRowTGV1 + 1
                        CurrentVisibleRowTGV1 = CurrentVisibleRowTGV1 + 1
                        If blnPrintDateTime And blnDatePrinted = False Then
                            Dim TmpDatetime As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                            TmpDatetimeFormat1.Alignment = strAllAllignement
                            If strAllAllignement = StringAlignment.Center Then
                                ' For a centered date, X is half the printable width.
                                ' CurrentXPrevTGV1 moves with it, so grid 2 starts there if grid 1
                                ' lays out nothing before the field is set again.
                                CurrentXTGV1 = ((PageWidth - RightMargin - LeftMargin) / 2)
                                CurrentXPrevTGV1 = ((PageWidth - RightMargin - LeftMargin) / 2)

                            ElseIf strAllAllignement = StringAlignment.Near Then
                                CurrentXTGV1 = LeftMargin
                                CurrentXPrevTGV1 = LeftMargin
                            End If
                            blnDatePrinted = True
                            g.DrawString(DateTime.Now.ToString, TmpDatetime, Brushes.Black, CurrentXTGV1, CurrentYTGV1 + 35, TmpDatetimeFormat1)

                        End If
                        ' This repeats the test above, so once the threshold is passed the method
                        ' always returns True here. Grid 2 is advanced only if it still has rows.
                        If CInt(CurrentYTGV1) > PageHeight - TopMargin - BottomMargin - 30 Then
                            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
                                CurrentRowTGV2 = CurrentRowTGV2 + 1
                                CurrentVisibleRowTGV2 = CurrentVisibleRowTGV2 + 1
                            End If
                            Return True
                        End If
                    End If
                End If
            End If

            ' The same break test for grid 2. It draws the date only if the grid 1 test has not
            ' already drawn it, and advances grid 1 in step before returning True.
            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
                If TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then
                    If CInt(CurrentYTGV2) > PageHeight - TopMargin - BottomMargin - 30 Then
                        CurrentRowTGV2 = CurrentRowTGV2 + 1
                        CurrentVisibleRowTGV2 = CurrentVisibleRowTGV2 + 1
                        If blnPrintDateTime And blnDatePrinted = False Then
                            Dim TmpDatetime As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                            TmpDatetimeFormat1.Alignment = strAllAllignement
                            If strAllAllignement = StringAlignment.Center Then
                                CurrentXTGV2 = ((PageWidth - RightMargin - LeftMargin) / 2)

                            ElseIf strAllAllignement = StringAlignment.Near Then
                                CurrentXTGV2 = LeftMargin

                            End If
                            blnDatePrinted = True
                            g.DrawString(DateTime.Now.ToString, TmpDatetime, Brushes.Black, CurrentXTGV2, CurrentYTGV2 + 35, TmpDatetimeFormat1)
                        End If
                        If CInt(CurrentYTGV2) > PageHeight - TopMargin - BottomMargin - 30 Then
                            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
                                CurrentRowTGV1 = CurrentRowTGV1 + 1
                                CurrentVisibleRowTGV1 = CurrentVisibleRowTGV1 + 1
                            End If
                            Return True
                        End If
                    End If
                End If
            End If

            '' Increment the Current row index
            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
                If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                    CurrentVisibleRowTGV1 = CurrentVisibleRowTGV1 + 1
                End If
                ' With no page break, both cursors move to the next row. Index cursors pass hidden
                ' rows too, while the visible counters above count only rows shown in the grid.
                CurrentRowTGV1 = CurrentRowTGV1 + 1
            End If

            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
                If TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then
                    CurrentVisibleRowTGV2 = CurrentVisibleRowTGV2 + 1
                End If
                CurrentRowTGV2 = CurrentRowTGV2 + 1
            End If

            ' The last row
            If CurrentRowTGV1 - 1 = TheTreeGridView1.Rows.Count - 1 And CurrentRowTGV2 - 1 = TheTreeGridView2.Rows.Count - 1 Then
                ' Leaves the loop once both cursors are past their grid's last row. A grid that
                ' finishes first stays at Rows.Count, because of the guards above. With 10 and 6
                ' rows, for example, the loop stops when the cursors reach 10 and 6.
                Exit While
            End If
        End While
        ' Each grid's closing row is its last row. It starts at LeftMargin, and its height comes
        ' from the last entry of the row-height list for that row.
        CurrentXTGV1 = LeftMargin
        ColumnFont1 = TheTreeGridView1.Rows(TheTreeGridView1.Rows.Count - 1).DefaultCellStyle.Font
        If ColumnFont1 Is Nothing Then ColumnFont1 = TheTreeGridView1.DefaultCellStyle.Font

        ' The last row's own font is read first but replaced with bold Arial 9 for the closing
        ' row.
        ColumnFont1 = New Font("Arial", 9, FontStyle.Bold)

        ColumnForeColor1 = TheTreeGridView1.Rows(TheTreeGridView1.Rows.Count - 1).DefaultCellStyle.ForeColor
        If ColumnForeColor1.IsEmpty Then ColumnForeColor1 = TheTreeGridView1.DefaultCellStyle.ForeColor

        ForeBrush1 = New SolidBrush(ColumnForeColor1)


        Dim CurrentColumnWidthTGV1 As Single
        Dim CellRectangleget1 As RectangleF

        For col As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1

            Dim CurrentCell As String = dtTGV1.Rows(col).Item("ColName")

            '' Skip hidden columns
            If TheTreeGridView1.Columns(CurrentCell).Visible = False Then
                Continue For
            End If

            If TheTreeGridView1.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Right") Then
                ColumnStringFormat1.Alignment = StringAlignment.Far

            ElseIf TheTreeGridView1.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Center") Then
                ColumnStringFormat1.Alignment = StringAlignment.Center

            Else
                ColumnStringFormat1.Alignment = StringAlignment.Near

            End If

            ColumnStringFormat1.LineAlignment = StringAlignment.Center
            CurrentColumnWidthTGV1 = ColumnsWidthTGV1(TheTreeGridView1.Columns(CurrentCell).Index)

            ' The closing rows share one baseline at the lower Y cursor. With Y1 = 700 and Y2 =
            ' 760, for example, both closing rows sit at 760, so grid 1's last row lines up with
            ' grid 2's.
            If CurrentYTGV2 > CurrentYTGV1 Then
                CellRectangleget1 = New RectangleF(CurrentXTGV1, CurrentYTGV2, CurrentColumnWidthTGV1, RowsHeightTGV1(TheTreeGridView1.Rows.Count - 1))
            Else
                CellRectangleget1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, CurrentColumnWidthTGV1, RowsHeightTGV1(TheTreeGridView1.Rows.Count - 1))
            End If
            '' Print the cell text
            g.DrawString(TheTreeGridView1.Rows(TheTreeGridView1.Rows.Count - 1).Cells(CurrentCell).EditedFormattedValue.ToString(), ColumnFont1, ForeBrush1, CellRectangleget1, ColumnStringFormat1)


            '' Draw the cell border if required
            If Not TheTreeGridView1.CellBorderStyle = DataGridViewCellBorderStyle.None Then
            End If

            CurrentXTGV1 = CurrentXTGV1 + CurrentColumnWidthTGV1
            CurrentXPrevTGV1 = CurrentXPrevTGV1 + CurrentColumnWidthTGV1

        Next

        ' Grid 2's closing row begins where grid 1's closing row ended.
        CurrentXTGV2 = CurrentXTGV1
        ColumnFont2 = TheTreeGridView2.Rows(TheTreeGridView2.Rows.Count - 1).DefaultCellStyle.Font
        If ColumnFont2 Is Nothing Then ColumnFont2 = TheTreeGridView2.DefaultCellStyle.Font
        ColumnFont2 = New Font("Arial", 9, FontStyle.Bold)

        ColumnForeColor2 = TheTreeGridView2.Rows(TheTreeGridView2.Rows.Count - 1).DefaultCellStyle.ForeColor
        If ColumnForeColor2.IsEmpty Then ColumnForeColor2 = TheTreeGridView2.DefaultCellStyle.ForeColor
        ForeBrush2 = New SolidBrush(ColumnForeColor2)


        Dim CurrentColumnWidthTGV2 As Single

        Dim rectTGV2 As RectangleF

        For col As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1

            Dim CurrentCell As String = dtTGV2.Rows(col).Item("ColName")

            '' Skip hidden columns
            If TheTreeGridView2.Columns(CurrentCell).Visible = False Then
                Continue For
            End If

            If TheTreeGridView2.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Right") Then
                ColumnStringFormat1.Alignment = StringAlignment.Far

            ElseIf TheTreeGridView2.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Center") Then
                ColumnStringFormat1.Alignment = StringAlignment.Center

            Else
                ColumnStringFormat1.Alignment = StringAlignment.Near

            End If

            ColumnStringFormat1.LineAlignment = StringAlignment.Center
            CurrentColumnWidthTGV2 = ColumnsWidthTGV2(TheTreeGridView2.Columns(CurrentCell).Index)

            If CurrentYTGV2 > CurrentYTGV1 Then
                rectTGV2 = New RectangleF(CurrentXTGV2, CurrentYTGV2, CurrentColumnWidthTGV2, RowsHeightTGV2(TheTreeGridView2.Rows.Count - 1))
            Else
                rectTGV2 = New RectangleF(CurrentXTGV2, CurrentYTGV1, CurrentColumnWidthTGV2, RowsHeightTGV2(TheTreeGridView2.Rows.Count - 1))
            End If
            '' Print the cell text
            g.DrawString(TheTreeGridView2.Rows(TheTreeGridView2.Rows.Count - 1).Cells(CurrentCell).EditedFormattedValue.ToString(), ColumnFont2, ForeBrush2, rectTGV2, ColumnStringFormat1)


            '' Draw the cell border if required
            If Not TheTreeGridView2.CellBorderStyle = DataGridViewCellBorderStyle.None Then
            End If

            CurrentXTGV2 = CurrentXTGV2 + CurrentColumnWidthTGV2

        Next

        ' If no page break drew the date, it goes 35 units below the lower of the two Y cursors,
        ' at an X chosen by strAllAllignement.
        If blnPrintDateTime And blnDatePrinted = False Then
            If blnPrintDateTime And blnDatePrinted = False Then
                Dim TmpDatetime As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                TmpDatetimeFormat1.Alignment = strAllAllignement
                If strAllAllignement = StringAlignment.Center Then
                    CurrentXTGV2 = ((PageWidth - RightMargin - LeftMargin) / 2)

                ElseIf strAllAllignement = StringAlignment.Near Then
                    CurrentXTGV2 = LeftMargin

                End If
                blnDatePrinted = True
                g.DrawString(DateTime.Now.ToString, TmpDatetime, Brushes.Black, CurrentXTGV2, Math.Max(CurrentYTGV1, CurrentYTGV2) + 35, TmpDatetimeFormat1)
            End If
        End If


        ' At the end of a slice, the date flag, both row cursors and both visible counters reset.
        ' The next slice then starts with the first rows on a new page.
        blnDatePrinted = False
        CurrentRowTGV1 = 0

        CurrentRowTGV2 = 0
        CurrentVisibleRowTGV1 = 0
        CurrentVisibleRowTGV2 = 0
        mColumnPoint += 1

        ' After the last slice, mColumnPoint wraps to 0 and False ends the job. Otherwise True
        ' requests a page for the next slice.
        If mColumnPoint = mColumnPoints.Count Then
            '' No more pages
            mColumnPoint = 0
            Return False
        End If

        '' More pages
        Return True
    End Function
    ''' <summary>
    ''' Prints one page on g and returns True while more pages remain. Each call builds the
    ''' display-order tables and runs Calculate, which only measures on the first page. It then lays
    ''' out, without drawing, any pages before the range, draws one page, and finally checks whether
    ''' the next page is still in range.
    ''' </summary>
    Public Function DrawDatagridView(ByVal g As Graphics) As Boolean
        Try
            Dim dtTGV1, dtTGV2 As DataTable
            dtTGV1 = prcFillColOrderTGV1()
            dtTGV2 = prcFillColOrderTGV2()
            ' Each call, and so each page, may draw the date once.
            blnDatePrinted = False
            Calculate(g)
            Dim ReturnValue As Boolean = True
            ' Skips pages before FromPage. Each pass counts a page in PageNumber and advances the
            ' row and slice cursors without drawing. With FromPage 3 (stored as 2) and paging on,
            ' PageNumber goes from 0 to 1 to 2 over two skipped pages, and the drawn page becomes
            ' page 3. The loop also stops if the skipping reaches the end of the job.
            While fnIsInRange() = False And ReturnValue = True
                DrawEmptyHeaderTGV(g, dtTGV1, dtTGV2)
                ReturnValue = DrawEmptyTGVRows(g, dtTGV1, dtTGV2)
            End While
            ' Once the page count is past ToPage, nothing is drawn and the job ends.
            If fnIsOutOfRange() = False Then
                ' A page is drawn only if the skip loop did not already use up the job.
                If ReturnValue = True Then
                    DrawHeaderTGV(g, dtTGV1, dtTGV2)
                    ReturnValue = DrawTGVRows(g, dtTGV1, dtTGV2)
                End If
                If ReturnValue = True Then
                    ' After a page is drawn, more pages are requested only while PageNumber is
                    ' still within the range. With ToPage 5 (stored as 4), page 5 leaves
                    ' PageNumber at 5, the check fails and the job ends.
                    ReturnValue = fnIsInRange()
                End If
            Else
                ReturnValue = False
            End If

            ' The lists are recreated so the next job measures again, and the empty slice list
            ' makes Calculate run.
            If ReturnValue = False Then
                '' Reset Variables
                PageNumber = 0
                ' The Shared cursors and page count return to 0, so a new print job started on any
                ' instance begins at the top.
                CurrentRowTGV1 = 0
                CurrentRowTGV2 = 0
                CurrentVisibleRowTGV1 = 0
                CurrentVisibleRowTGV2 = 0
                mColumnPoint = 0
                RowsHeightTGV1 = New List(Of Single)()
                ColumnsWidthTGV1 = New List(Of Single)()
                RowsHeightTGV2 = New List(Of Single)()
                ColumnsWidthTGV2 = New List(Of Single)()
                mColumnPoints = New List(Of Integer())()
                mColumnPointsWidth = New List(Of Single)
            End If
            Return ReturnValue
        Catch ex As Exception
            ' Any exception during measuring or drawing shows an error box with the message and
            ' ends the job by returning False.
            MessageBox.Show("Operation failed: " + ex.Message.ToString(), Application.ProductName + " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Tests whether grid 2's Y cursor is past the usable page height. If so, it moves grid 2 to
    ''' its next row, draws the date when enabled and not yet drawn, and returns True. Otherwise, or
    ''' if anything throws, the function ends without a Return and yields False. CurrentXTGV2 is
    ''' passed ByVal, so the X chosen for the date stays local.
    ''' </summary>
    Public Function fnGetNewPage(ByVal g As Graphics, datetimeFormat As StringFormat, CurrentXTGV2 As Single) As Boolean
        Try
            If CInt(CurrentYTGV2) > PageHeight - TopMargin - BottomMargin - 30 Then
                CurrentRowTGV2 = CurrentRowTGV2 + 1
                If blnPrintDateTime And blnDatePrinted = False Then
                    Dim TmpDatetime As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                    datetimeFormat.Alignment = strAllAllignement
                    If strAllAllignement = StringAlignment.Center Then
                        CurrentXTGV2 = ((PageWidth - RightMargin - LeftMargin) / 2)

                    ElseIf strAllAllignement = StringAlignment.Near Then
                        CurrentXTGV2 = LeftMargin

                    End If
                    g.DrawString(DateTime.Now.ToString, TmpDatetime, Brushes.Black, CurrentXTGV2, CurrentYTGV2 + 35, datetimeFormat)
                End If

                ' This repeats the outer test, so once inside the outer branch the function always
                ' returns True.
                If CInt(CurrentYTGV2) > PageHeight - TopMargin - BottomMargin - 30 Then

                    Return True
                End If
            End If

        Catch ex As Exception

        End Try



    End Function
    ''' <summary>
    ''' Lays out a page header without drawing it, for pages skipped before FromPage. It increments
    ''' PageNumber and advances both Y cursors by the same page number, title and sub head heights
    ''' as DrawHeaderTGV. It also sets blnWrap from the printed columns and moves Y below the header
    ''' bands. The row walk that follows therefore breaks on the same rows as a drawn page would.
    ''' </summary>
    Private Sub DrawEmptyHeaderTGV(ByVal g As Graphics, ByVal dtTGV1 As DataTable, ByVal dtTGV2 As DataTable)

        '' The CurrentY position without the top margin

        CurrentYTGV1 = TopMargin
        CurrentYTGV2 = TopMargin

        '' Skipping the page number space if required

        If IsWithPaging Then
            ' Counting the skipped page is what moves fnIsInRange toward FromPage. Without paging,
            ' PageNumber stays put here.
            PageNumber += 1

            Dim PageString As String = "Page " + PageNumber.ToString()
            Dim PageStringFormat As New StringFormat()

            PageStringFormat.Trimming = StringTrimming.Word
            PageStringFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
            PageStringFormat.Alignment = StringAlignment.Far

            Dim PageStringRectangle As New RectangleF(LeftMargin, CurrentYTGV1, PageWidth - RightMargin - LeftMargin, g.MeasureString(PageString, PageStringFont).Height)
            CurrentYTGV1 = CurrentYTGV1 + g.MeasureString(PageString, PageStringFont).Height
            CurrentYTGV2 = CurrentYTGV2 + g.MeasureString(PageString, PageStringFont).Height

        End If

        '' Skipping the title space if required

        If IsWithTitle Then

            Dim TitleFormat As New StringFormat()
            TitleFormat.Trimming = StringTrimming.Word

            If IsCenterOnPage Then
                TitleFormat.Alignment = StringAlignment.Center
            Else
                TitleFormat.Alignment = StringAlignment.Near
            End If

            Dim TitleRectangle As New RectangleF(LeftMargin, CurrentYTGV1, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            CurrentYTGV1 = CurrentYTGV1 + g.MeasureString(TheTitleText, TheTitleFont).Height - 10
            CurrentYTGV2 = CurrentYTGV2 + g.MeasureString(TheTitleText, TheTitleFont).Height - 10

        End If

        If IsWithSubHead Then
            Dim HeadFormat As New StringFormat()
            HeadFormat.Trimming = StringTrimming.Word

            If IsCenterOnPage Then
                HeadFormat.Alignment = StringAlignment.Center
            Else
                HeadFormat.Alignment = StringAlignment.Near
            End If
            Dim labeltext As New Label
            labeltext.AutoSize = True
            labeltext.Text = TheTitleText
            Dim TitleRectangle As New RectangleF(LeftMargin, CurrentYTGV1, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            CurrentYTGV1 = CurrentYTGV1 + g.MeasureString(TheSubHead, TheSubHeadFont).Height + 10
            CurrentYTGV2 = CurrentYTGV2 + g.MeasureString(TheSubHead, TheSubHeadFont).Height + 10
        End If

        ''Calculating the first column X position

        RowHeaderHeightTGV1 = TheTreeGridView1.ColumnHeadersHeight
        Dim CurrentX As Single = LeftMargin

        If IsCenterOnPage Then CurrentX = CurrentX + (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth((mColumnPoint))) / 2
        Dim brush1, brush2 As Color
        brush1 = TheTreeGridView1.ColumnHeadersDefaultCellStyle.ForeColor
        If brush1.IsEmpty Then brush1 = TheTreeGridView1.DefaultCellStyle.ForeColor
        Dim ForeBrushTGV1 As SolidBrush = New SolidBrush(brush1)

        brush2 = TheTreeGridView2.ColumnHeadersDefaultCellStyle.ForeColor
        If brush2.IsEmpty Then brush2 = TheTreeGridView2.DefaultCellStyle.ForeColor
        Dim ForeBrushTGV2 As SolidBrush = New SolidBrush(brush2)

        Dim backBrush1 As Color = Color.White
        If backBrush1.IsEmpty Then backBrush1 = TheTreeGridView1.DefaultCellStyle.BackColor
        Dim BackBrushTGV1 As SolidBrush = New SolidBrush(backBrush1)

        Dim backBrush2 As Color = Color.White
        If backBrush2.IsEmpty Then backBrush2 = TheTreeGridView2.DefaultCellStyle.BackColor
        Dim BackBrushTGV2 As SolidBrush = New SolidBrush(backBrush2)

        ''start print headre col name
        '----------------------------
        Dim TheGridLinePen1 As New Pen(TheTreeGridView1.GridColor, 1)
        Dim TheGridLinePen2 As New Pen(TheTreeGridView2.GridColor, 1)
        Dim ColumnHeaderFont1 As Font = TheTreeGridView1.ColumnHeadersDefaultCellStyle.Font
        If ColumnHeaderFont1 Is Nothing Then ColumnHeaderFont1 = TheTreeGridView1.DefaultCellStyle.Font
        Dim ColumnHeaderFont2 As Font = TheTreeGridView2.ColumnHeadersDefaultCellStyle.Font
        If ColumnHeaderFont2 Is Nothing Then ColumnHeaderFont2 = TheTreeGridView2.DefaultCellStyle.Font

        Dim ColumnHeaderStringFormat1 As New StringFormat()
        ColumnHeaderStringFormat1.Trimming = StringTrimming.Word

        Dim ColumnHeaderStringFormat2 As New StringFormat()
        ColumnHeaderStringFormat2.Trimming = StringTrimming.Word

        Dim CurrentCellTGV1 As String = ""
        Dim CurrentCellTGV2 As String = ""
        Dim CurrentColumnWidthTGV1 As Single
        Dim CurrentColumnWidthTGV2 As Single

        Dim CurrentXPrev As Single

        blnWrap = False
        ' As in DrawHeaderTGV, only X and the wrap flag change while grid 1 still has rows; the
        ' header heights added below do not depend on this walk.
        If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
            Dim ColumnHeaderRectangleTGV1 As New RectangleF(CurrentX, CurrentYTGV1, mColumnPointsWidth((mColumnPoint)), RowHeaderHeightTGV1)

            For j As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1
                ''change
                CurrentCellTGV1 = dtTGV1.Rows(j).Item("ColName")
                If TheTreeGridView1.Columns(CurrentCellTGV1).Visible = False Then Continue For
                CurrentColumnWidthTGV1 = ColumnsWidthTGV1(TheTreeGridView1.Columns(CurrentCellTGV1).Index)
                ColumnHeaderStringFormat1.LineAlignment = StringAlignment.Center
                ColumnHeaderStringFormat1.Alignment = StringAlignment.Center

                ColumnHeaderRectangleTGV1 = New RectangleF(CurrentX, CurrentYTGV1, CurrentColumnWidthTGV1, RowHeaderHeightTGV1)


                If Not TheTreeGridView1.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None Then

                End If
                If blnWrap = False Then
                    If TheTreeGridView1.Columns(CurrentCellTGV1).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                        blnWrap = True
                    End If
                End If


                CurrentX = CurrentX + CurrentColumnWidthTGV1

            Next j
        End If

        If CurrentX = LeftMargin Then
            CurrentXPrev = CurrentXPrev + CurrentXPrevTGV1

        Else
            CurrentXPrev = CurrentXPrev + CurrentX
        End If
        If IsCenterOnPage Then
            CurrentXPrev = CurrentXPrev + CurrentX
        End If
        Dim ColumnHeaderRectangleTGV2 As New RectangleF(CurrentXPrev, CurrentYTGV2, mColumnPointsWidth((mColumnPoint)), RowHeaderHeightTGV2)

        If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
            For j As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1
                CurrentCellTGV2 = dtTGV2.Rows(j).Item("ColName")
                If TheTreeGridView2.Columns(CurrentCellTGV2).Visible = False Then
                    Continue For
                End If
                CurrentColumnWidthTGV2 = ColumnsWidthTGV2(TheTreeGridView2.Columns(CurrentCellTGV2).Index)
                ColumnHeaderStringFormat2.LineAlignment = StringAlignment.Center
                ColumnHeaderStringFormat2.Alignment = StringAlignment.Center
                ColumnHeaderRectangleTGV2 = New RectangleF(CurrentXPrev, CurrentYTGV2, CurrentColumnWidthTGV2, RowHeaderHeightTGV2)
                If Not TheTreeGridView2.RowHeadersBorderStyle = DataGridViewHeaderBorderStyle.None Then

                End If
                If blnWrap = False Then
                    If TheTreeGridView2.Columns(CurrentCellTGV2).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                        blnWrap = True
                    End If
                End If
                CurrentXPrev = CurrentXPrev + CurrentColumnWidthTGV2
            Next j
        End If

        ' Y moves below the header bands exactly as on a drawn page.
        CurrentYTGV1 += RowHeaderHeightTGV1
        CurrentYTGV2 += RowHeaderHeightTGV2

    End Sub

    ''' <summary>
    ''' Row walk for skipped pages. It uses the same cursor moves, Y steps, page-break tests and
    ''' return values as DrawTGVRows, but draws no text, backgrounds or date. The closing-row loops
    ''' only advance X. It never sets blnDatePrinted; DrawDatagridView clears that flag on every
    ''' call.
    ''' </summary>
    Private Function DrawEmptyTGVRows(ByVal g As Graphics, ByVal dtTGV1 As DataTable, ByVal dtTGV2 As DataTable) As Boolean

        Dim TheGridLinePen1 As New Pen(TheTreeGridView1.GridColor, 1) '' Rows border color is the grid line color
        Dim TheGridLinePen2 As New Pen(TheTreeGridView2.GridColor, 1) '' Rows border color is the grid line color

        Dim ColumnFont1, ColumnFont2 As Font
        Dim ColumnStringFormat1, TmpDatetimeFormat1 As New StringFormat()

        ColumnStringFormat1.Trimming = StringTrimming.Word
        If blnWrap = False Then
            ColumnStringFormat1.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit
        End If
        Dim CurrentXTGV1, CurrentXTGV2 As Single


        ' Uses the same loop and break conditions as DrawTGVRows, so with the same grids and
        ' cursors it stops on the same pair of rows.
        While CurrentVisibleRowTGV1 < TheTreeGridView1.Rows.Count - 1 Or CurrentVisibleRowTGV2 < TheTreeGridView2.Rows.Count - 1
            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count - 1 Then
                If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then

                    ColumnFont1 = TheTreeGridView1.Rows(CurrentRowTGV1).DefaultCellStyle.Font
                    If ColumnFont1 Is Nothing Then ColumnFont1 = TheTreeGridView1.DefaultCellStyle.Font


                    '' The current printed column x-position
                    CurrentXTGV1 = LeftMargin
                    CurrentXPrevTGV1 = LeftMargin
                    '' If we centered the report on page, we have to modifiy the CurrentX
                    If IsCenterOnPage Then
                        CurrentXTGV1 = CurrentXTGV1 + (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
                        CurrentXPrevTGV1 = CurrentXPrevTGV1 + (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
                    End If


                    '' The row rectangle
                    Dim RowRectangle As New RectangleF(CurrentXTGV1, CurrentYTGV1, mColumnPointsWidth((mColumnPoint)), RowsHeightTGV1(CurrentRowTGV1))

                    Dim CurrentColumnWidth As Single
                    '' Loop troug each visible column


                    For col As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1

                        Dim CurrentCell As String = dtTGV1.Rows(col).Item("ColName")

                        '' Skip hidden columns
                        If TheTreeGridView1.Columns(CurrentCell).Visible = False Then
                            Continue For
                        End If

                        If TheTreeGridView1.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Right") Then
                            ColumnStringFormat1.Alignment = StringAlignment.Far

                        ElseIf TheTreeGridView1.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Center") Then
                            ColumnStringFormat1.Alignment = StringAlignment.Center

                        Else
                            ColumnStringFormat1.Alignment = StringAlignment.Near

                        End If

                        ColumnStringFormat1.LineAlignment = StringAlignment.Center

                        CurrentColumnWidth = ColumnsWidthTGV1((TheTreeGridView1.Columns(CurrentCell).Index))

                        Dim CellRectangleTGV1 As RectangleF

                        If CurrentCell = "Column2" Then
                            If Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 1 Then

                                CellRectangleTGV1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                            ElseIf Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 2 Then
                                CellRectangleTGV1 = New RectangleF(CurrentXTGV1 + 10, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                            ElseIf Val(TheTreeGridView1.Rows(CurrentRowTGV1).Cells("Type").Value) = 3 Then
                                CellRectangleTGV1 = New RectangleF(CurrentXTGV1 + 20, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                            Else
                                CellRectangleTGV1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                            End If
                        Else
                            CellRectangleTGV1 = New RectangleF(CurrentXTGV1, CurrentYTGV1, CurrentColumnWidth, RowsHeightTGV1(CurrentRowTGV1))
                        End If


                        '' Draw the cell border if required
                        If Not TheTreeGridView1.CellBorderStyle = DataGridViewCellBorderStyle.None Then
                        End If

                        CurrentXTGV1 = CurrentXTGV1 + CurrentColumnWidth
                        CurrentXPrevTGV1 = CurrentXPrevTGV1 + CurrentColumnWidth
                    Next col

                    ' Y moves by the stored row height exactly as in DrawTGVRows. These steps
                    ' decide where each skipped page ends.
                    CurrentYTGV1 = CurrentYTGV1 + RowsHeightTGV1(CurrentRowTGV1)

                End If
            End If
            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count - 1 Then
                If TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then

                    ColumnFont2 = TheTreeGridView2.Rows(CurrentRowTGV2).DefaultCellStyle.Font
                    If ColumnFont2 Is Nothing Then ColumnFont2 = TheTreeGridView2.DefaultCellStyle.Font
                    CurrentXTGV2 = 0
                    If CurrentXTGV1 = 0 Then       '' The current printed column x-position
                        CurrentXTGV2 = CurrentXTGV2 + CurrentXPrevTGV1

                    Else
                        CurrentXTGV2 = CurrentXTGV2 + CurrentXTGV1
                    End If

                    '' If we centered the report on page, we have to modifiy the CurrentX
                    If IsCenterOnPage Then CurrentXTGV2 = CurrentXTGV2 + (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2

                    '' The row rectangle
                    Dim RowRectangle As New RectangleF(CurrentXTGV2, CurrentYTGV2, mColumnPointsWidth((mColumnPoint)), RowsHeightTGV2(CurrentRowTGV2))

                    If (CurrentRowTGV2 Mod 2 = 0) Then
                        '' Even row
                    Else
                        '' Odd row
                    End If
                    Dim CurrentColumnWidth As Single

                    '' Loop troug each visible column

                    For col As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1

                        Dim CurrentCell As String = dtTGV2.Rows(col).Item("ColName")

                        '' Skip hidden columns
                        If TheTreeGridView2.Columns(CurrentCell).Visible = False Then
                            Continue For
                        End If

                        If TheTreeGridView2.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Right") Then
                            ColumnStringFormat1.Alignment = StringAlignment.Far

                        ElseIf TheTreeGridView2.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Center") Then
                            ColumnStringFormat1.Alignment = StringAlignment.Center

                        Else
                            ColumnStringFormat1.Alignment = StringAlignment.Near

                        End If

                        ColumnStringFormat1.LineAlignment = StringAlignment.Center

                        CurrentColumnWidth = ColumnsWidthTGV2(TheTreeGridView2.Columns(CurrentCell).Index)

                        Dim CellRectangleTGV2 As RectangleF

                        If CurrentCell = "DataGridViewTextBoxColumn2" Then
                            If Val(TheTreeGridView2.Rows(CurrentRowTGV2).Cells("Type").Value) = 1 Then

                                CellRectangleTGV2 = New RectangleF(CurrentXTGV2, CurrentYTGV2, CurrentColumnWidth, RowsHeightTGV2(CurrentRowTGV2))
                            ElseIf Val(TheTreeGridView2.Rows(CurrentRowTGV2).Cells("Type").Value) = 2 Then
                                CellRectangleTGV2 = New RectangleF(CurrentXTGV2 + 10, CurrentYTGV2, CurrentColumnWidth, RowsHeightTGV2(CurrentRowTGV2))
                            ElseIf Val(TheTreeGridView2.Rows(CurrentRowTGV2).Cells("Type").Value) = 3 Then
                                CellRectangleTGV2 = New RectangleF(CurrentXTGV2 + 20, CurrentYTGV2, CurrentColumnWidth, RowsHeightTGV2(CurrentRowTGV2))
                            Else
                                CellRectangleTGV2 = New RectangleF(CurrentXTGV2, CurrentYTGV2, CurrentColumnWidth, RowsHeightTGV2(CurrentRowTGV2))
                            End If
                        Else
                            CellRectangleTGV2 = New RectangleF(CurrentXTGV2, CurrentYTGV2, CurrentColumnWidth, RowsHeightTGV2(CurrentRowTGV2))
                        End If


                        '' Draw the cell border if required
                        If Not TheTreeGridView2.CellBorderStyle = DataGridViewCellBorderStyle.None Then
                        End If

                        CurrentXTGV2 = CurrentXTGV2 + CurrentColumnWidth
                    Next col

                    CurrentYTGV2 = CurrentYTGV2 + RowsHeightTGV2(CurrentRowTGV2)

                End If
            End If
            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
                If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                    ' Same page-break test as on a drawn page. Grid 1 moves past the row and grid
                    ' 2 is advanced in step before True is returned.
                    If CInt(CurrentYTGV1) > PageHeight - TopMargin - BottomMargin - 30 Then
                        CurrentRowTGV1 = CurrentRowTGV1 + 1
                        CurrentVisibleRowTGV1 = CurrentVisibleRowTGV1 + 1
                        If blnPrintDateTime And blnDatePrinted = False Then
                            Dim TmpDatetime As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                            TmpDatetimeFormat1.Alignment = strAllAllignement
                            If strAllAllignement = StringAlignment.Center Then
                                CurrentXTGV1 = ((PageWidth - RightMargin - LeftMargin) / 2)
                                CurrentXPrevTGV1 = ((PageWidth - RightMargin - LeftMargin) / 2)
                            ElseIf strAllAllignement = StringAlignment.Near Then
                                CurrentXTGV1 = LeftMargin
                                CurrentXPrevTGV1 = LeftMargin

                            End If

                        End If
                        If CInt(CurrentYTGV1) > PageHeight - TopMargin - BottomMargin - 30 Then
                            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
                                CurrentRowTGV2 = CurrentRowTGV2 + 1
                                CurrentVisibleRowTGV2 = CurrentVisibleRowTGV2 + 1
                            End If
                            ' True sends control back to the skip loop in DrawDatagridView, which
                            ' tests the page range again before the next page.
                            Return True
                        End If
                    End If
                End If
            End If

            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
                If TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then
                    If CInt(CurrentYTGV2) > PageHeight - TopMargin - BottomMargin - 30 Then
                        CurrentRowTGV2 = CurrentRowTGV2 + 1
                        CurrentVisibleRowTGV2 = CurrentVisibleRowTGV2 + 1
                        If blnPrintDateTime And blnDatePrinted = False Then
                            Dim TmpDatetime As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                            TmpDatetimeFormat1.Alignment = strAllAllignement
                            If strAllAllignement = StringAlignment.Center Then
                                CurrentXTGV2 = ((PageWidth - RightMargin - LeftMargin) / 2)

                            ElseIf strAllAllignement = StringAlignment.Near Then
                                CurrentXTGV2 = LeftMargin


                            End If

                        End If

                        ' The mirrored break for grid 2 moves grid 1 forward in step, just as
                        ' DrawTGVRows does.
                        If CInt(CurrentYTGV2) > PageHeight - TopMargin - BottomMargin - 30 Then
                            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
                                CurrentRowTGV1 = CurrentRowTGV1 + 1
                                CurrentVisibleRowTGV1 = CurrentVisibleRowTGV1 + 1
                            End If
                            Return True
                        End If
                    End If
                End If
            End If

            '' Increment the Current row index
            If CurrentRowTGV1 < TheTreeGridView1.Rows.Count Then
                If TheTreeGridView1.Rows(CurrentRowTGV1).Visible Then
                    CurrentVisibleRowTGV1 = CurrentVisibleRowTGV1 + 1
                End If
                CurrentRowTGV1 = CurrentRowTGV1 + 1
            End If

            If CurrentRowTGV2 < TheTreeGridView2.Rows.Count Then
                If TheTreeGridView2.Rows(CurrentRowTGV2).Visible Then
                    CurrentVisibleRowTGV2 = CurrentVisibleRowTGV2 + 1
                End If
                CurrentRowTGV2 = CurrentRowTGV2 + 1
            End If

            ' The last row
            If CurrentRowTGV1 - 1 = TheTreeGridView1.Rows.Count - 1 And CurrentRowTGV2 - 1 = TheTreeGridView2.Rows.Count - 1 Then
                Exit While
            End If
        End While
        ' The closing rows add no Y, so skipping them keeps the cursors where a drawn page would
        ' leave them.
        CurrentXTGV1 = LeftMargin
        ColumnFont1 = TheTreeGridView1.Rows(TheTreeGridView1.Rows.Count - 1).DefaultCellStyle.Font
        If ColumnFont1 Is Nothing Then ColumnFont1 = TheTreeGridView1.DefaultCellStyle.Font

        ColumnFont1 = New Font("Arial", 9, FontStyle.Bold)

        Dim CurrentColumnWidthTGV1 As Single
        Dim CellRectangleget1 As RectangleF

        For col As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1

            Dim CurrentCell As String = dtTGV1.Rows(col).Item("ColName")

            '' Skip hidden columns
            If TheTreeGridView1.Columns(CurrentCell).Visible = False Then
                Continue For
            End If

            If TheTreeGridView1.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Right") Then
                ColumnStringFormat1.Alignment = StringAlignment.Far

            ElseIf TheTreeGridView1.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Center") Then
                ColumnStringFormat1.Alignment = StringAlignment.Center

            Else
                ColumnStringFormat1.Alignment = StringAlignment.Near

            End If

            ColumnStringFormat1.LineAlignment = StringAlignment.Center
            CurrentColumnWidthTGV1 = ColumnsWidthTGV1(TheTreeGridView1.Columns(CurrentCell).Index)

            CellRectangleget1 = New RectangleF(CurrentXTGV1, CurrentYTGV2, CurrentColumnWidthTGV1, RowsHeightTGV1(TheTreeGridView1.Rows.Count - 1))

            '' Draw the cell border if required
            If Not TheTreeGridView1.CellBorderStyle = DataGridViewCellBorderStyle.None Then
            End If

            CurrentXTGV1 = CurrentXTGV1 + CurrentColumnWidthTGV1
            CurrentXPrevTGV1 = CurrentXPrevTGV1 + CurrentColumnWidthTGV1

        Next


        CurrentXTGV2 = CurrentXTGV1
        ColumnFont2 = TheTreeGridView2.Rows(TheTreeGridView2.Rows.Count - 1).DefaultCellStyle.Font
        If ColumnFont2 Is Nothing Then ColumnFont2 = TheTreeGridView2.DefaultCellStyle.Font
        ColumnFont2 = New Font("Arial", 9, FontStyle.Bold)
        Dim CurrentColumnWidthTGV2 As Single
        Dim rectTGV2 As RectangleF

        For col As Integer = CInt(mColumnPoints((mColumnPoint)).GetValue(0)) To CInt(mColumnPoints((mColumnPoint)).GetValue(1)) - 1

            Dim CurrentCell As String = dtTGV2.Rows(col).Item("ColName")

            '' Skip hidden columns
            If TheTreeGridView2.Columns(CurrentCell).Visible = False Then
                Continue For
            End If

            If TheTreeGridView2.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Right") Then
                ColumnStringFormat1.Alignment = StringAlignment.Far

            ElseIf TheTreeGridView2.Columns(CurrentCell).DefaultCellStyle.Alignment.ToString().Contains("Center") Then
                ColumnStringFormat1.Alignment = StringAlignment.Center

            Else
                ColumnStringFormat1.Alignment = StringAlignment.Near

            End If

            ColumnStringFormat1.LineAlignment = StringAlignment.Center
            CurrentColumnWidthTGV2 = ColumnsWidthTGV2(TheTreeGridView2.Columns(CurrentCell).Index)

            rectTGV2 = New RectangleF(CurrentXTGV2, CurrentYTGV2, CurrentColumnWidthTGV2, RowsHeightTGV2(TheTreeGridView2.Rows.Count - 1))

            '' Draw the cell border if required
            If Not TheTreeGridView2.CellBorderStyle = DataGridViewCellBorderStyle.None Then
            End If

            CurrentXTGV2 = CurrentXTGV2 + CurrentColumnWidthTGV2

        Next


        CurrentRowTGV1 = 0

        CurrentRowTGV2 = 0
        CurrentVisibleRowTGV1 = 0
        CurrentVisibleRowTGV2 = 0
        ' Moving to the next slice lets the skip loop cross slice boundaries, so FromPage can land
        ' on a page of a later column slice.
        mColumnPoint += 1

        If mColumnPoint = mColumnPoints.Count Then
            '' No more pages
            mColumnPoint = 0
            Return False
        End If

        '' More pages
        Return True
    End Function

    ''' <summary>
    ''' True when all pages print. Otherwise it checks whether PageNumber lies between intFromPage
    ''' and intToPage. Both bounds are one-based pages minus one, so this asks whether the next
    ''' page, PageNumber + 1, falls within the one-based range.
    ''' </summary>
    Private Function fnIsInRange() As Boolean
        If PrintType = PrintRange.AllPages Then Return True
        Return PageNumber >= intFromPage And PageNumber <= intToPage
    End Function
    ''' <summary>
    ''' True once PageNumber passes intToPage, which means the next page would come after ToPage.
    ''' Never True for AllPages.
    ''' </summary>
    Private Function fnIsOutOfRange() As Boolean
        If PrintType = PrintRange.AllPages Then Return False
        Return PageNumber > intToPage
    End Function

End Class
