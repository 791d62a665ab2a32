<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSendMail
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSendMail))
        Me.lblFromMail = New System.Windows.Forms.Label
        Me.txtFromAdd = New TalvaDor.VTextBox
        Me.txtToAdd = New TalvaDor.VTextBox
        Me.lblToMail = New System.Windows.Forms.Label
        Me.txtSubject = New TalvaDor.VTextBox
        Me.lblSubject = New System.Windows.Forms.Label
        Me.txtBody = New TalvaDor.VTextBox
        Me.lblBody = New System.Windows.Forms.Label
        Me.txtAttachment = New TalvaDor.VTextBox
        Me.btnInsert = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.PanelEmail = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.btnInsertIds = New System.Windows.Forms.Button
        Me.tblAddEdit = New System.Windows.Forms.ToolStrip
        Me.tsbtnAdd = New System.Windows.Forms.ToolStripButton
        Me.tsbtnEdit = New System.Windows.Forms.ToolStripButton
        Me.tsbtndelete = New System.Windows.Forms.ToolStripButton
        Me.tsbtnAddMore = New System.Windows.Forms.ToolStripButton
        Me.tsbtnSave = New System.Windows.Forms.ToolStripButton
        Me.tsbtnCancel = New System.Windows.Forms.ToolStripButton
        Me.tsbtnrefresh = New System.Windows.Forms.ToolStripButton
        Me.tsbtnExcel = New System.Windows.Forms.ToolStripButton
        Me.tsBtnEmail = New System.Windows.Forms.ToolStripButton
        Me.tsbtnmailoutlook = New System.Windows.Forms.ToolStripSplitButton
        Me.tsmOutlook = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOutlookExpress = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPEHelp = New System.Windows.Forms.ToolStripButton
        Me.tsbtnquit = New System.Windows.Forms.ToolStripButton
        Me.lblPass = New System.Windows.Forms.Label
        Me.txtPassword = New TalvaDor.VTextBox
        Me.txtSMTP = New TalvaDor.VTextBox
        Me.lblSMTP = New System.Windows.Forms.Label
        Me.btnAttachment = New System.Windows.Forms.Button
        Me.txtcc = New TalvaDor.VTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.MicrosoftOutlookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PanelEmail.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.tblAddEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblFromMail
        '
        Me.lblFromMail.AutoSize = True
        Me.lblFromMail.Location = New System.Drawing.Point(9, 32)
        Me.lblFromMail.Name = "lblFromMail"
        Me.lblFromMail.Size = New System.Drawing.Size(89, 15)
        Me.lblFromMail.TabIndex = 0
        Me.lblFromMail.Text = "From Address*"
        '
        'txtFromAdd
        '
        Me.txtFromAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtFromAdd.AutoCompleteDataSource = Nothing
        Me.txtFromAdd.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtFromAdd.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtFromAdd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFromAdd.CaseConvert = CType(0, Short)
        Me.txtFromAdd.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtFromAdd.Compulsory = False
        Me.txtFromAdd.ConvertToSentenceCase = False
        Me.txtFromAdd.DecimalPalces = 0
        Me.txtFromAdd.Location = New System.Drawing.Point(102, 29)
        Me.txtFromAdd.MaxLimit = 0
        Me.txtFromAdd.MinLimit = 0
        Me.txtFromAdd.MultiLine = False
        Me.txtFromAdd.Name = "txtFromAdd"
        Me.txtFromAdd.Negative = False
        Me.txtFromAdd.OnlyNumeric = False
        Me.txtFromAdd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFromAdd.ReadOnly = True
        Me.txtFromAdd.ShortcutsEnabled = True
        Me.txtFromAdd.Size = New System.Drawing.Size(250, 21)
        Me.txtFromAdd.SpecialChar = False
        Me.txtFromAdd.TabIndex = 0
        Me.txtFromAdd.TabStop = False
        Me.txtFromAdd.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtFromAdd.TextMaxLenght = 32767
        Me.txtFromAdd.WordWrap = True
        '
        'txtToAdd
        '
        Me.txtToAdd.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtToAdd.AutoCompleteDataSource = Nothing
        Me.txtToAdd.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtToAdd.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtToAdd.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtToAdd.CaseConvert = CType(0, Short)
        Me.txtToAdd.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtToAdd.Compulsory = False
        Me.txtToAdd.ConvertToSentenceCase = False
        Me.txtToAdd.DecimalPalces = 0
        Me.txtToAdd.Location = New System.Drawing.Point(102, 80)
        Me.txtToAdd.MaxLimit = 0
        Me.txtToAdd.MinLimit = 0
        Me.txtToAdd.MultiLine = False
        Me.txtToAdd.Name = "txtToAdd"
        Me.txtToAdd.Negative = False
        Me.txtToAdd.OnlyNumeric = False
        Me.txtToAdd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtToAdd.ReadOnly = False
        Me.txtToAdd.ShortcutsEnabled = True
        Me.txtToAdd.Size = New System.Drawing.Size(251, 21)
        Me.txtToAdd.SpecialChar = True
        Me.txtToAdd.TabIndex = 1
        Me.txtToAdd.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtToAdd.TextMaxLenght = 32767
        Me.txtToAdd.WordWrap = True
        '
        'lblToMail
        '
        Me.lblToMail.AutoSize = True
        Me.lblToMail.Location = New System.Drawing.Point(24, 82)
        Me.lblToMail.Name = "lblToMail"
        Me.lblToMail.Size = New System.Drawing.Size(73, 15)
        Me.lblToMail.TabIndex = 2
        Me.lblToMail.Text = "To Address*"
        '
        'txtSubject
        '
        Me.txtSubject.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtSubject.AutoCompleteDataSource = Nothing
        Me.txtSubject.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSubject.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSubject.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSubject.CaseConvert = CType(0, Short)
        Me.txtSubject.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtSubject.Compulsory = False
        Me.txtSubject.ConvertToSentenceCase = False
        Me.txtSubject.DecimalPalces = 0
        Me.txtSubject.Location = New System.Drawing.Point(102, 132)
        Me.txtSubject.MaxLimit = 0
        Me.txtSubject.MinLimit = 0
        Me.txtSubject.MultiLine = False
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Negative = False
        Me.txtSubject.OnlyNumeric = False
        Me.txtSubject.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSubject.ReadOnly = False
        Me.txtSubject.ShortcutsEnabled = True
        Me.txtSubject.Size = New System.Drawing.Size(552, 21)
        Me.txtSubject.SpecialChar = True
        Me.txtSubject.TabIndex = 9
        Me.txtSubject.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSubject.TextMaxLenght = 32767
        Me.txtSubject.WordWrap = True
        '
        'lblSubject
        '
        Me.lblSubject.AutoSize = True
        Me.lblSubject.Location = New System.Drawing.Point(46, 133)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(53, 15)
        Me.lblSubject.TabIndex = 4
        Me.lblSubject.Text = "Subject*"
        '
        'txtBody
        '
        Me.txtBody.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtBody.AutoCompleteDataSource = Nothing
        Me.txtBody.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtBody.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtBody.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBody.CaseConvert = CType(0, Short)
        Me.txtBody.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtBody.Compulsory = False
        Me.txtBody.ConvertToSentenceCase = False
        Me.txtBody.DecimalPalces = 0
        Me.txtBody.Location = New System.Drawing.Point(102, 231)
        Me.txtBody.MaxLimit = 0
        Me.txtBody.MinLimit = 0
        Me.txtBody.MultiLine = True
        Me.txtBody.Name = "txtBody"
        Me.txtBody.Negative = False
        Me.txtBody.OnlyNumeric = False
        Me.txtBody.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBody.ReadOnly = False
        Me.txtBody.ShortcutsEnabled = True
        Me.txtBody.Size = New System.Drawing.Size(335, 111)
        Me.txtBody.SpecialChar = True
        Me.txtBody.TabIndex = 11
        Me.txtBody.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBody.TextMaxLenght = 32767
        Me.txtBody.WordWrap = True
        '
        'lblBody
        '
        Me.lblBody.AutoSize = True
        Me.lblBody.Location = New System.Drawing.Point(42, 232)
        Me.lblBody.Name = "lblBody"
        Me.lblBody.Size = New System.Drawing.Size(57, 15)
        Me.lblBody.TabIndex = 6
        Me.lblBody.Text = "Contents"
        '
        'txtAttachment
        '
        Me.txtAttachment.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtAttachment.AutoCompleteDataSource = Nothing
        Me.txtAttachment.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtAttachment.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtAttachment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAttachment.CaseConvert = CType(0, Short)
        Me.txtAttachment.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtAttachment.Compulsory = False
        Me.txtAttachment.ConvertToSentenceCase = False
        Me.txtAttachment.DecimalPalces = 0
        Me.txtAttachment.Location = New System.Drawing.Point(102, 159)
        Me.txtAttachment.MaxLimit = 0
        Me.txtAttachment.MinLimit = 0
        Me.txtAttachment.MultiLine = True
        Me.txtAttachment.Name = "txtAttachment"
        Me.txtAttachment.Negative = False
        Me.txtAttachment.OnlyNumeric = False
        Me.txtAttachment.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAttachment.ReadOnly = True
        Me.txtAttachment.ShortcutsEnabled = True
        Me.txtAttachment.Size = New System.Drawing.Size(552, 67)
        Me.txtAttachment.SpecialChar = False
        Me.txtAttachment.TabIndex = 4
        Me.txtAttachment.TabStop = False
        Me.txtAttachment.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAttachment.TextMaxLenght = 32767
        Me.txtAttachment.WordWrap = True
        '
        'btnInsert
        '
        Me.btnInsert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnInsert.Location = New System.Drawing.Point(358, 79)
        Me.btnInsert.Name = "btnInsert"
        Me.btnInsert.Size = New System.Drawing.Size(55, 23)
        Me.btnInsert.TabIndex = 2
        Me.btnInsert.Text = "&Insert"
        Me.btnInsert.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(419, 85)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(174, 15)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Addresses from Address Book"
        '
        'PanelEmail
        '
        Me.PanelEmail.Controls.Add(Me.Panel3)
        Me.PanelEmail.Controls.Add(Me.Panel2)
        Me.PanelEmail.Location = New System.Drawing.Point(358, 79)
        Me.PanelEmail.Name = "PanelEmail"
        Me.PanelEmail.Size = New System.Drawing.Size(401, 200)
        Me.PanelEmail.TabIndex = 3
        Me.PanelEmail.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.DataGridView1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 32)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(401, 168)
        Me.Panel3.TabIndex = 7
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Arial", 9.0!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Gainsboro
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 9.0!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.Size = New System.Drawing.Size(401, 168)
        Me.DataGridView1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.btnInsertIds)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(401, 32)
        Me.Panel2.TabIndex = 4
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(117, 6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(62, 23)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "&Cancel"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'btnInsertIds
        '
        Me.btnInsertIds.Location = New System.Drawing.Point(38, 6)
        Me.btnInsertIds.Name = "btnInsertIds"
        Me.btnInsertIds.Size = New System.Drawing.Size(62, 23)
        Me.btnInsertIds.TabIndex = 5
        Me.btnInsertIds.Text = "&OK"
        Me.btnInsertIds.UseVisualStyleBackColor = True
        '
        'tblAddEdit
        '
        Me.tblAddEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnAdd, Me.tsbtnEdit, Me.tsbtndelete, Me.tsbtnAddMore, Me.tsbtnSave, Me.tsbtnCancel, Me.tsbtnrefresh, Me.tsbtnExcel, Me.tsBtnEmail, Me.tsbtnmailoutlook, Me.tsmPEHelp, Me.tsbtnquit})
        Me.tblAddEdit.Location = New System.Drawing.Point(0, 0)
        Me.tblAddEdit.Name = "tblAddEdit"
        Me.tblAddEdit.Size = New System.Drawing.Size(821, 25)
        Me.tblAddEdit.TabIndex = 219
        Me.tblAddEdit.Text = "ToolStrip1"
        Me.tblAddEdit.ShowItemToolTips = False
        '
        'tsbtnAdd
        '
        Me.tsbtnAdd.Image = CType(resources.GetObject("tsbtnAdd.Image"), System.Drawing.Image)
        Me.tsbtnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnAdd.Name = "tsbtnAdd"
        Me.tsbtnAdd.Size = New System.Drawing.Size(49, 22)
        Me.tsbtnAdd.Text = "&Add"
        Me.tsbtnAdd.Visible = False
        '
        'tsbtnEdit
        '
        Me.tsbtnEdit.Image = CType(resources.GetObject("tsbtnEdit.Image"), System.Drawing.Image)
        Me.tsbtnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnEdit.Name = "tsbtnEdit"
        Me.tsbtnEdit.Size = New System.Drawing.Size(47, 22)
        Me.tsbtnEdit.Text = "&Edit"
        Me.tsbtnEdit.Visible = False
        '
        'tsbtndelete
        '
        Me.tsbtndelete.Image = CType(resources.GetObject("tsbtndelete.Image"), System.Drawing.Image)
        Me.tsbtndelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtndelete.Name = "tsbtndelete"
        Me.tsbtndelete.Size = New System.Drawing.Size(60, 22)
        Me.tsbtndelete.Text = "&Delete"
        Me.tsbtndelete.Visible = False
        '
        'tsbtnAddMore
        '
        Me.tsbtnAddMore.Image = CType(resources.GetObject("tsbtnAddMore.Image"), System.Drawing.Image)
        Me.tsbtnAddMore.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnAddMore.Name = "tsbtnAddMore"
        Me.tsbtnAddMore.Size = New System.Drawing.Size(80, 22)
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
        Me.tsbtnSave.Visible = False
        '
        'tsbtnCancel
        '
        Me.tsbtnCancel.Image = CType(resources.GetObject("tsbtnCancel.Image"), System.Drawing.Image)
        Me.tsbtnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnCancel.Name = "tsbtnCancel"
        Me.tsbtnCancel.Size = New System.Drawing.Size(63, 22)
        Me.tsbtnCancel.Text = "&Cancel"
        Me.tsbtnCancel.Visible = False
        '
        'tsbtnrefresh
        '
        Me.tsbtnrefresh.Image = CType(resources.GetObject("tsbtnrefresh.Image"), System.Drawing.Image)
        Me.tsbtnrefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnrefresh.Name = "tsbtnrefresh"
        Me.tsbtnrefresh.Size = New System.Drawing.Size(66, 22)
        Me.tsbtnrefresh.Text = "&Refresh"
        '
        'tsbtnExcel
        '
        Me.tsbtnExcel.Image = CType(resources.GetObject("tsbtnExcel.Image"), System.Drawing.Image)
        Me.tsbtnExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnExcel.Name = "tsbtnExcel"
        Me.tsbtnExcel.Size = New System.Drawing.Size(53, 22)
        Me.tsbtnExcel.Text = "&Excel"
        Me.tsbtnExcel.Visible = False
        '
        'tsBtnEmail
        '
        Me.tsBtnEmail.Image = CType(resources.GetObject("tsBtnEmail.Image"), System.Drawing.Image)
        Me.tsBtnEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBtnEmail.Name = "tsBtnEmail"
        Me.tsBtnEmail.Size = New System.Drawing.Size(50, 22)
        Me.tsBtnEmail.Text = "Mai&l"
        '
        'tsbtnmailoutlook
        '
        Me.tsbtnmailoutlook.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOutlook, Me.tsmOutlookExpress})
        Me.tsbtnmailoutlook.Image = CType(resources.GetObject("tsbtnmailoutlook.Image"), System.Drawing.Image)
        Me.tsbtnmailoutlook.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnmailoutlook.Name = "tsbtnmailoutlook"
        Me.tsbtnmailoutlook.Size = New System.Drawing.Size(108, 22)
        Me.tsbtnmailoutlook.Text = "Mail Outlook"
        '
        'tsmOutlook
        '
        Me.tsmOutlook.Name = "tsmOutlook"
        Me.tsmOutlook.Size = New System.Drawing.Size(171, 22)
        Me.tsmOutlook.Text = "Microsoft Outlook"
        Me.tsmOutlook.Visible = False
        '
        'tsmOutlookExpress
        '
        Me.tsmOutlookExpress.Name = "tsmOutlookExpress"
        Me.tsmOutlookExpress.Size = New System.Drawing.Size(171, 22)
        Me.tsmOutlookExpress.Text = "Outlook Express"
        Me.tsmOutlookExpress.Visible = False
        '
        'tsmPEHelp
        '
        Me.tsmPEHelp.Image = CType(resources.GetObject("tsmPEHelp.Image"), System.Drawing.Image)
        Me.tsmPEHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmPEHelp.Name = "tsmPEHelp"
        Me.tsmPEHelp.Size = New System.Drawing.Size(52, 22)
        Me.tsmPEHelp.Text = "Help"
        '
        'tsbtnquit
        '
        Me.tsbtnquit.Image = CType(resources.GetObject("tsbtnquit.Image"), System.Drawing.Image)
        Me.tsbtnquit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnquit.Name = "tsbtnquit"
        Me.tsbtnquit.Size = New System.Drawing.Size(50, 22)
        Me.tsbtnquit.Text = "&Quit"
        '
        'lblPass
        '
        Me.lblPass.AutoSize = True
        Me.lblPass.Location = New System.Drawing.Point(31, 57)
        Me.lblPass.Name = "lblPass"
        Me.lblPass.Size = New System.Drawing.Size(68, 15)
        Me.lblPass.TabIndex = 221
        Me.lblPass.Text = "Password*"
        '
        'txtPassword
        '
        Me.txtPassword.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtPassword.AutoCompleteDataSource = Nothing
        Me.txtPassword.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtPassword.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPassword.CaseConvert = CType(15, Short)
        Me.txtPassword.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtPassword.Compulsory = False
        Me.txtPassword.ConvertToSentenceCase = False
        Me.txtPassword.DecimalPalces = 0
        Me.txtPassword.Location = New System.Drawing.Point(102, 53)
        Me.txtPassword.MaxLimit = 15
        Me.txtPassword.MinLimit = 15
        Me.txtPassword.MultiLine = False
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.Negative = False
        Me.txtPassword.OnlyNumeric = False
        Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPassword.ReadOnly = False
        Me.txtPassword.ShortcutsEnabled = True
        Me.txtPassword.Size = New System.Drawing.Size(133, 21)
        Me.txtPassword.SpecialChar = True
        Me.txtPassword.TabIndex = 0
        Me.txtPassword.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtPassword.TextMaxLenght = 15
        Me.txtPassword.WordWrap = True
        '
        'txtSMTP
        '
        Me.txtSMTP.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtSMTP.AutoCompleteDataSource = Nothing
        Me.txtSMTP.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtSMTP.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtSMTP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSMTP.CaseConvert = CType(0, Short)
        Me.txtSMTP.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtSMTP.Compulsory = False
        Me.txtSMTP.ConvertToSentenceCase = False
        Me.txtSMTP.DecimalPalces = 0
        Me.txtSMTP.Location = New System.Drawing.Point(404, 29)
        Me.txtSMTP.MaxLimit = 0
        Me.txtSMTP.MinLimit = 0
        Me.txtSMTP.MultiLine = False
        Me.txtSMTP.Name = "txtSMTP"
        Me.txtSMTP.Negative = False
        Me.txtSMTP.OnlyNumeric = False
        Me.txtSMTP.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtSMTP.ReadOnly = True
        Me.txtSMTP.ShortcutsEnabled = True
        Me.txtSMTP.Size = New System.Drawing.Size(250, 21)
        Me.txtSMTP.SpecialChar = False
        Me.txtSMTP.TabIndex = 225
        Me.txtSMTP.TabStop = False
        Me.txtSMTP.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtSMTP.TextMaxLenght = 32767
        Me.txtSMTP.WordWrap = True
        '
        'lblSMTP
        '
        Me.lblSMTP.AutoSize = True
        Me.lblSMTP.Location = New System.Drawing.Point(358, 32)
        Me.lblSMTP.Name = "lblSMTP"
        Me.lblSMTP.Size = New System.Drawing.Size(44, 15)
        Me.lblSMTP.TabIndex = 224
        Me.lblSMTP.Text = "SMTP*"
        '
        'btnAttachment
        '
        Me.btnAttachment.Location = New System.Drawing.Point(12, 158)
        Me.btnAttachment.Name = "btnAttachment"
        Me.btnAttachment.Size = New System.Drawing.Size(87, 23)
        Me.btnAttachment.TabIndex = 10
        Me.btnAttachment.Text = "&Attachment.."
        Me.btnAttachment.UseVisualStyleBackColor = True
        '
        'txtcc
        '
        Me.txtcc.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtcc.AutoCompleteDataSource = Nothing
        Me.txtcc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.txtcc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.txtcc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtcc.CaseConvert = CType(0, Short)
        Me.txtcc.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtcc.Compulsory = False
        Me.txtcc.ConvertToSentenceCase = False
        Me.txtcc.DecimalPalces = 0
        Me.txtcc.Location = New System.Drawing.Point(102, 105)
        Me.txtcc.MaxLimit = 0
        Me.txtcc.MinLimit = 0
        Me.txtcc.MultiLine = False
        Me.txtcc.Name = "txtcc"
        Me.txtcc.Negative = False
        Me.txtcc.OnlyNumeric = False
        Me.txtcc.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtcc.ReadOnly = False
        Me.txtcc.ShortcutsEnabled = True
        Me.txtcc.Size = New System.Drawing.Size(251, 21)
        Me.txtcc.SpecialChar = True
        Me.txtcc.TabIndex = 226
        Me.txtcc.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtcc.TextMaxLenght = 32767
        Me.txtcc.WordWrap = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(70, 109)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 15)
        Me.Label2.TabIndex = 227
        Me.Label2.Text = "CC"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(419, 111)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(174, 15)
        Me.Label3.TabIndex = 229
        Me.Label3.Text = "Addresses from Address Book"
        '
        'Button1
        '
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Location = New System.Drawing.Point(358, 106)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(55, 23)
        Me.Button1.TabIndex = 228
        Me.Button1.Text = "&Insert"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'MicrosoftOutlookToolStripMenuItem
        '
        Me.MicrosoftOutlookToolStripMenuItem.Name = "MicrosoftOutlookToolStripMenuItem"
        Me.MicrosoftOutlookToolStripMenuItem.Size = New System.Drawing.Size(171, 22)
        Me.MicrosoftOutlookToolStripMenuItem.Text = "Microsoft Outlook"
        '
        'frmSendMail
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = My.MySettings.Default.BackColor
        Me.ClientSize = New System.Drawing.Size(821, 375)
        Me.Controls.Add(Me.txtcc)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnAttachment)
        Me.Controls.Add(Me.txtSMTP)
        Me.Controls.Add(Me.lblSMTP)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.lblPass)
        Me.Controls.Add(Me.tblAddEdit)
        Me.Controls.Add(Me.PanelEmail)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnInsert)
        Me.Controls.Add(Me.txtAttachment)
        Me.Controls.Add(Me.txtBody)
        Me.Controls.Add(Me.lblBody)
        Me.Controls.Add(Me.txtSubject)
        Me.Controls.Add(Me.lblSubject)
        Me.Controls.Add(Me.txtToAdd)
        Me.Controls.Add(Me.lblToMail)
        Me.Controls.Add(Me.txtFromAdd)
        Me.Controls.Add(Me.lblFromMail)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label3)
        Me.DataBindings.Add(New System.Windows.Forms.Binding("Font", My.MySettings.Default, "Font", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Font = My.MySettings.Default.Font
        Me.MaximizeBox = False
        Me.Name = "frmSendMail"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Send Mail"
        Me.PanelEmail.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.tblAddEdit.ResumeLayout(False)
        Me.tblAddEdit.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblFromMail As System.Windows.Forms.Label
    Friend WithEvents txtFromAdd As TalvaDor.VTextBox
    Friend WithEvents txtToAdd As TalvaDor.VTextBox
    Friend WithEvents lblToMail As System.Windows.Forms.Label
    Friend WithEvents txtSubject As TalvaDor.VTextBox
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents txtBody As TalvaDor.VTextBox
    Friend WithEvents lblBody As System.Windows.Forms.Label
    Friend WithEvents txtAttachment As TalvaDor.VTextBox
    Friend WithEvents btnInsert As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelEmail As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents btnInsertIds As System.Windows.Forms.Button
    Friend WithEvents tblAddEdit As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnAdd As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtndelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnAddMore As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnrefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnExcel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmPEHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnquit As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblPass As System.Windows.Forms.Label
    Friend WithEvents txtPassword As TalvaDor.VTextBox
    Friend WithEvents txtSMTP As TalvaDor.VTextBox
    Friend WithEvents lblSMTP As System.Windows.Forms.Label
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btnAttachment As System.Windows.Forms.Button
    Friend WithEvents tsBtnEmail As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnmailoutlook As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsmOutlook As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOutlookExpress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtcc As TalvaDor.VTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MicrosoftOutlookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
