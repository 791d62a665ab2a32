<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddressLabelBook
    Inherits SMS.baseAddressFrom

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddressLabelBook))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbtMobile = New System.Windows.Forms.RadioButton()
        Me.rbtLabel = New System.Windows.Forms.RadioButton()
        Me.rbtEmail = New System.Windows.Forms.RadioButton()
        Me.criBuilder = New TalvaDor.CriteriaBuilder()
        Me.tblAddEdit = New prjctrlToolBarControl.ToolBarAddEditDeleteSave()
        Me.chkShowEmailList = New System.Windows.Forms.CheckBox()
        Me.lstGroup = New System.Windows.Forms.CheckedListBox()
        Me.lblRepCap = New System.Windows.Forms.Label()
        Me.EWGACWithGroup = New TalvaDor.EntityWithGroup()
        Me.CasState = New TalvaDor.CheckedAllSelective()
        Me.CasCity = New TalvaDor.CheckedAllSelective()
        Me.CasArea = New TalvaDor.CheckedAllSelective()
        Me.casSalesMan = New TalvaDor.CheckedAllSelective()
        Me.txtPrintFrom = New TalvaDor.VTextBox()
        Me.lblStartPrintFrom = New System.Windows.Forms.Label()
        Me.grpFormat = New System.Windows.Forms.GroupBox()
        Me.rbt8x2 = New System.Windows.Forms.RadioButton()
        Me.rbt8x3 = New System.Windows.Forms.RadioButton()
        Me.txtNoOfCopies = New TalvaDor.VTextBox()
        Me.lblNoOfCopies = New System.Windows.Forms.Label()
        Me.txtRatingfrm = New TalvaDor.VTextBox()
        Me.lblFideFrm = New System.Windows.Forms.Label()
        Me.txtAgefrm = New TalvaDor.VTextBox()
        Me.lblAgeFrm = New System.Windows.Forms.Label()
        Me.txtRatingTo = New TalvaDor.VTextBox()
        Me.lblfideTo = New System.Windows.Forms.Label()
        Me.txtAgeto = New TalvaDor.VTextBox()
        Me.lblAgeTo = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpEmailList = New System.Windows.Forms.GroupBox()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.PnlServiceExcise = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ChkAllRevenue = New System.Windows.Forms.RadioButton()
        Me.chkRev = New System.Windows.Forms.RadioButton()
        Me.ChkNoRevenue = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblReturn = New System.Windows.Forms.Label()
        Me.cmbType = New TalvaDor.AutoCombo()
        Me.cmbReturn = New TalvaDor.AutoCombo()
        Me.cmbSSI = New TalvaDor.AutoCombo()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PanData = New System.Windows.Forms.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.grpFormat.SuspendLayout()
        Me.grpEmailList.SuspendLayout()
        Me.PnlServiceExcise.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanData.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbtMobile)
        Me.GroupBox1.Controls.Add(Me.rbtLabel)
        Me.GroupBox1.Controls.Add(Me.rbtEmail)
        Me.GroupBox1.Location = New System.Drawing.Point(24, 27)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(173, 66)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        '
        'rbtMobile
        '
        Me.rbtMobile.AutoSize = True
        Me.rbtMobile.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtMobile.Location = New System.Drawing.Point(13, 38)
        Me.rbtMobile.Name = "rbtMobile"
        Me.rbtMobile.Size = New System.Drawing.Size(62, 19)
        Me.rbtMobile.TabIndex = 3
        Me.rbtMobile.TabStop = True
        Me.rbtMobile.Text = "Mobile"
        Me.rbtMobile.UseVisualStyleBackColor = True
        '
        'rbtLabel
        '
        Me.rbtLabel.AutoSize = True
        Me.rbtLabel.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.rbtLabel.Location = New System.Drawing.Point(99, 13)
        Me.rbtLabel.Name = "rbtLabel"
        Me.rbtLabel.Size = New System.Drawing.Size(59, 19)
        Me.rbtLabel.TabIndex = 2
        Me.rbtLabel.TabStop = True
        Me.rbtLabel.Text = "Labels"
        Me.rbtLabel.UseVisualStyleBackColor = True
        '
        'rbtEmail
        '
        Me.rbtEmail.AutoSize = True
        Me.rbtEmail.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbtEmail.Location = New System.Drawing.Point(14, 13)
        Me.rbtEmail.Name = "rbtEmail"
        Me.rbtEmail.Size = New System.Drawing.Size(56, 19)
        Me.rbtEmail.TabIndex = 1
        Me.rbtEmail.TabStop = True
        Me.rbtEmail.Text = "Email"
        Me.rbtEmail.UseVisualStyleBackColor = True
        '
        'criBuilder
        '
        Me.criBuilder.AutoSelectCriteria = Nothing
        Me.criBuilder.AutoSelete = False
        Me.criBuilder.ColumnHeaderBackColor = System.Drawing.SystemColors.Control
        Me.criBuilder.EnableHeaderVisualStyle = True
        Me.criBuilder.FieldDataSource = Nothing
        Me.criBuilder.FieldsDisplayMember = Nothing
        Me.criBuilder.FieldsValueMember = Nothing
        Me.criBuilder.getDataTable = Nothing
        Me.criBuilder.Location = New System.Drawing.Point(12, 585)
        Me.criBuilder.Name = "criBuilder"
        Me.criBuilder.RowHeaderBackColor = System.Drawing.SystemColors.Control
        Me.criBuilder.Size = New System.Drawing.Size(767, 151)
        Me.criBuilder.TabIndex = 5
        '
        'tblAddEdit
        '
        Me.tblAddEdit.AutoAddMore = False
        Me.tblAddEdit.AutoSize = True
        Me.tblAddEdit.BackColor = System.Drawing.Color.Transparent
        Me.tblAddEdit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tblAddEdit.Dock = System.Windows.Forms.DockStyle.Top
        Me.tblAddEdit.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tblAddEdit.Location = New System.Drawing.Point(0, 0)
        Me.tblAddEdit.mnuAddEnabled = True
        Me.tblAddEdit.mnuAddMoreEnabled = True
        Me.tblAddEdit.mnuAddMoreVisible = False
        Me.tblAddEdit.mnuAddVisible = False
        Me.tblAddEdit.mnuCancelEnabled = False
        Me.tblAddEdit.mnuCancelVisible = False
        Me.tblAddEdit.mnuDeleteEnabled = True
        Me.tblAddEdit.mnuDeleteVisible = False
        Me.tblAddEdit.mnuEditEnabled = True
        Me.tblAddEdit.mnuEditVisible = False
        Me.tblAddEdit.mnuExcelEnabled = True
        Me.tblAddEdit.mnuExcelVisible = False
        Me.tblAddEdit.mnuQuitEnabled = True
        Me.tblAddEdit.mnuQuitVisible = True
        Me.tblAddEdit.mnuRefreshEnabled = True
        Me.tblAddEdit.mnuRefreshVisible = True
        Me.tblAddEdit.mnuSaveEnabled = True
        Me.tblAddEdit.mnuSaveVisible = False
        Me.tblAddEdit.mnuShowEnabled = True
        Me.tblAddEdit.mnuShowVisible = True
        Me.tblAddEdit.Name = "tblAddEdit"
        Me.tblAddEdit.Padding = New System.Windows.Forms.Padding(1)
        Me.tblAddEdit.Size = New System.Drawing.Size(888, 28)
        Me.tblAddEdit.TabIndex = 7
        '
        'chkShowEmailList
        '
        Me.chkShowEmailList.AutoSize = True
        Me.chkShowEmailList.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkShowEmailList.Location = New System.Drawing.Point(25, 107)
        Me.chkShowEmailList.Name = "chkShowEmailList"
        Me.chkShowEmailList.Size = New System.Drawing.Size(112, 19)
        Me.chkShowEmailList.TabIndex = 10
        Me.chkShowEmailList.Text = "Show Email List"
        Me.chkShowEmailList.UseVisualStyleBackColor = True
        Me.chkShowEmailList.Visible = False
        '
        'lstGroup
        '
        Me.lstGroup.FormattingEnabled = True
        Me.lstGroup.Location = New System.Drawing.Point(25, 99)
        Me.lstGroup.Name = "lstGroup"
        Me.lstGroup.Size = New System.Drawing.Size(173, 139)
        Me.lstGroup.TabIndex = 2
        '
        'lblRepCap
        '
        Me.lblRepCap.AutoSize = True
        Me.lblRepCap.Location = New System.Drawing.Point(27, 248)
        Me.lblRepCap.Name = "lblRepCap"
        Me.lblRepCap.Size = New System.Drawing.Size(0, 13)
        Me.lblRepCap.TabIndex = 13
        '
        'EWGACWithGroup
        '
        Me.EWGACWithGroup.AutoSelectEntityIDs = Nothing
        Me.EWGACWithGroup.AutoSelectGroupIDs = Nothing
        Me.EWGACWithGroup.AutoSelete = False
        Me.EWGACWithGroup.CrystalField = Nothing
        Me.EWGACWithGroup.CrystalGroupField = Nothing
        Me.EWGACWithGroup.DisplayMember = ""
        Me.EWGACWithGroup.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EWGACWithGroup.GroupDisplayMember = ""
        Me.EWGACWithGroup.GroupTitle = "Group Head"
        Me.EWGACWithGroup.GroupValueMember = ""
        Me.EWGACWithGroup.Location = New System.Drawing.Point(246, 33)
        Me.EWGACWithGroup.Name = "EWGACWithGroup"
        Me.EWGACWithGroup.RelatedField = ""
        Me.EWGACWithGroup.selGroup = ""
        Me.EWGACWithGroup.Size = New System.Drawing.Size(357, 192)
        Me.EWGACWithGroup.SNGroupVisible = False
        Me.EWGACWithGroup.SNItemVisible = False
        Me.EWGACWithGroup.TabIndex = 1
        Me.EWGACWithGroup.Title = "Account Head"
        Me.EWGACWithGroup.ValueMember = ""
        '
        'CasState
        '
        Me.CasState.AutoSelectIds = Nothing
        Me.CasState.AutoSelectNames = Nothing
        Me.CasState.AutoSelete = False
        Me.CasState.DataSource = Nothing
        Me.CasState.DisplayMember = Nothing
        Me.CasState.Location = New System.Drawing.Point(613, 33)
        Me.CasState.Name = "CasState"
        Me.CasState.SelectedIndex = -1
        Me.CasState.SelectedItem = Nothing
        Me.CasState.SelectedText = ""
        Me.CasState.SelectedValue = CType(0, Short)
        Me.CasState.Size = New System.Drawing.Size(183, 192)
        Me.CasState.SNButtonVisible = False
        Me.CasState.TabIndex = 14
        Me.CasState.Title = "State"
        Me.CasState.ValueMember = Nothing
        '
        'CasCity
        '
        Me.CasCity.AutoSelectIds = Nothing
        Me.CasCity.AutoSelectNames = Nothing
        Me.CasCity.AutoSelete = False
        Me.CasCity.DataSource = Nothing
        Me.CasCity.DisplayMember = Nothing
        Me.CasCity.Location = New System.Drawing.Point(246, 231)
        Me.CasCity.Name = "CasCity"
        Me.CasCity.SelectedIndex = -1
        Me.CasCity.SelectedItem = Nothing
        Me.CasCity.SelectedText = ""
        Me.CasCity.SelectedValue = CType(0, Short)
        Me.CasCity.Size = New System.Drawing.Size(182, 198)
        Me.CasCity.SNButtonVisible = False
        Me.CasCity.TabIndex = 15
        Me.CasCity.Title = "City"
        Me.CasCity.ValueMember = Nothing
        '
        'CasArea
        '
        Me.CasArea.AutoSelectIds = Nothing
        Me.CasArea.AutoSelectNames = Nothing
        Me.CasArea.AutoSelete = False
        Me.CasArea.DataSource = Nothing
        Me.CasArea.DisplayMember = Nothing
        Me.CasArea.Location = New System.Drawing.Point(434, 231)
        Me.CasArea.Name = "CasArea"
        Me.CasArea.SelectedIndex = -1
        Me.CasArea.SelectedItem = Nothing
        Me.CasArea.SelectedText = ""
        Me.CasArea.SelectedValue = CType(0, Short)
        Me.CasArea.Size = New System.Drawing.Size(169, 198)
        Me.CasArea.SNButtonVisible = False
        Me.CasArea.TabIndex = 16
        Me.CasArea.Title = "Area"
        Me.CasArea.ValueMember = Nothing
        '
        'casSalesMan
        '
        Me.casSalesMan.AutoSelectIds = Nothing
        Me.casSalesMan.AutoSelectNames = Nothing
        Me.casSalesMan.AutoSelete = False
        Me.casSalesMan.DataSource = Nothing
        Me.casSalesMan.DisplayMember = Nothing
        Me.casSalesMan.Location = New System.Drawing.Point(609, 231)
        Me.casSalesMan.Name = "casSalesMan"
        Me.casSalesMan.SelectedIndex = -1
        Me.casSalesMan.SelectedItem = Nothing
        Me.casSalesMan.SelectedText = ""
        Me.casSalesMan.SelectedValue = CType(0, Short)
        Me.casSalesMan.Size = New System.Drawing.Size(183, 198)
        Me.casSalesMan.SNButtonVisible = False
        Me.casSalesMan.TabIndex = 17
        Me.casSalesMan.Title = "Sales Man"
        Me.casSalesMan.ValueMember = Nothing
        '
        'txtPrintFrom
        '
        Me.txtPrintFrom.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtPrintFrom.AutoCompleteDataSource = Nothing
        Me.txtPrintFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtPrintFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtPrintFrom.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtPrintFrom.CaseConvert = TalvaDor.VTextBox.CaseConverter.Upper
        Me.txtPrintFrom.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPrintFrom.Compulsory = False
        Me.txtPrintFrom.ConvertToSentenceCase = False
        Me.txtPrintFrom.DecimalPalces = 0
        Me.txtPrintFrom.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtPrintFrom.Location = New System.Drawing.Point(142, 242)
        Me.txtPrintFrom.MaxLimit = 3
        Me.txtPrintFrom.MinLimit = 3
        Me.txtPrintFrom.MultiLine = False
        Me.txtPrintFrom.Name = "txtPrintFrom"
        Me.txtPrintFrom.Negative = False
        Me.txtPrintFrom.OnlyNumeric = True
        Me.txtPrintFrom.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPrintFrom.ReadOnly = False
        Me.txtPrintFrom.ShortcutsEnabled = True
        Me.txtPrintFrom.Size = New System.Drawing.Size(45, 23)
        Me.txtPrintFrom.SpecialChar = False
        Me.txtPrintFrom.TabIndex = 14
        Me.txtPrintFrom.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPrintFrom.TextMaxLenght = 2
        Me.txtPrintFrom.WordWrap = True
        '
        'lblStartPrintFrom
        '
        Me.lblStartPrintFrom.AutoSize = True
        Me.lblStartPrintFrom.BackColor = System.Drawing.Color.Transparent
        Me.lblStartPrintFrom.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblStartPrintFrom.Location = New System.Drawing.Point(24, 244)
        Me.lblStartPrintFrom.Name = "lblStartPrintFrom"
        Me.lblStartPrintFrom.Size = New System.Drawing.Size(112, 15)
        Me.lblStartPrintFrom.TabIndex = 223
        Me.lblStartPrintFrom.Text = "Start Printing From"
        Me.lblStartPrintFrom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'grpFormat
        '
        Me.grpFormat.Controls.Add(Me.rbt8x2)
        Me.grpFormat.Controls.Add(Me.rbt8x3)
        Me.grpFormat.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        Me.grpFormat.Location = New System.Drawing.Point(25, 298)
        Me.grpFormat.Name = "grpFormat"
        Me.grpFormat.Size = New System.Drawing.Size(173, 45)
        Me.grpFormat.TabIndex = 224
        Me.grpFormat.TabStop = False
        Me.grpFormat.Text = "Format"
        '
        'rbt8x2
        '
        Me.rbt8x2.AutoSize = True
        Me.rbt8x2.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbt8x2.Location = New System.Drawing.Point(99, 19)
        Me.rbt8x2.Name = "rbt8x2"
        Me.rbt8x2.Size = New System.Drawing.Size(54, 19)
        Me.rbt8x2.TabIndex = 2
        Me.rbt8x2.Text = "8 X 2"
        Me.rbt8x2.UseVisualStyleBackColor = True
        '
        'rbt8x3
        '
        Me.rbt8x3.AutoSize = True
        Me.rbt8x3.Checked = True
        Me.rbt8x3.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbt8x3.Location = New System.Drawing.Point(14, 19)
        Me.rbt8x3.Name = "rbt8x3"
        Me.rbt8x3.Size = New System.Drawing.Size(54, 19)
        Me.rbt8x3.TabIndex = 1
        Me.rbt8x3.TabStop = True
        Me.rbt8x3.Text = "8 X 3"
        Me.rbt8x3.UseVisualStyleBackColor = True
        '
        'txtNoOfCopies
        '
        Me.txtNoOfCopies.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtNoOfCopies.AutoCompleteDataSource = Nothing
        Me.txtNoOfCopies.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtNoOfCopies.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtNoOfCopies.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtNoOfCopies.CaseConvert = TalvaDor.VTextBox.CaseConverter.Upper
        Me.txtNoOfCopies.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtNoOfCopies.Compulsory = False
        Me.txtNoOfCopies.ConvertToSentenceCase = False
        Me.txtNoOfCopies.DecimalPalces = 0
        Me.txtNoOfCopies.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtNoOfCopies.Location = New System.Drawing.Point(142, 270)
        Me.txtNoOfCopies.MaxLimit = 3
        Me.txtNoOfCopies.MinLimit = 3
        Me.txtNoOfCopies.MultiLine = False
        Me.txtNoOfCopies.Name = "txtNoOfCopies"
        Me.txtNoOfCopies.Negative = False
        Me.txtNoOfCopies.OnlyNumeric = True
        Me.txtNoOfCopies.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtNoOfCopies.ReadOnly = False
        Me.txtNoOfCopies.ShortcutsEnabled = True
        Me.txtNoOfCopies.Size = New System.Drawing.Size(45, 23)
        Me.txtNoOfCopies.SpecialChar = False
        Me.txtNoOfCopies.TabIndex = 15
        Me.txtNoOfCopies.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtNoOfCopies.TextMaxLenght = 3
        Me.txtNoOfCopies.WordWrap = True
        '
        'lblNoOfCopies
        '
        Me.lblNoOfCopies.AutoSize = True
        Me.lblNoOfCopies.BackColor = System.Drawing.Color.Transparent
        Me.lblNoOfCopies.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblNoOfCopies.Location = New System.Drawing.Point(38, 272)
        Me.lblNoOfCopies.Name = "lblNoOfCopies"
        Me.lblNoOfCopies.Size = New System.Drawing.Size(98, 15)
        Me.lblNoOfCopies.TabIndex = 226
        Me.lblNoOfCopies.Text = "Number of copies"
        Me.lblNoOfCopies.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRatingfrm
        '
        Me.txtRatingfrm.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtRatingfrm.AutoCompleteDataSource = Nothing
        Me.txtRatingfrm.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtRatingfrm.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtRatingfrm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtRatingfrm.CaseConvert = TalvaDor.VTextBox.CaseConverter.Upper
        Me.txtRatingfrm.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRatingfrm.Compulsory = False
        Me.txtRatingfrm.ConvertToSentenceCase = False
        Me.txtRatingfrm.DecimalPalces = 0
        Me.txtRatingfrm.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtRatingfrm.Location = New System.Drawing.Point(113, 379)
        Me.txtRatingfrm.MaxLimit = 3
        Me.txtRatingfrm.MinLimit = 3
        Me.txtRatingfrm.MultiLine = False
        Me.txtRatingfrm.Name = "txtRatingfrm"
        Me.txtRatingfrm.Negative = False
        Me.txtRatingfrm.OnlyNumeric = True
        Me.txtRatingfrm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtRatingfrm.ReadOnly = False
        Me.txtRatingfrm.ShortcutsEnabled = True
        Me.txtRatingfrm.Size = New System.Drawing.Size(53, 23)
        Me.txtRatingfrm.SpecialChar = False
        Me.txtRatingfrm.TabIndex = 3
        Me.txtRatingfrm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRatingfrm.TextMaxLenght = 10
        Me.txtRatingfrm.WordWrap = True
        '
        'lblFideFrm
        '
        Me.lblFideFrm.AutoSize = True
        Me.lblFideFrm.BackColor = System.Drawing.Color.Transparent
        Me.lblFideFrm.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblFideFrm.Location = New System.Drawing.Point(13, 381)
        Me.lblFideFrm.Name = "lblFideFrm"
        Me.lblFideFrm.Size = New System.Drawing.Size(99, 15)
        Me.lblFideFrm.TabIndex = 230
        Me.lblFideFrm.Text = "Fide Rating From"
        Me.lblFideFrm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAgefrm
        '
        Me.txtAgefrm.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtAgefrm.AutoCompleteDataSource = Nothing
        Me.txtAgefrm.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtAgefrm.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtAgefrm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtAgefrm.CaseConvert = TalvaDor.VTextBox.CaseConverter.Upper
        Me.txtAgefrm.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAgefrm.Compulsory = False
        Me.txtAgefrm.ConvertToSentenceCase = False
        Me.txtAgefrm.DecimalPalces = 0
        Me.txtAgefrm.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtAgefrm.Location = New System.Drawing.Point(113, 351)
        Me.txtAgefrm.MaxLimit = 3
        Me.txtAgefrm.MinLimit = 3
        Me.txtAgefrm.MultiLine = False
        Me.txtAgefrm.Name = "txtAgefrm"
        Me.txtAgefrm.Negative = False
        Me.txtAgefrm.OnlyNumeric = True
        Me.txtAgefrm.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAgefrm.ReadOnly = False
        Me.txtAgefrm.ShortcutsEnabled = True
        Me.txtAgefrm.Size = New System.Drawing.Size(53, 23)
        Me.txtAgefrm.SpecialChar = False
        Me.txtAgefrm.TabIndex = 1
        Me.txtAgefrm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAgefrm.TextMaxLenght = 2
        Me.txtAgefrm.WordWrap = True
        '
        'lblAgeFrm
        '
        Me.lblAgeFrm.AutoSize = True
        Me.lblAgeFrm.BackColor = System.Drawing.Color.Transparent
        Me.lblAgeFrm.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblAgeFrm.Location = New System.Drawing.Point(41, 353)
        Me.lblAgeFrm.Name = "lblAgeFrm"
        Me.lblAgeFrm.Size = New System.Drawing.Size(58, 15)
        Me.lblAgeFrm.TabIndex = 229
        Me.lblAgeFrm.Text = "Age From"
        Me.lblAgeFrm.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRatingTo
        '
        Me.txtRatingTo.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtRatingTo.AutoCompleteDataSource = Nothing
        Me.txtRatingTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtRatingTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtRatingTo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtRatingTo.CaseConvert = TalvaDor.VTextBox.CaseConverter.Upper
        Me.txtRatingTo.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRatingTo.Compulsory = False
        Me.txtRatingTo.ConvertToSentenceCase = False
        Me.txtRatingTo.DecimalPalces = 0
        Me.txtRatingTo.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtRatingTo.Location = New System.Drawing.Point(191, 380)
        Me.txtRatingTo.MaxLimit = 3
        Me.txtRatingTo.MinLimit = 3
        Me.txtRatingTo.MultiLine = False
        Me.txtRatingTo.Name = "txtRatingTo"
        Me.txtRatingTo.Negative = False
        Me.txtRatingTo.OnlyNumeric = True
        Me.txtRatingTo.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtRatingTo.ReadOnly = False
        Me.txtRatingTo.ShortcutsEnabled = True
        Me.txtRatingTo.Size = New System.Drawing.Size(53, 23)
        Me.txtRatingTo.SpecialChar = False
        Me.txtRatingTo.TabIndex = 4
        Me.txtRatingTo.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRatingTo.TextMaxLenght = 10
        Me.txtRatingTo.WordWrap = True
        '
        'lblfideTo
        '
        Me.lblfideTo.AutoSize = True
        Me.lblfideTo.BackColor = System.Drawing.Color.Transparent
        Me.lblfideTo.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblfideTo.Location = New System.Drawing.Point(169, 382)
        Me.lblfideTo.Name = "lblfideTo"
        Me.lblfideTo.Size = New System.Drawing.Size(20, 15)
        Me.lblfideTo.TabIndex = 234
        Me.lblfideTo.Text = "To"
        Me.lblfideTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtAgeto
        '
        Me.txtAgeto.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtAgeto.AutoCompleteDataSource = Nothing
        Me.txtAgeto.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtAgeto.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtAgeto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtAgeto.CaseConvert = TalvaDor.VTextBox.CaseConverter.Upper
        Me.txtAgeto.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAgeto.Compulsory = False
        Me.txtAgeto.ConvertToSentenceCase = False
        Me.txtAgeto.DecimalPalces = 0
        Me.txtAgeto.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.txtAgeto.Location = New System.Drawing.Point(191, 351)
        Me.txtAgeto.MaxLimit = 3
        Me.txtAgeto.MinLimit = 3
        Me.txtAgeto.MultiLine = False
        Me.txtAgeto.Name = "txtAgeto"
        Me.txtAgeto.Negative = False
        Me.txtAgeto.OnlyNumeric = True
        Me.txtAgeto.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAgeto.ReadOnly = False
        Me.txtAgeto.ShortcutsEnabled = True
        Me.txtAgeto.Size = New System.Drawing.Size(53, 23)
        Me.txtAgeto.SpecialChar = False
        Me.txtAgeto.TabIndex = 2
        Me.txtAgeto.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtAgeto.TextMaxLenght = 2
        Me.txtAgeto.WordWrap = True
        '
        'lblAgeTo
        '
        Me.lblAgeTo.AutoSize = True
        Me.lblAgeTo.BackColor = System.Drawing.Color.Transparent
        Me.lblAgeTo.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblAgeTo.Location = New System.Drawing.Point(169, 353)
        Me.lblAgeTo.Name = "lblAgeTo"
        Me.lblAgeTo.Size = New System.Drawing.Size(20, 15)
        Me.lblAgeTo.TabIndex = 233
        Me.lblAgeTo.Text = "To"
        Me.lblAgeTo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(719, 708)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "&OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(802, 708)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'grpEmailList
        '
        Me.grpEmailList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpEmailList.Controls.Add(Me.txtEmail)
        Me.grpEmailList.Location = New System.Drawing.Point(7, 7)
        Me.grpEmailList.Name = "grpEmailList"
        Me.grpEmailList.Size = New System.Drawing.Size(874, 699)
        Me.grpEmailList.TabIndex = 205
        Me.grpEmailList.TabStop = False
        Me.grpEmailList.Text = "EmailID List"
        '
        'txtEmail
        '
        Me.txtEmail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEmail.Location = New System.Drawing.Point(10, 27)
        Me.txtEmail.Multiline = True
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtEmail.Size = New System.Drawing.Size(868, 680)
        Me.txtEmail.TabIndex = 204
        '
        'PnlServiceExcise
        '
        Me.PnlServiceExcise.Controls.Add(Me.Panel1)
        Me.PnlServiceExcise.Controls.Add(Me.Label1)
        Me.PnlServiceExcise.Controls.Add(Me.lblReturn)
        Me.PnlServiceExcise.Controls.Add(Me.cmbType)
        Me.PnlServiceExcise.Controls.Add(Me.cmbReturn)
        Me.PnlServiceExcise.Controls.Add(Me.cmbSSI)
        Me.PnlServiceExcise.Controls.Add(Me.Label2)
        Me.PnlServiceExcise.Location = New System.Drawing.Point(246, 451)
        Me.PnlServiceExcise.Name = "PnlServiceExcise"
        Me.PnlServiceExcise.Size = New System.Drawing.Size(546, 128)
        Me.PnlServiceExcise.TabIndex = 242
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ChkAllRevenue)
        Me.Panel1.Controls.Add(Me.chkRev)
        Me.Panel1.Controls.Add(Me.ChkNoRevenue)
        Me.Panel1.Location = New System.Drawing.Point(14, 49)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(168, 65)
        Me.Panel1.TabIndex = 242
        '
        'ChkAllRevenue
        '
        Me.ChkAllRevenue.AutoSize = True
        Me.ChkAllRevenue.Checked = True
        Me.ChkAllRevenue.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkAllRevenue.Location = New System.Drawing.Point(6, 41)
        Me.ChkAllRevenue.Name = "ChkAllRevenue"
        Me.ChkAllRevenue.Size = New System.Drawing.Size(41, 19)
        Me.ChkAllRevenue.TabIndex = 245
        Me.ChkAllRevenue.TabStop = True
        Me.ChkAllRevenue.Text = "All"
        Me.ChkAllRevenue.UseVisualStyleBackColor = True
        '
        'chkRev
        '
        Me.chkRev.AutoSize = True
        Me.chkRev.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRev.Location = New System.Drawing.Point(6, 4)
        Me.chkRev.Name = "chkRev"
        Me.chkRev.Size = New System.Drawing.Size(145, 19)
        Me.chkRev.TabIndex = 243
        Me.chkRev.TabStop = True
        Me.chkRev.Text = "Revenue above one cr.?"
        Me.chkRev.UseVisualStyleBackColor = True
        '
        'ChkNoRevenue
        '
        Me.ChkNoRevenue.AutoSize = True
        Me.ChkNoRevenue.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkNoRevenue.Location = New System.Drawing.Point(6, 22)
        Me.ChkNoRevenue.Name = "ChkNoRevenue"
        Me.ChkNoRevenue.Size = New System.Drawing.Size(148, 19)
        Me.ChkNoRevenue.TabIndex = 244
        Me.ChkNoRevenue.TabStop = True
        Me.ChkNoRevenue.Text = "Revenue Below one cr.?"
        Me.ChkNoRevenue.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(11, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 21)
        Me.Label1.TabIndex = 236
        Me.Label1.Text = "Type"
        '
        'lblReturn
        '
        Me.lblReturn.BackColor = System.Drawing.Color.Transparent
        Me.lblReturn.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblReturn.Location = New System.Drawing.Point(188, 55)
        Me.lblReturn.Name = "lblReturn"
        Me.lblReturn.Size = New System.Drawing.Size(88, 20)
        Me.lblReturn.TabIndex = 241
        Me.lblReturn.Text = "Excise Return"
        '
        'cmbType
        '
        Me.cmbType.AutoSize = True
        Me.cmbType.BtnRefreshTabStop = False
        Me.cmbType.BtnRefreshVisible = False
        Me.cmbType.ButtonFlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbType.cmbFont = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbType.CmbReadOnly = True
        Me.cmbType.Compulsory = False
        Me.cmbType.DataSource = Nothing
        Me.cmbType.DisplayMember = ""
        Me.cmbType.flatstyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbType.Location = New System.Drawing.Point(53, 18)
        Me.cmbType.MaxDropDownItems = 8
        Me.cmbType.Name = "cmbType"
        Me.cmbType.SelectedIndex = -1
        Me.cmbType.SelectedIntValue = 0
        Me.cmbType.SelectedItem = Nothing
        Me.cmbType.SelectedStringValue = ""
        Me.cmbType.SelectedText = ""
        Me.cmbType.SelectedValue = Nothing
        Me.cmbType.Size = New System.Drawing.Size(161, 31)
        Me.cmbType.TabIndex = 205
        Me.cmbType.TextInCombo = ""
        Me.cmbType.ValueMember = ""
        '
        'cmbReturn
        '
        Me.cmbReturn.AutoSize = True
        Me.cmbReturn.BtnRefreshTabStop = False
        Me.cmbReturn.BtnRefreshVisible = False
        Me.cmbReturn.ButtonFlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbReturn.cmbFont = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbReturn.CmbReadOnly = True
        Me.cmbReturn.Compulsory = False
        Me.cmbReturn.DataSource = Nothing
        Me.cmbReturn.DisplayMember = ""
        Me.cmbReturn.flatstyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbReturn.Location = New System.Drawing.Point(278, 53)
        Me.cmbReturn.MaxDropDownItems = 8
        Me.cmbReturn.Name = "cmbReturn"
        Me.cmbReturn.SelectedIndex = -1
        Me.cmbReturn.SelectedIntValue = 0
        Me.cmbReturn.SelectedItem = Nothing
        Me.cmbReturn.SelectedStringValue = ""
        Me.cmbReturn.SelectedText = ""
        Me.cmbReturn.SelectedValue = Nothing
        Me.cmbReturn.Size = New System.Drawing.Size(172, 31)
        Me.cmbReturn.TabIndex = 240
        Me.cmbReturn.TextInCombo = ""
        Me.cmbReturn.ValueMember = ""
        '
        'cmbSSI
        '
        Me.cmbSSI.AutoSize = True
        Me.cmbSSI.BtnRefreshTabStop = False
        Me.cmbSSI.BtnRefreshVisible = False
        Me.cmbSSI.ButtonFlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbSSI.cmbFont = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSSI.CmbReadOnly = True
        Me.cmbSSI.Compulsory = False
        Me.cmbSSI.DataSource = Nothing
        Me.cmbSSI.DisplayMember = ""
        Me.cmbSSI.flatstyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbSSI.Location = New System.Drawing.Point(259, 18)
        Me.cmbSSI.MaxDropDownItems = 8
        Me.cmbSSI.Name = "cmbSSI"
        Me.cmbSSI.SelectedIndex = -1
        Me.cmbSSI.SelectedIntValue = 0
        Me.cmbSSI.SelectedItem = Nothing
        Me.cmbSSI.SelectedStringValue = ""
        Me.cmbSSI.SelectedText = ""
        Me.cmbSSI.SelectedValue = Nothing
        Me.cmbSSI.Size = New System.Drawing.Size(178, 31)
        Me.cmbSSI.TabIndex = 237
        Me.cmbSSI.TextInCombo = ""
        Me.cmbSSI.ValueMember = ""
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(232, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 21)
        Me.Label2.TabIndex = 238
        Me.Label2.Text = "SSI"
        '
        'PanData
        '
        Me.PanData.Controls.Add(Me.grpEmailList)
        Me.PanData.Controls.Add(Me.btnCancel)
        Me.PanData.Controls.Add(Me.btnOK)
        Me.PanData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PanData.Location = New System.Drawing.Point(0, 0)
        Me.PanData.Name = "PanData"
        Me.PanData.Size = New System.Drawing.Size(888, 736)
        Me.PanData.TabIndex = 235
        '
        'frmAddressLabelBook
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(888, 736)
        Me.Controls.Add(Me.PnlServiceExcise)
        Me.Controls.Add(Me.txtRatingTo)
        Me.Controls.Add(Me.lblfideTo)
        Me.Controls.Add(Me.txtAgeto)
        Me.Controls.Add(Me.lblAgeTo)
        Me.Controls.Add(Me.txtRatingfrm)
        Me.Controls.Add(Me.lblFideFrm)
        Me.Controls.Add(Me.txtAgefrm)
        Me.Controls.Add(Me.lblAgeFrm)
        Me.Controls.Add(Me.txtNoOfCopies)
        Me.Controls.Add(Me.lblNoOfCopies)
        Me.Controls.Add(Me.grpFormat)
        Me.Controls.Add(Me.txtPrintFrom)
        Me.Controls.Add(Me.lblStartPrintFrom)
        Me.Controls.Add(Me.EWGACWithGroup)
        Me.Controls.Add(Me.lblRepCap)
        Me.Controls.Add(Me.lstGroup)
        Me.Controls.Add(Me.chkShowEmailList)
        Me.Controls.Add(Me.tblAddEdit)
        Me.Controls.Add(Me.criBuilder)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CasState)
        Me.Controls.Add(Me.casSalesMan)
        Me.Controls.Add(Me.CasArea)
        Me.Controls.Add(Me.CasCity)
        Me.Controls.Add(Me.PanData)
        Me.Name = "frmAddressLabelBook"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Address Book"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpFormat.ResumeLayout(False)
        Me.grpFormat.PerformLayout()
        Me.grpEmailList.ResumeLayout(False)
        Me.grpEmailList.PerformLayout()
        Me.PnlServiceExcise.ResumeLayout(False)
        Me.PnlServiceExcise.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PanData.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbtEmail As System.Windows.Forms.RadioButton
    Friend WithEvents rbtLabel As System.Windows.Forms.RadioButton
    Friend WithEvents criBuilder As TalvaDor.CriteriaBuilder
    Friend WithEvents tblAddEdit As prjctrlToolBarControl.ToolBarAddEditDeleteSave
    Friend WithEvents chkShowEmailList As System.Windows.Forms.CheckBox
    Friend WithEvents lstGroup As System.Windows.Forms.CheckedListBox
    Friend WithEvents lblRepCap As System.Windows.Forms.Label
    Friend WithEvents EWGACWithGroup As TalvaDor.EntityWithGroup
    Friend WithEvents CasState As TalvaDor.CheckedAllSelective
    Friend WithEvents CasCity As TalvaDor.CheckedAllSelective
    Friend WithEvents CasArea As TalvaDor.CheckedAllSelective
    Friend WithEvents casSalesMan As TalvaDor.CheckedAllSelective
    Friend WithEvents txtPrintFrom As TalvaDor.VTextBox
    Friend WithEvents lblStartPrintFrom As System.Windows.Forms.Label
    Friend WithEvents grpFormat As System.Windows.Forms.GroupBox
    Friend WithEvents rbt8x2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbt8x3 As System.Windows.Forms.RadioButton
    Friend WithEvents txtNoOfCopies As TalvaDor.VTextBox
    Friend WithEvents lblNoOfCopies As System.Windows.Forms.Label
    Friend WithEvents rbtMobile As System.Windows.Forms.RadioButton
    Friend WithEvents txtRatingfrm As TalvaDor.VTextBox
    Friend WithEvents lblFideFrm As System.Windows.Forms.Label
    Friend WithEvents txtAgefrm As TalvaDor.VTextBox
    Friend WithEvents lblAgeFrm As System.Windows.Forms.Label
    Friend WithEvents txtRatingTo As TalvaDor.VTextBox
    Friend WithEvents lblfideTo As System.Windows.Forms.Label
    Friend WithEvents txtAgeto As TalvaDor.VTextBox
    Friend WithEvents lblAgeTo As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents grpEmailList As System.Windows.Forms.GroupBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents PnlServiceExcise As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblReturn As System.Windows.Forms.Label
    Public WithEvents cmbType As TalvaDor.AutoCombo
    Public WithEvents cmbReturn As TalvaDor.AutoCombo
    Public WithEvents cmbSSI As TalvaDor.AutoCombo
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PanData As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ChkAllRevenue As System.Windows.Forms.RadioButton
    Friend WithEvents ChkNoRevenue As System.Windows.Forms.RadioButton
    Friend WithEvents chkRev As System.Windows.Forms.RadioButton
End Class
