Public Class frmRDLCVoucherViewer
    Dim strReportPath As String = ""
    Dim MyReportDataSource As Microsoft.Reporting.WinForms.ReportDataSource
    Dim clsMsg As libMessages.Galnelin.Messages.clsMessages
    Public Property ReportPath() As String
        Get
            Return strReportPath
        End Get
        Set(ByVal value As String)
            strReportPath = value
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
    Sub prcFillReport()
        ' Both checks run before the viewer is touched. Load calls this, so set both properties
        ' before showing the form.
        If strReportPath = "" Then Throw New Exception(clsMsg.fnLocalReportNotSet)
        If MyReportDataSource Is Nothing Then Throw New Exception(clsMsg.fnReprotDataSource)
        ' Cleared first so refilling does not add a second data source.
        RV.LocalReport.DataSources.Clear()
        RV.LocalReport.ReportPath = strReportPath
        RV.LocalReport.DataSources.Add(MyReportDataSource)
        RV.RefreshReport()
    End Sub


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
                ' 120 DPI gives 1.25; at 96 or below the factor stays 0, so callers check DPI
                ' first.
                scaleFactor = (graphics.DpiX / 96.0F)
            End If

            ' scale once from 100% as nothing
            ' currently must be set for Form's AutoScaleDimensions
            If (WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions) Then
                WindowsForm.Scale(scaleFactor)
            End If
        End Using
    End Sub
    ''' <summary>
    ''' The Handles clause wires this to Load, not the method name.
    ''' </summary>
    Private Sub frmRDLCVoucherViewer_Load(sender As Object, e As EventArgs) Handles Me.Load
        Using g As Graphics = Me.CreateGraphics()
            If (g.DpiX > 96) Then
                ScaleForm(Me)
            End If
        End Using
        prcFillReport()
    End Sub
End Class
