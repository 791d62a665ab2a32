<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderBuilder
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
        Me.lstTotFields = New System.Windows.Forms.ListBox
        Me.lstOrderedFields = New System.Windows.Forms.ListBox
        Me.OptAsc = New System.Windows.Forms.RadioButton
        Me.OptDesc = New System.Windows.Forms.RadioButton
        Me.BtnAdd = New System.Windows.Forms.Button
        Me.BtnRemove = New System.Windows.Forms.Button
        Me.BtnRemoveAll = New System.Windows.Forms.Button
        Me.LblTotFields = New System.Windows.Forms.Label
        Me.LblOrderedFields = New System.Windows.Forms.Label
        Me.BtnCancel = New System.Windows.Forms.Button
        Me.tlpButtons = New System.Windows.Forms.TableLayoutPanel
        Me.BtnOk = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.BtnDown = New System.Windows.Forms.Button
        Me.BtnUp = New System.Windows.Forms.Button
        Me.tlpButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstTotFields
        '
        Me.lstTotFields.FormattingEnabled = True
        Me.lstTotFields.HorizontalExtent = 1
        Me.lstTotFields.ImeMode = System.Windows.Forms.ImeMode.Close
        Me.lstTotFields.Location = New System.Drawing.Point(14, 41)
        Me.lstTotFields.Name = "lstTotFields"
        Me.lstTotFields.Size = New System.Drawing.Size(147, 160)
        Me.lstTotFields.TabIndex = 0
        '
        'lstOrderedFields
        '
        Me.lstOrderedFields.FormattingEnabled = True
        Me.lstOrderedFields.Location = New System.Drawing.Point(265, 44)
        Me.lstOrderedFields.Name = "lstOrderedFields"
        Me.lstOrderedFields.Size = New System.Drawing.Size(145, 160)
        Me.lstOrderedFields.TabIndex = 1
        '
        'OptAsc
        '
        Me.OptAsc.AutoSize = True
        Me.OptAsc.Checked = True
        Me.OptAsc.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptAsc.Location = New System.Drawing.Point(173, 82)
        Me.OptAsc.Name = "OptAsc"
        Me.OptAsc.Size = New System.Drawing.Size(83, 19)
        Me.OptAsc.TabIndex = 2
        Me.OptAsc.TabStop = True
        Me.OptAsc.Tag = "A"
        Me.OptAsc.Text = "Ascending"
        Me.OptAsc.UseVisualStyleBackColor = True
        '
        'OptDesc
        '
        Me.OptDesc.AutoSize = True
        Me.OptDesc.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptDesc.Location = New System.Drawing.Point(170, 107)
        Me.OptDesc.Name = "OptDesc"
        Me.OptDesc.Size = New System.Drawing.Size(89, 19)
        Me.OptDesc.TabIndex = 3
        Me.OptDesc.TabStop = True
        Me.OptDesc.Tag = "D"
        Me.OptDesc.Text = "Descending"
        Me.OptDesc.UseVisualStyleBackColor = True
        '
        'BtnAdd
        '
        Me.BtnAdd.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnAdd.Location = New System.Drawing.Point(164, 132)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(100, 23)
        Me.BtnAdd.TabIndex = 4
        Me.BtnAdd.Text = "&Add =>"
        Me.BtnAdd.UseVisualStyleBackColor = True
        '
        'BtnRemove
        '
        Me.BtnRemove.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRemove.Location = New System.Drawing.Point(164, 155)
        Me.BtnRemove.Name = "BtnRemove"
        Me.BtnRemove.Size = New System.Drawing.Size(100, 23)
        Me.BtnRemove.TabIndex = 5
        Me.BtnRemove.Text = "<= &Remove"
        Me.BtnRemove.UseVisualStyleBackColor = True
        '
        'BtnRemoveAll
        '
        Me.BtnRemoveAll.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnRemoveAll.Location = New System.Drawing.Point(164, 178)
        Me.BtnRemoveAll.Name = "BtnRemoveAll"
        Me.BtnRemoveAll.Size = New System.Drawing.Size(100, 23)
        Me.BtnRemoveAll.TabIndex = 6
        Me.BtnRemoveAll.Text = "<= Remo&ve All"
        Me.BtnRemoveAll.UseVisualStyleBackColor = True
        '
        'LblTotFields
        '
        Me.LblTotFields.AutoSize = True
        Me.LblTotFields.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTotFields.Location = New System.Drawing.Point(20, 25)
        Me.LblTotFields.Name = "LblTotFields"
        Me.LblTotFields.Size = New System.Drawing.Size(97, 15)
        Me.LblTotFields.TabIndex = 7
        Me.LblTotFields.Text = "Available Fields:"
        '
        'LblOrderedFields
        '
        Me.LblOrderedFields.AutoSize = True
        Me.LblOrderedFields.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOrderedFields.Location = New System.Drawing.Point(265, 24)
        Me.LblOrderedFields.Name = "LblOrderedFields"
        Me.LblOrderedFields.Size = New System.Drawing.Size(94, 15)
        Me.LblOrderedFields.TabIndex = 8
        Me.LblOrderedFields.Text = "Fields to Order:"
        '
        'BtnCancel
        '
        Me.BtnCancel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnCancel.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnCancel.Location = New System.Drawing.Point(77, 3)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(69, 25)
        Me.BtnCancel.TabIndex = 10
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'tlpButtons
        '
        Me.tlpButtons.ColumnCount = 2
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.tlpButtons.Controls.Add(Me.BtnCancel, 1, 0)
        Me.tlpButtons.Controls.Add(Me.BtnOk, 0, 0)
        Me.tlpButtons.Location = New System.Drawing.Point(136, 207)
        Me.tlpButtons.Name = "tlpButtons"
        Me.tlpButtons.RowCount = 1
        Me.tlpButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpButtons.Size = New System.Drawing.Size(149, 31)
        Me.tlpButtons.TabIndex = 1
        Me.tlpButtons.TabStop = True
        '
        'BtnOk
        '
        Me.BtnOk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BtnOk.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnOk.Location = New System.Drawing.Point(3, 3)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(68, 25)
        Me.BtnOk.TabIndex = 9
        Me.BtnOk.Text = "Ok"
        Me.BtnOk.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(14, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 15)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Set Sort Order:"
        Me.Label1.UseMnemonic = False
        '
        'BtnDown
        '
        Me.BtnDown.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnDown.Location = New System.Drawing.Point(365, 210)
        Me.BtnDown.Name = "BtnDown"
        Me.BtnDown.Size = New System.Drawing.Size(48, 23)
        Me.BtnDown.TabIndex = 10
        Me.BtnDown.Text = "Down"
        Me.BtnDown.UseVisualStyleBackColor = True
        Me.BtnDown.Visible = False
        '
        'BtnUp
        '
        Me.BtnUp.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BtnUp.Location = New System.Drawing.Point(317, 210)
        Me.BtnUp.Name = "BtnUp"
        Me.BtnUp.Size = New System.Drawing.Size(48, 23)
        Me.BtnUp.TabIndex = 11
        Me.BtnUp.Text = "Up"
        Me.BtnUp.UseMnemonic = False
        Me.BtnUp.UseVisualStyleBackColor = True
        Me.BtnUp.Visible = False
        '
        'OrderBuilder
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Controls.Add(Me.BtnUp)
        Me.Controls.Add(Me.BtnDown)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LblOrderedFields)
        Me.Controls.Add(Me.BtnRemoveAll)
        Me.Controls.Add(Me.tlpButtons)
        Me.Controls.Add(Me.lstOrderedFields)
        Me.Controls.Add(Me.lstTotFields)
        Me.Controls.Add(Me.OptDesc)
        Me.Controls.Add(Me.BtnRemove)
        Me.Controls.Add(Me.OptAsc)
        Me.Controls.Add(Me.BtnAdd)
        Me.Controls.Add(Me.LblTotFields)
        Me.Name = "OrderBuilder"
        Me.Size = New System.Drawing.Size(430, 242)
        Me.tlpButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lstTotFields As System.Windows.Forms.ListBox
    Public WithEvents lstOrderedFields As System.Windows.Forms.ListBox
    Friend WithEvents OptAsc As System.Windows.Forms.RadioButton
    Friend WithEvents OptDesc As System.Windows.Forms.RadioButton
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents BtnRemove As System.Windows.Forms.Button
    Friend WithEvents BtnRemoveAll As System.Windows.Forms.Button
    Friend WithEvents LblTotFields As System.Windows.Forms.Label
    Friend WithEvents LblOrderedFields As System.Windows.Forms.Label
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents tlpButtons As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BtnOk As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BtnDown As System.Windows.Forms.Button
    Friend WithEvents BtnUp As System.Windows.Forms.Button

End Class
