' Grid display helpers and two Excel exports on the shared partial class. prcGenGraph copies the
' selected rows of the visible grid columns into a new workbook through Excel COM automation,
' charts a range the caller names, saves the file to the configured temp folder and reopens it in
' a visible Excel. prcTrfData builds an .xlsx with NPOI without needing Excel: STDMkStyle makes
' the styles, STDIsNumericValue decides between STDSetNum and STDSetCell for each value, and the
' file is then either announced to the user or handed to prcLodEmail. The remaining members
' substitute DBNull values, test a DataTable for a value through its DefaultView filter, fill
' textbox autocomplete lists and freeze auto-fitted column widths.
Imports System.Configuration.ConfigurationManager
Imports libMessages.Galnelin
Imports libMessages.Galnelin.Messages
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports Excel

Partial Public Class modStandard

    ''' <summary>
    ''' Sheet layout is fixed: the title goes in A1, headers in row 2 and data from row 3, with one
    ''' sheet column per visible grid column starting at A. strStartRang and strEndRange must
    ''' address cells in that layout. The xlRep argument is passed ByVal and is replaced at once, so
    ''' the caller's reference never changes.
    ''' </summary>
    Sub prcGenGraph(ByVal strSheetTitle As String, _
                    ByVal strChartTitle As String, _
                    ByVal strXLabel As String, _
                    ByVal strYLabel As String, _
                    ByVal strStartRang As String, _
                    ByVal strEndRange As String, _
                    ByVal Dgv As DataGridView, _
                    ByVal xlRep As Excel.Application)
        xlRep = Nothing
        Try
            Dim fls As New Scripting.FileSystemObject
            Dim xlBook As Excel.Workbook
            ' The folder path is joined to the file name by plain concatenation when saving, so
            ' this setting must end with a path separator.
            Dim strGraphPath As String = AppSettings("TempPath")
            If Not fls.FolderExists(strGraphPath) Then
                fls.CreateFolder(strGraphPath)
            End If

            xlRep = New Excel.Application
            xlBook = xlRep.Workbooks.Add
            Dim xSheet As Excel.Worksheet
            xSheet = xlBook.ActiveSheet

            With xSheet
                .Range("A1").Value = strSheetTitle
                .Range("A1").Font.Bold = True
            End With

            Dim iCtr As Integer
            Dim oRow As Integer
            Dim iRow As Integer = 3
            Dim jCtr As Integer = 0
            Dim iCol As Integer = 1
            For iCtr = 0 To Dgv.ColumnCount - 1
                If Dgv.Columns(iCtr).Visible = True Then
                    With xSheet
                        .Cells(2, iCol).Font.Bold = True
                        .Cells(2, iCol) = Dgv.Columns(iCtr).HeaderText
                        ' At least one row must be selected, or SelectedRows(0) throws and the
                        ' Catch below reports it. iRow only counts SelectedRows.Count passes,
                        ' while jCtr picks each selected row, so rows are written in SelectedRows
                        ' order rather than grid order.
                        oRow = Dgv.SelectedRows(0).Index
                        jCtr = 0
                        For iRow = oRow To oRow + Dgv.SelectedRows.Count - 1
                            Dim i As Integer = Dgv.SelectedRows(jCtr).Cells(0).RowIndex
                            ' For example, with two selected rows and visible grid columns 0 and
                            ' 2, column 0 fills A3:A4 and column 2 fills B3:B4.
                            .Cells(jCtr + 3, iCol) = Dgv.Item(iCtr, i).Value
                            jCtr = jCtr + 1
                        Next
                        iCol = iCol + 1
                    End With
                End If
            Next

            Dim xChartObjects As Excel.ChartObjects
            xChartObjects = xSheet.ChartObjects

            Dim xChartObject As Excel.ChartObject
            ' Arguments are left, top, width and height in points, which places the chart to the
            ' right of the copied data.
            xChartObject = xChartObjects.Add(150, 100, 400, 250)

            Dim xChart As Excel.Chart
            xChart = xChartObject.Chart

            With xChart
                ' With PlotBy set to columns, each sheet column in the range becomes one series.
                .SetSourceData(xSheet.Range(strStartRang, strEndRange))
                .PlotBy = XlRowCol.xlColumns
                .ApplyDataLabels(XlDataLabelsType.xlDataLabelsShowLabel)
                .HasLegend = True
                .Legend.Position = XlLegendPosition.xlLegendPositionRight
                .HasTitle = True
                .ChartTitle.Text = strChartTitle
                .ChartTitle.Font.Bold = True
                With CType(xChart.Axes(), Excel.Axes)
                    .Item(XlAxisType.xlCategory).HasTitle = True
                    .Item(XlAxisType.xlCategory).AxisTitle.Characters.Text = strXLabel
                End With
                With CType(xChart.Axes(), Excel.Axes)
                    .Item(XlAxisType.xlValue).HasTitle = True
                    .Item(XlAxisType.xlValue).AxisTitle.Characters.Text = strYLabel
                End With
                Dim strFile As String
                ' The timestamp runs to the second, giving a name such as GR plus ddMMyyyyhhmmss
                ' plus _chart.xls.
                strFile = Format$(Now, "ddMMyyyyhhmmss")
                xlBook.SaveAs(strGraphPath & "GR" & strFile & "_chart" & ".xls")
                ' The hidden instance is saved, closed and quit, then a new visible instance opens
                ' the saved file so the user sees the chart. That second instance stays running
                ' for the user.
                xlBook.Close()
                xlRep.Quit()
                xlRep = New Excel.Application
                xlRep.Visible = True
                xlRep.Workbooks.Open(strGraphPath & "GR" & strFile & "_chart" & ".xls")
            End With

        Catch ex As Exception
            ' On failure, Excel is quit without save prompts and its COM object is released.
            ' Errors raised during this cleanup are swallowed so that prcHandleErrors still runs.
            If xlRep IsNot Nothing Then
                Try
                    xlRep.DisplayAlerts = False
                    xlRep.Quit()
                    System.Runtime.InteropServices.Marshal.ReleaseComObject(xlRep)
                Catch
                End Try
                xlRep = Nothing
            End If
            prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only DBNull is replaced by returnObj; Nothing and every other value are returned unchanged.
    ''' </summary>
    Function fnIsDbNull(ByVal Obj As Object, ByVal returnObj As Object) As Object

        If IsDBNull(Obj) Then

            Return returnObj

        Else

            Return Obj

        End If

    End Function

    ''' <summary>
    ''' Returns an empty table with two string columns, Cn_No and qry, for callers to fill.
    ''' </summary>
    Public Function getChequeNoDt() As DataTable
        Dim dtChequeNO As New DataTable
        dtChequeNO.Columns.Add("Cn_No", GetType(System.String))
        dtChequeNO.Columns.Add("qry", GetType(System.String))
        Return dtChequeNO
    End Function

    'Check value into datatable
    Public Function fnDtContainsValue(ByVal dt As DataTable, ByVal strcoloum As String, ByVal value As Object) As Boolean
        If Not dt Is Nothing Then
            ' The value is compared as a quoted string literal, with single quotes doubled, so
            ' O'Neil becomes 'O''Neil'. The column name goes in unquoted. Because the filter is
            ' cleared afterwards, any RowFilter the caller had set on DefaultView is also lost.
            dt.DefaultView.RowFilter = strcoloum & " ='" & value.ToString().Replace("'", "''") & "'"
            Dim IsAvailable As Boolean = dt.DefaultView.ToTable().Rows.Count > 0
            dt.DefaultView.RowFilter = Nothing
            Return IsAvailable
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Entries come from the column named strname when it is given, otherwise from column intindex.
    ''' AddRange appends, so repeated calls add to the existing list. A table with no rows gives a
    ''' zero-length array.
    ''' </summary>
    Sub prcSetAutoComplet(ByRef Txt As TalvaDor.VTextBox, ByVal dtAutoComplete As DataTable, Optional ByVal intindex As Integer = 0, Optional ByVal strname As String = "")

        If dtAutoComplete Is Nothing Then
            Exit Sub
        End If


        Dim aryauto(dtAutoComplete.Rows.Count - 1) As String

        If strname <> "" Then
            For coutrow As Integer = 0 To dtAutoComplete.Rows.Count - 1
                aryauto(coutrow) = dtAutoComplete.Rows(coutrow).Item(strname).ToString()
            Next
        Else
            For coutrow As Integer = 0 To dtAutoComplete.Rows.Count - 1
                aryauto(coutrow) = dtAutoComplete.Rows(coutrow).Item(intindex).ToString()
            Next
        End If

        Txt.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        Txt.AutoCompleteSource = AutoCompleteSource.CustomSource
        Txt.AutoCompleteCustomSource.AddRange(aryauto)


    End Sub

    Public Sub AutoSizeDataGridView(ByVal DGV As DataGridView, Optional ByVal blnsort As Boolean = False)
        Try
            ' Assigning DataSource to a DataTable variable throws when the grid is bound to
            ' another type; the empty Catch then leaves the grid unchanged. Grid columns are
            ' matched to table columns by position.
            Dim dtSource As DataTable = DGV.DataSource

            If Not dtSource Is Nothing Then
                For i As Integer = 0 To dtSource.Columns.Count - 1
                    With DGV.Columns(i)
                        .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                        If blnsort = False Then
                            .SortMode = DataGridViewColumnSortMode.NotSortable
                        Else
                            .SortMode = DataGridViewColumnSortMode.Automatic
                        End If

                        ' Reading Width while AllCells is active returns the fitted width. Writing
                        ' it back and then switching to None keeps that width, and the user can
                        ' still resize the column. Switching to None first would keep the old
                        ' width instead.
                        .Width = .Width
                        .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    End With
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the DataGridView overload, this one walks the grid's own columns, never enables
    ''' sorting, and finally sizes rows to their content.
    ''' </summary>
    Public Sub AutoSizeDataGridView(ByVal TGV As AdvancedDataGridView.TreeGridView)
        Try
            Dim dtSource As DataTable = TGV.DataSource
            For i As Integer = 0 To TGV.Columns.Count - 1
                With TGV.Columns(i)
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    .SortMode = DataGridViewColumnSortMode.NotSortable
                    If .Visible = True Then
                        .Width = .Width
                    Else
                        ' Hidden columns get the minimum width after fitting; being hidden, they take no space.
                        .Width = .MinimumWidth
                    End If
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                End With
            Next

            TGV.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A Nothing value is written as an empty string, so every exported cell exists and carries the
    ''' border style.
    ''' </summary>
    Private Sub STDSetCell(ByVal row As NPOI.SS.UserModel.IRow, ByVal col As Integer, ByVal val As String, ByVal st As NPOI.SS.UserModel.ICellStyle)
        Dim cell As NPOI.SS.UserModel.ICell = row.CreateCell(col)
        cell.SetCellValue(If(val Is Nothing, "", val))
        cell.CellStyle = st
    End Sub

    ''' <summary>
    ''' Only CLR numeric types count. A numeric string such as "12.5", a Boolean or a DBNull returns
    ''' False and is exported as text.
    ''' </summary>
    Private Function STDIsNumericValue(ByVal val As Object) As Boolean
        If val Is Nothing OrElse IsDBNull(val) Then Return False
        Select Case System.Type.GetTypeCode(val.GetType())
            Case TypeCode.Byte, TypeCode.SByte, TypeCode.UInt16, TypeCode.Int16, _
                 TypeCode.UInt32, TypeCode.Int32, TypeCode.UInt64, TypeCode.Int64, _
                 TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Writing a Double makes a true numeric cell that Excel can sum and sort.
    ''' </summary>
    Private Sub STDSetNum(ByVal row As NPOI.SS.UserModel.IRow, ByVal col As Integer, ByVal val As Double, ByVal st As NPOI.SS.UserModel.ICellStyle)
        Dim cell As NPOI.SS.UserModel.ICell = row.CreateCell(col)
        cell.SetCellValue(val)
        cell.CellStyle = st
    End Sub

    ''' <summary>
    ''' Each call adds a new style and font to the workbook, so prcTrfData makes its four styles
    ''' once and reuses them for every cell. When noBorder is set, the border arguments are ignored.
    ''' </summary>
    Private Function STDMkStyle(ByVal wb As NPOI.SS.UserModel.IWorkbook, ByVal fontSize As Short, ByVal bold As Boolean, ByVal hAlign As NPOI.SS.UserModel.HorizontalAlignment, Optional ByVal bdr As NPOI.SS.UserModel.BorderStyle = NPOI.SS.UserModel.BorderStyle.Thin, Optional ByVal noBorder As Boolean = False) As NPOI.SS.UserModel.ICellStyle
        Dim st As NPOI.SS.UserModel.ICellStyle = wb.CreateCellStyle()
        Dim fnt As NPOI.SS.UserModel.IFont = wb.CreateFont()
        fnt.FontName = "Courier New"
        fnt.FontHeightInPoints = fontSize
        fnt.IsBold = bold
        st.SetFont(fnt)
        st.Alignment = hAlign
        st.VerticalAlignment = NPOI.SS.UserModel.VerticalAlignment.Center
        If Not noBorder Then
            st.BorderTop = bdr
            st.BorderBottom = bdr
            st.BorderLeft = bdr
            st.BorderRight = bdr
        End If
        Return st
    End Function
    Public Sub prcTrfData(ByVal dgv As DataGridView, ByVal str As String, Optional ByVal blnIsAutoMail As Boolean = False)
        Try
            ' An empty grid shows a message and no file is created.
            If dgv.Rows.Count <= 0 Then
                MessageBox.Show(clsMessages.fnNoDataExcel(), pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim strSaveFileName As String = "", strExt As String = ".xlsx", strFileName As String

            If blnIsAutoMail = False Then
                Using SaveFileDialog As SaveFileDialog = GetExcelSaveFileDialog()
                    If SaveFileDialog.ShowDialog <> Windows.Forms.DialogResult.OK Then
                        Exit Sub
                    End If
                    strSaveFileName = SaveFileDialog.FileName
                    ' The extension check ignores case, so "Report" becomes "Report.xlsx" while
                    ' "Report.XLSX" stays as it is.
                    If Not strSaveFileName.ToLower.EndsWith(".xlsx") Then
                        strSaveFileName += ".xlsx"
                    End If
                End Using
            Else
                Dim ConfigurationReader As New System.Configuration.AppSettingsReader
                Dim strPath = CType(ConfigurationReader.GetValue("EmailFileLogPath", GetType(String)), String)
                If Not System.IO.Directory.Exists(strPath) Then
                    System.IO.Directory.CreateDirectory(strPath)
                End If
                ' An auto-mail file is named File plus a timestamp in the EmailFileLogPath folder.
                ' If that name exists, the loop tries File<stamp>1.xlsx, then File<stamp>2.xlsx,
                ' and so on.
                strFileName = IO.Path.Combine(strPath, "File" & Format(DateAndTime.Now, "yyyyMMddhhmmss"))
                strSaveFileName = strFileName & strExt
                Dim N As Integer = 0
                While System.IO.File.Exists(strSaveFileName)
                    N = N + 1
                    strSaveFileName = strFileName & CStr(N) & strExt
                End While
            End If

            ' ── NPOI workbook & sheet ─────────────────────────────────────────
            Dim xWorkBook As New NPOI.XSSF.UserModel.XSSFWorkbook()
            Dim xSheet As NPOI.SS.UserModel.ISheet = xWorkBook.CreateSheet("Sheet1")

            ' ── Collect visible column indices ────────────────────────────────
            Dim visCols As New List(Of Integer)()
            For i As Integer = 0 To dgv.ColumnCount - 1
                ' visCols maps Excel column j to grid column visCols(j). Only visible columns with
                ' a header are exported.
                If dgv.Columns(i).Visible AndAlso dgv.Columns(i).HeaderText <> "" Then
                    visCols.Add(i)
                End If
            Next
            Dim nCols As Integer = visCols.Count
            ' With no exportable columns, the method returns without a file or a message.
            If nCols = 0 Then Exit Sub

            ' ── Column widths (1 Excel ≈ 256 units) ──────────────────────────
            Dim firstHdr As String = dgv.Columns(visCols(0)).HeaderText
            For j As Integer = 0 To nCols - 1
                Dim colWidth As Integer
                ' Widths are in 1/256 of a character. 9000 is about 35 characters; the first
                ' column narrows to about 7 characters after a serial-number header and about 13
                ' after a person or date header.
                If (firstHdr = "Sr No" OrElse firstHdr = "Sr. No." OrElse firstHdr = "Sr No.") Then
                    colWidth = If(j = 0, 1800, 9000)
                ElseIf (firstHdr = "Person" OrElse firstHdr = "Person Name" OrElse firstHdr = "Date") Then
                    colWidth = If(j = 0, 3400, 9000)
                Else
                    colWidth = 9000
                End If
                xSheet.SetColumnWidth(j, colWidth)
            Next

            ' ── Styles ────────────────────────────────────────────────────────
            Dim titleStyle As NPOI.SS.UserModel.ICellStyle = STDMkStyle(xWorkBook, 11, True, NPOI.SS.UserModel.HorizontalAlignment.Left, NPOI.SS.UserModel.BorderStyle.Thin, True)
            Dim hdrStyle As NPOI.SS.UserModel.ICellStyle = STDMkStyle(xWorkBook, 10, True, NPOI.SS.UserModel.HorizontalAlignment.Left)
            Dim dataStyle As NPOI.SS.UserModel.ICellStyle = STDMkStyle(xWorkBook, 9, False, NPOI.SS.UserModel.HorizontalAlignment.Left)
            Dim boldDataStyle As NPOI.SS.UserModel.ICellStyle = STDMkStyle(xWorkBook, 9, True, NPOI.SS.UserModel.HorizontalAlignment.Left)

            Dim rIdx As Integer = 0

            ' ── Row 0: period title ───────────────────────────────────────────
            Dim tRow As NPOI.SS.UserModel.IRow = xSheet.CreateRow(rIdx) : rIdx += 1
            ' Row 0 holds the login name and period, and row 1 holds the report name in upper
            ' case. Each is merged across all exported columns only when there is more than one.
            STDSetCell(tRow, 0, pbstrLogInPersonName & "  " & pbstrLogInPeriod, titleStyle)
            If nCols > 1 Then xSheet.AddMergedRegion(New NPOI.SS.Util.CellRangeAddress(0, 0, 0, nCols - 1))

            ' ── Row 1: report name ────────────────────────────────────────────
            Dim rRow As NPOI.SS.UserModel.IRow = xSheet.CreateRow(rIdx) : rIdx += 1
            STDSetCell(rRow, 0, UCase(Replace(str, vbCrLf, " ")), titleStyle)
            If nCols > 1 Then xSheet.AddMergedRegion(New NPOI.SS.Util.CellRangeAddress(1, 1, 0, nCols - 1))

            ' ── Blank rows then headers ───────────────────────────────────────
            rIdx += 2
            Dim hdrRow As NPOI.SS.UserModel.IRow = xSheet.CreateRow(rIdx) : rIdx += 1
            For j As Integer = 0 To nCols - 1
                STDSetCell(hdrRow, j, Replace(dgv.Columns(visCols(j)).HeaderText, vbCrLf, " "), hdrStyle)
            Next

            ' ── Data rows ────────────────────────────────────────────────────
            Dim colTypes As DataTable = TryCast(dgv.DataSource, DataTable)
            For i As Integer = 0 To dgv.Rows.Count - 1
                ' A row whose default font is bold is exported with the bold data style.
                Dim xstyle As NPOI.SS.UserModel.ICellStyle =
            If(dgv.Rows(i).DefaultCellStyle.Font IsNot Nothing AndAlso dgv.Rows(i).DefaultCellStyle.Font.Bold,
               boldDataStyle, dataStyle)

                Dim xRow As NPOI.SS.UserModel.IRow = xSheet.CreateRow(rIdx) : rIdx += 1

                For j As Integer = 0 To nCols - 1
                    Dim i2 As Integer = visCols(j)
                    Dim cellStr As String = ""
                    Dim isNum As Boolean = False
                    Dim numVal As Double = 0.0

                    ' A Nothing cell stays an empty string. A DBNull skips the Boolean branch and
                    ' ends in ToString, which yields an empty string.
                    If dgv.Rows(i).Cells(i2).Value IsNot Nothing Then
                        ' The Boolean check reads the DataTable column the grid column is bound to.
                        ' Boolean values are written as YES/NO text rather than TRUE/FALSE.
                        If colTypes IsNot Nothing AndAlso colTypes.Columns.Contains(dgv.Columns(i2).DataPropertyName) AndAlso
                       colTypes.Columns(dgv.Columns(i2).DataPropertyName).DataType Is GetType(Boolean) AndAlso Not IsDBNull(dgv.Rows(i).Cells(i2).Value) Then
                            cellStr = If(CBool(dgv.Rows(i).Cells(i2).Value), "YES", "NO")
                        ElseIf TypeOf dgv.Rows(i).Cells(i2).Value Is DateTime Then
                            Dim dt As DateTime = Convert.ToDateTime(dgv.Rows(i).Cells(i2).Value)
                            ' Dates are written as text. A midnight value shows only the date, and
                            ' any other time adds it in 24-hour form, such as 14:30.
                            cellStr = If(dt.TimeOfDay.Ticks <> 0,
                             dt.ToString("dd-MMM-yyyy HH:mm"),
                             dt.ToString("dd-MMM-yyyy"))
                        ElseIf STDIsNumericValue(dgv.Rows(i).Cells(i2).Value) Then
                            isNum = True
                            ' A Decimal becomes a Double here, so digits beyond Double precision
                            ' are rounded.
                            numVal = CDbl(dgv.Rows(i).Cells(i2).Value)
                        Else
                            cellStr = dgv.Rows(i).Cells(i2).Value.ToString()
                        End If
                    End If

                    If isNum Then
                        STDSetNum(xRow, j, numVal, xstyle)
                    Else
                        STDSetCell(xRow, j, cellStr, xstyle)
                    End If
                Next
            Next

            ' ── Save & notify ─────────────────────────────────────────────────
            Using s As New IO.FileStream(strSaveFileName, IO.FileMode.Create, IO.FileAccess.Write)
                xWorkBook.Write(s)
            End Using

            clsMessages = New libMessages.Galnelin.Messages.clsMessages
            If blnIsAutoMail = False Then
                MessageBox.Show(clsMessages.fnExcelSave(), pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' In auto-mail mode no message is shown; the saved path and report name go to
                ' prcLodEmail with the remaining arguments empty.
                prcLodEmail(strSaveFileName, str, "", "", "", "", "", "")
            End If

        Catch ex As Exception
            ' Failures from any step, including the dialog, the config read and the file write,
            ' are passed to prcHandleErrors.
            prcHandleErrors(ex)
        End Try
    End Sub
End Class
