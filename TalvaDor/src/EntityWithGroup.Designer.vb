<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EntityWithGroup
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

    Public WithEvents LblName As System.Windows.Forms.Label
    Public WithEvents LblGroupName As System.Windows.Forms.Label
    Public WithEvents CmbGroup As System.Windows.Forms.ComboBox
    Public WithEvents Cmb As System.Windows.Forms.ComboBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Public WithEvents ChkLst As System.Windows.Forms.CheckedListBox
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents SplitContainer5 As System.Windows.Forms.SplitContainer
    Public WithEvents txtInputGrp As System.Windows.Forms.TextBox
    Public WithEvents ChkLstGroup As System.Windows.Forms.CheckedListBox
    Friend WithEvents btnItemName As System.Windows.Forms.Button
    Friend WithEvents btnItemShortName As System.Windows.Forms.Button
    Friend WithEvents btnGroupName As System.Windows.Forms.Button
    Friend WithEvents btnGroupShortName As System.Windows.Forms.Button
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    <System.Diagnostics.DebuggerStepThrough()> _
    Public Sub InitializeComponent()
        Me.LblGroupName = New System.Windows.Forms.Label
        Me.LblName = New System.Windows.Forms.Label
        Me.CmbGroup = New System.Windows.Forms.ComboBox
        Me.Cmb = New System.Windows.Forms.ComboBox
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.btnItemName = New System.Windows.Forms.Button
        Me.btnItemShortName = New System.Windows.Forms.Button
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.ChkLst = New System.Windows.Forms.CheckedListBox
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        Me.btnGroupName = New System.Windows.Forms.Button
        Me.btnGroupShortName = New System.Windows.Forms.Button
        Me.SplitContainer5 = New System.Windows.Forms.SplitContainer
        Me.txtInputGrp = New System.Windows.Forms.TextBox
        Me.ChkLstGroup = New System.Windows.Forms.CheckedListBox
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.SplitContainer5.Panel1.SuspendLayout()
        Me.SplitContainer5.Panel2.SuspendLayout()
        Me.SplitContainer5.SuspendLayout()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        Me.SuspendLayout()
        '
        'LblGroupName
        '
        Me.LblGroupName.AutoSize = True
        Me.LblGroupName.Dock = System.Windows.Forms.DockStyle.Left
        Me.LblGroupName.Location = New System.Drawing.Point(0, 0)
        Me.LblGroupName.Name = "LblGroupName"
        Me.LblGroupName.Size = New System.Drawing.Size(39, 13)
        Me.LblGroupName.TabIndex = 2
        Me.LblGroupName.Text = "Label1"
        Me.LblGroupName.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LblName
        '
        Me.LblName.AutoSize = True
        Me.LblName.Dock = System.Windows.Forms.DockStyle.Left
        Me.LblName.Location = New System.Drawing.Point(0, 0)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(39, 13)
        Me.LblName.TabIndex = 3
        Me.LblName.Text = "Label2"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'CmbGroup
        '
        Me.CmbGroup.CausesValidation = False
        Me.CmbGroup.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CmbGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CmbGroup.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CmbGroup.Items.AddRange(New Object() {"All", "Selective"})
        Me.CmbGroup.Location = New System.Drawing.Point(0, 25)
        Me.CmbGroup.Name = "CmbGroup"
        Me.CmbGroup.Size = New System.Drawing.Size(181, 21)
        Me.CmbGroup.TabIndex = 4
        '
        'Cmb
        '
        Me.Cmb.CausesValidation = False
        Me.Cmb.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Cmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb.Items.AddRange(New Object() {"All", "Selective"})
        Me.Cmb.Location = New System.Drawing.Point(0, 25)
        Me.Cmb.Name = "Cmb"
        Me.Cmb.Size = New System.Drawing.Size(192, 21)
        Me.Cmb.TabIndex = 5
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnItemName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnItemShortName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LblName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Cmb)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer1.Size = New System.Drawing.Size(192, 222)
        Me.SplitContainer1.SplitterDistance = 46
        Me.SplitContainer1.SplitterIncrement = 2
        Me.SplitContainer1.TabIndex = 8
        '
        'btnItemName
        '
        Me.btnItemName.AutoSize = True
        Me.btnItemName.Location = New System.Drawing.Point(113, 0)
        Me.btnItemName.Name = "btnItemName"
        Me.btnItemName.Size = New System.Drawing.Size(39, 23)
        Me.btnItemName.TabIndex = 9
        Me.btnItemName.Text = "N"
        Me.btnItemName.UseVisualStyleBackColor = True
        Me.btnItemName.Visible = False
        '
        'btnItemShortName
        '
        Me.btnItemShortName.AutoSize = True
        Me.btnItemShortName.Location = New System.Drawing.Point(152, 0)
        Me.btnItemShortName.Name = "btnItemShortName"
        Me.btnItemShortName.Size = New System.Drawing.Size(39, 23)
        Me.btnItemShortName.TabIndex = 8
        Me.btnItemShortName.Text = "S"
        Me.btnItemShortName.UseVisualStyleBackColor = True
        Me.btnItemShortName.Visible = False
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.txtInput)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.ChkLst)
        Me.SplitContainer4.Size = New System.Drawing.Size(192, 172)
        Me.SplitContainer4.SplitterDistance = 25
        Me.SplitContainer4.TabIndex = 0
        '
        'txtInput
        '
        Me.txtInput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtInput.Location = New System.Drawing.Point(0, 0)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(192, 20)
        Me.txtInput.TabIndex = 1
        '
        'ChkLst
        '
        Me.ChkLst.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkLst.HorizontalScrollbar = True
        Me.ChkLst.Location = New System.Drawing.Point(0, 0)
        Me.ChkLst.Name = "ChkLst"
        Me.ChkLst.Size = New System.Drawing.Size(192, 139)
        Me.ChkLst.TabIndex = 2
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnGroupName)
        Me.SplitContainer2.Panel1.Controls.Add(Me.btnGroupShortName)
        Me.SplitContainer2.Panel1.Controls.Add(Me.LblGroupName)
        Me.SplitContainer2.Panel1.Controls.Add(Me.CmbGroup)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer5)
        Me.SplitContainer2.Size = New System.Drawing.Size(181, 222)
        Me.SplitContainer2.SplitterDistance = 46
        Me.SplitContainer2.TabIndex = 9
        Me.SplitContainer2.TabStop = False
        '
        'btnGroupName
        '
        Me.btnGroupName.AutoSize = True
        Me.btnGroupName.Location = New System.Drawing.Point(104, 0)
        Me.btnGroupName.Name = "btnGroupName"
        Me.btnGroupName.Size = New System.Drawing.Size(39, 23)
        Me.btnGroupName.TabIndex = 9
        Me.btnGroupName.Text = "N"
        Me.btnGroupName.UseVisualStyleBackColor = True
        Me.btnGroupName.Visible = False
        '
        'btnGroupShortName
        '
        Me.btnGroupShortName.AutoSize = True
        Me.btnGroupShortName.Location = New System.Drawing.Point(143, 0)
        Me.btnGroupShortName.Name = "btnGroupShortName"
        Me.btnGroupShortName.Size = New System.Drawing.Size(39, 23)
        Me.btnGroupShortName.TabIndex = 8
        Me.btnGroupShortName.Text = "S"
        Me.btnGroupShortName.UseVisualStyleBackColor = True
        Me.btnGroupShortName.Visible = False
        '
        'SplitContainer5
        '
        Me.SplitContainer5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer5.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer5.Name = "SplitContainer5"
        Me.SplitContainer5.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer5.Panel1
        '
        Me.SplitContainer5.Panel1.Controls.Add(Me.txtInputGrp)
        '
        'SplitContainer5.Panel2
        '
        Me.SplitContainer5.Panel2.Controls.Add(Me.ChkLstGroup)
        Me.SplitContainer5.Size = New System.Drawing.Size(181, 172)
        Me.SplitContainer5.SplitterDistance = 25
        Me.SplitContainer5.TabIndex = 0
        Me.SplitContainer5.TabStop = False
        '
        'txtInputGrp
        '
        Me.txtInputGrp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtInputGrp.Location = New System.Drawing.Point(0, 0)
        Me.txtInputGrp.Name = "txtInputGrp"
        Me.txtInputGrp.Size = New System.Drawing.Size(181, 20)
        Me.txtInputGrp.TabIndex = 7
        '
        'ChkLstGroup
        '
        Me.ChkLstGroup.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChkLstGroup.HorizontalScrollbar = True
        Me.ChkLstGroup.Items.AddRange(New Object() {"EMPLOYEE'S REMUNERATION & BENEFITS"})
        Me.ChkLstGroup.Location = New System.Drawing.Point(0, 0)
        Me.ChkLstGroup.Name = "ChkLstGroup"
        Me.ChkLstGroup.Size = New System.Drawing.Size(181, 139)
        Me.ChkLstGroup.Sorted = True
        Me.ChkLstGroup.TabIndex = 1
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.SplitContainer1)
        Me.SplitContainer3.Size = New System.Drawing.Size(377, 222)
        Me.SplitContainer3.SplitterDistance = 181
        Me.SplitContainer3.TabIndex = 10
        Me.SplitContainer3.TabStop = False
        '
        'EntityWithGroup
        '
        Me.Controls.Add(Me.SplitContainer3)
        Me.Name = "EntityWithGroup"
        Me.Size = New System.Drawing.Size(377, 222)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel1.PerformLayout()
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        Me.SplitContainer4.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer5.Panel1.ResumeLayout(False)
        Me.SplitContainer5.Panel1.PerformLayout()
        Me.SplitContainer5.Panel2.ResumeLayout(False)
        Me.SplitContainer5.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        Me.SplitContainer3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
