Partial Class CompletionCombo
    Inherits System.Windows.Forms.ComboBox

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'CompletionCombo
        '
        Me.Name = "CompletionCombo"
        Me.Size = New System.Drawing.Size(150, 24)
        Me.ResumeLayout(False)

    End Sub
End Class
