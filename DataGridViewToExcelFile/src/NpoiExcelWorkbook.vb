Imports NPOI.XSSF.UserModel

''' <summary>
''' The workbook ExcelGenerator returns: the NPOI workbook it filled, saved to an .xlsx file with
''' SaveAs.
''' </summary>
Public Class NpoiExcelWorkbook
    Private ReadOnly xWorkBook As XSSFWorkbook

    Public Sub New(ByVal wb As XSSFWorkbook)
        xWorkBook = wb
    End Sub

    ''' <summary>
    ''' The NPOI workbook itself; AppendNormalDgvSection adds sections to its first sheet.
    ''' </summary>
    Public ReadOnly Property Workbook() As XSSFWorkbook
        Get
            Return xWorkBook
        End Get
    End Property

    ''' <summary>
    ''' Writes the workbook to strFileName, replacing a file already there.
    ''' </summary>
    Public Sub SaveAs(ByVal strFileName As String)
        Using s As New IO.FileStream(strFileName, IO.FileMode.Create, IO.FileAccess.Write)
            xWorkBook.Write(s)
        End Using
    End Sub
End Class
