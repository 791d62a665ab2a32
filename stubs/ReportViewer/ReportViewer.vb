' Report Viewer stand-in: the WinForms report viewer control and its local report objects
' (Microsoft.Reporting.WinForms) that frmRDLCViewer and frmRDLCVoucherViewer use, in place of the
' Report Viewer, which cannot be had here. The control sits on the form and keeps the report path,
' data sources and parameters it is given; it has no report renderer, so RefreshReport only
' repaints the empty control.

Public Enum ProcessingMode
    Local
    Remote
End Enum

Public Class ReportViewer
    Inherits Control

    Public ReadOnly Property LocalReport As New LocalReport
    Public Property ProcessingMode As ProcessingMode

    Public Sub RefreshReport()
        Invalidate()
    End Sub
End Class

Public Class LocalReport
    Private ReadOnly lstParameters As New List(Of ReportParameter)

    Public Property ReportPath As String
    Public ReadOnly Property DataSources As New System.Collections.ObjectModel.Collection(Of ReportDataSource)

    Public Sub SetParameters(ByVal parameters As IEnumerable(Of ReportParameter))
        lstParameters.AddRange(parameters)
    End Sub
End Class

Public Class ReportDataSource
    Public Property Name As String
    Public Property Value As Object

    Public Sub New(ByVal name As String, ByVal dataSourceValue As Object)
        Me.Name = name
        Me.Value = dataSourceValue
    End Sub
End Class

Public Class ReportParameter
    Public Property Name As String
    Public Property Value As String

    Public Sub New(ByVal name As String, ByVal value As String)
        Me.Name = name
        Me.Value = value
    End Sub
End Class
