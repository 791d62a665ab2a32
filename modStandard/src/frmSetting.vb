' Edits three integers (a rotating angle, a width and a height) through text boxes. Callers set
' the properties before showing the form: Load copies the fields into the boxes, and FormClosed
' parses the boxes back into the fields. Callers read the properties after the form has closed. On
' high-DPI screens the form is also scaled up before it is filled.
Imports System.Drawing
Imports System.Windows.Forms
Public Class frmSetting
    ''' <summary>
    ''' Backing fields shared by the properties, prcSetForm and prcGetForm; they start at zero until
    ''' a caller sets them.
    ''' </summary>
    Dim intRotatingAngle As Integer
    Dim intHeight As Integer
    Dim intWidth As Integer
#Region "Property"
    Public Property RotatingAngle() As Integer
        Get
            Return intRotatingAngle
        End Get
        Set(ByVal Value As Integer)
            intRotatingAngle = Value
        End Set
    End Property
    Public Property THeight() As Integer
        Get
            Return intHeight
        End Get
        Set(ByVal Value As Integer)
            intHeight = Value
        End Set
    End Property
    Public Property TWidth() As Integer
        Get
            Return intWidth
        End Get
        Set(ByVal Value As Integer)
            intWidth = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Runs on every way of closing, including the OK button and the window's close box, so edited
    ''' values are always copied back.
    ''' </summary>
    Private Sub frmSetting_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call prcGetForm()
    End Sub
#Region "Scale Form"
    ''' <summary>
    ''' The factor is DpiX divided by 96, so a 144 DPI screen gives 1.5; at 96 or below it stays 1.
    ''' </summary>
    Sub ScaleForm(ByVal WindowsForm As Form)
        Using graph As Graphics = WindowsForm.CreateGraphics
            Dim scaleFactor As Single = 1.0!
            If graph.DpiX > 96 Then
                scaleFactor = (graph.DpiX / 96)
            End If

            ' Scales only when the design-time AutoScaleDimensions equal the current ones, which
            ' is when the framework's own auto-scaling makes no change.
            If WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions Then
                ' http://msdn.microsoft.com/en-us/library/system.windows.forms.form.scale.aspx
                WindowsForm.Scale(scaleFactor)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Scaling is done before the boxes are filled, and only when DPI exceeds 96.
    ''' </summary>
    Private Sub frmSetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Using graph As Graphics = Me.CreateGraphics
            If graph.DpiX > 96 Then
                Call ScaleForm(Me)
            End If
        End Using
        prcSetForm()
    End Sub

    Private Sub prcSetForm()
        ' Integers are converted implicitly to text for display.
        txtRA.Text = intRotatingAngle
        txtW.Text = intWidth
        txth.Text = intHeight
    End Sub

    Private Sub prcGetForm()
        ' Text is parsed to Integer here; a box that does not parse keeps the previous value.
        Dim intValue As Integer
        ' With the default Integer.TryParse style, text such as "12.5" fails to parse, so the
        ' angle keeps its old value.
        If Integer.TryParse(txtRA.Text, intValue) Then intRotatingAngle = intValue
        If Integer.TryParse(txtW.Text, intValue) Then intWidth = intValue
        If Integer.TryParse(txth.Text, intValue) Then intHeight = intValue

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Only closes the form; the values are committed by the FormClosed handler, and no
        ' DialogResult is set.
        Me.Close()
    End Sub
#End Region

    Private Sub txtRA_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRA.Load

    End Sub
End Class
