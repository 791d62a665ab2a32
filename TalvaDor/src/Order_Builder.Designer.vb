Partial Class Order_Builder
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents ClearButton As System.Windows.Forms.Button
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents OrderRTF As System.Windows.Forms.RichTextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.OptDesc = New System.Windows.Forms.RadioButton
        Me.OptAsc = New System.Windows.Forms.RadioButton
        Me.OrderRTF = New System.Windows.Forms.RichTextBox
        Me.AddButton = New System.Windows.Forms.Button
        Me.ClearButton = New System.Windows.Forms.Button
        Me.OkButton = New System.Windows.Forms.Button
        Me.CompletionCombo1 = New AutoCombo
        Me.SuspendLayout()
        '
        'OptDesc
        '
        Me.OptDesc.Location = New System.Drawing.Point(280, 24)
        Me.OptDesc.Name = "OptDesc"
        Me.OptDesc.TabIndex = 1
        Me.OptDesc.Tag = "Desc"
        Me.OptDesc.Text = "&Descending"
        '
        'OptAsc
        '
        Me.OptAsc.Location = New System.Drawing.Point(160, 24)
        Me.OptAsc.Name = "OptAsc"
        Me.OptAsc.TabIndex = 2
        Me.OptAsc.Tag = "Asc"
        Me.OptAsc.Text = "&Ascending"
        '
        'OrderRTF
        '
        Me.OrderRTF.Location = New System.Drawing.Point(16, 72)
        Me.OrderRTF.Name = "OrderRTF"
        Me.OrderRTF.Size = New System.Drawing.Size(376, 88)
        Me.OrderRTF.TabIndex = 3
        Me.OrderRTF.Text = ""
        '
        'AddButton
        '
        Me.AddButton.Location = New System.Drawing.Point(16, 176)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.TabIndex = 4
        Me.AddButton.Text = "Add"
        '
        'ClearButton
        '
        Me.ClearButton.Location = New System.Drawing.Point(176, 176)
        Me.ClearButton.Name = "ClearButton"
        Me.ClearButton.TabIndex = 5
        Me.ClearButton.Text = "Clear All"
        '
        'OkButton
        '
        Me.OkButton.Location = New System.Drawing.Point(96, 176)
        Me.OkButton.Name = "OkButton"
        Me.OkButton.TabIndex = 6
        Me.OkButton.Text = "Ok"
        '
        'CompletionCombo1
        '
        Me.CompletionCombo1.Location = New System.Drawing.Point(16, 24)
        Me.CompletionCombo1.Name = "CompletionCombo1"
        Me.CompletionCombo1.Size = New System.Drawing.Size(121, 21)
        Me.CompletionCombo1.TabIndex = 7
        Me.CompletionCombo1.Text = "CompletionCombo1"
        '
        'Order_Builder
        '
        Me.Controls.Add(Me.CompletionCombo1)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.ClearButton)
        Me.Controls.Add(Me.AddButton)
        Me.Controls.Add(Me.OrderRTF)
        Me.Controls.Add(Me.OptAsc)
        Me.Controls.Add(Me.OptDesc)
        Me.Name = "Order_Builder"
        Me.Size = New System.Drawing.Size(408, 216)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents OptDesc As System.Windows.Forms.RadioButton
    Friend WithEvents OptAsc As System.Windows.Forms.RadioButton
    Friend WithEvents CompletionCombo1 As AutoCombo
End Class
