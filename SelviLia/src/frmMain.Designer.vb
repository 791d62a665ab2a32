<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.tsmMain = New System.Windows.Forms.ToolStrip
        Me.tsmBack = New System.Windows.Forms.ToolStripButton
        Me.tsmForword = New System.Windows.Forms.ToolStripSplitButton
        Me.TestToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmRefresh = New System.Windows.Forms.ToolStripButton
        Me.tsmHome = New System.Windows.Forms.ToolStripButton
        Me.tsmHowTo = New System.Windows.Forms.ToolStripButton
        Me.tsmFeature = New System.Windows.Forms.ToolStripButton
        Me.wbmain = New System.Windows.Forms.WebBrowser
        Me.tsmHowToStart = New System.Windows.Forms.ToolStripButton
        Me.tsmMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsmMain
        '
        Me.tsmMain.Font = My.MySettings.Default.Font
        Me.tsmMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsmMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmBack, Me.tsmForword, Me.tsmRefresh, Me.tsmHome, Me.tsmHowTo, Me.tsmFeature, Me.tsmHowToStart})
        Me.tsmMain.Location = New System.Drawing.Point(0, 0)
        Me.tsmMain.Name = "tsmMain"
        Me.tsmMain.RenderMode = My.MySettings.Default.RenderMode
        Me.tsmMain.Size = New System.Drawing.Size(943, 25)
        Me.tsmMain.TabIndex = 0
        '
        'tsmBack
        '
        Me.tsmBack.Enabled = False
        Me.tsmBack.Image = CType(resources.GetObject("tsmBack.Image"), System.Drawing.Image)
        Me.tsmBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmBack.Name = "tsmBack"
        Me.tsmBack.Size = New System.Drawing.Size(54, 22)
        Me.tsmBack.Text = "&Back"
        Me.tsmBack.ToolTipText = "Go to previous page"
        '
        'tsmForword
        '
        Me.tsmForword.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TestToolStripMenuItem})
        Me.tsmForword.Image = CType(resources.GetObject("tsmForword.Image"), System.Drawing.Image)
        Me.tsmForword.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmForword.Name = "tsmForword"
        Me.tsmForword.Size = New System.Drawing.Size(63, 22)
        Me.tsmForword.Tag = ""
        Me.tsmForword.Text = "&Next"
        Me.tsmForword.ToolTipText = "Go to next page"
        '
        'TestToolStripMenuItem
        '
        Me.TestToolStripMenuItem.Name = "TestToolStripMenuItem"
        Me.TestToolStripMenuItem.Size = New System.Drawing.Size(107, 22)
        Me.TestToolStripMenuItem.Text = "Test"
        '
        'tsmRefresh
        '
        Me.tsmRefresh.Enabled = False
        Me.tsmRefresh.Image = CType(resources.GetObject("tsmRefresh.Image"), System.Drawing.Image)
        Me.tsmRefresh.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmRefresh.Name = "tsmRefresh"
        Me.tsmRefresh.Size = New System.Drawing.Size(71, 22)
        Me.tsmRefresh.Text = "&Refresh"
        '
        'tsmHome
        '
        Me.tsmHome.Image = CType(resources.GetObject("tsmHome.Image"), System.Drawing.Image)
        Me.tsmHome.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmHome.Name = "tsmHome"
        Me.tsmHome.Size = New System.Drawing.Size(61, 22)
        Me.tsmHome.Text = "&Home"
        Me.tsmHome.ToolTipText = "Go to home"
        '
        'tsmHowTo
        '
        Me.tsmHowTo.Image = CType(resources.GetObject("tsmHowTo.Image"), System.Drawing.Image)
        Me.tsmHowTo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmHowTo.Name = "tsmHowTo"
        Me.tsmHowTo.Size = New System.Drawing.Size(102, 22)
        Me.tsmHowTo.Text = "How To Use?"
        '
        'tsmFeature
        '
        Me.tsmFeature.Image = CType(resources.GetObject("tsmFeature.Image"), System.Drawing.Image)
        Me.tsmFeature.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmFeature.Name = "tsmFeature"
        Me.tsmFeature.Size = New System.Drawing.Size(76, 22)
        Me.tsmFeature.Text = "Features"
        '
        'wbmain
        '
        Me.wbmain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbmain.Location = New System.Drawing.Point(0, 25)
        Me.wbmain.MinimumSize = New System.Drawing.Size(23, 23)
        Me.wbmain.Name = "wbmain"
        Me.wbmain.Size = New System.Drawing.Size(943, 507)
        Me.wbmain.TabIndex = 1
        '
        'tsmHowToStart
        '
        Me.tsmHowToStart.Image = CType(resources.GetObject("tsmHowToStart.Image"), System.Drawing.Image)
        Me.tsmHowToStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmHowToStart.Name = "tsmHowToStart"
        Me.tsmHowToStart.Size = New System.Drawing.Size(97, 22)
        Me.tsmHowToStart.Text = "How To Start"
        '
        'frmMain
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BackColor = My.MySettings.Default.BackColor
        Me.ClientSize = New System.Drawing.Size(943, 532)
        Me.Controls.Add(Me.wbmain)
        Me.Controls.Add(Me.tsmMain)
        Me.Font = My.MySettings.Default.Font
        Me.Name = "frmMain"
        Me.Text = "Help"
        Me.tsmMain.ResumeLayout(False)
        Me.tsmMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsmMain As System.Windows.Forms.ToolStrip
    Friend WithEvents wbmain As System.Windows.Forms.WebBrowser
    Friend WithEvents tsmBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmRefresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmForword As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsmHome As System.Windows.Forms.ToolStripButton
    Friend WithEvents TestToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHowTo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmFeature As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmHowToStart As System.Windows.Forms.ToolStripButton
End Class
