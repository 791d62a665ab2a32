Partial Class frmLabelPrint
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tblAddEdit = New System.Windows.Forms.ToolStrip()
        Me.tsbtnAdd = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnEdit = New System.Windows.Forms.ToolStripButton()
        Me.tsbtndelete = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnrefresh = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnAddMore = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnShow = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnCancel = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnReportType = New System.Windows.Forms.ToolStripSplitButton()
        Me.tbtnExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbtnPdf = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsBtnEmail = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsbtnEmailExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbtnEmailPdf = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmReportSet = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsmSetlist = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmSaveReportSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDeleteReportSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPEHelp = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnquit = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tbtemplate = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.lblItemName = New System.Windows.Forms.Label()
        Me.txtName = New TalvaDor.VTextBox()
        Me.btnView = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.txtImpBankHead = New System.Windows.Forms.ComboBox()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.lblHeight = New System.Windows.Forms.Label()
        Me.txtHeight = New System.Windows.Forms.TextBox()
        Me.lblwidth = New System.Windows.Forms.Label()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtAddress = New System.Windows.Forms.RichTextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtTelNo = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.lblImportedon = New System.Windows.Forms.Label()
        Me.txtImportedOn = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtPkdon = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtLine1 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtLine2 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtLine3 = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtTop = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtBottom = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtLeft = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtRight = New System.Windows.Forms.TextBox()
        Me.lblPacked = New System.Windows.Forms.Label()
        Me.txtSpace = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtsprows = New System.Windows.Forms.TextBox()
        Me.casChequeContents = New TalvaDor.CheckedAllSelective()
        Me.dgvData = New System.Windows.Forms.DataGridView()
        Me.btnOpForm = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.PanZoom = New System.Windows.Forms.Panel()
        Me.btnZIn = New System.Windows.Forms.Button()
        Me.btnzOut = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RTop = New Lyquidity.UtilityLibrary.Controls.RulerControl()
        Me.RLeft = New Lyquidity.UtilityLibrary.Controls.RulerControl()
        Me.ChqDate = New System.Windows.Forms.TextBox()
        Me.Company = New System.Windows.Forms.TextBox()
        Me.Address = New System.Windows.Forms.TextBox()
        Me.Tel = New System.Windows.Forms.TextBox()
        Me.Email = New System.Windows.Forms.TextBox()
        Me.ImportedOn = New System.Windows.Forms.TextBox()
        Me.PkdOn = New System.Windows.Forms.TextBox()
        Me.Line1 = New System.Windows.Forms.TextBox()
        Me.Line2 = New System.Windows.Forms.TextBox()
        Me.Line3 = New System.Windows.Forms.TextBox()
        Me.ttHint = New System.Windows.Forms.ToolTip(Me.components)
        Me.tblAddEdit.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tbtemplate.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PanZoom.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tblAddEdit
        '
        Me.tblAddEdit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnAdd, Me.tsbtnEdit, Me.tsbtndelete, Me.tsbtnrefresh, Me.tsbtnAddMore, Me.tsbtnSave, Me.tsbtnShow, Me.tsbtnCancel, Me.tsbtnReportType, Me.tsBtnEmail, Me.tsmReportSet, Me.tsmPEHelp, Me.tsbtnquit})
        Me.tblAddEdit.Name = "tblAddEdit"
        Me.tblAddEdit.TabIndex = 0
        '
        'tsbtnAdd
        '
        Me.tsbtnAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnAdd.Name = "tsbtnAdd"
        Me.tsbtnAdd.Text = "&Add"
        Me.tsbtnAdd.Visible = False
        '
        'tsbtnEdit
        '
        Me.tsbtnEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnEdit.Name = "tsbtnEdit"
        Me.tsbtnEdit.Text = "&Edit"
        Me.tsbtnEdit.Visible = False
        '
        'tsbtndelete
        '
        Me.tsbtndelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtndelete.Name = "tsbtndelete"
        Me.tsbtndelete.Text = "&Delete"
        Me.tsbtndelete.Visible = False
        '
        'tsbtnrefresh
        '
        Me.tsbtnrefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnrefresh.Name = "tsbtnrefresh"
        Me.tsbtnrefresh.Text = "&Refresh"
        '
        'tsbtnAddMore
        '
        Me.tsbtnAddMore.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnAddMore.Name = "tsbtnAddMore"
        Me.tsbtnAddMore.Text = "Add &More"
        Me.tsbtnAddMore.Visible = False
        '
        'tsbtnSave
        '
        Me.tsbtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnSave.Name = "tsbtnSave"
        Me.tsbtnSave.Text = "&Save"
        '
        'tsbtnShow
        '
        Me.tsbtnShow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnShow.Name = "tsbtnShow"
        Me.tsbtnShow.Text = "S&how"
        Me.tsbtnShow.Visible = False
        '
        'tsbtnCancel
        '
        Me.tsbtnCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnCancel.Name = "tsbtnCancel"
        Me.tsbtnCancel.Text = "&Cancel"
        '
        'tsbtnReportType
        '
        Me.tsbtnReportType.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tbtnExcel, Me.tsbtnPdf})
        Me.tsbtnReportType.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnReportType.Name = "tsbtnReportType"
        Me.tsbtnReportType.Text = "Report Type"
        Me.tsbtnReportType.Visible = False
        '
        'tsBtnEmail
        '
        Me.tsBtnEmail.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnEmailExcel, Me.tsbtnEmailPdf})
        Me.tsBtnEmail.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsBtnEmail.Name = "tsBtnEmail"
        Me.tsBtnEmail.Text = "E-mail"
        Me.tsBtnEmail.Visible = False
        '
        'tsmReportSet
        '
        Me.tsmReportSet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmSetlist, Me.ToolStripSeparator1, Me.tsmSaveReportSet, Me.tsmDeleteReportSet})
        Me.tsmReportSet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsmReportSet.Name = "tsmReportSet"
        Me.tsmReportSet.Text = "Report Set"
        Me.tsmReportSet.Visible = False
        '
        'tsmPEHelp
        '
        Me.tsmPEHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsmPEHelp.Name = "tsmPEHelp"
        Me.tsmPEHelp.Text = "Help"
        Me.tsmPEHelp.Visible = False
        '
        'tsbtnquit
        '
        Me.tsbtnquit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbtnquit.Name = "tsbtnquit"
        Me.tsbtnquit.Text = "&Quit"
        '
        'tbtnExcel
        '
        Me.tbtnExcel.Name = "tbtnExcel"
        Me.tbtnExcel.Text = "Excel"
        '
        'tsbtnPdf
        '
        Me.tsbtnPdf.Name = "tsbtnPdf"
        Me.tsbtnPdf.Text = "PDF"
        '
        'tsbtnEmailExcel
        '
        Me.tsbtnEmailExcel.Name = "tsbtnEmailExcel"
        Me.tsbtnEmailExcel.Text = "Excel"
        '
        'tsbtnEmailPdf
        '
        Me.tsbtnEmailPdf.Name = "tsbtnEmailPdf"
        Me.tsbtnEmailPdf.Text = "PDF"
        '
        'tsmSetlist
        '
        Me.tsmSetlist.Name = "tsmSetlist"
        Me.tsmSetlist.Text = "Set List"
        '
        'tsmSaveReportSet
        '
        Me.tsmSaveReportSet.Name = "tsmSaveReportSet"
        Me.tsmSaveReportSet.Text = "Save Report Set"
        '
        'tsmDeleteReportSet
        '
        Me.tsmDeleteReportSet.Name = "tsmDeleteReportSet"
        Me.tsmDeleteReportSet.Text = "Delete Report Set"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tbtemplate)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 25)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(884, 586)
        Me.TabControl1.TabIndex = 1
        '
        'tbtemplate
        '
        Me.tbtemplate.Controls.Add(Me.Label14)
        Me.tbtemplate.Controls.Add(Me.cmbType)
        Me.tbtemplate.Controls.Add(Me.lblItemName)
        Me.tbtemplate.Controls.Add(Me.txtName)
        Me.tbtemplate.Controls.Add(Me.btnView)
        Me.tbtemplate.Controls.Add(Me.GroupBox1)
        Me.tbtemplate.Controls.Add(Me.lblHeight)
        Me.tbtemplate.Controls.Add(Me.txtHeight)
        Me.tbtemplate.Controls.Add(Me.lblwidth)
        Me.tbtemplate.Controls.Add(Me.txtWidth)
        Me.tbtemplate.Controls.Add(Me.Label2)
        Me.tbtemplate.Controls.Add(Me.txtCompany)
        Me.tbtemplate.Controls.Add(Me.Label1)
        Me.tbtemplate.Controls.Add(Me.txtAddress)
        Me.tbtemplate.Controls.Add(Me.Label3)
        Me.tbtemplate.Controls.Add(Me.txtTelNo)
        Me.tbtemplate.Controls.Add(Me.Label4)
        Me.tbtemplate.Controls.Add(Me.txtEmail)
        Me.tbtemplate.Controls.Add(Me.lblImportedon)
        Me.tbtemplate.Controls.Add(Me.txtImportedOn)
        Me.tbtemplate.Controls.Add(Me.Label9)
        Me.tbtemplate.Controls.Add(Me.txtPkdon)
        Me.tbtemplate.Controls.Add(Me.Label11)
        Me.tbtemplate.Controls.Add(Me.txtLine1)
        Me.tbtemplate.Controls.Add(Me.Label12)
        Me.tbtemplate.Controls.Add(Me.txtLine2)
        Me.tbtemplate.Controls.Add(Me.Label13)
        Me.tbtemplate.Controls.Add(Me.txtLine3)
        Me.tbtemplate.Controls.Add(Me.Label5)
        Me.tbtemplate.Controls.Add(Me.txtTop)
        Me.tbtemplate.Controls.Add(Me.Label10)
        Me.tbtemplate.Controls.Add(Me.txtBottom)
        Me.tbtemplate.Controls.Add(Me.Label7)
        Me.tbtemplate.Controls.Add(Me.txtLeft)
        Me.tbtemplate.Controls.Add(Me.Label8)
        Me.tbtemplate.Controls.Add(Me.txtRight)
        Me.tbtemplate.Controls.Add(Me.lblPacked)
        Me.tbtemplate.Controls.Add(Me.txtSpace)
        Me.tbtemplate.Controls.Add(Me.Label6)
        Me.tbtemplate.Controls.Add(Me.txtsprows)
        Me.tbtemplate.Controls.Add(Me.casChequeContents)
        Me.tbtemplate.Controls.Add(Me.dgvData)
        Me.tbtemplate.Controls.Add(Me.btnOpForm)
        Me.tbtemplate.Controls.Add(Me.btnCancel)
        Me.tbtemplate.Controls.Add(Me.btnExit)
        Me.tbtemplate.Location = New System.Drawing.Point(4, 22)
        Me.tbtemplate.Name = "tbtemplate"
        Me.tbtemplate.Size = New System.Drawing.Size(876, 560)
        Me.tbtemplate.TabIndex = 0
        Me.tbtemplate.Text = "Template"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.PanZoom)
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.AutoScroll = True
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(876, 560)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Preview"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(10, 12)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(95, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Type"
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.Items.AddRange(New Object() {"Account", "Item"})
        Me.cmbType.Location = New System.Drawing.Point(110, 9)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(200, 21)
        Me.cmbType.TabIndex = 1
        '
        'lblItemName
        '
        Me.lblItemName.AutoSize = True
        Me.lblItemName.Location = New System.Drawing.Point(10, 40)
        Me.lblItemName.Name = "lblItemName"
        Me.lblItemName.Size = New System.Drawing.Size(95, 13)
        Me.lblItemName.TabIndex = 2
        Me.lblItemName.Text = "Name"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(110, 37)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(200, 20)
        Me.txtName.TabIndex = 3
        '
        'btnView
        '
        Me.btnView.Location = New System.Drawing.Point(110, 63)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(75, 23)
        Me.btnView.TabIndex = 4
        Me.btnView.Text = "&View"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtImpBankHead)
        Me.GroupBox1.Controls.Add(Me.btnImport)
        Me.GroupBox1.Location = New System.Drawing.Point(340, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(320, 55)
        Me.GroupBox1.TabIndex = 5
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Import From"
        '
        'txtImpBankHead
        '
        Me.txtImpBankHead.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.txtImpBankHead.Location = New System.Drawing.Point(10, 22)
        Me.txtImpBankHead.Name = "txtImpBankHead"
        Me.txtImpBankHead.Size = New System.Drawing.Size(210, 21)
        Me.txtImpBankHead.TabIndex = 6
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(230, 20)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(75, 23)
        Me.btnImport.TabIndex = 7
        Me.btnImport.Text = "&Import"
        '
        'lblHeight
        '
        Me.lblHeight.AutoSize = True
        Me.lblHeight.Location = New System.Drawing.Point(10, 98)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(95, 13)
        Me.lblHeight.TabIndex = 8
        Me.lblHeight.Text = "Height"
        '
        'txtHeight
        '
        Me.txtHeight.Location = New System.Drawing.Point(110, 95)
        Me.txtHeight.Name = "txtHeight"
        Me.txtHeight.Size = New System.Drawing.Size(80, 20)
        Me.txtHeight.TabIndex = 9
        '
        'lblwidth
        '
        Me.lblwidth.AutoSize = True
        Me.lblwidth.Location = New System.Drawing.Point(210, 98)
        Me.lblwidth.Name = "lblwidth"
        Me.lblwidth.Size = New System.Drawing.Size(95, 13)
        Me.lblwidth.TabIndex = 10
        Me.lblwidth.Text = "Width"
        '
        'txtWidth
        '
        Me.txtWidth.Location = New System.Drawing.Point(260, 95)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(80, 20)
        Me.txtWidth.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 128)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Company"
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(110, 125)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(300, 20)
        Me.txtCompany.TabIndex = 13
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 153)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 13)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Address"
        '
        'txtAddress
        '
        Me.txtAddress.Location = New System.Drawing.Point(110, 150)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(300, 50)
        Me.txtAddress.TabIndex = 15
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 208)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(95, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Tel No"
        '
        'txtTelNo
        '
        Me.txtTelNo.Location = New System.Drawing.Point(110, 205)
        Me.txtTelNo.Name = "txtTelNo"
        Me.txtTelNo.Size = New System.Drawing.Size(300, 20)
        Me.txtTelNo.TabIndex = 17
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 233)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Email"
        '
        'txtEmail
        '
        Me.txtEmail.Location = New System.Drawing.Point(110, 230)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(300, 20)
        Me.txtEmail.TabIndex = 19
        '
        'lblImportedon
        '
        Me.lblImportedon.AutoSize = True
        Me.lblImportedon.Location = New System.Drawing.Point(10, 258)
        Me.lblImportedon.Name = "lblImportedon"
        Me.lblImportedon.Size = New System.Drawing.Size(95, 13)
        Me.lblImportedon.TabIndex = 20
        Me.lblImportedon.Text = "Imported On"
        '
        'txtImportedOn
        '
        Me.txtImportedOn.Location = New System.Drawing.Point(110, 255)
        Me.txtImportedOn.Name = "txtImportedOn"
        Me.txtImportedOn.Size = New System.Drawing.Size(300, 20)
        Me.txtImportedOn.TabIndex = 21
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 283)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(95, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Packed On"
        '
        'txtPkdon
        '
        Me.txtPkdon.Location = New System.Drawing.Point(110, 280)
        Me.txtPkdon.Name = "txtPkdon"
        Me.txtPkdon.Size = New System.Drawing.Size(300, 20)
        Me.txtPkdon.TabIndex = 23
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(10, 308)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(95, 13)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "Line 1"
        '
        'txtLine1
        '
        Me.txtLine1.Location = New System.Drawing.Point(110, 305)
        Me.txtLine1.Name = "txtLine1"
        Me.txtLine1.Size = New System.Drawing.Size(300, 20)
        Me.txtLine1.TabIndex = 25
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(10, 333)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(95, 13)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "Line 2"
        '
        'txtLine2
        '
        Me.txtLine2.Location = New System.Drawing.Point(110, 330)
        Me.txtLine2.Name = "txtLine2"
        Me.txtLine2.Size = New System.Drawing.Size(300, 20)
        Me.txtLine2.TabIndex = 27
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 358)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(95, 13)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "Line 3"
        '
        'txtLine3
        '
        Me.txtLine3.Location = New System.Drawing.Point(110, 355)
        Me.txtLine3.Name = "txtLine3"
        Me.txtLine3.Size = New System.Drawing.Size(300, 20)
        Me.txtLine3.TabIndex = 29
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(450, 98)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 13)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Top Margin"
        '
        'txtTop
        '
        Me.txtTop.Location = New System.Drawing.Point(560, 95)
        Me.txtTop.Name = "txtTop"
        Me.txtTop.Size = New System.Drawing.Size(80, 20)
        Me.txtTop.TabIndex = 31
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(450, 123)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(95, 13)
        Me.Label10.TabIndex = 32
        Me.Label10.Text = "Bottom Margin"
        '
        'txtBottom
        '
        Me.txtBottom.Location = New System.Drawing.Point(560, 120)
        Me.txtBottom.Name = "txtBottom"
        Me.txtBottom.Size = New System.Drawing.Size(80, 20)
        Me.txtBottom.TabIndex = 33
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(450, 148)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(95, 13)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Left Margin"
        '
        'txtLeft
        '
        Me.txtLeft.Location = New System.Drawing.Point(560, 145)
        Me.txtLeft.Name = "txtLeft"
        Me.txtLeft.Size = New System.Drawing.Size(80, 20)
        Me.txtLeft.TabIndex = 35
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(450, 173)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(95, 13)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Right Margin"
        '
        'txtRight
        '
        Me.txtRight.Location = New System.Drawing.Point(560, 170)
        Me.txtRight.Name = "txtRight"
        Me.txtRight.Size = New System.Drawing.Size(80, 20)
        Me.txtRight.TabIndex = 37
        '
        'lblPacked
        '
        Me.lblPacked.AutoSize = True
        Me.lblPacked.Location = New System.Drawing.Point(450, 198)
        Me.lblPacked.Name = "lblPacked"
        Me.lblPacked.Size = New System.Drawing.Size(95, 13)
        Me.lblPacked.TabIndex = 38
        Me.lblPacked.Text = "Space"
        '
        'txtSpace
        '
        Me.txtSpace.Location = New System.Drawing.Point(560, 195)
        Me.txtSpace.Name = "txtSpace"
        Me.txtSpace.Size = New System.Drawing.Size(80, 20)
        Me.txtSpace.TabIndex = 39
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(450, 223)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 13)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "Space Rows"
        '
        'txtsprows
        '
        Me.txtsprows.Location = New System.Drawing.Point(560, 220)
        Me.txtsprows.Name = "txtsprows"
        Me.txtsprows.Size = New System.Drawing.Size(80, 20)
        Me.txtsprows.TabIndex = 41
        '
        'casChequeContents
        '
        Me.casChequeContents.Location = New System.Drawing.Point(450, 250)
        Me.casChequeContents.Name = "casChequeContents"
        Me.casChequeContents.Size = New System.Drawing.Size(300, 150)
        Me.casChequeContents.TabIndex = 42
        '
        'dgvData
        '
        Me.dgvData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvData.AllowUserToAddRows = False
        Me.dgvData.ReadOnly = True
        Me.dgvData.Location = New System.Drawing.Point(10, 390)
        Me.dgvData.Name = "dgvData"
        Me.dgvData.Size = New System.Drawing.Size(856, 160)
        Me.dgvData.TabIndex = 43
        '
        'btnOpForm
        '
        Me.btnOpForm.Visible = False
        Me.btnOpForm.Location = New System.Drawing.Point(680, 9)
        Me.btnOpForm.Name = "btnOpForm"
        Me.btnOpForm.Size = New System.Drawing.Size(75, 23)
        Me.btnOpForm.TabIndex = 44
        Me.btnOpForm.Text = "Open"
        '
        'btnCancel
        '
        Me.btnCancel.Visible = False
        Me.btnCancel.Location = New System.Drawing.Point(760, 9)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 45
        Me.btnCancel.Text = "Cancel"
        '
        'btnExit
        '
        Me.btnExit.Visible = False
        Me.btnExit.Location = New System.Drawing.Point(680, 37)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(75, 23)
        Me.btnExit.TabIndex = 46
        Me.btnExit.Text = "Exit"
        '
        'PanZoom
        '
        Me.PanZoom.Controls.Add(Me.btnZIn)
        Me.PanZoom.Controls.Add(Me.btnzOut)
        Me.PanZoom.Location = New System.Drawing.Point(5, 5)
        Me.PanZoom.Name = "PanZoom"
        Me.PanZoom.Size = New System.Drawing.Size(70, 30)
        Me.PanZoom.TabIndex = 0
        Me.PanZoom.Visible = False
        '
        'btnZIn
        '
        Me.btnZIn.Location = New System.Drawing.Point(2, 2)
        Me.btnZIn.Name = "btnZIn"
        Me.btnZIn.Size = New System.Drawing.Size(30, 25)
        Me.btnZIn.TabIndex = 0
        Me.btnZIn.Text = "+"
        '
        'btnzOut
        '
        Me.btnzOut.Location = New System.Drawing.Point(36, 2)
        Me.btnzOut.Name = "btnzOut"
        Me.btnzOut.Size = New System.Drawing.Size(30, 25)
        Me.btnzOut.TabIndex = 1
        Me.btnzOut.Text = "-"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.RTop)
        Me.Panel1.Controls.Add(Me.RLeft)
        Me.Panel1.Controls.Add(Me.ChqDate)
        Me.Panel1.Controls.Add(Me.Company)
        Me.Panel1.Controls.Add(Me.Address)
        Me.Panel1.Controls.Add(Me.Tel)
        Me.Panel1.Controls.Add(Me.Email)
        Me.Panel1.Controls.Add(Me.ImportedOn)
        Me.Panel1.Controls.Add(Me.PkdOn)
        Me.Panel1.Controls.Add(Me.Line1)
        Me.Panel1.Controls.Add(Me.Line2)
        Me.Panel1.Controls.Add(Me.Line3)
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(5, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 380)
        Me.Panel1.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 20)
        Me.PictureBox1.TabIndex = 0
        '
        'RTop
        '
        Me.RTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RTop.Orientation = Lyquidity.UtilityLibrary.Controls.enumOrientation.Horizontal
        Me.RTop.ScaleMode = Lyquidity.UtilityLibrary.Controls.enumScaleMode.smInches
        Me.RTop.Location = New System.Drawing.Point(20, 0)
        Me.RTop.Name = "RTop"
        Me.RTop.Size = New System.Drawing.Size(778, 20)
        Me.RTop.TabIndex = 1
        '
        'RLeft
        '
        Me.RLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RLeft.Orientation = Lyquidity.UtilityLibrary.Controls.enumOrientation.Vertical
        Me.RLeft.ScaleMode = Lyquidity.UtilityLibrary.Controls.enumScaleMode.smInches
        Me.RLeft.Location = New System.Drawing.Point(0, 20)
        Me.RLeft.Name = "RLeft"
        Me.RLeft.Size = New System.Drawing.Size(20, 358)
        Me.RLeft.TabIndex = 2
        '
        'ChqDate
        '
        Me.ChqDate.ReadOnly = True
        Me.ChqDate.Visible = False
        Me.ChqDate.Location = New System.Drawing.Point(30, 30)
        Me.ChqDate.Name = "ChqDate"
        Me.ChqDate.Size = New System.Drawing.Size(88, 20)
        Me.ChqDate.TabIndex = 3
        '
        'Company
        '
        Me.Company.ReadOnly = True
        Me.Company.Location = New System.Drawing.Point(30, 30)
        Me.Company.Name = "Company"
        Me.Company.Size = New System.Drawing.Size(200, 20)
        Me.Company.TabIndex = 4
        Me.Company.Text = "Company"
        '
        'Address
        '
        Me.Address.Multiline = True
        Me.Address.ReadOnly = True
        Me.Address.Location = New System.Drawing.Point(30, 55)
        Me.Address.Name = "Address"
        Me.Address.Size = New System.Drawing.Size(200, 40)
        Me.Address.TabIndex = 5
        Me.Address.Text = "Address"
        '
        'Tel
        '
        Me.Tel.ReadOnly = True
        Me.Tel.Location = New System.Drawing.Point(30, 100)
        Me.Tel.Name = "Tel"
        Me.Tel.Size = New System.Drawing.Size(200, 20)
        Me.Tel.TabIndex = 6
        Me.Tel.Text = "Tel"
        '
        'Email
        '
        Me.Email.ReadOnly = True
        Me.Email.Location = New System.Drawing.Point(30, 125)
        Me.Email.Name = "Email"
        Me.Email.Size = New System.Drawing.Size(200, 20)
        Me.Email.TabIndex = 7
        Me.Email.Text = "Email"
        '
        'ImportedOn
        '
        Me.ImportedOn.ReadOnly = True
        Me.ImportedOn.Location = New System.Drawing.Point(30, 150)
        Me.ImportedOn.Name = "ImportedOn"
        Me.ImportedOn.Size = New System.Drawing.Size(200, 20)
        Me.ImportedOn.TabIndex = 8
        Me.ImportedOn.Text = "ImportedOn"
        '
        'PkdOn
        '
        Me.PkdOn.ReadOnly = True
        Me.PkdOn.Location = New System.Drawing.Point(30, 175)
        Me.PkdOn.Name = "PkdOn"
        Me.PkdOn.Size = New System.Drawing.Size(200, 20)
        Me.PkdOn.TabIndex = 9
        Me.PkdOn.Text = "PkdOn"
        '
        'Line1
        '
        Me.Line1.ReadOnly = True
        Me.Line1.Location = New System.Drawing.Point(30, 200)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(200, 20)
        Me.Line1.TabIndex = 10
        Me.Line1.Text = "Line1"
        '
        'Line2
        '
        Me.Line2.ReadOnly = True
        Me.Line2.Location = New System.Drawing.Point(30, 225)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(200, 20)
        Me.Line2.TabIndex = 11
        Me.Line2.Text = "Line2"
        '
        'Line3
        '
        Me.Line3.ReadOnly = True
        Me.Line3.Location = New System.Drawing.Point(30, 250)
        Me.Line3.Name = "Line3"
        Me.Line3.Size = New System.Drawing.Size(200, 20)
        Me.Line3.TabIndex = 12
        Me.Line3.Text = "Line3"
        '
        'frmLabelPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(884, 611)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.tblAddEdit)
        Me.Name = "frmLabelPrint"
        Me.Text = "Label Print"
        Me.tblAddEdit.ResumeLayout(False)
        Me.tblAddEdit.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.PanZoom.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.dgvData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbtemplate.ResumeLayout(False)
        Me.tbtemplate.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tbtemplate As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Company As System.Windows.Forms.TextBox
    Friend WithEvents Email As System.Windows.Forms.TextBox
    Friend WithEvents Tel As System.Windows.Forms.TextBox
    Friend WithEvents Address As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents ChqDate As System.Windows.Forms.TextBox
    Friend WithEvents RTop As Lyquidity.UtilityLibrary.Controls.RulerControl
    Friend WithEvents RLeft As Lyquidity.UtilityLibrary.Controls.RulerControl
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtBottom As System.Windows.Forms.TextBox
    Friend WithEvents lblItemName As System.Windows.Forms.Label
    Friend WithEvents txtRight As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtLeft As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtHeight As System.Windows.Forms.TextBox
    Friend WithEvents lblwidth As System.Windows.Forms.Label
    Friend WithEvents txtWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txtTop As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtTelNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblPacked As System.Windows.Forms.Label
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents txtSpace As System.Windows.Forms.TextBox
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents dgvData As System.Windows.Forms.DataGridView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOpForm As System.Windows.Forms.Button
    Friend WithEvents btnView As System.Windows.Forms.Button
    Friend WithEvents ttHint As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents txtImpBankHead As System.Windows.Forms.ComboBox
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents casChequeContents As TalvaDor.CheckedAllSelective
    Friend WithEvents txtsprows As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtLine3 As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtLine2 As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtLine1 As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtPkdon As System.Windows.Forms.TextBox
    Friend WithEvents lblImportedon As System.Windows.Forms.Label
    Friend WithEvents txtImportedOn As System.Windows.Forms.TextBox
    Friend WithEvents Line3 As System.Windows.Forms.TextBox
    Friend WithEvents Line2 As System.Windows.Forms.TextBox
    Friend WithEvents Line1 As System.Windows.Forms.TextBox
    Friend WithEvents PkdOn As System.Windows.Forms.TextBox
    Friend WithEvents ImportedOn As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress As System.Windows.Forms.RichTextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents cmbType As ComboBox
    Friend WithEvents btnZIn As Button
    Friend WithEvents btnzOut As Button
    Friend WithEvents PanZoom As Panel
    Friend WithEvents tblAddEdit As ToolStrip
    Friend WithEvents tsbtnAdd As ToolStripButton
End Class
