' Prints a DataGridView with GDI+, one page per call to DrawDatagridView. Columns wider than the
' printable area are split into bands, and each band is printed over all rows before the next band
' starts. Calculate measures column widths and row heights and lays out the bands once per job.
' DrawHeader then draws the page number, title, subhead and column headers, and DrawRows fills the
' page with rows, keeping a group that starts with an entry date and number together. For a page
' range, DrawEmptyHeader and DrawEmptyRows walk through earlier pages with the same arithmetic but
' draw nothing; progress lives in fields kept between calls, including the shared CurrentRow and
' PageNumber.
Imports System.Data.OleDb
Imports System.Windows.Forms.DataGridView
Imports System.Drawing
Imports System.Drawing.Printing
''' <summary>
''' Holds one print job's layout and position between calls. CurrentRow, PageNumber, intFromPage and
''' intToPage are Shared, so every instance reads and writes the same counters, and constructing
''' another instance resets CurrentRow and PageNumber for all of them.
''' </summary>
Public Class clsJVDataGridViewPrinter

    Private TheDataGridView As DataGridView ' The DataGridView Control which will be printed
    ''' <summary>
    ''' Set once the date line has been drawn at a page break, so the end-of-band branch of DrawRows
    ''' does not draw it again on that page; cleared at the start of each page and at the end of
    ''' each band.
    ''' </summary>
    Private blnDatePrinted As Boolean
    Private ThePrintDocument As System.Drawing.Printing.PrintDocument ' The PrintDocument to be used for printing
    Private IsCenterOnPage As Boolean ' Determine if the report will be printed in the Top-Center of the page
    Private IsWithTitle As Boolean 'Determine if the report will be printed with title
    Private IsWithSubHead As Boolean 'Determine if the report will be printed with SubHead
    Private TheTitleText As String ' The Title text to be printed in each page (if IsWithTitle is set to true)
    Private TheSubHead As String
    Private TheTitleFont As Font 'The Font to be used with the Title text (if IsWithTitle is set to true)
    Private TheSubHeadFont As Font 'The Font to be used with the SubHead text (if IsWithSubHead is set to true)
    Private TheTitleColor As Color 'The Color to be used with the Title text (if IsWithTitle is set to true)
    Private TheSubHeadColor As Color 'The Color to be used with the SubHead text
    Private IsWithPaging As Boolean 'Determine if the report will be printed with paging
    ''' <summary>
    ''' Index into TheDataGridView.Rows, hidden rows included; it persists from page to page and
    ''' returns to 0 after each column band and when the job ends.
    ''' </summary>
    Private Shared CurrentRow As Integer 'Used as an indicator to the current row being printed

    ''' <summary>
    ''' Page size and margins are copied once in the constructor from DefaultPageSettings, in
    ''' hundredths of an inch, so later changes to the document's settings do not reach this
    ''' printer.
    ''' </summary>
    Private PageWidth As Integer
    Private PageHeight As Integer
    Private LeftMargin As Integer
    Private TopMargin As Integer
    Private RightMargin As Integer
    Private BottomMargin As Integer

    ''' <summary>
    ''' Vertical drawing position in page coordinates: the header methods set it to TopMargin, and
    ''' every header line and row moves it down.
    ''' </summary>
    Private CurrentY As Single
    ''' <summary>
    ''' CurrentY plus the height of the entry group starting at the next row, used to decide whether
    ''' the whole group still fits on this page.
    ''' </summary>
    Private CurrentEntryY As Single
    Private RowHeaderHeight As Single
    ''' <summary>
    ''' Filled by Calculate and read by grid row index.
    ''' </summary>
    Private RowsHeight As List(Of Single)
    ''' <summary>
    ''' Screen widths of every column, hidden ones included, indexed by grid column index rather
    ''' than display position.
    ''' </summary>
    Private ColumnsWidth As List(Of Single)
    ''' <summary>
    ''' Sum of the visible column widths; Calculate compares it with the printable width to decide
    ''' whether bands are needed.
    ''' </summary>
    Private TheDataGridViewWidth As Single

    'Vars needed to paint wide DataGridView
    Private mColumnPoints As List(Of Integer())
    ''' <summary>
    ''' mColumnPoints holds one {start, end} pair per band, as positions in the display-order table
    ''' from prcFillColOrder with the end exclusive. mColumnPointsWidth holds each band's visible
    ''' width at the same index, and mColumnPoint is the band now printing.
    ''' </summary>
    Private mColumnPointsWidth As List(Of Single)
    Private mColumnPoint As Integer
    Private blnPrintDateTime As Boolean
    Private Shared PageNumber As Integer 'Used to calculate page number
    ''' <summary>
    ''' Horizontal alignment of the date line, applied through sf1 in DrawRows.
    ''' </summary>
    Private strAllAllignement As StringAlignment
    ''' <summary>
    ''' Recomputed by each header pass from the current band's columns; while False, row text is
    ''' held to a single line.
    ''' </summary>
    Private blnWrap As Boolean
    Private PageStringFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' Height and source table used by the entry-group look-ahead in DrawRows and DrawEmptyRows.
    ''' </summary>
    Private intEntryHeight As Integer
    Private dtEntryHeight As DataTable
    Public Property PrintDatetime() As Boolean
        Get
            Return blnPrintDateTime
        End Get
        Set(ByVal value As Boolean)
            blnPrintDateTime = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the shared page counter; the range checks compare it before the next header adds one
    ''' to it.
    ''' </summary>
    Public Property proPageNumber() As Integer
        Get
            Return PageNumber
        End Get

        Set(ByVal value As Integer)
            PageNumber = value
        End Set
    End Property
    Private Shared intFromPage As Integer
    ''' <summary>
    ''' Stored one less than the page number given, because the range checks run against the count
    ''' of pages already laid out, before the next header increments it; values of 0 or below are
    ''' stored unchanged.
    ''' </summary>
    Public Property FromPage() As Integer
        Get
            Return intFromPage
        End Get
        Set(ByVal value As Integer)
            If value > 0 Then
                value -= 1

            End If
            intFromPage = value
        End Set
    End Property
    ''' <summary>
    ''' With PrintRange.AllPages, FromPage and ToPage are ignored; any other value makes fnIsInRange
    ''' and fnIsOutOfRange apply them.
    ''' </summary>
    Private PrintType As PrintRange
    Public Property proPrintType() As PrintRange
        Get
            Return PrintType
        End Get
        Set(ByVal value As PrintRange)
            PrintType = value
        End Set
    End Property
    Private Shared intToPage As Integer
    ''' <summary>
    ''' Stored one less than given, for the same reason as FromPage.
    ''' </summary>
    Public Property ToPage() As Integer
        Get
            Return intToPage
        End Get
        Set(ByVal value As Integer)
            If value > 0 Then
                value -= 1

            End If
            intToPage = value
        End Set
    End Property


    'New Private DrawRow methode that return Boolean value to know where to stop printing
    Private Function DrawRows(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
        ' Draws the rows of the current band from CurrentRow down the page. It returns True while
        ' another page is needed, either because this page filled or because more bands remain,
        ' and returns False only after the last row of the last band.
        Dim RowPen As Pen = New Pen(TheDataGridView.GridColor, 1)
        Dim rowBkBrush As Brush
        Dim rowFnt As Font
        Dim DGVCellStyle As DataGridViewCellStyle
        Dim colFont As Font
        Dim rowFrBrush As Brush
        Dim colForeColor, rowForeColor, rowBackColor As Color
        Dim colFrBrush As Brush
        Dim x As Single
        Dim rowFrSolidBrush As SolidBrush
        Dim rowBkSolidBrush As SolidBrush
        Dim rowFrSolidBrush1 As SolidBrush
        Dim rowBkSolidBrush1 As SolidBrush
        Dim rowBkSolidBrush11 As SolidBrush
        ' sf formats the cell text; sf1 formats the date line.
        Dim sf As New StringFormat
        Dim sf1 As New StringFormat


        ' With NoWrap and LineLimit, a value longer than its cell shows only what fits on one
        ' line, trimmed at a word boundary.
        sf.Trimming = StringTrimming.Word
        If Not (blnWrap) Then
            sf.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit
        End If

        'Determine The X coordinate of the printing depending on the HorizontalAlignment
        Dim XVal As Single

        ' Hidden rows do not move CurrentY, but they still pass through the look-ahead below.
        While CurrentRow < TheDataGridView.Rows.Count

            If TheDataGridView.Rows(CurrentRow).Visible Then
                rowFnt = TheDataGridView.Rows(CurrentRow).DefaultCellStyle.Font
                If rowFnt Is Nothing Then
                    rowFnt = TheDataGridView.DefaultCellStyle.Font
                End If
                rowForeColor = TheDataGridView.Rows(CurrentRow).DefaultCellStyle.ForeColor
                If rowForeColor.IsEmpty Then
                    rowForeColor = TheDataGridView.DefaultCellStyle.ForeColor
                End If
                rowFrSolidBrush = New SolidBrush(rowForeColor)

                rowBackColor = Color.White
                If rowBackColor.IsEmpty Then
                    rowBkSolidBrush = New SolidBrush(TheDataGridView.DefaultCellStyle.BackColor)
                    rowBkSolidBrush1 = New SolidBrush(TheDataGridView.AlternatingRowsDefaultCellStyle.BackColor)
                Else
                    rowBkSolidBrush = New SolidBrush(rowBackColor)
                    rowBkSolidBrush1 = New SolidBrush(rowBackColor)
                End If

                'Print the content of the row, Depending on each cell style, if defined.
                'Cell printing is the same as the row printing (above)
                XVal = LeftMargin
                If IsCenterOnPage Then
                    ' Shifts the band right by half the unused printable width; for example, a
                    ' page 850 wide with 50 margins and a 600-wide band gives (850-50-50-600)/2 =
                    ' 75, so the table starts at 125.
                    XVal += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
                End If

                ' Background strip across the band's visible width for this row, with the brush
                ' chosen by whether the grid row index is even or odd.
                Dim r1 As New RectangleF(XVal, CurrentY, mColumnPointsWidth(mColumnPoint), RowsHeight(CurrentRow))

                If CurrentRow Mod 2 = 0 Then
                    g.FillRectangle(rowBkSolidBrush, r1)
                Else
                    g.FillRectangle(rowBkSolidBrush1, r1)
                End If

                ' iCount walks display positions, mapped to a column name through dt, so cells
                ' print in the order shown on screen, not in grid column index order.
                For iCount As Integer = mColumnPoints(mColumnPoint).GetValue(0) To mColumnPoints(mColumnPoint).GetValue(1) - 1
                    Dim strCName As String
                    strCName = dt.Rows(iCount).Item("ColName")
                    DGVCellStyle = TheDataGridView.Rows(CurrentRow).Cells(strCName).Style
                    colFont = DGVCellStyle.Font
                    colForeColor = DGVCellStyle.ForeColor
                    rowFrSolidBrush1 = New SolidBrush(colForeColor)

                    If colFont Is Nothing Then colFont = rowFnt
                    If rowFrSolidBrush1 Is Nothing Then rowFrSolidBrush1 = rowFrSolidBrush
                    rowFrSolidBrush1.Dispose()

                    If Not TheDataGridView.Columns(strCName).Visible Then

                        Continue For
                    Else
                        sf.LineAlignment = StringAlignment.Center
                        ' Matching on the enum name maps TopRight, MiddleRight and BottomRight to
                        ' Far and the three Center values to Center; LineAlignment centers every
                        ' cell vertically.
                        If TheDataGridView.Columns(strCName).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                            sf.Alignment = StringAlignment.Far
                        ElseIf TheDataGridView.Columns(strCName).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                            sf.Alignment = StringAlignment.Center
                        Else
                            sf.Alignment = StringAlignment.Near
                        End If

                        ' Uses the on-screen column width, so text wider than the cell is trimmed
                        ' rather than widening the column.
                        Dim CellWidth As Single = ColumnsWidth(TheDataGridView.Columns(strCName).Index)
                        Dim r As New RectangleF(XVal, CurrentY, CellWidth, RowsHeight(CurrentRow))

                        rowBkSolidBrush11 = New SolidBrush(DGVCellStyle.BackColor)
                        g.FillRectangle(rowBkSolidBrush11, r.X, r.Y, r.Width, r.Height)
                        rowBkSolidBrush11.Dispose()


                        ' Prints the value as the grid formats it for display, using the row's
                        ' font and forecolor.
                        g.DrawString(TheDataGridView.Rows(CurrentRow).Cells(strCName).EditedFormattedValue.ToString, rowFnt, rowFrSolidBrush, r, sf)

                        If TheDataGridView.CellBorderStyle <> DataGridViewCellBorderStyle.None Then g.DrawRectangle(RowPen, XVal, CurrentY, CellWidth, RowsHeight(CurrentRow))
                        XVal += CellWidth
                    End If


                Next

                rowFrSolidBrush.Dispose()
                rowBkSolidBrush.Dispose()
                rowBkSolidBrush1.Dispose()
                CurrentY += RowsHeight(CurrentRow)

                ' Compares the absolute Y against the page height less both margins and 30; for an
                ' 1100-high page with 100-unit margins, a row that ends below 870 ends the page.
                If CInt(CurrentY) > (PageHeight - TopMargin - BottomMargin - 30) Then
                    'This will be checked for the next Loop of the printing page
                    'if the last Row was printed then a new Header will be printed in the next page
                    CurrentRow += 1

                    If blnPrintDateTime Then
                        Dim drawFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                        sf1.Alignment = strAllAllignement
                        If strAllAllignement = StringAlignment.Center Then
                            ' Center puts the date in the middle of the printable width and Near
                            ' at the left margin; with Far, XVal keeps the right edge of the last
                            ' cell drawn, so the date ends there.
                            XVal = LeftMargin + ((PageWidth - RightMargin - LeftMargin)) / 2
                        ElseIf strAllAllignement = StringAlignment.Near Then
                            XVal = LeftMargin
                        End If
                        blnDatePrinted = True
                        ' Drawn 35 units below the last row on the page.
                        g.DrawString(Date.Now.ToString(), drawFont, System.Drawing.Brushes.Black, XVal, CurrentY + 35, sf1)
                        drawFont.Dispose()
                    End If
                    If CInt(CurrentY) > (PageHeight - TopMargin - BottomMargin - 30) Then
                        RowPen.Dispose()
                        Return True
                    End If

                End If

            End If
            'This to check the next row then if it's empty draw with it
            'Updated as required by another user
            CurrentRow += 1
            ' A row with both Entry Date and Entry No filled starts an entry, and the following
            ' rows with both empty belong to it. If the whole group would pass the limit, the page
            ' ends before it, so the group starts on the next page. The cells are looked up by
            ' name, so a grid without those columns throws and DrawDatagridView's handler ends the
            ' job.
            If CurrentRow < TheDataGridView.Rows.Count Then
                ' CurrentRow is incremented by an earlier command (CurrentRow += 1)
                ' the content of the DGV is taken from the Row with this updated index
                ' multiple entry  required more than page row 
                If Not IsDBNull(TheDataGridView.Rows(CurrentRow).Cells("Entry Date").Value) And Not IsDBNull(TheDataGridView.Rows(CurrentRow).Cells("Entry No").Value) Then
                    ' The DataSource is read as a DataTable; when it is Nothing, fnGetEntryHeight
                    ' returns 0 and the group counts as zero height.
                    dtEntryHeight = TheDataGridView.DataSource
                    intEntryHeight = fnGetEntryHeight(dtEntryHeight, CurrentRow)
                    ' For example, with CurrentY at 800 and a group of three rows of 22, the group
                    ' reaches 866 and fits under 870; a fourth row would reach 888 and push the
                    ' group to the next page.
                    CurrentEntryY = CurrentY + intEntryHeight
                    'go to new page wen require   row entry height more than remaing page row height
                    If CInt(CurrentEntryY) > (PageHeight - TopMargin - BottomMargin - 30) Then
                        If blnPrintDateTime Then
                            Dim Font As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                            sf1.Alignment = strAllAllignement
                            If strAllAllignement = StringAlignment.Center Then
                                XVal = LeftMargin + (PageWidth - RightMargin - LeftMargin) / 2
                            ElseIf strAllAllignement = StringAlignment.Near Then
                                XVal = LeftMargin
                            End If
                            blnDatePrinted = True
                            g.DrawString(Date.Now.ToString(), Font, Brushes.Black, XVal, CurrentY + 35, sf1)
                            Font.Dispose()
                        End If
                        If CInt(CurrentEntryY) > (PageHeight - TopMargin - BottomMargin - 30) Then
                            RowPen.Dispose()
                            ' CurrentRow already points at the group's first row, so that row
                            ' opens the next page.
                            Return True
                        End If
                    End If


                End If
            End If
        End While
        ' Reached after the band's last row; the date goes under it unless a page-break branch
        ' already drew it on this page.
        If blnPrintDateTime And Not blnDatePrinted Then
            Dim drawFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
            sf1.Alignment = strAllAllignement
            If strAllAllignement = StringAlignment.Center Then
                XVal = LeftMargin + (PageWidth - RightMargin - LeftMargin) / 2
            ElseIf strAllAllignement = StringAlignment.Near Then
                XVal = LeftMargin
            End If
            g.DrawString(Date.Now.ToString(), drawFont, Brushes.Black, XVal, CurrentY + 35, sf1)
            drawFont.Dispose()
        End If
        RowPen.Dispose()
        blnDatePrinted = False
        ' The next band restarts at row 0 on a fresh page; after the last band the index wraps to
        ' 0 and False ends the job.
        CurrentRow = 0
        mColumnPoint += 1
        If mColumnPoint = mColumnPoints.Count Then
            mColumnPoint = 0
            Return False
        End If
        Return True

    End Function


    ''' <summary>
    ''' Renders one page onto g per call and returns True while more pages follow. When the last
    ''' page is done, or on any exception, it resets the counters and lists so the next job starts
    ''' from the beginning.
    ''' </summary>
    Public Function DrawDatagridView(ByVal g As System.Drawing.Graphics) As Boolean
        Try

            Dim bMoreLinesToPrint As Boolean = False 'New part 
            ' Columns in display order; the band positions in mColumnPoints are row indexes into
            ' this table.
            Dim dtColOrder As DataTable = prcFillColOrder()
            blnDatePrinted = False
            'Draw Column Header
            Calculate(g)
            ' Calculate has just run and only measures while mColumnPoints is empty, which holds
            ' on the first page after construction or a reset.
            bMoreLinesToPrint = True
            'additions loop to check wen range lt allpages 
            While Not fnIsInRange() And bMoreLinesToPrint
                ' Pages before FromPage are laid out without drawing, one per pass, until
                ' PageNumber enters the range. With paging on and FromPage 2 (stored as 1), the
                ' first pass moves PageNumber from 0 to 1, the loop stops, and the drawn header
                ' then reads Page 2.
                DrawEmptyHeader(g, dtColOrder)
                bMoreLinesToPrint = DrawEmptyRows(g, dtColOrder)

            End While

            'to exit print loop

            If Not fnIsOutOfRange() Then

                ' If skipping used up the last page, nothing is drawn and the job ends.
                If bMoreLinesToPrint Then
                    DrawHeader(g, dtColOrder)
                    'Draw Columns Contents


                    bMoreLinesToPrint = DrawRows(g, dtColOrder)

                End If
                'add conditional to ignore print when newpage out of range
                If bMoreLinesToPrint Then bMoreLinesToPrint = fnIsInRange()

            Else
                ' Past ToPage, the call draws nothing and ends the job.
                bMoreLinesToPrint = False
            End If


            'to re initilaize when new print
            If Not bMoreLinesToPrint Then
                ' Resetting here lets the same instance print again. The new empty lists make
                ' Calculate measure anew and replace the old measurements.
                PageNumber = 0
                CurrentRow = 0
                RowsHeight = New List(Of Single)
                ColumnsWidth = New List(Of Single)
                mColumnPoints = New List(Of Integer())
                mColumnPointsWidth = New List(Of Single)
            End If

            Return bMoreLinesToPrint

        Catch ex As Exception

            ' Any exception, such as a missing Entry Date column, is shown to the user and ends
            ' the job with the state reset.
            MessageBox.Show("Operation failed: " + ex.Message.ToString, Application.ProductName + " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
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
    ''' Returns the height of the entry group starting at grid row intRIndex. That row adds its
    ''' height, and each following row whose Entry Date and Entry No are both DBNull adds the
    ''' starting row's height again; the sum stops at the first row with either value. For example,
    ''' a 22-high start row followed by two blank rows and then a new entry gives 66. The loop bound
    ''' comes from dt's row count, but the rows are read from the grid; Nothing or any exception
    ''' gives 0.
    ''' </summary>
    Function fnGetEntryHeight(dt As DataTable, intRIndex As Integer) As Integer
        Try
            ' check if ds and rowindex<dt.tow ot going index out of range
            If dt Is Nothing Then Exit Function
            For lup As Integer = intRIndex To dt.Rows.Count - 1
                If lup = intRIndex Then
                    fnGetEntryHeight += TheDataGridView.Rows(intRIndex).Height
                Else
                    If IsDBNull(TheDataGridView.Rows(lup).Cells("Entry Date").Value) And IsDBNull(TheDataGridView.Rows(lup).Cells("Entry No").Value) Then
                        fnGetEntryHeight += TheDataGridView.Rows(intRIndex).Height
                    Else
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            fnGetEntryHeight = 0
        End Try

    End Function
    ''' <summary>
    ''' True when all pages are requested, or when PageNumber lies between the stored FromPage and
    ''' ToPage. For pages 2 to 3 (stored as 1 and 2), PageNumber is 2 after Page 2 prints, which is
    ''' in range, so another page follows; after Page 3 it is 3, so the job ends.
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
    ''' <summary>
    ''' True only when a range is set and PageNumber has passed the stored ToPage.
    ''' </summary>
    Private Function fnIsOutOfRange() As Boolean
        If PrintType = PrintRange.AllPages Then
            Return False
        ElseIf PageNumber > intToPage Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Moves CurrentRow, CurrentY and the band by the same row-height, page-limit and entry-group
    ''' rules as DrawRows but draws nothing, so a skipped page ends on the same row a printed one
    ''' would. The True and False results mean the same as in DrawRows.
    ''' </summary>
    Private Function DrawEmptyRows(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
        Dim RowPen As Pen = New Pen(TheDataGridView.GridColor, 1)
        Dim rowBkBrush As Brush
        Dim rowFnt As Font
        Dim DGVCellStyle As DataGridViewCellStyle
        Dim colFont As Font
        Dim rowFrBrush As Brush

        Dim x As Single

        Dim sf As New StringFormat
        Dim sf1 As New StringFormat

        sf.Trimming = StringTrimming.Word
        If Not (blnWrap) Then
            sf.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit
        End If

        'Determine The X coordinate of the printing depending on the HorizontalAlignment
        Dim XVal As Single

        While CurrentRow < TheDataGridView.Rows.Count

            If TheDataGridView.Rows(CurrentRow).Visible Then
                rowFnt = TheDataGridView.Rows(CurrentRow).DefaultCellStyle.Font
                If rowFnt Is Nothing Then
                    rowFnt = TheDataGridView.DefaultCellStyle.Font
                End If

                'Print the content of the row, Depending on each cell style, if defined.
                'Cell printing is the same as the row printing (above)
                XVal = LeftMargin
                If IsCenterOnPage Then
                    XVal += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
                End If

                Dim r1 As New RectangleF(XVal, CurrentY, mColumnPointsWidth(mColumnPoint), RowsHeight(CurrentRow))

                For iCount As Integer = mColumnPoints(mColumnPoint).GetValue(0) To mColumnPoints(mColumnPoint).GetValue(1) - 1
                    Dim strCName As String
                    strCName = dt.Rows(iCount).Item("ColName")
                    DGVCellStyle = TheDataGridView.Rows(CurrentRow).Cells(iCount).Style
                    colFont = DGVCellStyle.Font
                    If colFont Is Nothing Then colFont = rowFnt
                    If Not TheDataGridView.Columns(strCName).Visible Then

                        Continue For
                    Else
                        sf.LineAlignment = StringAlignment.Center
                        If TheDataGridView.Columns(strCName).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                            sf.Alignment = StringAlignment.Far
                        ElseIf TheDataGridView.Columns(strCName).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                            sf.Alignment = StringAlignment.Center
                        Else
                            sf.Alignment = StringAlignment.Near
                        End If

                        Dim CellWidth As Single = ColumnsWidth(TheDataGridView.Columns(strCName).Index)
                        Dim r As New RectangleF(XVal, CurrentY, CellWidth, RowsHeight(CurrentRow))

                        If TheDataGridView.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                        End If
                        XVal += CellWidth

                    End If

                Next

                CurrentY += RowsHeight(CurrentRow)

                ' Same page limit as DrawRows, so skipped and printed pages break at the same
                ' place.
                If CInt(CurrentY) > (PageHeight - TopMargin - BottomMargin - 30) Then
                    'This will be checked for the next Loop of the printing page
                    'if the last Row was printed then a new Header will be printed in the next page
                    CurrentRow += 1

                    If blnPrintDateTime And Not blnDatePrinted Then
                        Dim drawFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                        sf1.Alignment = strAllAllignement
                        If strAllAllignement = StringAlignment.Center Then
                            XVal = ((PageWidth - RightMargin - LeftMargin)) / 2
                        ElseIf strAllAllignement = StringAlignment.Near Then
                            XVal = LeftMargin
                        End If
                    End If
                    If CInt(CurrentY) > (PageHeight - TopMargin - BottomMargin - 30) Then

                        Return True

                    End If

                End If
            End If

            'This to check the next row then if it's empty draw with it
            'Updated as required by another user
            CurrentRow += 1
            If CurrentRow < TheDataGridView.Rows.Count Then
                ' CurrentRow is incremented by an earlier command (CurrentRow += 1)
                ' the content of the DGV is taken from the Row with this updated index
                ' multiple entry  required more than page row 
                If Not IsDBNull(TheDataGridView.Rows(CurrentRow).Cells("Entry Date").Value) And Not IsDBNull(TheDataGridView.Rows(CurrentRow).Cells("Entry No").Value) Then
                    dtEntryHeight = TheDataGridView.DataSource
                    intEntryHeight = fnGetEntryHeight(dtEntryHeight, CurrentRow)
                    CurrentEntryY = CurrentY + intEntryHeight
                    'go to new page wen require   row entry height more than remaing page row height
                    If CInt(CurrentEntryY) > (PageHeight - TopMargin - BottomMargin - 30) Then
                        If blnPrintDateTime And Not blnDatePrinted Then
                            Dim Font As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                            sf1.Alignment = strAllAllignement
                            If strAllAllignement = StringAlignment.Center Then
                                XVal = (PageWidth - RightMargin - LeftMargin) / 2
                            ElseIf strAllAllignement = StringAlignment.Near Then
                                XVal = LeftMargin
                            End If
                        End If
                        If CInt(CurrentEntryY) > (PageHeight - TopMargin - BottomMargin - 30) Then
                            Return True
                        End If
                    End If
                End If
            End If
        End While

        ' Band bookkeeping matches the end of DrawRows.
        CurrentRow = 0
        mColumnPoint += 1
        If mColumnPoint = mColumnPoints.Count Then
            mColumnPoint = 0
            Return False
        End If

        Return True

    End Function
    ''' <summary>
    ''' Copies the options, sets the title and subhead fonts to 12 and 10 point bold Times New
    ''' Roman, and reads the page size and margins once; the shared PageNumber and CurrentRow are
    ''' reset here.
    ''' </summary>
    Public Sub New(ByVal aDataGridView As DataGridView, ByVal aPrintDocument As PrintDocument, ByVal CenterOnPage As Boolean, ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleColor As Color, ByVal WithPaging As Boolean, blnWithSubHead As Boolean, StrSubHead As String, PrintCurrentDateTime As Boolean, AllignMent As StringAlignment)
        strAllAllignement = AllignMent
        blnPrintDateTime = PrintCurrentDateTime
        TheDataGridView = aDataGridView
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
        RowsHeight = New List(Of Single)
        ColumnsWidth = New List(Of Single)
        mColumnPoints = New List(Of Integer())
        mColumnPointsWidth = New List(Of Single)

        ' PaperSize is given in portrait, so in landscape its width becomes the page height; for
        ' example, an 850 by 1100 paper prints 1100 wide.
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


        CurrentRow = 0
    End Sub

    ''' <summary>
    ''' Takes ColumnsWidth and RowsHeight from the grid's on-screen sizes and splits the visible
    ''' columns into bands that each fit between the margins; it has effect only while mColumnPoints
    ''' is empty.
    ''' </summary>
    Private Sub Calculate(ByVal g As Graphics)
        ' Measuring happens only while no bands are laid out, which marks the first page of a job.
        If mColumnPoints.Count <> 0 Then Exit Sub

        Dim colFont As Font
        Dim TheCurrentHeaderSize As New SizeF(0, 0)
        Dim TheCurrentCellSize As New SizeF(0, 0)
        Dim ctWidth As Single

        TheDataGridViewWidth = 0

        'Loop through all Columns and Rows taking the Largest Width
        'To deal with it as the Column Width
        For counter As Integer = 0 To TheDataGridView.Columns.Count - 1

            colFont = TheDataGridView.ColumnHeadersDefaultCellStyle.Font
            If colFont Is Nothing Then
                colFont = TheDataGridView.DefaultCellStyle.Font
            End If
            TheCurrentHeaderSize = g.MeasureString(TheDataGridView.Columns(counter).HeaderText, colFont)

            ' The column's on-screen width is used as its printed width.
            ctWidth = TheDataGridView.Columns(counter).Width

            'Calculating Cells Contents Width
            RowHeaderHeight = TheCurrentHeaderSize.Height

            ' Row heights are appended once per column, so the list ends with Columns × Rows
            ' entries. Every pass adds the same values, and RowsHeight(CurrentRow) reads the first
            ' Rows.Count, which come from column 0's pass.
            For rowCounter As Integer = 0 To TheDataGridView.Rows.Count - 1
                colFont = TheDataGridView.Rows(rowCounter).DefaultCellStyle.Font
                If colFont Is Nothing Then colFont = TheDataGridView.DefaultCellStyle.Font

                TheCurrentCellSize = g.MeasureString("Anything", colFont)

                RowHeaderHeight = TheDataGridView.Rows(rowCounter).Height

                RowsHeight.Add(RowHeaderHeight)

                TheCurrentCellSize = g.MeasureString(TheDataGridView.Rows(rowCounter).Cells(counter).EditedFormattedValue.ToString, colFont)


            Next
            If TheDataGridView.Columns(counter).Visible Then TheDataGridViewWidth += ctWidth
            ColumnsWidth.Add(ctWidth)
        Next

        'Define the start & end column to be
        'printed for each pass.
        Dim mColumnPointsWidth As Single
        ' The local mColumnPointsWidth is a running Single that hides the list field, which is
        ' reached here through Me. The two searches below find the first and last visible display
        ' positions, which bound the single band used when everything fits.
        Dim dtOrder As DataTable = prcFillColOrder()
        Dim mStartPoint As Integer = 0
        For i As Integer = 0 To TheDataGridView.Columns.Count - 1
            If Not TheDataGridView.Columns(CStr(dtOrder.Rows(i).Item("ColName"))).Visible Then Continue For
            mStartPoint = i
            Exit For
        Next

        Dim mEndPoint As Integer = TheDataGridView.Columns.Count
        For i As Integer = TheDataGridView.Columns.Count - 1 To 0 Step -1
            If Not TheDataGridView.Columns(CStr(dtOrder.Rows(i).Item("ColName"))).Visible Then Continue For
            mEndPoint = i + 1
            Exit For
        Next

        mColumnPointsWidth = TheDataGridViewWidth
        Dim PrintWidth As Single = PageWidth - LeftMargin - RightMargin

        ' Example with a printable width of 700 and visible widths 300, 300 and 200: the running
        ' width hits 800 at the third column, so band [0,2) closes at 600, and the loop's end adds
        ' band [2,3) at 200.
        If TheDataGridViewWidth > PrintWidth Then

            mColumnPointsWidth = 0

            For i As Integer = 0 To TheDataGridView.Columns.Count - 1
                Dim intColIndex As Integer = TheDataGridView.Columns(CStr(dtOrder.Rows(i).Item("ColName"))).Index
                If TheDataGridView.Columns(intColIndex).Visible Then

                    mColumnPointsWidth += ColumnsWidth(intColIndex)
                    If mColumnPointsWidth > PrintWidth Then
                        mColumnPointsWidth -= ColumnsWidth(intColIndex)
                        mColumnPoints.Add(New Integer() {mStartPoint, mEndPoint})
                        Me.mColumnPointsWidth.Add(mColumnPointsWidth)
                        ' The overflowing column opens the new band, and its width starts the new
                        ' running total.
                        mStartPoint = i
                        mColumnPointsWidth = ColumnsWidth(intColIndex)

                    End If

                End If
                ' Updated at every position, hidden ones too, so the closing band ends after the
                ' last position.
                mEndPoint = i + 1

            Next
        End If
        ' The final band is added even when no split happened, so at least one band exists before
        ' any drawing.
        mColumnPoints.Add(New Integer() {mStartPoint, mEndPoint})
        Me.mColumnPointsWidth.Add(mColumnPointsWidth)
        mColumnPoint = 0

    End Sub
    ''' <summary>
    ''' Returns one row per grid column with its index, display index and name, sorted by display
    ''' index, so row i names the column shown at position i. The names Ind and DispInd reach the
    ''' ind and Dispind columns because DataTable column lookup falls back to a case-insensitive
    ''' match.
    ''' </summary>
    Function prcFillColOrder() As DataTable
        Dim dt As New DataTable
        Dim dr As DataRow
        With dt.Columns
            .Add(New DataColumn("ind", GetType(Int64)))
            .Add(New DataColumn("Dispind", GetType(Int64)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With

        For lup As Integer = 0 To TheDataGridView.Columns.Count - 1
            dr = dt.NewRow
            With dr
                .Item("Ind") = lup
                .Item("DispInd") = TheDataGridView.Columns(lup).DisplayIndex
                .Item("ColName") = TheDataGridView.Columns(lup).Name
            End With
            dt.Rows.Add(dr)
        Next

        dt.DefaultView.Sort = "DispInd"
        Return dt.DefaultView.ToTable

    End Function
    ''' <summary>
    ''' Starts a printed page: it resets CurrentY to TopMargin, draws the optional page number,
    ''' title and subhead, then the current band's column headers, and leaves CurrentY just below
    ''' them for DrawRows.
    ''' </summary>
    Private Sub DrawHeader(ByVal g As Graphics, ByVal dt As DataTable)
        'Start from this Y value to draw and re-adjust it eact time something needs to be printed
        CurrentY = TopMargin

        If IsWithPaging Then
            ' PageNumber advances only here and in DrawEmptyHeader, and only when paging is on.
            ' Page ranges depend on it.
            PageNumber += 1
            Dim PageString As String = "Page " + PageNumber.ToString
            Dim PageSF As New StringFormat
            PageSF.Trimming = StringTrimming.Word
            PageSF.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
            PageSF.Alignment = StringAlignment.Far
            ' The page number is right-aligned across the printable width, and NoClip lets it draw
            ' beyond the measured rectangle.
            Dim r As New RectangleF(LeftMargin, CurrentY, (PageWidth - RightMargin - LeftMargin), g.MeasureString(PageString, PageStringFont).Height)
            g.DrawString(PageString, PageStringFont, New SolidBrush(Color.Black), r, PageSF)
            CurrentY += g.MeasureString(PageString, PageStringFont).Height

        End If

        ' The title is centered across the printable width when IsCenterOnPage is set; otherwise
        ' it starts at the left margin.
        If IsWithTitle Then
            Dim TitleSF As New StringFormat
            TitleSF.Trimming = StringTrimming.Word
            If IsCenterOnPage Then
                TitleSF.Alignment = StringAlignment.Center
            Else
                TitleSF.Alignment = StringAlignment.Near
            End If
            Dim r As New RectangleF(LeftMargin, CurrentY, (PageWidth - RightMargin - LeftMargin), g.MeasureString(TheTitleText, TheTitleFont).Height)
            g.DrawString(TheTitleText, TheTitleFont, New SolidBrush(TheTitleColor), r, TitleSF)
            CurrentY += g.MeasureString(TheTitleText, TheTitleFont).Height

        End If

        ' The subhead is drawn in the title color, below the title.
        If IsWithSubHead Then
            Dim TitleSF As New StringFormat
            TitleSF.Trimming = StringTrimming.Word

            If IsCenterOnPage Then
                TitleSF.Alignment = StringAlignment.Center
            Else
                TitleSF.Alignment = StringAlignment.Near
            End If
            Dim r As New RectangleF(LeftMargin, CurrentY, (PageWidth - RightMargin - LeftMargin), g.MeasureString(TheTitleText, TheTitleFont).Height)
            g.DrawString(TheSubHead, TheSubHeadFont, New SolidBrush(TheTitleColor), r, TitleSF)
            CurrentY += g.MeasureString(TheSubHead, TheSubHeadFont).Height

        End If

        Dim ColWidth As Single

        'Determine The X - Coordinate of the printing depending on the HorizontalAlignment
        Dim XVal As Single
        Dim ColForeColor As Color
        Dim colFrSolidBrush As SolidBrush

        'Declare of other printing essentials
        Dim bkColor As Color
        Dim rowBkSolidBrush As SolidBrush
        Dim PrintPen As Pen


        '########## Print the Column Header Start

        RowHeaderHeight = TheDataGridView.ColumnHeadersHeight

        XVal = LeftMargin

        If IsCenterOnPage Then
            ' Uses the same centering offset as DrawRows, so headers line up with the cells
            ' beneath them.
            XVal += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
        End If

        'Declare the Required Brushes & Pens
        ColForeColor = TheDataGridView.ColumnHeadersDefaultCellStyle.ForeColor
        If ColForeColor.IsEmpty Then
            ColForeColor = TheDataGridView.DefaultCellStyle.ForeColor
        End If
        colFrSolidBrush = New SolidBrush(ColForeColor)

        bkColor = Color.White
        If bkColor.IsEmpty Then
            bkColor = TheDataGridView.DefaultCellStyle.BackColor
        End If
        rowBkSolidBrush = New SolidBrush(bkColor)
        PrintPen = New Pen(TheDataGridView.GridColor, 1)
        Dim ColFont As Font = TheDataGridView.ColumnHeadersDefaultCellStyle.Font
        If ColFont Is Nothing Then
            ColFont = TheDataGridView.DefaultCellStyle.Font
        End If

        ' White background under the whole header band.
        Dim r1 As New RectangleF(XVal, CurrentY, mColumnPointsWidth(mColumnPoint), RowHeaderHeight)
        g.FillRectangle(rowBkSolidBrush, r1)

        Dim strFormat As New StringFormat
        strFormat.Trimming = StringTrimming.Word
        Dim ColName As String = ""
        Dim intCID As Integer
        ' Reset per page so that only the current band's columns decide wrapping.
        blnWrap = False

        For iCount As Integer = mColumnPoints(mColumnPoint).GetValue(0) To mColumnPoints(mColumnPoint).GetValue(1) - 1
            ColName = dt.Rows(iCount).Item("ColName")

            If Not TheDataGridView.Columns(ColName).Visible Then Continue For
            ColWidth = ColumnsWidth(TheDataGridView.Columns(ColName).Index)


            strFormat.LineAlignment = StringAlignment.Center

            ' Header text is centered both across and down each column cell.
            strFormat.Alignment = StringAlignment.Center

            Dim r As New RectangleF(XVal, CurrentY, ColWidth, RowHeaderHeight)
            g.DrawString(TheDataGridView.Columns(ColName).HeaderText, ColFont, colFrSolidBrush, r, strFormat)

            If TheDataGridView.ColumnHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then g.DrawRectangle(PrintPen, XVal, CurrentY, ColWidth, RowHeaderHeight)
            'Re-calculate the new X - Coordinate
            If Not blnWrap Then
                ' A single wrapping column in the band lets text in every column of that band wrap
                ' in DrawRows, so DrawHeader must run before DrawRows on each page.
                If TheDataGridView.Columns(ColName).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then blnWrap = True
            End If
            XVal += ColWidth

        Next
        ' Rows start directly under the column headers.
        CurrentY += RowHeaderHeight

    End Sub

    ''' <summary>
    ''' Repeats DrawHeader's vertical arithmetic and PageNumber increment without drawing, so
    ''' skipped pages start their rows at the same height as printed ones and page numbering carries
    ''' on; it also sets blnWrap for the band.
    ''' </summary>
    Private Sub DrawEmptyHeader(ByVal g As Graphics, dt As DataTable)
        'Start from this Y value to draw and re-adjust it eact time something needs to be printed
        CurrentY = TopMargin

        If IsWithPaging Then
            ' This increment is what moves a skipped page toward the requested range.
            PageNumber += 1
            Dim PageString As String = "Page " + PageNumber.ToString
            Dim PageSF As New StringFormat
            PageSF.Trimming = StringTrimming.Word
            PageSF.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
            PageSF.Alignment = StringAlignment.Far
            Dim r As New RectangleF(LeftMargin, CurrentY, (PageWidth - RightMargin - LeftMargin), g.MeasureString(PageString, PageStringFont).Height)
            CurrentY += g.MeasureString(PageString, PageStringFont).Height

        End If

        If IsWithTitle Then
            Dim TitleSF As New StringFormat
            TitleSF.Trimming = StringTrimming.Word
            If IsCenterOnPage Then
                TitleSF.Alignment = StringAlignment.Center
            Else
                TitleSF.Alignment = StringAlignment.Near
            End If
            Dim r As New RectangleF(LeftMargin, CurrentY, (PageWidth - RightMargin - LeftMargin), g.MeasureString(TheTitleText, TheTitleFont).Height)

            CurrentY += g.MeasureString(TheTitleText, TheTitleFont).Height

        End If

        If IsWithSubHead Then
            Dim TitleSF As New StringFormat
            TitleSF.Trimming = StringTrimming.Word

            If IsCenterOnPage Then
                TitleSF.Alignment = StringAlignment.Center
            Else
                TitleSF.Alignment = StringAlignment.Near
            End If
            Dim r As New RectangleF(LeftMargin, CurrentY, (PageWidth - RightMargin - LeftMargin), g.MeasureString(TheTitleText, TheTitleFont).Height)

            CurrentY += g.MeasureString(TheSubHead, TheSubHeadFont).Height

        End If

        Dim ColWidth As Single

        'Determine The X - Coordinate of the printing depending on the HorizontalAlignment
        Dim XVal As Single
        Dim ColForeColor As Color
        Dim colFrSolidBrush As SolidBrush

        'Declare of other printing essentials
        Dim bkColor As Color
        Dim rowBkSolidBrush As SolidBrush
        Dim PrintPen As Pen


        '########## Print the Column Header Start

        RowHeaderHeight = TheDataGridView.ColumnHeadersHeight

        XVal = LeftMargin

        If IsCenterOnPage Then
            XVal += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
        End If

        'Declare the Required Brushes & Pens
        ColForeColor = TheDataGridView.ColumnHeadersDefaultCellStyle.ForeColor
        If ColForeColor.IsEmpty Then
            ColForeColor = TheDataGridView.DefaultCellStyle.ForeColor
        End If
        colFrSolidBrush = New SolidBrush(ColForeColor)

        bkColor = Color.White
        If bkColor.IsEmpty Then
            bkColor = TheDataGridView.DefaultCellStyle.BackColor
        End If
        rowBkSolidBrush = New SolidBrush(bkColor)
        PrintPen = New Pen(TheDataGridView.GridColor, 1)
        Dim ColFont As Font = TheDataGridView.ColumnHeadersDefaultCellStyle.Font
        If ColFont Is Nothing Then
            ColFont = TheDataGridView.DefaultCellStyle.Font
        End If

        Dim r1 As New RectangleF(XVal, CurrentY, mColumnPointsWidth(mColumnPoint), RowHeaderHeight)


        Dim strFormat As New StringFormat
        strFormat.Trimming = StringTrimming.Word
        Dim ColName As String = ""
        Dim intCID As Integer
        blnWrap = False

        For iCount As Integer = mColumnPoints(mColumnPoint).GetValue(0) To mColumnPoints(mColumnPoint).GetValue(1) - 1
            ColName = dt.Rows(iCount).Item("ColName")

            If Not TheDataGridView.Columns(ColName).Visible Then Continue For
            ColWidth = ColumnsWidth(TheDataGridView.Columns(ColName).Index)


            strFormat.LineAlignment = StringAlignment.Center

            strFormat.Alignment = StringAlignment.Center

            Dim r As New RectangleF(XVal, CurrentY, ColWidth, RowHeaderHeight)

            If TheDataGridView.RowHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
            End If
            'Re-calculate the new X - Coordinate
            If Not blnWrap Then
                If TheDataGridView.Columns(ColName).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then blnWrap = True
            End If
            XVal += ColWidth

        Next
        ' Leaves CurrentY where DrawHeader would, below the headers.
        CurrentY += RowHeaderHeight

    End Sub

End Class
