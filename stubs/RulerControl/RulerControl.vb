' Lyquidity RulerControl replacement: the ruler control that frmCheque and frmLabelPrint put along
' the top and left of their layouts, in place of the Lyquidity utility library, which no package
' registry serves. It draws a scale in inches or centimetres: a numbered mark every MajorInterval
' units, Divisions marks between them (the middle one longer), scaled by ZoomFactor, at the
' screen's real resolution when ActualSize is set (else 96 pixels to the inch), starting at
' StartValue. With MouseTrackingOn a line follows the mouse.

Public Enum enumOrientation
    Horizontal
    Vertical
End Enum

Public Enum enumRulerAlignment
    Integral
End Enum

''' <summary>
''' frmLabelPrint names the units smInches and smCentimetres.
''' </summary>
Public Enum enumScaleMode
    Inch
    Centimeter
    smInches = Inch
    smCentimetres = Centimeter
End Enum

Public Class RulerControl
    Inherits Control

#Region "Declarations"
    Private enmScaleMode As enumScaleMode = enumScaleMode.Inch
    Private dblZoomFactor As Double = 1
    ''' <summary>
    ''' Mouse position along the ruler; -1 when the mouse is not over it.
    ''' </summary>
    Private intMousePos As Integer = -1
#End Region

#Region "Properties"
    Public Property ActualSize As Boolean = True
    Public Property DivisionMarkFactor As Integer = 5
    Public Property Divisions As Integer = 10
    Public Property MajorInterval As Integer = 1
    Public Property MiddleMarkFactor As Integer = 3
    Public Property MouseTrackingOn As Boolean
    Public Property Orientation As enumOrientation
    Public Property RulerAlignment As enumRulerAlignment
    Public Property StartValue As Double
    Public Property VerticalNumbers As Boolean

    Public Property ScaleMode As enumScaleMode
        Get
            Return enmScaleMode
        End Get
        Set(ByVal value As enumScaleMode)
            enmScaleMode = value
            Invalidate()
        End Set
    End Property

    Public Property ZoomFactor As Double
        Get
            Return dblZoomFactor
        End Get
        Set(ByVal value As Double)
            dblZoomFactor = value
            Invalidate()
        End Set
    End Property
#End Region

#Region "Drawing"
    Public Sub New()
        SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    ''' <summary>
    ''' Marks run from the ruler's start; each stands from the edge that faces the layout (bottom of
    ''' a horizontal ruler, right of a vertical one): full depth for a numbered mark, 1/MiddleMarkFactor
    ''' of it for the middle division, 1/DivisionMarkFactor for the others.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim blnHorizontal As Boolean = (Orientation = enumOrientation.Horizontal)
        Dim intLength As Integer = If(blnHorizontal, Width, Height)
        Dim intDepth As Integer = If(blnHorizontal, Height, Width)
        Dim sngDpi As Single = If(ActualSize, If(blnHorizontal, e.Graphics.DpiX, e.Graphics.DpiY), 96)
        Dim dblDivision As Double = sngDpi * dblZoomFactor * MajorInterval / Divisions /
                                    If(enmScaleMode = enumScaleMode.Inch, 1, 2.54)
        Using penMark As New Pen(ForeColor), brText As New SolidBrush(ForeColor),
              sfNumber As New StringFormat(If(VerticalNumbers AndAlso Not blnHorizontal, StringFormatFlags.DirectionVertical, 0))
            For intMark As Integer = 0 To CInt(Math.Floor(intLength / dblDivision))
                Dim intPos As Integer = CInt(Math.Round(intMark * dblDivision))
                Dim intMarkDepth As Integer = intDepth \ DivisionMarkFactor
                If intMark Mod Divisions = 0 Then
                    intMarkDepth = intDepth
                    Dim strNumber As String = (StartValue + intMark \ Divisions * MajorInterval).ToString()
                    e.Graphics.DrawString(strNumber, Font, brText, If(blnHorizontal, New PointF(intPos + 1, 0), New PointF(0, intPos + 1)), sfNumber)
                ElseIf Divisions Mod 2 = 0 AndAlso intMark Mod Divisions = Divisions \ 2 Then
                    intMarkDepth = intDepth \ MiddleMarkFactor
                End If
                If blnHorizontal Then
                    e.Graphics.DrawLine(penMark, intPos, intDepth - intMarkDepth, intPos, intDepth)
                Else
                    e.Graphics.DrawLine(penMark, intDepth - intMarkDepth, intPos, intDepth, intPos)
                End If
            Next
            If MouseTrackingOn AndAlso intMousePos >= 0 Then
                If blnHorizontal Then
                    e.Graphics.DrawLine(penMark, intMousePos, 0, intMousePos, intDepth)
                Else
                    e.Graphics.DrawLine(penMark, 0, intMousePos, intDepth, intMousePos)
                End If
            End If
        End Using
    End Sub
#End Region

#Region "Mouse tracking"
    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        intMousePos = If(Orientation = enumOrientation.Horizontal, e.X, e.Y)
        If MouseTrackingOn Then Invalidate()
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        intMousePos = -1
        If MouseTrackingOn Then Invalidate()
    End Sub
#End Region
End Class
