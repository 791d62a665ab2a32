<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TemplateCombo
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.chkTemplate = New System.Windows.Forms.CheckBox
        Me.lblTemplate = New System.Windows.Forms.Label
        Me.cmbTemplate = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'chkTemplate
        '
        Me.chkTemplate.AutoSize = True
        Me.chkTemplate.Checked = True
        Me.chkTemplate.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTemplate.Dock = System.Windows.Forms.DockStyle.Top
        Me.chkTemplate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.chkTemplate.Location = New System.Drawing.Point(0, 0)
        Me.chkTemplate.Name = "chkTemplate"
        Me.chkTemplate.Size = New System.Drawing.Size(240, 19)
        Me.chkTemplate.TabIndex = 4
        Me.chkTemplate.Text = "Use Template"
        Me.chkTemplate.UseVisualStyleBackColor = True
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblTemplate.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold)
        Me.lblTemplate.Location = New System.Drawing.Point(0, 19)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(56, 15)
        Me.lblTemplate.TabIndex = 6
        Me.lblTemplate.Text = "Template"
        '
        'cmbTemplate
        '
        Me.cmbTemplate.FormattingEnabled = True
        Me.cmbTemplate.Location = New System.Drawing.Point(57, 19)
        Me.cmbTemplate.Name = "cmbTemplate"
        Me.cmbTemplate.Size = New System.Drawing.Size(159, 21)
        Me.cmbTemplate.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(218, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(19, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "F4"
        '
        'TemplateCombo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbTemplate)
        Me.Controls.Add(Me.lblTemplate)
        Me.Controls.Add(Me.chkTemplate)
        Me.Name = "TemplateCombo"
        Me.Size = New System.Drawing.Size(240, 51)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkTemplate As System.Windows.Forms.CheckBox
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents cmbTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
