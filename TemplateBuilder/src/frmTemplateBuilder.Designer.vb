<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTemplateBuilder
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTemplateBuilder))
        Dim DefaultGridFilterFactory1 As GridViewExtensions.GridFilterFactories.DefaultGridFilterFactory = New GridViewExtensions.GridFilterFactories.DefaultGridFilterFactory()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tsAddeditdelete = New System.Windows.Forms.ToolStrip()
        Me.tsbtnAdd = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsbtndelete = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnAddMore = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnrefresh = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnCancel = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnShow = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnExcel = New System.Windows.Forms.ToolStripButton()
        Me.tsBtnEmail = New System.Windows.Forms.ToolStripButton()
        Me.tsmAMHelp = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnquit = New System.Windows.Forms.ToolStripButton()
        Me.e_extender = New GridViewExtensions.DataGridFilterExtender(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblti = New System.Windows.Forms.Label()
        Me.txtreptitle = New TalvaDor.VTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbPageSize = New TalvaDor.AutoCombo()
        Me.dgvdtl = New System.Windows.Forms.DataGridView()
        Me.rbtPotrait = New System.Windows.Forms.RadioButton()
        Me.rbtLandscape = New System.Windows.Forms.RadioButton()
        Me.chkDefault = New System.Windows.Forms.CheckBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New TalvaDor.VTextBox()
        Me.tsAddeditdelete.SuspendLayout()
        CType(Me.e_extender, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvdtl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsAddeditdelete
        '
        Me.tsAddeditdelete.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnAdd, Me.tsbtnEdit, Me.tsbtndelete, Me.tsbtnAddMore, Me.tsbtnSave, Me.tsbtnrefresh, Me.tsbtnCancel, Me.tsbtnShow, Me.tsbtnExcel, Me.tsBtnEmail, Me.tsmAMHelp, Me.tsbtnquit})
        Me.tsAddeditdelete.Location = New System.Drawing.Point(0, 0)
        Me.tsAddeditdelete.Name = "tsAddeditdelete"
        Me.tsAddeditdelete.Size = New System.Drawing.Size(722, 25)
        Me.tsAddeditdelete.TabIndex = 44
        Me.tsAddeditdelete.Text = "ToolStrip1"
        Me.tsAddeditdelete.ShowItemToolTips = False
        '
        'tsbtnAdd
        '
        Me.tsbtnAdd.Image = CType(resources.GetObject("tsbtnAdd.Image"), System.Drawing.Image)
        Me.tsbtnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnAdd.Name = "tsbtnAdd"
        Me.tsbtnAdd.Size = New System.Drawing.Size(46, 22)
        Me.tsbtnAdd.Text = "&Add"
        Me.tsbtnAdd.Visible = False
        '
        'tsbtnEdit
        '
        Me.tsbtnEdit.Image = CType(resources.GetObject("tsbtnEdit.Image"), System.Drawing.Image)
        Me.tsbtnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnEdit.Name = "tsbtnEdit"
        Me.tsbtnEdit.Size = New System.Drawing.Size(45, 22)
        Me.tsbtnEdit.Text = "&Edit"
        Me.tsbtnEdit.Visible = False
        '
        'tsbtndelete
        '
        Me.tsbtndelete.Image = CType(resources.GetObject("tsbtndelete.Image"), System.Drawing.Image)
        Me.tsbtndelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtndelete.Name = "tsbtndelete"
        Me.tsbtndelete.Size = New System.Drawing.Size(58, 22)
        Me.tsbtndelete.Text = "&Delete"
        Me.tsbtndelete.Visible = False
        '
        'tsbtnAddMore
        '
        Me.tsbtnAddMore.Enabled = False
        Me.tsbtnAddMore.Image = CType(resources.GetObject("tsbtnAddMore.Image"), System.Drawing.Image)
        Me.tsbtnAddMore.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnAddMore.Name = "tsbtnAddMore"
        Me.tsbtnAddMore.Size = New System.Drawing.Size(73, 22)
        Me.tsbtnAddMore.Text = "Add &More"
        Me.tsbtnAddMore.Visible = False
        '
        'tsbtnSave
        '
        Me.tsbtnSave.Image = CType(resources.GetObject("tsbtnSave.Image"), System.Drawing.Image)
        Me.tsbtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSave.Name = "tsbtnSave"
        Me.tsbtnSave.Size = New System.Drawing.Size(51, 22)
        Me.tsbtnSave.Text = "&Save"
        '
        'tsbtnrefresh
        '
        Me.tsbtnrefresh.Image = CType(resources.GetObject("tsbtnrefresh.Image"), System.Drawing.Image)
        Me.tsbtnrefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnrefresh.Name = "tsbtnrefresh"
        Me.tsbtnrefresh.Size = New System.Drawing.Size(65, 22)
        Me.tsbtnrefresh.Text = "&Refresh"
        Me.tsbtnrefresh.Visible = False
        '
        'tsbtnCancel
        '
        Me.tsbtnCancel.Image = CType(resources.GetObject("tsbtnCancel.Image"), System.Drawing.Image)
        Me.tsbtnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnCancel.Name = "tsbtnCancel"
        Me.tsbtnCancel.Size = New System.Drawing.Size(59, 22)
        Me.tsbtnCancel.Text = "&Cancel"
        '
        'tsbtnShow
        '
        Me.tsbtnShow.Image = CType(resources.GetObject("tsbtnShow.Image"), System.Drawing.Image)
        Me.tsbtnShow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnShow.Name = "tsbtnShow"
        Me.tsbtnShow.Size = New System.Drawing.Size(53, 22)
        Me.tsbtnShow.Text = "S&how"
        Me.tsbtnShow.Visible = False
        '
        'tsbtnExcel
        '
        Me.tsbtnExcel.Image = CType(resources.GetObject("tsbtnExcel.Image"), System.Drawing.Image)
        Me.tsbtnExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnExcel.Name = "tsbtnExcel"
        Me.tsbtnExcel.Size = New System.Drawing.Size(52, 22)
        Me.tsbtnExcel.Text = "E&xcel"
        Me.tsbtnExcel.Visible = False
        '
        'tsBtnEmail
        '
        Me.tsBtnEmail.Image = CType(resources.GetObject("tsBtnEmail.Image"), System.Drawing.Image)
        Me.tsBtnEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnEmail.Name = "tsBtnEmail"
        Me.tsBtnEmail.Size = New System.Drawing.Size(45, 22)
        Me.tsBtnEmail.Text = "Mai&l"
        Me.tsBtnEmail.Visible = False
        '
        'tsmAMHelp
        '
        Me.tsmAMHelp.Image = CType(resources.GetObject("tsmAMHelp.Image"), System.Drawing.Image)
        Me.tsmAMHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmAMHelp.Name = "tsmAMHelp"
        Me.tsmAMHelp.Size = New System.Drawing.Size(48, 22)
        Me.tsmAMHelp.Text = "He&lp"
        '
        'tsbtnquit
        '
        Me.tsbtnquit.Image = CType(resources.GetObject("tsbtnquit.Image"), System.Drawing.Image)
        Me.tsbtnquit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnquit.Name = "tsbtnquit"
        Me.tsbtnquit.Size = New System.Drawing.Size(47, 22)
        Me.tsbtnquit.Text = "&Quit"
        '
        'e_extender
        '
        Me.e_extender.DataGridView = Nothing
        DefaultGridFilterFactory1.CreateDistinctGridFilters = False
        DefaultGridFilterFactory1.DefaultGridFilterType = GetType(GridViewExtensions.GridFilters.TextGridFilter)
        DefaultGridFilterFactory1.DefaultShowDateInBetweenOperator = False
        DefaultGridFilterFactory1.DefaultShowNumericInBetweenOperator = False
        DefaultGridFilterFactory1.HandleEnumerationTypes = True
        DefaultGridFilterFactory1.MaximumDistinctValues = 20
        Me.e_extender.FilterFactory = DefaultGridFilterFactory1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblti)
        Me.Panel1.Controls.Add(Me.txtreptitle)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.cmbPageSize)
        Me.Panel1.Controls.Add(Me.dgvdtl)
        Me.Panel1.Controls.Add(Me.rbtPotrait)
        Me.Panel1.Controls.Add(Me.rbtLandscape)
        Me.Panel1.Controls.Add(Me.chkDefault)
        Me.Panel1.Controls.Add(Me.lblName)
        Me.Panel1.Controls.Add(Me.txtName)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 25)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(722, 427)
        Me.Panel1.TabIndex = 173
        '
        'lblti
        '
        Me.lblti.AutoSize = True
        Me.lblti.BackColor = System.Drawing.Color.Transparent
        Me.lblti.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblti.Location = New System.Drawing.Point(10, 51)
        Me.lblti.Name = "lblti"
        Me.lblti.Size = New System.Drawing.Size(75, 15)
        Me.lblti.TabIndex = 159
        Me.lblti.Text = "*Report Title"
        Me.lblti.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtreptitle
        '
        Me.txtreptitle.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtreptitle.AutoCompleteDataSource = Nothing
        Me.txtreptitle.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtreptitle.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtreptitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtreptitle.CaseConvert = 255
        Me.txtreptitle.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtreptitle.ConvertToSentenceCase = False
        Me.txtreptitle.DecimalPalces = 0
        Me.txtreptitle.Location = New System.Drawing.Point(88, 44)
        Me.txtreptitle.MaxLimit = 255
        Me.txtreptitle.MinLimit = 255
        Me.txtreptitle.MultiLine = False
        Me.txtreptitle.Name = "txtreptitle"
        Me.txtreptitle.Negative = False
        Me.txtreptitle.OnlyNumeric = False
        Me.txtreptitle.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtreptitle.ReadOnly = False
        Me.txtreptitle.ShortcutsEnabled = True
        Me.txtreptitle.Size = New System.Drawing.Size(332, 22)
        Me.txtreptitle.SpecialChar = True
        Me.txtreptitle.TabIndex = 1
        Me.txtreptitle.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtreptitle.TextMaxLenght = 50
        Me.txtreptitle.WordWrap = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(66, 15)
        Me.Label1.TabIndex = 157
        Me.Label1.Text = "Paper Size"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmbPageSize
        '
        Me.cmbPageSize.AutoSize = True
        Me.cmbPageSize.BtnRefreshTabStop = False
        Me.cmbPageSize.BtnRefreshVisible = False
        Me.cmbPageSize.ButtonFlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbPageSize.cmbFont = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPageSize.CmbReadOnly = True
        Me.cmbPageSize.DataSource = Nothing
        Me.cmbPageSize.DisplayMember = ""
        Me.cmbPageSize.flatstyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbPageSize.Location = New System.Drawing.Point(88, 73)
        Me.cmbPageSize.MaxDropDownItems = 8
        Me.cmbPageSize.Name = "cmbPageSize"
        Me.cmbPageSize.SelectedIndex = -1
        Me.cmbPageSize.SelectedIntValue = 0
        Me.cmbPageSize.SelectedItem = Nothing
        Me.cmbPageSize.SelectedStringValue = ""
        Me.cmbPageSize.SelectedText = ""
        Me.cmbPageSize.SelectedValue = Nothing
        Me.cmbPageSize.Size = New System.Drawing.Size(165, 27)
        Me.cmbPageSize.TabIndex = 2
        Me.cmbPageSize.TextInCombo = ""
        Me.cmbPageSize.ValueMember = ""
        '
        'dgvdtl
        '
        Me.dgvdtl.AllowUserToAddRows = False
        Me.dgvdtl.AllowUserToDeleteRows = False
        DataGridViewCellStyle13.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle13.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Arial", 9.0!)
        DataGridViewCellStyle13.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle13.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle13.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle13.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvdtl.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle13
        Me.dgvdtl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvdtl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.dgvdtl.Location = New System.Drawing.Point(0, 149)
        Me.dgvdtl.Name = "dgvdtl"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Arial", 9.0!)
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvdtl.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvdtl.Size = New System.Drawing.Size(722, 278)
        Me.dgvdtl.TabIndex = 155
        '
        'rbtPotrait
        '
        Me.rbtPotrait.AutoSize = True
        Me.rbtPotrait.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtPotrait.Location = New System.Drawing.Point(211, 103)
        Me.rbtPotrait.Name = "rbtPotrait"
        Me.rbtPotrait.Size = New System.Drawing.Size(60, 19)
        Me.rbtPotrait.TabIndex = 5
        Me.rbtPotrait.TabStop = True
        Me.rbtPotrait.Text = "Potrait"
        Me.rbtPotrait.UseVisualStyleBackColor = True
        '
        'rbtLandscape
        '
        Me.rbtLandscape.AutoSize = True
        Me.rbtLandscape.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtLandscape.Location = New System.Drawing.Point(88, 103)
        Me.rbtLandscape.Name = "rbtLandscape"
        Me.rbtLandscape.Size = New System.Drawing.Size(87, 19)
        Me.rbtLandscape.TabIndex = 4
        Me.rbtLandscape.TabStop = True
        Me.rbtLandscape.Text = "Landscape"
        Me.rbtLandscape.UseVisualStyleBackColor = True
        '
        'chkDefault
        '
        Me.chkDefault.AutoSize = True
        Me.chkDefault.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDefault.Location = New System.Drawing.Point(355, 81)
        Me.chkDefault.Name = "chkDefault"
        Me.chkDefault.Size = New System.Drawing.Size(65, 19)
        Me.chkDefault.TabIndex = 3
        Me.chkDefault.Text = "Default"
        Me.chkDefault.UseVisualStyleBackColor = True
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(21, 23)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(64, 15)
        Me.lblName.TabIndex = 151
        Me.lblName.Text = "*Template"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtName
        '
        Me.txtName.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtName.AutoCompleteDataSource = Nothing
        Me.txtName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtName.CaseConvert = 255
        Me.txtName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtName.ConvertToSentenceCase = False
        Me.txtName.DecimalPalces = 0
        Me.txtName.Location = New System.Drawing.Point(88, 16)
        Me.txtName.MaxLimit = 255
        Me.txtName.MinLimit = 255
        Me.txtName.MultiLine = False
        Me.txtName.Name = "txtName"
        Me.txtName.Negative = False
        Me.txtName.OnlyNumeric = False
        Me.txtName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtName.ReadOnly = False
        Me.txtName.ShortcutsEnabled = True
        Me.txtName.Size = New System.Drawing.Size(332, 22)
        Me.txtName.SpecialChar = True
        Me.txtName.TabIndex = 0
        Me.txtName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtName.TextMaxLenght = 50
        Me.txtName.WordWrap = True
        '
        'frmTemplateBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(722, 452)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.tsAddeditdelete)
        Me.Name = "frmTemplateBuilder"
        Me.Text = "Template"
        Me.tsAddeditdelete.ResumeLayout(False)
        Me.tsAddeditdelete.PerformLayout()
        CType(Me.e_extender, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvdtl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsAddeditdelete As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtndelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnAddMore As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnrefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnShow As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsBtnEmail As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmAMHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnquit As System.Windows.Forms.ToolStripButton
    Private WithEvents e_extender As GridViewExtensions.DataGridFilterExtender
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblName As System.Windows.Forms.Label
    Public WithEvents txtName As TalvaDor.VTextBox
    Friend WithEvents rbtPotrait As System.Windows.Forms.RadioButton
    Friend WithEvents rbtLandscape As System.Windows.Forms.RadioButton
    Friend WithEvents chkDefault As System.Windows.Forms.CheckBox
    Friend WithEvents dgvdtl As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbPageSize As TalvaDor.AutoCombo
    Friend WithEvents lblti As System.Windows.Forms.Label
    Public WithEvents txtreptitle As TalvaDor.VTextBox
End Class
