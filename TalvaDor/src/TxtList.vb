' A user control that pairs a search text box with a list bound to a DataTable. Typing in the box
' selects the first row whose first column starts with the typed text, ignoring case. Each list
' selection change is copied into cached fields and raised again as the control's own
' SelectedIndexChanged event. Double-clicks are passed on as DoubleClick. DisplayMember and
' ValueMember should be set before DataSource, because the cache only updates once both are
' non-empty.
Imports System.Data.DataTable

Partial Public Class TxtList
    Dim dtDataSource As DataTable
    ''' <summary>
    ''' Stays -1 until the first selection change copies the list's index here.
    ''' </summary>
    Dim intSelectedIndex As Integer = -1
    Dim objSelectedItem As Object = Nothing
    Dim objSelectedValue As Object = Nothing
    Dim strSelectedText As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Events"

    Public Event SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

#End Region


#Region "Others"

    Private Sub TxtList_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' The list takes whatever height is left after the text box and the selection label, and
        ' always matches the control's width.
        ListBox1.Height = Me.Height - TextBox1.Height - LabSelection.Height
        ListBox1.Width = Me.Width
    End Sub

#End Region

#Region "Properties"

    Public Property DataSource() As DataTable
        Get
            Return dtDataSource
        End Get
        Set(ByVal Value As DataTable)
            dtDataSource = New DataTable
            dtDataSource = Value
            ListBox1.DataSource = dtDataSource
            ' Selecting row 0 fires the list's selection handler, which fills the cached fields at
            ' once; an empty or null table leaves them unchanged.
            If Not IsNothing(dtDataSource) AndAlso ListBox1.Items.Count > 0 Then
                ListBox1.SelectedIndex = 0
            End If
        End Set
    End Property

    Public Property ValueMember() As String
        Get
            Return ListBox1.ValueMember
        End Get
        Set(ByVal Value As String)
            ListBox1.ValueMember = Value
        End Set
    End Property

    Public Property DisplayMember() As String
        Get
            Return ListBox1.DisplayMember
        End Get
        Set(ByVal Value As String)
            ListBox1.DisplayMember = Value
        End Set
    End Property

    Public Property SelectedIndex() As Integer
        Get
            Return intSelectedIndex
        End Get
        Set(ByVal NewValue As Integer)
            intSelectedIndex = NewValue
        End Set
    End Property

    Public Property SelectedItem() As Object
        Get
            Return objSelectedItem
        End Get
        Set(ByVal NewValue As Object)
            objSelectedItem = NewValue
        End Set
    End Property

    ''' <summary>
    ''' The stored value passes through an Integer conversion in both the getter and the setter.
    ''' </summary>
    Public Property SelectedValue() As Integer
        Get
            Return objSelectedValue
        End Get
        Set(ByVal NewValue As Integer)
            objSelectedValue = NewValue
        End Set
    End Property

    Public Property SelectedText() As String
        Get
            Return strSelectedText
        End Get
        Set(ByVal Value As String)
            strSelectedText = Value
        End Set
    End Property
#End Region

#Region "Event Handler"

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        Dim drv As DataRowView
        Dim I As Integer
        ' Text that is only whitespace counts as empty and resets the selection to the first row.
        If Len(Trim(TextBox1.Text)) > 0 Then
            With ListBox1
                For I = 0 To .Items.Count - 1
                    ' The cast relies on the list being bound to a DataTable, whose items are
                    ' DataRowView objects.
                    drv = CType(.Items.Item(I), DataRowView)
                    ' Both sides are uppercased and only the first Len(text) characters of column
                    ' 0 are compared, so "ab" matches "Abbey"; the first match wins, and if
                    ' nothing matches the selection stays where it was.
                    If UCase(TextBox1.Text) = UCase(Mid(drv.Item(0).ToString, 1, Len(TextBox1.Text))) Then
                        .SelectedIndex = I
                        Exit For
                    End If
                Next
            End With
        ElseIf ListBox1.Items.Count > 0 Then
            ListBox1.SelectedIndex = 0
        End If
    End Sub

    Public Sub ListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        ' If either member is empty, the cached fields keep their old values and no event is
        ' raised.
        If ListBox1.ValueMember <> "" And ListBox1.DisplayMember <> "" Then
            Me.SelectedIndex = ListBox1.SelectedIndex
            Me.SelectedItem = ListBox1.SelectedItem
            Me.SelectedValue = ListBox1.SelectedValue
            Dim drv As DataRowView
            drv = ListBox1.SelectedItem
            If drv Is Nothing Then
                Me.SelectedText = ""
            Else
                ' The selected text always comes from column index 1, whatever DisplayMember
                ' names, while the search uses column 0.
                Me.SelectedText = drv.Item(1).ToString
            End If
            ' Subscribers receive the inner ListBox as sender, not this control.
            RaiseEvent SelectedIndexChanged(sender, e)
        End If
    End Sub

    Private Sub ListBox1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListBox1.DoubleClick
        RaiseEvent DoubleClick(sender, e)
    End Sub

#End Region
End Class
