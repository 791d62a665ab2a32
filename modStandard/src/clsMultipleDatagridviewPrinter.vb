' Prints two DataGridView grids one after the other through a PrintDocument, one page per call of
' DrawDatagridView, which returns True while pages remain. When PageNumber is 0, the Calculate
' methods record row heights and column widths and split each grid's visible columns, in display
' order, into bands that fit between the side margins. Each page draws a header block and column
' headers, then rows that resume at the Shared CurrentRow; a finished band moves on to the next
' one. Grid two starts below grid one's end on the same page, and when it ends all counters and
' lists are reset for the next job.
Imports System.Drawing.Printing
Imports System.Threading.Thread
Public Class clsMultipleDataGridViewPrinter
    Private blnPrintDateTime As Boolean
    Private TheDataGridView1 As DataGridView
    Private TheDataGridView2 As DataGridView
    ''' <summary>
    ''' Set once the date stamp has been drawn on the current page. DrawDatagridView clears it at
    ''' the start of each page, and the row methods clear it when a band ends.
    ''' </summary>
    Private blnDatePrinted As Boolean
    Private ThePrintDocument As PrintDocument
    Private IsCenterOnPage As Boolean
    Private IsWithTitle As Boolean
    Private IsWithSubHead As Boolean
    ''' <summary>
    ''' Text drawn below the title. The first goes above grid one's column headers and the second
    ''' above grid two's.
    ''' </summary>
    Private TheTitleText, TheSubHeadDGV1, TheSubHeadDGV2 As String
    Private TheTitleFont, TheSubHeadFont As Font
    Private TheTitleColor, TheSubHeadColor As Color
    Private IsWithPaging As Boolean
    ''' <summary>
    ''' Shared, so every instance of this class reads and writes the same two counters, and
    ''' constructing a new instance sets both back to 0. CurrentRow is the next row to draw in the
    ''' grid being printed. PageNumber is 0 before the first page of a job and triggers the one-time
    ''' layout calculation.
    ''' </summary>
    Private Shared CurrentRow, PageNumber As Integer
    ''' <summary>
    ''' Page size and margins come from the document's default page settings, in hundredths of an
    ''' inch. All X and Y positions below are computed from them.
    ''' </summary>
    Private PageWidth, PageHeight, LeftMargin, TopMargin, RightMargin, BottomMargin As Integer
    ''' <summary>
    ''' Running vertical drawing position on the current page. Header methods advance it, row
    ''' methods continue from it, and grid two's header starts from wherever grid one's last row
    ''' left it.
    ''' </summary>
    Private CurrentY As Single
    Private RowHeaderHeight As Single
    ''' <summary>
    ''' Measured sizes, indexed by row and by column Index in each grid's Columns collection, with
    ''' invisible columns included. The Calculate methods fill them once per job.
    ''' </summary>
    Private RowsHeightDGV1, RowsHeightDGV2, ColumnsWidthDGV1, ColumnsWidthDGV2 As List(Of Single)
    Private TheDataGridView1Width, TheDataGridView2Width As Single
    ''' <summary>
    ''' One {start, end} pair per band of grid one. Both values are positions in the display order
    ''' from prcFillColOrderDGV1, and end is exclusive. Each band is printed as a full run of pages
    ''' before the next band starts.
    ''' </summary>
    Private mColumnPointsDGV1 As List(Of Integer())
    ''' <summary>
    ''' Width of the visible columns in each band, in the same order as mColumnPointsDGV1. It is
    ''' used for centering and for the band's background fill.
    ''' </summary>
    Private mColumnPointsWidthDGV1 As List(Of Single)
    ''' <summary>
    ''' Index of the band being printed. It is reset to 0 after the last band.
    ''' </summary>
    Private mColumnPointDGV1 As Integer
    ''' <summary>
    ''' Whether a date-and-time stamp is drawn under grid one's rows, and how it is aligned. Both
    ''' values come from the constructor.
    ''' </summary>
    Private blnPrintDateTimeDGV1 As Boolean
    Private strAllAllignementDGV1 As System.Drawing.StringAlignment

    Private mColumnPointsDGV2 As List(Of Integer())
    Private mColumnPointsWidthDGV2 As List(Of Single)
    Private mColumnPointDGV2 As Integer
    ''' <summary>
    ''' False while grid one still has pages to print, and True once it is done and grid two is
    ''' being printed. It is cleared again when grid two ends, so the next job starts with grid one.
    ''' </summary>
    Private blnDGV1Done As Boolean
    ''' <summary>
    ''' Turns the date-and-time stamp on or off for grid two only. Grid one's stamp is set through
    ''' the constructor.
    ''' </summary>
    Public Property PrintDatetime() As Boolean
        Get
            Return blnPrintDateTimeDGV2
        End Get
        Set(ByVal value As Boolean)
            blnPrintDateTimeDGV2 = value
        End Set
    End Property
    ''' <summary>
    ''' Exposes the Shared page counter. While it is 0, DrawDatagridView runs the layout calculation
    ''' before drawing.
    ''' </summary>
    Public Property proPageNumber() As Integer
        Get
            Return PageNumber
        End Get
        Set(ByVal value As Integer)
            PageNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Font of the "Page n" string. The date stamps create their own font of the same face and
    ''' size.
    ''' </summary>
    Private PageStringFont As Font = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
    Private strAllAllignementDGV2 As System.Drawing.StringAlignment
    Private blnPrintDateTimeDGV2 As Boolean
    ''' <summary>
    ''' Stores the two grids, the document and the print options. The title and sub-head fonts are
    ''' fixed here rather than passed in. Page size and margins are read once, so changes made to
    ''' the document's DefaultPageSettings after construction are not seen.
    ''' </summary>
    Public Sub New(ByVal ADataGridView1 As DataGridView, ADataGridView2 As DataGridView, ByVal aPrintDocument As PrintDocument, ByVal CenterOnPage As Boolean, ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleColor As Color, ByVal WithPaging As Boolean, ByVal blnWithSubHead As Boolean, ByVal StrSubHeadDGV1 As String, ByVal StrSubHeadDGV2 As String, PrintCurrentDateTime As Boolean, AllignMent As System.Drawing.StringAlignment)

        Me.strAllAllignementDGV1 = AllignMent
        Me.blnPrintDateTimeDGV1 = PrintCurrentDateTime
        TheDataGridView1 = ADataGridView1
        TheDataGridView2 = ADataGridView2
        ThePrintDocument = aPrintDocument
        IsCenterOnPage = CenterOnPage
        IsWithTitle = WithTitle
        TheTitleText = aTitleText
        TheTitleFont = New Font("Times New Roman", 12, FontStyle.Bold, GraphicsUnit.Point)
        TheTitleColor = aTitleColor
        IsWithPaging = WithPaging
        IsWithSubHead = blnWithSubHead
        TheSubHeadDGV1 = StrSubHeadDGV1
        TheSubHeadDGV2 = StrSubHeadDGV2
        TheSubHeadFont = New Font("Times New Roman", 10, FontStyle.Bold, GraphicsUnit.Point)
        ' Resets the Shared page counter, so the first DrawDatagridView call computes the layout.
        PageNumber = 0

        ' Empty layout lists. CalculateDGV1 and CalculateDGV2 fill them on the first page of a
        ' job.
        RowsHeightDGV1 = New List(Of Single)()
        RowsHeightDGV2 = New List(Of Single)()
        ColumnsWidthDGV1 = New List(Of Single)()
        ColumnsWidthDGV2 = New List(Of Single)()
        mColumnPointsDGV1 = New List(Of Integer())()
        mColumnPointsWidthDGV1 = New List(Of Single)()
        mColumnPointsDGV2 = New List(Of Integer())()
        mColumnPointsWidthDGV2 = New List(Of Single)()
        ' With Landscape set, the paper's Width is used as the page height and its Height as the
        ' page width. PageWidth is then the extent the column bands must fit across.
        If (Not ThePrintDocument.DefaultPageSettings.Landscape) Then
            PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Width
            PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Height
        Else
            PageHeight = ThePrintDocument.DefaultPageSettings.PaperSize.Width
            PageWidth = ThePrintDocument.DefaultPageSettings.PaperSize.Height
        End If
        'We take the printer's default values 
        LeftMargin = ThePrintDocument.DefaultPageSettings.Margins.Left
        TopMargin = ThePrintDocument.DefaultPageSettings.Margins.Top
        RightMargin = ThePrintDocument.DefaultPageSettings.Margins.Right
        BottomMargin = ThePrintDocument.DefaultPageSettings.Margins.Bottom
        ' Also Shared, so a new instance restarts row counting for every instance.
        CurrentRow = 0
    End Sub


    ''' <summary>
    ''' Builds grid one's layout once per job, while PageNumber is still 0. Each column's width goes
    ''' into ColumnsWidthDGV1 and row heights go into RowsHeightDGV1. The total width of visible
    ''' columns goes into TheDataGridView1Width, and the bands go into mColumnPointsDGV1 with their
    ''' widths.
    ''' </summary>
    Private Sub CalculateDGV1(ByVal g As Graphics)
        ' PageNumber advances on every page, in DrawHeaderDgv1 or, on a page of grid two alone, in
        ' DrawDatagridView.
        If PageNumber = 0 Then 'Just to avoid re-calculating all these variables on each New Page

            Dim CurrentColumnWidth As Single
            Dim CurrentDataGridViewColumn As DataGridViewColumn
            Dim HeaderWidth As Integer
            Dim HeaderAlign As DataGridViewContentAlignment
            Dim RowAlign As DataGridViewContentAlignment
            Dim OneCellCurrentHeight As Integer
            Dim HeaderCurrentCellSize As New SizeF
            Dim OneColumnLongestPieceOfText As Integer
            Dim TheOneColumnLongestPieceOfText As String
            Dim OneColumnWidestPieceOfText As Integer
            Dim TheOneColumnWidestPieceOfText As String
            Dim OneCellCurrentWidest As Integer

            Dim OneCellCurrentWidth As Integer
            Dim OneCellCurrentLongest As Integer
            Dim RowLongestString As Integer
            Dim RowWidestString As Integer
            Dim TheRowLongestString, TheRowWidestString As String
            Dim CellFont As Font
            ' Total of the visible column widths. It is compared below against the space between
            ' the side margins.
            TheDataGridView1Width = 0
            For ColumnCount = 0 To TheDataGridView1.Columns.Count - 1 'For The Header Texts
                '+++++++++++++++++++++++++++++Getting the Header Width++++++++++++++++++++++++++

                CellFont = TheDataGridView1.ColumnHeadersDefaultCellStyle.Font
                If CellFont Is Nothing Then
                    CellFont = TheDataGridView1.DefaultCellStyle.Font
                End If
                HeaderCurrentCellSize = g.MeasureString(TheDataGridView1.Columns(ColumnCount).HeaderText, CellFont)
                ' The printed width is the grid column's Width as it stands.
                CurrentColumnWidth = TheDataGridView1.Columns(ColumnCount).Width
                RowHeaderHeight = HeaderCurrentCellSize.Height


                ' This inner loop runs once per column, so RowsHeightDGV1 gets Rows.Count entries
                ' per column, one pass after another; with 3 columns and 4 rows it holds 12
                ' entries. DrawRowsDGV1 reads index CurrentRow, which lies in the first pass,
                ' where entry i is row i's height.
                For RowCount = 0 To TheDataGridView1.Rows.Count - 1
                    'This is used to ensure that the texts with the same Font will be measured with the same Font
                    CellFont = TheDataGridView1.Rows(RowCount).DefaultCellStyle.Font
                    If CellFont Is Nothing Then CellFont = TheDataGridView1.DefaultCellStyle.Font

                    'We measure the height of the row's default text
                    HeaderCurrentCellSize = g.MeasureString("Anything", CellFont)
                    ' The stored height is the row's Height in the grid, not a measured text
                    ' height.
                    RowHeaderHeight = TheDataGridView1.Rows(RowCount).Height

                    'Here we save the RowCount and his height
                    RowsHeightDGV1.Add(RowHeaderHeight)

                    'Here we measure the width of the CurrentCell
                    HeaderCurrentCellSize = g.MeasureString(TheDataGridView1.Rows(RowCount).Cells(ColumnCount).EditedFormattedValue.ToString(), CellFont)
                Next

                ' Hidden columns still get a ColumnsWidthDGV1 entry below, so that list stays
                ' indexable by column Index, but they add nothing to the total.
                If TheDataGridView1.Columns(ColumnCount).Visible = True Then
                    TheDataGridView1Width += CurrentColumnWidth
                End If

                ColumnsWidthDGV1.Add(CurrentColumnWidth) 'Here we save the ColumnCount and it's Width
            Next


            'We calculate how we will distribute the width of the Columns
            Dim StartPoint As Integer = 0
            Dim EndPoint As Integer
            ' Rows of ColOrder follow display order. Its ind column gives the Columns index of the
            ' grid column at each position.
            Dim ColOrder As DataTable = prcFillColOrderDGV1()
            ' StartPoint becomes the display position of the first visible column. With no visible
            ' column it stays 0.
            For CurrentPoint As Integer = 0 To TheDataGridView1.Columns.Count - 1
                If TheDataGridView1.Columns(CInt(ColOrder.Rows(CurrentPoint).Item("ind"))).Visible = True Then
                    StartPoint = CurrentPoint
                    Exit For
                End If
            Next

            ' EndPoint becomes one past the display position of the last visible column, or
            ' Columns.Count if none is visible. With positions 0 to 4 and the last visible column
            ' at 3, it is 4.
            EndPoint = TheDataGridView1.Columns.Count
            For CurrentPoint As Integer = TheDataGridView1.Columns.Count - 1 To 0 Step -1
                If TheDataGridView1.Columns(CInt(ColOrder.Rows(CurrentPoint).Item("ind"))).Visible = True Then
                    EndPoint = CurrentPoint + 1
                    Exit For
                End If
            Next


            ' When everything fits, a single band covers StartPoint to EndPoint with this total
            ' width.
            Dim TempWidth As Single = TheDataGridView1Width
            ' Example: an 850-wide page with margins of 100 on each side allows 650.
            Dim AllowedWidth As Single = PageWidth - LeftMargin - RightMargin
            ' Greedy split in display order: visible widths are added until the next one would
            ' pass AllowedWidth, and that column then starts a new band. With 650 allowed and
            ' visible widths 300, 300 and 200 at positions 0, 1 and 2, the bands are {0, 2} of
            ' width 600 and {2, 3} of width 200.
            If TheDataGridView1Width > AllowedWidth Then
                TempWidth = 0
                For CurrentPoint As Integer = 0 To TheDataGridView1.Columns.Count - 1
                    ' ColIndex turns the display position into the Columns index that
                    ' ColumnsWidthDGV1 is keyed by.
                    Dim ColIndex As Integer = CInt(ColOrder.Rows(CurrentPoint).Item("ind"))
                    If TheDataGridView1.Columns(ColIndex).Visible = True Then
                        TempWidth += ColumnsWidthDGV1(ColIndex)
                        If TempWidth > AllowedWidth Then
                            TempWidth -= ColumnsWidthDGV1(ColIndex)
                            mColumnPointsDGV1.Add(New Integer() {StartPoint, EndPoint})
                            mColumnPointsWidthDGV1.Add(TempWidth)
                            ' The column that overflowed becomes the first of the next band, and
                            ' its width starts the new running total.
                            StartPoint = CurrentPoint
                            TempWidth = ColumnsWidthDGV1(ColIndex)
                        End If
                    End If
                    ' EndPoint follows every position, hidden ones included, so a band's range may
                    ' contain hidden columns, which the drawing methods skip.
                    EndPoint = CurrentPoint + 1
                Next
            End If
            ' The last open band is always added, whether or not the grid was split.
            ' mColumnPointDGV1 then starts at the first band.
            mColumnPointsDGV1.Add(New Integer() {StartPoint, EndPoint})
            mColumnPointsWidthDGV1.Add(TempWidth)
            mColumnPointDGV1 = 0
        End If
    End Sub
    ''' <summary>
    ''' Same layout pass as CalculateDGV1, applied to grid two with its own lists and band fields.
    ''' The worked numbers given there hold here too.
    ''' </summary>
    Private Sub CalculateDGV2(ByVal g As Graphics)
        If PageNumber = 0 Then 'Just to avoid re-calculating all these variables on each New Page
            Dim CurrentColumnWidth As Single
            Dim CurrentDataGridViewColumn As DataGridViewColumn
            Dim HeaderWidth As Integer
            Dim HeaderAlign As DataGridViewContentAlignment
            Dim RowAlign As DataGridViewContentAlignment
            Dim OneCellCurrentHeight As Integer
            Dim HeaderCurrentCellSize As New SizeF
            Dim ColumnLongestPieceOfText As Integer
            Dim TheColumnLongestPieceOfText As String
            Dim ColumnWidestPieceOfText As Integer
            Dim TheColumnWidestPieceOfText As String
            Dim OneCellCurrentWidest As Integer

            Dim OneCellCurrentWidth As Integer
            Dim OneCellCurrentLongest As Integer
            Dim RowLongestString As Integer
            Dim RowWidestString As Integer
            Dim TheRowLongestString, TheRowWidestString As String
            Dim CellFont As Font
            TheDataGridView2Width = 0
            For ColumnCount = 0 To TheDataGridView2.Columns.Count - 1 'For The Header Texts
                '+++++++++++++++++++++++++++++Getting the Header Width++++++++++++++++++++++++++

                CellFont = TheDataGridView2.ColumnHeadersDefaultCellStyle.Font
                If CellFont Is Nothing Then
                    CellFont = TheDataGridView2.DefaultCellStyle.Font
                End If
                HeaderCurrentCellSize = g.MeasureString(TheDataGridView2.Columns(ColumnCount).HeaderText, CellFont)
                CurrentColumnWidth = TheDataGridView2.Columns(ColumnCount).Width
                RowHeaderHeight = HeaderCurrentCellSize.Height


                ' As with grid one, RowsHeightDGV2 gains Rows.Count entries per column.
                ' DrawRowsDGV2 reads only the first pass, by CurrentRow.
                For RowCount = 0 To TheDataGridView2.Rows.Count - 1
                    'This is used to ensure that the texts with the same Font will be measured with the same Font
                    CellFont = TheDataGridView2.Rows(RowCount).DefaultCellStyle.Font
                    If CellFont Is Nothing Then CellFont = TheDataGridView2.DefaultCellStyle.Font

                    'We measure the height of the row's default text
                    HeaderCurrentCellSize = g.MeasureString("Anything", CellFont)
                    RowHeaderHeight = TheDataGridView2.Rows(RowCount).Height

                    'Here we save the RowCount and his height
                    RowsHeightDGV2.Add(RowHeaderHeight)

                    'Here we measure the width of the CurrentCell
                    HeaderCurrentCellSize = g.MeasureString(TheDataGridView2.Rows(RowCount).Cells(ColumnCount).EditedFormattedValue.ToString(), CellFont)
                Next

                If TheDataGridView2.Columns(ColumnCount).Visible = True Then
                    TheDataGridView2Width += CurrentColumnWidth
                End If

                ColumnsWidthDGV2.Add(CurrentColumnWidth) 'Here we save the ColumnCount and it's Width
            Next


            'We calculate how we will distribute the width of the Columns
            Dim StartPoint As Integer = 0
            Dim EndPoint As Integer
            Dim ColOrder As DataTable = prcFillColOrderDGV2()
            For CurrentPoint As Integer = 0 To TheDataGridView2.Columns.Count - 1
                If TheDataGridView2.Columns(CInt(ColOrder.Rows(CurrentPoint).Item("ind"))).Visible = True Then
                    StartPoint = CurrentPoint
                    Exit For
                End If
            Next

            EndPoint = TheDataGridView2.Columns.Count
            For CurrentPoint As Integer = TheDataGridView2.Columns.Count - 1 To 0 Step -1
                If TheDataGridView2.Columns(CInt(ColOrder.Rows(CurrentPoint).Item("ind"))).Visible = True Then
                    EndPoint = CurrentPoint + 1
                    Exit For
                End If
            Next


            Dim TempWidth As Single = TheDataGridView2Width
            Dim AllowedWidth As Single = PageWidth - LeftMargin - RightMargin
            ' Same greedy split against the same AllowedWidth, so both grids are banded to the one
            ' page width.
            If TheDataGridView2Width > AllowedWidth Then
                TempWidth = 0
                For CurrentPoint As Integer = 0 To TheDataGridView2.Columns.Count - 1
                    Dim ColIndex As Integer = CInt(ColOrder.Rows(CurrentPoint).Item("ind"))
                    If TheDataGridView2.Columns(ColIndex).Visible = True Then
                        TempWidth += ColumnsWidthDGV2(ColIndex)
                        If TempWidth > AllowedWidth Then
                            TempWidth -= ColumnsWidthDGV2(ColIndex)
                            mColumnPointsDGV2.Add(New Integer() {StartPoint, EndPoint})
                            mColumnPointsWidthDGV2.Add(TempWidth)
                            StartPoint = CurrentPoint
                            TempWidth = ColumnsWidthDGV2(ColIndex)
                        End If
                    End If
                    EndPoint = CurrentPoint + 1
                Next
            End If
            ' Closing band, added in both the split and unsplit cases.
            mColumnPointsDGV2.Add(New Integer() {StartPoint, EndPoint})
            mColumnPointsWidthDGV2.Add(TempWidth)
            mColumnPointDGV2 = 0
        End If
    End Sub
    ''' <summary>
    ''' Returns one row per grid-one column, sorted by DisplayIndex, so the rows follow the column
    ''' order the grid shows. Each row holds the Columns index (ind), the DisplayIndex and the Name.
    ''' Band ranges are positions in this row order, and the drawing methods find columns again by
    ''' ColName. The table is built again on every page from the grid's current state.
    ''' </summary>
    Public Function prcFillColOrderDGV1() As DataTable
        Dim dt As New DataTable
        Dim dr As DataRow

        With dt.Columns
            .Add(New DataColumn("ind", GetType(Long)))
            .Add(New DataColumn("Dispind", GetType(Long)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With

        For i As Int32 = 0 To Me.TheDataGridView1.Columns.Count - 1
            dr = dt.NewRow
            With dr
                ' DataTable column names are matched without regard to case here, so "Ind" and
                ' "DispInd" reach the ind and Dispind columns.
                .Item("Ind") = i
                .Item("DispInd") = Me.TheDataGridView1.Columns(i).DisplayIndex
                .Item("ColName") = Me.TheDataGridView1.Columns(i).Name
            End With
            dt.Rows.Add(dr)
        Next

        ' Sorting the default view and copying it with ToTable gives a new table whose physical
        ' row order is the sorted one. Example: columns A (DisplayIndex 1) and B (DisplayIndex 0)
        ' come back as B, then A.
        dt.DefaultView.Sort = "DispInd"
        Return dt.DefaultView.ToTable
    End Function
    ''' <summary>
    ''' Same display-order table, built for grid two.
    ''' </summary>
    Public Function prcFillColOrderDGV2() As DataTable
        Dim dt As New DataTable
        Dim dr As DataRow

        With dt.Columns
            .Add(New DataColumn("ind", GetType(Long)))
            .Add(New DataColumn("Dispind", GetType(Long)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With

        For i As Int32 = 0 To Me.TheDataGridView2.Columns.Count - 1
            dr = dt.NewRow
            With dr
                .Item("Ind") = i
                .Item("DispInd") = Me.TheDataGridView2.Columns(i).DisplayIndex
                .Item("ColName") = Me.TheDataGridView2.Columns(i).Name
            End With
            dt.Rows.Add(dr)
        Next

        dt.DefaultView.Sort = "DispInd"
        Return dt.DefaultView.ToTable
    End Function
    ''' <summary>
    ''' Starts a new page for grid one. It moves CurrentY back to the top margin, counts the page,
    ''' then stacks the page string, title and sub-head before drawing the current band's column
    ''' headers. It also sets blnWrap, which DrawRowsDGV1 reads right after it.
    ''' </summary>
    Private Sub DrawHeaderDgv1(ByVal g As Graphics, ByVal dt As DataTable)
        CurrentY = TopMargin 'Reset the CurrentY

        Dim CurrentX As Single
        Dim CellForeColor As Color
        Dim CellBrush As SolidBrush
        Dim CellBackColor As Color
        Dim CellBackBrush As SolidBrush
        Dim CellPen As Pen
        Dim CellFont As Font
        Dim CellRectangle As RectangleF
        Dim CellWidth As Single

        Dim CellHeightCalculated As Single

        Dim CellValueString As String
        Dim CurrentColumnName As String
        Dim CellStringFormat As StringFormat
        Dim CellBoundsRectangle As RectangleF


        ' Counting here makes the first page 1. CalculateDGV1 has already run by this point,
        ' because it runs only while PageNumber is 0.
        PageNumber += 1
        'Print Paging string
        If IsWithPaging Then
            Dim PageString = "Page " & PageNumber.ToString()
            Dim sf As New StringFormat()
            sf.Trimming = StringTrimming.Word
            sf.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
            sf.Alignment = StringAlignment.Far 'so that it appears on the right side of the page
            ' The rectangle is one line of the page font high and spans the printable width.
            ' NoWrap keeps the whole string on that line.
            Dim PrintRect As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(PageString, PageStringFont).Height)
            g.DrawString(PageString, PageStringFont, New SolidBrush(Color.Black), PrintRect, sf)
            CurrentY += (g.MeasureString(PageString, PageStringFont)).Height
        End If

        If IsWithTitle Then
            Dim TitleFormat As New StringFormat()
            TitleFormat.Trimming = StringTrimming.Word
            If IsCenterOnPage Then
                TitleFormat.Alignment = StringAlignment.Center
            Else
                TitleFormat.Alignment = StringAlignment.Near
            End If
            Dim PrintRect As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            Dim TheStringSize = g.MeasureString(TheTitleText, TheTitleFont)
            Dim TitleRect As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            g.DrawString(TheTitleText, TheTitleFont, New SolidBrush(TheTitleColor), PrintRect, TitleFormat)
            ' The title advances CurrentY by 10 less than its measured height, so the next item
            ' starts 10 units up into the title's line box. A title 20 high moves CurrentY by 10.
            CurrentY += g.MeasureString(TheTitleText, TheTitleFont).Height - 10
        End If

        If IsWithSubHead Then
            Dim SubHeadFormat As New StringFormat()
            SubHeadFormat.Trimming = StringTrimming.Word
            If IsCenterOnPage Then
                SubHeadFormat.Alignment = StringAlignment.Center
            Else
                SubHeadFormat.Alignment = StringAlignment.Near
            End If
            Dim TheStringSize1 As New System.Windows.Forms.Label
            TheStringSize1.AutoSize = True
            TheStringSize1.Text = TheTitleText
            ' The sub-head is laid out in a rectangle one title-font line high. The advance below
            ' uses the sub-head font's height plus 10.
            Dim PrintRect As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            g.DrawString(TheSubHeadDGV1, TheSubHeadFont, New SolidBrush(TheTitleColor), PrintRect, SubHeadFormat)
            CurrentY += g.MeasureString(TheSubHeadDGV1, TheSubHeadFont).Height + 10
        End If

        ' The header row height is the grid's ColumnHeadersHeight, replacing the value
        ' CalculateDGV1 left in RowHeaderHeight.
        RowHeaderHeight = TheDataGridView1.ColumnHeadersHeight
        CurrentX = LeftMargin

        If IsCenterOnPage Then
            ' Centering shifts the band by half the unused width. With 650 allowed and a band of
            ' 600, the band starts 25 right of the left margin.
            CurrentX += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidthDGV1(mColumnPointDGV1)) / 2
        End If

        '++++++++++++++++We Fill the Column Header Back Color and Column Header fore Color++++++++++++++++++
        CellForeColor = TheDataGridView1.ColumnHeadersDefaultCellStyle.ForeColor
        ' An empty header fore color falls back to the grid's default cell fore color.
        If CellForeColor.IsEmpty Then CellForeColor = TheDataGridView1.DefaultCellStyle.ForeColor
        CellBrush = New SolidBrush(CellForeColor)

        ' The header background is white regardless of the grid's header style.
        CellBackColor = Color.White
        If CellBackColor.IsEmpty Then CellBackColor = TheDataGridView1.DefaultCellStyle.BackColor
        CellBackBrush = New SolidBrush(CellBackColor)
        '+++++++++++++++Done++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        CellPen = New Pen(TheDataGridView1.GridColor, 1)

        CellFont = TheDataGridView1.ColumnHeadersDefaultCellStyle.Font
        If CellFont Is Nothing Then CellFont = TheDataGridView1.DefaultCellStyle.Font

        ' One fill covers the whole band width before the per-column text and borders are drawn
        ' over it.
        CellRectangle = New RectangleF(CurrentX, CurrentY, mColumnPointsWidthDGV1(mColumnPointDGV1), RowHeaderHeight)
        g.FillRectangle(CellBackBrush, CellRectangle)
        CellStringFormat = New StringFormat()
        CellStringFormat.Trimming = StringTrimming.Word
        CellValueString = ""

        'This is done to check that there is atleast one single Column that has a Wrap text
        blnWrap = False
        ' Walks the display positions of the current band, end exclusive. Each position maps to a
        ' column name through dt, and hidden columns are skipped without moving CurrentX.
        For ColumnCount As Integer = CInt(mColumnPointsDGV1(mColumnPointDGV1).GetValue(0)) To CInt(mColumnPointsDGV1(mColumnPointDGV1).GetValue(1)) - 1
            CurrentColumnName = CStr(dt.Rows(ColumnCount).Item("ColName"))

            If Me.TheDataGridView1.Columns(CurrentColumnName).Visible = False Then Continue For
            ' The width comes from ColumnsWidthDGV1 by the column's Index, the order in which
            ' CalculateDGV1 stored it.
            CellWidth = ColumnsWidthDGV1(Me.TheDataGridView1.Columns(CurrentColumnName).Index)


            CellStringFormat.LineAlignment = StringAlignment.Center
            CellStringFormat.Alignment = StringAlignment.Center
            CellBoundsRectangle = New RectangleF(CurrentX, CurrentY, CellWidth, RowHeaderHeight) 'CellRectangle
            g.DrawString(TheDataGridView1.Columns(CurrentColumnName).HeaderText, CellFont, CellBrush, CellBoundsRectangle, CellStringFormat)
            ' Header borders depend on ColumnHeadersBorderStyle.
            If Me.TheDataGridView1.ColumnHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
                ' The border uses the grid's GridColor at width 1 and covers the full header cell.
                g.DrawRectangle(CellPen, CurrentX, CurrentY, CellWidth, RowHeaderHeight)
            End If
            'We search for at least one cell that has flag of wrap text, because we will take it in consideration while printing rows
            If Not blnWrap Then
                ' Only visible columns in this band are checked. One column with WrapMode True is
                ' enough to let cell text wrap in the rows that follow.
                If TheDataGridView1.Columns(CurrentColumnName).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                    blnWrap = True
                End If
            End If
            CurrentX += CellWidth
        Next
        ' Rows start directly under the header row.
        CurrentY += RowHeaderHeight

    End Sub
    ''' <summary>
    ''' Draws grid two's header block and column headers at the current CurrentY, without resetting
    ''' it or counting a page. After grid one on the same page, it continues below grid one's last
    ''' row. On later pages, DrawDatagridView has already set CurrentY to the top margin and counted
    ''' the page. The page string and title are not drawn here, but their heights are still added to
    ''' CurrentY.
    ''' </summary>
    Private Sub DrawHeaderDgv2(ByVal g As Graphics, ByVal dt As DataTable)

        Dim CurrentX As Single

        Dim CellForeColor As Color
        Dim CellBrush As SolidBrush
        Dim CellBackColor As Color
        Dim CellBackBrush As SolidBrush
        Dim CellPen As Pen
        Dim CellFont As Font
        Dim CellRectangle As RectangleF
        Dim CellWidth As Single

        Dim CellHeightCalculated As Single

        Dim CellValueString As String
        Dim CurrentColumnName As String
        Dim CellStringFormat As StringFormat
        Dim CellBoundsRectangle As RectangleF


        'Print Paging string
        If IsWithPaging Then
            ' Only the page string's height is reserved here and no DrawString call is made. The
            ' page number therefore appears only on pages whose header comes from DrawHeaderDgv1.
            Dim PageString = "Page " & PageNumber.ToString()
            Dim sf As New StringFormat()
            sf.Trimming = StringTrimming.Word
            sf.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
            sf.Alignment = StringAlignment.Far 'so that it appears on the right side of the page
            Dim PrintRect As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(PageString, PageStringFont).Height)
            CurrentY += (g.MeasureString(PageString, PageStringFont)).Height
        End If

        ' As above, the title's height minus 10 is reserved without drawing the title.
        If IsWithTitle Then
            Dim TitleFormat As New StringFormat()
            TitleFormat.Trimming = StringTrimming.Word
            If IsCenterOnPage Then
                TitleFormat.Alignment = StringAlignment.Center
            Else
                TitleFormat.Alignment = StringAlignment.Near
            End If
            Dim PrintRect As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            Dim TheStringSize = g.MeasureString(TheTitleText, TheTitleFont)
            Dim TitleRect As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            CurrentY += g.MeasureString(TheTitleText, TheTitleFont).Height - 10
        End If

        If IsWithSubHead Then
            Dim SubHeadFormat As New StringFormat()
            SubHeadFormat.Trimming = StringTrimming.Word
            If IsCenterOnPage Then
                SubHeadFormat.Alignment = StringAlignment.Center
            Else
                SubHeadFormat.Alignment = StringAlignment.Near
            End If
            Dim TheStringSize1 As New System.Windows.Forms.Label
            TheStringSize1.AutoSize = True
            TheStringSize1.Text = TheTitleText
            Dim PrintRect As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            ' Grid two's sub-head is drawn in the title color, as grid one's is.
            g.DrawString(TheSubHeadDGV2, TheSubHeadFont, New SolidBrush(TheTitleColor), PrintRect, SubHeadFormat)
            CurrentY += g.MeasureString(TheSubHeadDGV2, TheSubHeadFont).Height + 10
        End If

        RowHeaderHeight = TheDataGridView2.ColumnHeadersHeight
        CurrentX = LeftMargin

        If IsCenterOnPage Then
            ' Centering uses grid two's current band width.
            CurrentX += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidthDGV2(mColumnPointDGV2)) / 2
        End If

        '++++++++++++++++We Fill the Column Header Back Color and Column Header fore Color++++++++++++++++++
        CellForeColor = TheDataGridView2.ColumnHeadersDefaultCellStyle.ForeColor
        If CellForeColor.IsEmpty Then CellForeColor = TheDataGridView2.DefaultCellStyle.ForeColor
        CellBrush = New SolidBrush(CellForeColor)

        CellBackColor = Color.White
        If CellBackColor.IsEmpty Then CellBackColor = TheDataGridView2.DefaultCellStyle.BackColor
        CellBackBrush = New SolidBrush(CellBackColor)
        '+++++++++++++++Done++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

        CellPen = New Pen(TheDataGridView2.GridColor, 1)

        CellFont = TheDataGridView2.ColumnHeadersDefaultCellStyle.Font
        If CellFont Is Nothing Then CellFont = TheDataGridView2.DefaultCellStyle.Font

        CellRectangle = New RectangleF(CurrentX, CurrentY, mColumnPointsWidthDGV2(mColumnPointDGV2), RowHeaderHeight)
        g.FillRectangle(CellBackBrush, CellRectangle)
        CellStringFormat = New StringFormat()
        CellStringFormat.Trimming = StringTrimming.Word
        CellValueString = ""

        'This is done to check that there is atleast one single Column that has a Wrap text
        blnWrap = False
        ' Band walk over grid two's display positions, following the same rules as DrawHeaderDgv1.
        ' blnWrap is recomputed here for grid two.
        For ColumnCount As Integer = CInt(mColumnPointsDGV2(mColumnPointDGV2).GetValue(0)) To CInt(mColumnPointsDGV2(mColumnPointDGV2).GetValue(1)) - 1
            CurrentColumnName = CStr(dt.Rows(ColumnCount).Item("ColName"))

            If Me.TheDataGridView2.Columns(CurrentColumnName).Visible = False Then Continue For
            CellWidth = ColumnsWidthDGV2(Me.TheDataGridView2.Columns(CurrentColumnName).Index)


            CellStringFormat.LineAlignment = StringAlignment.Center
            CellStringFormat.Alignment = StringAlignment.Center
            CellBoundsRectangle = New RectangleF(CurrentX, CurrentY, CellWidth, RowHeaderHeight) 'CellRectangle
            g.DrawString(TheDataGridView2.Columns(CurrentColumnName).HeaderText, CellFont, CellBrush, CellBoundsRectangle, CellStringFormat)
            If Me.TheDataGridView2.ColumnHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
                g.DrawRectangle(CellPen, CurrentX, CurrentY, CellWidth, RowHeaderHeight)
            End If
            'We search for at least one cell that has flag of wrap text, because we will take it in consideration while printing rows
            If Not blnWrap Then
                If TheDataGridView2.Columns(CurrentColumnName).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                    blnWrap = True
                End If
            End If
            CurrentX += CellWidth
        Next
        CurrentY += RowHeaderHeight

    End Sub
    ''' <summary>
    ''' Set by the header methods for the band about to be printed and read by the row methods that
    ''' follow on the same page. Both grids share it.
    ''' </summary>
    Private blnWrap As Boolean
    ''' <summary>
    ''' Draws grid one's rows for the current band, starting at CurrentRow and moving CurrentY down.
    ''' It returns True when the page fills, with CurrentRow then at the next row. It also returns
    ''' True when the band is done but more bands remain, with CurrentRow back at 0 and the next
    ''' band selected. After the last band it returns False, with the band index back at 0.
    ''' </summary>
    Private Function DrawRowsDGV1(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
        Dim CellPen As New Pen(TheDataGridView1.GridColor, 1)
        Dim CellForeColor As Color
        Dim cellbrush As SolidBrush
        Dim CellBackColor As Color
        Dim CellBackBrush As SolidBrush
        Dim CellAlternatingBackBrush As SolidBrush
        Dim CellFont As Font
        Dim CellRectangle As RectangleF
        Dim CellWidth As Single
        Dim ContentAlignment As DataGridViewContentAlignment

        Dim CellHeightCalculated As Single
        Dim CellValueString As String
        Dim CurrentColumnName As String
        Dim CellStringFormat As New StringFormat()
        Dim PrintDateTimeStringFormat As New StringFormat()
        Dim CellBoundsRectangle As RectangleF
        Dim CurrentX As Single
        'The below is used in printing the "Printing Date and Time"

        CellStringFormat.Trimming = StringTrimming.Word
        'This will allow that the text wrap if there is a wrapping flags 
        If Not blnWrap Then
            ' Without a wrapping column, each cell stays on one line and shows only whole lines.
            ' With one, every cell in the band may wrap.
            CellStringFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit
        End If

        Dim ExtraHoriPadding, Y As Single

        ' Resumes from the Shared CurrentRow. This is the band's first row on the band's first
        ' page, and the row after the last printed one on later pages.
        Do While CurrentRow < TheDataGridView1.Rows.Count



            ' Hidden rows jump to the counter increment, drawing nothing and taking no height.
            If TheDataGridView1.Rows(CurrentRow).Visible = False Then
                GoTo ContinueNextRow
            End If
            ' The row font falls back to the grid's default font when the row style has none.
            CellFont = TheDataGridView1.Rows(CurrentRow).DefaultCellStyle.Font

            If CellFont Is Nothing Then
                CellFont = TheDataGridView1.DefaultCellStyle.Font
            End If

            CellForeColor = TheDataGridView1.Rows(CurrentRow).DefaultCellStyle.ForeColor
            If CellForeColor.IsEmpty Then CellForeColor = TheDataGridView1.DefaultCellStyle.ForeColor
            cellbrush = New SolidBrush(CellForeColor)

            ' The row background is set to white, and both the normal and alternating brushes are
            ' made from it, so even and odd rows print alike.
            CellBackColor = Color.White

            If CellBackColor.IsEmpty Then
                CellBackBrush = New SolidBrush(TheDataGridView1.DefaultCellStyle.BackColor)
                CellAlternatingBackBrush = New SolidBrush(TheDataGridView1.AlternatingRowsDefaultCellStyle.BackColor)
            Else
                CellBackBrush = New SolidBrush(CellBackColor)
                CellAlternatingBackBrush = New SolidBrush(CellBackColor)
            End If

            CurrentX = LeftMargin
            If IsCenterOnPage Then
                ' Same centering as the header, so rows line up under their header cells.
                CurrentX += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidthDGV1(mColumnPointDGV1)) / 2
            End If

            ' RowsHeightDGV1 is read by grid row index. See CalculateDGV1 for why that index gives
            ' this row's height.
            CellRectangle = New RectangleF(CurrentX, CurrentY, mColumnPointsWidthDGV1(mColumnPointDGV1), RowsHeightDGV1(CurrentRow))

            'Filling the Rows
            If CurrentRow Mod 2 = 0 Then
                g.FillRectangle(CellBackBrush, CellRectangle)
            Else
                g.FillRectangle(CellAlternatingBackBrush, CellRectangle)
            End If

            ' Same band walk as the header. dt gives display order, and hidden columns are skipped
            ' without advancing CurrentX.
            For ColumnCount As Integer = CInt(mColumnPointsDGV1(mColumnPointDGV1).GetValue(0)) To CInt(mColumnPointsDGV1(mColumnPointDGV1).GetValue(1)) - 1
                CellValueString = CStr(dt.Rows(ColumnCount).Item("ColName"))
                CurrentColumnName = CellValueString

                If Me.TheDataGridView1.Columns(CurrentColumnName).Visible = False Then
                    Continue For
                End If
                CellStringFormat.LineAlignment = StringAlignment.Center
                ' Alignment is picked from the name of the column's DataGridViewContentAlignment.
                ' TopRight, MiddleRight and BottomRight print Far, the three Center values print
                ' centered, and the Left values or NotSet print Near. Vertical centering is always
                ' used.
                If Me.TheDataGridView1.Columns(CurrentColumnName).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                    CellStringFormat.Alignment = StringAlignment.Far
                ElseIf Me.TheDataGridView1.Columns(CurrentColumnName).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                    CellStringFormat.Alignment = StringAlignment.Center
                Else
                    CellStringFormat.Alignment = StringAlignment.Near
                End If


                CellWidth = ColumnsWidthDGV1(Me.TheDataGridView1.Columns(CurrentColumnName).Index)

                CellBoundsRectangle = New RectangleF(CurrentX, CurrentY, CellWidth, RowsHeightDGV1(CurrentRow)) 'CellRectangle
                ' The text box starts 5 units in from the cell's left and top edges and still ends
                ' at its right and bottom edges. The border below uses the full cell.
                Dim rectNew As New RectangleF(CurrentX + 5, CurrentY + 5, CellWidth - 5, RowsHeightDGV1(CurrentRow) - 5)
                g.DrawString(TheDataGridView1.Rows(CurrentRow).Cells(CurrentColumnName).EditedFormattedValue.ToString(), CellFont, cellbrush, rectNew, CellStringFormat)

                ' Cell borders are drawn unless the grid's CellBorderStyle is None.
                If Me.TheDataGridView1.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                    g.DrawRectangle(CellPen, CurrentX, CurrentY, CellWidth, RowsHeightDGV1(CurrentRow))
                End If

                CurrentX += CellWidth
            Next

            ' The full row height is added after drawing, so a row is always drawn whole, even if
            ' it runs past the limit.
            CurrentY += RowsHeightDGV1(CurrentRow)

            ' Page-limit test on the absolute Y. Example: a page height of 1100 with top and
            ' bottom margins of 100 gives a limit of 870, so the row whose bottom passes 870 is
            ' the last on this page.
            If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then

                ' Advancing here makes the next page start with the following row, because the
                ' return below skips the increment at ContinueNextRow.
                CurrentRow += 1
                If blnPrintDateTimeDGV1 Then

                    Dim PageStringFont As Font = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                    PrintDateTimeStringFormat.Alignment = strAllAllignementDGV1
                    If strAllAllignementDGV1 = StringAlignment.Center Then
                        ' Center places the stamp at half the printable width, measured from the
                        ' page's left edge: (850 - 100 - 100) / 2 = 325. Near uses the left
                        ' margin. Far keeps CurrentX at the right end of the row just drawn, and
                        ' the Far alignment ends the text there.
                        CurrentX = (PageWidth - RightMargin - LeftMargin) / 2
                    ElseIf strAllAllignementDGV1 = StringAlignment.Near Then
                        CurrentX = LeftMargin
                    End If
                    blnDatePrinted = True


                    ' The stamp goes 35 units below the last row and shows the current local date
                    ' and time in the default format.
                    g.DrawString(Date.Now.ToString, PageStringFont, Brushes.Black, CurrentX, CurrentY + 35, PrintDateTimeStringFormat)

                End If


                ' This repeats the outer test, which is still true here, so a full page always
                ' returns at this point.
                If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                    Return True
                End If

            End If

ContinueNextRow:
            CurrentRow += 1
        Loop

        ' Reached when the band's last row has been drawn on this page. The stamp goes below that
        ' row, with the same alignment rules as above.
        If blnPrintDateTimeDGV1 And Not blnDatePrinted Then

            Dim PageStringFont As Font = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
            PrintDateTimeStringFormat.Alignment = strAllAllignementDGV1
            If strAllAllignementDGV1 = StringAlignment.Center Then
                CurrentX = (PageWidth - RightMargin - LeftMargin) / 2
            ElseIf strAllAllignementDGV1 = StringAlignment.Near Then
                CurrentX = LeftMargin
            End If
            blnDatePrinted = True


            g.DrawString(Date.Now.ToString, PageStringFont, Brushes.Black, CurrentX, CurrentY + 35, PrintDateTimeStringFormat)

        End If
        ' The band is finished, so the next band, if any, starts again at row 0 on a new page.
        blnDatePrinted = False
        CurrentRow = 0
        mColumnPointDGV1 += 1
        ' After the last band, the index wraps to 0 and False tells DrawDatagridView that grid one
        ' is done. Otherwise True asks for another page for the next band.
        If mColumnPointDGV1 = mColumnPointsDGV1.Count Then
            mColumnPointDGV1 = 0
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Same row drawing as DrawRowsDGV1, applied to grid two with its own lists, bands and date
    ''' settings. CurrentRow is 0 on entry after grid one, because DrawRowsDGV1 resets it when its
    ''' last band ends.
    ''' </summary>
    Private Function DrawRowsDGV2(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
        Dim CellPen As New Pen(TheDataGridView2.GridColor, 1)
        Dim CellForeColor As Color
        Dim cellbrush As SolidBrush
        Dim CellBackColor As Color
        Dim CellBackBrush As SolidBrush
        Dim CellAlternatingBackBrush As SolidBrush
        Dim CellFont As Font
        Dim CellRectangle As RectangleF
        Dim CellWidth As Single
        Dim ContentAlignment As DataGridViewContentAlignment

        Dim CellHeightCalculated As Single
        Dim CellValueString As String
        Dim CurrentColumnName As String
        Dim CellStringFormat As New StringFormat()
        Dim PrintDateTimeStringFormat As New StringFormat()
        Dim CellBoundsRectangle As RectangleF
        Dim CurrentX As Single
        'The below is used in printing the "Printing Date and Time"

        CellStringFormat.Trimming = StringTrimming.Word
        'This will allow that the text wrap if there is a wrapping flags 
        If Not blnWrap Then
            CellStringFormat.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit
        End If

        Dim ExtraHoriPadding, Y As Single

        Do While CurrentRow < TheDataGridView2.Rows.Count



            If TheDataGridView2.Rows(CurrentRow).Visible = False Then
                GoTo ContinueNextRow
            End If
            CellFont = TheDataGridView2.Rows(CurrentRow).DefaultCellStyle.Font

            If CellFont Is Nothing Then
                CellFont = TheDataGridView2.DefaultCellStyle.Font
            End If

            CellForeColor = TheDataGridView2.Rows(CurrentRow).DefaultCellStyle.ForeColor
            If CellForeColor.IsEmpty Then CellForeColor = TheDataGridView2.DefaultCellStyle.ForeColor
            cellbrush = New SolidBrush(CellForeColor)

            CellBackColor = Color.White

            If CellBackColor.IsEmpty Then
                CellBackBrush = New SolidBrush(TheDataGridView2.DefaultCellStyle.BackColor)
                CellAlternatingBackBrush = New SolidBrush(TheDataGridView2.AlternatingRowsDefaultCellStyle.BackColor)
            Else
                CellBackBrush = New SolidBrush(CellBackColor)
                CellAlternatingBackBrush = New SolidBrush(CellBackColor)
            End If

            CurrentX = LeftMargin
            If IsCenterOnPage Then
                CurrentX += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidthDGV2(mColumnPointDGV2)) / 2
            End If

            CellRectangle = New RectangleF(CurrentX, CurrentY, mColumnPointsWidthDGV2(mColumnPointDGV2), RowsHeightDGV2(CurrentRow))

            'Filling the Rows
            If CurrentRow Mod 2 = 0 Then
                g.FillRectangle(CellBackBrush, CellRectangle)
            Else
                g.FillRectangle(CellAlternatingBackBrush, CellRectangle)
            End If

            For ColumnCount As Integer = CInt(mColumnPointsDGV2(mColumnPointDGV2).GetValue(0)) To CInt(mColumnPointsDGV2(mColumnPointDGV2).GetValue(1)) - 1
                CellValueString = CStr(dt.Rows(ColumnCount).Item("ColName"))
                CurrentColumnName = CellValueString

                If Me.TheDataGridView2.Columns(CurrentColumnName).Visible = False Then
                    Continue For
                End If
                CellStringFormat.LineAlignment = StringAlignment.Center
                If Me.TheDataGridView2.Columns(CurrentColumnName).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                    CellStringFormat.Alignment = StringAlignment.Far
                ElseIf Me.TheDataGridView2.Columns(CurrentColumnName).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                    CellStringFormat.Alignment = StringAlignment.Center
                Else
                    CellStringFormat.Alignment = StringAlignment.Near
                End If


                CellWidth = ColumnsWidthDGV2(Me.TheDataGridView2.Columns(CurrentColumnName).Index)

                CellBoundsRectangle = New RectangleF(CurrentX, CurrentY, CellWidth, RowsHeightDGV2(CurrentRow)) 'CellRectangle
                Dim rectNew As New RectangleF(CurrentX + 5, CurrentY + 5, CellWidth - 5, RowsHeightDGV2(CurrentRow) - 5)
                g.DrawString(TheDataGridView2.Rows(CurrentRow).Cells(CurrentColumnName).EditedFormattedValue.ToString(), CellFont, cellbrush, rectNew, CellStringFormat)

                If Me.TheDataGridView2.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                    g.DrawRectangle(CellPen, CurrentX, CurrentY, CellWidth, RowsHeightDGV2(CurrentRow))
                End If

                CurrentX += CellWidth
            Next

            CurrentY += RowsHeightDGV2(CurrentRow)

            If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then

                CurrentRow += 1
                ' Grid two's stamp follows blnPrintDateTimeDGV2, set by the PrintDatetime
                ' property, and the alignment in strAllAllignementDGV2.
                If blnPrintDateTimeDGV2 Then

                    Dim PageStringFont As Font = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                    PrintDateTimeStringFormat.Alignment = strAllAllignementDGV2
                    If strAllAllignementDGV2 = StringAlignment.Center Then
                        CurrentX = (PageWidth - RightMargin - LeftMargin) / 2
                    ElseIf strAllAllignementDGV2 = StringAlignment.Near Then
                        CurrentX = LeftMargin
                    End If
                    blnDatePrinted = True


                    g.DrawString(Date.Now.ToString, PageStringFont, Brushes.Black, CurrentX, CurrentY + 35, PrintDateTimeStringFormat)

                End If


                If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                    Return True
                End If

            End If

ContinueNextRow:
            CurrentRow += 1
        Loop

        If blnPrintDateTimeDGV2 And Not blnDatePrinted Then

            Dim PageStringFont As Font = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
            PrintDateTimeStringFormat.Alignment = strAllAllignementDGV2
            If strAllAllignementDGV2 = StringAlignment.Center Then
                CurrentX = (PageWidth - RightMargin - LeftMargin) / 2
            ElseIf strAllAllignementDGV2 = StringAlignment.Near Then
                CurrentX = LeftMargin
            End If
            blnDatePrinted = True


            g.DrawString(Date.Now.ToString, PageStringFont, Brushes.Black, CurrentX, CurrentY + 35, PrintDateTimeStringFormat)

        End If
        blnDatePrinted = False
        CurrentRow = 0
        ' The band advance and return value follow the same rules as for grid one.
        mColumnPointDGV2 += 1
        If mColumnPointDGV2 = mColumnPointsDGV2.Count Then
            mColumnPointDGV2 = 0
            Return False
        End If

        Return True
    End Function
    ''' <summary>
    ''' Prints one page. Grid two starts on the page where grid one finishes and continues on later
    ''' pages. The result is True while either grid has more to print.
    ''' </summary>
    Public Function DrawDatagridView(ByVal g As Graphics) As Boolean
        ' Any exception shows a message box and returns False, which ends the job. The reset block
        ' at the end is skipped in that case, so the Shared counters and the lists keep their
        ' values.
        Try
            Dim FirstDot As Integer
            Dim MorePieces As Boolean
            ' The display-order tables are rebuilt on every page from the grids' current columns.
            Dim dt As DataTable = prcFillColOrderDGV1()
            Dim dt1 As DataTable = prcFillColOrderDGV2()
            ' Cleared on every page, so each page can carry its own date stamp.
            blnDatePrinted = False

            ' Both layouts are computed only on the first page of a job. On later pages these
            ' calls do nothing, because PageNumber is above 0.
            CalculateDGV1(g)
            CalculateDGV2(g)
            Dim MoreRows As Boolean
            ' Grid one's pages: header, then rows. MoreRows False means its last band is done.
            If Not blnDGV1Done Then
                DrawHeaderDgv1(g, dt)

                MoreRows = DrawRowsDGV1(g, dt)
                ' When grid one finishes, the check below prints the first part of grid two on
                ' this same page.
                blnDGV1Done = Not MoreRows
            Else
                ' Grid two continues from the top of a new page, which counts as a page of its own.
                PageNumber += 1
                CurrentY = TopMargin
            End If

            ' Reached both right after grid one ends and on every later page of grid two.
            If blnDGV1Done Then
                DrawHeaderDgv2(g, dt1)
                MoreRows = DrawRowsDGV2(g, dt1)
                ' Clearing the flag when grid two is done lets the next job start with grid one.
                If Not MoreRows Then blnDGV1Done = False
            End If

            ' The job ends: the lists are recreated so the next job (a re-render or a print after
            ' the preview) measures again, and PageNumber 0 makes Calculate run.
            If MoreRows = False Then
                PageNumber = 0
                CurrentRow = 0
                RowsHeightDGV1 = New List(Of Single)()
                RowsHeightDGV2 = New List(Of Single)()
                ColumnsWidthDGV1 = New List(Of Single)()
                ColumnsWidthDGV2 = New List(Of Single)()
                mColumnPointsDGV1 = New List(Of Integer())()
                mColumnPointsWidthDGV1 = New List(Of Single)()
                mColumnPointsDGV2 = New List(Of Integer())()
                mColumnPointsWidthDGV2 = New List(Of Single)()
            End If
            Return MoreRows

        Catch ex As Exception
            MessageBox.Show("Operation failed: " + ex.Message.ToString, Application.ProductName + " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
End Class
