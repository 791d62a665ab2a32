' Exports the contents of a Windows Forms DataGridView, or of a TreeGridView, to a PDF file with
' iTextSharp. A caller constructs pdf with an output folder, a title and one grid, may set Header,
' SubHeader and Imgpath, then calls prcSetUpDocument. That method picks the grid-specific setup
' routine. The routine registers the system fonts, collects the visible columns in display order
' into arrCols while summing their widths into PageWidth, then creates the file and document and
' writes one table. The fields arrCols, PageWidth, BorderCol and doc are shared between these
' steps, so the column pass must run before the table builders. Margin holds four edge values that
' default to 10.
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports iTextSharp
Imports AdvancedDataGridView


Public Class pdf

    ''' <summary>
    ''' Text for the centred page header; Nothing or an empty string leaves it out of the header.
    ''' </summary>
    Dim TheHead As String
    ''' <summary>
    ''' Converted through getFont when the header chunk is built, so only its family, size and style
    ''' carry into the PDF.
    ''' </summary>
    Dim TheHeadFont As New System.Drawing.Font("Times New Roman", 9, FontStyle.Bold, GraphicsUnit.Point)

    Dim TheHeadColor As Drawing.Color
    Dim TheSubHead As String
    Dim TheSubHeadFont As New System.Drawing.Font("Times New Roman", 8, FontStyle.Bold, GraphicsUnit.Point)
    Dim TheSubHeadColor As Drawing.Color
    ''' <summary>
    ''' Grid exported by the DataGridView path; when set, it wins over DataTgv.
    ''' </summary>
    Dim data As System.Windows.Forms.DataGridView
    Dim DataTgv As AdvancedDataGridView.TreeGridView
    Dim Title As String
    Dim FilePath As String
    Dim subject As String
    Dim author As String
    Dim ownerPassword As String
    Dim userPassword As String
    Dim pdfMargin As Margin
    Dim PageSize As PageSize
    ''' <summary>
    ''' Sum of the widths of the visible columns, raised to at least the A4 width; it becomes the
    ''' PDF page width.
    ''' </summary>
    Dim PageWidth As Integer
    ''' <summary>
    ''' Fixed page height in points, whatever the row count; extra rows flow onto further pages.
    ''' </summary>
    Dim PageHeight As Integer = 720
    Dim doc As Document
    Dim writer As PdfWriter
    ''' <summary>
    ''' Grid column indices of the visible columns, ordered by DisplayIndex; PDF column c shows grid
    ''' column arrCols(c).
    ''' </summary>
    Dim arrCols() As Integer
    Dim PHeader As Phrase
    Dim PageHeader As HeaderFooter
    Dim enumOrientation As Orientation
    ''' <summary>
    ''' Grid line colour of the source grid, applied to every table and cell border.
    ''' </summary>
    Dim BorderCol As iTextSharp.text.Color

    Private Sub test()


    End Sub
    ''' <summary>
    ''' With no grid set, prcSetUpDocument finds neither grid and returns without writing a file.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' strPath is joined directly to the title with no separator added, so it should end with one:
    ''' "reports\" and "Sales" give "reports\Sales.pdf".
    ''' </summary>
    Public Sub New(ByVal strPath As String, ByVal strTitle As String, ByVal dgv As System.Windows.Forms.DataGridView)
        FilePath = strPath
        Title = strTitle
        data = dgv
    End Sub

    Public Sub New(ByVal strPath As String, ByVal strTitle As String, ByVal tgv As AdvancedDataGridView.TreeGridView)
        FilePath = strPath
        Title = strTitle
        DataTgv = tgv
    End Sub
    ''' <summary>
    ''' Folder searched for thumbnail images when a DataGridView cell holds a JPEG file name; empty
    ''' or missing folders keep the cell as text.
    ''' </summary>
    Dim strImgpath As String
    Public Property Imgpath() As String
        Get
            Return strImgpath
        End Get
        Set(ByVal value As String)
            strImgpath = value
        End Set
    End Property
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
    ''' Looks the font up by family name in FontFactory, which finds it only after prcsetFontFactory
    ''' has registered the fonts folder. The style is a sum of iTextSharp flags: bold 1, italic 2,
    ''' underline 4, strikethrough 8. A bold underlined font gives 1 + 4 = 5.
    ''' </summary>
    Private Function getFont(ByVal f As System.Drawing.Font) As iTextSharp.text.Font
        Dim mf As New iTextSharp.text.Font
        mf = FontFactory.GetFont(f.FontFamily.Name)
        Dim Style As Integer = 0
        mf.Size = f.Size
        If f.Bold Then
            Style += 1
        End If
        If f.Italic Then
            Style += 2
        End If
        If f.Strikeout Then
            Style += 8
        End If
        If f.Underline Then
            Style += 4
        End If
        mf.SetStyle(Style)
        Return mf
    End Function

    ''' <summary>
    ''' Copies red, green, blue and alpha one to one, so transparent grid colours stay transparent
    ''' in the PDF.
    ''' </summary>
    Private Function getColor(ByVal C As System.Drawing.Color) As iTextSharp.text.Color
        Dim mc As New iTextSharp.text.Color(C.R, C.G, C.B, C.A)
        Return mc
    End Function
    Private Sub prcsetFontFactory()
        Dim WinPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Fonts)
        ' For the fonts folder C:\Windows\Fonts, swapping the last segment for "Fonts" leaves it
        ' unchanged.
        Dim strSub As String = WinPath.Substring(WinPath.LastIndexOf("\") + 1)


        WinPath = WinPath.Replace(strSub, "Fonts")

        ' Registers every font file in the folder so that getFont can resolve grid font families
        ' by name.
        FontFactory.RegisterDirectory(WinPath)
    End Sub
    Public Sub prcSetUpDocument()
        ' The DataGridView takes precedence if both grids are set. Errors are passed on to the
        ' caller.
        PageWidth = 0
        ' The try block only rethrows, so the caller sees the original exception and stack.
        Try
            If (data IsNot Nothing) Then
                prcSetUpDocumentDGV()
            ElseIf (DataTgv IsNot Nothing) Then
                prcSetUpDocumentTGV()
            End If
        Catch ex As Exception
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Maps a grid alignment onto the cell's separate vertical and horizontal settings; NotSet
    ''' becomes middle-left.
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
    ''' <summary>
    ''' Steps must stay in this order. Set BorderCol and the fonts, build arrCols and PageWidth,
    ''' create the document and stream, then assign the header, Open, add the table and Close.
    ''' prcaddTable relies on arrCols, BorderCol and an open document.
    ''' </summary>
    Private Sub prcSetUpDocumentDGV()
        Dim fs As FileStream = Nothing
        Try

            BorderCol = getColor(data.GridColor)
            prcsetFontFactory()

            Dim strFile As String = FilePath + Title + ".pdf"

            prcsetArrVisiblecol()
            ' Example: visible widths 120 + 200 + 80 = 400 are below the A4 width, so the page
            ' takes the A4 width. Widths totalling 900 keep 900.
            If PageWidth < PageSize.A4.Width Then PageWidth = PageSize.A4.Width

            Dim ThePageSize As New iTextSharp.text.Rectangle(PageWidth, PageHeight)


            ' Head and subhead are joined with no separator for the subject metadata.
            subject = TheHead & TheSubHead
            doc = New Document(ThePageSize)

            doc.AddTitle(Title)
            doc.AddAuthor(author)
            doc.AddSubject(subject)

            ' The old file is removed first because FileMode.CreateNew throws when the file
            ' already exists.
            If File.Exists(strFile) Then File.Delete(strFile)
            fs = New FileStream(strFile, FileMode.CreateNew)
            writer = PdfWriter.GetInstance(doc, fs)

            Dim ThePhrase As iTextSharp.text.Chunk

            PHeader = New Paragraph

            If TheHead IsNot Nothing Then
                If TheHead.Length > 0 Then
                    ThePhrase = New iTextSharp.text.Chunk(TheHead, getFont(TheHeadFont))

                    PHeader.Add(ThePhrase)


                End If
            End If
            If TheSubHead IsNot Nothing Then
                If TheSubHead.Length > 0 Then
                    ThePhrase = New iTextSharp.text.Chunk(TheSubHead, getFont(TheSubHeadFont))

                    PHeader.Add(ThePhrase)
                End If

            End If
            ' The header is assigned before doc.Open; the False argument leaves the header without
            ' page numbers.
            PageHeader = New HeaderFooter(PHeader, False)
            PageHeader.Border = iTextSharp.text.Rectangle.NO_BORDER
            PageHeader.Alignment = Element.ALIGN_CENTER
            doc.Header = PageHeader

            doc.Open()

            prcaddTable()

            ' Closing the document also finishes the writer and closes the file stream.
            doc.Close()
        Catch ex As Exception
            ' On failure the document is closed if it was opened, then the stream is closed in
            ' Finally, and the exception is rethrown.
            Try
                If doc.IsOpen Then
                    doc.Close()
                End If
            Finally
                If fs IsNot Nothing Then fs.Close()
            End Try
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Row r of the grid becomes table row r + 1, because row 0 holds the column headers added by
    ''' getTable.
    ''' </summary>
    Private Sub prcaddTable()
        Dim mt As iTextSharp.text.Table = getTable()

        Dim MCell As iTextSharp.text.Cell


        For r As Integer = 0 To data.RowCount - 1

            Dim mFnt As iTextSharp.text.Font
            Dim mBack As iTextSharp.text.Color
            Dim rFnt As System.Drawing.Font = data.Rows(r).DefaultCellStyle.Font
            ' Font and back colour fall back to the grid's default style when the row's own style
            ' does not set them.
            If rFnt Is Nothing Then
                mFnt = getFont(data.DefaultCellStyle.Font)
            Else
                mFnt = getFont(rFnt)
            End If

            Dim rBack As System.Drawing.Color = data.Rows(r).DefaultCellStyle.BackColor
            ' Comparing with Nothing tests for Color.Empty, the value of an unset row back colour.
            If rBack = Nothing Then
                mBack = getColor(data.DefaultCellStyle.BackColor)
            Else
                mBack = getColor(rBack)
            End If
            For c As Integer = 0 To arrCols.Length - 1

                ' DBNull and Nothing both become an empty string; any other value is converted to
                ' its string form.
                Dim tc1 As String = IIf(IsDBNull(data.Rows(r).Cells(arrCols(c)).Value) = True, "", data.Rows(r).Cells(arrCols(c)).Value)
                If tc1 Is Nothing Then tc1 = ""


                Dim MPhrase As New Phrase(tc1, mFnt)
                If strImgpath <> "" Then

                    If Directory.Exists(strImgpath) Then
                        ' The match is case-insensitive and looks anywhere in the text, so
                        ' "a.jpg.txt" also takes the image branch.
                        If tc1.ToUpper.Contains(".JPG") Or tc1.ToUpper.Contains(".JPEG") Then
                            Dim strImgFile As String
                            ' The thumbnail name is built from the text before the last dot plus
                            ' "_small", then the part after that dot. For example, "photo.jpg"
                            ' becomes "<Imgpath>\photo_small.jpg". If that file is missing,
                            ' GetInstance throws and the export ends through the outer Catch.
                            Dim lstrRecfile As Array = Split(tc1, ".")
                            Dim Newfilename As String = tc1.Substring(0, tc1.LastIndexOf(".")) + "_small"
                            Dim strImageFormat As String = tc1.Substring(tc1.LastIndexOf(".") + 1)
                            Dim imgfilename As String = Newfilename + "." + strImageFormat
                            strImgFile = strImgpath + "\" + Trim(imgfilename)

                            Dim TheLogoImage As iTextSharp.text.Image
                            TheLogoImage = iTextSharp.text.Image.GetInstance(strImgFile)
                            MCell = New iTextSharp.text.Cell(TheLogoImage)

                        Else
                            MCell = New iTextSharp.text.Cell(MPhrase)
                        End If
                    Else
                        MCell = New iTextSharp.text.Cell(MPhrase)
                    End If

                Else
                    MCell = New iTextSharp.text.Cell(MPhrase)

                End If



                MCell.BorderColor = BorderCol
                MCell.BackgroundColor = mBack
                ' Alignment comes from the column's default style, not the cell's own style.
                SetAlignment(MCell, data.Columns(arrCols(c)).DefaultCellStyle.Alignment)
                mt.AddCell(MCell, r + 1, c)

            Next
        Next
        doc.Add(mt)
    End Sub
    ''' <summary>
    ''' Returns Nothing when there are no rows. Otherwise the table has one column per visible grid
    ''' column and RowCount + 1 rows.
    ''' </summary>
    Private Function getTable() As iTextSharp.text.Table

        If data Is Nothing Then Return Nothing
        If data.RowCount = 0 Then Return Nothing
        Dim intWidth() As Single
        ReDim intWidth(arrCols.Length - 1)


        Dim t As New iTextSharp.text.Table(arrCols.Length, data.RowCount + 1)
        For i As Integer = 0 To arrCols.Length - 1
            ' Pixel widths are used as relative weights; with Width = 100 the table spans the full
            ' text width in those proportions.
            intWidth(i) = data.Columns(arrCols(i)).Width

        Next

        t.Widths = intWidth
        t.Width = 100.0F
        t.Cellpadding = 2
        t.Cellspacing = 0
        t.BorderColor = BorderCol

        Dim tFnt As System.Drawing.Font = data.ColumnHeadersDefaultCellStyle.Font
        Dim tBack As System.Drawing.Color = data.ColumnHeadersDefaultCellStyle.BackColor
        Dim mBack As iTextSharp.text.Color
        Dim mFnt As iTextSharp.text.Font
        mBack = getColor(tBack)
        mFnt = getFont(tFnt)
        For c As Integer = 0 To arrCols.Length - 1
            Dim tc1 As String = IIf(IsDBNull(data.Columns(arrCols(c)).HeaderText) = True, "", data.Columns(arrCols(c)).HeaderText)
            Dim MPhrase As New Phrase(tc1, mFnt)
            Dim MCell As New Cell(MPhrase)

            MCell.BorderColor = BorderCol
            MCell.BackgroundColor = mBack
            SetAlignment(MCell, data.ColumnHeadersDefaultCellStyle.Alignment)
            ' Header cells go in row 0, and EndHeaders marks that row as the header that iText
            ' repeats on each new page.
            t.AddCell(MCell, 0, c)
        Next
        t.EndHeaders()

        Return t
    End Function


    ''' <summary>
    ''' A simpler fill that adds plain text cells one after another. It walks visible columns in
    ''' grid index order, not display order, and applies no fonts, colours or alignment.
    ''' </summary>
    Private Sub prcaddTable1()
        Dim mt As iTextSharp.text.Table = getTable()

        For r As Integer = 0 To data.RowCount - 1
            For c As Integer = 0 To data.ColumnCount - 1
                If data.Columns(c).Visible Then
                    Dim tc1 As String = IIf(IsDBNull(data.Rows(r).Cells(c).Value) = True, "", data.Rows(r).Cells(c).Value)
                    mt.AddCell(tc1)
                End If

            Next

        Next
        doc.Add(mt)
    End Sub

    ''' <summary>
    ''' Also adds each visible column's width to PageWidth, which prcSetUpDocument reset to 0.
    ''' Example: visible columns 0, 1, 2 with DisplayIndex 2, 0, 1 sort to arrCols = {1, 2, 0}.
    ''' </summary>
    Private Sub prcsetArrVisiblecol()
        Dim dt As New DataTable

        With dt.Columns
            ' DataTable column names are matched case-insensitively, so the "Ind" and "DispInd"
            ' lookups below reach these columns.
            .Add(New DataColumn("ind", GetType(Long)))
            .Add(New DataColumn("Dispind", GetType(Long)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With

        For c As Integer = 0 To data.Columns.Count - 1

            Dim dr As DataRow
            If data.Columns(c).Visible Then
                dr = dt.NewRow
                With dr
                    .Item("Ind") = c
                    .Item("DispInd") = data.Columns(c).DisplayIndex
                    .Item("ColName") = data.Columns(c).Name
                    PageWidth += data.Columns(c).Width
                End With
                dt.Rows.Add(dr)
            End If
        Next
        ' The sort applies only to DefaultView; ToTable produces the sorted copy that the loop
        ' reads.
        dt.DefaultView.Sort = "DispInd"

        ' With no visible columns this declares an empty array, and arrCols ends up with length 0.
        Dim pcols(dt.Rows.Count - 1) As Integer
        Dim a As Integer = 0

        For r As Integer = 0 To dt.Rows.Count - 1
            pcols(a) = dt.DefaultView.ToTable.Rows(r).Item("Ind")
            a = a + 1
        Next

        arrCols = pcols
    End Sub
    ''' <summary>
    ''' Mirrors prcSetUpDocumentDGV for the tree grid. Here the FileStream is handed straight to the
    ''' writer, so the Catch can only close the document.
    ''' </summary>
    Private Sub prcSetUpDocumentTGV()
        Try

            BorderCol = getColor(DataTgv.GridColor)
            prcsetFontFactory()

            Dim strFile As String = FilePath + Title + ".pdf"

            prcsetArrVisiblecolTgv()
            If PageWidth < PageSize.A4.Width Then PageWidth = PageSize.A4.Width

            Dim ThePageSize As New iTextSharp.text.Rectangle(PageWidth, PageHeight)


            subject = TheHead & TheSubHead
            doc = New Document(ThePageSize)

            doc.AddTitle(Title)
            doc.AddAuthor(author)
            doc.AddSubject(subject)

            If File.Exists(strFile) Then File.Delete(strFile)
            writer = PdfWriter.GetInstance(doc, New FileStream(strFile, FileMode.CreateNew))

            Dim ThePhrase As iTextSharp.text.Chunk

            PHeader = New Paragraph

            If TheHead IsNot Nothing Then
                If TheHead.Length > 0 Then
                    ThePhrase = New iTextSharp.text.Chunk(TheHead, getFont(TheHeadFont))

                    PHeader.Add(ThePhrase)


                End If
            End If
            If TheSubHead IsNot Nothing Then
                If TheSubHead.Length > 0 Then
                    ThePhrase = New iTextSharp.text.Chunk(TheSubHead, getFont(TheSubHeadFont))

                    PHeader.Add(ThePhrase)
                End If

            End If
            PageHeader = New HeaderFooter(PHeader, False)
            PageHeader.Border = iTextSharp.text.Rectangle.NO_BORDER
            PageHeader.Alignment = Element.ALIGN_CENTER
            doc.Header = PageHeader

            doc.Open()

            prcaddTableTgv()

            doc.Close()
        Catch ex As Exception
            If doc.IsOpen Then
                doc.Close()
            End If
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Hidden rows are skipped, but cells are placed at the grid row index + 1. PDF row numbers
    ''' therefore match grid row numbers even after a skipped row.
    ''' </summary>
    Private Sub prcaddTableTgv()

        Dim mt As iTextSharp.text.Table = getTableTgv()

        Dim strtemp As String
        Try


            For r As Integer = 0 To DataTgv.Rows.Count - 1
                If Not DataTgv.Rows(r).Visible Then
                    Continue For
                End If

                Dim mFnt As iTextSharp.text.Font
                Dim mBack As iTextSharp.text.Color
                Dim rFnt As System.Drawing.Font = DataTgv.Rows(r).DefaultCellStyle.Font
                If rFnt Is Nothing Then
                    mFnt = getFont(DataTgv.DefaultCellStyle.Font)
                Else
                    mFnt = getFont(rFnt)
                End If

                Dim rBack As System.Drawing.Color = DataTgv.Rows(r).DefaultCellStyle.BackColor
                If rBack = Nothing Then
                    mBack = getColor(DataTgv.DefaultCellStyle.BackColor)
                Else
                    mBack = getColor(rBack)
                End If

                For c As Integer = 0 To arrCols.Length - 1

                    Dim tc1 As String = IIf(IsDBNull(DataTgv.Rows(r).Cells(arrCols(c)).Value) = True, "", DataTgv.Rows(r).Cells(arrCols(c)).Value)

                    System.Diagnostics.Debug.Write(r.ToString + vbCrLf)
                    ' Only the first PDF column is indented by tree depth, read from a cell named
                    ' "NodeLevel". Level 2 gets 2 spaces, level 3 gets 5 and level 4 gets 12;
                    ' other levels get none.
                    If c = 0 Then
                        If Not DataTgv.Rows(r).Cells("NodeLevel") Is Nothing Then
                            If Not DataTgv.Rows(r).Cells("NodeLevel").Value Is Nothing Then
                                ' The level is held in a String, and Select Case compares it with
                                ' the integer cases.
                                strtemp = IIf(IsDBNull(DataTgv.Rows(r).Cells("NodeLevel").Value) = True, 0, DataTgv.Rows(r).Cells("NodeLevel").Value)

                                Select Case strtemp
                                    Case 2
                                        tc1 = "  " & tc1
                                    Case 3
                                        tc1 = "     " & tc1
                                    Case 4
                                        tc1 = "            " & tc1

                                End Select

                            End If
                        End If
                    End If
                    Dim MPhrase As New Phrase(tc1, mFnt)
                    Dim MCell As New Cell(MPhrase)

                    MCell.BorderColor = BorderCol
                    MCell.BackgroundColor = mBack
                    SetAlignment(MCell, DataTgv.Columns(arrCols(c)).DefaultCellStyle.Alignment)
                    mt.AddCell(MCell, r + 1, c)

                Next
            Next
            doc.Add(mt)
        Catch ex As Exception
            System.Diagnostics.Debug.Write(ex.Message)
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same layout as getTable. The row count includes hidden rows, so the table always has room
    ''' for every grid row index + 1.
    ''' </summary>
    Private Function getTableTgv() As iTextSharp.text.Table

        If DataTgv Is Nothing Then Return Nothing
        If DataTgv.Rows.Count = 0 Then Return Nothing
        Dim intWidth() As Single
        ReDim intWidth(arrCols.Length - 1)


        Dim t As New iTextSharp.text.Table(arrCols.Length, DataTgv.Rows.Count + 1)
        For i As Integer = 0 To arrCols.Length - 1
            intWidth(i) = DataTgv.Columns(arrCols(i)).Width

        Next

        t.Widths = intWidth
        t.Width = 100.0F
        t.Cellpadding = 2
        t.Cellspacing = 0
        With DataTgv
            t.BorderColor = BorderCol

        End With


        Dim tFnt As System.Drawing.Font = DataTgv.ColumnHeadersDefaultCellStyle.Font
        Dim tBack As System.Drawing.Color = DataTgv.ColumnHeadersDefaultCellStyle.BackColor
        Dim mBack As iTextSharp.text.Color
        Dim mFnt As iTextSharp.text.Font
        mBack = getColor(tBack)
        mFnt = getFont(tFnt)
        For c As Integer = 0 To arrCols.Length - 1
            Dim tc1 As String = IIf(IsDBNull(DataTgv.Columns(arrCols(c)).HeaderText) = True, "", DataTgv.Columns(arrCols(c)).HeaderText)
            Dim MPhrase As New Phrase(tc1, mFnt)
            Dim MCell As New Cell(MPhrase)

            MCell.BorderColor = BorderCol
            MCell.BackgroundColor = mBack
            SetAlignment(MCell, DataTgv.ColumnHeadersDefaultCellStyle.Alignment)
            t.AddCell(MCell, 0, c)
        Next
        t.EndHeaders()

        Return t
    End Function

    ''' <summary>
    ''' Same as prcsetArrVisiblecol for the tree grid: it fills arrCols in display order and adds
    ''' the visible widths to PageWidth.
    ''' </summary>
    Private Sub prcsetArrVisiblecolTgv()
        Dim dt As New DataTable

        With dt.Columns
            .Add(New DataColumn("ind", GetType(Long)))
            .Add(New DataColumn("Dispind", GetType(Long)))
            .Add(New DataColumn("ColName", GetType(String)))
        End With
        With DataTgv
            For c As Integer = 0 To .Columns.Count - 1

                Dim dr As DataRow
                If .Columns(c).Visible Then
                    dr = dt.NewRow
                    With dr
                        .Item("Ind") = c
                        .Item("DispInd") = DataTgv.Columns(c).DisplayIndex

                        .Item("ColName") = DataTgv.Columns(c).Name

                        PageWidth += DataTgv.Columns(c).Width
                    End With
                    dt.Rows.Add(dr)
                End If
            Next
        End With
        dt.DefaultView.Sort = "DispInd"

        Dim pcols(dt.Rows.Count - 1) As Integer
        Dim a As Integer = 0

        For r As Integer = 0 To dt.Rows.Count - 1
            pcols(a) = dt.DefaultView.ToTable.Rows(r).Item("Ind")
            a = a + 1
        Next

        arrCols = pcols
    End Sub


End Class

''' <summary>
''' Plain holder for left, right, top and bottom margin values, each 10 unless given to the
''' constructor.
''' </summary>
Public Class Margin

    Private marginLeft As Single
    Private marginRight As Single
    Private marginTop As Single
    Private marginBottom As Single

    Public Sub New(Optional ByVal sngmarginLeft As Single = 10, _
                        Optional ByVal sngmarginRight As Single = 10, _
                        Optional ByVal sngmarginTop As Single = 10, _
                        Optional ByVal sngmarginBottom As Single = 10)
        marginLeft = sngmarginLeft
        marginRight = sngmarginRight
        marginTop = sngmarginTop
        marginBottom = sngmarginBottom

    End Sub

    Public Property Left() As Single
        Get
            Return marginLeft
        End Get
        Set(ByVal Value As Single)
            marginLeft = Value
        End Set
    End Property

    Public Property Right() As Single
        Get
            Return marginRight
        End Get
        Set(ByVal Value As Single)
            marginRight = Value
        End Set
    End Property

    Public Property Top() As Single
        Get
            Return marginTop
        End Get
        Set(ByVal Value As Single)
            marginTop = Value
        End Set
    End Property
    Public Property Bottom() As Single
        Get
            Return marginBottom
        End Get
        Set(ByVal Value As Single)
            marginBottom = Value
        End Set
    End Property

End Class
