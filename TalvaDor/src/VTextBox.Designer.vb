<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VTextBox
    Inherits System.Windows.Forms.UserControl
    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VTextBox))
        Me.TextBox = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'TextBox
        '
        Me.TextBox.AccessibleDescription = Nothing
        Me.TextBox.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox, "TextBox")
        Me.TextBox.BackgroundImage = Nothing
        Me.TextBox.Font = Nothing
        Me.TextBox.Name = "TextBox"
        '
        'VTextBox
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.TextBox)
        Me.Font = Nothing
        Me.Name = "VTextBox"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents TextBox As System.Windows.Forms.TextBox
End Class
