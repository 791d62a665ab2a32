<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UnitRate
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
        Me.spcMain = New System.Windows.Forms.SplitContainer
        Me.txtUnit = New System.Windows.Forms.TextBox
        Me.lblUnit = New System.Windows.Forms.Label
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.txtRate = New System.Windows.Forms.TextBox
        Me.lblRate = New System.Windows.Forms.Label
        Me.txtAmount = New System.Windows.Forms.TextBox
        Me.lblAmount = New System.Windows.Forms.Label
        Me.spcMain.Panel1.SuspendLayout()
        Me.spcMain.Panel2.SuspendLayout()
        Me.spcMain.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SuspendLayout()
        '
        'spcMain
        '
        Me.spcMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcMain.Location = New System.Drawing.Point(0, 0)
        Me.spcMain.Name = "spcMain"
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.Controls.Add(Me.txtUnit)
        Me.spcMain.Panel1.Controls.Add(Me.lblUnit)
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.Controls.Add(Me.SplitContainer2)
        Me.spcMain.Size = New System.Drawing.Size(330, 43)
        Me.spcMain.SplitterDistance = 89
        Me.spcMain.SplitterWidth = 5
        Me.spcMain.TabIndex = 0
        Me.spcMain.TabStop = False
        '
        'txtUnit
        '
        Me.txtUnit.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtUnit.Location = New System.Drawing.Point(0, 22)
        Me.txtUnit.Name = "txtUnit"
        Me.txtUnit.Size = New System.Drawing.Size(89, 21)
        Me.txtUnit.TabIndex = 3
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = True
        Me.lblUnit.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblUnit.Location = New System.Drawing.Point(0, 0)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(27, 15)
        Me.lblUnit.TabIndex = 2
        Me.lblUnit.Text = "Qty"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.txtRate)
        Me.SplitContainer2.Panel1.Controls.Add(Me.lblRate)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.txtAmount)
        Me.SplitContainer2.Panel2.Controls.Add(Me.lblAmount)
        Me.SplitContainer2.Size = New System.Drawing.Size(236, 43)
        Me.SplitContainer2.SplitterDistance = 94
        Me.SplitContainer2.SplitterWidth = 12
        Me.SplitContainer2.TabIndex = 0
        Me.SplitContainer2.TabStop = False
        '
        'txtRate
        '
        Me.txtRate.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtRate.Location = New System.Drawing.Point(0, 22)
        Me.txtRate.Name = "txtRate"
        Me.txtRate.Size = New System.Drawing.Size(94, 21)
        Me.txtRate.TabIndex = 4
        '
        'lblRate
        '
        Me.lblRate.AutoSize = True
        Me.lblRate.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblRate.Location = New System.Drawing.Point(0, 0)
        Me.lblRate.Name = "lblRate"
        Me.lblRate.Size = New System.Drawing.Size(31, 15)
        Me.lblRate.TabIndex = 3
        Me.lblRate.Text = "Rate"
        '
        'txtAmount
        '
        Me.txtAmount.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtAmount.Enabled = False
        Me.txtAmount.Location = New System.Drawing.Point(0, 22)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.ReadOnly = True
        Me.txtAmount.Size = New System.Drawing.Size(130, 21)
        Me.txtAmount.TabIndex = 5
        '
        'lblAmount
        '
        Me.lblAmount.AutoSize = True
        Me.lblAmount.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAmount.Location = New System.Drawing.Point(0, 0)
        Me.lblAmount.Name = "lblAmount"
        Me.lblAmount.Size = New System.Drawing.Size(49, 15)
        Me.lblAmount.TabIndex = 4
        Me.lblAmount.Text = "Amount"
        '
        'UnitRate
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.spcMain)
        Me.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Name = "UnitRate"
        Me.Size = New System.Drawing.Size(330, 43)
        Me.spcMain.Panel1.ResumeLayout(False)
        Me.spcMain.Panel1.PerformLayout()
        Me.spcMain.Panel2.ResumeLayout(False)
        Me.spcMain.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents spcMain As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents lblRate As System.Windows.Forms.Label
    Friend WithEvents txtUnit As System.Windows.Forms.TextBox
    Friend WithEvents txtRate As System.Windows.Forms.TextBox
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents lblAmount As System.Windows.Forms.Label

End Class
