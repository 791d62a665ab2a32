<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ItemSelect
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.cmbItem = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'cmbType
        '
        Me.cmbType.Dock = System.Windows.Forms.DockStyle.Left
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.Items.AddRange(New Object() {"Name", "Short Name"})
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(90, 21)
        Me.cmbType.TabIndex = 0
        '
        'cmbItem
        '
        Me.cmbItem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cmbItem.Name = "cmbItem"
        Me.cmbItem.TabIndex = 1
        '
        'ItemSelect
        '
        Me.Controls.Add(Me.cmbItem)
        Me.Controls.Add(Me.cmbType)
        Me.Name = "ItemSelect"
        Me.Size = New System.Drawing.Size(300, 21)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmbType As System.Windows.Forms.ComboBox
    Friend WithEvents cmbItem As System.Windows.Forms.ComboBox
End Class
