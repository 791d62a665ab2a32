Partial Class ValidatedTextbox1
    Inherits System.Windows.Forms.UserControl
    Friend WithEvents TextBox As System.Windows.Forms.TextBox

#Region " Component Designer generated code "

    Private Sub InitializeComponent()
        Me.TextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TextBox
        '
        Me.TextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox.Location = New System.Drawing.Point(0, 0)
        Me.TextBox.Name = "TextBox"
        Me.TextBox.Size = New System.Drawing.Size(150, 20)
        Me.TextBox.TabIndex = 1
        '
        Me.Controls.Add(Me.TextBox)
        Me.Name = "ValidatedTextbox"
        Me.Size = New System.Drawing.Size(150, 20)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

#End Region

End Class
