Partial Class Traverse_V
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ButtonTop As System.Windows.Forms.Button
    Friend WithEvents ButtonUp As System.Windows.Forms.Button
    Friend WithEvents ButtonDown As System.Windows.Forms.Button
    Friend WithEvents ButtonBottom As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonTop = New System.Windows.Forms.Button
        Me.ButtonUp = New System.Windows.Forms.Button
        Me.ButtonDown = New System.Windows.Forms.Button
        Me.ButtonBottom = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ButtonTop
        '
        Me.ButtonTop.Location = New System.Drawing.Point(4, 2)
        Me.ButtonTop.Name = "ButtonTop"
        Me.ButtonTop.Size = New System.Drawing.Size(32, 29)
        Me.ButtonTop.TabIndex = 0
        Me.ButtonTop.Text = "1st"
        '
        'ButtonUp
        '
        Me.ButtonUp.Location = New System.Drawing.Point(4, 31)
        Me.ButtonUp.Name = "ButtonUp"
        Me.ButtonUp.Size = New System.Drawing.Size(32, 29)
        Me.ButtonUp.TabIndex = 1
        Me.ButtonUp.Text = "Prev"
        '
        'ButtonDown
        '
        Me.ButtonDown.Location = New System.Drawing.Point(4, 60)
        Me.ButtonDown.Name = "ButtonDown"
        Me.ButtonDown.Size = New System.Drawing.Size(32, 29)
        Me.ButtonDown.TabIndex = 2
        Me.ButtonDown.Text = "Next"
        '
        'ButtonBottom
        '
        Me.ButtonBottom.Location = New System.Drawing.Point(4, 89)
        Me.ButtonBottom.Name = "ButtonBottom"
        Me.ButtonBottom.Size = New System.Drawing.Size(32, 29)
        Me.ButtonBottom.TabIndex = 3
        Me.ButtonBottom.Text = "Last"
        '
        'Traverse_V
        '
        Me.Controls.Add(Me.ButtonBottom)
        Me.Controls.Add(Me.ButtonDown)
        Me.Controls.Add(Me.ButtonUp)
        Me.Controls.Add(Me.ButtonTop)
        Me.Name = "Traverse_V"
        Me.Size = New System.Drawing.Size(40, 120)
        Me.ResumeLayout(False)

    End Sub
End Class
