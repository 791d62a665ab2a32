<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheque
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCheque))
        Me.RTop = New Lyquidity.UtilityLibrary.Controls.RulerControl()
        Me.RLeft = New Lyquidity.UtilityLibrary.Controls.RulerControl()
        Me.AmountINWords = New System.Windows.Forms.TextBox()
        Me.Amount = New System.Windows.Forms.TextBox()
        Me.ChqDate = New System.Windows.Forms.TextBox()
        Me.PAID_TO = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.SignName = New System.Windows.Forms.TextBox()
        Me.SignDesig = New System.Windows.Forms.TextBox()
        Me.BearerCrossline = New System.Windows.Forms.TextBox()
        Me.ttHint = New System.Windows.Forms.ToolTip(Me.components)
        Me.ACPayee = New TalvaDor.Rotating_Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RTop
        '
        Me.RTop.ActualSize = True
        Me.RTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RTop.DivisionMarkFactor = 5
        Me.RTop.Divisions = 10
        Me.RTop.ForeColor = System.Drawing.Color.Black
        Me.RTop.Location = New System.Drawing.Point(21, 0)
        Me.RTop.MajorInterval = 1
        Me.RTop.MiddleMarkFactor = 3
        Me.RTop.MouseTrackingOn = True
        Me.RTop.Name = "RTop"
        Me.RTop.Orientation = Lyquidity.UtilityLibrary.Controls.enumOrientation.Horizontal
        Me.RTop.RulerAlignment = Lyquidity.UtilityLibrary.Controls.enumRulerAlignment.Integral
        Me.RTop.ScaleMode = Lyquidity.UtilityLibrary.Controls.enumScaleMode.Inch
        Me.RTop.Size = New System.Drawing.Size(830, 23)
        Me.RTop.StartValue = 0.0R
        Me.RTop.TabIndex = 10
        Me.RTop.Text = " "
        Me.RTop.VerticalNumbers = False
        Me.RTop.ZoomFactor = 1.0R
        '
        'RLeft
        '
        Me.RLeft.ActualSize = True
        Me.RLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RLeft.DivisionMarkFactor = 5
        Me.RLeft.Divisions = 10
        Me.RLeft.ForeColor = System.Drawing.Color.Black
        Me.RLeft.Location = New System.Drawing.Point(1, 21)
        Me.RLeft.MajorInterval = 1
        Me.RLeft.MiddleMarkFactor = 3
        Me.RLeft.MouseTrackingOn = True
        Me.RLeft.Name = "RLeft"
        Me.RLeft.Orientation = Lyquidity.UtilityLibrary.Controls.enumOrientation.Vertical
        Me.RLeft.RulerAlignment = Lyquidity.UtilityLibrary.Controls.enumRulerAlignment.Integral
        Me.RLeft.ScaleMode = Lyquidity.UtilityLibrary.Controls.enumScaleMode.Inch
        Me.RLeft.Size = New System.Drawing.Size(23, 387)
        Me.RLeft.StartValue = 0.0R
        Me.RLeft.TabIndex = 11
        Me.RLeft.Text = " "
        Me.RLeft.VerticalNumbers = False
        Me.RLeft.ZoomFactor = 1.0R
        '
        'AmountINWords
        '
        Me.AmountINWords.Location = New System.Drawing.Point(37, 117)
        Me.AmountINWords.Multiline = True
        Me.AmountINWords.Name = "AmountINWords"
        Me.AmountINWords.ReadOnly = True
        Me.AmountINWords.Size = New System.Drawing.Size(383, 39)
        Me.AmountINWords.TabIndex = 4
        Me.AmountINWords.Tag = ""
        Me.AmountINWords.Text = "AmountINWords"
        '
        'Amount
        '
        Me.Amount.Location = New System.Drawing.Point(559, 117)
        Me.Amount.Name = "Amount"
        Me.Amount.ReadOnly = True
        Me.Amount.Size = New System.Drawing.Size(162, 20)
        Me.Amount.TabIndex = 5
        Me.Amount.Text = "Amount"
        '
        'ChqDate
        '
        Me.ChqDate.Location = New System.Drawing.Point(654, 29)
        Me.ChqDate.Name = "ChqDate"
        Me.ChqDate.ReadOnly = True
        Me.ChqDate.Size = New System.Drawing.Size(88, 20)
        Me.ChqDate.TabIndex = 1
        Me.ChqDate.Text = "ChqDate"
        '
        'PAID_TO
        '
        Me.PAID_TO.Location = New System.Drawing.Point(37, 91)
        Me.PAID_TO.Name = "PAID_TO"
        Me.PAID_TO.ReadOnly = True
        Me.PAID_TO.Size = New System.Drawing.Size(383, 20)
        Me.PAID_TO.TabIndex = 2
        Me.PAID_TO.Text = "PAID_TO"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 2)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(16, 16)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 12
        Me.PictureBox1.TabStop = False
        '
        'SignName
        '
        Me.SignName.Location = New System.Drawing.Point(538, 175)
        Me.SignName.Name = "SignName"
        Me.SignName.ReadOnly = True
        Me.SignName.Size = New System.Drawing.Size(162, 20)
        Me.SignName.TabIndex = 7
        Me.SignName.Text = "SignName"
        '
        'SignDesig
        '
        Me.SignDesig.Location = New System.Drawing.Point(538, 137)
        Me.SignDesig.Name = "SignDesig"
        Me.SignDesig.ReadOnly = True
        Me.SignDesig.Size = New System.Drawing.Size(162, 20)
        Me.SignDesig.TabIndex = 6
        Me.SignDesig.Text = "SignDesig"
        '
        'BearerCrossline
        '
        Me.BearerCrossline.Location = New System.Drawing.Point(559, 79)
        Me.BearerCrossline.Name = "BearerCrossline"
        Me.BearerCrossline.ReadOnly = True
        Me.BearerCrossline.Size = New System.Drawing.Size(84, 20)
        Me.BearerCrossline.TabIndex = 3
        Me.BearerCrossline.Text = "BearerCrossline"
        '
        'ACPayee
        '
        Me.ACPayee.AllowDrop = True
        Me.ACPayee.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ACPayee.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ACPayee.Location = New System.Drawing.Point(37, 26)
        Me.ACPayee.Name = "ACPayee"
        Me.ACPayee.quadrantMode = True
        Me.ACPayee.rotationAngle = -45
        Me.ACPayee.Size = New System.Drawing.Size(52, 48)
        Me.ACPayee.TabIndex = 0
        Me.ACPayee.Text = "ACPayee"
        '
        'frmCheque
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(850, 408)
        Me.Controls.Add(Me.PAID_TO)
        Me.Controls.Add(Me.SignName)
        Me.Controls.Add(Me.SignDesig)
        Me.Controls.Add(Me.BearerCrossline)
        Me.Controls.Add(Me.Amount)
        Me.Controls.Add(Me.AmountINWords)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.RLeft)
        Me.Controls.Add(Me.RTop)
        Me.Controls.Add(Me.ChqDate)
        Me.Controls.Add(Me.ACPayee)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "frmCheque"
        Me.Tag = "764, 302"
        Me.Text = "Form1"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RTop As Lyquidity.UtilityLibrary.Controls.RulerControl
    Friend WithEvents RLeft As Lyquidity.UtilityLibrary.Controls.RulerControl
    Friend WithEvents AmountINWords As System.Windows.Forms.TextBox
    Friend WithEvents Amount As System.Windows.Forms.TextBox
    Friend WithEvents ChqDate As System.Windows.Forms.TextBox
    Friend WithEvents PAID_TO As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents BearerCrossline As System.Windows.Forms.TextBox
    Friend WithEvents SignName As System.Windows.Forms.TextBox
    Friend WithEvents SignDesig As System.Windows.Forms.TextBox
    Friend WithEvents ttHint As System.Windows.Forms.ToolTip
    Friend WithEvents ACPayee As TalvaDor.Rotating_Label
End Class
