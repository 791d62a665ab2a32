' Exports a DataGridView to an A4 PDF file through iTextSharp. Export sets up the document first
' and then calls DrawDatagridView once per page until it returns False. On the first call of a
' run, Calculate measures the columns and rows and splits the visible columns, in display order,
' into slices that fit the page width. Each slice prints all rows across as many pages as needed
' before the next slice starts. The position between calls lives in fields: CurrentRow, the
' current slice, CurrentY and the shared page counter. Pages before the requested range go through
' DrawEmptyHeader and DrawEmptyRows, which advance that state with the same vertical arithmetic
' but write nothing, so printed pages break at the same rows as in a full print.
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf

''' <summary>
''' Holds one export's settings and paging state: construct it, optionally set the range properties,
''' then call Export.
''' </summary>
Public Class clsDataGridViewPdfPrinter
    Dim TheDataGridView As DataGridView
    ''' <summary>
    ''' Set once the date line has been written during DrawRows; DrawDatagridView clears it at the
    ''' start of every page and DrawRows clears it after its row loop.
    ''' </summary>
    Dim blnDatePrinted As Boolean

    '#####Document variables
    Dim doc As Document
    Dim writer As PdfWriter
    ''' <summary>
    ''' The writer's direct content: every text line and rectangle goes onto it at absolute
    ''' positions, so it must come from prcSetUpDocumentDGV after doc.Open.
    ''' </summary>
    Dim cb As PdfContentByte


    Dim IsCenterOnPage As Boolean
    Dim IsWithTitle As Boolean
    Dim IsWithSubHead As Boolean
    Dim TheTitleText As String
    Dim TheSubHead As String
    Dim TheTitleFont As iTextSharp.text.Font
    Dim TheTitleFontD As Drawing.Font
    Dim TheSubHeadFont As iTextSharp.text.Font
    Dim TheSubHeadFontD As Drawing.Font
    Dim TheTitleColor As iTextSharp.text.Color
    Dim TheSubHeadColor As iTextSharp.text.Color
    Dim IsWithPaging As Boolean

    ''' <summary>
    ''' Shared, so all instances of this class use one row cursor; it holds the next row to draw and
    ''' carries over between page calls, and the constructor resets it to 0.
    ''' </summary>
    Shared CurrentRow As Integer
    ''' <summary>
    ''' Page size in points, set from A4 in prcSetUpDocumentDGV, 595 by 842 after CInt.
    ''' </summary>
    Dim PageWidth As Integer
    Dim PageHeight As Integer
    ''' <summary>
    ''' Margins in points, all set to 10 by the constructor.
    ''' </summary>
    Dim LeftMargin As Integer
    Dim TopMargin As Integer
    Dim RightMargin As Integer
    Dim BottomMargin As Integer
    ''' <summary>
    ''' Distance of the drawing position below the top edge; PDF coordinates start at the bottom, so
    ''' drawing calls pass PageHeight - CurrentY.
    ''' </summary>
    Dim CurrentY As Single
    Dim RowHeaderHeight As Single 'Needed for multipage printing
    ''' <summary>
    ''' Row height plus 5 for each row; Calculate appends the full set once per column, so index R
    ''' still gives row R.
    ''' </summary>
    Dim RowsHeight As List(Of Single) 'Needed for multipage printing
    ''' <summary>
    ''' Grid width of each column, indexed by the column's Index, not its display position.
    ''' </summary>
    Dim ColumnsWidth As List(Of Single) 'Needed for multipage printing
    Dim TheDataGridViewWidth As Single 'Needed for multipage printing
    ''' <summary>
    ''' Each entry is a slice of display positions {first, one past last} in the table from
    ''' prcFillColOrder; hidden columns inside the span are skipped when drawing.
    ''' </summary>
    Dim mColumnPoints As List(Of Integer()) 'Needed for multipage printing
    ''' <summary>
    ''' Sum of the visible column widths of the matching slice, used for centering and for the row
    ''' outline.
    ''' </summary>
    Dim mColumnPointsWidth As List(Of Single) 'Needed for multipage printing
    ''' <summary>
    ''' Index of the slice being printed; DrawRows and DrawEmptyRows advance it after the last row
    ''' and wrap it to 0 after the last slice.
    ''' </summary>
    Dim mColumnPoint As Integer 'Needed for multipage printing
    Dim blnPrintDateTime As Boolean
    ''' <summary>
    ''' Holds the StringAlignment from the constructor as an integer (Near 0, Center 1, Far 2),
    ''' passed straight to ShowTextAligned for the date, where iTextSharp reads 0, 1, 2 as left,
    ''' center, right.
    ''' </summary>
    Dim strAllAllignement As Integer
    Private strFilePath As String

    ''' <summary>
    ''' Shared zero-based page bounds written through FromPage and ToPage; they apply only when
    ''' PrintType is not AllPages.
    ''' </summary>
    Shared intFromPage As Integer
    Shared intToPage As Integer
    ''' <summary>
    ''' With AllPages, the enum's default value 0, fnIsInRange and fnIsOutOfRange ignore the page
    ''' bounds.
    ''' </summary>
    Dim PrintType As System.Drawing.Printing.PrintRange 'Enumerated printer range items.

    '####Font management
    Dim PageStringFont As iTextSharp.text.Font
    ''' <summary>
    ''' Used to measure the page label with GDI; PageStringFont is its iTextSharp counterpart for
    ''' drawing.
    ''' </summary>
    Dim PageStringFontD As New Drawing.Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
    ''' <summary>
    ''' Shared count of pages produced so far in this run, drawn or skipped; when the range checks
    ''' run before a page, it equals that page's zero-based index.
    ''' </summary>
    Shared PageNumber As Integer
    ''' <summary>
    ''' Set while walking the header when any column in the slice wraps; DrawEmptyRows reads it to
    ''' choose its string format flags.
    ''' </summary>
    Dim blnWrap As Boolean
    ''' <summary>
    ''' When True, the current date and time is written below the rows of each drawn page.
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
    ''' Reads and writes the shared page counter, which DrawDatagridView resets to 0 after the last
    ''' page.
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
    ''' Takes a one-based page number and stores it zero-based, so 2 becomes 1; 0 and negative
    ''' values are stored as given.
    ''' </summary>
    Public Property FromPage() As Integer
        Get
            Return intFromPage
        End Get
        Set(ByVal value As Integer)

            If value > 0 Then
                value = value - 1
            End If
            intFromPage = value
        End Set
    End Property

    ''' <summary>
    ''' Any value other than AllPages makes the FromPage and ToPage bounds apply.
    ''' </summary>
    Public Property proPrintType() As PrintRange
        Get
            Return PrintType
        End Get
        Set(ByVal value As PrintRange)


            PrintType = value
        End Set
    End Property

    ''' <summary>
    ''' Stored zero-based like FromPage. Example: FromPage 2 and ToPage 3 give bounds 1 and 2; the
    ''' first call skips one page, moving the counter from 0 to 1, then draws Page 2 and Page 3, and
    ''' the run ends once the counter reaches 3.
    ''' </summary>
    Public Property ToPage() As Integer

        Get
            Return intToPage
        End Get
        Set(ByVal value As Integer)

            If value > 0 Then
                value = value - 1
            End If
            intToPage = value
        End Set
    End Property

#Region "Printing functions DataGridView"

    '########################################################################
    Private Function getFont(ByVal f As Drawing.Font) As iTextSharp.text.Font

        ' Builds the iTextSharp version of a GDI font by looking up its family name among the
        ' fonts registered by prcsetFontFactory.
        Dim C As New iTextSharp.text.Font

        C = iTextSharp.text.FontFactory.GetFont(f.FontFamily.Name)

        Dim z As Integer = 0

        C.Size = f.Size
        ' Style bits follow iTextSharp's Font constants: bold 1, italic 2, underline 4,
        ' strikethrough 8; a bold underlined font gives 5.
        If f.Bold Then z += 1
        If f.Italic Then z += 2
        If f.Strikeout Then z += 8
        If f.Underline Then z += 4

        C.SetStyle(z)

        Return C

    End Function
    Private Function getColor(ByVal C As System.Drawing.Color) As iTextSharp.text.Color
        ' Copies the red, green, blue and alpha channels unchanged.
        Dim B As New iTextSharp.text.Color(C.R, C.G, C.B, C.A)
        Return B
    End Function

    Private Sub prcsetFontFactory()

        ' The system font folder is registered with FontFactory so that GetFont can find families
        ' such as Times New Roman by name.
        Dim FontDirs As String = Environment.GetFolderPath(System.Environment.SpecialFolder.Fonts)
        ' Replaces the last folder name of the fonts directory with "Fonts", e.g. ...\Fonts stays
        ' ...\Fonts. The fonts there can then be found by family name.
        Dim AddPath As String = FontDirs.Substring(FontDirs.LastIndexOf("\") + 1)
        ' String.Replace changes every occurrence of that last segment anywhere in the path, not
        ' only the final one.
        FontDirs = FontDirs.Replace(AddPath, "Fonts")

        iTextSharp.text.FontFactory.RegisterDirectory(FontDirs)
    End Sub
    ''' <summary>
    ''' Creates the A4 document and its writer on strFilePath and opens it; this must run before any
    ''' Draw method, because they all write through cb.
    ''' </summary>
    Private Sub prcSetUpDocumentDGV()
        Try
            Call prcsetFontFactory()

            'These values should be inputed manually and not save in a db for easy accessing
            Dim Filestr As String
            Filestr = strFilePath

            'Let's keep A4 formatting
            Dim rct As iTextSharp.text.Rectangle

            ' Sizes are truncated to integers here, and the margin and page-break arithmetic works
            ' on these values.
            PageHeight = CInt(PageSize.A4.Height)
            PageWidth = CInt(PageSize.A4.Width)
            rct = New iTextSharp.text.Rectangle(PageSize.A4.Width, PageSize.A4.Height)

            doc = New Document(rct)

            ' FileMode.CreateNew throws if the file exists, so an old file is deleted first.
            If File.Exists(strFilePath) Then File.Delete(strFilePath)

            writer = PdfWriter.GetInstance(doc, New FileStream(strFilePath, FileMode.CreateNew))

            ' The document must be open before DirectContent is taken and drawn on.
            doc.Open()
            cb = writer.DirectContent

        Catch ex As Exception
            ' The document is closed only if opening got that far; the exception then passes to
            ' Export, which returns False.
            If doc IsNot Nothing AndAlso doc.IsOpen Then doc.Close()
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Stores the settings and converts the title and subhead fonts and colors to iTextSharp once.
    ''' It also resets the shared page counter and row cursor, which every instance uses.
    ''' </summary>
    Public Sub New(ByVal aDataGridView As DataGridView, ByVal CenterOnPage As Boolean, ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleColor As System.Drawing.Color, ByVal WithPaging As Boolean, ByVal blnWithSubHead As Boolean, ByVal StrSubHead As String, ByVal PrintCurrentDateTime As Boolean, ByVal AllignMent As Drawing.StringAlignment, ByVal strFilePath As String)
        Me.strFilePath = strFilePath
        strAllAllignement = AllignMent
        blnPrintDateTime = PrintCurrentDateTime
        TheDataGridView = aDataGridView
        IsCenterOnPage = CenterOnPage
        IsWithTitle = WithTitle
        TheTitleText = aTitleText
        ' Fonts must be registered before the getFont calls below.
        Call prcsetFontFactory()
        TheTitleFontD = New Drawing.Font("Times New Roman", 12, FontStyle.Bold, GraphicsUnit.Point)
        TheTitleFont = getFont(TheTitleFontD)
        TheTitleColor = getColor(aTitleColor)
        IsWithPaging = WithPaging
        IsWithSubHead = blnWithSubHead
        TheSubHead = StrSubHead
        TheSubHeadFontD = New Drawing.Font("Times New Roman", 10, FontStyle.Bold, GraphicsUnit.Point)
        TheSubHeadFont = getFont(TheSubHeadFontD)
        PageNumber = 0

        RowsHeight = New List(Of Single)
        ColumnsWidth = New List(Of Single)
        mColumnPoints = New List(Of Integer())
        mColumnPointsWidth = New List(Of Single)

        PageStringFont = getFont(PageStringFontD)

        'These values should be inputed manually and not save in a db for easy accessing
        LeftMargin = 10
        TopMargin = 10
        RightMargin = 10
        BottomMargin = 10

        CurrentRow = 0
    End Sub
    ''' <summary>
    ''' Runs once per run, while mColumnPoints is still empty. It fills the per-column widths and per-row heights and
    ''' splits the visible columns into page-wide slices.
    ''' </summary>
    Private Sub Calculate(ByVal g As Graphics)
        'Needed for multi-page print
        If (mColumnPoints.Count = 0) Then
            Dim TextSize As New SizeF

            TheDataGridViewWidth = 0

            Dim theDatagridviewfont As Drawing.Font

            ' Every column, visible or not, gets a width entry, so ColumnsWidth lines up with the
            ' column Index.
            For C As Integer = 0 To TheDataGridView.Columns.Count - 1
                theDatagridviewfont = TheDataGridView.ColumnHeadersDefaultCellStyle.Font
                If theDatagridviewfont Is Nothing Then
                    theDatagridviewfont = TheDataGridView.DefaultCellStyle.Font
                End If
                TextSize = g.MeasureString(TheDataGridView.Columns(C).HeaderText, theDatagridviewfont)

                Dim ColumnWidth As Single = TheDataGridView.Columns(C).Width
                Me.RowHeaderHeight = TextSize.Height

                For R As Integer = 0 To TheDataGridView.Rows.Count - 1
                    theDatagridviewfont = TheDataGridView.Rows(R).DefaultCellStyle.Font
                    If theDatagridviewfont Is Nothing Then
                        theDatagridviewfont = TheDataGridView.DefaultCellStyle.Font
                    End If
                    TextSize = g.MeasureString("Anything", theDatagridviewfont)

                    ' Each row's height is its grid height plus 5; the list grows by Rows.Count on
                    ' every column pass, but each pass adds the same values in the same order.
                    RowHeaderHeight = TheDataGridView.Rows(R).Height + 5
                    RowsHeight.Add(RowHeaderHeight)

                    TextSize = g.MeasureString(TheDataGridView.Rows(R).Cells(C).EditedFormattedValue.ToString(), theDatagridviewfont)
                Next

                ' Only visible columns count toward the total width that decides whether to split.
                If TheDataGridView.Columns(C).Visible Then TheDataGridViewWidth += ColumnWidth
                ColumnsWidth.Add(ColumnWidth)


            Next

            'Next lines for change page each time all columns of a printing page are printed
            Dim ColumnLastX As Integer = 0
            ' The loops below work on display positions in dtOrd; each row's Ind maps a position
            ' back to the grid column.
            Dim dtOrd As DataTable = prcFillColOrder()
            ' ColumnLastX becomes the first display position that holds a visible column.
            For I As Integer = 0 To TheDataGridView.Columns.Count - 1
                If TheDataGridView.Columns(CInt(dtOrd.Rows(I).Item("Ind"))).Visible Then
                    ColumnLastX = I
                    Exit For
                End If
            Next

            ' ColumnLastX2 becomes one past the last visible position; without a split, the single
            ' slice spans these two.
            Dim ColumnLastX2 As Integer = TheDataGridView.Columns.Count
            For I As Integer = TheDataGridView.Columns.Count - 1 To 0 Step -1
                If TheDataGridView.Columns(CInt(dtOrd.Rows(I).Item("Ind"))).Visible Then
                    ColumnLastX2 = I + 1
                    Exit For
                End If
            Next
            '-------------------------------------------------------------------

            Dim iCount As Single = TheDataGridViewWidth
            ' Usable width: 595 - 10 - 10 = 575 points on A4.
            Dim ap As Single = PageWidth - LeftMargin - RightMargin
            If TheDataGridViewWidth > ap Then

                iCount = 0

                ' Widths are added in display order until one would overflow, and that column
                ' starts the next slice. Example with 575 usable and visible widths 300, 200, 150,
                ' 100: 300 and 500 fit, but 650 overflows, so slice {0,2} of width 500 closes and
                ' 150 starts the next; adding 100 gives 250, and the Add after the loop records
                ' {2,4} of width 250.
                For I As Integer = 0 To TheDataGridView.Columns.Count - 1
                    If TheDataGridView.Columns(CInt(dtOrd.Rows(I).Item("Ind"))).Visible Then
                        iCount += ColumnsWidth(CInt(dtOrd.Rows(I).Item("Ind")))
                        If iCount > ap Then
                            iCount -= ColumnsWidth(CInt(dtOrd.Rows(I).Item("Ind")))
                            mColumnPoints.Add(New Integer() {ColumnLastX, ColumnLastX2})
                            mColumnPointsWidth.Add(iCount)
                            ColumnLastX = I
                            iCount = ColumnsWidth(CInt(dtOrd.Rows(I).Item("Ind"))) 'There is page-break and new page, so add this column's width
                            'to the new width count.
                        End If
                    End If
                    ' Moves the end to one past the position just handled, so a slice closed at
                    ' the next overflow ends just before the overflowing column.
                    ColumnLastX2 = I + 1
                Next

            End If
            ' Adds the final slice, or the only one when no split was needed.
            mColumnPoints.Add(New Integer() {ColumnLastX, ColumnLastX2})
            mColumnPointsWidth.Add(iCount)
            mColumnPoint = 0
        End If
        '---------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Returns one row per grid column sorted by DisplayIndex, so row i names the column shown at
    ''' position i; DataTable column lookup ignores case, so "Ind" and "DispInd" find "ind" and
    ''' "Dispind".
    ''' </summary>
    Function prcFillColOrder() As DataTable
        Dim dtOrder As New DataTable
        Dim dr As DataRow

        With dtOrder.Columns
            .Add(New DataColumn("ind", GetType(Long)))
            .Add(New DataColumn("Dispind", GetType(Long)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With

        For i = 0 To TheDataGridView.Columns.Count - 1
            dr = dtOrder.NewRow
            With dr
                .Item("Ind") = i
                .Item("DispInd") = TheDataGridView.Columns.Item(i).DisplayIndex
                .Item("ColName") = TheDataGridView.Columns.Item(i).Name
            End With
            dtOrder.Rows.Add(dr)
        Next
        'sort

        dtOrder.DefaultView.Sort = "DispInd"
        ' ToTable copies the rows into a new table in the view's sorted order.
        Return dtOrder.DefaultView.ToTable
    End Function
    ''' <summary>
    ''' Starts a page's content with the page label, title, subhead and the header row of the
    ''' current slice, moving CurrentY down past each.
    ''' </summary>
    Private Sub DrawHeader(ByVal g As Graphics, ByVal dt As DataTable)

        CurrentY = TopMargin 'We are already starting to draw at the top

        'Lets create the header first
        If IsWithPaging Then
            ' PageNumber only advances here and in DrawEmptyHeader, with or without paging.
            ' The range checks depend on it.
            PageNumber += 1
            Dim x As String = "Page " & PageNumber.ToString
            ' The label is left-aligned at the left margin; its height comes from GDI measurement
            ' of the matching Drawing font.
            cb.SetFontAndSize(PageStringFont.BaseFont, PageStringFont.Size)
            cb.BeginText()
            cb.ShowTextAligned(0, x, LeftMargin, PageHeight - CurrentY, 0)
            cb.EndText()
            CurrentY += g.MeasureString(x, PageStringFontD).Height

        Else
            PageNumber += 1
        End If

        If IsWithTitle Then
            'Now lets draw the title
            Dim Center As Integer
            ' ShowTextAligned reads 1 as centered and 0 as left-aligned at the given x.
            If IsCenterOnPage Then Center = 1 Else Center = 0
            cb.SetFontAndSize(TheTitleFont.BaseFont, TheTitleFont.Size)
            ' SaveState and RestoreState keep the title's fill color from carrying over to later
            ' text.
            cb.SaveState()
            cb.SetColorFill(TheTitleColor)
            cb.BeginText()
            ' The centered x is midway between the margins: (595 + 10 - 10) / 2 = 297.5.
            cb.ShowTextAligned(Center, TheTitleText, If(IsCenterOnPage, (PageWidth + LeftMargin - RightMargin) / 2.0F, LeftMargin), PageHeight - CurrentY, 0)
            cb.EndText()
            cb.RestoreState()
            Dim d As Single = g.MeasureString(TheTitleText, TheTitleFontD).Height
            If d <> 0 Then
                ' The cursor moves down by the title's measured height less 10; a height of 0
                ' leaves it unchanged.
                CurrentY += (d - 10)
            End If

        End If

        If IsWithSubHead Then
            'Now lets draw the subhead
            Dim Center As Integer
            If IsCenterOnPage Then Center = 1 Else Center = 0
            cb.SetFontAndSize(TheSubHeadFont.BaseFont, TheSubHeadFont.Size)
            cb.BeginText()
            cb.ShowTextAligned(Center, TheSubHead, If(IsCenterOnPage, (PageWidth + LeftMargin - RightMargin) / 2.0F, LeftMargin), PageHeight - CurrentY, 0)
            cb.EndText()

            ' The subhead adds its height plus 10 points of space.
            CurrentY += (g.MeasureString(TheSubHead, TheSubHeadFontD).Height + 10)

        End If


        'Draw columns
        RowHeaderHeight = TheDataGridView.ColumnHeadersHeight
        Dim CurrentX As Single = LeftMargin
        If IsCenterOnPage Then
            ' Centering shifts the slice by half the unused width: a 500-point slice on 575 usable
            ' starts at 10 + 37.5 = 47.5.
            CurrentX += (((PageWidth - RightMargin) - LeftMargin) - mColumnPointsWidth(mColumnPoint)) / 2
        End If

        Dim BackColor As System.Drawing.Color = TheDataGridView.ColumnHeadersDefaultCellStyle.ForeColor
        Dim TheForeColor As iTextSharp.text.Color
        Dim TheBackColor As iTextSharp.text.Color
        Dim Thefont As iTextSharp.text.Font

        If BackColor.IsEmpty Then
            TheForeColor = getColor(TheDataGridView.DefaultCellStyle.ForeColor)
        Else
            TheForeColor = getColor(TheDataGridView.ColumnHeadersDefaultCellStyle.ForeColor)
        End If

        TheBackColor = getColor(System.Drawing.Color.White)

        ' Header text uses the header style font and falls back to the grid's default font.
        If TheDataGridView.ColumnHeadersDefaultCellStyle.Font IsNot Nothing Then
            Thefont = getFont(TheDataGridView.ColumnHeadersDefaultCellStyle.Font)
        Else
            Thefont = getFont(TheDataGridView.DefaultCellStyle.Font)
        End If
        cb.SetLineWidth(1)

        Dim colName As String = ""
        blnWrap = False

        cb.SetFontAndSize(Thefont.BaseFont, Thefont.Size)
        cb.BeginText()

        Dim Align As Integer
        Dim colWidth As Single
        ' Walks the display positions of the current slice; hidden columns inside it are skipped
        ' and take no width.
        For i = CInt(mColumnPoints(mColumnPoint).GetValue(0)) To CInt(mColumnPoints(mColumnPoint).GetValue(1)) - 1

            colName = dt.Rows(i).Item("ColName")

            If TheDataGridView.Columns.Item(colName).Visible = False Then
                Continue For
            End If

            colWidth = ColumnsWidth(TheDataGridView.Columns(colName).Index)
            Align = 0

            ' Header text is left-aligned at the cell's left edge on the current baseline.
            cb.ShowTextAligned(Align, TheDataGridView.Columns(colName).HeaderText, CurrentX, PageHeight - CurrentY, 0)

            If TheDataGridView.ColumnHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
                ' The border box is centered on the text baseline, half above and half below.
                cb.Rectangle(CurrentX, PageHeight - CurrentY - (RowHeaderHeight / 2), colWidth, RowHeaderHeight)
            End If

            ' Records whether any column in the slice wraps, for DrawEmptyRows.
            If blnWrap = False Then
                If TheDataGridView.Columns.Item(colName).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                    blnWrap = True
                End If
            End If
            CurrentX = CurrentX + colWidth
        Next
        cb.EndText()

        ' One Stroke draws every rectangle path added since the last stroke.
        cb.Stroke() 'Draws the outlines

        ' The header row height is added after the text, so rows start below it.
        CurrentY += RowHeaderHeight

    End Sub
    ''' <summary>
    ''' Draws rows from the shared CurrentRow until the page fills or the rows run out. Returns True
    ''' when another page follows, for the remaining rows or for the next column slice, and False
    ''' after the last row of the last slice.
    ''' </summary>
    Private Function DrawRows(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
        'Now for every row, draw the cells
        Dim MyPen As New Pen(TheDataGridView.GridColor, 1)

        Dim thedatagridviewfont As iTextSharp.text.Font

        Dim TheForeColor As iTextSharp.text.Color
        Dim TheBackColor As iTextSharp.text.Color

        Dim Align As Integer
        Dim CurrentX As Single
        While CurrentRow < TheDataGridView.Rows.Count

            ' Hidden rows are skipped and take no space.
            If TheDataGridView.Rows(CurrentRow).Visible Then
                If TheDataGridView.Rows(CurrentRow).DefaultCellStyle.Font Is Nothing Then
                    thedatagridviewfont = getFont(TheDataGridView.DefaultCellStyle.Font)
                Else
                    thedatagridviewfont = getFont(TheDataGridView.Rows(CurrentRow).DefaultCellStyle.Font)
                End If

                If TheDataGridView.Rows(CurrentRow).DefaultCellStyle.ForeColor.IsEmpty Then
                    TheForeColor = getColor(TheDataGridView.DefaultCellStyle.ForeColor)
                Else
                    TheForeColor = getColor(TheDataGridView.Rows(CurrentRow).DefaultCellStyle.ForeColor)
                End If

                TheBackColor = getColor(System.Drawing.Color.White)

                CurrentX = LeftMargin
                If IsCenterOnPage Then
                    CurrentX += (((PageWidth - RightMargin) - LeftMargin) - mColumnPointsWidth(mColumnPoint)) / 2
                End If

                If CurrentRow Mod 2 = 0 Then

                    ' Adds an outline for the whole row across the slice; both branches add the
                    ' same box.
                    cb.Rectangle(CurrentX, PageHeight - CurrentY - RowsHeight(CurrentRow), mColumnPointsWidth(mColumnPoint), RowsHeight(CurrentRow)) 'The last  rowheight added (5) is to hold some more space for the bottom of each row
                Else
                    cb.Rectangle(CurrentX, PageHeight - CurrentY - RowsHeight(CurrentRow), mColumnPointsWidth(mColumnPoint), RowsHeight(CurrentRow))  'The last  rowheight added (5) is to hold some more space for the bottom of each row

                End If


                cb.SetFontAndSize(thedatagridviewfont.BaseFont, thedatagridviewfont.Size)
                cb.BeginText()
                Dim colWidth As Single
                For i = CInt(mColumnPoints(mColumnPoint).GetValue(0)) To CInt(mColumnPoints(mColumnPoint).GetValue(1)) - 1
                    Dim colName As String = dt.Rows(i).Item("ColName")
                    If TheDataGridView.Columns.Item(colName).Visible = False Then
                        Continue For
                    End If
                    Align = 1
                    ' Align ends as 2 for any Right alignment, 1 for any Center one, and 0
                    ' otherwise, which also covers NotSet and the Left values.
                    If TheDataGridView.Columns.Item(colName).DefaultCellStyle.Alignment.ToString.Contains("Right") Then Align = 2 Else If TheDataGridView.Columns.Item(colName).DefaultCellStyle.Alignment.ToString.Contains("Center") Then Align = 1 Else Align = 0

                    colWidth = ColumnsWidth(TheDataGridView.Columns.Item(colName).Index)

                    Dim rect As New System.Drawing.RectangleF(CurrentX, CurrentY, colWidth, RowsHeight(CurrentRow))
                    Dim rect2 As New System.Drawing.RectangleF(CurrentX + 5, CurrentY + 5, colWidth - 5, RowsHeight(CurrentRow) - 5)

                    ' Text sits 5 points in from the cell edge for left and right alignment, or at
                    ' the middle for center, with its baseline 5 points above the row's bottom.
                    cb.ShowTextAligned(Align, TheDataGridView.Rows(CurrentRow).Cells(colName).EditedFormattedValue.ToString, If(Align = 2, CurrentX + colWidth - 5, If(Align = 1, CurrentX + colWidth / 2, CurrentX + 5)), PageHeight - CurrentY - RowsHeight(CurrentRow) + 5, 0)

                    If TheDataGridView.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                        ' Cell outlines join the path and are stroked together with the row box
                        ' after EndText.
                        cb.Rectangle(CurrentX, PageHeight - CurrentY - RowsHeight(CurrentRow), colWidth, RowsHeight(CurrentRow))
                    End If

                    CurrentX = CurrentX + colWidth

                Next
                cb.EndText()
                cb.Stroke()
                CurrentY += RowsHeight(CurrentRow)

                ' The page is full once CurrentY passes 842 - 10 - 10 - 30 = 792; the cursor moves
                ' past this row so the next page starts with the following one, and True is
                ' returned.
                If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                    CurrentRow += 1

                    ' On a full page, the date is written below the last row whenever it is
                    ' enabled.
                    If blnPrintDateTime Then
                        'print only once
                        Dim thedatagridviewfontD As New Drawing.Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                        Dim tthedatagridviewfont As iTextSharp.text.Font
                        tthedatagridviewfont = getFont(thedatagridviewfontD)


                        If strAllAllignement = 1 Then
                            ' Center alignment puts the date at (595 - 10 - 10) / 2 = 287.5,
                            ' measured without the left margin; Far leaves CurrentX at the right
                            ' edge of the row just drawn, so the date ends there.
                            CurrentX = ((PageWidth - RightMargin) - LeftMargin) / 2
                        ElseIf strAllAllignement = 0 Then
                            CurrentX = LeftMargin
                        End If
                        blnDatePrinted = True
                        cb.SetFontAndSize(tthedatagridviewfont.BaseFont, tthedatagridviewfont.Size)
                        cb.BeginText()
                        ' The baseline is one font size, 9 points, below the last row.
                        cb.ShowTextAligned(strAllAllignement, DateTime.Now.ToString, CurrentX, PageHeight - CurrentY - tthedatagridviewfont.Size, 0)
                        cb.EndText()
                    End If
                    If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                        Return True
                    End If


                End If

            End If

            CurrentRow += 1
        End While
        ' When the rows run out on this page, the date goes below the final row.
        If blnPrintDateTime And Not blnDatePrinted Then
            'print only once
            Dim thedatagridviewfontD As New Drawing.Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
            Dim tthedatagridviewfont As iTextSharp.text.Font
            tthedatagridviewfont = getFont(thedatagridviewfontD)

            If strAllAllignement = 1 Then
                CurrentX = ((PageWidth - RightMargin) - LeftMargin) / 2
            ElseIf strAllAllignement = 0 Then
                CurrentX = LeftMargin
            End If
            cb.SetFontAndSize(tthedatagridviewfont.BaseFont, tthedatagridviewfont.Size)
            cb.BeginText()
            cb.ShowTextAligned(strAllAllignement, DateTime.Now.ToString, CurrentX, PageHeight - CurrentY - tthedatagridviewfont.Size, 0)
            cb.EndText()
        End If
        ' Cleared for the next page; the row cursor restarts at 0 because the next slice prints
        ' every row again.
        blnDatePrinted = False
        CurrentRow = 0

        ' Moves to the next column slice; past the last one it wraps to 0 and returns False to end
        ' the run.
        mColumnPoint += 1
        If mColumnPoint = mColumnPoints.Count Then
            mColumnPoint = 0
            Return False
        Else
            Return True
        End If


    End Function
    ''' <summary>
    ''' Produces one page per call and returns True while more pages should follow.
    ''' </summary>
    Public Function DrawDatagridView(ByVal g As System.Drawing.Graphics) As Boolean
        Try
            Dim dt As DataTable

            ' The column order table is rebuilt on every call; Calculate does its work only on the
            ' first call of a run.
            dt = prcFillColOrder()
            blnDatePrinted = False
            Call Calculate(g)

            Dim Continuing As Boolean = True

            ' Pages before the range are walked without output, advancing the counter, row cursor
            ' and slice just as printing would.
            While Not fnIsInRange() And Continuing
                Call DrawEmptyHeader(g, dt)
                Continuing = DrawEmptyRows(g, dt)
            End While

            ' Past the upper bound nothing is drawn and the run ends.
            If fnIsOutOfRange() Then
                Continuing = False
            Else
                If Continuing Then
                    Call DrawHeader(g, dt)
                    Continuing = DrawRows(g, dt)
                End If

                ' After drawing, another page is wanted only while the counter is still in range;
                ' with ToPage 3 (bound 2), the counter is 3 after Page 3, so the run ends.
                If Continuing Then Continuing = fnIsInRange()
            End If

            'Reset class variables related to multi-page print in case where this function called again.
            If Not Continuing Then
                PageNumber = 0
                CurrentRow = 0
                RowsHeight = New List(Of Single)
                ColumnsWidth = New List(Of Single)
                mColumnPoints = New List(Of Integer())
                mColumnPointsWidth = New List(Of Single)
            End If
            '---------------------------------------------------------------

            Return Continuing

        Catch ex As Exception
            ' Errors are shown to the user and end the run as if it had finished, so Export still
            ' closes the file and returns True.
            MessageBox.Show("Operation failed: " & ex.Message.ToString, Application.ProductName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try

    End Function

#End Region


    ''' <summary>
    ''' Writes the whole PDF by setting up the document and then calling DrawDatagridView once per
    ''' page, starting a new PDF page after each, until it returns False. Returns False when an
    ''' exception reaches this method.
    ''' </summary>
    Public Function Export() As Boolean
        Try
            ' The grid's Graphics is used only to measure text, and it is disposed when the loop
            ' ends.
            Using g As Graphics = TheDataGridView.CreateGraphics
            Call prcSetUpDocumentDGV()
            Dim Continued As Boolean = True

            While Continued
                Continued = DrawDatagridView(g)
                doc.NewPage()
            End While
            End Using


            ' Closing the document finishes writing the file.
            If doc.IsOpen Then doc.Close()

            Return True

        Catch Ex As Exception

            ' doc is Nothing when setup failed before the document was created.
            If doc IsNot Nothing AndAlso doc.IsOpen Then doc.Close()
            Return False
        End Try

    End Function
    ''' <summary>
    ''' With AllPages every page is in range; otherwise the counter is compared with the zero-based
    ''' bounds. For example, bounds 1 and 2 accept counter values 1 and 2, which before drawing
    ''' means Page 2 and Page 3.
    ''' </summary>
    Private Function fnIsInRange() As Boolean
        If PrintType = PrintRange.AllPages Then
            Return True
        Else
            If PageNumber >= intFromPage And PageNumber <= intToPage Then
                Return True
            Else
                Return False
            End If
        End If

    End Function
    ''' <summary>
    ''' True only once the counter passes the upper bound, and never with AllPages.
    ''' </summary>
    Private Function fnIsOutOfRange() As Boolean
        If PrintType = PrintRange.AllPages Then
            Return False
        Else
            If PageNumber > intToPage Then
                Return True
            Else
                Return False
            End If
        End If

    End Function
    ''' <summary>
    ''' Counterpart of DrawHeader for skipped pages: it advances the page counter and CurrentY by
    ''' the label, title, subhead and header heights and sets blnWrap, but writes nothing to the
    ''' PDF.
    ''' </summary>
    Private Sub DrawEmptyHeader(ByVal g As Graphics, ByVal dt As DataTable)

        CurrentY = TopMargin 'We are already starting to draw at the top
        'Lets create the header first
        If IsWithPaging Then
            PageNumber += 1
            Dim x As String = "Page " & PageNumber.ToString
            Dim AlignPage As New System.Drawing.StringFormat
            AlignPage.Trimming = StringTrimming.Word
            AlignPage.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit Or StringFormatFlags.NoClip
            AlignPage.Alignment = StringAlignment.Far
            Dim RectTitle As New System.Drawing.RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(x, PageStringFontD).Height)
            CurrentY += g.MeasureString(x, PageStringFontD).Height
        Else
            PageNumber += 1
        End If

        If IsWithTitle Then
            'Now lets draw the title
            Dim AlignTitle As New System.Drawing.StringFormat
            AlignTitle.Trimming = StringTrimming.Word

            If IsCenterOnPage Then
                AlignTitle.Alignment = StringAlignment.Center
            Else
                AlignTitle.Alignment = StringAlignment.Near
            End If

            Dim RectTitle As New System.Drawing.RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFontD).Height)

            Dim x As SizeF = g.MeasureString(TheTitleText, TheTitleFontD)
            Dim drw As New System.Drawing.RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFontD).Height)

            ' The title advance is its height less 10, as in DrawHeader.
            CurrentY += (g.MeasureString(TheTitleText, TheTitleFontD).Height - 10)

        End If

        If IsWithSubHead Then
            'Now lets draw the subhead
            Dim AlignTitle As New System.Drawing.StringFormat
            AlignTitle.Trimming = StringTrimming.Word

            If IsCenterOnPage Then
                AlignTitle.Alignment = StringAlignment.Center
            Else
                AlignTitle.Alignment = StringAlignment.Near
            End If

            Dim lblDraw As New System.Windows.Forms.Label
            lblDraw.AutoSize = True


            lblDraw.Text = TheTitleText
            Dim rct As New System.Drawing.RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFontD).Height)
            ' The subhead advance matches DrawHeader: its height plus 10.
            CurrentY += (g.MeasureString(TheSubHead, TheSubHeadFontD).Height + 10)

        End If


        'Draw columns
        RowHeaderHeight = TheDataGridView.ColumnHeadersHeight
        Dim CurrentX As Single = LeftMargin
        If IsCenterOnPage Then
            CurrentX += (((PageWidth - RightMargin) - LeftMargin) - mColumnPointsWidth(mColumnPoint)) / 2
        End If

        Dim thedatagridviewfontD As Drawing.Font
        thedatagridviewfontD = TheDataGridView.ColumnHeadersDefaultCellStyle.Font
        If thedatagridviewfontD Is Nothing Then
            thedatagridviewfontD = TheDataGridView.DefaultCellStyle.Font
        End If


        Dim Sa As New System.Drawing.StringFormat
        Sa.Trimming = StringTrimming.Word
        Dim colName As String = ""
        blnWrap = False
        Dim colWidth As Single
        ' Only blnWrap comes out of this loop; CurrentY does not change per column.
        For C As Integer = CInt(mColumnPoints(mColumnPoint).GetValue(0)) To CInt(mColumnPoints(mColumnPoint).GetValue(1)) - 1
            colName = dt.Rows(C).Item("ColName")

            If TheDataGridView.Columns.Item(colName).Visible = False Then Continue For

            colWidth = ColumnsWidth(TheDataGridView.Columns(colName).Index)
            Sa.LineAlignment = StringAlignment.Center
            Sa.Alignment = StringAlignment.Center
            Dim rct As New System.Drawing.RectangleF(CurrentX, CurrentY, colWidth, RowHeaderHeight)

            If TheDataGridView.RowHeadersBorderStyle <> Windows.Forms.DataGridViewHeaderBorderStyle.None Then
            End If

            If blnWrap = False Then
                If TheDataGridView.Columns.Item(colName).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                    blnWrap = True
                End If
            End If

            CurrentX = CurrentX + colWidth
        Next
        ' Rows start below the header row, as in DrawHeader.
        CurrentY += RowHeaderHeight

    End Sub
    ''' <summary>
    ''' Counterpart of DrawRows for skipped pages: it walks rows from CurrentRow, adds each row's
    ''' height to CurrentY and breaks the page at the same 792-point threshold. It has the same
    ''' return meaning and slice advance and writes no date.
    ''' </summary>
    Private Function DrawEmptyRows(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
        'Now for every row, draw the cells
        Dim MyPen As New Pen(TheDataGridView.GridColor, 1)

        Dim thedatagridviewfont As System.Drawing.Font

        Dim Sa As New System.Drawing.StringFormat
        Dim Se As New System.Drawing.StringFormat
        Sa.Trimming = StringTrimming.Word
        'Only need this if WrapMode = true for the Column
        If blnWrap = False Then Sa.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit

        While CurrentRow < TheDataGridView.Rows.Count
            If TheDataGridView.Rows(CurrentRow).Visible Then
                thedatagridviewfont = TheDataGridView.Rows(CurrentRow).DefaultCellStyle.Font
                If thedatagridviewfont Is Nothing Then thedatagridviewfont = TheDataGridView.DefaultCellStyle.Font

                Dim rectBackcolor As System.Drawing.RectangleF



                Dim CurrentX As Single = LeftMargin
                If IsCenterOnPage Then
                    CurrentX += (((PageWidth - RightMargin) - LeftMargin) - mColumnPointsWidth(mColumnPoint)) / 2
                End If
                rectBackcolor = New System.Drawing.RectangleF(CurrentX, CurrentY, mColumnPointsWidth(mColumnPoint), RowsHeight(CurrentRow)) 'The last  rowheight added (5) is to hold some more space for the bottom of each row

                Dim colWidth As Single
                For C As Integer = CInt(mColumnPoints(mColumnPoint).GetValue(0)) To CInt(mColumnPoints(mColumnPoint).GetValue(1)) - 1
                    Dim colName As String = dt.Rows(C).Item("ColName")

                    If TheDataGridView.Columns.Item(colName).Visible = False Then Continue For
                    Sa.LineAlignment = StringAlignment.Center

                    If TheDataGridView.Columns.Item(colName).DefaultCellStyle.Alignment.ToString.Contains("Right") Then
                        Sa.Alignment = StringAlignment.Far
                    ElseIf TheDataGridView.Columns.Item(colName).DefaultCellStyle.Alignment.ToString.Contains("Center") Then
                        Sa.Alignment = StringAlignment.Center
                    Else
                        Sa.Alignment = StringAlignment.Near
                    End If

                    colWidth = ColumnsWidth(TheDataGridView.Columns.Item(colName).Index)

                    Dim rect As New System.Drawing.RectangleF(CurrentX, CurrentY, colWidth, RowsHeight(CurrentRow))
                    Dim rect2 As New System.Drawing.RectangleF(CurrentX + 5, CurrentY + 5, colWidth - 5, RowsHeight(CurrentRow) - 5)


                    If TheDataGridView.CellBorderStyle <> Windows.Forms.DataGridViewCellBorderStyle.None Then
                    End If
                    CurrentX = CurrentX + colWidth
                Next
                ' Only this advance decides where the skipped page ends.
                CurrentY += RowsHeight(CurrentRow)



                ' Same break rule as DrawRows: the next page starts at the following row.
                If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                    CurrentRow += 1
                    If blnPrintDateTime And Not blnDatePrinted Then
                        'print only once
                        Dim thedatagridviewfontD As New Drawing.Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                        Se.Alignment = strAllAllignement
                        If strAllAllignement = 1 Then
                            CurrentX = ((PageWidth - RightMargin) - LeftMargin) / 2
                        ElseIf strAllAllignement = 0 Then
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


        ' After the last row, the next slice starts from row 0, as in DrawRows.
        CurrentRow = 0
        mColumnPoint += 1
        If mColumnPoint = mColumnPoints.Count Then
            mColumnPoint = 0
            Return False
        Else
            Return True
        End If

    End Function


End Class
