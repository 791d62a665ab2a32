' Crystal Reports stand-in: the report document and export format (CrystalDecisions.Shared,
' CrystalDecisions.CrystalReports.Engine) that modStandard's PDF export and scheduler mail call, in
' place of the Crystal Reports engine, which cannot run here. A ReportDocument has no report
' engine and no loaded layout, so ExportToDisk writes the empty report: a PDF file of one blank page.

Namespace [Shared]
    Public Enum ExportFormatType
        PortableDocFormat = 5
    End Enum
End Namespace

Namespace CrystalReports.Engine
    Public Class ReportDocument
        Inherits System.ComponentModel.Component

        ''' <summary>
        ''' Overwrites any file at strFileName.
        ''' </summary>
        Public Sub ExportToDisk(ByVal FormatType As [Shared].ExportFormatType, ByVal strFileName As String)
            Using fsFile As New System.IO.FileStream(strFileName, System.IO.FileMode.Create)
                Dim docReport As New iTextSharp.text.Document()
                Dim pdwWriter As iTextSharp.text.pdf.PdfWriter = iTextSharp.text.pdf.PdfWriter.GetInstance(docReport, fsFile)
                docReport.Open()
                pdwWriter.PageEmpty = False
                docReport.Close()
            End Using
        End Sub

        Public Sub Close()
        End Sub
    End Class
End Namespace
