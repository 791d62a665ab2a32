' Excel stand-in: the Excel automation objects (root namespace Excel) that modStandard calls, in
' place of the Excel program, which cannot run here. A workbook keeps its sheets' cell values in
' memory; Workbooks.Open reads a .csv, .xls or .xlsx file into it and SaveAs writes it with NPOI as
' .xlsx (xlOpenXMLWorkbook or a .xlsx name) or .xls. There is no Excel window: Visible,
' WindowState, Activate and PrintPreview show nothing, and charts and fonts are kept as settings
' only (not written to the file).

#Region "Enums"
Public Enum XlFileFormat
    xlOpenXMLWorkbook = 51
End Enum

Public Enum XlRowCol
    xlColumns = 2
End Enum

Public Enum XlDataLabelsType
    xlDataLabelsShowLabel = 4
End Enum

Public Enum XlLegendPosition
    xlLegendPositionRight = -4152
End Enum

Public Enum XlAxisType
    xlCategory = 1
    xlValue = 2
End Enum
#End Region

#Region "Application"
Public Enum XlWindowState
    xlMaximized = -4137
End Enum

''' <summary>
''' One Excel instance; New opens none (no program runs here).
''' </summary>
Public Class Application
    Public ReadOnly Property Workbooks As New Workbooks
    Public Property Visible As Boolean
    Public Property WindowState As XlWindowState
    Public Property DisplayAlerts As Boolean

    Public Sub Quit()
    End Sub
End Class

Public Class ApplicationClass
    Inherits Application
End Class

Public Class Workbooks
    ''' <summary>
    ''' Reads the file's sheets and cell values; a .csv file gives one sheet named after the file.
    ''' </summary>
    Public Function Open(ByVal Filename As String) As Workbook
        Dim wbBook As New Workbook
        If Path.GetExtension(Filename).ToLower = ".csv" Then
            Dim wsSheet As Worksheet = wbBook.fnAddSheet(Path.GetFileNameWithoutExtension(Filename))
            Using tfpCsv As New FileIO.TextFieldParser(Filename)
                tfpCsv.SetDelimiters(",")
                Dim intRow As Integer = 0
                While Not tfpCsv.EndOfData
                    intRow += 1
                    Dim arrFields() As String = tfpCsv.ReadFields()
                    For intCol As Integer = 1 To arrFields.Length
                        Dim dblValue As Double
                        ' Like Excel, text that reads as a number becomes a number.
                        If Double.TryParse(arrFields(intCol - 1), NumberStyles.Float, CultureInfo.InvariantCulture, dblValue) Then
                            wsSheet.dicCells(New Point(intCol, intRow)) = dblValue
                        ElseIf arrFields(intCol - 1) <> "" Then
                            wsSheet.dicCells(New Point(intCol, intRow)) = arrFields(intCol - 1)
                        End If
                    Next
                End While
            End Using
        Else
            Using fsFile As New FileStream(Filename, FileMode.Open, FileAccess.Read)
                Dim wbFile As IWorkbook = WorkbookFactory.Create(fsFile)
                For intSheet As Integer = 0 To wbFile.NumberOfSheets - 1
                    Dim wsSheet As Worksheet = wbBook.fnAddSheet(wbFile.GetSheetName(intSheet))
                    For Each rwRow As IRow In wbFile.GetSheetAt(intSheet)
                        For Each clCell As ICell In rwRow.Cells
                            wsSheet.dicCells(New Point(clCell.ColumnIndex + 1, rwRow.RowNum + 1)) =
                                If(clCell.CellType = CellType.Numeric, CObj(clCell.NumericCellValue), clCell.ToString())
                        Next
                    Next
                Next
            End Using
        End If
        Return wbBook
    End Function

    ''' <summary>
    ''' A new workbook with one empty sheet, Sheet1.
    ''' </summary>
    Public Function Add(Optional ByVal Template As Object = Nothing) As Workbook
        Dim wbBook As New Workbook
        wbBook.fnAddSheet("Sheet1")
        Return wbBook
    End Function
End Class
#End Region

#Region "Workbook"
Public Class Workbook
    Private ReadOnly shtSheets As New Sheets

    Friend Function fnAddSheet(ByVal strName As String) As Worksheet
        Dim wsSheet As New Worksheet With {.Name = strName}
        shtSheets.lstSheets.Add(wsSheet)
        Return wsSheet
    End Function

    Public ReadOnly Property Sheets As Sheets
        Get
            Return shtSheets
        End Get
    End Property

    Public ReadOnly Property Worksheets As Sheets
        Get
            Return shtSheets
        End Get
    End Property

    Public ReadOnly Property ActiveSheet As Worksheet
        Get
            Return shtSheets(1)
        End Get
    End Property

    ''' <summary>
    ''' Writes every sheet's values. Only Filename and FileFormat are used.
    ''' </summary>
    Public Sub SaveAs(ByVal Filename As Object, Optional ByVal FileFormat As Object = Nothing, Optional ByVal Password As Object = Nothing,
                      Optional ByVal WriteResPassword As Object = Nothing, Optional ByVal ReadOnlyRecommended As Object = Nothing,
                      Optional ByVal CreateBackup As Object = Nothing, Optional ByVal AccessMode As Object = Nothing,
                      Optional ByVal ConflictResolution As Object = Nothing, Optional ByVal AddToMru As Object = Nothing,
                      Optional ByVal TextCodepage As Object = Nothing, Optional ByVal TextVisualLayout As Object = Nothing)
        Dim blnXlsx As Boolean = If(FileFormat Is Nothing, Path.GetExtension(CStr(Filename)).ToLower = ".xlsx",
                                    CInt(FileFormat) = XlFileFormat.xlOpenXMLWorkbook)
        Dim wbFile As IWorkbook = If(blnXlsx, CType(New NPOI.XSSF.UserModel.XSSFWorkbook, IWorkbook), New NPOI.HSSF.UserModel.HSSFWorkbook)
        For Each wsSheet As Worksheet In shtSheets.lstSheets
            Dim shFile As ISheet = wbFile.CreateSheet(wsSheet.Name)
            For Each kvCell As KeyValuePair(Of Point, Object) In wsSheet.dicCells
                Dim rwRow As IRow = If(shFile.GetRow(kvCell.Key.Y - 1), shFile.CreateRow(kvCell.Key.Y - 1))
                Dim clCell As ICell = rwRow.CreateCell(kvCell.Key.X - 1)
                If TypeOf kvCell.Value Is IConvertible AndAlso Not TypeOf kvCell.Value Is String AndAlso IsNumeric(kvCell.Value) Then
                    clCell.SetCellValue(CDbl(kvCell.Value))
                Else
                    clCell.SetCellValue(Convert.ToString(kvCell.Value))
                End If
            Next
        Next
        Using fsFile As New FileStream(CStr(Filename), FileMode.Create)
            wbFile.Write(fsFile)
        End Using
    End Sub

    Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
    End Sub

    Public Sub Activate()
    End Sub

    Public Sub PrintPreview()
    End Sub
End Class

''' <summary>
''' A workbook's sheets, numbered from 1 or found by name.
''' </summary>
Public Class Sheets
    Friend ReadOnly lstSheets As New List(Of Worksheet)

    Public ReadOnly Property Count As Integer
        Get
            Return lstSheets.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
        Get
            If TypeOf Index Is String Then Return lstSheets.Find(Function(wsSheet) wsSheet.Name = CStr(Index))
            Return lstSheets(CInt(Index) - 1)
        End Get
    End Property
End Class
#End Region

#Region "Worksheet and Range"
Public Class Worksheet
    Public Property Name As String
    ''' <summary>
    ''' Cell values by (column, row), both from 1.
    ''' </summary>
    Friend ReadOnly dicCells As New Dictionary(Of Point, Object)
    Private ReadOnly chsCharts As New ChartObjects

    ''' <summary>
    ''' An address such as "A1", or the block between two addresses.
    ''' </summary>
    Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
        Get
            Dim ptFirst As Point = fnAddress(CStr(Cell1))
            Dim ptLast As Point = If(Cell2 Is Nothing, ptFirst, fnAddress(CStr(Cell2)))
            Return New Range(Me, ptFirst, ptLast)
        End Get
    End Property

    ''' <summary>
    ''' All cells; Cells(row, column) is one of them.
    ''' </summary>
    Public ReadOnly Property Cells As Range
        Get
            Return New Range(Me, New Point(1, 1), New Point(16384, 1048576))
        End Get
    End Property

    Public Function ChartObjects() As ChartObjects
        Return chsCharts
    End Function

    ''' <summary>
    ''' "B3" gives column 2, row 3; "AA1" gives column 27.
    ''' </summary>
    Private Function fnAddress(ByVal strAddress As String) As Point
        Dim intCol As Integer = 0
        Dim intPos As Integer = 0
        strAddress = strAddress.Replace("$", "").ToUpper
        While Char.IsLetter(strAddress(intPos))
            intCol = intCol * 26 + Asc(strAddress(intPos)) - Asc("A") + 1
            intPos += 1
        End While
        Return New Point(intCol, CInt(strAddress.Substring(intPos)))
    End Function
End Class

''' <summary>
''' A block of cells of one sheet.
''' </summary>
Public Class Range
    Private ReadOnly wsSheet As Worksheet
    Private ReadOnly ptFirst, ptLast As Point

    Friend Sub New(ByVal wsSheet As Worksheet, ByVal ptFirst As Point, ByVal ptLast As Point)
        Me.wsSheet = wsSheet
        Me.ptFirst = ptFirst
        Me.ptLast = ptLast
    End Sub

    Public ReadOnly Property Font As New Font

    ''' <summary>
    ''' The first cell's value; setting it fills every cell of the block.
    ''' </summary>
    Public Property Value As Object
        Get
            Dim objValue As Object = Nothing
            wsSheet.dicCells.TryGetValue(ptFirst, objValue)
            Return objValue
        End Get
        Set(ByVal value As Object)
            For intRow As Integer = ptFirst.Y To ptLast.Y
                For intCol As Integer = ptFirst.X To ptLast.X
                    wsSheet.dicCells(New Point(intCol, intRow)) = value
                Next
            Next
        End Set
    End Property

    ''' <summary>
    ''' The cell at (RowIndex, ColumnIndex) counted from the block's first cell; setting it sets
    ''' that cell's value.
    ''' </summary>
    Default Public Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = 1) As Object
        Get
            Dim ptCell As New Point(ptFirst.X + CInt(ColumnIndex) - 1, ptFirst.Y + CInt(RowIndex) - 1)
            Return New Range(wsSheet, ptCell, ptCell)
        End Get
        Set(ByVal value As Object)
            CType(Item(RowIndex, ColumnIndex), Range).Value = value
        End Set
    End Property
End Class

Public Class Font
    Public Property Bold As Boolean
End Class
#End Region

#Region "Charts"
Public Class ChartObjects
    Private ReadOnly lstCharts As New List(Of ChartObject)

    ''' <summary>
    ''' Left, top, width and height in points.
    ''' </summary>
    Public Function Add(ByVal Left As Double, ByVal Top As Double, ByVal Width As Double, ByVal Height As Double) As ChartObject
        Dim choChart As New ChartObject With {.rctBounds = New RectangleF(CSng(Left), CSng(Top), CSng(Width), CSng(Height))}
        lstCharts.Add(choChart)
        Return choChart
    End Function
End Class

Public Class ChartObject
    Friend rctBounds As RectangleF
    Public ReadOnly Property Chart As New Chart
End Class

Public Class Chart
    Private rngSource As Range
    Private typDataLabels As XlDataLabelsType
    Private ReadOnly axsAxes As New Axes

    Public Property PlotBy As XlRowCol
    Public Property HasLegend As Boolean
    Public Property HasTitle As Boolean
    Public ReadOnly Property Legend As New Legend
    Public ReadOnly Property ChartTitle As New ChartTitle

    Public Sub SetSourceData(ByVal Source As Range)
        rngSource = Source
    End Sub

    Public Sub ApplyDataLabels(ByVal Type As XlDataLabelsType)
        typDataLabels = Type
    End Sub

    Public Function Axes() As Object
        Return axsAxes
    End Function
End Class

Public Class Legend
    Public Property Position As XlLegendPosition
End Class

Public Class ChartTitle
    Public Property Text As String
    Public ReadOnly Property Font As New Font
End Class

Public Class Axes
    Private ReadOnly dicAxes As New Dictionary(Of XlAxisType, Axis)

    Public Function Item(ByVal Type As XlAxisType) As Axis
        If Not dicAxes.ContainsKey(Type) Then dicAxes(Type) = New Axis
        Return dicAxes(Type)
    End Function
End Class

Public Class Axis
    Public Property HasTitle As Boolean
    Public ReadOnly Property AxisTitle As New AxisTitle
End Class

Public Class AxisTitle
    Public ReadOnly Property Characters As New Characters
End Class

Public Class Characters
    Public Property Text As String
End Class
#End Region
