''' <summary>
''' Moves the selection of the attached ListBox to the first, previous, next or last item, like the
''' horizontal variant but with no position text. Lst must be assigned before a click, and each
''' handler refreshes CurInd and ListCount from the list.
''' </summary>
Public Class Traverse_V
    Dim LstTo As ListBox
    Dim CurIndex As Integer
    Dim LstCnt As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property Lst() As ListBox
        Get
            Lst = LstTo
        End Get
        Set(ByVal value As ListBox)
            LstTo = value
        End Set
    End Property
    Public Property CurInd() As Integer
        Get
            CurInd = CurIndex
        End Get
        Set(ByVal value As Integer)
            CurIndex = value
        End Set
    End Property
    Public Property ListCount() As Integer
        Get
            ListCount = LstCnt
        End Get
        Set(ByVal value As Integer)
            LstCnt = value
        End Set
    End Property

    Private Sub ButtonTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonTop.Click
        LstCnt = LstTo.Items.Count
        If LstCnt > 0 Then
            LstTo.SelectedIndex = 0
        End If

    End Sub
    ''' <summary>
    ''' With nothing selected or at the first item, CurIndex becomes 1 so index 0 is selected; an
    ''' empty list is left untouched.
    ''' </summary>
    Private Sub ButtonUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUp.Click
        LstCnt = LstTo.Items.Count
        CurIndex = LstTo.SelectedIndex
        If CurIndex <= 0 Then
            CurIndex = 1
        End If
        If LstCnt > 0 Then
            LstTo.SelectedIndex = CurIndex - 1
        End If
    End Sub
    ''' <summary>
    ''' At the last item CurIndex is pulled back one so the +1 reselects it; with nothing selected,
    ''' -1 + 1 selects the first item.
    ''' </summary>
    Private Sub ButtonDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDown.Click
        LstCnt = LstTo.Items.Count
        CurIndex = LstTo.SelectedIndex
        If CurIndex = LstCnt - 1 Then
            CurIndex = LstCnt - 2
        End If
        If LstCnt > 0 Then
            LstTo.SelectedIndex = CurIndex + 1
        End If

    End Sub
    Private Sub ButtonBottom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBottom.Click
        LstCnt = LstTo.Items.Count
        If LstCnt > 0 Then
            LstTo.SelectedIndex = LstCnt - 1
        End If
    End Sub
End Class
