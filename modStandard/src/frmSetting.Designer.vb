<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSetting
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
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblRotatingA = New System.Windows.Forms.Label
        Me.lblWidth = New System.Windows.Forms.Label
        Me.lblHeight = New System.Windows.Forms.Label
        Me.txtRA = New TalvaDor.VTextBox
        Me.txth = New TalvaDor.VTextBox
        Me.txtW = New TalvaDor.VTextBox
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.btnOK.FlatAppearance.BorderSize = 0
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOK.Location = New System.Drawing.Point(115, 101)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(41, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblRotatingA
        '
        Me.lblRotatingA.AutoSize = True
        Me.lblRotatingA.Location = New System.Drawing.Point(12, 24)
        Me.lblRotatingA.Name = "lblRotatingA"
        Me.lblRotatingA.Size = New System.Drawing.Size(77, 13)
        Me.lblRotatingA.TabIndex = 2
        Me.lblRotatingA.Text = "Rotating Angle"
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Location = New System.Drawing.Point(54, 78)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(35, 13)
        Me.lblWidth.TabIndex = 3
        Me.lblWidth.Text = "Width"
        '
        'lblHeight
        '
        Me.lblHeight.AutoSize = True
        Me.lblHeight.Location = New System.Drawing.Point(51, 51)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(38, 13)
        Me.lblHeight.TabIndex = 4
        Me.lblHeight.Text = "Height"
        '
        'txtRA
        '
        Me.txtRA.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtRA.AutoCompleteDataSource = Nothing
        Me.txtRA.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtRA.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtRA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtRA.CaseConvert = 0
        Me.txtRA.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtRA.Compulsory = False
        Me.txtRA.ConvertToSentenceCase = False
        Me.txtRA.DecimalPalces = 0
        Me.txtRA.Location = New System.Drawing.Point(94, 24)
        Me.txtRA.MaxLimit = 0
        Me.txtRA.MinLimit = 0
        Me.txtRA.MultiLine = False
        Me.txtRA.Name = "txtRA"
        Me.txtRA.Negative = True
        Me.txtRA.OnlyNumeric = True
        Me.txtRA.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtRA.ReadOnly = False
        Me.txtRA.ShortcutsEnabled = True
        Me.txtRA.Size = New System.Drawing.Size(100, 20)
        Me.txtRA.SpecialChar = False
        Me.txtRA.TabIndex = 0
        Me.txtRA.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRA.TextMaxLenght = 32767
        Me.txtRA.WordWrap = True
        '
        'txth
        '
        Me.txth.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txth.AutoCompleteDataSource = Nothing
        Me.txth.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txth.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txth.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txth.CaseConvert = 0
        Me.txth.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txth.Compulsory = False
        Me.txth.ConvertToSentenceCase = False
        Me.txth.DecimalPalces = 0
        Me.txth.Location = New System.Drawing.Point(94, 51)
        Me.txth.MaxLimit = 0
        Me.txth.MinLimit = 0
        Me.txth.MultiLine = False
        Me.txth.Name = "txth"
        Me.txth.Negative = False
        Me.txth.OnlyNumeric = True
        Me.txth.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txth.ReadOnly = False
        Me.txth.ShortcutsEnabled = True
        Me.txth.Size = New System.Drawing.Size(100, 20)
        Me.txth.SpecialChar = False
        Me.txth.TabIndex = 1
        Me.txth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txth.TextMaxLenght = 32767
        Me.txth.WordWrap = True
        '
        'txtW
        '
        Me.txtW.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.txtW.AutoCompleteDataSource = Nothing
        Me.txtW.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtW.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtW.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtW.CaseConvert = 0
        Me.txtW.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.txtW.Compulsory = False
        Me.txtW.ConvertToSentenceCase = False
        Me.txtW.DecimalPalces = 0
        Me.txtW.Location = New System.Drawing.Point(94, 78)
        Me.txtW.MaxLimit = 0
        Me.txtW.MinLimit = 0
        Me.txtW.MultiLine = False
        Me.txtW.Name = "txtW"
        Me.txtW.Negative = False
        Me.txtW.OnlyNumeric = True
        Me.txtW.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtW.ReadOnly = False
        Me.txtW.ShortcutsEnabled = True
        Me.txtW.Size = New System.Drawing.Size(100, 20)
        Me.txtW.SpecialChar = False
        Me.txtW.TabIndex = 2
        Me.txtW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtW.TextMaxLenght = 32767
        Me.txtW.WordWrap = True
        '
        'frmSetting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(236, 136)
        Me.Controls.Add(Me.txtW)
        Me.Controls.Add(Me.txth)
        Me.Controls.Add(Me.txtRA)
        Me.Controls.Add(Me.lblHeight)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.lblRotatingA)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.HelpButton = True
        Me.Name = "frmSetting"
        Me.Text = "Setting"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblRotatingA As System.Windows.Forms.Label
    Friend WithEvents lblWidth As System.Windows.Forms.Label
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents txtRA As TalvaDor.VTextBox
    Friend WithEvents txth As TalvaDor.VTextBox
    Friend WithEvents txtW As TalvaDor.VTextBox
End Class
