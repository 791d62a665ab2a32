Imports System.Drawing.Printing
''' <summary>
''' Prints a DataGridView onto PrintDocument pages, one page per DrawDatagridView call: page number,
''' title, sub head, sub-sub head, column headers in DisplayIndex order, the rows and the date line.
''' Columns wider than the page are split into page-wide bands; each band prints all rows before the
''' next starts. Pages before FromPage are laid out without drawing, and the job ends after ToPage.
''' </summary>
Public Class clsDataGridViewPrinter

    Private TheDataGridView As DataGridView ' The DataGridView Control which will be printed
    Private ThePrintDocument As PrintDocument
    Private IsCenterOnPage As Boolean
    Private IsWithTitle As Boolean
    Private IsWithSubHead As Boolean
    Private IsWithPaging As Boolean
    Private TheTitleText As String
    Private TheSubHead As String
    Private TheTitleFont As Font
    Protected TheSubHeadFont As Font
    Protected TheTitleColor As Color
    Private blnPrintDateTime As Boolean
    Private strAllAllignement As StringAlignment
    Protected PageWidth, PageHeight, LeftMargin, TopMargin, RightMargin, BottomMargin As Integer
    Protected CurrentY As Single
    Protected PageNumber As Integer
    Private CurrentRow As Integer
    ' Visible columns in DisplayIndex order; each band {from, to} indexes this list, to exclusive.
    Private lstColumns As List(Of DataGridViewColumn)
    Protected mColumnPoints As List(Of Integer())
    Private mColumnPointsWidth As List(Of Single)
    Private mColumnPoint As Integer
    Private PageStringFont As New Font("Times New Roman", 9, FontStyle.Regular, GraphicsUnit.Point)
    Private blnWithSubSubHead As Boolean
    Private strSubSubHead As String
    Private strImgpath As String
    Private intFromPage, intToPage As Integer
    Private PrintType As PrintRange

#Region "Properties"
    Public Property PrintDatetime() As Boolean
        Get
            Return blnPrintDateTime
        End Get
        Set(ByVal value As Boolean)
            blnPrintDateTime = value
        End Set
    End Property

    ''' <summary>
    ''' Pages laid out so far in this job; 0 before the first page and again after the last.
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
    ''' Stored one lower, as the siblings do: the range is tested before the page's own number is
    ''' counted, so FromPage = 3 is kept as 2 and the third page is the first drawn.
    ''' </summary>
    Public Property FromPage() As Integer
        Get
            Return intFromPage
        End Get
        Set(ByVal value As Integer)
            If value > 0 Then value -= 1
            intFromPage = value
        End Set
    End Property

    Public Property ToPage() As Integer
        Get
            Return intToPage
        End Get
        Set(ByVal value As Integer)
            If value > 0 Then value -= 1
            intToPage = value
        End Set
    End Property

    ''' <summary>
    ''' AllPages (the enum's zero value) prints every page; any other range uses FromPage/ToPage.
    ''' </summary>
    Public Property proPrintType() As PrintRange
        Get
            Return PrintType
        End Get
        Set(ByVal value As PrintRange)
            PrintType = value
        End Set
    End Property

    Public Property IsWithSubSubHead() As Boolean
        Get
            Return blnWithSubSubHead
        End Get
        Set(ByVal value As Boolean)
            blnWithSubSubHead = value
        End Set
    End Property

    Public Property TheSubSubHead() As String
        Get
            Return strSubSubHead
        End Get
        Set(ByVal value As String)
            strSubSubHead = value
        End Set
    End Property

    ''' <summary>
    ''' Folder of the "_small" thumbnails, as for the PDF export (clsPdf): a cell whose text names a
    ''' .jpg/.jpeg file prints that file's thumbnail when the folder exists.
    ''' </summary>
    Public Property Imgpath() As String
        Get
            Return strImgpath
        End Get
        Set(ByVal value As String)
            strImgpath = value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Page size and margins are read once here from DefaultPageSettings, in hundredths of an inch;
    ''' Landscape swaps width and height. BlnPrintLogo is accepted but not kept, as in
    ''' frmLabelPrint.
    ''' </summary>
    Public Sub New(ByVal aDataGridView As DataGridView, ByVal aPrintDocument As PrintDocument, ByVal CenterOnPage As Boolean, ByVal WithTitle As Boolean, ByVal aTitleText As String, ByVal aTitleColor As Color, ByVal WithPaging As Boolean, ByVal blnWithSubHead As Boolean, ByVal StrSubHead As String, ByVal PrintCurrentDateTime As Boolean, ByVal AllignMent As StringAlignment, ByVal BlnPrintLogo As Boolean)
        TheDataGridView = aDataGridView
        ThePrintDocument = aPrintDocument
        IsCenterOnPage = CenterOnPage
        IsWithTitle = WithTitle
        TheTitleText = aTitleText
        TheTitleColor = aTitleColor
        IsWithPaging = WithPaging
        IsWithSubHead = blnWithSubHead
        TheSubHead = StrSubHead
        blnPrintDateTime = PrintCurrentDateTime
        strAllAllignement = AllignMent
        TheTitleFont = New Font("Times New Roman", 12, FontStyle.Bold, GraphicsUnit.Point)
        TheSubHeadFont = New Font("Times New Roman", 10, FontStyle.Bold, GraphicsUnit.Point)
        mColumnPoints = New List(Of Integer())

        With ThePrintDocument.DefaultPageSettings
            If Not .Landscape Then
                PageWidth = .PaperSize.Width
                PageHeight = .PaperSize.Height
            Else
                PageHeight = .PaperSize.Width
                PageWidth = .PaperSize.Height
            End If
            LeftMargin = .Margins.Left
            TopMargin = .Margins.Top
            RightMargin = .Margins.Right
            BottomMargin = .Margins.Bottom
        End With
    End Sub

    ''' <summary>
    ''' Lays out one page. True means another page must follow. On the last page, or on an error
    ''' (shown in a message), the job is reset so the same instance can print again.
    ''' </summary>
    Public Function DrawDatagridView(ByVal g As Graphics) As Boolean
        Dim blnMore As Boolean = True
        Try
            If PageNumber = 0 Then Calculate()
            ' Pages before the range are laid out undrawn, so the wanted pages start on the same rows.
            While blnMore And Not fnIsInRange()
                blnMore = fnDrawPage(g, False)
            End While
            ' After a drawn page PageNumber counts it, so the range test ends the job after ToPage.
            If blnMore Then blnMore = fnDrawPage(g, True) AndAlso fnIsInRange()
        Catch ex As Exception
            MessageBox.Show("Operation failed: " + ex.Message.ToString, Application.ProductName + " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            blnMore = False
        End Try
        If Not blnMore Then PageNumber = 0
        Return blnMore
    End Function

    Private Function fnIsInRange() As Boolean
        Return PrintType = PrintRange.AllPages OrElse (PageNumber >= intFromPage And PageNumber <= intToPage)
    End Function

    ''' <summary>
    ''' Splits the visible columns into bands no wider than the printable width. With a printable
    ''' width of 700 and widths 300, 300, 200 the bands are {0, 2} at 600 and {2, 3} at 200.
    ''' </summary>
    Private Sub Calculate()
        lstColumns = TheDataGridView.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
        mColumnPoints = New List(Of Integer())
        mColumnPointsWidth = New List(Of Single)
        Dim PrintWidth As Single = PageWidth - LeftMargin - RightMargin
        Dim intStart As Integer = 0
        Dim sngWidth As Single = 0
        For i As Integer = 0 To lstColumns.Count - 1
            If sngWidth + lstColumns(i).Width > PrintWidth And i > intStart Then
                mColumnPoints.Add(New Integer() {intStart, i})
                mColumnPointsWidth.Add(sngWidth)
                intStart = i
                sngWidth = 0
            End If
            sngWidth += lstColumns(i).Width
        Next
        mColumnPoints.Add(New Integer() {intStart, lstColumns.Count})
        mColumnPointsWidth.Add(sngWidth)
        mColumnPoint = 0
        CurrentRow = 0
    End Sub

    ''' <summary>
    ''' Lowest Y a row may reach; the 30 units below it hold the date line.
    ''' </summary>
    Protected Function fnPageLimit() As Single
        Return PageHeight - TopMargin - BottomMargin - 30
    End Function

    Private Function fnBandX() As Single
        Dim XVal As Single = LeftMargin
        If IsCenterOnPage And mColumnPoint < mColumnPoints.Count Then XVal += (PageWidth - RightMargin - LeftMargin - mColumnPointsWidth(mColumnPoint)) / 2
        Return XVal
    End Function

    Private Function fnDrawPage(ByVal g As Graphics, ByVal blnDraw As Boolean) As Boolean
        PageNumber += 1
        DrawHeader(g, blnDraw)
        Dim blnMore As Boolean = DrawRows(g, blnDraw)
        If blnDraw And blnPrintDateTime Then
            Dim sf As New StringFormat
            sf.Alignment = strAllAllignement
            Dim XVal As Single = LeftMargin
            If strAllAllignement = StringAlignment.Center Then
                XVal = LeftMargin + (PageWidth - RightMargin - LeftMargin) / 2
            ElseIf strAllAllignement = StringAlignment.Far Then
                XVal = PageWidth - RightMargin
            End If
            g.DrawString(Date.Now.ToString(), PageStringFont, Brushes.Black, XVal, PageHeight - TopMargin - BottomMargin, sf)
        End If
        Return blnMore
    End Function

    ''' <summary>
    ''' Draws one heading line across the printable width and moves CurrentY below it.
    ''' </summary>
    Private Sub prcDrawLine(ByVal g As Graphics, ByVal blnDraw As Boolean, ByVal strText As String, ByVal fnt As Font, ByVal objAlign As StringAlignment)
        Dim sf As New StringFormat
        sf.Trimming = StringTrimming.Word
        sf.Alignment = objAlign
        Dim sz As SizeF = g.MeasureString(strText, fnt, PageWidth - RightMargin - LeftMargin)
        If blnDraw Then g.DrawString(strText, fnt, New SolidBrush(TheTitleColor), New RectangleF(LeftMargin, CurrentY, PageWidth - RightMargin - LeftMargin, sz.Height), sf)
        CurrentY += sz.Height
    End Sub

    Private Sub DrawHeader(ByVal g As Graphics, ByVal blnDraw As Boolean)
        CurrentY = TopMargin
        Dim objAlign As StringAlignment = If(IsCenterOnPage, StringAlignment.Center, StringAlignment.Near)
        If IsWithPaging Then prcDrawLine(g, blnDraw, "Page " + PageNumber.ToString, PageStringFont, StringAlignment.Far)
        If IsWithTitle Then prcDrawLine(g, blnDraw, TheTitleText, TheTitleFont, objAlign)
        If IsWithSubHead Then prcDrawLine(g, blnDraw, TheSubHead, TheSubHeadFont, objAlign)
        If blnWithSubSubHead Then prcDrawLine(g, blnDraw, strSubSubHead, TheSubHeadFont, objAlign)
        ' A page that carries only what follows the last band has no column headers.
        If mColumnPoint = mColumnPoints.Count Then Exit Sub

        Dim ColFont As Font = If(TheDataGridView.ColumnHeadersDefaultCellStyle.Font, TheDataGridView.DefaultCellStyle.Font)
        Dim ColForeColor As Color = TheDataGridView.ColumnHeadersDefaultCellStyle.ForeColor
        If ColForeColor.IsEmpty Then ColForeColor = TheDataGridView.DefaultCellStyle.ForeColor
        Dim sf As New StringFormat
        sf.Trimming = StringTrimming.Word
        sf.Alignment = StringAlignment.Center
        sf.LineAlignment = StringAlignment.Center
        Dim XVal As Single = fnBandX()
        If blnDraw Then
            For i As Integer = mColumnPoints(mColumnPoint)(0) To mColumnPoints(mColumnPoint)(1) - 1
                Dim r As New RectangleF(XVal, CurrentY, lstColumns(i).Width, TheDataGridView.ColumnHeadersHeight)
                g.DrawString(lstColumns(i).HeaderText, ColFont, New SolidBrush(ColForeColor), r, sf)
                If TheDataGridView.ColumnHeadersBorderStyle <> DataGridViewHeaderBorderStyle.None Then g.DrawRectangle(New Pen(TheDataGridView.GridColor, 1), r.X, r.Y, r.Width, r.Height)
                XVal += lstColumns(i).Width
            Next
        End If
        CurrentY += TheDataGridView.ColumnHeadersHeight
    End Sub

    ''' <summary>
    ''' Prints the rows of the current band from CurrentRow until the page is full (True: more
    ''' pages). The first row of a page always prints, so a row taller than the page cannot stall
    ''' the job. After the last band fnDrawEnd decides whether another page is needed.
    ''' </summary>
    Private Function DrawRows(ByVal g As Graphics, ByVal blnDraw As Boolean) As Boolean
        Dim blnOwnPage As Boolean = mColumnPoint = mColumnPoints.Count
        If Not blnOwnPage Then
            Dim sngPageTop As Single = CurrentY
            While CurrentRow < TheDataGridView.Rows.Count
                Dim dgvRow As DataGridViewRow = TheDataGridView.Rows(CurrentRow)
                If dgvRow.Visible And Not dgvRow.IsNewRow Then
                    If CurrentY + dgvRow.Height > fnPageLimit() And CurrentY > sngPageTop Then Return True
                    If blnDraw Then prcDrawRow(g, dgvRow)
                    CurrentY += dgvRow.Height
                End If
                CurrentRow += 1
            End While
            CurrentRow = 0
            mColumnPoint += 1
            If mColumnPoint < mColumnPoints.Count Then Return True
        End If
        If fnDrawEnd(g, blnDraw, blnOwnPage) Then Return True
        mColumnPoint = 0
        Return False
    End Function

    ''' <summary>
    ''' Called once the last band is printed: True asks for one more page, on which it is called
    ''' again with blnOwnPage set. The plain grid has nothing after its rows.
    ''' </summary>
    Protected Overridable Function fnDrawEnd(ByVal g As Graphics, ByVal blnDraw As Boolean, ByVal blnOwnPage As Boolean) As Boolean
        Return False
    End Function

    Private Sub prcDrawRow(ByVal g As Graphics, ByVal dgvRow As DataGridViewRow)
        Dim XVal As Single = fnBandX()
        Dim RowPen As New Pen(TheDataGridView.GridColor, 1)
        Dim sf As New StringFormat
        sf.Trimming = StringTrimming.Word
        sf.LineAlignment = StringAlignment.Center
        For i As Integer = mColumnPoints(mColumnPoint)(0) To mColumnPoints(mColumnPoint)(1) - 1
            Dim dgvCell As DataGridViewCell = dgvRow.Cells(lstColumns(i).Index)
            Dim objStyle As DataGridViewCellStyle = dgvCell.InheritedStyle
            Dim r As New RectangleF(XVal, CurrentY, lstColumns(i).Width, dgvRow.Height)
            ' Alternate rows take the grid's alternating back colour, as on screen.
            g.FillRectangle(New SolidBrush(If(objStyle.BackColor.IsEmpty, Color.White, objStyle.BackColor)), r)
            ' Alignment is read from the enum name: Right gives Far, Center gives Center, else Near.
            If objStyle.Alignment.ToString.Contains("Right") Then
                sf.Alignment = StringAlignment.Far
            ElseIf objStyle.Alignment.ToString.Contains("Center") Then
                sf.Alignment = StringAlignment.Center
            Else
                sf.Alignment = StringAlignment.Near
            End If
            sf.FormatFlags = If(objStyle.WrapMode = DataGridViewTriState.True, 0, StringFormatFlags.NoWrap Or StringFormatFlags.LineLimit)
            Dim strText As String = dgvCell.EditedFormattedValue.ToString
            Dim strImgFile As String = fnGetImageFile(strText)
            If strImgFile <> "" Then
                Using img As Image = Image.FromFile(strImgFile)
                    g.DrawImage(img, r.X + 1, r.Y + 1, r.Width - 2, r.Height - 2)
                End Using
            Else
                g.DrawString(strText, If(objStyle.Font, TheDataGridView.DefaultCellStyle.Font), New SolidBrush(objStyle.ForeColor), r, sf)
            End If
            If TheDataGridView.CellBorderStyle <> DataGridViewCellBorderStyle.None Then g.DrawRectangle(RowPen, r.X, r.Y, r.Width, r.Height)
            XVal += lstColumns(i).Width
        Next
    End Sub

    ''' <summary>
    ''' "photo.jpg" gives "photo_small.jpg" in Imgpath when Imgpath is an existing folder and that
    ''' file exists; otherwise "" and the text is printed.
    ''' </summary>
    Private Function fnGetImageFile(ByVal strText As String) As String
        If strImgpath = "" OrElse Not IO.Directory.Exists(strImgpath) Then Return ""
        If Not (strText.ToUpper.Contains(".JPG") Or strText.ToUpper.Contains(".JPEG")) Then Return ""
        Dim intDot As Integer = strText.LastIndexOf(".")
        Dim strFile As String = IO.Path.Combine(strImgpath, Trim(strText.Substring(0, intDot) + "_small." + strText.Substring(intDot + 1)))
        Return If(IO.File.Exists(strFile), strFile, "")
    End Function

End Class
