<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStart
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.dgvMain = New System.Windows.Forms.DataGridView()
        Me.dgvMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvMain.Name = "dgvMain"
        Me.dgvMain.AllowUserToAddRows = False
        Me.mnuMain.Name = "mnuMain"
        Me.ClientSize = New System.Drawing.Size(900, 560)
        Me.Controls.Add(Me.dgvMain)
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmStart"
        Me.Text = "Accounts"
    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents dgvMain As System.Windows.Forms.DataGridView
End Class
