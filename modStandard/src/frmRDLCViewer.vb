' Shows a local RDLC report in the RV viewer control. Callers set ReportPath,
' PropMyReportDataSource and, if needed, PRparamlist before the form loads. Load scales the form
' for high DPI, then calls prcFillReport, which binds these values to the report and refreshes it.
Imports Microsoft.Reporting.WinForms
Public Class frmRDLCViewer
    Dim strReportPath As String = ""
    Dim MyReportDataSource As Microsoft.Reporting.WinForms.ReportDataSource
    Dim clsMsg As libMessages.Galnelin.Messages.clsMessages
    Dim paramlist As List(Of ReportParameter)
    Dim rptParams As ReportParameter() = New ReportParameter(200) {}
    Public Property ReportPath() As String
        Get
            Return strReportPath
        End Get
        Set(ByVal value As String)
            strReportPath = value
        End Set
    End Property
    Public Property PRparamlist() As List(Of Microsoft.Reporting.WinForms.ReportParameter)
        Get
            Return paramlist
        End Get
        Set(ByVal value As List(Of Microsoft.Reporting.WinForms.ReportParameter))
            paramlist = value
        End Set
    End Property

    Public Property Params() As Microsoft.Reporting.WinForms.ReportParameter()
        Get
            Return rptParams
        End Get
        Set(ByVal value As Microsoft.Reporting.WinForms.ReportParameter())
            rptParams = value
        End Set
    End Property

    Public Property PropMyReportDataSource() As Microsoft.Reporting.WinForms.ReportDataSource
        Get
            Return MyReportDataSource
        End Get
        Set(ByVal value As Microsoft.Reporting.WinForms.ReportDataSource)
            MyReportDataSource = value
        End Set
    End Property
    ''' <summary>
    ''' Throws with a message from clsMsg when the path is empty or no data source is set, so both
    ''' must be assigned before the form loads; clearing the sources first leaves only the supplied
    ''' one bound.
    ''' </summary>
    Sub prcFillReport()
        If strReportPath = "" Then Throw New Exception(clsMsg.fnLocalReportNotSet)
        If MyReportDataSource Is Nothing Then Throw New Exception(clsMsg.fnReprotDataSource)
        RV.LocalReport.DataSources.Clear()
        RV.LocalReport.ReportPath = strReportPath
        RV.LocalReport.DataSources.Add(MyReportDataSource)
        ' Parameters are optional: a Nothing list skips SetParameters.
        If paramlist IsNot Nothing Then
            RV.LocalReport.SetParameters(paramlist)
        End If

        RV.RefreshReport()
    End Sub


    ''' <summary>
    ''' clsMsg is created here because prcFillReport reads its messages when validation fails.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        clsMsg = New libMessages.Galnelin.Messages.clsMessages
    End Sub
    Public Sub ScaleForm(WindowsForm As Form)
        Dim scaleFactor As Single

        ' make or obtain a reference to Form's context
        Using graphics As Graphics = WindowsForm.CreateGraphics()

            ' if higher DPI setting is used, need to scale
            If (graphics.DpiX > 96.0F) Then
                scaleFactor = (graphics.DpiX / 96.0F)
            End If

            ' scale once from 100% as nothing
            ' currently must be set for Form's AutoScaleDimensions
            If (WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions) Then
                ' scaleFactor stays 0 at 96 DPI or less, but Load only calls this above 96; for
                ' example, 120 DPI gives 1.25.
                WindowsForm.Scale(scaleFactor)
            End If
        End Using
    End Sub
    Private Sub frmRDLCViewer_Load(sender As Object, e As EventArgs) Handles Me.Load
        Using g As Graphics = Me.CreateGraphics()
            If (g.DpiX > 96) Then
                ScaleForm(Me)
            End If
        End Using
        ' The report is filled after scaling, and nothing here catches an exception from
        ' prcFillReport.
        prcFillReport()
    End Sub
End Class
