#Region "Imports"
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
#End Region
''' <summary>
''' Prints a DataGridView onto PrintDocument pages in DisplayIndex order. Columns are split into
''' page-wide slices, and ledger entries are kept on one page unless the ledger-head summary flag is
''' set. Row position, page number and page range are Shared, so every instance reads and moves the
''' same values.
''' </summary>
Public Class clsLedgerDataGridViewPrinter

    Private TheDataGridView As DataGridView
    Dim blnDatePrinted As Boolean

    Private ThePrintDocument As PrintDocument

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

    Private Shared CurrentRow As Integer

    Private PageWidth, PageHeight As Integer

    Private LeftMargin, TopMargin, RightMargin, BottomMargin As Integer

    ' The top Y coordinate of where to print the current row
    Private CurrentY As Single
    Private CurrentEntryY As Single
    ' The height of the header row
    Private RowHeaderHeight As Single

    Private RowsHeight As List(Of Single)
    Private ColumnsWidth As List(Of Single)
    ' The total width of the columns in the DataGridView control
    Private TheDataGridViewWidth As Single

    ' The lists of start and end column IDs per physical page
    Private mColumnPoints As List(Of Integer())
    ' The list of column widths per physical page
    Private mColumnPointsWidth As List(Of Single)
    ' The index of the column in the mColumnPoints and mColumnPointsWidth lists
    Private mColumnPoint As Integer

    Dim blnPrintDateTime As Boolean
    Dim strAllAllignement As StringAlignment
    Dim blnWrap As Boolean

    Dim PageStringFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)

    Dim intEntryHeight As Integer
    Dim dtEntryHeight As DataTable

    Dim IsLedHdWiseSumm As Boolean

    Dim strLedgerType As String
    Public Property PrintDatetime() As Boolean
        Get
            Return blnPrintDateTime
        End Get

        Set(ByVal value As Boolean)
            blnPrintDateTime = value
        End Set
    End Property
    Public Property LedgerType() As String
        Get
            Return strLedgerType
        End Get
        Set(ByVal value As String)
            strLedgerType = value
        End Set
    End Property

    Shared intFromPage As Integer
    Shared intToPage As Integer = -1

    Dim PrintType As Printing.PrintRange

    ''' <summary>
    ''' Advanced only by DrawHeader and DrawEmptyHeader, and only when paging is on. The range tests
    ''' read it.
    ''' </summary>
    Shared PageNumber As Integer
    Public Property proPageNumber() As Integer
        Get
            Return PageNumber
        End Get
        Set(ByVal value As Integer)
            PageNumber = value
        End Set
    End Property
    ''' <summary>
    ''' Sets or Gets the page number to start printing from.
    ''' Default value is 1. And when the value is set to 0, it means print all the pages.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property FromPage() As Integer
        Get

            Return intFromPage
        End Get
        Set(ByVal value As Integer)
            ' Stores the page number less one, to compare with PageNumber before that page's
            ' header adds to it. FromPage = 3 stores 2; after two skipped pages PageNumber is 2,
            ' the range test passes and the third page is drawn.
            If value > 0 Then value -= 1
            intFromPage = value
        End Set
    End Property

    Public Property proPrintType() As Printing.PrintRange
        Get
            Return PrintType
        End Get
        Set(ByVal value As Printing.PrintRange)
            PrintType = value
        End Set
    End Property
    ''' <summary>
    ''' Sets or Gets the page number to stop printing at.
    ''' Default value is 0. When it's set to 0, it means print all pages starting from the page set in FromPage property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ToPage() As Integer
        Get
            Return Math.Max(intToPage, 0)
        End Get
        Set(ByVal value As Integer)
            ' Stores the page number less one. ToPage = 5 stores 4; once page 5 is drawn
            ' PageNumber is 5, the test after drawing fails and printing stops.
            ' Zero or less stores -1, meaning no last page for a Some pages range.
            If value > 0 Then value -= 1 Else value = -1
            intToPage = value
        End Set
    End Property

    Private Function DrawRows(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
        ' Return value is a boolean parameter that indicates whether we reached the end of the rows or not.
        ' We will loop as long as the return value is true
        Dim TheCurrentVisibleColumnIndex As Integer
        Dim TheNextVisibleColumnIndex As Integer
        Dim mLightObj As Font
        Dim GridPen As Pen = New Pen(TheDataGridView.GridColor, 1.0!)

        Dim mPrintFont As Font
        Dim aCS As DataGridViewCellStyle
        Dim cellFont As Font
        Dim TheForeColor As Color
        Dim CellForeColor As Color
        Dim BackColor As Color
        Dim aCellForeColorBrush As SolidBrush
        Dim cellFore As SolidBrush
        Dim TheBackColorBrush_Empty As SolidBrush
        Dim TheBackColorAltBrush_Empty As SolidBrush
        Dim CellBackBrush As SolidBrush
        Dim format1 As New StringFormat()
        Dim format2 As New StringFormat()
        Dim X As Single
        format1.Trimming = StringTrimming.Character
        ' blnWrap comes from the last DrawHeader, so the header must be drawn before the rows of
        ' each page.
        If blnWrap = False Then
            format1.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit
        End If
        While CurrentRow < TheDataGridView.Rows.Count
            If TheDataGridView.Rows(CurrentRow).Visible = True Then

                mPrintFont = TheDataGridView.Rows(CurrentRow).DefaultCellStyle.Font
                If mPrintFont Is Nothing Then mPrintFont = TheDataGridView.DefaultCellStyle.Font


                TheForeColor = TheDataGridView.Rows(CurrentRow).DefaultCellStyle.ForeColor
                If TheForeColor.IsEmpty Then
                    TheForeColor = TheDataGridView.DefaultCellStyle.ForeColor
                End If
                aCellForeColorBrush = New SolidBrush(TheForeColor)
                ' Fixed to white, so both even and odd rows get a white fill and the grid's own
                ' row back colours are not printed.
                BackColor = Color.White
                If BackColor.IsEmpty = True Then
                    TheBackColorBrush_Empty = New SolidBrush(TheDataGridView.DefaultCellStyle.BackColor)
                    TheBackColorAltBrush_Empty = New SolidBrush(TheDataGridView.AlternatingRowsDefaultCellStyle.BackColor)

                Else
                    TheBackColorBrush_Empty = New SolidBrush(BackColor)
                    TheBackColorAltBrush_Empty = New SolidBrush(BackColor)

                End If
                X = LeftMargin
                If IsCenterOnPage Then
                    X += (PageWidth - RightMargin - LeftMargin _
            - mColumnPointsWidth(mColumnPoint)) / 2
                End If
                ' Draw Filled Rectangle behind cells 
                Dim RowRectangle As New RectangleF(X, CurrentY, _
            mColumnPointsWidth(mColumnPoint), CSng(RowsHeight(CurrentRow)))

                If CurrentRow Mod 2 = 0 Then
                    g.FillRectangle(TheBackColorBrush_Empty, RowRectangle)
                Else
                    g.FillRectangle(TheBackColorAltBrush_Empty, RowRectangle)
                End If
                ' Loop through the cells of this row
                TheCurrentVisibleColumnIndex = mColumnPoints(mColumnPoint).GetValue(0)
                TheNextVisibleColumnIndex = (mColumnPoints(mColumnPoint).GetValue(1) - 1) '2020-01-15
                For intColCtr1 As Integer = TheCurrentVisibleColumnIndex To TheNextVisibleColumnIndex
                    Dim ColName As String = dt.Rows(intColCtr1).Item("ColName")

                    Dim CellFont1 As New Font("Arial", 9, FontStyle.Regular)

                    aCS = TheDataGridView.Rows(CurrentRow).Cells(ColName).Style
                    cellFont = aCS.Font
                    CellForeColor = aCS.ForeColor
                    If CellForeColor.IsEmpty Then CellForeColor = TheForeColor
                    cellFore = New SolidBrush(CellForeColor)
                    If cellFont Is Nothing Then cellFont = mPrintFont
                    If cellFore Is Nothing Then cellFore = aCellForeColorBrush

                    If TheDataGridView.Columns(ColName).Visible Then
                        format1.LineAlignment = StringAlignment.Center
                        If (TheDataGridView.Columns(ColName).DefaultCellStyle.Alignment).ToString.Contains("Right") Then
                            format1.Alignment = StringAlignment.Far
                        ElseIf (TheDataGridView.Columns(ColName).DefaultCellStyle.Alignment).ToString.Contains("Center") Then
                            format1.Alignment = StringAlignment.Center
                        Else
                            format1.Alignment = StringAlignment.Near
                        End If

                        format1.Trimming = StringTrimming.Character
                        ' The last setting wins, so cell text is top-aligned.
                        format1.LineAlignment = StringAlignment.Near

                        ' Draw Each Cell in this Row
                        Dim CellRectangle As New RectangleF(X, CurrentY, _
                        ColumnsWidth(TheDataGridView.Columns(ColName).Index), CSng(RowsHeight(CurrentRow)))
                        ' The cell's own back colour is painted over the white row fill.
                        CellBackBrush = New SolidBrush(aCS.BackColor)
                        g.FillRectangle(CellBackBrush, CellRectangle.X, CellRectangle.Y, _
                        CellRectangle.Width, CellRectangle.Height)
                        CellBackBrush.Dispose()
                        g.DrawString(TheDataGridView.Rows(CurrentRow).Cells(ColName).EditedFormattedValue.ToString(), _
                        cellFont, cellFore, CellRectangle, format1)

                        If TheDataGridView.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                            g.DrawRectangle(GridPen, X, CurrentY, _
                            ColumnsWidth(TheDataGridView.Columns(ColName).Index), RowsHeight(CurrentRow))
                        End If

                        X += ColumnsWidth(TheDataGridView.Columns(ColName).Index)
                    End If
                    CellFont1.Dispose()
                    cellFore.Dispose()
                Next
                If RowsHeight(CurrentRow) > 20 Then
                    CurrentY += RowsHeight(CurrentRow) 'Size.Height
                Else
                    CurrentY += RowsHeight(CurrentRow) 'Size.Height
                End If
                ' Page limit, in the same units as the page size. With height 1100 and both
                ' margins 100, a row ending past 870 closes the page.
                If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                    ' Moves past the row just drawn before returning, so the next page starts on
                    ' the following row. The increment below is not reached on this path.
                    CurrentRow = CurrentRow + 1
                    If blnPrintDateTime = True Then
                        Dim PageStringFont As New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Point)
                        format2.Alignment = strAllAllignement
                        If strAllAllignement = StringAlignment.Center Then
                            ' Half the printable width, not offset by the left margin; with
                            ' centred alignment the stamp is centred on that point. The stamp sits
                            ' 35 below the last row.
                            X = (PageWidth - RightMargin - LeftMargin) / 2
                        ElseIf strAllAllignement = StringAlignment.Near Then
                            X = LeftMargin
                        End If
                        ' Marks the stamp as drawn, so the end-of-data stamp below is not added to
                        ' this page again.
                        blnDatePrinted = True
                        g.DrawString(Date.Now.ToString, PageStringFont, Brushes.Black, X, CurrentY + 35, format2)

                    End If
                    If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                        Return (True)
                    End If

                End If
            End If
            CurrentRow += 1 ' Increment the row counter
            ' Keeps an entry together. When the next row starts an entry, the whole entry's height
            ' is measured. If it would pass the page limit, the page ends here and the entry
            ' starts the next page.
            If Not IsLedHdWiseSumm Then
                If CurrentRow < TheDataGridView.Rows.Count Then
                    ' An entry starts at a row with both Entry Date and Entry No filled; rows with
                    ' both null are its continuation lines. The grid must have both columns, or
                    ' the lookup by name throws.
                    If Not IsDBNull(TheDataGridView.Rows(CurrentRow).Cells("Entry Date").Value) And Not IsDBNull(TheDataGridView.Rows(CurrentRow).Cells("Entry No").Value) Then

                        ' DataSource is read as a DataTable; its row count bounds the scan in
                        ' fnGetEntryHeight.
                        dtEntryHeight = TheDataGridView.DataSource
                        intEntryHeight = fnGetEntryHeight(dtEntryHeight, CurrentRow)
                        CurrentEntryY = CurrentY + intEntryHeight
                        If CInt(CurrentEntryY) > PageHeight - TopMargin - BottomMargin - 30 Then
                            If blnPrintDateTime = True Then
                                mLightObj = New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Point)
                                format2.Alignment = strAllAllignement
                                If strAllAllignement = StringAlignment.Center Then
                                    X = (PageWidth - RightMargin - LeftMargin) / 2
                                ElseIf strAllAllignement = StringAlignment.Near Then
                                    X = LeftMargin
                                End If
                                blnDatePrinted = True
                                g.DrawString(Date.Now.ToString, mLightObj, Brushes.Black, X, CurrentY + 35, format2)
                            End If
                            If CInt(CurrentEntryY) > PageHeight - TopMargin - BottomMargin - 30 Then
                                Return (True)
                            End If

                        End If
                    End If
                End If
            End If

        End While

        ' Stamps the last page if no page break has already drawn one there.
        If blnPrintDateTime = True And blnDatePrinted = False Then
            Dim PageStringFont As Font = New Font("Arial", 9, FontStyle.Regular, GraphicsUnit.Point)
            format2.Alignment = strAllAllignement
            If strAllAllignement = StringAlignment.Center Then
                X = (PageWidth - RightMargin - LeftMargin) / 2
            ElseIf strAllAllignement = StringAlignment.Near Then
                X = LeftMargin
            End If
            g.DrawString(Date.Now.ToString, PageStringFont, Brushes.Black, X, CurrentY + 35, format2)
        End If
        blnDatePrinted = False
        ' If rows all rows printed from datatable then set current row no as 0 again.
        ' so that it can used for page on which printing to be started
        CurrentRow = 0
        ' Every row has now been printed for this column slice. Rows start over for the next
        ' slice, so a wide grid prints all rows of the first columns before any of the next.
        mColumnPoint += 1 'when total row printling done for current page then by one increment column point for next page printing.
        ' False only after the last slice; the slice index resets for the next print.
        If mColumnPoint = mColumnPoints.Count Then
            ' Have printed all the rows and all the columns of the DataGridView control
            ' Set the column point to 0 again so that it can be used for next print.
            mColumnPoint = 0
            Return (False)
        Else
            ' Have printed all rows but not all columns
            ' Return true to initialise another loop
            Return (True)
        End If
    End Function


    ''' <summary>
    ''' Lays out a page exactly as DrawRows does but draws nothing, so pages before the chosen range
    ''' end on the same rows. Any change to row heights, the page limit or the entry rule in
    ''' DrawRows must be copied here, or page numbers shift.
    ''' </summary>
    Private Function DrawEmptyRows(ByVal g As Graphics, ByVal dt As DataTable) As Boolean
        ' Return value is a boolean parameter that indicates whether we reached the end of the rows or not.
        ' We will loop as long as the return value is true
        Dim TheCurrentVisibleColumnIndex As Integer
        Dim TheNextVisibleColumnIndex As Integer
        Dim mLightObj As Font
        Dim GridPen As Pen = New Pen(TheDataGridView.GridColor, 1.0!)

        Dim mPrintFont As Font
        Dim aCS As DataGridViewCellStyle
        Dim cellFont As Font
        Dim format1 As New StringFormat()
        Dim format2 As New StringFormat()
        format1.Trimming = StringTrimming.Word
        If blnWrap = False Then
            format1.FormatFlags = StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit
        End If
        While CurrentRow < TheDataGridView.Rows.Count
            Dim X As Single
            If TheDataGridView.Rows(CurrentRow).Visible = True Then


                X = LeftMargin
                If IsCenterOnPage Then
                    X += (PageWidth - RightMargin - LeftMargin _
            - mColumnPointsWidth(mColumnPoint)) / 2
                End If
                Dim RowRectangle As New RectangleF(X, CurrentY, _
            mColumnPointsWidth(mColumnPoint), RowsHeight(CurrentRow))
                Dim CellRectangle As RectangleF
                Dim ColWidth As Single
                ' Loop through the cells of this row
                TheCurrentVisibleColumnIndex = mColumnPoints(mColumnPoint).GetValue(0)
                TheNextVisibleColumnIndex = (mColumnPoints(mColumnPoint).GetValue(1) - 1) '2020-01-15
                For intColCtr1 As Integer = TheCurrentVisibleColumnIndex To TheNextVisibleColumnIndex
                    Dim ColName As String = dt.Rows(intColCtr1).Item("ColName")

                    aCS = TheDataGridView.Rows(CurrentRow).Cells(intColCtr1).Style
                    cellFont = aCS.Font

                    If cellFont Is Nothing Then cellFont = mPrintFont

                    If TheDataGridView.Columns(ColName).Visible Then
                        format1.LineAlignment = StringAlignment.Center
                        If (TheDataGridView.Columns(ColName).DefaultCellStyle.Alignment).ToString.Contains("Right") Then
                            format1.Alignment = StringAlignment.Far
                        ElseIf (TheDataGridView.Columns(ColName).DefaultCellStyle.Alignment).ToString.Contains("Center") Then
                            format1.Alignment = StringAlignment.Center
                        Else
                            format1.Alignment = StringAlignment.Near
                        End If
                        ColWidth = ColumnsWidth(TheDataGridView.Columns(ColName).Index)
                        CellRectangle = New RectangleF(X, CurrentY, _
                        ColWidth, RowsHeight(CurrentRow))
                        If TheDataGridView.CellBorderStyle <> DataGridViewCellBorderStyle.None Then
                        End If
                        X += ColWidth
                    End If

                Next
                CurrentY += RowsHeight(CurrentRow) 'Size.Height

                If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                    CurrentRow = CurrentRow + 1
                    If blnPrintDateTime = True And blnDatePrinted = False Then
                        Dim PageStringFont As Font = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                        format2.Alignment = strAllAllignement
                        If strAllAllignement = StringAlignment.Center Then
                            X = (PageWidth - RightMargin - LeftMargin) / 2
                        ElseIf strAllAllignement = StringAlignment.Near Then
                            X = LeftMargin
                        End If
                    End If
                    If CInt(CurrentY) > PageHeight - TopMargin - BottomMargin - 30 Then
                        Return (True)
                    End If

                End If
            End If
            CurrentRow += 1 ' Increment the row counter
            If Not IsLedHdWiseSumm Then
                If CurrentRow < TheDataGridView.Rows.Count Then
                    If Not IsDBNull(TheDataGridView.Rows(CurrentRow).Cells("Entry Date").Value) And Not IsDBNull(TheDataGridView.Rows(CurrentRow).Cells("Entry No").Value) Then
                        dtEntryHeight = TheDataGridView.DataSource
                        intEntryHeight = fnGetEntryHeight(dtEntryHeight, CurrentRow)
                        CurrentEntryY = CurrentY + intEntryHeight
                        If CInt(CurrentEntryY) > PageHeight - TopMargin - BottomMargin - 30 Then
                            If blnPrintDateTime = True And blnDatePrinted = False Then
                                mLightObj = New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
                                format2.Alignment = strAllAllignement
                                If strAllAllignement = StringAlignment.Center Then
                                    X = (PageWidth - RightMargin - LeftMargin) / 2
                                ElseIf strAllAllignement = StringAlignment.Near Then
                                    X = LeftMargin
                                End If

                            End If
                            If CInt(CurrentEntryY) > PageHeight - TopMargin - BottomMargin - 30 Then
                                Return (True)
                            End If

                        End If
                    End If
                End If
            End If
        End While

        ' If rows all rows printed from datatable then set current row no as 0 again.
        ' so that it can used for page on which printing to be started
        CurrentRow = 0
        mColumnPoint += 1 'when total row printling done for current page then by one increment column point for next page printing.
        If mColumnPoint = mColumnPoints.Count Then
            ' Have printed all the rows and all the columns of the DataGridView control
            ' Set the column point to 0 again so that it can be used for next print.
            mColumnPoint = 0
            Return (False)
        Else
            ' Have printed all rows but not all columns
            ' Return true to initialise another loop
            Return (True)
        End If
    End Function

    ''' <summary>
    ''' Lays out one page per call. Returns True while another page remains, and False when done or
    ''' on error. On False the shared position and size lists are cleared for the next print.
    ''' </summary>
    Public Function DrawDatagridView(ByVal g As Graphics) As Boolean
        Try
            ' Initialise test Variable as true
            Dim TestValue As Boolean = True
            Dim dtRWs As DataTable
            ' Display-ordered column table, rebuilt on each call.
            dtRWs = prcFillColOrder()

            blnDatePrinted = False
            ' Calculate the Columns and Rows sizes.
            Calculate(g)

            ' Lay out the pages before the requested range without drawing them
            While fnIsInRange() = False And TestValue = True
                DrawEmptyHeader(g, dtRWs)
                TestValue = DrawEmptyRows(g, dtRWs)
            End While

            ' ToPage may already be passed, e.g. when the data ran out during skipping.
            If fnIsOutOfRange() = False Then
                If TestValue = True Then
                    DrawHeader(g, dtRWs)
                    TestValue = DrawRows(g, dtRWs)
                End If
                If TestValue = True Then
                    ' After drawing, stop if the next page would fall past ToPage.
                    TestValue = fnIsInRange()
                End If
            Else
                TestValue = False
            End If
            ' Clears state so the next print starts from row 0 and page 1.
            If TestValue = False Then
                ' Reset variables
                PageNumber = 0
                CurrentRow = 0
                RowsHeight = New List(Of Single)()
                ColumnsWidth = New List(Of Single)()
                mColumnPoints = New List(Of Integer())()
                mColumnPointsWidth = New List(Of Single)()
            End If
            Return TestValue
        Catch Ex As Exception
            ' Any exception ends the print after a message.
            MessageBox.Show("Operation failed: " + Ex.Message.ToString, Application.ProductName + " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return False
        End Try
    End Function
    ''' <summary>
    ''' Height of the entry starting at intRIndex: that row plus each following row whose Entry Date
    ''' and Entry No are both null, stopping at the first other row. Each line counts the start
    ''' row's height, so a 22-high start row with two continuation lines gives 66. A null table
    ''' gives 0.
    ''' </summary>
    Public Function fnGetEntryHeight(ByVal dt As DataTable, ByVal intRIndex As Integer) As Integer
        Dim intEHeight As Integer
        Try
            If dt IsNot Nothing Then
                Dim i As Integer
                For i = intRIndex To dt.Rows.Count - 1
                    If i = intRIndex Then
                        intEHeight = intEHeight + TheDataGridView.Rows(intRIndex).Height
                    ElseIf IsDBNull(TheDataGridView.Rows(i).Cells("Entry Date").Value) And IsDBNull(TheDataGridView.Rows(i).Cells("Entry No").Value) Then

                        intEHeight = intEHeight + TheDataGridView.Rows(intRIndex).Height
                    Else
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            ' Any failure gives 0, which lets the entry break across pages.
            intEHeight = 0
        End Try
        Return intEHeight
    End Function

    ''' <summary>
    ''' Determines whether or not the current page number is between the set range of pages to be printed.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function fnIsInRange() As Boolean
        ' PageNumber here counts headers already laid out, not the page about to be drawn. Any
        ' range other than AllPages uses FromPage and ToPage.
        If PrintType = Printing.PrintRange.AllPages Then
            Return True
        ElseIf PageNumber >= intFromPage And ((intToPage < 0 And PrintType = Printing.PrintRange.SomePages) Or PageNumber <= Math.Max(intToPage, 0)) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' True once the count of laid-out pages passes ToPage, so nothing more is drawn.
    ''' </summary>
    Private Function fnIsOutOfRange() As Boolean
        If PrintType = Printing.PrintRange.AllPages Then
            Return False
        ElseIf Not (intToPage < 0 And PrintType = Printing.PrintRange.SomePages) And PageNumber > Math.Max(intToPage, 0) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Page size and margins are read here from DefaultPageSettings and kept. Later changes to
    ''' those settings do not reach this instance.
    ''' </summary>
    Public Sub New(ByVal aDataGridView As DataGridView, ByVal aPrintDocument As PrintDocument, ByVal CenterOnPage As Boolean, _
    ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleColor As Color, ByVal WithPaging As Boolean, ByVal blnWithSubHead As Boolean, ByVal StrSubHead As String, PrintCurrentDateTime As Boolean, ByVal AllignMent As StringAlignment, Optional ByVal blnIsLedHdWiseSumm As Boolean = False)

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
        IsLedHdWiseSumm = blnIsLedHdWiseSumm
        TheSubHeadFont = New Font("Times New Roman", 10, FontStyle.Bold, GraphicsUnit.Point)
        ' Zero restarts the page count. Being Shared, it resets the count
        ' for every instance.
        PageNumber = 0

        RowsHeight = New List(Of Single)()
        ColumnsWidth = New List(Of Single)()
        mColumnPoints = New List(Of Integer())()
        mColumnPointsWidth = New List(Of Single)()

        ' Landscape swaps the paper's width and height. PaperSize and Margins are both in
        ' hundredths of an inch.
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

    ' The function that calculates the height of each row, and the column ranges of each page
    Private Sub Calculate(ByVal g As Graphics)
        ' Runs only while no column slices exist, so sizes and column slices are worked out once
        ' per print and reused for every page.
        If mColumnPoints.Count <> 0 Then
            Return
        End If
        ' This should be done once at the beginning
        Dim TheSize, TheHeaderSize As SizeF
        TheHeaderSize = New SizeF()
        ' Will save at the end the total size of the DataGridView control
        TheDataGridViewWidth = 0

        ' Loop through the DataGridView rows
        Dim mPrintFont As Font
        Dim ColumnWidth As Single
        Dim i As Integer ' Current index of the column
        For colcounter As Integer = 0 To TheDataGridView.Columns.Count - 1
            ' First priority goes to the column header style, then the default cell style
            mPrintFont = TheDataGridView.ColumnHeadersDefaultCellStyle.Font
            If mPrintFont Is Nothing Then mPrintFont = TheDataGridView.DefaultCellStyle.Font
            TheHeaderSize = g.MeasureString(TheDataGridView.Columns(colcounter).HeaderText, mPrintFont)
            ColumnWidth = TheDataGridView.Columns(colcounter).Width
            ' Get the height of the Header Row
            RowHeaderHeight = TheHeaderSize.Height
            ' We have to check Every Height of each cell in this column
            ' loop through the rows
            For rowcounter As Integer = 0 To TheDataGridView.Rows.Count - 1
                ' First priority goes to the row style, then the default cell style
                mPrintFont = TheDataGridView.Rows(rowcounter).DefaultCellStyle.Font
                If mPrintFont Is Nothing Then mPrintFont = TheDataGridView.DefaultCellStyle.Font


                TheSize = g.MeasureString("Anything", mPrintFont)
                RowHeaderHeight = TheDataGridView.Rows(rowcounter).Height
                ' One entry per row is added for every column, so the list holds Rows.Count times
                ' Columns.Count heights. Indices below Rows.Count are the row heights used when
                ' drawing.
                RowsHeight.Add(RowHeaderHeight)

                TheSize = g.MeasureString(TheDataGridView.Rows(rowcounter).Cells(colcounter).EditedFormattedValue.ToString(), mPrintFont)
            Next rowcounter
            ' Printed widths are padded: Particulars by 20, and CREDIT, DEBIT and BALANCE by 5.
            ' ColumnsWidth is indexed by the column's collection index.
            If TheDataGridView.Columns(colcounter).Name = "Particulars" Then
                ColumnWidth += 20
            ElseIf TheDataGridView.Columns(colcounter).Name = "CREDIT" Or TheDataGridView.Columns(colcounter).Name = "DEBIT" Or TheDataGridView.Columns(colcounter).Name = "BALANCE" Then
                ColumnWidth += 5
            End If

            ' Adding the column width to the total DataGridView width

            If (TheDataGridView.Columns(colcounter).Visible) Then
                TheDataGridViewWidth += ColumnWidth
            End If
            ' Saving the width so we can reuse it when drawing
            ColumnsWidth.Add(ColumnWidth)
        Next colcounter
        ' Get How many page(s) are needed to print the columns of the DataGridView in the paper width

        ' Which columns to print on which pages?
        ' Each item of mColumnPoints holds the start and end column ids which can be printed on one page

        ' Did you know that you can delete a column from the DataGridView, and it still
        ' exists in the columns collection. It's IMPORTANT to be known to avoid bugs like ID out of range.
        Dim TheCurrentVisibleColumnIndex As Integer = 0
        Dim TheNextVisibleColumnIndex As Integer
        Dim TheDataGridViewWidth_new As Single
        Dim PageWidth_new As Single
        Dim dtOrder As DataTable = prcFillColOrder()
        ' The first slice starts at the first visible column.
        For i = 0 To TheDataGridView.Columns.Count - 1
            If fnDisplayColumn(dtOrder, i).Visible = True Then
                TheCurrentVisibleColumnIndex = i
                Exit For
            End If
        Next

        ' End of the only slice when no split is needed: one past the last visible column.
        TheNextVisibleColumnIndex = TheDataGridView.Columns.Count
        For i = TheDataGridView.Columns.Count - 1 To 0 Step -1
            If fnDisplayColumn(dtOrder, i).Visible = True Then
                TheNextVisibleColumnIndex = i + 1
                Exit For
            End If
        Next
        ' New added
        TheDataGridViewWidth_new = TheDataGridViewWidth
        PageWidth_new = PageWidth - LeftMargin - RightMargin

        ' Fills page-wide slices in display order. With printable width 700 and visible widths
        ' 300, 250 and 200, the first two fit (550) but 750 does not. So slice {0, 2} with width
        ' 550 is stored, and the next slice starts at column 2 with 200.
        If TheDataGridViewWidth > PageWidth - LeftMargin - RightMargin Then
            TheDataGridViewWidth_new = 0
            For i = 0 To TheDataGridView.Columns.Count - 1
                If fnDisplayColumn(dtOrder, i).Visible = True Then
                    TheDataGridViewWidth_new = TheDataGridViewWidth_new + ColumnsWidth(fnDisplayColumn(dtOrder, i).Index)
                    If TheDataGridViewWidth_new > PageWidth_new Then
                        TheDataGridViewWidth_new -= ColumnsWidth(fnDisplayColumn(dtOrder, i).Index)
                        mColumnPoints.Add(New Integer() {TheCurrentVisibleColumnIndex, TheNextVisibleColumnIndex})
                        mColumnPointsWidth.Add(TheDataGridViewWidth_new)
                        TheCurrentVisibleColumnIndex = i
                        TheDataGridViewWidth_new = ColumnsWidth(fnDisplayColumn(dtOrder, i).Index)
                    End If
                End If
                ' Keeps the end one past the last column checked.
                TheNextVisibleColumnIndex = i + 1
            Next
        End If
        ' The last slice, or the only one, is always added, so mColumnPoints is never empty after
        ' Calculate.
        mColumnPoints.Add(New Integer() {TheCurrentVisibleColumnIndex, TheNextVisibleColumnIndex})
        mColumnPointsWidth.Add(TheDataGridViewWidth_new)
        ' Variable mColumnPoint is used as a data member
        ' We will use it to determine at which column we are
        mColumnPoint = 0
    End Sub

    Private Function fnDisplayColumn(ByVal dt As DataTable, ByVal intPos As Integer) As DataGridViewColumn
        Return TheDataGridView.Columns(CStr(dt.Rows(intPos).Item("ColName")))
    End Function

    ''' <summary>
    ''' Returns each column's index, display index and name, sorted by DisplayIndex, so a row's
    ''' position in the result is its display position.
    ''' </summary>
    Public Function prcFillColOrder() As DataTable
        Dim dtTriColumnOrder As Data.DataTable = New Data.DataTable
        Dim drTemp As Data.DataRow
        With dtTriColumnOrder.Columns
            .Add(New System.Data.DataColumn("ind", GetType(Long)))
            .Add(New System.Data.DataColumn("Dispind", GetType(Long)))
            .Add(New System.Data.DataColumn("ColName", GetType(String)))
        End With
        For intCtr1 As Integer = 0 To TheDataGridView.Columns.Count - 1
            drTemp = dtTriColumnOrder.NewRow()

            With drTemp
                ' DataTable column names match here without regard to case, so Ind and DispInd
                ' reach ind and Dispind.
                .Item("Ind") = intCtr1

                .Item("DispInd") = TheDataGridView.Columns(intCtr1).DisplayIndex
                .Item("ColName") = TheDataGridView.Columns(intCtr1).Name

            End With


            dtTriColumnOrder.Rows.Add(drTemp)

        Next

        dtTriColumnOrder.DefaultView.Sort = "DispInd"
        Return dtTriColumnOrder.DefaultView.ToTable

    End Function

    ' The function that draws the header row.
    ' Since the user may choose not to print the header, this function is a separate one.
    Private Sub DrawHeader(ByVal g As Graphics, ByVal dt As DataTable)
        ' Will save at the end the top Y coordinate where the row is finished printing on the current page
        Dim TheCurrentVisibleColumnIndex As Integer
        Dim TheNextVisibleColumnIndex As Integer
        ' Each page starts at the top margin. The page number is counted here, so this must run
        ' before the rows of every page.
        CurrentY = TopMargin
        If IsWithPaging Then
            PageNumber += 1

            Dim PageString As String = "Page " + PageNumber.ToString()

            Dim format2 As New StringFormat()
            format2.Trimming = StringTrimming.Word
            format2.FormatFlags = StringFormatFlags.LineLimit Or StringFormatFlags.NoClip Or StringFormatFlags.NoWrap
            format2.Alignment = StringAlignment.Far
            Dim PageRectangle As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(PageString, PageStringFont).Height)
            g.DrawString(PageString, PageStringFont, New SolidBrush(Color.Black), PageRectangle, format2)

            CurrentY += g.MeasureString(PageString, PageStringFont).Height
        End If

        If IsWithTitle Then

            Dim format1 As New StringFormat
            format1.Trimming = StringTrimming.Word
            If IsCenterOnPage Then format1.Alignment = StringAlignment.Center Else format1.Alignment = StringAlignment.Near
            Dim TitleCaptionRectangle As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            g.DrawString(TheTitleText, TheTitleFont, New SolidBrush(TheTitleColor), TitleCaptionRectangle, format1)

            CurrentY += g.MeasureString(TheTitleText, TheTitleFont).Height
        End If

        If IsWithSubHead Then

            Dim format2 As New StringFormat
            format2.Trimming = StringTrimming.Word
            If IsCenterOnPage Then format2.Alignment = StringAlignment.Center Else format2.Alignment = StringAlignment.Near
            Dim SubHead As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)
            g.DrawString(TheSubHead, TheSubHeadFont, New SolidBrush(TheTitleColor), SubHead, format2)



            CurrentY += g.MeasureString(TheSubHead, TheSubHeadFont).Height
        End If

        ' The header row uses the grid's header height, not the measured text.
        RowHeaderHeight = TheDataGridView.ColumnHeadersHeight
        ' The left X coordinate of where to print the columns
        Dim X As Single = LeftMargin
        If IsCenterOnPage Then
            ' Centres the slice in the printable width. Page width 850, margins 100, slice 550: X
            ' = 100 + (650 - 550) / 2 = 150.
            X += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
        End If
        ' We need two objects to draw the header: A ForeColor, and BackColor Brush
        Dim HeaderForeColor As Color = TheDataGridView.ColumnHeadersDefaultCellStyle.ForeColor
        If HeaderForeColor.IsEmpty Then
            HeaderForeColor = TheDataGridView.DefaultCellStyle.ForeColor
        End If
        Dim HeaderForeBrush As SolidBrush = New SolidBrush(HeaderForeColor)
        Dim HeaderBackColor As Color = Color.White
        If HeaderBackColor.IsEmpty Then
            HeaderBackColor = TheDataGridView.DefaultCellStyle.BackColor
        End If
        Dim HeaderBackBrush As SolidBrush = New SolidBrush(HeaderBackColor)

        Dim GridPen As Pen = New Pen(TheDataGridView.GridColor, 1.0!)
        Dim HeaderFont As Font = TheDataGridView.ColumnHeadersDefaultCellStyle.Font
        If HeaderFont Is Nothing Then
            HeaderFont = TheDataGridView.DefaultCellStyle.Font
        End If

        Dim RowRectangle As New RectangleF(X, CurrentY, mColumnPointsWidth(mColumnPoint), RowHeaderHeight)
        g.FillRectangle(HeaderBackBrush, RowRectangle)

        ' Now: Print each column starting from the first one but do not exceed the page width.
        ' mColumnPoint = 0 is the start;
        Dim HeaderFormat As StringFormat
        HeaderFormat = New StringFormat
        HeaderFormat.Trimming = StringTrimming.Word
        Dim mColName As String = ""
        Dim ColWidth As Single
        ' Recomputed for each slice: wrapping is on for the page when any visible column in it has
        ' WrapMode True.
        blnWrap = False
        ' loop through the columns
        TheCurrentVisibleColumnIndex = mColumnPoints(mColumnPoint).GetValue(0)
        TheNextVisibleColumnIndex = (mColumnPoints(mColumnPoint).GetValue(1) - 1) '2020-01-15
        For intColCtr1 As Integer = TheCurrentVisibleColumnIndex To TheNextVisibleColumnIndex
            ' Get the name of the column
            mColName = dt.Rows(intColCtr1).Item("ColName")
            ' since we can print a column with different width from the original width in the DataGridView, let's save it
            If TheDataGridView.Columns(mColName).Visible Then
                ColWidth = ColumnsWidth(TheDataGridView.Columns(mColName).Index)
                HeaderFormat.LineAlignment = StringAlignment.Center
                HeaderFormat.Alignment = StringAlignment.Center
                Dim CellRectangle As New RectangleF(X, CurrentY, ColWidth, RowHeaderHeight)
                g.DrawString(TheDataGridView.Columns(mColName).HeaderText, HeaderFont, HeaderForeBrush, CellRectangle, HeaderFormat)
                If TheDataGridView.ColumnHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
                    g.DrawRectangle(GridPen, X, CurrentY, ColWidth, RowHeaderHeight)
                End If
                'Wrapping is Enabled when at least one column has a True wrap mode.
                If blnWrap = False Then
                    If TheDataGridView.Columns(mColName).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                        blnWrap = True
                    End If
                End If
                X += ColWidth
            End If
        Next

        CurrentY += RowHeaderHeight
        ' Now we adjusted the CurrentY to the bottom of the header row
    End Sub

    ''' <summary>
    ''' Mirrors DrawHeader without drawing. It must advance PageNumber, CurrentY and blnWrap by the
    ''' same amounts, since skipped pages rely on it to land on the same rows.
    ''' </summary>
    Private Sub DrawEmptyHeader(ByVal g As Graphics, ByVal dt As DataTable)
        ' Will save at the end the top Y coordinate where the row is finished printing on the current page
        Dim TheCurrentVisibleColumnIndex As Integer
        Dim TheNextVisibleColumnIndex As Integer
        CurrentY = TopMargin
        If IsWithPaging Then
            PageNumber += 1

            Dim PageString As String = "Page " + PageNumber.ToString()

            Dim format2 As New StringFormat()
            format2.Trimming = StringTrimming.Word
            format2.FormatFlags = StringFormatFlags.LineLimit Or StringFormatFlags.NoClip Or StringFormatFlags.NoWrap
            format2.Alignment = StringAlignment.Far
            Dim PageRectangle As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(PageString, PageStringFont).Height)

            CurrentY += g.MeasureString(PageString, PageStringFont).Height
        End If

        If IsWithTitle Then

            Dim format1 As New StringFormat
            format1.Trimming = StringTrimming.Word
            If IsCenterOnPage Then format1.Alignment = StringAlignment.Center Else format1.Alignment = StringAlignment.Near
            Dim TitleCaptionRectangle As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)

            CurrentY += g.MeasureString(TheTitleText, TheTitleFont).Height
        End If

        If IsWithSubHead Then

            Dim format2 As New StringFormat
            format2.Trimming = StringTrimming.Word
            If IsCenterOnPage Then format2.Alignment = StringAlignment.Center Else format2.Alignment = StringAlignment.Near
            Dim SubHead As New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, g.MeasureString(TheTitleText, TheTitleFont).Height)


            CurrentY += g.MeasureString(TheSubHead, TheSubHeadFont).Height
        End If

        RowHeaderHeight = TheDataGridView.ColumnHeadersHeight

        ' The left X coordinate of where to print the columns
        Dim X As Single = LeftMargin
        If IsCenterOnPage Then
            X += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
        End If

        Dim GridPen As Pen = New Pen(TheDataGridView.GridColor, 1.0!)
        Dim HeaderFont As Font = TheDataGridView.ColumnHeadersDefaultCellStyle.Font
        If HeaderFont Is Nothing Then
            HeaderFont = TheDataGridView.DefaultCellStyle.Font
        End If

        Dim RowRectangle As New RectangleF(X, CurrentY, mColumnPointsWidth(mColumnPoint), RowHeaderHeight)


        ' Now: Lay out each column starting from the first one but do not exceed the page width.
        ' mColumnPoint = 0 is the start;
        Dim HeaderFormat As StringFormat
        HeaderFormat = New StringFormat
        HeaderFormat.Trimming = StringTrimming.Word
        Dim mColName As String = ""
        Dim ColWidth As Single
        blnWrap = False
        ' loop through the columns
        TheCurrentVisibleColumnIndex = mColumnPoints(mColumnPoint).GetValue(0)
        TheNextVisibleColumnIndex = (mColumnPoints(mColumnPoint).GetValue(1) - 1) '2020-01-15
        For intColCtr1 As Integer = TheCurrentVisibleColumnIndex To TheNextVisibleColumnIndex
            ' Get the name of the column
            mColName = dt.Rows(intColCtr1).Item("ColName")
            If TheDataGridView.Columns(mColName).Visible Then
                ColWidth = ColumnsWidth(TheDataGridView.Columns(mColName).Index)
                HeaderFormat.LineAlignment = StringAlignment.Center
                HeaderFormat.Alignment = StringAlignment.Center

                Dim CellRectangle As New RectangleF(X, CurrentY, ColWidth, RowHeaderHeight)

                If TheDataGridView.RowHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then
                End If
                'Wrapping is Enabled when at least one column has a True wrap mode.
                If blnWrap = False Then
                    If TheDataGridView.Columns(mColName).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                        blnWrap = True
                    End If
                End If
                X += ColWidth
            End If
        Next

        CurrentY += RowHeaderHeight
        ' Now we adjusted the CurrentY to the bottom of the header row
    End Sub

End Class
