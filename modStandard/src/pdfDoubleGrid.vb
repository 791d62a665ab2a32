''' <summary>
''' Writes two Windows Forms grids into one PDF file with iTextSharp, either a pair of DataGridViews
''' or a pair of TreeGridViews. The second grid goes below the first when the orientation is
''' Vertical and beside it otherwise. prcSetUpDocument picks the pair, and the setup routine then
''' registers the Windows fonts and computes the visible column order and width sums into
''' arrCols/arrCols1 and PageWidth/PageWidth1. It sizes a custom page from those widths and installs
''' a centred page header built from Header and SubHeader. The getTable-style functions create each
''' header row and column widths, and the prcaddTable-style functions fill the body rows with fonts,
''' colours and alignment converted by getFont, getColor and SetAlignment. The column arrays and
''' widths are shared state that must be computed before any table is built, and each export
''' replaces the target file.
''' </summary>
Public Class pdfDoubleGrid

    Private TheHead As String
    ''' <summary>
    ''' The header font is fixed at 9 pt bold and the sub-header font at 8 pt bold; getFont converts
    ''' them by family name when the page header is built.
    ''' </summary>
    Private TheHeadFont As Drawing.Font = New Drawing.Font("Times New Roman", 9, FontStyle.Bold, GraphicsUnit.Point)
    Private TheHeadColor As Drawing.Color

    Private TheSubHead As String
    Private TheSubHeadFont As System.Drawing.Font = New System.Drawing.Font("Times New Roman", 8, FontStyle.Bold, GraphicsUnit.Point)
    Private TheSubHeadColor As Drawing.Color
    ''' <summary>
    ''' A constructor fills either the data/data1 pair or the DataTgv/DataTgv1 pair; the first of
    ''' each pair is the top or left grid and the second is the bottom or right grid.
    ''' </summary>
    Private data As DataGridView
    Private data1 As DataGridView
    Private DataTgv As AdvancedDataGridView.TreeGridView
    Private DataTgv1 As AdvancedDataGridView.TreeGridView
    Private Title As String
    Private FilePath As String

    Private subject As String
    Private author As String

    Private ownerPassword As String
    Private userPassword As String
    Private margin As Margin
    Private PageSize As iTextSharp.text.PageSize
    ''' <summary>
    ''' PageWidth and PageWidth1 hold the summed pixel widths of the visible columns of the first
    ''' and second grid. PageTotalWidth combines them by orientation and is used directly as the
    ''' page width in points, so one pixel counts as one point.
    ''' </summary>
    Private PageWidth As Integer
    Private PageWidth1 As Integer
    Private PageTotalWidth As Integer
    ''' <summary>
    ''' The page height in points is fixed at 720 whatever the row count.
    ''' </summary>
    Private PageHeight As Integer = 720

    ''' <summary>
    ''' doc and writer are rebuilt by every export call, and the catch blocks read doc to close it.
    ''' </summary>
    Private doc As iTextSharp.text.Document
    Private writer As iTextSharp.text.pdf.PdfWriter
    Private DgvOrientation As Orientation
    ''' <summary>
    ''' Holds indices into the source grid's Columns collection, for visible columns only, ordered
    ''' by DisplayIndex; position j in the PDF table reads source column arrCols(j). arrCols1 does
    ''' the same for the second grid.
    ''' </summary>
    Private arrCols() As Integer
    Private arrCols1() As Integer

    ''' <summary>
    ''' PHeader and PageHeader are rebuilt on each export and assigned to doc.Header before the
    ''' document opens.
    ''' </summary>
    Private PHeader As iTextSharp.text.Phrase
    Private PageHeader As iTextSharp.text.HeaderFooter
    Private enumOrientation As Orientation
    Private BorderCol As iTextSharp.text.Color

    Private Sub test()

    End Sub
    ''' <summary>
    ''' With no grids set, prcSetUpDocument finds both data and DataTgv to be Nothing and writes no
    ''' file.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Plain grids go to data/data1. prcsetArrVisiblecol later reads the columns of both, so dgv1
    ''' must be set as well as dgv.
    ''' </summary>
    Public Sub New(ByVal strPath As String, ByVal strTitle As String, ByVal dgv As DataGridView, ByVal dgv1 As DataGridView, ByVal dgOrientation As Orientation)
        Me.FilePath = strPath
        Me.Title = strTitle
        Me.data = dgv
        Me.data1 = dgv1
        Me.DgvOrientation = dgOrientation
    End Sub
    ''' <summary>
    ''' Tree grids go to DataTgv/DataTgv1 and leave data Nothing, so prcSetUpDocument takes the
    ''' TreeGridView path. As with the plain pair, both grids are read when columns are measured.
    ''' </summary>
    Public Sub New(ByVal strPath As String, ByVal strTitle As String, ByVal tgv As AdvancedDataGridView.TreeGridView, ByVal tgv1 As AdvancedDataGridView.TreeGridView, ByVal dgOrientation As Orientation)
        Me.FilePath = strPath
        Me.Title = strTitle
        Me.DataTgv = tgv
        Me.DataTgv1 = tgv1
        Me.DgvOrientation = dgOrientation
    End Sub
    ''' <summary>
    ''' The header text is shown in TheHeadFont in the page header and is also put at the front of
    ''' the PDF subject metadata; Nothing or empty leaves it out of the header.
    ''' </summary>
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
    ''' Starts from the FontFactory font that matches the System.Drawing family name, copies the
    ''' size, and builds a style bitmask from iTextSharp's flag values: bold 1, italic 2, underline
    ''' 4, strikeout 8. Example: a bold italic font gives 1 + 2 = 3.
    ''' </summary>
    Private Function getFont(ByVal f As Drawing.Font) As iTextSharp.text.Font
        Dim newF As New iTextSharp.text.Font
        newF = iTextSharp.text.FontFactory.GetFont(f.FontFamily.Name)
        Dim iStyle As Integer = 0
        ' The size is copied as a bare number, so it means points only when the source font's unit
        ' is points, as it is for the two header fonts.
        newF.Size = f.Size
        If f.Bold Then ' Bold
            iStyle += 1
        End If
        If f.Italic Then ' Italic
            iStyle += 2
        End If
        If f.Strikeout Then
            iStyle += 8
        End If
        If f.Underline Then
            iStyle += 4
        End If
        newF.SetStyle(iStyle)
        Return newF
    End Function
    ''' <summary>
    ''' Copies the red, green, blue and alpha channels, in that order, into iTextSharp's colour
    ''' type.
    ''' </summary>
    Private Function getColor(ByVal C As System.Drawing.Color) As iTextSharp.text.Color
        Dim newC As New iTextSharp.text.Color(C.R, C.G, C.B, C.A)
        Return newC
    End Function
    ''' <summary>
    ''' Points FontFactory at the Windows Fonts folder.
    ''' Example: "C:\Windows\Fonts" stays "C:\Windows\Fonts". Replace changes every occurrence
    ''' of the last folder name anywhere in the path.
    ''' </summary>
    Private Sub prcsetFontFactory()
        Dim fontPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Fonts)
        ' windowsPath is the text after the last backslash; with no backslash LastIndexOf returns
        ' -1, so windowsPath is the whole path.
        Dim windowsPath As String = fontPath.Substring(fontPath.LastIndexOf("\") + 1)
        fontPath = fontPath.Replace(windowsPath, "Fonts")
        ' Registering the folder lets the FontFactory.GetFont call in getFont resolve family names
        ' such as the Times New Roman used by the header fonts.
        iTextSharp.text.FontFactory.RegisterDirectory(fontPath)
    End Sub
    ''' <summary>
    ''' Entry point. The plain grid pair takes precedence when both kinds are set, and nothing is
    ''' written when neither is set. Exceptions are passed on to the caller.
    ''' </summary>
    Public Sub prcSetUpDocument()
        Try
            If Me.data IsNot Nothing Then
                Call prcSetUpDocumentDGV()
            ElseIf Me.DataTgv IsNot Nothing Then
                Call prcSetUpDocumentTGV()
            End If

        Catch ex As Exception
            ' Throw without an argument rethrows with the original stack trace, so the caller sees
            ' the setup routine's exception unchanged.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Each member of DataGridViewContentAlignment maps to a vertical and a horizontal iTextSharp
    ''' alignment, and NotSet is treated as MiddleLeft.
    ''' </summary>
    Private Sub SetAlignment(ByRef ce As iTextSharp.text.Cell, ByVal ali As DataGridViewContentAlignment)
        Select Case ali
            Case System.Windows.Forms.DataGridViewContentAlignment.BottomCenter
                ce.VerticalAlignment = iTextSharp.text.Element.ALIGN_BOTTOM
                ce.HorizontalAlignment = iTextSharp.text.Element.ALIGN_CENTER
            Case System.Windows.Forms.DataGridViewContentAlignment.BottomLeft
                ce.VerticalAlignment = iTextSharp.text.Element.ALIGN_BOTTOM
                ce.HorizontalAlignment = iTextSharp.text.Element.ALIGN_LEFT
            Case System.Windows.Forms.DataGridViewContentAlignment.BottomRight
                ce.VerticalAlignment = iTextSharp.text.Element.ALIGN_BOTTOM
                ce.HorizontalAlignment = iTextSharp.text.Element.ALIGN_RIGHT
            Case System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
                ce.VerticalAlignment = iTextSharp.text.Element.ALIGN_MIDDLE
                ce.HorizontalAlignment = iTextSharp.text.Element.ALIGN_CENTER
            Case System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
                ce.VerticalAlignment = iTextSharp.text.Element.ALIGN_MIDDLE
                ce.HorizontalAlignment = iTextSharp.text.Element.ALIGN_LEFT
            Case System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
                ce.VerticalAlignment = iTextSharp.text.Element.ALIGN_MIDDLE
                ce.HorizontalAlignment = iTextSharp.text.Element.ALIGN_RIGHT
            Case System.Windows.Forms.DataGridViewContentAlignment.NotSet
                ce.VerticalAlignment = iTextSharp.text.Element.ALIGN_MIDDLE
                ce.HorizontalAlignment = iTextSharp.text.Element.ALIGN_LEFT
            Case System.Windows.Forms.DataGridViewContentAlignment.TopCenter
                ce.VerticalAlignment = iTextSharp.text.Element.ALIGN_TOP
                ce.HorizontalAlignment = iTextSharp.text.Element.ALIGN_CENTER
            Case System.Windows.Forms.DataGridViewContentAlignment.TopLeft
                ce.VerticalAlignment = iTextSharp.text.Element.ALIGN_TOP
                ce.HorizontalAlignment = iTextSharp.text.Element.ALIGN_LEFT
            Case System.Windows.Forms.DataGridViewContentAlignment.TopRight
                ce.VerticalAlignment = iTextSharp.text.Element.ALIGN_TOP
                ce.HorizontalAlignment = iTextSharp.text.Element.ALIGN_RIGHT
        End Select

    End Sub

    ''' <summary>
    ''' Order matters here. BorderCol and font registration come first because every table builder
    ''' and getFont call uses them. prcsetArrVisiblecol must then fill the column arrays and widths
    ''' before the page size is computed and before any table is built.
    ''' </summary>
    Private Sub prcSetUpDocumentDGV()
        Try
            ' Both tables take their borders from the first grid's GridColor.
            BorderCol = Me.getColor(Me.data.GridColor)
            Call prcsetFontFactory()

            ' FilePath is joined to the title with nothing in between, so it needs its own
            ' trailing separator; for example "out\" and "Report" give "out\Report.pdf".
            Dim sWrite As String = Me.FilePath & Me.Title & ".pdf"
            Call prcsetArrVisiblecol()

            ' The page is never narrower than A4's width of 595 points: grids that sum to 400
            ' still get a 595-point page, while 900 gives a 900-point page.
            If Me.PageTotalWidth < iTextSharp.text.PageSize.A4.Width Then
                Me.PageTotalWidth = iTextSharp.text.PageSize.A4.Width
            End If
            Dim CustomSize As New iTextSharp.text.Rectangle(Me.PageTotalWidth, Me.PageHeight)

            ' The subject metadata is Header and SubHeader joined with no separator; a Nothing
            ' value joins as empty.
            Me.subject = Me.TheHead & Me.TheSubHead

            doc = New iTextSharp.text.Document(CustomSize)

            doc.AddTitle(Me.Title)
            doc.AddAuthor(Me.author)
            doc.AddSubject(Me.subject)

            ' The existing file is deleted first because FileMode.CreateNew fails when the file
            ' already exists.
            If System.IO.File.Exists(sWrite) = True Then
                System.IO.File.Delete(sWrite)
            End If
            writer = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, New System.IO.FileStream(sWrite, System.IO.FileMode.CreateNew))

            PHeader = New iTextSharp.text.Paragraph()
            Dim chk As iTextSharp.text.Chunk
            ' Each part is added only when it is non-empty; if both are empty, the empty paragraph
            ' is still installed as the page header.
            If Me.TheHead IsNot Nothing Then
                If Me.TheHead.Length > 0 Then
                    chk = New iTextSharp.text.Chunk(Me.TheHead, getFont(Me.TheHeadFont))
                    PHeader.Add(chk)
                End If
            End If
            If Me.TheSubHead IsNot Nothing Then
                If Me.TheSubHead.Length > 0 Then
                    chk = New iTextSharp.text.Chunk(Me.TheSubHead, getFont(Me.TheSubHeadFont))
                    PHeader.Add(chk)
                End If
            End If
            ' False turns off page numbering in the header. The header is assigned before doc.Open
            ' so it is in place from the first page.
            PageHeader = New iTextSharp.text.HeaderFooter(PHeader, False)
            PageHeader.Border = iTextSharp.text.Rectangle.NO_BORDER
            PageHeader.Alignment = iTextSharp.text.Rectangle.ALIGN_CENTER
            Me.doc.Header = PageHeader

            doc.Open()
            ' Vertical stacks the two tables with an empty chunk between them; any other
            ' orientation nests both tables in a one-row, two-cell outer table.
            If Me.DgvOrientation = Orientation.Vertical Then
                Dim tblTop As iTextSharp.text.Table = Me.prcaddTable()
                ' A Nothing table from an empty grid is skipped, leaving only the empty chunk and
                ' the other table.
                If tblTop IsNot Nothing Then doc.Add(tblTop)
                Dim chkSpace As iTextSharp.text.Chunk = New iTextSharp.text.Chunk("")
                doc.Add(chkSpace)
                Dim tblBottom As iTextSharp.text.Table = Me.prcaddTable1()
                If tblBottom IsNot Nothing Then doc.Add(tblBottom)
            Else
                ' The outer column widths are relative, so the two halves split the page in
                ' proportion to the grids' own widths; for example, 300 and 600 give one third and
                ' two thirds of the full width set by Width = 100.
                Dim TheWidths() As Single = New Single(1) {}
                TheWidths(0) = Me.PageWidth
                TheWidths(1) = Me.PageWidth1
                Dim tdoc As iTextSharp.text.Table
                tdoc = New iTextSharp.text.Table(2, 1)
                tdoc.Widths = TheWidths
                tdoc.Width = 100
                tdoc.Cellpadding = 0
                tdoc.Cellspacing = 0
                tdoc.BorderColor = BorderCol
                Dim tblLeft As iTextSharp.text.Table = Me.prcaddTable()
                ' A Nothing table leaves its outer cell empty while the other grid still keeps its
                ' own side.
                If tblLeft IsNot Nothing Then tdoc.InsertTable(tblLeft, 0, 0)
                Dim tblRight As iTextSharp.text.Table = Me.prcaddTable1()
                If tblRight IsNot Nothing Then tdoc.InsertTable(tblRight, 0, 1)

                doc.Add(tdoc)
            End If

            ' Close our document now
            doc.Close()
        Catch ex As Exception
            ' On failure the document is closed if Open had already run, and then the original
            ' exception is rethrown.
            If doc.IsOpen = True Then
                doc.Close()
            End If
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Fills the table from getTable with one PDF row per grid row; body rows start at index 1
    ''' because getTable put the column headers in row 0. On this path data is set, so a Nothing
    ''' table means RowCount is 0, the loop never runs and Nothing is returned.
    ''' </summary>
    Private Function prcaddTable() As iTextSharp.text.Table
        Dim doc As iTextSharp.text.Table = Me.getTable
        Dim tbl As iTextSharp.text.Font
        Dim tblbg As iTextSharp.text.Color

        Dim kol As System.Drawing.Font
        Dim bgkol As System.Drawing.Color
        Dim i As Integer
        For i = 0 To Me.data.RowCount - 1
            ' Row style takes priority over grid style: the row's own font and back colour are
            ' used when set, and otherwise the grid's DefaultCellStyle values.
            kol = Me.data.Rows(i).DefaultCellStyle.Font
            If kol Is Nothing Then
                tbl = Me.getFont(Me.data.DefaultCellStyle.Font)
            Else
                tbl = Me.getFont(kol)
            End If

            bgkol = Me.data.Rows(i).DefaultCellStyle.BackColor
            ' Comparing with Nothing tests for Color.Empty, which is what an unset row BackColor
            ' holds.
            If bgkol = Nothing Then
                tblbg = Me.getColor(Me.data.DefaultCellStyle.BackColor)
            Else
                tblbg = Me.getColor(bgkol)
            End If
            Dim j As Integer
            For j = 0 To arrCols.Length - 1
                ' DBNull becomes an empty string, and other values are converted to String by the
                ' assignment; IIf evaluates both branches, so Value is read twice.
                Dim str As String = IIf(IsDBNull(Me.data.Rows(i).Cells(arrCols(j)).Value), "", Me.data.Rows(i).Cells(arrCols(j)).Value)
                Dim ph As New iTextSharp.text.Phrase(str, tbl)
                Dim ce As iTextSharp.text.Cell = New iTextSharp.text.Cell(ph)
                ce.BorderColor = Me.BorderCol
                ce.BackgroundColor = tblbg
                ' Alignment comes from the column's default style, so row-level or cell-level
                ' alignment is not carried into the PDF.
                SetAlignment(ce, Me.data.Columns(arrCols(j)).DefaultCellStyle.Alignment)
                ' The cell is placed at the explicit position (i + 1, j); because j indexes
                ' arrCols, the PDF columns follow the on-screen display order.
                doc.AddCell(ce, i + 1, j)
            Next
        Next
        Return doc
    End Function
    ''' <summary>
    ''' Mirrors prcaddTable for the second grid, with data1, getTable1 and arrCols1 in place of
    ''' data, getTable and arrCols, so a change to one usually belongs in the other.
    ''' </summary>
    Private Function prcaddTable1() As iTextSharp.text.Table
        Dim doc As iTextSharp.text.Table = Me.getTable1
        Dim tbl As iTextSharp.text.Font
        Dim tblbg As iTextSharp.text.Color

        Dim kol As System.Drawing.Font
        Dim bgkol As System.Drawing.Color
        Dim i As Integer
        For i = 0 To Me.data1.RowCount - 1
            kol = Me.data1.Rows(i).DefaultCellStyle.Font
            If kol Is Nothing Then
                tbl = Me.getFont(Me.data1.DefaultCellStyle.Font)
            Else
                tbl = Me.getFont(kol)

            End If

            bgkol = Me.data1.Rows(i).DefaultCellStyle.BackColor
            If bgkol = Nothing Then
                tblbg = Me.getColor(Me.data1.DefaultCellStyle.BackColor)
            Else
                tblbg = Me.getColor(bgkol)
            End If
            Dim j As Integer
            For j = 0 To arrCols1.Length - 1
                Dim str As String = IIf(IsDBNull(Me.data1.Rows(i).Cells(arrCols1(j)).Value), "", Me.data1.Rows(i).Cells(arrCols1(j)).Value)
                Dim ph As New iTextSharp.text.Phrase(str, tbl)
                Dim ce As iTextSharp.text.Cell = New iTextSharp.text.Cell(ph)
                ce.BorderColor = Me.BorderCol
                ce.BackgroundColor = tblbg
                SetAlignment(ce, Me.data1.Columns(arrCols1(j)).DefaultCellStyle.Alignment)
                doc.AddCell(ce, i + 1, j)
            Next
        Next
        Return doc
    End Function
    ''' <summary>
    ''' Returns Nothing when the grid is missing or has no rows, and callers then add nothing.
    ''' Otherwise it builds a table of arrCols.Length columns by RowCount + 1 rows, the extra row
    ''' holding the column headers.
    ''' </summary>
    Private Function getTable() As iTextSharp.text.Table
        If Me.data Is Nothing Then
            Return Nothing
        Else
            If Me.data.RowCount = 0 Then
                Return Nothing
            End If
        End If
        Dim TheWidths() As Single = New Single(arrCols.Length - 1) {}
        Dim TheTable As iTextSharp.text.Table = New iTextSharp.text.Table(arrCols.Length, Me.data.RowCount + 1)

        Dim H As Integer
        Dim hc As iTextSharp.text.Font
        Dim hbg As iTextSharp.text.Color

        Dim headercol As System.Drawing.Font
        Dim headerbg As System.Drawing.Color

        For H = 0 To arrCols.Length - 1
            ' Column pixel widths become relative widths, and Width = 100 stretches the table to
            ' the full available width; for example, widths 100, 50 and 50 give 50%, 25% and 25%.
            TheWidths(H) = Me.data.Columns(arrCols(H)).Width
        Next

        TheTable.Widths = TheWidths
        TheTable.Width = 100
        TheTable.Cellpadding = 2
        TheTable.Cellspacing = 0
        TheTable.BorderColor = Me.BorderCol
        ' Every header cell uses the grid's ColumnHeadersDefaultCellStyle font, back colour and
        ' alignment.
        headercol = Me.data.ColumnHeadersDefaultCellStyle.Font
        headerbg = Me.data.ColumnHeadersDefaultCellStyle.BackColor
        hbg = Me.getColor(headerbg)
        hc = Me.getFont(headercol)
        For H = 0 To arrCols.Length - 1
            Dim str As String = IIf(IsDBNull(Me.data.Columns(arrCols(H)).HeaderText), "", Me.data.Columns(arrCols(H)).HeaderText)
            Dim cell As iTextSharp.text.Cell

            Dim ph As New iTextSharp.text.Phrase(str, hc)

            cell = New iTextSharp.text.Cell(ph)
            cell.BorderColor = Me.BorderCol
            cell.BackgroundColor = hbg
            SetAlignment(cell, Me.data.ColumnHeadersDefaultCellStyle.Alignment)
            TheTable.AddCell(cell, 0, H)
        Next
        ' EndHeaders marks row 0 as the header row, which iTextSharp repeats at the top of each
        ' page the table spans.
        TheTable.EndHeaders()
        Return TheTable
    End Function
    ''' <summary>
    ''' Mirrors getTable for data1 and arrCols1.
    ''' </summary>
    Private Function getTable1() As iTextSharp.text.Table
        If Me.data1 Is Nothing Then
            Return Nothing
        Else
            If Me.data1.RowCount = 0 Then
                Return Nothing
            End If
        End If
        Dim TheWidths() As Single = New Single(arrCols1.Length - 1) {}
        Dim TheTable As iTextSharp.text.Table = New iTextSharp.text.Table(arrCols1.Length, Me.data1.RowCount + 1)

        Dim H As Integer
        Dim hc As iTextSharp.text.Font
        Dim hbg As iTextSharp.text.Color

        Dim headercol As System.Drawing.Font
        Dim headerbg As System.Drawing.Color

        For H = 0 To arrCols1.Length - 1
            TheWidths(H) = Me.data1.Columns(arrCols1(H)).Width
        Next

        TheTable.Widths = TheWidths
        TheTable.Width = 100
        TheTable.Cellpadding = 2
        TheTable.Cellspacing = 0
        TheTable.BorderColor = Me.BorderCol
        headercol = Me.data1.ColumnHeadersDefaultCellStyle.Font
        headerbg = Me.data1.ColumnHeadersDefaultCellStyle.BackColor
        hbg = Me.getColor(headerbg)
        hc = Me.getFont(headercol)
        For H = 0 To arrCols1.Length - 1
            Dim str As String = IIf(IsDBNull(Me.data1.Columns(arrCols1(H)).HeaderText), "", Me.data1.Columns(arrCols1(H)).HeaderText)
            Dim cell As iTextSharp.text.Cell

            Dim ph As New iTextSharp.text.Phrase(str, hc)

            cell = New iTextSharp.text.Cell(ph)
            cell.BorderColor = Me.BorderCol
            cell.BackgroundColor = hbg
            SetAlignment(cell, Me.data1.ColumnHeadersDefaultCellStyle.Alignment)
            TheTable.AddCell(cell, 0, H)
        Next
        TheTable.EndHeaders()
        Return TheTable
    End Function
    ''' <summary>
    ''' Builds the column maps and width sums for both plain grids. Visible columns go into a
    ''' scratch DataTable of source index, DisplayIndex and name, and its DefaultView, sorted on
    ''' DisplayIndex, yields the source indices in on-screen order. Example: visible columns 0, 1
    ''' and 2 with DisplayIndex 2, 0 and 1 give arrCols = {1, 2, 0}.
    ''' </summary>
    Private Sub prcsetArrVisiblecol()
        Me.PageWidth = 0
        Me.PageWidth1 = 0
        Dim dt As New DataTable
        Dim arrC As DataColumnCollection = dt.Columns
        arrC.Add(New DataColumn("ind", GetType(Long)))
        arrC.Add(New DataColumn("Dispind", GetType(Long)))
        arrC.Add(New DataColumn("ColName", GetType(String)))
        arrC = Nothing
        Dim r As DataRow
        Dim i As Integer
        For i = 0 To Me.data.Columns.Count - 1
            If Me.data.Columns(i).Visible = True Then
                r = dt.NewRow
                With r
                    ' "Ind" and "DispInd" reach the columns named "ind" and "Dispind" because
                    ' DataTable column lookup ignores case when no other column differs only by
                    ' case.
                    .Item("Ind") = i
                    .Item("DispInd") = Me.data.Columns(i).DisplayIndex
                    .Item("ColName") = Me.data.Columns(i).Name
                    ' PageWidth is reset to zero at the start of each pass, so it holds the
                    ' width sum of this pass only.
                    Me.PageWidth += Me.data.Columns(i).Width
                End With
                dt.Rows.Add(r)
            End If
        Next
        dt.DefaultView.Sort = "DispInd"
        ' The array is sized to the number of visible columns collected above.
        Dim arr() As Integer = New Integer(dt.Rows.Count - 1) {}
        Dim iCount As Integer = 0
        For i = 0 To dt.Rows.Count - 1
            ' Each pass rebuilds the sorted view as a table and reads its i-th row, so arr(i) is
            ' the source index of the i-th column in display order.
            arr(iCount) = CInt(dt.DefaultView.ToTable.Rows(i).Item("Ind"))
            iCount = iCount + 1
        Next
        Me.arrCols = arr

        dt = New DataTable
        arrC = dt.Columns
        arrC.Add(New DataColumn("ind", GetType(Long)))
        arrC.Add(New DataColumn("Dispind", GetType(Long)))
        arrC.Add(New DataColumn("ColName", GetType(String)))
        arrC = Nothing
        Dim r1 As DataRow
        For i = 0 To Me.data1.Columns.Count - 1
            If Me.data1.Columns(i).Visible = True Then
                r1 = dt.NewRow
                With r1
                    .Item("Ind") = i
                    .Item("DispInd") = Me.data1.Columns(i).DisplayIndex
                    .Item("ColName") = Me.data1.Columns(i).Name
                    Me.PageWidth1 += Me.data1.Columns(i).Width
                End With
                dt.Rows.Add(r1)
            End If
        Next
        dt.DefaultView.Sort = "DispInd"
        Dim arr1() As Integer = New Integer(dt.Rows.Count - 1) {}
        iCount = 0
        For i = 0 To dt.Rows.Count - 1
            arr1(iCount) = CInt(dt.DefaultView.ToTable.Rows(i).Item("Ind"))
            iCount = iCount + 1
        Next
        Me.arrCols1 = arr1
        ' Horizontal places the grids side by side, so the page needs the sum of both widths;
        ' vertical stacks them, so it needs only the wider one. Example: widths 400 and 500 give
        ' 900 horizontally and 500 vertically.
        If Me.DgvOrientation = Orientation.Horizontal Then
            Me.PageTotalWidth = PageWidth + PageWidth1
        Else
            Me.PageTotalWidth = IIf(PageWidth > PageWidth1, PageWidth, PageWidth1)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same steps, in the same order, as prcSetUpDocumentDGV but for TreeGridViews.
    ''' Grid members are read through a DataGridView cast, and body rows come from prcaddTableTgv
    ''' and prcaddTableTgv1.
    ''' </summary>
    Private Sub prcSetUpDocumentTGV()
        Try
            ' The border colour comes from the first tree grid's GridColor and is used for every
            ' cell in both tables.
            BorderCol = Me.getColor(CType(Me.DataTgv, DataGridView).GridColor)
            Call prcsetFontFactory()

            Dim sWrite As String = Me.FilePath & Me.Title & ".pdf"
            Call prcsetArrVisiblecolTgv()

            If Me.PageTotalWidth < iTextSharp.text.PageSize.A4.Width Then
                Me.PageTotalWidth = iTextSharp.text.PageSize.A4.Width
            End If
            Dim CustomSize As New iTextSharp.text.Rectangle(Me.PageTotalWidth, Me.PageHeight)

            Me.subject = Me.TheHead & Me.TheSubHead

            doc = New iTextSharp.text.Document(CustomSize)

            doc.AddTitle(Me.Title)
            doc.AddAuthor(Me.author)
            doc.AddSubject(Me.subject)

            If System.IO.File.Exists(sWrite) = True Then
                System.IO.File.Delete(sWrite)
            End If
            writer = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, New System.IO.FileStream(sWrite, System.IO.FileMode.CreateNew))

            PHeader = New iTextSharp.text.Paragraph()
            Dim chk As iTextSharp.text.Chunk
            If Me.TheHead IsNot Nothing Then
                If Me.TheHead.Length > 0 Then
                    chk = New iTextSharp.text.Chunk(Me.TheHead, getFont(Me.TheHeadFont))
                    PHeader.Add(chk)
                End If
            End If
            If Me.TheSubHead IsNot Nothing Then
                If Me.TheSubHead.Length > 0 Then
                    chk = New iTextSharp.text.Chunk(Me.TheSubHead, getFont(Me.TheSubHeadFont))
                    PHeader.Add(chk)
                End If
            End If
            PageHeader = New iTextSharp.text.HeaderFooter(PHeader, False)
            PageHeader.Border = iTextSharp.text.Rectangle.NO_BORDER
            PageHeader.Alignment = iTextSharp.text.Rectangle.ALIGN_CENTER
            doc.Header = PageHeader

            doc.Open()
            If Me.DgvOrientation = Orientation.Vertical Then
                Dim tblTop As iTextSharp.text.Table = Me.prcaddTableTgv()
                If tblTop IsNot Nothing Then doc.Add(tblTop)
                Dim chkSpace As iTextSharp.text.Chunk = New iTextSharp.text.Chunk("")
                doc.Add(chkSpace)
                Dim tblBottom As iTextSharp.text.Table = Me.prcaddTableTgv1()
                If tblBottom IsNot Nothing Then doc.Add(tblBottom)
            Else
                Dim TheWidths() As Single = New Single(1) {}
                TheWidths(0) = Me.PageWidth
                TheWidths(1) = Me.PageWidth1
                Dim tdoc As iTextSharp.text.Table
                tdoc = New iTextSharp.text.Table(2, 1)
                tdoc.Widths = TheWidths
                tdoc.Width = 100
                tdoc.Cellpadding = 0
                tdoc.Cellspacing = 0
                tdoc.BorderColor = BorderCol
                Dim tblLeft As iTextSharp.text.Table = Me.prcaddTableTgv()
                If tblLeft IsNot Nothing Then tdoc.InsertTable(tblLeft, 0, 0)
                Dim tblRight As iTextSharp.text.Table = Me.prcaddTableTgv1()
                If tblRight IsNot Nothing Then tdoc.InsertTable(tblRight, 0, 1)

                doc.Add(tdoc)
            End If

            ' Close our document now
            doc.Close()
        Catch ex As Exception
            If doc.IsOpen = True Then
                doc.Close()
            End If
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Works like prcaddTable but skips rows that are not Visible. The target row stays i + 1, the
    ''' row's index in the tree grid, within a table that getTableTgv sized from the total row
    ''' count, hidden rows included.
    ''' </summary>
    Private Function prcaddTableTgv() As iTextSharp.text.Table
        Dim doc As iTextSharp.text.Table = Me.getTableTgv
        Dim tbl As iTextSharp.text.Font
        Dim tblbg As iTextSharp.text.Color

        Dim kol As System.Drawing.Font
        Dim bgkol As System.Drawing.Color
        Dim i As Integer
        For i = 0 To Me.DataTgv.Rows.Count - 1
            If Me.DataTgv.Rows(i).Visible Then
                kol = Me.DataTgv.Rows(i).DefaultCellStyle.Font
                If kol Is Nothing Then
                    ' A row without its own font or back colour falls back to the tree grid's
                    ' DefaultCellStyle, read through the DataGridView cast.
                    tbl = Me.getFont(CType(Me.DataTgv, DataGridView).DefaultCellStyle.Font)
                Else
                    tbl = Me.getFont(kol)
                End If

                bgkol = Me.DataTgv.Rows(i).DefaultCellStyle.BackColor
                If bgkol = Nothing Then
                    tblbg = Me.getColor(CType(Me.DataTgv, DataGridView).DefaultCellStyle.BackColor)
                Else
                    tblbg = Me.getColor(bgkol)
                End If
                Dim j As Integer
                For j = 0 To arrCols.Length - 1
                    Dim str As String = IIf(IsDBNull(Me.DataTgv.Rows(i).Cells(arrCols(j)).Value), "", Me.DataTgv.Rows(i).Cells(arrCols(j)).Value)
                    Dim ph As New iTextSharp.text.Phrase(str, tbl)
                    Dim ce As iTextSharp.text.Cell = New iTextSharp.text.Cell(ph)
                    ce.BorderColor = Me.BorderCol
                    ce.BackgroundColor = tblbg
                    SetAlignment(ce, CType(Me.DataTgv, DataGridView).Columns(arrCols(j)).DefaultCellStyle.Alignment)
                    doc.AddCell(ce, i + 1, j)
                Next
            End If
        Next
        Return doc
    End Function
    ''' <summary>
    ''' Mirrors prcaddTableTgv for DataTgv1, getTableTgv1 and arrCols1.
    ''' </summary>
    Private Function prcaddTableTgv1() As iTextSharp.text.Table
        Dim doc As iTextSharp.text.Table = Me.getTableTgv1
        Dim tbl As iTextSharp.text.Font
        Dim tblbg As iTextSharp.text.Color

        Dim kol As System.Drawing.Font
        Dim bgkol As System.Drawing.Color
        Dim i As Integer
        For i = 0 To Me.DataTgv1.Rows.Count - 1
            If Me.DataTgv1.Rows(i).Visible Then
                kol = Me.DataTgv1.Rows(i).DefaultCellStyle.Font
                If kol Is Nothing Then
                    tbl = Me.getFont(CType(Me.DataTgv1, DataGridView).DefaultCellStyle.Font)
                Else
                    tbl = Me.getFont(kol)

                End If

                bgkol = Me.DataTgv1.Rows(i).DefaultCellStyle.BackColor
                If bgkol = Nothing Then
                    tblbg = Me.getColor(CType(Me.DataTgv1, DataGridView).DefaultCellStyle.BackColor)
                Else
                    tblbg = Me.getColor(bgkol)
                End If
                Dim j As Integer
                For j = 0 To arrCols1.Length - 1
                    Dim str As String = IIf(IsDBNull(Me.DataTgv1.Rows(i).Cells(arrCols1(j)).Value), "", Me.DataTgv1.Rows(i).Cells(arrCols1(j)).Value)
                    Dim ph As New iTextSharp.text.Phrase(str, tbl)
                    Dim ce As iTextSharp.text.Cell = New iTextSharp.text.Cell(ph)
                    ce.BorderColor = Me.BorderCol
                    ce.BackgroundColor = tblbg
                    SetAlignment(ce, CType(Me.DataTgv1, DataGridView).Columns(arrCols1(j)).DefaultCellStyle.Alignment)
                    doc.AddCell(ce, i + 1, j)
                Next
            End If
        Next
        Return doc
    End Function
    ''' <summary>
    ''' Works like getTable, but the row count comes from DataTgv.Rows including hidden rows, which
    ''' matches the i + 1 positions used by prcaddTableTgv.
    ''' </summary>
    Private Function getTableTgv() As iTextSharp.text.Table
        If Me.DataTgv Is Nothing Then
            Return Nothing
        Else
            If Me.DataTgv.Rows.Count = 0 Then
                Return Nothing
            End If
        End If
        Dim TheWidths() As Single = New Single(arrCols.Length - 1) {}
        Dim TheTable As iTextSharp.text.Table = New iTextSharp.text.Table(arrCols.Length, Me.DataTgv.Rows.Count + 1)

        Dim H As Integer
        Dim hc As iTextSharp.text.Font
        Dim hbg As iTextSharp.text.Color

        Dim headercol As System.Drawing.Font
        Dim headerbg As System.Drawing.Color

        For H = 0 To arrCols.Length - 1
            TheWidths(H) = CType(Me.DataTgv, DataGridView).Columns(arrCols(H)).Width
        Next

        TheTable.Widths = TheWidths
        TheTable.Width = 100
        TheTable.Cellpadding = 2
        TheTable.Cellspacing = 0
        TheTable.BorderColor = Me.BorderCol
        headercol = CType(Me.DataTgv, DataGridView).ColumnHeadersDefaultCellStyle.Font
        headerbg = CType(Me.DataTgv, DataGridView).ColumnHeadersDefaultCellStyle.BackColor
        hbg = Me.getColor(headerbg)
        hc = Me.getFont(headercol)
        For H = 0 To arrCols.Length - 1
            Dim str As String = IIf(IsDBNull(CType(Me.DataTgv, DataGridView).Columns(arrCols(H)).HeaderText), "", CType(Me.DataTgv, DataGridView).Columns(arrCols(H)).HeaderText)
            Dim cell As iTextSharp.text.Cell

            Dim ph As New iTextSharp.text.Phrase(str, hc)

            cell = New iTextSharp.text.Cell(ph)
            cell.BorderColor = Me.BorderCol
            cell.BackgroundColor = hbg
            SetAlignment(cell, CType(Me.DataTgv, DataGridView).ColumnHeadersDefaultCellStyle.Alignment)
            TheTable.AddCell(cell, 0, H)
        Next
        TheTable.EndHeaders()
        Return TheTable
    End Function
    ''' <summary>
    ''' Mirrors getTableTgv for DataTgv1 and arrCols1.
    ''' </summary>
    Private Function getTableTgv1() As iTextSharp.text.Table
        If Me.DataTgv1 Is Nothing Then
            Return Nothing
        Else
            If Me.DataTgv1.Rows.Count = 0 Then
                Return Nothing
            End If
        End If
        Dim TheWidths() As Single = New Single(arrCols1.Length - 1) {}
        Dim TheTable As iTextSharp.text.Table = New iTextSharp.text.Table(arrCols1.Length, Me.DataTgv1.Rows.Count + 1)

        Dim H As Integer
        Dim hc As iTextSharp.text.Font
        Dim hbg As iTextSharp.text.Color

        Dim headercol As System.Drawing.Font
        Dim headerbg As System.Drawing.Color

        For H = 0 To arrCols1.Length - 1
            TheWidths(H) = CType(Me.DataTgv1, DataGridView).Columns(arrCols1(H)).Width
        Next

        TheTable.Widths = TheWidths
        TheTable.Width = 100
        TheTable.Cellpadding = 2
        TheTable.Cellspacing = 0
        TheTable.BorderColor = Me.BorderCol
        headercol = CType(Me.DataTgv1, DataGridView).ColumnHeadersDefaultCellStyle.Font
        headerbg = CType(Me.DataTgv1, DataGridView).ColumnHeadersDefaultCellStyle.BackColor
        hbg = Me.getColor(headerbg)
        hc = Me.getFont(headercol)
        For H = 0 To arrCols1.Length - 1
            Dim str As String = IIf(IsDBNull(CType(Me.DataTgv1, DataGridView).Columns(arrCols1(H)).HeaderText), "", CType(Me.DataTgv1, DataGridView).Columns(arrCols1(H)).HeaderText)
            Dim cell As iTextSharp.text.Cell

            Dim ph As New iTextSharp.text.Phrase(str, hc)

            cell = New iTextSharp.text.Cell(ph)
            cell.BorderColor = Me.BorderCol
            cell.BackgroundColor = hbg
            SetAlignment(cell, CType(Me.DataTgv1, DataGridView).ColumnHeadersDefaultCellStyle.Alignment)
            TheTable.AddCell(cell, 0, H)
        Next
        TheTable.EndHeaders()
        Return TheTable
    End Function
    ''' <summary>
    ''' Builds the same column maps as prcsetArrVisiblecol for the two tree grids, reading their
    ''' columns through the DataGridView cast; the width sums and PageTotalWidth follow the same
    ''' orientation rule.
    ''' </summary>
    Private Sub prcsetArrVisiblecolTgv()
        Me.PageWidth = 0
        Me.PageWidth1 = 0
        Dim dt As New DataTable
        Dim arrC As DataColumnCollection = dt.Columns
        arrC.Add(New DataColumn("ind", GetType(Long)))
        arrC.Add(New DataColumn("Dispind", GetType(Long)))
        arrC.Add(New DataColumn("ColName", GetType(String)))
        arrC = Nothing
        Dim r As DataRow
        Dim i As Integer
        For i = 0 To CType(Me.DataTgv, DataGridView).Columns.Count - 1
            If CType(Me.DataTgv, DataGridView).Columns(i).Visible = True Then
                r = dt.NewRow
                With r
                    .Item("Ind") = i
                    .Item("DispInd") = CType(Me.DataTgv, DataGridView).Columns(i).DisplayIndex
                    .Item("ColName") = CType(Me.DataTgv, DataGridView).Columns(i).Name
                    Me.PageWidth += CType(Me.DataTgv, DataGridView).Columns(i).Width
                End With
                dt.Rows.Add(r)
            End If
        Next
        dt.DefaultView.Sort = "DispInd"
        Dim arr() As Integer = New Integer(dt.Rows.Count - 1) {}
        Dim iCount As Integer = 0
        For i = 0 To dt.Rows.Count - 1
            arr(iCount) = CInt(dt.DefaultView.ToTable.Rows(i).Item("Ind"))
            iCount = iCount + 1
        Next
        Me.arrCols = arr

        dt = New DataTable
        arrC = dt.Columns
        arrC.Add(New DataColumn("ind", GetType(Long)))
        arrC.Add(New DataColumn("Dispind", GetType(Long)))
        arrC.Add(New DataColumn("ColName", GetType(String)))
        arrC = Nothing
        Dim r1 As DataRow
        For i = 0 To CType(Me.DataTgv1, DataGridView).Columns.Count - 1
            If CType(Me.DataTgv1, DataGridView).Columns(i).Visible = True Then
                r1 = dt.NewRow
                With r1
                    .Item("Ind") = i
                    .Item("DispInd") = CType(Me.DataTgv1, DataGridView).Columns(i).DisplayIndex
                    .Item("ColName") = CType(Me.DataTgv1, DataGridView).Columns(i).Name
                    Me.PageWidth1 += CType(Me.DataTgv1, DataGridView).Columns(i).Width
                End With
                dt.Rows.Add(r1)
            End If
        Next
        dt.DefaultView.Sort = "DispInd"
        Dim arr1() As Integer = New Integer(dt.Rows.Count - 1) {}
        iCount = 0
        For i = 0 To dt.Rows.Count - 1
            arr1(iCount) = CInt(dt.DefaultView.ToTable.Rows(i).Item("Ind"))
            iCount = iCount + 1
        Next
        Me.arrCols1 = arr1
        ' As for plain grids, the widths are summed when the grids sit side by side and the larger
        ' width is taken when they are stacked.
        If Me.DgvOrientation = Orientation.Horizontal Then
            Me.PageTotalWidth = PageWidth + PageWidth1
        Else
            Me.PageTotalWidth = IIf(PageWidth > PageWidth1, PageWidth, PageWidth1)
        End If
    End Sub

End Class
