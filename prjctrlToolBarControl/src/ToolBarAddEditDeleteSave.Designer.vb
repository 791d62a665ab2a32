<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolBarAddEditDeleteSave
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Public WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Public WithEvents mnuAdd As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDelete As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAddmore As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuCancel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuRefresh As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuShow As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuExcel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuQuit As System.Windows.Forms.ToolStripMenuItem
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.mnuAdd = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAddmore = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCancel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRefresh = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShow = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExcel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuQuit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AllowMerge = False
        Me.MenuStrip1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdd, Me.mnuEdit, Me.mnuDelete, Me.mnuAddmore, Me.mnuSave, Me.mnuCancel, Me.mnuRefresh, Me.mnuShow, Me.mnuExcel, Me.mnuQuit})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.MenuStrip1.Location = New System.Drawing.Point(1, 1)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(709, 43)
        Me.MenuStrip1.TabIndex = 91
        Me.MenuStrip1.Text = "mnusAddEdit"
        '
        'mnuAdd
        '
        Me.mnuAdd.Image = Global.prjctrlToolBarControl.My.Resources.Resources.AddNew
        Me.mnuAdd.Name = "mnuAdd"
        Me.mnuAdd.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuAdd.Size = New System.Drawing.Size(57, 20)
        Me.mnuAdd.Text = "&Add"
        '
        'mnuEdit
        '
        Me.mnuEdit.Image = Global.prjctrlToolBarControl.My.Resources.Resources.edit
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(56, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuDelete
        '
        Me.mnuDelete.Image = Global.prjctrlToolBarControl.My.Resources.Resources.Delete
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.Size = New System.Drawing.Size(71, 20)
        Me.mnuDelete.Text = "&Delete"
        '
        'mnuAddmore
        '
        Me.mnuAddmore.Image = Global.prjctrlToolBarControl.My.Resources.Resources.CHECKMRK
        Me.mnuAddmore.Name = "mnuAddmore"
        Me.mnuAddmore.Size = New System.Drawing.Size(88, 20)
        Me.mnuAddmore.Text = "Add &More"
        '
        'mnuSave
        '
        Me.mnuSave.Image = Global.prjctrlToolBarControl.My.Resources.Resources.Save
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Size = New System.Drawing.Size(61, 20)
        Me.mnuSave.Text = "&Save"
        '
        'mnuCancel
        '
        Me.mnuCancel.Image = Global.prjctrlToolBarControl.My.Resources.Resources.Cancel
        Me.mnuCancel.Name = "mnuCancel"
        Me.mnuCancel.Size = New System.Drawing.Size(70, 20)
        Me.mnuCancel.Text = "&Cancel"
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Image = Global.prjctrlToolBarControl.My.Resources.Resources.Refresh
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuRefresh.Size = New System.Drawing.Size(76, 20)
        Me.mnuRefresh.Text = "&Refresh"
        '
        'mnuShow
        '
        Me.mnuShow.Image = Global.prjctrlToolBarControl.My.Resources.Resources.Show
        Me.mnuShow.Name = "mnuShow"
        Me.mnuShow.Size = New System.Drawing.Size(66, 20)
        Me.mnuShow.Text = "S&how"
        '
        'mnuExcel
        '
        Me.mnuExcel.Image = Global.prjctrlToolBarControl.My.Resources.Resources.EXCEL
        Me.mnuExcel.Name = "mnuExcel"
        Me.mnuExcel.ShortcutKeyDisplayString = ""
        Me.mnuExcel.Size = New System.Drawing.Size(63, 20)
        Me.mnuExcel.Text = "&Excel"
        '
        'mnuQuit
        '
        Me.mnuQuit.Image = Global.prjctrlToolBarControl.My.Resources.Resources.Close
        Me.mnuQuit.Name = "mnuQuit"
        Me.mnuQuit.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.mnuQuit.Size = New System.Drawing.Size(58, 20)
        Me.mnuQuit.Text = "&Quit"
        '
        'ToolBarAddEditDeleteSave
        '
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ToolBarAddEditDeleteSave"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(711, 24)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
