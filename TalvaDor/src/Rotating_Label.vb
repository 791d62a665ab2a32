''' <summary>
''' Paints its own text rotated by rotationAngle degrees. OnPaint does not call the base paint, so
''' only the rotated copy is drawn.
''' </summary>
Public Class Rotating_Label
    Inherits System.Windows.Forms.Label
    ' This property holds the current rotation angle.
    Private _rotationAngle As Integer

    ' This property determines whether the label works in quadrant mode or not.
    Private _quadrantMode As Boolean

    ''' <summary>
    ''' Any Integer is accepted. Painting reduces it with Mod 360, which keeps the sign, so -450
    ''' draws like -90.
    ''' </summary>
    Public Property rotationAngle() As Integer
        Get
            Return _rotationAngle
        End Get
        Set(ByVal value As Integer)
            ' Just update the repsective property and redraw the label.
            _rotationAngle = value
            ' Refresh repaints at once, so the new angle shows without waiting for the next
            ' invalidation.
            Me.Refresh()
        End Set
    End Property
    ''' <summary>
    ''' In quadrant mode the offset branches cover -360 to 359. Any other value takes the last
    ''' branch.
    ''' </summary>
    Public Property quadrantMode() As Boolean
        Get
            Return _quadrantMode
        End Get
        Set(ByVal value As Boolean)
            ' Just update the repsective property and redraw the label.
            _quadrantMode = value
            Me.Refresh()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' e.Graphics contains the information that we need
        ' to know the width and the height of the string to draw.
        Dim width As Double = e.Graphics.MeasureString(Me.Text, Me.Font).Width
        ' These are the unrotated text sizes. The offsets below place the rotated box with them.
        Dim height As Double = e.Graphics.MeasureString(Me.Text, Me.Font).Height

        ' Here we store the angle to avoid angles that are too high.
        Dim angle As Double = (_rotationAngle Mod 360) / 180 * Math.PI

        Dim sb As Brush = New SolidBrush(Me.ForeColor())


        ' Without quadrant mode the text is centred. At 90 degrees (sin 1, cos 0) the shift is ((W
        ' + h) / 2, (H - w) / 2).
        If _quadrantMode Then
            ' Quadrant mode.
            If (_rotationAngle >= 0 AndAlso _rotationAngle < 90) Or (_rotationAngle < -270 AndAlso _rotationAngle >= -360) Then
                ' First quadrant (1st).
                e.Graphics.TranslateTransform(CType(Math.Sin(angle) * (height), Integer), 0)
            ElseIf (_rotationAngle >= 90 AndAlso _rotationAngle < 180) Or (_rotationAngle < -180 AndAlso _rotationAngle >= -270) Then
                ' Second quadrant (2nd).
                e.Graphics.TranslateTransform(CType(Me.ClientRectangle.Width, Integer), CType((height - Math.Sin(angle) * height), Integer))
            ElseIf (_rotationAngle >= 180 AndAlso _rotationAngle < 270) Or (_rotationAngle < -90 AndAlso _rotationAngle >= -180) Then
                ' Third quadrant (3rd).
                e.Graphics.TranslateTransform(Me.ClientRectangle.Width + CType((Math.Sin(angle)) * height, Integer), CType(Me.ClientRectangle.Height, Integer))
            Else
                ' Fourth quadrant (4th).
                e.Graphics.TranslateTransform(0, Me.ClientRectangle.Height - CType(Math.Cos(angle) * height, Integer))
            End If
        Else
            ' No quadrant mode.
            e.Graphics.TranslateTransform(CType(((Me.ClientRectangle.Width + height * Math.Sin(angle)) - width * Math.Cos(angle)) / 2, Integer), CType((Me.ClientRectangle.Height - height * Math.Cos(angle) - width * Math.Sin(angle)) / 2, Integer))
        End If

        ' Rotate the text to the required degress.
        e.Graphics.RotateTransform(CType(_rotationAngle, Integer))
        ' The translate comes before the rotate, so the text turns about the shifted origin drawn
        ' at 0,0.
        e.Graphics.DrawString(Me.Text, Me.Font, sb, 0, 0)
        sb.Dispose()
        ' Clears the shift and rotation from this Graphics once the text is drawn.
        e.Graphics.ResetTransform()
    End Sub
End Class
