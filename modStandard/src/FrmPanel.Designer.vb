<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPanel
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.panStoneRO = New System.Windows.Forms.Panel()
        Me.txtAcOnly = New TalvaDor.Rotating_Label()
        Me.txtSignName = New System.Windows.Forms.TextBox()
        Me.txtSignDesig = New System.Windows.Forms.TextBox()
        Me.txtBarer = New System.Windows.Forms.TextBox()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.txtPaidTo = New System.Windows.Forms.TextBox()
        Me.txtAmounttext = New System.Windows.Forms.TextBox()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.panStoneRO.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(966, 700)
        Me.TabControl1.TabIndex = 210
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.panStoneRO)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(958, 674)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Round - RO"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'panStoneRO
        '
        Me.panStoneRO.BackColor = System.Drawing.Color.White
        Me.panStoneRO.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panStoneRO.Controls.Add(Me.txtAcOnly)
        Me.panStoneRO.Controls.Add(Me.txtSignName)
        Me.panStoneRO.Controls.Add(Me.txtSignDesig)
        Me.panStoneRO.Controls.Add(Me.txtBarer)
        Me.panStoneRO.Controls.Add(Me.txtAmount)
        Me.panStoneRO.Controls.Add(Me.txtPaidTo)
        Me.panStoneRO.Controls.Add(Me.txtAmounttext)
        Me.panStoneRO.Controls.Add(Me.txtDate)
        Me.panStoneRO.Location = New System.Drawing.Point(9, 6)
        Me.panStoneRO.Name = "panStoneRO"
        Me.panStoneRO.Size = New System.Drawing.Size(768, 345)
        Me.panStoneRO.TabIndex = 210
        '
        'txtAcOnly
        '
        Me.txtAcOnly.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAcOnly.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.txtAcOnly.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAcOnly.Location = New System.Drawing.Point(1, 1)
        Me.txtAcOnly.Name = "txtAcOnly"
        Me.txtAcOnly.quadrantMode = False
        Me.txtAcOnly.rotationAngle = -45
        Me.txtAcOnly.Size = New System.Drawing.Size(60, 51)
        Me.txtAcOnly.TabIndex = 16
        Me.txtAcOnly.Text = "A/C Payee"
        '
        'txtSignName
        '
        Me.txtSignName.BackColor = System.Drawing.Color.White
        Me.txtSignName.Location = New System.Drawing.Point(13, 170)
        Me.txtSignName.Name = "txtSignName"
        Me.txtSignName.ReadOnly = True
        Me.txtSignName.Size = New System.Drawing.Size(383, 20)
        Me.txtSignName.TabIndex = 15
        Me.txtSignName.Text = "SignName"
        '
        'txtSignDesig
        '
        Me.txtSignDesig.BackColor = System.Drawing.Color.White
        Me.txtSignDesig.Location = New System.Drawing.Point(13, 143)
        Me.txtSignDesig.Name = "txtSignDesig"
        Me.txtSignDesig.ReadOnly = True
        Me.txtSignDesig.Size = New System.Drawing.Size(383, 20)
        Me.txtSignDesig.TabIndex = 14
        Me.txtSignDesig.Text = "SignDesig"
        '
        'txtBarer
        '
        Me.txtBarer.BackColor = System.Drawing.Color.White
        Me.txtBarer.Location = New System.Drawing.Point(664, 72)
        Me.txtBarer.Name = "txtBarer"
        Me.txtBarer.ReadOnly = True
        Me.txtBarer.Size = New System.Drawing.Size(84, 20)
        Me.txtBarer.TabIndex = 11
        Me.txtBarer.Text = "BearerCrossline"
        '
        'txtAmount
        '
        Me.txtAmount.BackColor = System.Drawing.Color.White
        Me.txtAmount.Location = New System.Drawing.Point(614, 117)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.ReadOnly = True
        Me.txtAmount.Size = New System.Drawing.Size(134, 20)
        Me.txtAmount.TabIndex = 13
        Me.txtAmount.Text = "Amount"
        '
        'txtPaidTo
        '
        Me.txtPaidTo.BackColor = System.Drawing.Color.White
        Me.txtPaidTo.Location = New System.Drawing.Point(13, 72)
        Me.txtPaidTo.Name = "txtPaidTo"
        Me.txtPaidTo.ReadOnly = True
        Me.txtPaidTo.Size = New System.Drawing.Size(383, 20)
        Me.txtPaidTo.TabIndex = 10
        Me.txtPaidTo.Text = "PAID_TO"
        '
        'txtAmounttext
        '
        Me.txtAmounttext.BackColor = System.Drawing.Color.White
        Me.txtAmounttext.Location = New System.Drawing.Point(13, 98)
        Me.txtAmounttext.Multiline = True
        Me.txtAmounttext.Name = "txtAmounttext"
        Me.txtAmounttext.ReadOnly = True
        Me.txtAmounttext.Size = New System.Drawing.Size(383, 39)
        Me.txtAmounttext.TabIndex = 12
        Me.txtAmounttext.Tag = ""
        Me.txtAmounttext.Text = "AmountINWords"
        '
        'txtDate
        '
        Me.txtDate.BackColor = System.Drawing.Color.White
        Me.txtDate.Location = New System.Drawing.Point(660, 18)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.ReadOnly = True
        Me.txtDate.Size = New System.Drawing.Size(88, 20)
        Me.txtDate.TabIndex = 9
        Me.txtDate.Text = "ChqDate"
        '
        'FrmPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(966, 700)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "FrmPanel"
        Me.Text = "FrmPanel"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.panStoneRO.ResumeLayout(False)
        Me.panStoneRO.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents panStoneRO As System.Windows.Forms.Panel
    Friend WithEvents txtSignName As System.Windows.Forms.TextBox
    Friend WithEvents txtSignDesig As System.Windows.Forms.TextBox
    Friend WithEvents txtBarer As System.Windows.Forms.TextBox
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents txtPaidTo As System.Windows.Forms.TextBox
    Friend WithEvents txtAmounttext As System.Windows.Forms.TextBox
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents txtAcOnly As TalvaDor.Rotating_Label
End Class
