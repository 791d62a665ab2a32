' Prints a TreeGridView's visible columns and rows onto the pages of a PrintDocument, and splits a
' grid wider than the printable area into column bands that each fit. Each call to DrawTGV renders
' one page: it builds the column order table, measures once through Calculate, draws the page
' number, title, sub-heading and column header with DrawHeader, then fills rows with DrawRows
' until the page or the band ends. CurrentRow, PageNumber and mColumnPoint carry progress from one
' call to the next. DrawHeader must run before DrawRows on each page because it sets CurrentY and
' blnWrap. DrawTGV returns True while rows or bands remain.
Imports AdvancedDataGridView

'**************************************************************************************************************************************************
'* Public Class clSTGVPrinter
'* Description    : creating TGV object with its content in order to print it in report
'*
Public Class clSTGVPrinter

    Private TheDataGridView As TreeGridView
    ''' <summary>
    ''' Set when the date line has been drawn during the row loop, so it is not drawn again after
    ''' the band's last row on the same page.
    ''' </summary>
    Private blnDatePrinted As Boolean
    Private ThePrintDocument As Printing.PrintDocument
    Private IsCenterOnPage As Boolean
    Private IsWithTitle As Boolean
    Private IsWithSubHead As Boolean
    Private TheTitleText As String, TheSubHead As String
    Private TheTitleFont As Font, TheSubHeadFont As Font
    Private TheTitleColor As Color, TheSubHeadColor As Color
    Private IsWithPaging As Boolean

    ''' <summary>
    ''' Shared, so every instance of the class uses the same row cursor and page counter, and the
    ''' constructor resets both. DrawRows advances CurrentRow and sets it back to 0 when a band is
    ''' finished.
    ''' </summary>
    Private Shared CurrentRow As Integer
    Private Shared PageNumber As Integer

    ''' <summary>
    ''' Width and height in the page's orientation; the constructor swaps the paper dimensions when
    ''' the default page settings are landscape.
    ''' </summary>
    Private PageWidth, PageHeight As Integer
    Private LeftMargin, TopMargin, RightMargin, BottomMargin As Integer


    ''' <summary>
    ''' CurrentY is the vertical drawing position on the current page and restarts at TopMargin in
    ''' DrawHeader. RowHeaderHeight is reused as a scratch value in Calculate before DrawHeader sets
    ''' it to the grid's column header height.
    ''' </summary>
    Private CurrentY As Single, RowHeaderHeight As Single
    ''' <summary>
    ''' Filled in Calculate once per column for every row, so the first Rows.Count entries hold the
    ''' row heights in grid row order, and those are the ones DrawRows reads by row index.
    ''' </summary>
    Private RowsHeight As List(Of Single)
    ''' <summary>
    ''' Indexed by the grid column index, not by display position.
    ''' </summary>
    Private ColumnsWidth As List(Of Single)

    Private TheDataGridViewWidth As Single
    ''' <summary>
    ''' Each entry is a {start, end} pair of display positions with end exclusive, marking one band
    ''' of columns printed on its own run of pages. mColumnPointsWidth holds the total visible width
    ''' of the matching band, and mColumnPoint is the band being printed.
    ''' </summary>
    Private mColumnPoints As List(Of Integer())
    Private mColumnPointsWidth As List(Of Single)
    Private mColumnPoint As Integer

    Private blnPrintDateTime As Boolean

    Public Property PrintDatetime() As Boolean
        Get
            Return blnPrintDateTime
        End Get
        Set(ByVal value As Boolean)
            blnPrintDateTime = value
        End Set
    End Property

    ''' <summary>
    ''' Horizontal alignment used only for the printed date line.
    ''' </summary>
    Private strAllAllignement As StringAlignment

    Private PageStringFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)

    ' subroutine for creating the object and setting the bounds and sizes
    Public Sub New(ByVal aDataGridView As TreeGridView, ByVal aPrintDocument As Printing.PrintDocument,
                   ByVal CenterOnPage As Boolean, ByVal WithTitle As Boolean, ByVal aTitleText As String,
                   ByVal aTitleColor As Color, ByVal WithPaging As Boolean, ByVal blnWithSubHead As Boolean,
                   ByVal StrSubHead As String, ByVal PrintCurrentDateTime As Boolean,
                   AllignMent As StringAlignment)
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

        ' Page numbering restarts for each new printer, because the counter is shared by all
        ' instances.
        PageNumber = 0

        RowsHeight = New List(Of Single)
        ColumnsWidth = New List(Of Single)
        mColumnPoints = New List(Of Integer())
        mColumnPointsWidth = New List(Of Single)

        ' In landscape the paper's width and height are swapped, so PageWidth is always the
        ' horizontal extent that the layout uses.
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

        CurrentRow = 0 ' Always we will start from 0 then increased by 1 even with header.

    End Sub


    ''' <summary>
    ''' Measures columns and rows and splits the visible columns into bands that each fit the
    ''' printable width. The work is done only once, while no band has been built yet.
    ''' </summary>
    Private Sub Calculate(ByVal g As Graphics)

        Dim TheFont As Font
        Dim TheCellWidth As Single
        Dim TheHeaderSize As SizeF
        TheHeaderSize = New SizeF

        ' The empty band list acts as the "already measured" flag. Because DrawRows resets
        ' mColumnPoint but never clears the lists, every later page reuses these measurements.
        If mColumnPoints.Count = 0 Then
            TheDataGridViewWidth = 0

            ' Loops over columns in grid order, so ColumnsWidth ends up aligned with column
            ' indexes. TheDataGridViewWidth adds up only visible columns.
            For i As Integer = 0 To TheDataGridView.Columns.Count - 1
                TheFont = TheDataGridView.ColumnHeadersDefaultCellStyle.Font
                If TheFont Is Nothing Then
                    TheFont = TheDataGridView.DefaultCellStyle.Font
                End If
                TheHeaderSize = g.MeasureString(TheDataGridView.Columns(i).HeaderText, TheFont)

                TheCellWidth = TheDataGridView.Columns(i).Width
                RowHeaderHeight = TheHeaderSize.Height

                For j As Integer = 0 To TheDataGridView.Rows.Count - 1
                    TheFont = TheDataGridView.Rows(j).DefaultCellStyle.Font
                    If TheFont Is Nothing Then TheFont = TheDataGridView.DefaultCellStyle.Font

                    TheHeaderSize = g.MeasureString("Anything", TheFont)
                    ' The printed row height is taken from the grid row's own Height, not from a
                    ' measured string.
                    RowHeaderHeight = CSng(TheDataGridView.Rows(j).Height)
                    RowsHeight.Add(RowHeaderHeight)
                    TheHeaderSize = g.MeasureString(TheDataGridView.Rows(j).Cells(i).EditedFormattedValue.ToString(), _
                                                    TheFont)

                Next j

                If TheDataGridView.Columns(i).Visible Then TheDataGridViewWidth += TheCellWidth
                ColumnsWidth.Add(TheCellWidth)
            Next i

            Dim tempWidth As Single, tempColCount As Integer
            Dim tempColStart As Integer = 0
            ' Rows of dtOrder are in display order, and "ind" maps each display position back to a
            ' grid column index.
            Dim dtOrder As DataTable = Me.prcFillColOrder
            ' tempColStart becomes the display position of the first visible column. If no column
            ' is visible it stays 0.
            For tempColCount = 0 To TheDataGridView.Columns.Count - 1
                If TheDataGridView.Columns(CInt(dtOrder.Rows(tempColCount).Item("ind"))).Visible = True Then
                    tempColStart = tempColCount
                    Exit For
                End If
            Next

            ' LastVisibleColumn becomes one past the display position of the last visible column,
            ' so hidden trailing columns are left out of a grid that fits in one band.
            Dim LastVisibleColumn As Integer = TheDataGridView.Columns.Count
            For tempColCount = TheDataGridView.Columns.Count - 1 To 0 Step -1
                If TheDataGridView.Columns(CInt(dtOrder.Rows(tempColCount).Item("ind"))).Visible = True Then
                    LastVisibleColumn = tempColCount + 1
                    Exit For
                End If
            Next

            tempWidth = TheDataGridViewWidth
            ' Example: an 850-wide page with 50 margins on each side gives FitWidth 750.
            Dim FitWidth As Single = CSng(PageWidth) - CSng(LeftMargin) - RightMargin
            ' Bands are cut only when the visible columns together are wider than the printable
            ' width. Otherwise one band covers all of them.
            If TheDataGridViewWidth > FitWidth Then
                tempWidth = 0
                For tempColCount = 0 To TheDataGridView.Columns.Count - 1
                    Dim tempColIndex As Integer = CInt(dtOrder.Rows(tempColCount).Item("ind"))
                    If TheDataGridView.Columns(tempColIndex).Visible = True Then
                        tempWidth += ColumnsWidth(tempColIndex)
                        ' With visible widths 300, 300, 300 and FitWidth 750, the third column
                        ' lifts the total to 900. The total falls back to 600, band {0, 2} with
                        ' width 600 is stored, and the third column opens a new band at width 300.
                        ' A single column wider than FitWidth still forms its own band.
                        If tempWidth > FitWidth Then
                            tempWidth -= ColumnsWidth(tempColIndex)
                            mColumnPoints.Add(New Integer() {tempColStart, LastVisibleColumn})
                            mColumnPointsWidth.Add(tempWidth)
                            tempColStart = tempColCount
                            tempWidth = ColumnsWidth(tempColIndex)
                        End If
                    End If

                    ' Trails the loop so that, when a band is closed, LastVisibleColumn equals the
                    ' current display position and serves as that band's exclusive end.
                    LastVisibleColumn = tempColCount + 1

                Next

            End If

            ' Stores the last band, or the only one when no splitting was needed. In the example
            ' above this is {2, 3} with width 300.
            mColumnPoints.Add(New Integer() {tempColStart, LastVisibleColumn})
            mColumnPointsWidth.Add(tempWidth)
            mColumnPoint = 0
        End If

    End Sub

    ''' <summary>
    ''' Builds a table with one row per grid column, sorted by DisplayIndex. Row i describes the
    ''' column shown at display position i. "ind" is its grid index and "ColName" the name that the
    ''' drawing code uses to look the column up. The "Ind"/"DispInd" spellings still reach these
    ''' columns because DataTable column names match regardless of case.
    ''' </summary>
    Public Function prcFillColOrder() As DataTable

        Dim Dt As DataTable = New DataTable
        Dim Dw As DataRow
        With Dt.Columns
            .Add(New DataColumn("ind", GetType(Long)))
            .Add(New DataColumn("Dispind", GetType(Long)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With
        For intCount As Integer = 0 To TheDataGridView.Columns.Count - 1
            Dw = Dt.NewRow
            With Dw
                .Item("Ind") = intCount
                .Item("DispInd") = TheDataGridView.Columns(intCount).DisplayIndex
                .Item("ColName") = TheDataGridView.Columns(intCount).Name
            End With
            Dt.Rows.Add(Dw)
        Next

        Dt.DefaultView.Sort = "DispInd"
        Return Dt.DefaultView.ToTable

    End Function

    Private Sub DrawHeader(ByVal g As Graphics, ByVal dt As DataTable)

        Dim HeadersColor As Color
        Dim BackColor As Color
        Dim BackgroundColor As SolidBrush, ForeColor As SolidBrush
        Dim pen As Pen
        Dim HeaderFont As Font
        Dim ThePoint As Single
        Dim HeaderRectangle As RectangleF
        Dim ThePrintFormat As StringFormat
        Dim CellRectangle As RectangleF
        Dim CellWidth As Single

        ' Every page starts at the top margin. The page number, title and sub-heading each push
        ' CurrentY down by their measured height before the header row is drawn.
        CurrentY = TopMargin

        ' PageNumber goes up once per DrawHeader call, which means once per printed page across
        ' all bands.
        If IsWithPaging Then
            PageNumber += 1
            Dim PageText As String = "Page " & PageNumber.ToString()
            Dim PageStringFormat As New StringFormat()
            PageStringFormat.Trimming = StringTrimming.Word
            PageStringFormat.FormatFlags = StringFormatFlags.NoWrap Or
                                           StringFormatFlags.LineLimit Or
                                           StringFormatFlags.NoClip
            ' Far alignment inside a rectangle spanning the printable width puts the page number
            ' at the right margin.
            PageStringFormat.Alignment = StringAlignment.Far
            Dim PageRectangle As New RectangleF(LeftMargin, CurrentY, CSng(PageWidth) - RightMargin - LeftMargin, _
                            g.MeasureString(PageText, _
                            PageStringFont).Height)
            g.DrawString(PageText, PageStringFont, New SolidBrush(Color.Black), _
            PageRectangle, PageStringFormat)
            CurrentY += g.MeasureString(PageText, PageStringFont).Height
        End If

        If IsWithTitle Then
            Dim TitleStringFormat As New StringFormat()

            TitleStringFormat.Trimming = StringTrimming.Word
            If IsCenterOnPage Then
                TitleStringFormat.Alignment = StringAlignment.Center
            Else
                TitleStringFormat.Alignment = StringAlignment.Near
            End If
            Dim TitleRectangle As New RectangleF(LeftMargin, CurrentY, CSng(PageWidth) - CSng(RightMargin) - LeftMargin, _
               g.MeasureString(TheTitleText, TheTitleFont).Height)
            g.DrawString(TheTitleText, TheTitleFont, New SolidBrush(TheTitleColor), TitleRectangle, TitleStringFormat)
            CurrentY = CurrentY + g.MeasureString(TheTitleText, TheTitleFont).Height
        End If

        ' The sub-heading rectangle uses the title's measured height, but CurrentY advances by the
        ' sub-heading's own height.
        If IsWithSubHead Then
            Dim TitleStringFormat As New StringFormat()

            TitleStringFormat.Trimming = StringTrimming.Word
            If IsCenterOnPage Then
                TitleStringFormat.Alignment = StringAlignment.Center
            Else
                TitleStringFormat.Alignment = StringAlignment.Near
            End If
            Dim TitleRectangle As New RectangleF(LeftMargin, CurrentY, CSng(PageWidth) - CSng(RightMargin) - LeftMargin, _
               g.MeasureString(TheTitleText, TheTitleFont).Height)
            g.DrawString(TheSubHead, TheSubHeadFont, New SolidBrush(TheTitleColor), TitleRectangle, TitleStringFormat)
            CurrentY = CurrentY + g.MeasureString(TheSubHead, TheSubHeadFont).Height
        End If

        RowHeaderHeight = TheDataGridView.ColumnHeadersHeight

        ThePoint = LeftMargin

        ' Centres the current band: with printable width 750 and band width 600, the offset is 75,
        ' so drawing starts at 50 + 75 = 125. DrawRows applies the same offset so the cells line
        ' up under the header.
        If IsCenterOnPage Then _
                    ThePoint += (CSng(PageWidth) - CSng(RightMargin) - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2

        HeadersColor = TheDataGridView.ColumnHeadersDefaultCellStyle.ForeColor
        If HeadersColor.IsEmpty Then HeadersColor = TheDataGridView.DefaultCellStyle.ForeColor

        ForeColor = New SolidBrush(HeadersColor)

        BackColor = TheDataGridView.ColumnHeadersDefaultCellStyle.BackColor
        If BackColor.IsEmpty Then BackColor = TheDataGridView.DefaultCellStyle.BackColor

        BackgroundColor = New SolidBrush(BackColor)

        pen = New Pen(TheDataGridView.GridColor, 1)

        HeaderFont = TheDataGridView.ColumnHeadersDefaultCellStyle.Font
        If HeaderFont Is Nothing Then HeaderFont = TheDataGridView.DefaultCellStyle.Font

        ' One background fill covers the whole band width. The cells below are drawn over it, with
        ' hidden columns skipped and taking no space.
        HeaderRectangle = New RectangleF(ThePoint, CurrentY, mColumnPointsWidth(mColumnPoint), RowHeaderHeight)
        g.FillRectangle(BackgroundColor, HeaderRectangle)
        ThePrintFormat = New StringFormat()
        ThePrintFormat.Trimming = StringTrimming.Word

        Dim colHeader As String
        colHeader = ""
        ' blnWrap ends up True if any visible column in this band has WrapMode True. DrawRows then
        ' lets text wrap in all cells of the band, and otherwise forces single-line text.
        Me.blnWrap = False
        ' Walks the band's display positions from start up to the exclusive end.
        For i As Integer = CInt(mColumnPoints(mColumnPoint).GetValue(0)) To CInt(mColumnPoints(mColumnPoint).GetValue(1)) - 1
            colHeader = CStr(dt.Rows(i).Item("ColName"))
            If TheDataGridView.Columns(colHeader).Visible = False Then Continue For

            ' ColumnsWidth is indexed by grid index, so the column found by name is turned back
            ' into its Index.
            CellWidth = ColumnsWidth(TheDataGridView.Columns(colHeader).Index)

            ThePrintFormat.LineAlignment = StringAlignment.Center
            ThePrintFormat.Alignment = StringAlignment.Center
            CellRectangle = New RectangleF(ThePoint, CurrentY, CellWidth, RowHeaderHeight)
            g.DrawString(TheDataGridView.Columns(colHeader).HeaderText, _
                     HeaderFont, ForeColor, CellRectangle, ThePrintFormat)
            ' Header cell borders follow ColumnHeadersBorderStyle.
            If TheDataGridView.ColumnHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then _
                 g.DrawRectangle(pen, ThePoint, CurrentY, CellWidth, RowHeaderHeight)

            If Not Me.blnWrap Then
                If TheDataGridView.Columns(colHeader).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then Me.blnWrap = True
            End If

            ThePoint += CellWidth
        Next i
        ' Leaves CurrentY just under the header row, where DrawRows starts.
        CurrentY += RowHeaderHeight
    End Sub

    Private blnWrap As Boolean

    ''' <summary>
    ''' Draws rows of the current band from the shared CurrentRow downward. It returns True when the
    ''' page fills or when further bands remain, and False once the last band's last row has been
    ''' printed. At that point it resets CurrentRow and mColumnPoint so the printer can start again.
    ''' </summary>
    Private Function DrawRows(ByVal g As Graphics, ByVal dt As DataTable) As Boolean

        Dim CellsColor As Color, RowBackColor As Color
        Dim RowFont As Font
        Dim ForeColor As SolidBrush
        Dim CellsBackColor As SolidBrush, AlternatingBackColor As SolidBrush
        Dim pen As New Pen(TheDataGridView.GridColor, 1)
        Dim ThePrintFormat As New StringFormat()
        Dim CellFormat As New StringFormat()
        Dim ThePoint As Single
        Dim CellRectangle As RectangleF

        ThePrintFormat.Trimming = StringTrimming.Word
        If Not Me.blnWrap Then ThePrintFormat.FormatFlags = StringFormatFlags.NoWrap Or _
                    StringFormatFlags.LineLimit

        ' Hidden rows are skipped but still advance CurrentRow, so the odd/even background below
        ' follows grid row indexes rather than printed rows.
        While CurrentRow < TheDataGridView.Rows.Count
            If TheDataGridView.Rows(CurrentRow).Visible Then
                RowFont = TheDataGridView.Rows(CurrentRow).DefaultCellStyle.Font
                If RowFont Is Nothing Then RowFont = TheDataGridView.DefaultCellStyle.Font

                CellsColor = TheDataGridView.Rows(CurrentRow).DefaultCellStyle.ForeColor
                If CellsColor.IsEmpty Then CellsColor = TheDataGridView.DefaultCellStyle.ForeColor

                ForeColor = New SolidBrush(CellsColor)

                RowBackColor = TheDataGridView.Rows(CurrentRow).DefaultCellStyle.BackColor
                ' A row with its own BackColor uses that colour for both brushes, which turns off
                ' alternation for that row. Otherwise even rows get the default back colour and
                ' odd rows the alternating one.
                If RowBackColor.IsEmpty Then
                    CellsBackColor = New SolidBrush(TheDataGridView.DefaultCellStyle.BackColor)
                    AlternatingBackColor = New SolidBrush(TheDataGridView.AlternatingRowsDefaultCellStyle.BackColor)
                Else
                    CellsBackColor = New SolidBrush(RowBackColor)
                    AlternatingBackColor = New SolidBrush(RowBackColor)
                End If

                ThePoint = LeftMargin

                If IsCenterOnPage Then _
                    ThePoint += (CSng(PageWidth) - CSng(RightMargin) - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2

                CellRectangle = New RectangleF(ThePoint, CurrentY, mColumnPointsWidth(mColumnPoint), RowsHeight(CurrentRow))
                If CurrentRow Mod 2 = 0 Then
                    g.FillRectangle(CellsBackColor, CellRectangle)
                Else
                    g.FillRectangle(AlternatingBackColor, CellRectangle)
                End If

                Dim CellWidth2 As Single
                Dim ColHeaderText As String

                For colCount As Integer = CInt(mColumnPoints(mColumnPoint).GetValue(0)) To CInt(mColumnPoints(mColumnPoint).GetValue(1)) - 1

                    ColHeaderText = CStr(dt.Rows(colCount).Item("ColName"))
                    If TheDataGridView.Columns(ColHeaderText).Visible = False Then Continue For

                    ThePrintFormat.LineAlignment = StringAlignment.Center

                    ' Checks the name of the DataGridViewContentAlignment value, so TopRight,
                    ' MiddleRight and BottomRight all map to Far, and any value containing Center
                    ' maps to Center.
                    If TheDataGridView.Columns(ColHeaderText).DefaultCellStyle.Alignment.ToString().Contains("Right") Then
                        ThePrintFormat.Alignment = StringAlignment.Far
                    ElseIf _
                        TheDataGridView.Columns(ColHeaderText).DefaultCellStyle.Alignment.ToString().Contains("Center") _
                        Then
                        ThePrintFormat.Alignment = StringAlignment.Center
                    Else
                        ThePrintFormat.Alignment = StringAlignment.Near
                    End If
                    CellWidth2 = ColumnsWidth(TheDataGridView.Columns(ColHeaderText).Index)

                    CellRectangle = New RectangleF(ThePoint, CurrentY, CellWidth2, RowsHeight(CurrentRow))

                    ' The cell at display position 0 gets its background and border but no text.
                    If colCount <> 0 Then
                        g.DrawString(TheDataGridView.Rows(CurrentRow).Cells(ColHeaderText).EditedFormattedValue.ToString(), _
                                 RowFont, ForeColor, CellRectangle, ThePrintFormat)
                    End If
                    If TheDataGridView.CellBorderStyle <> DataGridViewCellBorderStyle.None Then _
                        g.DrawRectangle(pen, ThePoint, CurrentY, CellWidth2, RowsHeight(CurrentRow))

                    ThePoint += CellWidth2
                Next colCount

                CurrentY += RowsHeight(CurrentRow)

                ' Example: PageHeight 1100 with top and bottom margins of 100 gives limits of 850
                ' here and 870 below. A row ending at 860 passes this test but not the next one,
                ' so it stays on the page and the loop goes on.
                If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 50 Then

                    ' The date is drawn 35 units below the last row, only on a page that is being
                    ' broken. blnDatePrinted keeps the end-of-band block from drawing it a second
                    ' time.
                    If blnPrintDateTime AndAlso CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                        Dim strCurDateTime As String
                        Dim StrFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                        CellFormat.Alignment = strAllAllignement

                        If strAllAllignement = StringAlignment.Center Then
                            ThePoint = (CSng(PageWidth) - CSng(RightMargin) - LeftMargin) / 2
                        ElseIf strAllAllignement = StringAlignment.Near Then
                            ThePoint = LeftMargin
                        End If

                        blnDatePrinted = True
                        strCurDateTime = Date.Now.ToString
                        g.DrawString(strCurDateTime, StrFont, Brushes.Black, ThePoint, CurrentY + 35, CellFormat)
                    End If

                    ' Advances past the row just drawn before returning, so the next page resumes
                    ' with the following row. Returning True asks for another page in the same
                    ' band.
                    If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                        CurrentRow = CurrentRow + 1
                        Return True
                    End If

                End If
            End If

            CurrentRow = CurrentRow + 1

        End While

        ' Reached once all rows of the band are drawn. The date goes under the last row unless
        ' this page already has one.
        If blnPrintDateTime And blnDatePrinted = False Then
            Dim strCurDateTime As String
            Dim StrFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
            CellFormat.Alignment = strAllAllignement

            If strAllAllignement = StringAlignment.Center Then
                ThePoint = (CSng(PageWidth) - CSng(RightMargin) - LeftMargin) / 2
            ElseIf strAllAllignement = StringAlignment.Near Then
                ThePoint = LeftMargin
            End If

            strCurDateTime = Date.Now.ToString
            g.DrawString(strCurDateTime, StrFont, Brushes.Black, ThePoint, CurrentY + 35, CellFormat)
        End If

        ' A finished band starts over from the first row on the next page and moves to the next
        ' band. After the last band, mColumnPoint wraps to 0 and False signals the end of the
        ' document.
        blnDatePrinted = False
        CurrentRow = 0
        mColumnPoint += 1
        If mColumnPoint = mColumnPoints.Count Then
            mColumnPoint = 0
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Renders one page and returns whether another page is needed. Any exception is shown in a
    ''' message box and returns False, so printing stops rather than repeating a failing page.
    ''' </summary>
    Public Function DrawTGV(ByVal g As Graphics) As Boolean

        Dim dt As DataTable

        Try
            ' The column order table is rebuilt on every page, while Calculate does its measuring
            ' only on the first call.
            dt = Me.prcFillColOrder
            blnDatePrinted = False
            Calculate(g)
            DrawHeader(g, dt)
            ' DrawHeader has already set CurrentY, blnWrap and the page number that DrawRows
            ' depends on.
            Dim Morepages As Boolean = (DrawRows(g, dt))
            Return Morepages
        Catch ex As Exception
            MessageBox.Show("Operation failed: " & ex.Message.ToString,
                            Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return False

    End Function

End Class
