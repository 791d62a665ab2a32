<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStart
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.dgvMain = New System.Windows.Forms.DataGridView()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.lblTitle.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Text = "List of Accounts"
        Me.lblTemplate.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblTemplate.Name = "lblTemplate"
        Me.dgvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMain.Name = "dgvMain"
        Me.dgvMain.AllowUserToAddRows = False
        Me.mnuMain.Name = "mnuMain"
        Me.ClientSize = New System.Drawing.Size(900, 560)
        Me.Controls.Add(Me.dgvMain)
        Me.Controls.Add(Me.lblTemplate)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmStart"
        Me.Text = "Accounts"
    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents dgvMain As System.Windows.Forms.DataGridView
End Class
