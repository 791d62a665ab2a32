Partial Public Class ucTxtLstTrv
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
    Friend WithEvents txtTypeLstItem As System.Windows.Forms.TextBox
    Friend WithEvents lsbListItem As System.Windows.Forms.ListBox
    Friend WithEvents txtDisp As System.Windows.Forms.TextBox
    Friend WithEvents btnBottom As System.Windows.Forms.Button
    Friend WithEvents btnDown As System.Windows.Forms.Button
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents btnTop As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ucTxtLstTrv))
        Me.txtTypeLstItem = New System.Windows.Forms.TextBox
        Me.lsbListItem = New System.Windows.Forms.ListBox
        Me.txtDisp = New System.Windows.Forms.TextBox
        Me.btnBottom = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnTop = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'txtTypeLstItem
        '
        Me.txtTypeLstItem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTypeLstItem.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtTypeLstItem.Location = New System.Drawing.Point(0, 0)
        Me.txtTypeLstItem.Name = "txtTypeLstItem"
        Me.txtTypeLstItem.Size = New System.Drawing.Size(206, 20)
        Me.txtTypeLstItem.TabIndex = 129
        '
        'lsbListItem
        '
        Me.lsbListItem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lsbListItem.Location = New System.Drawing.Point(0, 24)
        Me.lsbListItem.Name = "lsbListItem"
        Me.lsbListItem.Size = New System.Drawing.Size(207, 262)
        Me.lsbListItem.TabIndex = 128
        '
        'txtDisp
        '
        Me.txtDisp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDisp.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDisp.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.txtDisp.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.txtDisp.Location = New System.Drawing.Point(48, 288)
        Me.txtDisp.Name = "txtDisp"
        Me.txtDisp.ReadOnly = True
        Me.txtDisp.Size = New System.Drawing.Size(110, 20)
        Me.txtDisp.TabIndex = 145
        Me.txtDisp.Visible = False
        '
        'btnBottom
        '
        Me.btnBottom.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBottom.Image = CType(resources.GetObject("btnBottom.Image"), System.Drawing.Image)
        Me.btnBottom.Location = New System.Drawing.Point(181, 288)
        Me.btnBottom.Name = "btnBottom"
        Me.btnBottom.Size = New System.Drawing.Size(25, 20)
        Me.btnBottom.TabIndex = 144
        Me.btnBottom.Visible = False
        '
        'btnDown
        '
        Me.btnDown.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(157, 288)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(25, 20)
        Me.btnDown.TabIndex = 143
        Me.btnDown.Visible = False
        '
        'btnUp
        '
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(24, 288)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(25, 20)
        Me.btnUp.TabIndex = 142
        Me.btnUp.Visible = False
        '
        'btnTop
        '
        Me.btnTop.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnTop.Image = CType(resources.GetObject("btnTop.Image"), System.Drawing.Image)
        Me.btnTop.Location = New System.Drawing.Point(0, 288)
        Me.btnTop.Name = "btnTop"
        Me.btnTop.Size = New System.Drawing.Size(25, 20)
        Me.btnTop.TabIndex = 141
        Me.btnTop.Visible = False
        '
        'ucTxtLstTrv
        '
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.txtDisp)
        Me.Controls.Add(Me.btnBottom)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.btnTop)
        Me.Controls.Add(Me.txtTypeLstItem)
        Me.Controls.Add(Me.lsbListItem)
        Me.Name = "ucTxtLstTrv"
        Me.Size = New System.Drawing.Size(206, 312)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
