Partial Class CheckedAllSelective
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Public WithEvents Cmb As System.Windows.Forms.ComboBox
    Public WithEvents chkLst As System.Windows.Forms.CheckedListBox
    Public WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents btnShortName As System.Windows.Forms.Button
    Friend WithEvents btnName As System.Windows.Forms.Button
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Cmb = New System.Windows.Forms.ComboBox
        Me.chkLst = New System.Windows.Forms.CheckedListBox
        Me.txtInput = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.btnShortName = New System.Windows.Forms.Button
        Me.btnName = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Cmb
        '
        Me.Cmb.CausesValidation = False
        Me.Cmb.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cmb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Cmb.Items.AddRange(New Object() {"All", "Selective"})
        Me.Cmb.Location = New System.Drawing.Point(0, 23)
        Me.Cmb.Name = "Cmb"
        Me.Cmb.Size = New System.Drawing.Size(231, 21)
        Me.Cmb.TabIndex = 2
        '
        'chkLst
        '
        Me.chkLst.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.chkLst.HorizontalScrollbar = True
        Me.chkLst.Location = New System.Drawing.Point(0, 68)
        Me.chkLst.Name = "chkLst"
        Me.chkLst.Size = New System.Drawing.Size(231, 169)
        Me.chkLst.Sorted = True
        Me.chkLst.TabIndex = 3
        Me.chkLst.Visible = False
        '
        'txtInput
        '
        Me.txtInput.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.txtInput.Location = New System.Drawing.Point(0, 48)
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(231, 20)
        Me.txtInput.TabIndex = 5
        '
        'lblName
        '
        Me.lblName.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblName.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(0, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(231, 23)
        Me.lblName.TabIndex = 4
        Me.lblName.Text = "lable1"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnShortName
        '
        Me.btnShortName.Location = New System.Drawing.Point(134, 0)
        Me.btnShortName.Name = "btnShortName"
        Me.btnShortName.Size = New System.Drawing.Size(30, 23)
        Me.btnShortName.TabIndex = 6
        Me.btnShortName.Text = "S"
        Me.btnShortName.UseVisualStyleBackColor = True
        Me.btnShortName.Visible = False
        '
        'btnName
        '
        Me.btnName.Location = New System.Drawing.Point(170, 0)
        Me.btnName.Name = "btnName"
        Me.btnName.Size = New System.Drawing.Size(30, 23)
        Me.btnName.TabIndex = 7
        Me.btnName.Text = "N"
        Me.btnName.UseVisualStyleBackColor = True
        Me.btnName.Visible = False
        '
        'CheckedAllSelective
        '
        Me.Controls.Add(Me.btnName)
        Me.Controls.Add(Me.btnShortName)
        Me.Controls.Add(Me.Cmb)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtInput)
        Me.Controls.Add(Me.chkLst)
        Me.Name = "CheckedAllSelective"
        Me.Size = New System.Drawing.Size(231, 237)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
