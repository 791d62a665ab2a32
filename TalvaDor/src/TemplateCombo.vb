' Wraps a template combo box, a label and a check box in one control, passing most properties
' straight through to the combo box so a host form can bind a DataTable and read the choice. The
' selection-changed handler caches the chosen item, and SelectedValue reads from that cache rather
' than from the combo box, so its result follows the last index-change event. The check box, when
' shown, enables or disables the combo and label together and clears the selection on each toggle.
Partial Public Class TemplateCombo
    Dim objSelectedItem As Object
    ''' <summary>
    ''' Keeps the item used by SelectedValue; it runs on every index change, so a reset to -1 caches
    ''' Nothing.
    ''' </summary>
    Private Sub cmbTemplate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTemplate.SelectedIndexChanged
        objSelectedItem = cmbTemplate.SelectedItem
    End Sub
    Private Sub TemplateCombo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load


    End Sub
    Public Property SelectedText() As String
        Get
            SelectedText = cmbTemplate.SelectedText()


        End Get
        Set(ByVal value As String)
            cmbTemplate.SelectedText() = value

        End Set
    End Property
    Public Property SelectedIndex() As Integer
        Get
            SelectedIndex = cmbTemplate.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            cmbTemplate.SelectedIndex = value
        End Set
    End Property
    ''' <summary>
    ''' Overloads hides the inherited Text, so the host reads and writes the combo's text instead of
    ''' the container's.
    ''' </summary>
    Public Overloads Property Text() As String
        Get
            Text = cmbTemplate.Text

        End Get
        Set(ByVal value As String)
            cmbTemplate.Text() = value
        End Set
    End Property
    Public Property DataSource() As DataTable
        Get
            DataSource = cmbTemplate.DataSource
        End Get
        Set(ByVal value As DataTable)
            cmbTemplate.DataSource() = value

        End Set
    End Property
    Public Property chkTempVisibility() As Boolean
        Get
            chkTempVisibility = chkTemplate.Visible
        End Get
        Set(ByVal value As Boolean)
            chkTemplate.Visible = value

        End Set
    End Property

    Public Property ValueMember() As String
        Get
            ValueMember = cmbTemplate.ValueMember
        End Get
        Set(ByVal value As String)
            cmbTemplate.ValueMember = value

        End Set
    End Property
    Public Property SelectedItem() As Object
        Get
            SelectedItem = cmbTemplate.SelectedItem
        End Get
        Set(ByVal value As Object)
            cmbTemplate.SelectedItem = value
        End Set
    End Property
    Public Property DisplayMember() As String
        Get
            DisplayMember = cmbTemplate.DisplayMember
        End Get
        Set(ByVal value As String)
            cmbTemplate.DisplayMember = value

        End Set
    End Property

    ''' <summary>
    ''' Enables the combo and its label together; the getter reports only the combo's state.
    ''' </summary>
    Public Property ComboTempEnable() As Boolean
        Get
            ComboTempEnable = cmbTemplate.Enabled
        End Get
        Set(ByVal value As Boolean)
            cmbTemplate.Enabled = value
            lblTemplate.Enabled = value

        End Set
    End Property
    ''' <summary>
    ''' The getter looks up the ValueMember column in the cached row and returns Nothing when
    ''' nothing is cached; a cached item that is not a DataRowView makes the DirectCast throw. The
    ''' setter goes to the combo box, which raises the index-change handler when the selection moves
    ''' and so refreshes the cache.
    ''' </summary>
    Public Property SelectedValue() As Object
        Get
            Dim drv As DataRowView = DirectCast(objSelectedItem, DataRowView)
            Dim retVal As Object = Nothing
            If drv IsNot Nothing Then
                retVal = drv.Item(cmbTemplate.ValueMember)
            End If
            Return retVal

        End Get
        Set(ByVal value As Object)
            cmbTemplate.SelectedValue = value

        End Set
    End Property
    ''' <summary>
    ''' Both branches clear the selection, so toggling leaves no item chosen, and the resulting
    ''' index change also clears the cached item.
    ''' </summary>
    Private Sub chkTemplate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTemplate.CheckedChanged
        If chkTemplate.Checked = True Then
            lblTemplate.Enabled = True
            cmbTemplate.Enabled = True
            cmbTemplate.SelectedIndex = -1
        ElseIf chkTemplate.Checked = False Then
            cmbTemplate.Enabled = False
            lblTemplate.Enabled = False
            cmbTemplate.SelectedIndex = -1

        End If
    End Sub
End Class
