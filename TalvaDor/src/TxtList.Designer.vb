Partial Public Class TxtList
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    'TxtList overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Public components As System.ComponentModel.IContainer

    Public WithEvents ListBox1 As System.Windows.Forms.ListBox
    Public WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents LabSelection As System.Windows.Forms.Label


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Public Sub InitializeComponent()
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.LabSelection = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'ListBox1
        '
        Me.ListBox1.Location = New System.Drawing.Point(0, 24)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(176, 264)
        Me.ListBox1.TabIndex = 0
        '
        'TextBox1
        '
        Me.TextBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TextBox1.Location = New System.Drawing.Point(0, 0)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(176, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = ""
        '
        'LabSelection
        '
        Me.LabSelection.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.LabSelection.Font = New System.Drawing.Font("Times New Roman", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabSelection.Location = New System.Drawing.Point(0, 282)
        Me.LabSelection.Name = "LabSelection"
        Me.LabSelection.Size = New System.Drawing.Size(176, 38)
        Me.LabSelection.TabIndex = 127
        Me.LabSelection.Text = "F6 for Namewise List                                         F7 for Short Namewise List"
        Me.LabSelection.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'TxtList
        '
        Me.Controls.Add(Me.LabSelection)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.ListBox1)
        Me.Name = "TxtList"
        Me.Size = New System.Drawing.Size(176, 320)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
