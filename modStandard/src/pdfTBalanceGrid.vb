' Renders two tree grids into a PDF file with iTextSharp, copying the text, fonts, colours and
' alignment of their visible rows and columns. A caller builds the object with a folder, title,
' both grids and an orientation, optionally sets Header and SubHeader, and then calls
' prcSetUpDocument. That call first runs prcsetArrVisiblecolTgv, which fills the column-order
' arrays and width totals that the table builders read. It then sizes the page, writes a centred
' header, and either stacks the two tables (Vertical) or places them side by side in one outer
' table (Horizontal).
Imports System.Windows.Forms
Imports System.IO
Imports iTextSharp
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports AdvancedDataGridView

Public Class pdfTBalanceGrid

    Private TheHead As String                       'The report head
    ''' <summary>
    ''' Converted through getFont, so the family name must be one that prcsetFontFactory registers
    ''' with FontFactory.
    ''' </summary>
    Private TheHeadFont As New System.Drawing.Font("Times New Roman", 9, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
    Private TheHeadColor As System.Drawing.Color
    Private TheSubHead As String                    'The report sub head
    Private TheSubHeadFont As New System.Drawing.Font("Times New Roman", 8, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point)
    Private TheSubHeadColor As System.Drawing.Color
    ''' <summary>
    ''' Its GridColor also supplies BorderCol, which is used for the borders of both tables.
    ''' </summary>
    Private DataTgv As TreeGridView
    Private DataTgv1 As TreeGridView
    Private Title As String
    Private FilePath As String
    Private subject As String
    Private author As String
    Private ownerPassword As String
    Private userPassword As String
    Private margin As Margin
    Private PageSize As iTextSharp.text.PageSize
    ''' <summary>
    ''' Sum of the pixel widths of the first grid's visible columns, set by prcsetArrVisiblecolTgv;
    ''' in Horizontal mode it is the relative width of the left outer cell.
    ''' </summary>
    Private PageWidth As Integer
    Private PageWidth1 As Integer
    ''' <summary>
    ''' Page width in points, taken directly from the summed pixel widths and then raised to at
    ''' least the A4 width.
    ''' </summary>
    Private PageTotalWidth As Integer
    ''' <summary>
    ''' Fixed page height in points; table rows that do not fit flow onto further pages.
    ''' </summary>
    Private PageHeight As Integer = 720
    Private doc As Document
    Private writer As iTextSharp.text.pdf.PdfWriter
    Private DgvOrientation As Orientation
    ''' <summary>
    ''' Grid column indices of the first grid's visible columns, in on-screen DisplayIndex order;
    ''' each table position x reads grid column arrCols(x).
    ''' </summary>
    Private arrCols() As Integer
    Private arrCols1() As Integer
    Private PHeader As Phrase
    Private PageHeader As HeaderFooter
    Private enumOrientation As Orientation
    Private BorderCol As iTextSharp.text.Color

    Private Sub test()
    End Sub

    Sub New()


    End Sub

    ''' <summary>
    ''' Only stores its arguments; all the work happens later in prcSetUpDocument.
    ''' </summary>
    Sub New(ByVal strPath As String, ByVal strTitle As String, ByVal tgv As TreeGridView, ByVal tgv1 As TreeGridView, ByVal dgOrientation As Orientation)

        FilePath = strPath
        Title = strTitle
        DataTgv = tgv
        DataTgv1 = tgv1
        DgvOrientation = dgOrientation
    End Sub

    Public Property Header() As String
        Get
            Return TheHead
        End Get
        Set(ByVal value As String)
            TheHead = value
        End Set
    End Property

    Public Property SubHeader() As String
        Get
            Return TheSubHead
        End Get
        Set(ByVal value As String)
            TheSubHead = value
        End Set
    End Property

    ''' <summary>
    ''' The style bits follow iTextSharp's Font constants: bold 1, italic 2, underline 4,
    ''' strikethrough 8. For example, a bold underlined font gives 1 + 4 = 5.
    ''' </summary>
    Private Function getFont(ByVal f As System.Drawing.Font) As iTextSharp.text.Font
        Dim fnt As New iTextSharp.text.Font
        Dim fstyle As Integer = 0
        ' FontFactory resolves the family name only if that font was registered, which is why
        ' prcsetFontFactory runs before any table is built.
        fnt = FontFactory.GetFont(f.FontFamily.Name)

        fnt.Size = f.Size
        If f.Bold = True Then fstyle = fstyle + 1
        If f.Italic = True Then fstyle = fstyle + 2
        If f.Strikeout = True Then fstyle = fstyle + 8
        If f.Underline = True Then fstyle = fstyle + 4
        fnt.SetStyle(fstyle)

        Return fnt
    End Function

    Private Function getColor(ByVal C As System.Drawing.Color) As iTextSharp.text.Color
        ' Copies all four channels, so a transparent grid colour stays transparent in the PDF.
        Dim col As New iTextSharp.text.Color(C.R, C.G, C.B, C.A)
        Return col
    End Function

    Private Sub prcsetFontFactory()
        ' The Fonts folder: C:\Windows\Fonts stays C:\Windows\Fonts.
        Dim fPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Fonts)
        ' Takes the last path segment and puts "Fonts" in its place. String.Replace changes every
        ' occurrence of that segment in the path, not only the last one.
        Dim p As String = fPath.Substring(fPath.LastIndexOf("\") + 1)
        fPath = fPath.Replace(p, "Fonts")
        ' Registers every font file in that folder, so the family names that getFont passes can be
        ' looked up.
        iTextSharp.text.FontFactory.RegisterDirectory(fPath)
    End Sub

    ''' <summary>
    ''' Public entry point; any failure from building the document is rethrown to the caller
    ''' unchanged.
    ''' </summary>
    Public Sub prcSetUpDocument()
        Try
            prcSetUpDocumentTGV()
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Maps the grid's nine-way alignment onto a cell's separate vertical and horizontal alignment;
    ''' NotSet falls back to middle-left. A value matching no case leaves the cell's alignment as it
    ''' was.
    ''' </summary>
    Private Sub SetAlignment(ByRef ce As iTextSharp.text.Cell, ByVal ali As DataGridViewContentAlignment)
        Select Case ali
            Case DataGridViewContentAlignment.BottomCenter
                ce.VerticalAlignment = Element.ALIGN_BOTTOM
                ce.HorizontalAlignment = Element.ALIGN_CENTER
            Case DataGridViewContentAlignment.BottomLeft
                ce.VerticalAlignment = Element.ALIGN_BOTTOM
                ce.HorizontalAlignment = Element.ALIGN_LEFT
            Case DataGridViewContentAlignment.BottomRight
                ce.VerticalAlignment = Element.ALIGN_BOTTOM
                ce.HorizontalAlignment = Element.ALIGN_RIGHT
            Case DataGridViewContentAlignment.MiddleCenter
                ce.VerticalAlignment = Element.ALIGN_MIDDLE
                ce.HorizontalAlignment = Element.ALIGN_CENTER
            Case DataGridViewContentAlignment.MiddleLeft
                ce.VerticalAlignment = Element.ALIGN_MIDDLE
                ce.HorizontalAlignment = Element.ALIGN_LEFT
            Case DataGridViewContentAlignment.MiddleRight
                ce.VerticalAlignment = Element.ALIGN_MIDDLE
                ce.HorizontalAlignment = Element.ALIGN_RIGHT
            Case DataGridViewContentAlignment.NotSet
                ce.VerticalAlignment = Element.ALIGN_MIDDLE
                ce.HorizontalAlignment = Element.ALIGN_LEFT
            Case DataGridViewContentAlignment.TopCenter
                ce.VerticalAlignment = Element.ALIGN_TOP
                ce.HorizontalAlignment = Element.ALIGN_CENTER
            Case DataGridViewContentAlignment.TopLeft
                ce.VerticalAlignment = Element.ALIGN_TOP
                ce.HorizontalAlignment = Element.ALIGN_LEFT
            Case DataGridViewContentAlignment.TopRight
                ce.VerticalAlignment = Element.ALIGN_TOP
                ce.HorizontalAlignment = Element.ALIGN_RIGHT
        End Select
    End Sub

    Private Sub prcSetUpDocumentTGV()

        Try
            ' Captured before the tables are built, because every cell and table border reads this
            ' field.
            BorderCol = getColor(DataTgv.GridColor)

            prcsetFontFactory()

            ' FilePath is joined with no separator, so it must end with one; "C:\out\" plus title
            ' "TB" gives "C:\out\TB.pdf".
            Dim DocPath As String = FilePath & Title & ".pdf"
            ' Must run before the page size is computed and before any table is built, since it
            ' sets PageTotalWidth and both column arrays.
            prcsetArrVisiblecolTgv()


            ' Keeps narrow grids from producing a page narrower than A4; for example, a total of
            ' 400 becomes A4's 595-point width.
            If PageTotalWidth < iTextSharp.text.PageSize.A4.Width Then
                PageTotalWidth = CInt(iTextSharp.text.PageSize.A4.Width)
            End If
            Dim PS As New iTextSharp.text.Rectangle(PageTotalWidth, PageHeight)

            subject = TheHead & TheSubHead

            doc = New Document(PS)
            doc.AddTitle(Title)
            doc.AddAuthor(author)
            doc.AddSubject(subject)

            ' Any existing file is deleted first because the stream below opens with CreateNew,
            ' which throws if the file already exists.
            If System.IO.File.Exists(DocPath) = True Then System.IO.File.Delete(DocPath)
            writer = PdfWriter.GetInstance(doc, New System.IO.FileStream(DocPath, FileMode.CreateNew))

            PHeader = New Paragraph
            Dim LineChunk As Chunk

            ' Head and subhead chunks are appended with no separator between them, and each is
            ' added only when it is non-empty.
            If Not TheHead Is Nothing Then
                If TheHead.Length > 0 Then
                    LineChunk = New Chunk(TheHead, getFont(TheHeadFont))
                    PHeader.Add(LineChunk)
                End If
            End If

            If Not TheSubHead Is Nothing Then
                If TheSubHead.Length > 0 Then
                    LineChunk = New Chunk(TheSubHead, getFont(TheSubHeadFont))
                    PHeader.Add(LineChunk)
                End If
            End If

            ' False turns off page numbering. The header is assigned before Open so that it also
            ' applies to the first page.
            PageHeader = New HeaderFooter(PHeader, False)
            PageHeader.Border = iTextSharp.text.Rectangle.NO_BORDER
            PageHeader.Alignment = Element.ALIGN_CENTER
            doc.Header = PageHeader

            doc.Open()

            ' Vertical mode places the tables one after the other in the document flow, with an
            ' empty chunk between them. A grid with no rows yields Nothing, and its table is
            ' skipped.
            If DgvOrientation = Orientation.Vertical Then
                Dim tbl As iTextSharp.text.Table = prcaddTableTgv()
                If tbl IsNot Nothing Then doc.Add(tbl)
                Dim newblank As New Chunk("")
                doc.Add(newblank)
                tbl = prcaddTableTgv1()
                If tbl IsNot Nothing Then doc.Add(tbl)
            Else
                ' Horizontal mode uses one row with two cells, and each cell's relative width is
                ' its grid's summed column width. For example, widths of 400 and 300 split the
                ' page 4:3.
                Dim dt As New iTextSharp.text.Table(2, 1)
                Dim w(1) As Single
                w(0) = PageWidth
                w(1) = PageWidth1
                dt.Widths = w
                dt.Width = 100
                dt.Cellpadding = 0
                dt.Cellspacing = 0
                dt.BorderColor = BorderCol
                Dim tbl As iTextSharp.text.Table = prcaddTableTgv()
                ' An inner table is inserted only when one exists, so a grid with no rows leaves
                ' its side of the outer table empty.
                If tbl IsNot Nothing Then dt.InsertTable(tbl, 0, 0)
                tbl = prcaddTableTgv1()
                If tbl IsNot Nothing Then dt.InsertTable(tbl, 0, 1)
                doc.Add(dt)
            End If
            doc.Close()

        Catch ex As Exception
            ' Closes the document on failure so that the partial file is finished before the
            ' exception is rethrown.
            If doc IsNot Nothing AndAlso doc.IsOpen() Then
                doc.Close()
            End If
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Starts from the header-only table built by getTableTgv, then adds one cell for each visible
    ''' column of each visible row.
    ''' </summary>
    Private Function prcaddTableTgv() As iTextSharp.text.Table
        Dim Dt As iTextSharp.text.Table = getTableTgv()
        Dim ft As iTextSharp.text.Font
        Dim BkCol As iTextSharp.text.Color
        Dim gridFt As System.Drawing.Font
        Dim gridBkCol As System.Drawing.Color

        For r As Integer = 0 To DataTgv.Rows.Count - 1
            If DataTgv.Rows(r).Visible = True Then
                ' A row's own style font wins; without one, the grid's default cell font is used.
                gridFt = DataTgv.Rows(r).DefaultCellStyle.Font
                If gridFt Is Nothing Then
                    ft = getFont(DataTgv.DefaultCellStyle.Font)
                Else
                    ft = getFont(gridFt)
                End If
                gridBkCol = DataTgv.Rows(r).DefaultCellStyle.BackColor
                ' Comparing against Nothing tests for Color.Empty, meaning the row has no
                ' background of its own, so the grid default is used instead.
                If gridBkCol = Nothing Then
                    BkCol = getColor(DataTgv.DefaultCellStyle.BackColor)
                Else
                    BkCol = getColor(gridBkCol)
                End If

                Dim c As iTextSharp.text.Cell

                For x As Integer = 0 To arrCols.Length - 1
                    ' DBNull values print as empty text. IIf evaluates both branches, and the
                    ' chosen Object is converted to String implicitly.
                    Dim st As String = IIf(IsDBNull(DataTgv.Rows(r).Cells(arrCols(x)).Value), "", DataTgv.Rows(r).Cells(arrCols(x)).Value)
                    Dim p As Phrase = New Phrase(st, ft)
                    c = New Cell(p)

                    c.BorderColor = BorderCol
                    c.BackgroundColor = BkCol
                    Call SetAlignment(c, DataTgv.Columns(arrCols(x)).DefaultCellStyle.Alignment)
                    ' Row 0 holds the column headers, so grid row r goes to table row r + 1. The
                    ' table was sized for every grid row, so a hidden row's slot receives no
                    ' cells.
                    Dt.AddCell(c, r + 1, x)
                Next
            End If

        Next
        Return Dt
    End Function

    ''' <summary>
    ''' Same procedure as prcaddTableTgv, applied to the second grid with arrCols1 and the table
    ''' from getTableTgv1.
    ''' </summary>
    Private Function prcaddTableTgv1() As iTextSharp.text.Table
        Dim Dt As iTextSharp.text.Table = getTableTgv1()
        Dim ft As iTextSharp.text.Font
        Dim BkCol As iTextSharp.text.Color
        Dim gridFt As System.Drawing.Font
        Dim gridBkCol As System.Drawing.Color

        For r As Integer = 0 To DataTgv1.Rows.Count - 1
            If DataTgv1.Rows(r).Visible = True Then
                gridFt = DataTgv1.Rows(r).DefaultCellStyle.Font
                If gridFt Is Nothing Then
                    ft = getFont(DataTgv1.DefaultCellStyle.Font)
                Else
                    ft = getFont(gridFt)
                End If
                gridBkCol = DataTgv1.Rows(r).DefaultCellStyle.BackColor
                If gridBkCol = Nothing Then
                    BkCol = getColor(DataTgv1.DefaultCellStyle.BackColor)
                Else
                    BkCol = getColor(gridBkCol)
                End If

                Dim c As iTextSharp.text.Cell

                For x As Integer = 0 To arrCols1.Length - 1
                    Dim st As String = IIf(IsDBNull(DataTgv1.Rows(r).Cells(arrCols1(x)).Value), "", DataTgv1.Rows(r).Cells(arrCols1(x)).Value)
                    Dim p As Phrase = New Phrase(st, ft)
                    c = New Cell(p)

                    c.BorderColor = BorderCol
                    c.BackgroundColor = BkCol
                    Call SetAlignment(c, DataTgv1.Columns(arrCols1(x)).DefaultCellStyle.Alignment)
                    Dt.AddCell(c, r + 1, x)
                Next
            End If

        Next
        Return Dt
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no grid or it has no rows; otherwise returns a table holding
    ''' only the header row, which is sized for all rows.
    ''' </summary>
    Private Function getTableTgv() As iTextSharp.text.Table
        If DataTgv Is Nothing Then Return Nothing
        If DataTgv.Rows.Count = 0 Then Return Nothing
        Dim Cw(0 To arrCols.Length - 1) As Single

        Dim Dt As New iTextSharp.text.Table(arrCols.Length, DataTgv.Rows.Count + 1)
        Dim ft As iTextSharp.text.Font
        Dim BkCol As iTextSharp.text.Color
        Dim gridFt As System.Drawing.Font
        Dim gridBkCol As System.Drawing.Color

        For i As Integer = 0 To arrCols.Length - 1
            ' Pixel widths are used as relative column widths, and Width = 100 then stretches the
            ' table across the full available width.
            Cw(i) = DataTgv.Columns(arrCols(i)).Width
        Next

        Dt.Widths = Cw
        Dt.Width = 100
        Dt.Cellpadding = 2
        Dt.Cellspacing = 0
        Dt.BorderColor = BorderCol

        gridFt = DataTgv.ColumnHeadersDefaultCellStyle.Font
        gridBkCol = DataTgv.ColumnHeadersDefaultCellStyle.BackColor
        BkCol = getColor(gridBkCol)
        ft = getFont(gridFt)

        Dim c As iTextSharp.text.Cell

        For i As Integer = 0 To arrCols.Length - 1
            ' Header cells use the grid's column-header font, back colour and alignment rather
            ' than the per-row styles.
            Dim st As String = IIf(IsDBNull(DataTgv.Columns(arrCols(i)).HeaderText), "", DataTgv.Columns(arrCols(i)).HeaderText)
            Dim p As New Phrase(st, ft)
            c = New Cell(p)
            c.BorderColor = BorderCol
            c.BackgroundColor = BkCol
            Call SetAlignment(c, DataTgv.ColumnHeadersDefaultCellStyle.Alignment)
            Dt.AddCell(c, 0, i)
        Next
        ' Marks row 0 as the header, which iTextSharp repeats at the top of each page the table
        ' spans.
        Dt.EndHeaders()
        Return Dt
    End Function

    ''' <summary>
    ''' Mirrors getTableTgv for the second grid, using arrCols1 for column order.
    ''' </summary>
    Private Function getTableTgv1() As iTextSharp.text.Table
        If DataTgv1 Is Nothing Then Return Nothing
        If DataTgv1.Rows.Count = 0 Then Return Nothing
        Dim Cw(0 To arrCols1.Length - 1) As Single

        Dim Dt As New iTextSharp.text.Table(arrCols1.Length, DataTgv1.Rows.Count + 1)
        Dim ft As iTextSharp.text.Font
        Dim BkCol As iTextSharp.text.Color
        Dim gridFt As System.Drawing.Font
        Dim gridBkCol As System.Drawing.Color

        For i As Integer = 0 To arrCols1.Length - 1
            Cw(i) = DataTgv1.Columns(arrCols1(i)).Width
        Next

        Dt.Widths = Cw
        Dt.Width = 100
        Dt.Cellpadding = 2
        Dt.Cellspacing = 0
        Dt.BorderColor = BorderCol

        gridFt = DataTgv1.ColumnHeadersDefaultCellStyle.Font
        gridBkCol = DataTgv1.ColumnHeadersDefaultCellStyle.BackColor
        BkCol = getColor(gridBkCol)
        ft = getFont(gridFt)

        Dim c As iTextSharp.text.Cell

        For i As Integer = 0 To arrCols1.Length - 1
            Dim st As String = IIf(IsDBNull(DataTgv1.Columns(arrCols1(i)).HeaderText), "", DataTgv1.Columns(arrCols1(i)).HeaderText)
            Dim p As New Phrase(st, ft)
            c = New Cell(p)
            c.BorderColor = BorderCol
            c.BackgroundColor = BkCol
            Call SetAlignment(c, DataTgv1.ColumnHeadersDefaultCellStyle.Alignment)
            Dt.AddCell(c, 0, i)
        Next
        Dt.EndHeaders()
        Return Dt
    End Function


#Region " ITEXT TGV "

    ''' <summary>
    ''' Records each visible column's grid index and DisplayIndex, sorts the rows by DisplayIndex,
    ''' and reads the indices back out in that order. Example: visible columns 0, 1, 2 with
    ''' DisplayIndex 2, 0, 1 give arrCols = {1, 2, 0}. Both grids must be set, since both are read.
    ''' </summary>
    Private Sub prcsetArrVisiblecolTgv()
        Dim i As Integer
        Dim dt As New DataTable
        Dim dr As DataRow
        With dt.Columns
            .Add(New DataColumn("ind", GetType(Long)))
            .Add(New DataColumn("Dispind", GetType(Long)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With

        ' Reset here because the loops below add to these totals with +=.
        PageWidth = 0
        PageWidth1 = 0

        For i = 0 To DataTgv.Columns.Count - 1
            If DataTgv.Columns(i).Visible = True Then
                dr = dt.NewRow
                With dr
                    ' DataTable column lookup ignores case when names are unique, so "Ind" and
                    ' "DispInd" resolve to the "ind" and "Dispind" columns created above.
                    .Item("Ind") = i
                    .Item("DispInd") = DataTgv.Columns(i).DisplayIndex
                    .Item("ColName") = DataTgv.Columns(i).Name
                    PageWidth += DataTgv.Columns(i).Width
                End With
                dt.Rows.Add(dr)
            End If
        Next


        dt.DefaultView.Sort = "DispInd"
        ' Sized to the visible-column count; with no visible columns the array becomes empty.
        ReDim arrCols(dt.Rows.Count - 1)
        i = 0
        For x As Integer = 0 To dt.Rows.Count - 1
            arrCols(i) = dt.DefaultView.ToTable.Rows(x)("Ind")
            i += 1
        Next

        'second grid
        dt = New DataTable

        With dt.Columns
            .Add(New DataColumn("ind", GetType(Long)))
            .Add(New DataColumn("Dispind", GetType(Long)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With

        For i = 0 To DataTgv1.Columns.Count - 1
            If DataTgv1.Columns(i).Visible = True Then
                dr = dt.NewRow
                With dr
                    .Item("Ind") = i
                    .Item("DispInd") = DataTgv1.Columns(i).DisplayIndex
                    .Item("ColName") = DataTgv1.Columns(i).Name
                    PageWidth1 += DataTgv1.Columns(i).Width
                End With
                dt.Rows.Add(dr)
            End If
        Next


        dt.DefaultView.Sort = "DispInd"
        ReDim arrCols1(dt.Rows.Count - 1)
        i = 0
        For x As Integer = 0 To dt.Rows.Count - 1
            arrCols1(i) = dt.DefaultView.ToTable.Rows(x)("Ind")
            i += 1
        Next

        ' Side-by-side tables need the sum of both widths, while stacked tables need only the
        ' wider one. For example, 400 and 300 give 700 in Horizontal mode and 400 in Vertical
        ' mode.
        If DgvOrientation = Orientation.Horizontal Then
            PageTotalWidth = PageWidth + PageWidth1
        Else
            PageTotalWidth = IIf(PageWidth > PageWidth1, PageWidth, PageWidth1)
        End If
    End Sub
#End Region

End Class
