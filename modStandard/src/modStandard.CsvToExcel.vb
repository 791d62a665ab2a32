' Declares enumerations used elsewhere in the class and converts a CSV file to an .xlsx workbook
' by automating Excel over COM. ConvertCsvToExcel opens the CSV, saves it in the Open XML workbook
' format, then closes the workbook and quits Excel. The Finally block repeats the close or the
' quit only if the Try did not reach it. Each COM reference is kept in its own variable so
' ReleaseObject can release it on its own.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Security.Cryptography
Imports CrystalDecisions
Imports TalvaDor
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Principal

Partial Public Class modStandard
    Public Enum HoldingreportType
        PersonWise = 1
        SecurityWise = 2
        ScriptWise = 3
    End Enum
    Public Enum ReportSetType
        Print
        Pdf
        Excel
    End Enum

    Public Enum MailClient
        Outlook
        OutlookExpress
    End Enum

    Public Enum ReportType
        Excel
        Pdf
    End Enum

    Public Enum cur
        Arrow = 0
        Wait = 1
    End Enum
    Public Enum Allow
        AllowTrue = 0
        AllowFalse = 1
    End Enum
    Public Enum MasterTypes
        Account ' 0
        Item ' 1
        ItemGroup ' 2
        ItemUnit '3
        AccountGroup '4
        MainGroup '5
        FinalAccount '6
        DownTimeGroup '7
        DownTimeReason '8
        Narration '9
        TDSNature '10
        CostCenter '11
        Machine '12

    End Enum

    ''' <summary>
    ''' Members take implicit values 0 through 4, so noDec is 0 and FourDec is 4.
    ''' </summary>
    Public Enum DecimalPlaces

        noDec
        OneDec
        TwoDec
        ThreeDec
        FourDec

    End Enum
    Public Enum PaperOrientation
        Landscape
        Portrait
    End Enum
    Public Enum EntryType
        Master
        Activity
        Reports
    End Enum

    ''' <summary>
    ''' Opens csvFile in a new Excel instance and saves it as .xlsx at excelFile. Failures are
    ''' written to the console and rethrown; excelFile is returned on success.
    ''' </summary>
    Public Function ConvertCsvToExcel(ByVal csvFile As String, ByVal excelFile As String)
        ' Excel starts before the Try, so a failure here propagates without running the Finally
        ' cleanup.
        Dim xlApp As New Excel.Application()
        Dim xlWorkbooks As Excel.Workbooks = Nothing
        Dim xlWorkbook As Excel.Workbook = Nothing
        Dim xlSheets As Excel.Sheets = Nothing
        Dim xlWorksheet As Excel.Worksheet = Nothing
        ' These flags keep the Finally block from closing the workbook or quitting Excel a second
        ' time after the Try has already done it.
        Dim workbookClosed As Boolean = False
        Dim appQuit As Boolean = False

        Try
            ' Open the CSV file
            xlWorkbooks = xlApp.Workbooks
            xlWorkbook = xlWorkbooks.Open(csvFile)
            xlSheets = xlWorkbook.Sheets
            ' The first sheet is fetched only so it can be released in Finally.
            xlWorksheet = xlSheets(1)

            ' Save as XLSX
            xlWorkbook.SaveAs(excelFile, Global.Excel.XlFileFormat.xlOpenXMLWorkbook, Type.Missing, Type.Missing, Type.Missing, Type.Missing, 1, Type.Missing, Type.Missing, Type.Missing, Type.Missing)

            ' Close the workbook
            xlWorkbook.Close(False)
            workbookClosed = True
            xlApp.Quit()
            appQuit = True

            Console.WriteLine("Conversion successful: " & excelFile)
        Catch ex As Exception
            Console.WriteLine("Error: " & ex.Message)
            Throw
        Finally
            ' Release COM objects
            If xlWorkbook IsNot Nothing AndAlso Not workbookClosed Then
                ' Runs only when an exception interrupted the Try before the close; passing False
                ' discards the workbook without saving.
                xlWorkbook.Close(False)
            End If
            If xlApp IsNot Nothing AndAlso Not appQuit Then
                xlApp.Quit()
            End If
            ' Worksheet, sheets, workbook, workbooks, then application: children are released
            ' before their parent.
            ReleaseObject(xlWorksheet)
            ReleaseObject(xlSheets)
            ReleaseObject(xlWorkbook)
            ReleaseObject(xlWorkbooks)
            ReleaseObject(xlApp)
        End Try
        ' Reached only on success, because the Catch rethrows; the path passed in is returned
        ' unchanged.
        Return excelFile
    End Function
    Private Sub ReleaseObject(ByVal obj As Object)
        Try
            If obj IsNot Nothing Then
                ' Errors are logged rather than thrown, so the caller's remaining releases still
                ' run.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(obj)
            End If
        Catch ex As Exception
            Console.WriteLine("Error releasing object: " & ex.Message)
        Finally
            ' Clears only this ByVal parameter; the caller's variable keeps its reference.
            obj = Nothing
        End Try
    End Sub

End Class
