<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReportNameDialog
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.lblPrompt = New System.Windows.Forms.Label()
        Me.txtReportName = New TalvaDor.VTextBox()
        Me.txtReportSet = New TalvaDor.VTextBox()
        Me.ReportSet = New System.Windows.Forms.Label()
        Me.cmbReportSet = New TalvaDor.AutoCombo()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(252, 152)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(170, 33)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(78, 27)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Save"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(88, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(78, 27)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'lblPrompt
        '
        Me.lblPrompt.AutoSize = True
        Me.lblPrompt.Location = New System.Drawing.Point(12, 22)
        Me.lblPrompt.Name = "lblPrompt"
        Me.lblPrompt.Size = New System.Drawing.Size(81, 15)
        Me.lblPrompt.TabIndex = 1
        Me.lblPrompt.Text = "Report Name"
        '
        'txtReportName
        '
        Me.txtReportName.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtReportName.AutoCompleteDataSource = Nothing
        Me.txtReportName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtReportName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtReportName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReportName.CaseConvert = TalvaDor.CaseConvertTypes.Normal
        Me.txtReportName.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtReportName.Compulsory = False
        Me.txtReportName.ConvertToSentenceCase = False
        Me.txtReportName.DecimalPalces = CType(3, Short)
        Me.txtReportName.Location = New System.Drawing.Point(12, 40)
        Me.txtReportName.MaxLimit = 0
        Me.txtReportName.MinLimit = 0
        Me.txtReportName.MultiLine = False
        Me.txtReportName.Name = "txtReportName"
        Me.txtReportName.Negative = False
        Me.txtReportName.OnlyNumeric = False
        Me.txtReportName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtReportName.ReadOnly = False
        Me.txtReportName.ShortcutsEnabled = True
        Me.txtReportName.Size = New System.Drawing.Size(410, 22)
        Me.txtReportName.SpecialChar = True
        Me.txtReportName.TabIndex = 0
        Me.txtReportName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtReportName.TextMaxLenght = 100
        Me.txtReportName.WordWrap = True
        '
        'txtReportSet
        '
        Me.txtReportSet.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtReportSet.AutoCompleteDataSource = Nothing
        Me.txtReportSet.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtReportSet.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtReportSet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReportSet.CaseConvert = TalvaDor.CaseConvertTypes.Normal
        Me.txtReportSet.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtReportSet.Compulsory = False
        Me.txtReportSet.ConvertToSentenceCase = False
        Me.txtReportSet.DecimalPalces = CType(3, Short)
        Me.txtReportSet.Location = New System.Drawing.Point(12, 124)
        Me.txtReportSet.MaxLimit = 0
        Me.txtReportSet.MinLimit = 0
        Me.txtReportSet.MultiLine = False
        Me.txtReportSet.Name = "txtReportSet"
        Me.txtReportSet.Negative = False
        Me.txtReportSet.OnlyNumeric = False
        Me.txtReportSet.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtReportSet.ReadOnly = False
        Me.txtReportSet.ShortcutsEnabled = True
        Me.txtReportSet.Size = New System.Drawing.Size(410, 22)
        Me.txtReportSet.SpecialChar = False
        Me.txtReportSet.TabIndex = 2
        Me.txtReportSet.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtReportSet.TextMaxLenght = 100
        Me.txtReportSet.WordWrap = True
        '
        'ReportSet
        '
        Me.ReportSet.AutoSize = True
        Me.ReportSet.Location = New System.Drawing.Point(12, 76)
        Me.ReportSet.Name = "ReportSet"
        Me.ReportSet.Size = New System.Drawing.Size(65, 15)
        Me.ReportSet.TabIndex = 3
        Me.ReportSet.Text = "Report Set"
        '
        'cmbReportSet
        '
        Me.cmbReportSet.AutoSize = True
        Me.cmbReportSet.BtnRefreshTabStop = False
        Me.cmbReportSet.BtnRefreshVisible = False
        Me.cmbReportSet.ButtonFlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbReportSet.cmbFont = New System.Drawing.Font("Arial", 9.0!)
        Me.cmbReportSet.CmbReadOnly = True
        Me.cmbReportSet.Compulsory = False
        Me.cmbReportSet.DataSource = Nothing
        Me.cmbReportSet.DisplayMember = ""
        Me.cmbReportSet.flatstyle = System.Windows.Forms.FlatStyle.Standard
        Me.cmbReportSet.Location = New System.Drawing.Point(12, 94)
        Me.cmbReportSet.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.cmbReportSet.MaxDropDownItems = 8
        Me.cmbReportSet.Name = "cmbReportSet"
        Me.cmbReportSet.SelectedIndex = -1
        Me.cmbReportSet.SelectedIntValue = 0
        Me.cmbReportSet.SelectedItem = Nothing
        Me.cmbReportSet.SelectedStringValue = ""
        Me.cmbReportSet.SelectedText = ""
        Me.cmbReportSet.SelectedValue = Nothing
        Me.cmbReportSet.Size = New System.Drawing.Size(410, 31)
        Me.cmbReportSet.TabIndex = 1
        Me.cmbReportSet.TextInCombo = ""
        Me.cmbReportSet.ValueMember = ""
        '
        'frmReportNameDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = My.MySettings.Default.BackColor
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(434, 191)
        Me.Controls.Add(Me.txtReportSet)
        Me.Controls.Add(Me.cmbReportSet)
        Me.Controls.Add(Me.ReportSet)
        Me.Controls.Add(Me.txtReportName)
        Me.Controls.Add(Me.lblPrompt)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReportNameDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Report Name"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents lblPrompt As System.Windows.Forms.Label
    Friend WithEvents txtReportName As TalvaDor.VTextBox
    Friend WithEvents txtReportSet As TalvaDor.VTextBox
    Friend WithEvents ReportSet As System.Windows.Forms.Label
    Friend WithEvents cmbReportSet As TalvaDor.AutoCombo
End Class
