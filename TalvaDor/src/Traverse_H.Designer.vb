Partial Class Traverse_H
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
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Traverse_H))
        Me.ButtonTop = New System.Windows.Forms.Button
        Me.ButtonUp = New System.Windows.Forms.Button
        Me.ButtonDown = New System.Windows.Forms.Button
        Me.ButtonBottom = New System.Windows.Forms.Button
        Me.txtDisp = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'ButtonTop
        '
        Me.ButtonTop.Image = CType(resources.GetObject("ButtonTop.Image"), System.Drawing.Image)
        Me.ButtonTop.Location = New System.Drawing.Point(1, 1)
        Me.ButtonTop.Name = "ButtonTop"
        Me.ButtonTop.Size = New System.Drawing.Size(25, 20)
        Me.ButtonTop.TabIndex = 0
        '
        'ButtonUp
        '
        Me.ButtonUp.Image = CType(resources.GetObject("ButtonUp.Image"), System.Drawing.Image)
        Me.ButtonUp.Location = New System.Drawing.Point(26, 1)
        Me.ButtonUp.Name = "ButtonUp"
        Me.ButtonUp.Size = New System.Drawing.Size(25, 20)
        Me.ButtonUp.TabIndex = 1
        '
        'ButtonDown
        '
        Me.ButtonDown.Image = CType(resources.GetObject("ButtonDown.Image"), System.Drawing.Image)
        Me.ButtonDown.Location = New System.Drawing.Point(119, 1)
        Me.ButtonDown.Name = "ButtonDown"
        Me.ButtonDown.Size = New System.Drawing.Size(25, 20)
        Me.ButtonDown.TabIndex = 2
        '
        'ButtonBottom
        '
        Me.ButtonBottom.Image = CType(resources.GetObject("ButtonBottom.Image"), System.Drawing.Image)
        Me.ButtonBottom.Location = New System.Drawing.Point(144, 1)
        Me.ButtonBottom.Name = "ButtonBottom"
        Me.ButtonBottom.Size = New System.Drawing.Size(25, 20)
        Me.ButtonBottom.TabIndex = 3
        '
        'txtDisp
        '
        Me.txtDisp.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisp.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.txtDisp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtDisp.Location = New System.Drawing.Point(51, 1)
        Me.txtDisp.Name = "txtDisp"
        Me.txtDisp.ReadOnly = True
        Me.txtDisp.Size = New System.Drawing.Size(68, 20)
        Me.txtDisp.TabIndex = 4
        Me.txtDisp.Text = ""
        '
        'Traverse_H
        '
        Me.Controls.Add(Me.txtDisp)
        Me.Controls.Add(Me.ButtonBottom)
        Me.Controls.Add(Me.ButtonDown)
        Me.Controls.Add(Me.ButtonUp)
        Me.Controls.Add(Me.ButtonTop)
        Me.Name = "Traverse_H"
        Me.Size = New System.Drawing.Size(168, 24)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents txtDisp As System.Windows.Forms.TextBox

End Class
