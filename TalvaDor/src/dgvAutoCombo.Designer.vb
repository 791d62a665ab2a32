<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dgvAutoCombo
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
        Me.components = New System.ComponentModel.Container
        Me.BtnRefreshCombo = New System.Windows.Forms.Button
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmb = New System.Windows.Forms.ComboBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnRefreshCombo
        '
        Me.BtnRefreshCombo.Dock = System.Windows.Forms.DockStyle.Left
        Me.BtnRefreshCombo.Font = New System.Drawing.Font("Times New Roman", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRefreshCombo.Location = New System.Drawing.Point(0, 0)
        Me.BtnRefreshCombo.Name = "BtnRefreshCombo"
        Me.BtnRefreshCombo.Size = New System.Drawing.Size(34, 34)
        Me.BtnRefreshCombo.TabIndex = 2
        Me.BtnRefreshCombo.TabStop = False
        Me.BtnRefreshCombo.Text = "C"
        Me.ToolTip1.SetToolTip(Me.BtnRefreshCombo, "Create New Master")
        Me.BtnRefreshCombo.UseVisualStyleBackColor = True
        Me.BtnRefreshCombo.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmb)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtnRefreshCombo)
        Me.SplitContainer1.Panel2MinSize = 20
        Me.SplitContainer1.Size = New System.Drawing.Size(321, 34)
        Me.SplitContainer1.SplitterDistance = 279
        Me.SplitContainer1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(252, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "F4"
        '
        'cmb
        '
        Me.cmb.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmb.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmb.DropDownWidth = 196
        Me.cmb.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb.FormattingEnabled = True
        Me.cmb.Location = New System.Drawing.Point(3, 0)
        Me.cmb.Name = "cmb"
        Me.cmb.Size = New System.Drawing.Size(246, 27)
        Me.cmb.TabIndex = 1
        '
        'dgvAutoCombo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSize = True
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "dgvAutoCombo"
        Me.Size = New System.Drawing.Size(321, 34)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BtnRefreshCombo As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmb As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
