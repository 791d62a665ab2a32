Imports Xunit
Imports System.Drawing.Printing
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel
Imports DataGridViewToExcelFile

''' <summary>
''' J06: each ExcelGenerator entry point writes an .xlsx that reads back with its rows, title and
''' styles. J24: clsDataGridViewPrinter and clsLoanDataGridViewPrinter page a grid, drawn on a
''' Bitmap's Graphics (Mono's PrintDocument page settings still need the CUPS printer).
''' </summary>
Public Class PrintExportTests

    ''' <summary>
    ''' A bound grid: Name (text) and Amount (Decimal shown "N2"), intRows rows of height intHeight.
    ''' </summary>
    Private Shared Function fnGrid(ByVal intRows As Integer, Optional ByVal blnBindingSource As Boolean = False, Optional ByVal intHeight As Integer = 22) As DataGridView
        Dim dt As New DataTable
        dt.Columns.Add("Name", GetType(String))
        dt.Columns.Add("Amount", GetType(Decimal))
        ' Row i holds "Party i" and 1000 * i + 0.5, so row 2 is "Party 2" with 2000.5, the values
        ' the assertions below look for.
        For i As Integer = 1 To intRows
            dt.Rows.Add("Party " & i, 1000D * i + 0.5D)
        Next
        ' With AllowUserToAddRows off, the blank new-row line stays out of dgv.Rows, so counts and
        ' exports cover data rows only. The grid sits on no form, so it gets its own
        ' BindingContext.
        Dim dgv As New DataGridView With {.AllowUserToAddRows = False, .BindingContext = New BindingContext}
        ' Set before DataSource so every bound row takes this height. The print tests pass 210 to
        ' control how many rows fit on a page.
        dgv.RowTemplate.Height = intHeight
        ' Either the DataTable itself or a BindingSource over it, so an export is checked against
        ' both kinds of DataSource.
        dgv.DataSource = If(blnBindingSource, CObj(New BindingSource(dt, Nothing)), dt)
        dgv.Columns("Amount").DefaultCellStyle.Format = "N2"
        ' .NET gives a bound cell its column's data type; Mono leaves Object, which exports as text.
        For Each dgvRow As DataGridViewRow In dgv.Rows
            dgvRow.Cells("Amount").ValueType = GetType(Decimal)
        Next
        Return dgv
    End Function

    Private Shared Function fnReadBack(ByVal book As NpoiExcelWorkbook) As ISheet
        ' A GUID file name in the temp folder keeps separate runs from writing the same file.
        Dim strFile As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString & ".xlsx")
        book.SaveAs(strFile)
        Dim wb As XSSFWorkbook
        ' The Using block closes the stream before the file is deleted. After that only the loaded
        ' workbook is used.
        Using fs As New IO.FileStream(strFile, IO.FileMode.Open, IO.FileAccess.Read)
            wb = New XSSFWorkbook(fs)
        End Using
        IO.File.Delete(strFile)
        Return wb.GetSheetAt(0)
    End Function

    ''' <summary>
    ''' intRow is the 0-based sheet row. Column 0 must hold the name as text, and column 1 the
    ''' amount as a number formatted "#,##0.00", the Excel form of the grid's "N2".
    ''' </summary>
    Private Shared Sub prcAssertDataRow(ByVal sh As ISheet, ByVal intRow As Integer, ByVal strName As String, ByVal dblAmount As Double)
        Assert.Equal(strName, sh.GetRow(intRow).GetCell(0).StringCellValue)
        Assert.Equal(dblAmount, sh.GetRow(intRow).GetCell(1).NumericCellValue)
        Assert.Equal("#,##0.00", sh.GetRow(intRow).GetCell(1).CellStyle.GetDataFormatString())
    End Sub

    <Fact>
    Public Sub J06_Generate_WritesHeadersAndNumbers_SkipsTotalRows()
        Dim dgv As DataGridView = fnGrid(3)
        ' Tag "Total" marks a row that both exporters must leave out. With it skipped, the header
        ' is row 0 and the two remaining data rows are rows 1 and 2, so LastRowNum is 2.
        dgv.Rows(2).Tag = "Total"
        For Each sh As ISheet In {fnReadBack(ExcelGenerator.Generate(dgv)), fnReadBack(ExcelGenerator.GenerateforNormalDgv1(dgv))}
            Assert.Equal("Amount", sh.GetRow(0).GetCell(1).StringCellValue)
            Assert.True(sh.Workbook.GetFontAt(sh.GetRow(0).GetCell(1).CellStyle.FontIndex).IsBold)
            prcAssertDataRow(sh, 2, "Party 2", 2000.5)
            Assert.Equal(2, sh.LastRowNum)
        Next
    End Sub

    <Fact>
    Public Sub J06_TitledExports_PutTitleSubHeadAndRowsInPlace()
        Dim dgv As DataGridView = fnGrid(2)
        ' Row 0 carries the company title in Times New Roman and row 1 the sub head. Data begins
        ' at row 3, so Party 1 sits there.
        For Each sh As ISheet In {fnReadBack(ExcelGenerator.GenerateforNormalDgv(dgv, "Co Ltd", "Sales")), fnReadBack(ExcelGenerator.GenerateforNormalDgv2(dgv, "Co Ltd", "Sales"))}
            Assert.Equal("Co Ltd", sh.GetRow(0).GetCell(0).StringCellValue)
            Assert.Equal("Times New Roman", sh.Workbook.GetFontAt(sh.GetRow(0).GetCell(0).CellStyle.FontIndex).FontName)
            Assert.Equal("Sales", sh.GetRow(1).GetCell(0).StringCellValue)
            prcAssertDataRow(sh, 3, "Party 1", 1000.5)
        Next

        ' The loan export takes a BindingSource grid. It puts the sub head in row 0 and the
        ' company name in the page header's left part. Its data begins at row 2, so Party 2 is at
        ' row 3.
        Dim shLoan As ISheet = fnReadBack(ExcelGenerator.GenerateforLoanConfirmation(fnGrid(2, True), "Co Ltd", "Loan"))
        Assert.Equal("Loan", shLoan.GetRow(0).GetCell(0).StringCellValue)
        Assert.Contains("Co Ltd", shLoan.Header.Left)
        prcAssertDataRow(shLoan, 3, "Party 2", 2000.5)

        ' The same grid is reused. Tag "Blank" drops row 0 from the GenerateforCrysReport export,
        ' and row 1's yellow back colour must come through as the cell fill, RGB 255, 255, 0.
        dgv.Rows(0).Tag = "Blank"
        dgv.Rows(1).DefaultCellStyle.BackColor = Color.Yellow
        Dim shCrys As ISheet = fnReadBack(ExcelGenerator.GenerateforCrysReport(dgv, "Co Ltd", "Cash Book"))
        Assert.Contains("Cash Book", shCrys.Header.Left)
        ' LastRowNum 1 means a header row at 0 and only Party 2 at row 1.
        Assert.Equal(1, shCrys.LastRowNum)
        Assert.Equal(2000.5, shCrys.GetRow(1).GetCell(1).NumericCellValue)
        Assert.Equal(New Byte() {255, 255, 0}, CType(shCrys.GetRow(1).GetCell(1).CellStyle, XSSFCellStyle).FillForegroundXSSFColor.RGB)
    End Sub

    <Fact>
    Public Sub J06_AppendNormalDgvSection_AddsSectionBelowTwoBlankRows()
        ' Generate writes the header at row 0 and two data rows at 1 and 2. After two blank rows
        ' (3 and 4), the appended section puts its title at 5, its header at 6 and its data from 7
        ' on.
        Dim book As NpoiExcelWorkbook = ExcelGenerator.Generate(fnGrid(2))
        ExcelGenerator.AppendNormalDgvSection(book, fnGrid(1), "Second")
        Dim sh As ISheet = fnReadBack(book)
        Assert.Equal("Second", sh.GetRow(5).GetCell(0).StringCellValue)
        Assert.Equal("Name", sh.GetRow(6).GetCell(0).StringCellValue)
        prcAssertDataRow(sh, 7, "Party 1", 1000.5)
    End Sub

    ''' <summary>
    ''' Prints a whole job on one Bitmap each page; returns each page as PNG bytes.
    ''' </summary>
    Private Shared Function fnPages(ByVal prn As Object) As List(Of Byte())
        Dim lst As New List(Of Byte())
        ' Each pass draws one page on a fresh 850 by 1100 bitmap, the Letter size set in
        ' fnDocument. The loop stops when DrawDatagridView returns False, meaning no more pages.
        Dim blnMore As Boolean = True
        While blnMore
            Using bmp As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bmp), ms As New IO.MemoryStream
                g.Clear(Color.White)
                ' prn is typed Object, so the call is late-bound and the same helper serves both
                ' printer classes.
                blnMore = prn.DrawDatagridView(g)
                ' Pages are kept as PNG bytes so pages from separate runs can be compared byte for
                ' byte.
                bmp.Save(ms, Imaging.ImageFormat.Png)
                lst.Add(ms.ToArray)
            End Using
            ' Stops a printer that never reports its last page from looping forever.
            Assert.True(lst.Count < 50)
        End While
        Return lst
    End Function

    Private Shared Function fnDocument() As PrintDocument
        Dim doc As New PrintDocument
        ' PaperSize is in hundredths of an inch. With margins of 40, the print area is 770 wide
        ' and 1020 high.
        doc.DefaultPageSettings.PaperSize = New Printing.PaperSize("Letter", 850, 1100)
        doc.DefaultPageSettings.Margins = New Margins(40, 40, 40, 40)
        Return doc
    End Function

    <Fact>
    Public Sub J24_GridPrinter_PagesRowsAndBands_AndPrintsOnlyTheChosenRange()
        ' Rows of 210 below the heads (about 110 high) fit four to a page, so 8 rows take two pages;
        ' columns of 400 on a 770 wide print area make two bands.
        Dim dgv As DataGridView = fnGrid(8, False, 210)
        dgv.Columns(0).Width = 400
        dgv.Columns(1).Width = 400
        Dim prn As New modStandard.clsDataGridViewPrinter(dgv, fnDocument, True, True, "Title", Color.Black, True, True, "Sub", False, StringAlignment.Far, False)
        Dim lstAll As List(Of Byte()) = fnPages(prn)
        ' Two pages of rows times two column bands gives four pages.
        Assert.Equal(4, lstAll.Count)
        ' The page number is back to 0 once the job ends, so the range run below starts afresh on
        ' the same printer object.
        Assert.Equal(0, prn.proPageNumber)

        prn.proPrintType = PrintRange.SomePages
        prn.FromPage = 2
        prn.ToPage = 3
        Dim lstSome As List(Of Byte()) = fnPages(prn)
        Assert.Equal(2, lstSome.Count)
        ' Pages 2 and 3 of the range run must match pages 2 and 3 of the full run byte for byte.
        Assert.Equal(lstAll(1), lstSome(0))
        Assert.Equal(lstAll(2), lstSome(1))
    End Sub

    <Fact>
    Public Sub J24_LoanPrinter_PutsFootersThatDoNotFitOnAPageOfTheirOwn()
        ' Four rows of 210 end about 950, 40 short of the limit: too little for the footers.
        Dim prn As New modStandard.clsLoanDataGridViewPrinter(fnGrid(4, False, 210), fnDocument, False, True, "Title", Color.Black, True, True, "Sub", "Confirmed", "Signatory", False, StringAlignment.Far)
        Using bmp As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(bmp)
            ' True means more to print: the footers move to a second page, and ProContinue reports
            ' the same.
            Assert.True(prn.DrawDatagridView(g))
            Assert.True(prn.ProContinue)
            Assert.False(prn.DrawDatagridView(g))
            Assert.False(prn.ProContinue)
        End Using
        ' The plain grid printer, which has no footers, fits the same four rows on one page.
        Assert.Equal(1, fnPages(New modStandard.clsDataGridViewPrinter(fnGrid(4, False, 210), fnDocument, False, True, "Title", Color.Black, True, True, "Sub", False, StringAlignment.Far, False)).Count)
    End Sub

End Class
