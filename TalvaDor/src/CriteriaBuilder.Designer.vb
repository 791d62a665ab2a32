<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CriteriaBuilder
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgvCriteria = New System.Windows.Forms.DataGridView
        Me.Fields = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Op = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Value = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.AOE = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.grpDgv = New System.Windows.Forms.GroupBox
        CType(Me.dgvCriteria, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpDgv.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvCriteria
        '
        Me.dgvCriteria.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvCriteria.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Fields, Me.Op, Me.Value, Me.AOE})
        Me.dgvCriteria.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvCriteria.Location = New System.Drawing.Point(3, 18)
        Me.dgvCriteria.Name = "dgvCriteria"
        Me.dgvCriteria.Size = New System.Drawing.Size(725, 185)
        Me.dgvCriteria.TabIndex = 0
        '
        'Fields
        '
        Me.Fields.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Fields.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.Fields.Frozen = True
        Me.Fields.HeaderText = "Fields"
        Me.Fields.MinimumWidth = 7
        Me.Fields.Name = "Fields"
        Me.Fields.Width = 200
        '
        'Op
        '
        Me.Op.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.Op.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.Op.HeaderText = "Operator"
        Me.Op.Items.AddRange(New Object() {"is empty", "is not empty", "Equals", "Does Not equal", "Is greater than", "Is greater than or equal to", "Is less than", "Is less than or equal to", "Begins with", "Does not begins with ", "Ends with ", "Does not ends with", "Contains", "Does not contains"})
        Me.Op.Name = "Op"
        Me.Op.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Op.Width = 200
        '
        'Value
        '
        Me.Value.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle1.NullValue = " "
        Me.Value.DefaultCellStyle = DataGridViewCellStyle1
        Me.Value.HeaderText = "Value"
        Me.Value.Name = "Value"
        Me.Value.Width = 200
        '
        'AOE
        '
        Me.AOE.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.AOE.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.AOE.DisplayStyleForCurrentCellOnly = True
        Me.AOE.HeaderText = "And/Or"
        Me.AOE.Items.AddRange(New Object() {"And", "Or"})
        Me.AOE.Name = "AOE"
        Me.AOE.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.AOE.Sorted = True
        Me.AOE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'grpDgv
        '
        Me.grpDgv.Controls.Add(Me.dgvCriteria)
        Me.grpDgv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpDgv.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpDgv.Location = New System.Drawing.Point(0, 0)
        Me.grpDgv.Name = "grpDgv"
        Me.grpDgv.Size = New System.Drawing.Size(731, 206)
        Me.grpDgv.TabIndex = 1
        Me.grpDgv.TabStop = False
        Me.grpDgv.Text = "Set Conditions"
        '
        'CriteriaBuilder
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.grpDgv)
        Me.Name = "CriteriaBuilder"
        Me.Size = New System.Drawing.Size(731, 206)
        CType(Me.dgvCriteria, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpDgv.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Fields As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Op As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Value As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AOE As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents grpDgv As System.Windows.Forms.GroupBox
    Public WithEvents dgvCriteria As System.Windows.Forms.DataGridView

End Class
