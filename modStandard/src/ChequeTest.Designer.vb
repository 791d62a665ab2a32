<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChequeTest
    Inherits System.Windows.Forms.Form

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
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.dgvData = New System.Windows.Forms.DataGridView
        Me.btnExit = New System.Windows.Forms.Button
        Me.lblAccountHead = New System.Windows.Forms.Label
        Me.cmbACHead = New TalvaDor.AutoCombo
        Me.txtHeight = New TalvaDor.VTextBox
        Me.lblHeight = New System.Windows.Forms.Label
        Me.txtWidth = New TalvaDor.VTextBox
        Me.lblWidth = New System.Windows.Forms.Label
        Me.txtSignDesig = New TalvaDor.VTextBox
        Me.lblSignDesig = New System.Windows.Forms.Label
        Me.txtSignName = New TalvaDor.VTextBox
        Me.lblSignName = New System.Windows.Forms.Label
        Me.btnView = New System.Windows.Forms.Button
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(257, 309)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 29)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Open Form"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button2.Location = New System.Drawing.Point(176, 309)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 29)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Save Form"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'dgvData
        '
        Me.dgvData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvData.Location = New System.Drawing.Point(166, 171)
        Me.dgvData.Name = "dgvData"
        Me.dgvData.Size = New System.Drawing.Size(326, 132)
        Me.dgvData.TabIndex = 2
        '
        'btnExit
        '
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExit.Location = New System.Drawing.Point(338, 309)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(48, 29)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "&Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'lblAccountHead
        '
        Me.lblAccountHead.AutoSize = True
        Me.lblAccountHead.Location = New System.Drawing.Point(99, 41)
        Me.lblAccountHead.Name = "lblAccountHead"
        Me.lblAccountHead.Size = New System.Drawing.Size(61, 13)
        Me.lblAccountHead.TabIndex = 6
        Me.lblAccountHead.Text = "* A/c He&ad"
        Me.lblAccountHead.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbACHead
        '
        Me.cmbACHead.AutoSize = True
        Me.cmbACHead.BtnRefreshTabStop = False
        Me.cmbACHead.BtnRefreshVisible = True
        Me.cmbACHead.ButtonFlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbACHead.cmbFont = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbACHead.CmbReadOnly = True
        Me.cmbACHead.Compulsory = False
        Me.cmbACHead.DataSource = Nothing
        Me.cmbACHead.DisplayMember = ""
        Me.cmbACHead.flatstyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbACHead.Location = New System.Drawing.Point(166, 36)
        Me.cmbACHead.MaxDropDownItems = 8
        Me.cmbACHead.Name = "cmbACHead"
        Me.cmbACHead.SelectedIndex = -1
        Me.cmbACHead.SelectedIntValue = 0
        Me.cmbACHead.SelectedItem = Nothing
        Me.cmbACHead.SelectedStringValue = ""
        Me.cmbACHead.SelectedText = ""
        Me.cmbACHead.SelectedValue = Nothing
        Me.cmbACHead.Size = New System.Drawing.Size(321, 27)
        Me.cmbACHead.TabIndex = 7
        Me.cmbACHead.TextInCombo = ""
        Me.cmbACHead.ValueMember = ""
        '
        'txtHeight
        '
        Me.txtHeight.AccessibleRole = System.Windows.Forms.AccessibleRole.[Text]
        Me.txtHeight.AutoCompleteDataSource = Nothing
        Me.txtHeight.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtHeight.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHeight.CaseConvert = CType(265, Short)
        Me.txtHeight.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtHeight.Compulsory = False
        Me.txtHeight.ConvertToSentenceCase = False
        Me.txtHeight.DecimalPalces = 0
        Me.txtHeight.Location = New System.Drawing.Point(166, 89)
        Me.txtHeight.MaxLimit = CType(265, Short)
        Me.txtHeight.MinLimit = CType(265, Short)
        Me.txtHeight.MultiLine = False
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Negative = False
        Me.txtHeight.OnlyNumeric = True
        Me.txtHeight.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtHeight.ReadOnly = False
        Me.txtHeight.ShortcutsEnabled = True
        Me.txtHeight.Size = New System.Drawing.Size(67, 23)
        Me.txtHeight.SpecialChar = True
        Me.txtHeight.TabIndex = 22
        Me.txtHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtHeight.TextMaxLenght = 50
        Me.txtHeight.Visible = False
        Me.txtHeight.WordWrap = True
        '
        'lblHeight
        '
        Me.lblHeight.AutoSize = True
        Me.lblHeight.Location = New System.Drawing.Point(122, 93)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(38, 13)
        Me.lblHeight.TabIndex = 21
        Me.lblHeight.Text = "Height"
        Me.lblHeight.Visible = False
        '
        'txtWidth
        '
        Me.txtWidth.AccessibleRole = System.Windows.Forms.AccessibleRole.[Text]
        Me.txtWidth.AutoCompleteDataSource = Nothing
        Me.txtWidth.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtWidth.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWidth.CaseConvert = CType(265, Short)
        Me.txtWidth.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtWidth.Compulsory = False
        Me.txtWidth.ConvertToSentenceCase = False
        Me.txtWidth.DecimalPalces = 0
        Me.txtWidth.Location = New System.Drawing.Point(166, 65)
        Me.txtWidth.MaxLimit = CType(265, Short)
        Me.txtWidth.MinLimit = CType(265, Short)
        Me.txtWidth.MultiLine = False
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Negative = False
        Me.txtWidth.OnlyNumeric = True
        Me.txtWidth.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtWidth.ReadOnly = False
        Me.txtWidth.ShortcutsEnabled = True
        Me.txtWidth.Size = New System.Drawing.Size(67, 23)
        Me.txtWidth.SpecialChar = True
        Me.txtWidth.TabIndex = 20
        Me.txtWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtWidth.TextMaxLenght = 50
        Me.txtWidth.Visible = False
        Me.txtWidth.WordWrap = True
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Location = New System.Drawing.Point(125, 70)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(35, 13)
        Me.lblWidth.TabIndex = 19
        Me.lblWidth.Text = "Width"
        Me.lblWidth.Visible = False
        '
        'txtSignDesig
        '
        Me.txtSignDesig.AccessibleRole = System.Windows.Forms.AccessibleRole.[Text]
        Me.txtSignDesig.AutoCompleteDataSource = Nothing
        Me.txtSignDesig.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtSignDesig.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtSignDesig.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSignDesig.CaseConvert = CType(265, Short)
        Me.txtSignDesig.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtSignDesig.Compulsory = False
        Me.txtSignDesig.ConvertToSentenceCase = False
        Me.txtSignDesig.DecimalPalces = 0
        Me.txtSignDesig.Location = New System.Drawing.Point(166, 142)
        Me.txtSignDesig.MaxLimit = CType(265, Short)
        Me.txtSignDesig.MinLimit = CType(265, Short)
        Me.txtSignDesig.MultiLine = False
        Me.txtSignDesig.Name = "txtSignDesig"
        Me.txtSignDesig.Negative = False
        Me.txtSignDesig.OnlyNumeric = False
        Me.txtSignDesig.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSignDesig.ReadOnly = False
        Me.txtSignDesig.ShortcutsEnabled = True
        Me.txtSignDesig.Size = New System.Drawing.Size(321, 23)
        Me.txtSignDesig.SpecialChar = True
        Me.txtSignDesig.TabIndex = 26
        Me.txtSignDesig.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSignDesig.TextMaxLenght = 50
        Me.txtSignDesig.Visible = False
        Me.txtSignDesig.WordWrap = True
        '
        'lblSignDesig
        '
        Me.lblSignDesig.AutoSize = True
        Me.lblSignDesig.Location = New System.Drawing.Point(50, 146)
        Me.lblSignDesig.Name = "lblSignDesig"
        Me.lblSignDesig.Size = New System.Drawing.Size(110, 13)
        Me.lblSignDesig.TabIndex = 25
        Me.lblSignDesig.Text = "Signatory Designation"
        Me.lblSignDesig.Visible = False
        '
        'txtSignName
        '
        Me.txtSignName.AccessibleRole = System.Windows.Forms.AccessibleRole.[Text]
        Me.txtSignName.AutoCompleteDataSource = Nothing
        Me.txtSignName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtSignName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtSignName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSignName.CaseConvert = CType(265, Short)
        Me.txtSignName.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtSignName.Compulsory = False
        Me.txtSignName.ConvertToSentenceCase = False
        Me.txtSignName.DecimalPalces = 0
        Me.txtSignName.Location = New System.Drawing.Point(166, 118)
        Me.txtSignName.MaxLimit = CType(265, Short)
        Me.txtSignName.MinLimit = CType(265, Short)
        Me.txtSignName.MultiLine = False
        Me.txtSignName.Name = "txtSignName"
        Me.txtSignName.Negative = False
        Me.txtSignName.OnlyNumeric = False
        Me.txtSignName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSignName.ReadOnly = False
        Me.txtSignName.ShortcutsEnabled = True
        Me.txtSignName.Size = New System.Drawing.Size(321, 23)
        Me.txtSignName.SpecialChar = True
        Me.txtSignName.TabIndex = 24
        Me.txtSignName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSignName.TextMaxLenght = 50
        Me.txtSignName.Visible = False
        Me.txtSignName.WordWrap = True
        '
        'lblSignName
        '
        Me.lblSignName.AutoSize = True
        Me.lblSignName.Location = New System.Drawing.Point(78, 123)
        Me.lblSignName.Name = "lblSignName"
        Me.lblSignName.Size = New System.Drawing.Size(82, 13)
        Me.lblSignName.TabIndex = 23
        Me.lblSignName.Text = "Signatory Name"
        Me.lblSignName.Visible = False
        '
        'btnView
        '
        Me.btnView.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnView.Location = New System.Drawing.Point(493, 33)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(48, 29)
        Me.btnView.TabIndex = 27
        Me.btnView.Text = "&View"
        Me.btnView.UseVisualStyleBackColor = True
        '
        'ChequeTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(606, 486)
        Me.Controls.Add(Me.btnView)
        Me.Controls.Add(Me.txtSignDesig)
        Me.Controls.Add(Me.lblSignDesig)
        Me.Controls.Add(Me.txtSignName)
        Me.Controls.Add(Me.lblSignName)
        Me.Controls.Add(Me.txtHeight)
        Me.Controls.Add(Me.lblHeight)
        Me.Controls.Add(Me.txtWidth)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.lblAccountHead)
        Me.Controls.Add(Me.cmbACHead)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.dgvData)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Name = "ChequeTest"
        Me.Text = "Cheque Detail"
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents dgvData As System.Windows.Forms.DataGridView
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents lblAccountHead As System.Windows.Forms.Label
    Friend WithEvents cmbACHead As TalvaDor.AutoCombo
    Friend WithEvents txtHeight As TalvaDor.VTextBox
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents txtWidth As TalvaDor.VTextBox
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents txtSignDesig As TalvaDor.VTextBox
    Friend WithEvents lblSignDesig As System.Windows.Forms.Label
    Friend WithEvents txtSignName As TalvaDor.VTextBox
    Friend WithEvents lblSignName As System.Windows.Forms.Label
    Friend WithEvents btnView As System.Windows.Forms.Button
End Class
