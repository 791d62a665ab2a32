<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPriview
    Inherits System.Windows.Forms.PrintPreviewDialog

    'Form overrides dispose to clean up the component list.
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
        Me.chkShowDateandTime = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbltotpages = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkShowDateandTime
        '
        Me.chkShowDateandTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkShowDateandTime.AutoSize = True
        Me.chkShowDateandTime.Location = New System.Drawing.Point(704, 7)
        Me.chkShowDateandTime.Name = "chkShowDateandTime"
        Me.chkShowDateandTime.Size = New System.Drawing.Size(126, 17)
        Me.chkShowDateandTime.TabIndex = 3
        Me.chkShowDateandTime.Text = "Show Date and Time"
        Me.chkShowDateandTime.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lbltotpages)
        Me.Panel1.Controls.Add(Me.chkShowDateandTime)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 22)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(838, 31)
        Me.Panel1.TabIndex = 4
        '
        'lbltotpages
        '
        Me.lbltotpages.AutoSize = True
        Me.lbltotpages.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbltotpages.Location = New System.Drawing.Point(12, 8)
        Me.lbltotpages.Name = "lbltotpages"
        Me.lbltotpages.Size = New System.Drawing.Size(51, 15)
        Me.lbltotpages.TabIndex = 4
        Me.lbltotpages.Text = "Label1"
        '
        'FrmPriview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(838, 474)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FrmPriview"
        Me.Text = "FrmPriview"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents chkShowDateandTime As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lbltotpages As System.Windows.Forms.Label
End Class
