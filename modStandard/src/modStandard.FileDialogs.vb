' Shared helpers for a Windows Forms application: cutting a number down to a set count of decimal
' places, showing single-file open dialogs limited to one file type each, an XML save dialog, and
' writing error records to a text log. Each dialog function builds its own dialog and hands back
' the chosen path as a string, so the functions do not depend on one another. The error log sits
' in an Errors folder under the BackupPath application setting, and that folder is created when it
' is missing.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports ExpandableGridView
Imports LibDLPP.Personalpack.DataLayer
Imports LibBLPP
Imports libMessages
Imports System.Configuration

Imports System.IO
Imports System.Net.Mail
Imports Microsoft.Office.Interop

Partial Public Class modStandard
    ''' <summary>
    ''' Truncates rather than rounds. The number is first written with fnGetDecFormat(10) in
    ''' invariant culture, so the separator is always a dot, and then the text is cut D digits after
    ''' it.
    ''' </summary>
    Public Function FormatNUM(ByVal A As Double, ByVal D As Integer) As Double

        Dim StrNum As String
        StrNum = A.ToString(fnGetDecFormat(10), System.Globalization.CultureInfo.InvariantCulture)
        Dim StrResult As String

        If InStr(StrNum, ".") > 0 Then
            ' Example: StrNum "3.14159" with D = 2 gives "3" from the first Mid and ".14" from the
            ' second (the dot plus D characters), so 3.14 is parsed back.
            StrResult = Mid(StrNum, 1, InStr(StrNum, ".") - 1) & Mid(StrNum, InStr(StrNum, "."), D + 1)
        End If

        FormatNUM = Double.Parse(StrResult, System.Globalization.CultureInfo.InvariantCulture)

    End Function
    Public Function fnGetOpenFileDigForbackup() As String
        Dim Obj_OpenFile As OpenFileDialog
        Obj_OpenFile = New OpenFileDialog
        With Obj_OpenFile
            .Multiselect = False
            .DefaultExt = ".Bak"
            .Filter = "Backup File(*.Bak)|*.Bak"
            ' The ShowDialog result is not checked here. A new dialog starts with an empty
            ' FileName, so cancelling returns an empty string to the caller.
            .ShowDialog()
        End With
        Return Obj_OpenFile.FileName
    End Function
    Public Function fnGetOpenFileDigForDataFile() As String
        Dim Obj_OpenFile As OpenFileDialog
        Obj_OpenFile = New OpenFileDialog
        With Obj_OpenFile
            .Multiselect = False
            .DefaultExt = ".MDF"
            .Filter = "Data File(*.MDF)|*.MDF"
            .ShowDialog()
        End With
        Return Obj_OpenFile.FileName
    End Function
    Public Function fnGetOpenFileDigForLogFile() As String
        Dim Obj_OpenFile As OpenFileDialog
        Obj_OpenFile = New OpenFileDialog
        With Obj_OpenFile
            .Multiselect = False
            .DefaultExt = ".LDF"
            .Filter = "Log File(*.LDF)|*.LDF"
            .ShowDialog()
        End With
        Return Obj_OpenFile.FileName
    End Function
    Public Function fnGetOpenFileDigForEXEFile() As String
        Dim Obj_OpenFile As OpenFileDialog
        Obj_OpenFile = New OpenFileDialog
        With Obj_OpenFile
            .Multiselect = False
            .DefaultExt = ".exe"
            .Filter = "exe File(*.exe)|*.exe"
            .ShowDialog()
        End With
        Return Obj_OpenFile.FileName
    End Function


    Public Function fnGetOpenFileDigForExcelFile() As String
        Dim Obj_OpenFile As OpenFileDialog
        Obj_OpenFile = New OpenFileDialog
        With Obj_OpenFile
            .Multiselect = False
            .DefaultExt = ".xls"
            .Filter = "Excel (*.xls)|*.xls"
            .ShowDialog()
        End With
        Return Obj_OpenFile.FileName
    End Function
    Public Function fnGetOpenFileDigForXMLFile() As String
        Dim Obj_OpenFile As OpenFileDialog
        Obj_OpenFile = New OpenFileDialog
        With Obj_OpenFile
            .Multiselect = False
            .DefaultExt = ".XML"
            .Filter = "XML Document (*.XML)|*.XML"
            .ShowDialog()
        End With
        Return Obj_OpenFile.FileName
    End Function
    Public Function fnGetOpenFileDigForXML_XLSFile() As String
        Dim Obj_OpenFile As OpenFileDialog
        Obj_OpenFile = New OpenFileDialog
        With Obj_OpenFile
            .Multiselect = False
            .DefaultExt = ".xls"
            ' Excel and XML are two separate filter entries, and Excel is listed first, so it is
            ' the filter selected when the dialog opens.
            .Filter = "Excel (*.xls)|*.xls|XML Document (*.XML)|*.XML"
            .ShowDialog()
        End With
        Return Obj_OpenFile.FileName
    End Function

    Public Function fnGetOpenFileDigForHtmlFile() As String
        Dim Obj_OpenFile As OpenFileDialog
        Obj_OpenFile = New OpenFileDialog
        With Obj_OpenFile
            .Multiselect = False
            .DefaultExt = ".htm?"
            ' The pattern *.htm* matches both .htm and .html names.
            .Filter = "HTML Document (*.htm;*.html)|*.htm*"
            .ShowDialog()
        End With
        Return Obj_OpenFile.FileName
    End Function
    Public Function fnGetSaveFileDigForXMLFile(ByVal SuggestName As String) As String
        Dim Obj_SaveFile As SaveFileDialog
        Obj_SaveFile = New SaveFileDialog
        With Obj_SaveFile
            .FileName = SuggestName
            .DefaultExt = ".XML"
            .Filter = "XML Document (*.XML)|*.XML"
            ' Unlike the open dialogs, this one checks the result, so any outcome other than OK
            ' yields String.Empty.
            If .ShowDialog = DialogResult.OK Then Return .FileName Else Return String.Empty
        End With
    End Function

    Public Sub WriteToErrorLog(ByVal msg As String, ByVal stkTrace As String, ByVal title As String)
        Dim strPath As String
        ' The log folder is read from configuration at each call and is not cached, so a changed
        ' setting takes effect on the next error.
        strPath = ConfigurationManager.AppSettings.Get("BackupPath")

        If Not (Directory.Exists(IO.Path.Combine(strPath, "Errors"))) Then
            Directory.CreateDirectory(IO.Path.Combine(strPath, "Errors"))
        End If

        ' Opening with OpenOrCreate and closing at once only makes sure errlog.txt exists before
        ' the append pass that follows.
        Dim fs As New FileStream(IO.Path.Combine(strPath, "Errors", "errlog.txt"), FileMode.OpenOrCreate, FileAccess.ReadWrite)
        Dim s As New StreamWriter(fs)
        s.Close()
        fs.Close()

        'log it
        Dim fs1 As New FileStream(IO.Path.Combine(strPath, "Errors", "errlog.txt"), FileMode.Append, FileAccess.Write)
        ' Each entry holds the title, message, stack trace and local time in the current culture's
        ' format, and ends with a separator line so that entries can be told apart.
        Dim s1 As New StreamWriter(fs1)
        s1.Write("Title: " + title + vbCrLf)
        s1.Write("Message: " + msg + vbCrLf)
        s1.Write("StackTrace: " + stkTrace + vbCrLf)
        s1.Write("Date/Time: " + DateTime.Now.ToString() + vbCrLf)
        s1.Write("================================================" + vbCrLf)
        ' Closing the writer flushes its buffered text, and the stream is closed after it.
        s1.Close()
        fs1.Close()

    End Sub


End Class
