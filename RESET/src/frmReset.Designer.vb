<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReset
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
        Me.PnlPwd = New System.Windows.Forms.Panel()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tbpwd = New System.Windows.Forms.TextBox()
        Me.txtPwd = New System.Windows.Forms.Label()
        Me.PnlUid = New System.Windows.Forms.Panel()
        Me.lblServer = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbDataBase = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cmbuid = New System.Windows.Forms.ComboBox()
        Me.btnReset = New System.Windows.Forms.Button()
        Me.lblUid = New System.Windows.Forms.Label()
        Me.PnlPwd.SuspendLayout()
        Me.PnlUid.SuspendLayout()
        Me.SuspendLayout()
        '
        'PnlPwd
        '
        Me.PnlPwd.Controls.Add(Me.btnOK)
        Me.PnlPwd.Controls.Add(Me.tbpwd)
        Me.PnlPwd.Controls.Add(Me.txtPwd)
        Me.PnlPwd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PnlPwd.Location = New System.Drawing.Point(21, 12)
        Me.PnlPwd.Name = "PnlPwd"
        Me.PnlPwd.Size = New System.Drawing.Size(438, 94)
        Me.PnlPwd.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(329, 29)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(64, 23)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'tbpwd
        '
        Me.tbpwd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbpwd.Location = New System.Drawing.Point(130, 30)
        Me.tbpwd.Name = "tbpwd"
        Me.tbpwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbpwd.Size = New System.Drawing.Size(174, 21)
        Me.tbpwd.TabIndex = 1
        '
        'txtPwd
        '
        Me.txtPwd.AutoSize = True
        Me.txtPwd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.Location = New System.Drawing.Point(62, 33)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.Size = New System.Drawing.Size(63, 15)
        Me.txtPwd.TabIndex = 0
        Me.txtPwd.Text = "Password"
        '
        'PnlUid
        '
        Me.PnlUid.Controls.Add(Me.lblServer)
        Me.PnlUid.Controls.Add(Me.Label2)
        Me.PnlUid.Controls.Add(Me.cmbDataBase)
        Me.PnlUid.Controls.Add(Me.Label1)
        Me.PnlUid.Controls.Add(Me.btnCancel)
        Me.PnlUid.Controls.Add(Me.cmbuid)
        Me.PnlUid.Controls.Add(Me.btnReset)
        Me.PnlUid.Controls.Add(Me.lblUid)
        Me.PnlUid.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PnlUid.Location = New System.Drawing.Point(21, 12)
        Me.PnlUid.Name = "PnlUid"
        Me.PnlUid.Size = New System.Drawing.Size(438, 161)
        Me.PnlUid.TabIndex = 3
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServer.Location = New System.Drawing.Point(134, 19)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(42, 15)
        Me.lblServer.TabIndex = 8
        Me.lblServer.Text = "Server"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(86, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 15)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Server"
        '
        'cmbDataBase
        '
        Me.cmbDataBase.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmbDataBase.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbDataBase.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbDataBase.FormattingEnabled = True
        Me.cmbDataBase.Location = New System.Drawing.Point(134, 45)
        Me.cmbDataBase.Name = "cmbDataBase"
        Me.cmbDataBase.Size = New System.Drawing.Size(170, 23)
        Me.cmbDataBase.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(66, 49)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 15)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "DataBase"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Location = New System.Drawing.Point(194, 118)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(64, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "CANCEL"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cmbuid
        '
        Me.cmbuid.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.cmbuid.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmbuid.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbuid.FormattingEnabled = True
        Me.cmbuid.Location = New System.Drawing.Point(134, 76)
        Me.cmbuid.Name = "cmbuid"
        Me.cmbuid.Size = New System.Drawing.Size(170, 23)
        Me.cmbuid.TabIndex = 3
        '
        'btnReset
        '
        Me.btnReset.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.Location = New System.Drawing.Point(115, 118)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(64, 23)
        Me.btnReset.TabIndex = 2
        Me.btnReset.Text = "RESET"
        Me.btnReset.UseVisualStyleBackColor = True
        '
        'lblUid
        '
        Me.lblUid.AutoSize = True
        Me.lblUid.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUid.Location = New System.Drawing.Point(57, 79)
        Me.lblUid.Name = "lblUid"
        Me.lblUid.Size = New System.Drawing.Size(71, 15)
        Me.lblUid.TabIndex = 0
        Me.lblUid.Text = "User Name"
        '
        'frmReset
        '
        Me.AcceptButton = Me.btnReset
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(484, 185)
        Me.Controls.Add(Me.PnlUid)
        Me.Controls.Add(Me.PnlPwd)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReset"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RESET                          "
        Me.PnlPwd.ResumeLayout(False)
        Me.PnlPwd.PerformLayout()
        Me.PnlUid.ResumeLayout(False)
        Me.PnlUid.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnlPwd As System.Windows.Forms.Panel
    Friend WithEvents tbpwd As System.Windows.Forms.TextBox
    Friend WithEvents txtPwd As System.Windows.Forms.Label
    Friend WithEvents PnlUid As System.Windows.Forms.Panel
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents cmbuid As System.Windows.Forms.ComboBox
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents lblUid As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbDataBase As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
