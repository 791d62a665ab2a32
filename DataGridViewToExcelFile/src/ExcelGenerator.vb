Imports System.Drawing
Imports System.Windows.Forms
Imports libMessages.Galnelin.Messages
Imports NPOI
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.XSSF.UserModel


Public Class ExcelGenerator
    Dim modtd As modStandard.modStandard
    Dim Ml As clsMessages

    ''' <summary>
    ''' s27 is Times New Roman 12 bold for titles; s28 and s281 are Arial 9 bold; s29 and s291 are
    ''' Arial 9 regular. The variants ending in 1 wrap text.
    ''' </summary>
    Private Structure NormalStyles
        Public s27 As ICellStyle
        Public s28 As ICellStyle
        Public s281 As ICellStyle
        Public s29 As ICellStyle
        Public s291 As ICellStyle
    End Structure

    ''' <summary>
    ''' Column-heading style for GenerateforCrysReport: Arial 9 bold, wrapped and top-aligned.
    ''' </summary>
    Private Structure HdStyles
        Public colHdr As ICellStyle
    End Structure

    ' Caches ICellStyle instances keyed by template style index + format code.
    ' Column-default formats (e.g. "#,##0.00") are cached here so they are
    ' reused across every row instead of calling CreateCellStyle() for every cell.
    Private Class FmtStyleCache
        Private ReadOnly _wb As XSSFWorkbook
        Private ReadOnly _map As New Dictionary(Of String, ICellStyle)

        Public Sub New(wb As XSSFWorkbook)
            _wb = wb
        End Sub

        ''' <summary>
        ''' Returns a style shared by every cell asking for the same template and format, so callers
        ''' must not change it. An empty format or a Nothing template returns baseStyle itself.
        ''' Example: template index 5 with "#,##0.00" is stored under "5|#,##0.00" and created only
        ''' once.
        ''' </summary>
        Public Function GetStyle(baseStyle As ICellStyle, excelFmt As String) As ICellStyle
            If baseStyle Is Nothing OrElse String.IsNullOrEmpty(excelFmt) Then Return baseStyle
            ' Style indexes are unique only within one workbook, so a cache must never serve more
            ' than one workbook.
            Dim key As String = baseStyle.Index.ToString() & "|" & excelFmt
            Dim cached As ICellStyle = Nothing
            If _map.TryGetValue(key, cached) Then Return cached
            cached = _wb.CreateCellStyle()
            ' The clone keeps the template's font, wrap and alignment; only the number format
            ' differs.
            cached.CloneStyleFrom(baseStyle)
            cached.DataFormat = _wb.CreateDataFormat().GetFormat(excelFmt)
            _map.Add(key, cached)
            Return cached
        End Function
    End Class

    Public Enum PaperOrientation
        Landscape = 0
        Portrait = 1
    End Enum

    ' -----------------------------------------------------------------------
    ' Helper: create an IFont with the most commonly used properties.
    ' -----------------------------------------------------------------------
    Private Shared Function MakeFont(wb As XSSFWorkbook, name As String, size As Short, bold As Boolean) As IFont
        Dim f As IFont = wb.CreateFont()
        f.FontName = name
        f.FontHeightInPoints = size
        f.IsBold = bold
        Return f
    End Function

    Private Shared Function MakeStyle(wb As XSSFWorkbook, font As IFont, wrap As Boolean, Optional vAlign As VerticalAlignment = VerticalAlignment.Bottom) As ICellStyle
        Dim s As ICellStyle = wb.CreateCellStyle()
        s.SetFont(font)
        s.WrapText = wrap
        s.VerticalAlignment = vAlign
        Return s
    End Function

    ''' <summary>
    ''' Each call adds three fonts and five styles to wb; the styles belong to that workbook and
    ''' must not be assigned to cells of another.
    ''' </summary>
    Private Shared Function BuildNormalStyles(wb As XSSFWorkbook) As NormalStyles
        Dim ntr25 As IFont = MakeFont(wb, "Times New Roman", 12, True)
        Dim ar9Bold As IFont = MakeFont(wb, "Arial", 9, True)
        Dim ar9Reg As IFont = MakeFont(wb, "Arial", 9, False)

        Dim ns As New NormalStyles()
        ns.s27 = MakeStyle(wb, ntr25, False)
        ns.s28 = MakeStyle(wb, ar9Bold, False)
        ns.s281 = MakeStyle(wb, ar9Bold, True)
        ns.s29 = MakeStyle(wb, ar9Reg, False)
        ns.s291 = MakeStyle(wb, ar9Reg, True)
        Return ns
    End Function

    Private Shared Function BuildHdStyles(wb As XSSFWorkbook) As HdStyles
        Dim ar9Bold As IFont = MakeFont(wb, "Arial", 9, True)

        Dim hs As New HdStyles()
        hs.colHdr = MakeStyle(wb, ar9Bold, True, VerticalAlignment.Top)
        Return hs
    End Function

    ' Applies page setup once per sheet.
    Private Shared Sub ApplyPageSetup(sheet As ISheet, colCount As Integer, objOri As PaperOrientation)
        sheet.PrintSetup.PaperSize = 9   ' A4
        sheet.PrintSetup.LeftToRight = True

        ' More than 8 columns forces landscape even when Portrait is requested; 8 or fewer follow
        ' objOri.
        If colCount > 8 Then
            ' Landscape always for more than 8 column
            sheet.PrintSetup.Landscape = True
        Else
            sheet.PrintSetup.Landscape = (objOri = PaperOrientation.Landscape)
        End If

        ' Margins are in inches.
        sheet.SetMargin(MarginType.BottomMargin, 0.46)
        sheet.SetMargin(MarginType.LeftMargin, 0.2)
        sheet.SetMargin(MarginType.RightMargin, 0.3)
        sheet.SetMargin(MarginType.TopMargin, 1)
    End Sub

    ' Typed cell writing helpers.
    ' Numbers are written as NUMERIC cells; everything else is written as text.

    ' Returns True when the supplied type is one we write as a numeric cell.
    Private Shared Function IsNumericType(tp As Type) As Boolean
        ' Nothing, DBNull, Boolean, Char and Date all count as non-numeric and are written as
        ' text.
        If tp Is Nothing Then Return False
        Return (tp Is GetType(Double)) OrElse
               (tp Is GetType(Single)) OrElse
               (tp Is GetType(Decimal)) OrElse
               (tp Is GetType(Int32)) OrElse
               (tp Is GetType(Int64)) OrElse
               (tp Is GetType(Int16)) OrElse
               (tp Is GetType(Byte)) OrElse
               (tp Is GetType(UInt32)) OrElse
               (tp Is GetType(UInt64)) OrElse
               (tp Is GetType(UInt16)) OrElse
               (tp Is GetType(SByte))
    End Function

    ' Selects the appropriate data-cell style from the pre-built set.
    ' Date/time cells get the variant without WrapText.
    Private Shared Function PickDataStyle(st As NormalStyles, isBold As Boolean, isDateTime As Boolean) As ICellStyle
        If isBold Then
            Return If(isDateTime, st.s28, st.s281)
        Else
            Return If(isDateTime, st.s29, st.s291)
        End If
    End Function

    ' Returns the string representation of a DGV cell's FormattedValue,
    ' handling the null / DBNull case.
    Private Shared Function SafeFormattedValue(cell As DataGridViewCell) As String
        If IsNothing(cell.FormattedValue) OrElse IsDBNull(cell.FormattedValue) Then
            Return ""
        End If
        Return cell.FormattedValue.ToString()
    End Function

    ' =========================================================================
    ' Map a .NET DataGridViewCellStyle.Format string to an Excel number format
    ' code understood by NPOI / the Excel style sheet.
    '   "F2"               → "0.00"
    '   "N2" / "C2"        → "#,##0.00"   (thousands-separated fixed-point)
    '   "N0" / "C0"        → "#,##0"      (integer, no decimals)
    '   "F" / "N" / "C"    → two decimal places
    '   empty              → ""           (no format override - leave to style default)
    '   other              → passed through unchanged
    ' =========================================================================
    Private Shared Function ToExcelNumberFormat(ByVal netFmt As String) As String
        ' Only a single letter or a letter plus one digit is mapped, case-insensitive: "n3" gives
        ' "#,##0.000" and "F0" gives "0". "N10", "Nx" and "D2" come back unchanged apart from
        ' trimming.
        If String.IsNullOrEmpty(netFmt) Then Return ""
        Dim f As String = netFmt.Trim()
        If f.Length = 0 Then Return ""
        Dim ch As Char = Char.ToUpperInvariant(f(0))
        Select Case ch
            Case "F"c, "N"c, "C"c
                If f.Length <= 2 Then
                    Dim decimals As Integer = 2   ' bare format char = default 2 decimal places
                    If f.Length = 2 Then
                        If Char.IsDigit(f(1)) Then
                            decimals = CInt(Char.GetNumericValue(f(1)))
                        Else
                            Return f   ' unrecognised suffix
                        End If
                    End If
                    ' "C" maps exactly like "N"; no currency symbol is carried into the Excel
                    ' format.
                    Dim baseFmt As String = If(ch = "F"c, "0", "#,##0")
                    If decimals > 0 Then baseFmt &= "." & New String("0"c, decimals)
                    Return baseFmt
                End If
        End Select
        Return f   ' pass through custom/unsupported formats unchanged
    End Function

    ' =========================================================================
    ' Write a single DataGridViewCell to an NPOI ICell. Numeric values are
    ' written as numbers with the column-level Format mapped to an Excel
    ' number format; all other values are written as their formatted text.
    '
    '  cell          - target NPOI cell
    '  dgvCell       - source DataGridViewCell (from the DataGridView)
    '  tp            - .NET type of the underlying value
    '  colFormat     - DataGridViewCellStyle.Format string
    '                  (e.g. "N2").  Pass "" to skip format handling.
    '  baseStyle     - style to apply to the cell
    '  fmtCache      - shared FmtStyleCache that supplies the formatted clones, or
    '                  Nothing with privateStyle:=True to assign baseStyle
    '                  directly (safe only when baseStyle is a style created
    '                  for this cell alone)
    Private Shared Sub WriteDgvCell(cell As ICell,
                                    dgvCell As DataGridViewCell,
                                    tp As Type,
                                    colFormat As String,
                                    baseStyle As ICellStyle,
                                    fmtCache As FmtStyleCache,
                                    Optional privateStyle As Boolean = False)
        ' The raw Value is used for numbers, so a numeric cell keeps full precision and gets its
        ' look from the Excel format, not from the grid's display string.
        Dim val As Object = dgvCell.Value

        ' Numeric: write as double so Excel sees a NUMERIC cell.
        ' Also handles blank cells where tp = DBNull but ValueType holds the real column type.
        If (IsNumericType(tp) OrElse IsNumericType(dgvCell.ValueType)) AndAlso
           val IsNot Nothing AndAlso Not IsDBNull(val) AndAlso IsNumeric(val) Then
            ' CDbl turns Decimal and Int64 values into Double, so digits beyond about 15
            ' significant places are rounded. Text held in a numeric column fails IsNumeric and
            ' goes to the text path.
            cell.SetCellValue(CDbl(val))
            Dim excelFmt As String = ToExcelNumberFormat(colFormat)
            If privateStyle Then
                ' baseStyle belongs to this cell alone, so it is changed directly.
                If Not String.IsNullOrEmpty(excelFmt) AndAlso baseStyle IsNot Nothing Then
                    ' Changing the style here is only sound because the caller created baseStyle
                    ' for this one cell; on a shared style it would change every cell that uses
                    ' it.
                    baseStyle.DataFormat = cell.Sheet.Workbook.CreateDataFormat().GetFormat(excelFmt)
                End If
                cell.CellStyle = baseStyle
            Else
                ' Cache path: returns a shared clone with the column format applied,
                ' leaving the passed-in template style untouched.
                cell.CellStyle = fmtCache.GetStyle(baseStyle, excelFmt)
            End If
            Exit Sub
        End If

        ' Text fallback (covers Strings, Dates, DBNull, etc.)
        cell.SetCellValue(SafeFormattedValue(dgvCell))
        ' Text cells get baseStyle with no number format, so a column Format affects only numeric
        ' cells.
        cell.CellStyle = baseStyle
    End Sub

    ' -----------------------------------------------------------------------
    ' Generate(dataGridView)
    '
    ' Writes the visible columns of the grid; headers and data rows use the
    ' same column index, so hidden columns leave no gaps. Rows tagged "Total"
    ' are skipped.
    ' -----------------------------------------------------------------------
    Public Shared Function Generate(dataGridView As DataGridView) As NpoiExcelWorkbook
        Dim wb As New XSSFWorkbook
        Dim ns As NormalStyles = BuildNormalStyles(wb)

        ' shared format-style cache
        Dim fmtCache As New FmtStyleCache(wb)

        Dim wbs As ISheet = wb.CreateSheet("Sheet 1")
        Dim row As Integer = 0
        Dim r As IRow
        Dim c As ICell
        r = wbs.CreateRow(row)   ' headers
        row = row + 1

        ' Columns
        Dim nextCellIndex As Integer = 0
        For Each col As DataGridViewColumn In dataGridView.Columns
            If col.Visible Then
                ' SetColumnWidth counts in 1/256 of a character. A 115-pixel column gives (115 -
                ' 15) * 37 = 3700 units; columns of 16 pixels or less get the 37-unit minimum.
                wbs.SetColumnWidth(nextCellIndex, CInt(Math.Max(1, (col.Width - 15)) * 37))
                c = r.CreateCell(nextCellIndex)
                c.SetCellValue(col.HeaderText)
                c.CellStyle = ns.s28
                nextCellIndex = nextCellIndex + 1
            End If
        Next

        ' Rows
        For nr As Integer = 0 To dataGridView.RowCount - 1
            ' Rows whose Tag is the string "Total" are left out; a row with no Tag compares as
            ' empty text and is kept.
            If dataGridView.Rows(nr).Tag <> "Total" Then
                r = wbs.CreateRow(row)
                row = row + 1
                nextCellIndex = 0
                For nc As Integer = 0 To dataGridView.ColumnCount - 1
                    If dataGridView.Columns(nc).Visible Then
                        c = r.CreateCell(nextCellIndex)
                        With dataGridView.Item(nc, nr)
                            ' pass shared fmtCache so column format is applied from cache
                            WriteDgvCell(c, dataGridView.Item(nc, nr), .ValueType, dataGridView.Columns(nc).DefaultCellStyle.Format, ns.s291, fmtCache)
                            nextCellIndex = nextCellIndex + 1
                        End With
                    End If
                Next
            End If
        Next nr

        Dim dgvExcel As New NpoiExcelWorkbook(wb)

        Return dgvExcel

    End Function

    Public Shared Function GenerateforLoanConfirmation(dataGridView As DataGridView, strheader As String, strsubhead As String, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait) As NpoiExcelWorkbook
        Dim wb As New XSSFWorkbook
        Dim ns As NormalStyles = BuildNormalStyles(wb)

        Dim wbs As ISheet = wb.CreateSheet("Sheet 1")
        Dim fmtCache As New FmtStyleCache(wb)

        ' "&"Arial,Bold"" and "&14" set the header font and size; "&P" prints the page number on
        ' the right.
        wbs.Header.Left = "&""Arial,Bold""" & "&14" & strheader
        wbs.Header.Right = "&P"

        'Get table for datatype checking
        Dim tblTempY As DataTable = CType(CType(dataGridView.DataSource, BindingSource).DataSource, DataTable)

        Dim row As Integer = 0
        Dim r As IRow
        Dim c As ICell

        r = wbs.CreateRow(row)   ' subheader (bold)
        row = row + 1
        c = r.CreateCell(0)
        c.SetCellValue(strsubhead)
        c.CellStyle = ns.s27

        r = wbs.CreateRow(row)   ' headers
        row = row + 1

        ' Columns
        Dim nextCellIndex As Integer = 0
        For Each col As DataGridViewColumn In dataGridView.Columns
            If col.Visible Then
                Dim colWidth As Integer
                If col.HeaderText = "Date" Then
                    ' Fixed widths for known headings: "Date" gives 43 * 37 = 1591 units, "No" 962
                    ' and an empty heading 518.
                    colWidth = 43
                ElseIf col.HeaderText = "No" Then
                    colWidth = 26
                ElseIf col.HeaderText = "" Then
                    colWidth = 14
                Else
                    colWidth = Math.Max(1, (col.Width - 15))
                End If
                wbs.SetColumnWidth(nextCellIndex, CInt(colWidth * 37))
                c = r.CreateCell(nextCellIndex)
                c.SetCellValue(col.HeaderText)
                c.CellStyle = If(col.DefaultCellStyle.WrapMode = DataGridViewTriState.True, ns.s281, ns.s28)
                nextCellIndex = nextCellIndex + 1
            End If
        Next

        ' Rows 0 and 1, the subheader and the column headings, print at the top of every page.
        wbs.RepeatingRows = New CellRangeAddress(0, 1, 0, 0)

        ' Rows
        For nr As Integer = 0 To dataGridView.RowCount - 1
            If dataGridView.Rows(nr).Tag <> "Total" Then
                r = wbs.CreateRow(row)
                row = row + 1
                nextCellIndex = 0
                For nc As Integer = 0 To dataGridView.ColumnCount - 1
                    If dataGridView.Columns(nc).Visible Then
                        c = r.CreateCell(nextCellIndex)
                        With dataGridView.Item(nc, nr)
                            ' use the shared WriteDgvCell helper so that numerics
                            ' are written as NUMERIC cells and everything else as text.
                            WriteDgvCell(c, dataGridView.Item(nc, nr), tblTempY.Rows(nr)(nc).GetType(), dataGridView.Columns(nc).DefaultCellStyle.Format, PickDataStyle(ns, dataGridView.Rows(nr).DefaultCellStyle.Font IsNot Nothing AndAlso dataGridView.Rows(nr).DefaultCellStyle.Font.Bold, tblTempY.Rows(nr)(nc).GetType() Is GetType(Date)), fmtCache)
                            nextCellIndex = nextCellIndex + 1
                        End With
                    End If
                Next nc
            End If
        Next nr

        ' Columns.Count includes hidden columns, so a grid with 9 columns, 3 of them hidden, still
        ' prints landscape.
        ApplyPageSetup(wbs, dataGridView.Columns.Count, objOri)

        Dim dgvExcel As New NpoiExcelWorkbook(wb)
        Return dgvExcel

    End Function
    '=======================================================================================================================================================
    Public Shared Function GenerateforNormalDgv(dataGridView As DataGridView, strheader As String, strsubhead As String, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait) As NpoiExcelWorkbook
        Dim wb As New XSSFWorkbook
        Dim ns As NormalStyles = BuildNormalStyles(wb)

        Dim wbs As ISheet = wb.CreateSheet("Sheet 1")
        Dim fmtCache As New FmtStyleCache(wb)

        wbs.Header.Left = "&""Arial,Bold""" & "&14" & strheader
        wbs.Header.Right = "&P"

        'Get table for datatype checking
        Dim tblTempY As DataTable = dataGridView.DataSource

        Dim row As Integer = 0
        Dim r As IRow
        Dim c As ICell

        r = wbs.CreateRow(row)   ' header1 (bold)
        row = row + 1
        c = r.CreateCell(0)
        c.SetCellValue(strheader)
        c.CellStyle = ns.s27

        r = wbs.CreateRow(row)   ' subheader (bold)
        row = row + 1
        c = r.CreateCell(0)
        c.SetCellValue(strsubhead)
        c.CellStyle = ns.s27

        r = wbs.CreateRow(row)   ' headers
        row = row + 1

        ' Columns
        Dim nextCellIndex As Integer = 0
        For Each col As DataGridViewColumn In dataGridView.Columns
            If col.Visible Then
                wbs.SetColumnWidth(nextCellIndex, CInt(Math.Max(1, (col.Width - 15)) * 37))
                c = r.CreateCell(nextCellIndex)
                c.SetCellValue(col.HeaderText)
                c.CellStyle = If(col.DefaultCellStyle.WrapMode = DataGridViewTriState.True, ns.s281, ns.s28)
                nextCellIndex = nextCellIndex + 1
            End If
        Next

        ' Rows 0 to 2, the title, subheader and column headings, repeat on every printed page.
        wbs.RepeatingRows = New CellRangeAddress(0, 2, 0, 0)

        ' Rows
        For nr As Integer = 0 To dataGridView.RowCount - 1
            If dataGridView.Rows(nr).Tag <> "Total" Then
                r = wbs.CreateRow(row)
                row = row + 1
                nextCellIndex = 0
                For nc As Integer = 0 To dataGridView.ColumnCount - 1
                    If dataGridView.Columns(nc).Visible Then
                        c = r.CreateCell(nextCellIndex)
                        With dataGridView.Item(nc, nr)
                            ' use the shared WriteDgvCell helper so that numerics
                            ' are written as NUMERIC cells and everything else as text.
                            WriteDgvCell(c, dataGridView.Item(nc, nr), tblTempY.Rows(nr)(nc).GetType(), dataGridView.Columns(nc).DefaultCellStyle.Format, PickDataStyle(ns, dataGridView.Rows(nr).DefaultCellStyle.Font IsNot Nothing AndAlso dataGridView.Rows(nr).DefaultCellStyle.Font.Bold, tblTempY.Rows(nr)(nc).GetType() Is GetType(Date)), fmtCache)
                            nextCellIndex = nextCellIndex + 1
                        End With
                    End If
                Next nc
            End If
        Next nr

        ApplyPageSetup(wbs, dataGridView.Columns.Count, objOri)

        Dim dgvExcel As New NpoiExcelWorkbook(wb)
        Return dgvExcel

    End Function

    ' =========================================================================
    ' AppendNormalDgvSection
    '
    ' Appends one GridView section (section title row + header row + data
    ' rows) to an EXISTING NpoiExcelWorkbook/sheet.  Unlike GenerateforNormalDgv
    ' no sheet header/footer and no RepeatingRows are set here - the caller is
    ' responsible for those.
    '
    ' Row is determined dynamically from the current sheet's LastRowNum so that
    ' calling this multiple times for successive sections works correctly.
    '
    ' Parameters:
    '   book            - target workbook (from a previous generation call).
    '   dataGridView    - the DataGridView whose rows are to be appended.
    '   strSectionTitle - bold title row written above the column headers.
    ' =========================================================================
    Public Shared Sub AppendNormalDgvSection(book As NpoiExcelWorkbook, dataGridView As DataGridView, strSectionTitle As String)
        ' Nothing for either argument, or a workbook without sheets, writes nothing. Sections
        ' always go to the first sheet.
        If book Is Nothing OrElse dataGridView Is Nothing Then Exit Sub

        Dim wb As XSSFWorkbook = book.Workbook
        If wb.NumberOfSheets = 0 Then Exit Sub
        Dim wbs As ISheet = wb.GetSheetAt(0)

        ' Build styles from the same workbook so indices are consistent
        Dim ns As NormalStyles = BuildNormalStyles(wb)

        ' grab the underlying DataTable so the value types can be read from .Rows(r)(c)
        Dim tblTempY As DataTable = TryCast(dataGridView.DataSource, DataTable)

        ' shared format-style cache for this workbook
        Dim fmtCache As New FmtStyleCache(wb)

        ' Leave two blank rows before this section
        Dim row As Integer = wbs.LastRowNum + 3

        ' Section Title row (Times New Roman 12 Bold - reuses s27)
        Dim r As IRow = wbs.CreateRow(row)
        row = row + 1
        Dim c As ICell = r.CreateCell(0)
        c.SetCellValue(strSectionTitle)
        c.CellStyle = ns.s27

        ' Header row (Arial 9 Bold, wrap-text style per column)
        r = wbs.CreateRow(row)
        row = row + 1
        Dim nextCellIndex As Integer = 0
        For Each col As DataGridViewColumn In dataGridView.Columns
            If col.Visible Then
                ' No column widths are set here; the sheet keeps the widths set by earlier
                ' sections.
                c = r.CreateCell(nextCellIndex)
                c.SetCellValue(col.HeaderText)
                c.CellStyle = If(col.DefaultCellStyle.WrapMode = DataGridViewTriState.True, ns.s281, ns.s28)
                nextCellIndex = nextCellIndex + 1
            End If
        Next

        ' Data rows
        For nr As Integer = 0 To dataGridView.RowCount - 1
            ' Only the new-row placeholder is skipped; rows tagged "Total" are written here,
            ' unlike in the Generate methods.
            If dataGridView.Rows(nr).IsNewRow Then Continue For
            r = wbs.CreateRow(row)
            row = row + 1
            nextCellIndex = 0
            For nc As Integer = 0 To dataGridView.ColumnCount - 1
                If dataGridView.Columns(nc).Visible Then
                    c = r.CreateCell(nextCellIndex)
                    ' read the typed value from the DataTable
                    Dim tp As Type = Nothing
                    ' The bounds checks keep a grid with more rows or columns than the table from
                    ' indexing past it; those cells, and DBNull values, leave tp Nothing.
                    If tblTempY IsNot Nothing AndAlso nr < tblTempY.Rows.Count AndAlso nc < tblTempY.Columns.Count AndAlso Not IsDBNull(tblTempY.Rows(nr)(nc)) Then
                        tp = tblTempY.Rows(nr)(nc).GetType()
                    End If
                    ' use PickDataStyle + fmtCache to avoid per-cell style creation
                    WriteDgvCell(c, dataGridView.Item(nc, nr), tp, dataGridView.Columns(nc).DefaultCellStyle.Format, PickDataStyle(ns, dataGridView.Rows(nr).DefaultCellStyle.Font IsNot Nothing AndAlso dataGridView.Rows(nr).DefaultCellStyle.Font.Bold, tp Is GetType(Date)), fmtCache)
                    nextCellIndex = nextCellIndex + 1
                End If
            Next nc
        Next nr

    End Sub
    '=======================================================================================================================================================
    Public Shared Function GenerateforNormalDgv2(dataGridView As DataGridView, strheader As String, strsubhead As String, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait) As NpoiExcelWorkbook
        Dim wb As New XSSFWorkbook
        Dim ns As NormalStyles = BuildNormalStyles(wb)

        Dim wbs As ISheet = wb.CreateSheet("Sheet 1")
        Dim fmtCache As New FmtStyleCache(wb)

        wbs.Header.Left = "&""Arial,Bold""" & "&14" & strheader
        wbs.Header.Right = "&P"

        Dim row As Integer = 0
        Dim r As IRow
        Dim c As ICell

        r = wbs.CreateRow(row)   ' header1 (bold)
        row = row + 1
        c = r.CreateCell(0)
        c.SetCellValue(strheader)
        c.CellStyle = ns.s27

        r = wbs.CreateRow(row)   ' subheader (bold)
        row = row + 1
        c = r.CreateCell(0)
        c.SetCellValue(strsubhead)
        c.CellStyle = ns.s27

        r = wbs.CreateRow(row)   ' headers
        row = row + 1

        ' Columns
        Dim nextCellIndex As Integer = 0
        For Each col As DataGridViewColumn In dataGridView.Columns
            If col.Visible Then
                wbs.SetColumnWidth(nextCellIndex, CInt(Math.Max(1, (col.Width - 15)) * 37))
                c = r.CreateCell(nextCellIndex)
                c.SetCellValue(col.HeaderText)
                c.CellStyle = If(col.DefaultCellStyle.WrapMode = DataGridViewTriState.True, ns.s281, ns.s28)
                nextCellIndex = nextCellIndex + 1
            End If
        Next

        wbs.RepeatingRows = New CellRangeAddress(0, 2, 0, 0)

        ' Rows
        For nr As Integer = 0 To dataGridView.RowCount - 1
            If dataGridView.Rows(nr).Tag <> "Total" Then
                r = wbs.CreateRow(row)
                row = row + 1
                nextCellIndex = 0
                For nc As Integer = 0 To dataGridView.ColumnCount - 1
                    If dataGridView.Columns(nc).Visible Then
                        c = r.CreateCell(nextCellIndex)
                        With dataGridView.Item(nc, nr)
                            ' use WriteDgvCell with the ValueType of the
                            ' cell itself, which is reliable for unbound DGVs.
                            Dim cellTp As Type = dataGridView.Rows(nr).Cells(nc).ValueType
                            WriteDgvCell(c, dataGridView.Item(nc, nr), cellTp, dataGridView.Columns(nc).DefaultCellStyle.Format, PickDataStyle(ns, dataGridView.Rows(nr).DefaultCellStyle.Font IsNot Nothing AndAlso dataGridView.Rows(nr).DefaultCellStyle.Font.Bold, cellTp IsNot Nothing AndAlso cellTp Is GetType(Date)), fmtCache)
                            nextCellIndex = nextCellIndex + 1
                        End With
                    End If
                Next nc
            End If
        Next nr

        ApplyPageSetup(wbs, dataGridView.Columns.Count, objOri)

        Dim dgvExcel As New NpoiExcelWorkbook(wb)
        Return dgvExcel

    End Function
    '=======================================================================================================================================================

    ' -----------------------------------------------------------------------
    ' GenerateforCrysReport
    '
    '   The header holds the title and the subheader; the subheader is also
    '   parsed for the report name and type that drive row heights and
    '   underlines. Header and data rows both use nextCellIndex, which
    '   advances only for visible columns. Each cell takes its colours, font
    '   and borders from the grid's inherited cell style.
    ' -----------------------------------------------------------------------
    Public Shared Function GenerateforCrysReport(dataGridView As DataGridView, strheader As String, strsubhead As String, Optional ByVal objOri As PaperOrientation = PaperOrientation.Portrait) As NpoiExcelWorkbook
        Dim wb As New XSSFWorkbook
        Dim hs As HdStyles = BuildHdStyles(wb)
        Dim crysStyles As New Dictionary(Of String, ICellStyle)

        Dim wbs As ISheet = wb.CreateSheet("Sheet 1")

        wbs.Header.Left = "&""Arial,Bold""" & "&14" & strheader & vbLf & strsubhead
        wbs.Header.Right = "&P"

        ' Any outer or cell border on the grid gives every exported cell thin borders on all four
        ' sides; with neither, cells get no borders.
        Dim hasBorder As Boolean = dataGridView.BorderStyle <> System.Windows.Forms.BorderStyle.None OrElse dataGridView.CellBorderStyle <> DataGridViewCellBorderStyle.None

        ' Extract report name and type from subheader (used to apply special row formatting)
        Dim strh() As String = Split(strsubhead, ":")
        ' Split always returns at least one element, so strh(0) is the text before the first
        ' colon, or the whole subheader if there is no colon.
        Dim strhead As String = Trim(strh(0))
        Dim strsub() As String = Split(strsubhead, " ")
        ' The second space-separated word, or empty when there is only one word; two spaces in a
        ' row also give an empty word here.
        Dim strsubb As String = If(strsub.Length > 1, Trim(strsub(1)), "")

        Dim row As Integer = 0
        Dim r As IRow
        Dim c As ICell

        r = wbs.CreateRow(row)   ' headers
        row = row + 1

        ' both header and data rows use nextCellIndex so that
        ' hidden columns do not create gaps.
        Dim nextCellIndex As Integer = 0
        For Each col As DataGridViewColumn In dataGridView.Columns
            If col.Visible Then
                Dim header As String = col.HeaderText
                Dim colWidth As Integer
                If header = "Date" Then
                    colWidth = 43
                ElseIf header = "No" Then
                    colWidth = 26
                ElseIf header = "" Then
                    colWidth = 14
                Else
                    ' Other columns are scaled by 1/1.5: 150 pixels gives 100 * 37 = 3700 units,
                    ' with a 37-unit minimum.
                    colWidth = Math.Max(1, CInt(col.Width / 1.5))
                End If
                wbs.SetColumnWidth(nextCellIndex, CInt(colWidth * 37))
                c = r.CreateCell(nextCellIndex)
                c.SetCellValue(header)
                c.CellStyle = hs.colHdr
                nextCellIndex = nextCellIndex + 1
            End If
        Next col

        ' Only row 0, the column headings, repeats on each page; the title and subheader print in
        ' the page header instead.
        wbs.RepeatingRows = New CellRangeAddress(0, 0, 0, 0)

        ' Rows
        For nrr As Integer = 0 To dataGridView.RowCount - 1
            Dim strTag As String = If(dataGridView.Rows(nrr).Tag IsNot Nothing, dataGridView.Rows(nrr).Tag.ToString(), "")
            ' Rows tagged "Blank" are dropped, except in the journal book summary, where they are
            ' kept and their cells get a single underline.
            If strTag <> "Blank" Or strhead = "- (JOURNAL BOOK SUMMARY FOR THE PERIOD" Then
                r = wbs.CreateRow(row)
                row = row + 1


                Dim dblRowHt As Double = dataGridView.Rows(nrr).Height
                If strhead = "- (JOURNAL BOOK SUMMARY FOR THE PERIOD" OrElse strhead = "CASH - (Cash BOOK SUMMARY FOR THE PERIOD" Then
                    ' Row height is set only for these summaries and for "Bank" subheaders. Grid
                    ' pixels are divided by 1.2, so 24 pixels gives 20 points; other rows keep the
                    ' sheet default.
                    r.HeightInPoints = CSng(dblRowHt / 1.2)
                End If

                If strsubb = "Bank" Then
                    r.HeightInPoints = CSng(dblRowHt / 1.2)
                End If

                nextCellIndex = 0
                For nc As Integer = 0 To dataGridView.ColumnCount - 1
                    Dim hdrText As String = dataGridView.Columns(nc).HeaderText
                    If dataGridView.Columns(nc).Visible Then
                        c = r.CreateCell(nextCellIndex)
                        With dataGridView.Item(nc, nrr)
                            ' style built from the cell's inherited style
                            Dim diCellStyle As DataGridViewCellStyle = .InheritedStyle
                            ' Cells with the same look and format share one style; since the
                            ' format is part of the key, WriteDgvCell may set it directly with
                            ' privateStyle True.
                            Dim styleKey As String = diCellStyle.BackColor.ToArgb() & "|" & diCellStyle.ForeColor.ToArgb() & "|" & If(diCellStyle.Font Is Nothing, "", diCellStyle.Font.Name & "/" & diCellStyle.Font.Size & "/" & CInt(diCellStyle.Font.Style)) & "|" & CInt(diCellStyle.WrapMode) & "|" & strTag & "|" & hdrText & "|" & diCellStyle.Format
                            Dim xlStyle As ICellStyle = Nothing
                            If Not crysStyles.TryGetValue(styleKey, xlStyle) Then
                                xlStyle = CreateCrysStyle(wb, dataGridView, diCellStyle, strTag, hdrText, strhead, hasBorder)
                                crysStyles.Add(styleKey, xlStyle)
                            End If

                            ' Get the cell value type (Single, Double, Date, String...)
                            Dim tp As Type = .ValueType

                            ' Execute the wrapper function
                            WriteDgvCell(c, dataGridView.Item(nc, nrr), tp, diCellStyle.Format, xlStyle, Nothing, True)

                            nextCellIndex = nextCellIndex + 1
                        End With
                    End If
                Next
            End If
        Next


        ' Same paper size and margins as ApplyPageSetup, but orientation is always portrait,
        ' whatever the column count.
        wbs.PrintSetup.PaperSize = 9   ' A4
        wbs.PrintSetup.LeftToRight = True
        wbs.PrintSetup.Landscape = False 'False - Portrait        True - Landscape
        wbs.SetMargin(MarginType.BottomMargin, 0.46)
        wbs.SetMargin(MarginType.LeftMargin, 0.2)
        wbs.SetMargin(MarginType.RightMargin, 0.3)
        wbs.SetMargin(MarginType.TopMargin, 1)

        Dim dgvExcel As New NpoiExcelWorkbook(wb)
        Return dgvExcel

    End Function

    Private Shared Function CreateCrysStyle(wb As XSSFWorkbook, dgv As DataGridView, cellStyle As DataGridViewCellStyle, tag As String, col As String, strh As String, hasBorder As Boolean) As ICellStyle
        ' =========================================================
        ' Create Cell Style
        ' =========================================================
        Dim style = CType(wb.CreateCellStyle(), XSSFCellStyle)

        ' --- Background Color (Fill) ---
        ' XSSFColor keeps the full ARGB value of the grid colour.
        Dim overrideBg As Color = If(Not cellStyle.BackColor.IsEmpty, cellStyle.BackColor, Color.White)

        ' Every cell gets a solid fill, white when the grid colour is empty, so grid shading and
        ' plain cells both print as filled.
        style.SetFillForegroundColor(New XSSFColor(overrideBg))
        style.FillPattern = FillPattern.SolidForeground

        ' --- Fonts ---
        Dim font = CType(wb.CreateFont(), XSSFFont)
        If cellStyle.Font IsNot Nothing Then
            ' Map only the properties supported by NPOI.
            font.FontName = cellStyle.Font.Name
            ' CShort rounds the point size: 8.25 becomes 8 and 9.75 becomes 10.
            font.FontHeightInPoints = CShort(cellStyle.Font.Size)
            font.IsBold = cellStyle.Font.Bold
            font.IsItalic = cellStyle.Font.Italic
            font.IsStrikeout = cellStyle.Font.Strikeout
        Else
            ' Without a font the cell falls back to regular Arial 9.
            font.FontName = "Arial"
            font.FontHeightInPoints = 9
        End If

        Dim overrideFg As Color = If(Not cellStyle.ForeColor.IsEmpty, cellStyle.ForeColor, Color.Black)

        font.SetColor(New XSSFColor(overrideFg))

        If tag = "Total" Then
            ' Headers broken over two lines with vbCrLf are matched with a space, so "Payment" &
            ' vbCrLf & "Amt." counts as "Payment Amt.".
            If col = "Debit" OrElse col = "Credit" OrElse Replace(col, vbCrLf, " ") = "Payment Amt." OrElse Replace(col, vbCrLf, " ") = "Receipt Amt." Then
                font.Underline = FontUnderlineType.Double
            End If
        End If
        If tag = "Blank" AndAlso strh = "- (JOURNAL BOOK SUMMARY FOR THE PERIOD" Then
            font.Underline = FontUnderlineType.Single
        End If

        style.SetFont(font)

        style.VerticalAlignment = VerticalAlignment.Top
        style.WrapText = cellStyle.WrapMode = DataGridViewTriState.True
        ' --- Border ---
        Dim borderType = If(hasBorder, NPOI.SS.UserModel.BorderStyle.Thin, NPOI.SS.UserModel.BorderStyle.None)

        style.BorderTop = borderType
        style.BorderBottom = borderType
        style.BorderLeft = borderType
        style.BorderRight = borderType

        Return style
    End Function

    '=======================================================================================================================================================


    '=======================================================================================================================================================

    Public Shared Function GenerateforNormalDgv1(dataGridView As DataGridView) As NpoiExcelWorkbook
        Return Generate(dataGridView)
    End Function
    '=======================================================================================================================================================

    Public Sub New(modtd As modStandard.modStandard)
        Me.modtd = modtd
    End Sub

End Class
