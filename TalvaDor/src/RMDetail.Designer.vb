<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RMDetail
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.cmbSizeDtl = New TalvaDor.AutoCombo
        Me.lblStockInHand = New System.Windows.Forms.Label
        Me.lblSizeDtl = New System.Windows.Forms.Label
        Me.btnDelete = New System.Windows.Forms.Button
        Me.txtValue = New TalvaDor.VTextBox
        Me.btnRemove = New System.Windows.Forms.Button
        Me.cmbQualityDtl = New TalvaDor.AutoCombo
        Me.btnAdd = New System.Windows.Forms.Button
        Me.cmbSieveDtl = New TalvaDor.AutoCombo
        Me.cmbMatName = New TalvaDor.AutoCombo
        Me.cmbColorDtl = New TalvaDor.AutoCombo
        Me.lblColorDtl = New System.Windows.Forms.Label
        Me.lblMatName = New System.Windows.Forms.Label
        Me.txtWeightDtl = New TalvaDor.VTextBox
        Me.lblShapeDtl = New System.Windows.Forms.Label
        Me.lblWeightDtl = New System.Windows.Forms.Label
        Me.lblSieveDtl = New System.Windows.Forms.Label
        Me.lblNoOfPcs = New System.Windows.Forms.Label
        Me.lblValue = New System.Windows.Forms.Label
        Me.cmbShapeDtl = New TalvaDor.AutoCombo
        Me.txtNoOfPcsDtl = New TalvaDor.VTextBox
        Me.lblQualityDtl = New System.Windows.Forms.Label
        Me.dgRm = New System.Windows.Forms.DataGridView
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgRm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbSizeDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblStockInHand)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSizeDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnDelete)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtValue)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnRemove)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbQualityDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnAdd)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbSieveDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbMatName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbColorDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblColorDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblMatName)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtWeightDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblShapeDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblWeightDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblSieveDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblValue)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbShapeDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.txtNoOfPcsDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblQualityDtl)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblNoOfPcs)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgRm)
        Me.SplitContainer1.Size = New System.Drawing.Size(625, 352)
        Me.SplitContainer1.SplitterDistance = 110
        Me.SplitContainer1.TabIndex = 0
        '
        'cmbSizeDtl
        '
        Me.cmbSizeDtl.AutoSize = True
        Me.cmbSizeDtl.BtnRefreshVisible = True
        Me.cmbSizeDtl.cmbFont = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSizeDtl.CmbReadOnly = True
        Me.cmbSizeDtl.DataSource = Nothing
        Me.cmbSizeDtl.DisplayMember = ""
        Me.cmbSizeDtl.flatstyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbSizeDtl.Location = New System.Drawing.Point(63, 44)
        Me.cmbSizeDtl.MaxDropDownItems = 8
        Me.cmbSizeDtl.Name = "cmbSizeDtl"
        Me.cmbSizeDtl.SelectedIndex = -1
        Me.cmbSizeDtl.SelectedIntValue = 0
        Me.cmbSizeDtl.SelectedItem = Nothing
        Me.cmbSizeDtl.SelectedStringValue = ""
        Me.cmbSizeDtl.SelectedText = ""
        Me.cmbSizeDtl.SelectedValue = Nothing
        Me.cmbSizeDtl.Size = New System.Drawing.Size(116, 27)
        Me.cmbSizeDtl.TabIndex = 2
        Me.cmbSizeDtl.TextInCombo = ""
        Me.cmbSizeDtl.ValueMember = ""
        '
        'lblStockInHand
        '
        Me.lblStockInHand.AutoSize = True
        Me.lblStockInHand.BackColor = System.Drawing.Color.Transparent
        Me.lblStockInHand.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStockInHand.Location = New System.Drawing.Point(291, 79)
        Me.lblStockInHand.Name = "lblStockInHand"
        Me.lblStockInHand.Size = New System.Drawing.Size(83, 15)
        Me.lblStockInHand.TabIndex = 197
        Me.lblStockInHand.Text = "Stock In Hand"
        Me.lblStockInHand.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSizeDtl
        '
        Me.lblSizeDtl.AutoSize = True
        Me.lblSizeDtl.BackColor = System.Drawing.Color.Transparent
        Me.lblSizeDtl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSizeDtl.Location = New System.Drawing.Point(38, 48)
        Me.lblSizeDtl.Name = "lblSizeDtl"
        Me.lblSizeDtl.Size = New System.Drawing.Size(28, 15)
        Me.lblSizeDtl.TabIndex = 192
        Me.lblSizeDtl.Text = "Size"
        Me.lblSizeDtl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.Color.DarkGray
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDelete.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.ForeColor = System.Drawing.Color.Black
        Me.btnDelete.Location = New System.Drawing.Point(557, 77)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(46, 23)
        Me.btnDelete.TabIndex = 11
        Me.btnDelete.Text = "X"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'txtValue
        '
        Me.txtValue.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtValue.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtValue.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtValue.CaseConvert = TalvaDor.VTextBox.CaseConvertEnum.UpperCase
        Me.txtValue.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtValue.ConvertToSentenceCase = False
        Me.txtValue.DecimalPalces = 2
        Me.txtValue.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtValue.Location = New System.Drawing.Point(426, 73)
        Me.txtValue.MaxLimit = 10
        Me.txtValue.MinLimit = 10
        Me.txtValue.MultiLine = False
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Negative = False
        Me.txtValue.OnlyNumeric = True
        Me.txtValue.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtValue.ReadOnly = False
        Me.txtValue.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtValue.ShortcutsEnabled = True
        Me.txtValue.Size = New System.Drawing.Size(86, 27)
        Me.txtValue.SpecialChar = True
        Me.txtValue.TabIndex = 8
        Me.txtValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtValue.TextMaxLenght = 10
        Me.txtValue.WordWrap = True
        '
        'btnRemove
        '
        Me.btnRemove.BackColor = System.Drawing.Color.DarkGray
        Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnRemove.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemove.ForeColor = System.Drawing.Color.Black
        Me.btnRemove.Location = New System.Drawing.Point(557, 47)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(46, 23)
        Me.btnRemove.TabIndex = 10
        Me.btnRemove.Text = "-"
        Me.btnRemove.UseVisualStyleBackColor = False
        '
        'cmbQualityDtl
        '
        Me.cmbQualityDtl.AutoSize = True
        Me.cmbQualityDtl.BtnRefreshVisible = True
        Me.cmbQualityDtl.cmbFont = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbQualityDtl.CmbReadOnly = True
        Me.cmbQualityDtl.DataSource = Nothing
        Me.cmbQualityDtl.DisplayMember = ""
        Me.cmbQualityDtl.flatstyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbQualityDtl.Location = New System.Drawing.Point(426, 16)
        Me.cmbQualityDtl.MaxDropDownItems = 8
        Me.cmbQualityDtl.Name = "cmbQualityDtl"
        Me.cmbQualityDtl.SelectedIndex = -1
        Me.cmbQualityDtl.SelectedIntValue = 0
        Me.cmbQualityDtl.SelectedItem = Nothing
        Me.cmbQualityDtl.SelectedStringValue = ""
        Me.cmbQualityDtl.SelectedText = ""
        Me.cmbQualityDtl.SelectedValue = Nothing
        Me.cmbQualityDtl.Size = New System.Drawing.Size(116, 27)
        Me.cmbQualityDtl.TabIndex = 4
        Me.cmbQualityDtl.TextInCombo = ""
        Me.cmbQualityDtl.ValueMember = ""
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.DarkGray
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnAdd.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.ForeColor = System.Drawing.Color.Black
        Me.btnAdd.Location = New System.Drawing.Point(557, 16)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(46, 23)
        Me.btnAdd.TabIndex = 9
        Me.btnAdd.Text = "+"
        Me.btnAdd.UseVisualStyleBackColor = False
        '
        'cmbSieveDtl
        '
        Me.cmbSieveDtl.AutoSize = True
        Me.cmbSieveDtl.BtnRefreshVisible = True
        Me.cmbSieveDtl.cmbFont = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSieveDtl.CmbReadOnly = False
        Me.cmbSieveDtl.DataSource = Nothing
        Me.cmbSieveDtl.DisplayMember = ""
        Me.cmbSieveDtl.Enabled = False
        Me.cmbSieveDtl.flatstyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbSieveDtl.Location = New System.Drawing.Point(252, 44)
        Me.cmbSieveDtl.MaxDropDownItems = 8
        Me.cmbSieveDtl.Name = "cmbSieveDtl"
        Me.cmbSieveDtl.SelectedIndex = -1
        Me.cmbSieveDtl.SelectedIntValue = 0
        Me.cmbSieveDtl.SelectedItem = Nothing
        Me.cmbSieveDtl.SelectedStringValue = ""
        Me.cmbSieveDtl.SelectedText = ""
        Me.cmbSieveDtl.SelectedValue = Nothing
        Me.cmbSieveDtl.Size = New System.Drawing.Size(119, 27)
        Me.cmbSieveDtl.TabIndex = 3
        Me.cmbSieveDtl.TextInCombo = ""
        Me.cmbSieveDtl.ValueMember = ""
        '
        'cmbMatName
        '
        Me.cmbMatName.AutoSize = True
        Me.cmbMatName.BtnRefreshVisible = False
        Me.cmbMatName.cmbFont = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMatName.CmbReadOnly = True
        Me.cmbMatName.DataSource = Nothing
        Me.cmbMatName.DisplayMember = ""
        Me.cmbMatName.flatstyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbMatName.Location = New System.Drawing.Point(63, 16)
        Me.cmbMatName.MaxDropDownItems = 8
        Me.cmbMatName.Name = "cmbMatName"
        Me.cmbMatName.SelectedIndex = -1
        Me.cmbMatName.SelectedIntValue = 0
        Me.cmbMatName.SelectedItem = Nothing
        Me.cmbMatName.SelectedStringValue = ""
        Me.cmbMatName.SelectedText = ""
        Me.cmbMatName.SelectedValue = Nothing
        Me.cmbMatName.Size = New System.Drawing.Size(141, 27)
        Me.cmbMatName.TabIndex = 0
        Me.cmbMatName.TextInCombo = ""
        Me.cmbMatName.ValueMember = ""
        '
        'cmbColorDtl
        '
        Me.cmbColorDtl.AutoSize = True
        Me.cmbColorDtl.BtnRefreshVisible = True
        Me.cmbColorDtl.cmbFont = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbColorDtl.CmbReadOnly = True
        Me.cmbColorDtl.DataSource = Nothing
        Me.cmbColorDtl.DisplayMember = ""
        Me.cmbColorDtl.flatstyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbColorDtl.Location = New System.Drawing.Point(426, 44)
        Me.cmbColorDtl.MaxDropDownItems = 8
        Me.cmbColorDtl.Name = "cmbColorDtl"
        Me.cmbColorDtl.SelectedIndex = -1
        Me.cmbColorDtl.SelectedIntValue = 0
        Me.cmbColorDtl.SelectedItem = Nothing
        Me.cmbColorDtl.SelectedStringValue = ""
        Me.cmbColorDtl.SelectedText = ""
        Me.cmbColorDtl.SelectedValue = Nothing
        Me.cmbColorDtl.Size = New System.Drawing.Size(116, 27)
        Me.cmbColorDtl.TabIndex = 5
        Me.cmbColorDtl.TextInCombo = ""
        Me.cmbColorDtl.ValueMember = ""
        '
        'lblColorDtl
        '
        Me.lblColorDtl.AutoSize = True
        Me.lblColorDtl.BackColor = System.Drawing.Color.Transparent
        Me.lblColorDtl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColorDtl.Location = New System.Drawing.Point(384, 50)
        Me.lblColorDtl.Name = "lblColorDtl"
        Me.lblColorDtl.Size = New System.Drawing.Size(36, 15)
        Me.lblColorDtl.TabIndex = 191
        Me.lblColorDtl.Text = "Color"
        Me.lblColorDtl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMatName
        '
        Me.lblMatName.AutoSize = True
        Me.lblMatName.BackColor = System.Drawing.Color.Transparent
        Me.lblMatName.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMatName.Location = New System.Drawing.Point(15, 22)
        Me.lblMatName.Name = "lblMatName"
        Me.lblMatName.Size = New System.Drawing.Size(51, 15)
        Me.lblMatName.TabIndex = 0
        Me.lblMatName.Text = "Material"
        Me.lblMatName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtWeightDtl
        '
        Me.txtWeightDtl.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtWeightDtl.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtWeightDtl.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtWeightDtl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtWeightDtl.CaseConvert = TalvaDor.VTextBox.CaseConvertEnum.UpperCase
        Me.txtWeightDtl.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtWeightDtl.ConvertToSentenceCase = False
        Me.txtWeightDtl.DecimalPalces = 0
        Me.txtWeightDtl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWeightDtl.Location = New System.Drawing.Point(199, 73)
        Me.txtWeightDtl.MaxLimit = 10
        Me.txtWeightDtl.MinLimit = 10
        Me.txtWeightDtl.MultiLine = False
        Me.txtWeightDtl.Name = "txtWeightDtl"
        Me.txtWeightDtl.Negative = False
        Me.txtWeightDtl.OnlyNumeric = True
        Me.txtWeightDtl.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtWeightDtl.ReadOnly = False
        Me.txtWeightDtl.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtWeightDtl.ShortcutsEnabled = True
        Me.txtWeightDtl.Size = New System.Drawing.Size(86, 27)
        Me.txtWeightDtl.SpecialChar = True
        Me.txtWeightDtl.TabIndex = 7
        Me.txtWeightDtl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtWeightDtl.TextMaxLenght = 10
        Me.txtWeightDtl.WordWrap = True
        '
        'lblShapeDtl
        '
        Me.lblShapeDtl.AutoSize = True
        Me.lblShapeDtl.BackColor = System.Drawing.Color.Transparent
        Me.lblShapeDtl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblShapeDtl.Location = New System.Drawing.Point(210, 22)
        Me.lblShapeDtl.Name = "lblShapeDtl"
        Me.lblShapeDtl.Size = New System.Drawing.Size(40, 15)
        Me.lblShapeDtl.TabIndex = 194
        Me.lblShapeDtl.Text = "Shape"
        Me.lblShapeDtl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblWeightDtl
        '
        Me.lblWeightDtl.AutoSize = True
        Me.lblWeightDtl.BackColor = System.Drawing.Color.Transparent
        Me.lblWeightDtl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWeightDtl.Location = New System.Drawing.Point(136, 79)
        Me.lblWeightDtl.Name = "lblWeightDtl"
        Me.lblWeightDtl.Size = New System.Drawing.Size(57, 15)
        Me.lblWeightDtl.TabIndex = 190
        Me.lblWeightDtl.Text = "* Weight"
        Me.lblWeightDtl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSieveDtl
        '
        Me.lblSieveDtl.AutoSize = True
        Me.lblSieveDtl.BackColor = System.Drawing.Color.Transparent
        Me.lblSieveDtl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSieveDtl.Location = New System.Drawing.Point(214, 50)
        Me.lblSieveDtl.Name = "lblSieveDtl"
        Me.lblSieveDtl.Size = New System.Drawing.Size(36, 15)
        Me.lblSieveDtl.TabIndex = 193
        Me.lblSieveDtl.Text = "Sieve"
        Me.lblSieveDtl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNoOfPcs
        '
        Me.lblNoOfPcs.AutoSize = True
        Me.lblNoOfPcs.BackColor = System.Drawing.Color.Transparent
        Me.lblNoOfPcs.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoOfPcs.Location = New System.Drawing.Point(40, 79)
        Me.lblNoOfPcs.Name = "lblNoOfPcs"
        Me.lblNoOfPcs.Size = New System.Drawing.Size(26, 15)
        Me.lblNoOfPcs.TabIndex = 188
        Me.lblNoOfPcs.Text = "Pcs"
        Me.lblNoOfPcs.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblValue
        '
        Me.lblValue.AutoSize = True
        Me.lblValue.BackColor = System.Drawing.Color.Transparent
        Me.lblValue.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblValue.Location = New System.Drawing.Point(376, 79)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(44, 15)
        Me.lblValue.TabIndex = 195
        Me.lblValue.Text = "*Value"
        Me.lblValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbShapeDtl
        '
        Me.cmbShapeDtl.AutoSize = True
        Me.cmbShapeDtl.BtnRefreshVisible = True
        Me.cmbShapeDtl.cmbFont = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbShapeDtl.CmbReadOnly = True
        Me.cmbShapeDtl.DataSource = Nothing
        Me.cmbShapeDtl.DisplayMember = ""
        Me.cmbShapeDtl.flatstyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbShapeDtl.Location = New System.Drawing.Point(252, 16)
        Me.cmbShapeDtl.MaxDropDownItems = 8
        Me.cmbShapeDtl.Name = "cmbShapeDtl"
        Me.cmbShapeDtl.SelectedIndex = -1
        Me.cmbShapeDtl.SelectedIntValue = 0
        Me.cmbShapeDtl.SelectedItem = Nothing
        Me.cmbShapeDtl.SelectedStringValue = ""
        Me.cmbShapeDtl.SelectedText = ""
        Me.cmbShapeDtl.SelectedValue = Nothing
        Me.cmbShapeDtl.Size = New System.Drawing.Size(116, 27)
        Me.cmbShapeDtl.TabIndex = 1
        Me.cmbShapeDtl.TextInCombo = ""
        Me.cmbShapeDtl.ValueMember = ""
        '
        'txtNoOfPcsDtl
        '
        Me.txtNoOfPcsDtl.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtNoOfPcsDtl.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtNoOfPcsDtl.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtNoOfPcsDtl.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtNoOfPcsDtl.CaseConvert = TalvaDor.VTextBox.CaseConvertEnum.UpperCase
        Me.txtNoOfPcsDtl.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtNoOfPcsDtl.ConvertToSentenceCase = False
        Me.txtNoOfPcsDtl.DecimalPalces = 0
        Me.txtNoOfPcsDtl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNoOfPcsDtl.Location = New System.Drawing.Point(63, 73)
        Me.txtNoOfPcsDtl.MaxLimit = 10
        Me.txtNoOfPcsDtl.MinLimit = 10
        Me.txtNoOfPcsDtl.MultiLine = False
        Me.txtNoOfPcsDtl.Name = "txtNoOfPcsDtl"
        Me.txtNoOfPcsDtl.Negative = False
        Me.txtNoOfPcsDtl.OnlyNumeric = True
        Me.txtNoOfPcsDtl.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtNoOfPcsDtl.ReadOnly = False
        Me.txtNoOfPcsDtl.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtNoOfPcsDtl.ShortcutsEnabled = True
        Me.txtNoOfPcsDtl.Size = New System.Drawing.Size(57, 27)
        Me.txtNoOfPcsDtl.SpecialChar = True
        Me.txtNoOfPcsDtl.TabIndex = 6
        Me.txtNoOfPcsDtl.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtNoOfPcsDtl.TextMaxLenght = 5
        Me.txtNoOfPcsDtl.WordWrap = True
        '
        'lblQualityDtl
        '
        Me.lblQualityDtl.AutoSize = True
        Me.lblQualityDtl.BackColor = System.Drawing.Color.Transparent
        Me.lblQualityDtl.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQualityDtl.Location = New System.Drawing.Point(375, 22)
        Me.lblQualityDtl.Name = "lblQualityDtl"
        Me.lblQualityDtl.Size = New System.Drawing.Size(46, 15)
        Me.lblQualityDtl.TabIndex = 189
        Me.lblQualityDtl.Text = "Quality"
        Me.lblQualityDtl.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'dgRm
        '
        Me.dgRm.AllowUserToAddRows = False
        Me.dgRm.AllowUserToDeleteRows = False
        Me.dgRm.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgRm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgRm.Location = New System.Drawing.Point(0, 0)
        Me.dgRm.Name = "dgRm"
        Me.dgRm.ReadOnly = True
        Me.dgRm.Size = New System.Drawing.Size(625, 238)
        Me.dgRm.TabIndex = 0
        '
        'RMDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "RMDetail"
        Me.Size = New System.Drawing.Size(625, 352)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgRm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Public WithEvents btnDelete As System.Windows.Forms.Button
    Public WithEvents txtValue As TalvaDor.VTextBox
    Public WithEvents btnRemove As System.Windows.Forms.Button
    Public WithEvents cmbQualityDtl As TalvaDor.AutoCombo
    Public WithEvents btnAdd As System.Windows.Forms.Button
    Public WithEvents cmbSieveDtl As TalvaDor.AutoCombo
    Public WithEvents lblSizeDtl As System.Windows.Forms.Label
    Public WithEvents cmbMatName As TalvaDor.AutoCombo
    Public WithEvents cmbColorDtl As TalvaDor.AutoCombo
    Public WithEvents lblColorDtl As System.Windows.Forms.Label
    Public WithEvents lblMatName As System.Windows.Forms.Label
    Public WithEvents txtWeightDtl As TalvaDor.VTextBox
    Public WithEvents lblShapeDtl As System.Windows.Forms.Label
    Public WithEvents lblWeightDtl As System.Windows.Forms.Label
    Public WithEvents lblSieveDtl As System.Windows.Forms.Label
    Public WithEvents cmbSizeDtl As TalvaDor.AutoCombo
    Public WithEvents lblNoOfPcs As System.Windows.Forms.Label
    Public WithEvents lblValue As System.Windows.Forms.Label
    Public WithEvents cmbShapeDtl As TalvaDor.AutoCombo
    Public WithEvents txtNoOfPcsDtl As TalvaDor.VTextBox
    Public WithEvents lblQualityDtl As System.Windows.Forms.Label
    Public WithEvents dgRm As System.Windows.Forms.DataGridView
    Public WithEvents lblStockInHand As System.Windows.Forms.Label
End Class
