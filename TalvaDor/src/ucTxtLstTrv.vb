' A user control that pairs a type-ahead text box with a data-bound list box and an optional
' navigation bar of first, previous, next and last buttons around a "position/total" counter. Rows
' come from the DataSource table; typing selects the first row whose display text starts with the
' typed text, and each selection change copies index, item, value and text into the Selected*
' properties before re-raising SelectedIndexChanged. The buttons act through LstTo, which is
' assigned only while IsTraverseRequired is True. Layout is recomputed on load, size change and
' resize, and differs by traversal mode.
<System.ComponentModel.DefaultEvent("SelectedIndexChanged")>
Partial Public Class ucTxtLstTrv
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The list the navigation buttons act on; it stays Nothing until traversal is first enabled.
    ''' </summary>
    Private LstTo As ListBox
    ''' <summary>
    ''' CurIndex and LstCnt are shared by the buttons and the selection handler, and the counter
    ''' text is built from them.
    ''' </summary>
    Private CurIndex As Integer
    Private LstCnt As Integer
    Private strId As String
    Private blnIsTraverseRequired As Boolean = False
    Private dtDataSource As DataTable
    ''' <summary>
    ''' Cached selection, refreshed only by lsbListItem_SelectedIndexChanged when both ValueMember
    ''' and DisplayMember are set; assigning these properties from outside never moves the list
    ''' selection.
    ''' </summary>
    Private intSelectedIndex As Integer = -1
    Private objSelectedItem As Object = Nothing
    Private objSelectedValue As Object = Nothing
    Private strSelectedText As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Both events are raised from the inner list box's handlers, with the list box as sender.
    ''' </summary>
    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Sub ucTxtLstTrv_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        fnSetListHeightWidth()
    End Sub

    Private Sub ucTxtLstTrv_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        fnSetListHeightWidth()
    End Sub

    Public Property IsTraverseRequired() As Boolean
        Get
            Return blnIsTraverseRequired
        End Get
        Set(ByVal Value As Boolean)
            blnIsTraverseRequired = Value
            ' The list is assigned before the bar is shown, so the buttons have a target; turning
            ' traversal off keeps the old LstTo.
            If blnIsTraverseRequired Then
                Lst = lsbListItem
                fnSetTraverseVisibleTrue()
                fnSetListHeightWidth()
            Else
                fnSetTraverseVisibleFalse()
                fnSetListHeightWidth()
            End If
        End Set
    End Property

    Private Property Lst() As ListBox
        Get
            Return LstTo
        End Get
        Set(ByVal Value As ListBox)
            LstTo = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting CurrentIndex or ListCount does not move the selection, and the next button click or
    ''' selection change overwrites them.
    ''' </summary>
    Public Property CurrentIndex() As Integer
        Get
            Return CurIndex
        End Get
        Set(ByVal Value As Integer)
            CurIndex = Value
        End Set
    End Property


    Public Property ListCount() As Integer
        Get
            Return LstCnt
        End Get
        Set(ByVal Value As Integer)
            LstCnt = Value
        End Set
    End Property

    Public Property DataSource() As DataTable
        Get
            Return dtDataSource
        End Get
        Set(ByVal Value As DataTable)
            dtDataSource = New DataTable
            dtDataSource = Value
            ' With rows present, the first row is selected; if ValueMember and DisplayMember are
            ' still empty at this point, the Selected* values are not updated for that change.
            lsbListItem.DataSource = dtDataSource
            If Not IsNothing(dtDataSource) AndAlso lsbListItem.Items.Count > 0 Then
                lsbListItem.SelectedIndex = 0
            End If

            ' The counter state is captured here, so a table bound before traversal is enabled
            ' leaves CurIndex and LstCnt unset until the next click or selection change.
            If blnIsTraverseRequired Then
                fnSetTraverseVisibleTrue()
                Lst = lsbListItem
                ListCount = lsbListItem.Items.Count
                CurIndex = lsbListItem.SelectedIndex
            Else
                fnSetTraverseVisibleFalse()
            End If

        End Set
    End Property

    Public Property ValueMember() As String
        Get
            Return lsbListItem.ValueMember
        End Get
        Set(ByVal Value As String)
            lsbListItem.ValueMember = Value
        End Set
    End Property

    Public Property DisplayMember() As String
        Get
            Return lsbListItem.DisplayMember
        End Get
        Set(ByVal Value As String)
            lsbListItem.DisplayMember = Value
        End Set
    End Property
    Public Property SelectedIndex() As Integer
        Get
            Return intSelectedIndex
        End Get
        Set(ByVal Value As Integer)
            intSelectedIndex = Value
        End Set
    End Property

    Public Property SelectedItem() As Object
        Get
            Return objSelectedItem
        End Get
        Set(ByVal Value As Object)
            objSelectedItem = Value
        End Set
    End Property

    Public Property SelectedValue() As Object
        Get
            Return objSelectedValue
        End Get
        Set(ByVal Value As Object)
            objSelectedValue = Value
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
    Public Property VisibleTextBox() As Boolean
        Get
            Return txtTypeLstItem.Visible
        End Get
        Set(ByVal Value As Boolean)
            txtTypeLstItem.Visible = Value
        End Set
    End Property

    Public Property EnabledTextBox() As Boolean
        Get
            Return txtTypeLstItem.Enabled
        End Get
        Set(ByVal Value As Boolean)
            txtTypeLstItem.Enabled = Value
        End Set
    End Property


    ''' <summary>
    ''' Case-insensitive prefix search: typing "ab" selects the first row whose display text starts
    ''' with "AB" or "ab", and with no match the selection is left as it was. Blank or all-space
    ''' text selects row 0. Each item is cast to DataRowView, so the list must be bound to table
    ''' rows.
    ''' </summary>
    Private Sub txtTypeLstItem_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTypeLstItem.TextChanged
        Dim rwView As DataRowView
        Dim Cnt As Integer

        If Len(Trim(txtTypeLstItem.Text)) > 0 Then
            For Cnt = 0 To lsbListItem.Items.Count - 1
                rwView = lsbListItem.Items.Item(Cnt)
                If UCase(txtTypeLstItem.Text) = UCase(Mid(rwView.Item(lsbListItem.DisplayMember).ToString(), 1, Len(txtTypeLstItem.Text))) Then
                    lsbListItem.SelectedIndex = Cnt
                    Exit For
                End If
            Next
        ElseIf lsbListItem.Items.Count > 0 Then
            lsbListItem.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' In traversal mode the list takes the height left after the text box and one button row, and
    ''' the bar sits under it, ordered Top, Up, counter, Down, Bottom. With a width of 200 and four
    ''' 25-wide buttons, the counter is 100 wide, Down starts at 150 and Bottom at 175.
    ''' </summary>
    Public Sub fnSetListHeightWidth()
        If blnIsTraverseRequired Then
            lsbListItem.Height = Me.Height - txtTypeLstItem.Height - btnBottom.Height
            lsbListItem.Width = Me.Width
            txtDisp.Width = Me.Width - (btnTop.Width + btnBottom.Width + btnUp.Width + btnDown.Width)
            btnTop.Top = lsbListItem.Top + lsbListItem.Height
            btnBottom.Top = lsbListItem.Top + lsbListItem.Height
            btnUp.Top = lsbListItem.Top + lsbListItem.Height
            btnDown.Top = lsbListItem.Top + lsbListItem.Height
            txtDisp.Top = lsbListItem.Top + lsbListItem.Height
            btnTop.Left = 0
            btnUp.Left = btnTop.Width
            txtDisp.Left = btnTop.Width + btnUp.Width
            btnDown.Left = btnTop.Width + btnUp.Width + txtDisp.Width
            btnBottom.Left = btnTop.Width + btnUp.Width + txtDisp.Width + btnDown.Width
        Else
            lsbListItem.Height = Me.Height - txtTypeLstItem.Height
            lsbListItem.Width = Me.Width
        End If
    End Sub

    Private Sub fnSetTraverseVisibleFalse()
        btnBottom.Visible = False
        btnTop.Visible = False
        btnUp.Visible = False
        btnDown.Visible = False
        txtDisp.Visible = False
    End Sub

    Private Sub fnSetTraverseVisibleTrue()
        btnBottom.Visible = True
        btnTop.Visible = True
        btnUp.Visible = True
        btnDown.Visible = True
        txtDisp.Visible = True

    End Sub

    Private Sub btnBottom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBottom.Click
        ' The navigation buttons use LstTo, which is assigned when IsTraverseRequired is set to
        ' True or when the DataSource setter runs while it is True.
        LstCnt = LstTo.Items.Count
        If LstCnt > 0 Then
            LstTo.SelectedIndex = LstCnt - 1
        End If
        ' Shows "n/n", or "0/0" for an empty list. Because this line runs after the selection
        ' change, its text replaces whatever the selection handler wrote.
        txtDisp.Text = LstCnt & "/" & LstCnt
    End Sub


    Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUp.Click
        LstCnt = LstTo.Items.Count
        If LstCnt > 0 Then
            CurIndex = LstTo.SelectedIndex
            ' When the first row is already selected, or none is, the index is bumped to 1 so the
            ' selection goes to row 0 and the counter shows "1/n".
            If CurIndex <= 0 Then CurIndex = 1
            LstTo.SelectedIndex = CurIndex - 1
        End If
        ' CurIndex now holds the new row's 1-based position: moving from index 3 to index 2 shows
        ' "3/n". On an empty list the previous CurIndex is shown.
        txtDisp.Text = CurIndex & "/" & LstCnt
    End Sub

    Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDown.Click
        LstCnt = LstTo.Items.Count
        If LstCnt > 0 Then
            CurIndex = LstTo.SelectedIndex
            ' On the last row the index is pulled back one, so the +1 below keeps the selection on
            ' the last row.
            If CurIndex = LstCnt - 1 Then CurIndex = LstCnt - 2
            LstTo.SelectedIndex = CurIndex + 1
        End If
        ' Adding 2 turns the old index into the new 1-based position. With 5 rows and index 4
        ' selected, CurIndex becomes 3, index 4 stays selected and "5/5" is shown; with no
        ' selection (-1), row 0 is selected and "1/5" is shown.
        txtDisp.Text = (CurIndex + 2) & "/" & LstCnt
    End Sub

    Private Sub btnTop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTop.Click
        LstCnt = LstTo.Items.Count
        If LstCnt > 0 Then
            LstTo.SelectedIndex = 0
        End If
        ' Min gives "0/0" for an empty list and "1/n" otherwise.
        txtDisp.Text = Math.Min(1, LstCnt) & "/" & LstCnt
    End Sub

    Private Sub ucTxtLstTrv_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles MyBase.DragDrop

        ' The property setter also hides the bar and recomputes the layout for the single-list
        ' mode.
        blnIsTraverseRequired = False
        IsTraverseRequired = False
        fnSetTraverseVisibleFalse()
    End Sub

    Private Sub lsbListItem_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsbListItem.DoubleClick
        RaiseEvent DoubleClick(sender, e)
    End Sub


    ''' <summary>
    ''' Public, so callers can invoke it directly to refresh the cache. It does nothing, and raises
    ''' no event, unless both ValueMember and DisplayMember are set. With an empty list CurIndex
    ''' keeps its last value, and SelectedText keeps the last text when nothing is selected.
    ''' </summary>
    Public Sub lsbListItem_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lsbListItem.SelectedIndexChanged
        Dim rwView As DataRowView
        If lsbListItem.ValueMember <> "" And lsbListItem.DisplayMember <> "" Then
            LstCnt = lsbListItem.Items.Count
            If LstCnt > 0 Then
                CurIndex = lsbListItem.SelectedIndex
            End If
            txtDisp.Text = CurIndex + 1 & "/" & LstCnt
            SelectedIndex = lsbListItem.SelectedIndex
            SelectedItem = lsbListItem.SelectedItem
            SelectedValue = lsbListItem.SelectedValue
            rwView = lsbListItem.SelectedItem
            If rwView IsNot Nothing Then
                ' This takes the row's DisplayMember column, so the column order of the table
                ' does not matter.
                SelectedText = rwView(lsbListItem.DisplayMember).ToString()
            End If
            RaiseEvent SelectedIndexChanged(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Resize and SizeChanged both trigger the layout, so it runs twice per resize, which is
    ''' harmless because it only sets sizes and positions.
    ''' </summary>
    Private Sub ucTxtLstTrv_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        fnSetListHeightWidth()
    End Sub
End Class
