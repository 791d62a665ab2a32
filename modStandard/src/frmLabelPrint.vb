' The form's partial class declares its toolbar buttons, drop-down menu items and a text box as
' WithEvents fields, plus private state: strings, doubles, DataTables, an ID, drag flags and the
' helper objects the rest of the class works with. It also overrides Dispose so the designer's
' component container is released with the form. No method here reads or sets these fields, so
' their values and call order come from the class's other partial parts.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmLabelPrint
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in any partial part bind to these controls, and assigning a
    ''' new control to a field moves its handlers to that control.
    ''' </summary>
    Friend WithEvents tsbtnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtndelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnrefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnAddMore As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnShow As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnCancel As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Split buttons and menu items are separate fields; which items belong under which button is
    ''' set where the controls are built.
    ''' </summary>
    Friend WithEvents tsbtnReportType As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tbtnExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnPdf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsBtnEmail As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsbtnEmailExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbtnEmailPdf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmReportSet As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsmSetlist As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmSaveReportSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmDeleteReportSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPEHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnquit As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtName As TalvaDor.VTextBox

    Private clsBlDaybook As LibBLPP.ClsBLDaybook
    Private strMsg As String
    Private clsMSG As libMessages.Personalpack.Messages.clsMessages
    Private strMenuTag As String
    Private strlbAcName As String
    Private dtforprint As DataTable
    Private strtype As String
    Private dblCurrentZoomValue As Double
    Private dblOldZoomValue As Double
    ''' <summary>
    ''' Dim at class level gives Private access, the same as the Private fields around it.
    ''' </summary>
    Dim modtd As modStandard
    Private strLbImportedon As String
    Private strLbLine1 As String
    Private strLbLine2 As String
    Private strLbLine3 As String
    Private strLbPkdOn As String
    Private dblLbSpaceRows As Double
    Private blnFiltered As Boolean
    ''' <summary>
    ''' This is the only Public field, so code outside the form can read or set it directly.
    ''' </summary>
    Public blnWantToSave As Boolean
    Private dtPosition As DataTable
    Private strACName As String
    Private intCDId As Integer
    Private intBank_Id As Integer
    Private dblChqHeight As Double
    Private dblChqWidth As Double
    Private dblRulerHeight As Double
    Private dblRulerWidth As Double
    Private strSignName As String
    Private strSignDesig As String
    Private strLbAddress As String
    Private strLbCompany As String
    Private strLbCCTel As String
    Private strLbCCEmail As String
    Private dblLbTMargin As Double
    Private dblLbBMargin As Double
    Private dblLbRTMargin As Double
    Private dblLbLtMargin As Double
    Private dblLbSpace As Double
    Private dblClientheight As Double
    Private dblClientWidth As Double
    ''' <summary>
    ''' The array stays Nothing until something assigns it, so reading it earlier throws.
    ''' </summary>
    Private strShowControls() As String
    Private DpiX As Integer
    Private strFilteredString As String
    Private dblHeight As Double
    Private dblWidth As Double
    Dim Dragging As Boolean
    ''' <summary>
    ''' In VB.NET, As Integer here applies to both names.
    ''' </summary>
    Dim mousex, mousey As Integer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' AndAlso skips the container when it was never created; disposing is False on the
        ' finalizer path, where managed objects must not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form is disposed on every path, even when the container was skipped.
        MyBase.Dispose(disposing)
    End Sub

End Class
