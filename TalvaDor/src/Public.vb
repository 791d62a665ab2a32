' Provides two WinForms controls. CheckedAllSelective pairs a combo box with a checked list bound
' to a caller-supplied DataTable and a type-ahead text box. Combo index 0 hides and unbinds the
' list, and any other index binds and shows it. Its read-only properties turn the checked rows
' into filter strings for SQL or Crystal formulas, unless AutoSelete makes them return
' caller-supplied strings. Set DataSource, DisplayMember and ValueMember before the combo leaves
' index 0, because binding happens only at that moment. CompletionCombo is a ComboBox that
' completes typed text from its items and can block typing.
Imports System.Data.SqlClient


Public Class CheckedAllSelective
    Inherits System.Windows.Forms.UserControl

    Dim dt As DataTable

    Dim dc As New DataColumn

    Dim con As SqlConnection

    Dim cmd As SqlCommand

    Dim Query As String

    ''' <summary>
    ''' Set through CrystalField. When empty, the filter properties build a quoted comma list;
    ''' otherwise they build "field = 'value' or ..." expressions using this text as the field.
    ''' </summary>
    Dim strNameId As String

    Dim strValueMember As String

    Dim strDisplayMember As String

    ''' <summary>
    ''' These selected-* fields hold only what callers assign through their properties; the control
    ''' never updates them from chkLst.
    ''' </summary>
    Dim intSelectedIndex As Integer = -1

    Dim objSelectedItem As Object = Nothing

    Dim objSelectedValue As Object = Nothing

    Dim strSelectedText As String = ""

    ''' <summary>
    ''' Shared scratch for every selection property; each getter overwrites it with the string it
    ''' returns.
    ''' </summary>
    Dim SelIds As String

    ''' <summary>
    ''' When True, the names and IDs properties return AutoSelectNames or AutoSelectIds unchanged
    ''' and ignore chkLst entirely.
    ''' </summary>
    Dim blnAutoSelect As Boolean

    Dim strAutoSelectName As String

    Dim strAutoSelectIDs As String

    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Long, ByVal wMsg As Long, ByVal wParam As Long, ByVal lParam As String) As Long

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public WriteOnly Property CrystalField() As String
        Set(ByVal value As String)
            strNameId = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return lblName.Text
        End Get
        Set(ByVal Value As String)
            lblName.Text = Value
        End Set
    End Property
    Public Property DataSource() As DataTable
        Get
            Return dt
        End Get
        Set(ByVal Value As DataTable)
            dt = Value
        End Set
    End Property
    Public Property ValueMember() As String
        Get
            Return strValueMember
        End Get
        Set(ByVal Value As String)
            strValueMember = Value
        End Set
    End Property
    Public Property DisplayMember() As String
        Get
            Return strDisplayMember
        End Get
        Set(ByVal Value As String)
            strDisplayMember = Value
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
    ''' <summary>
    ''' Integer property over an Object field, so reading it before any assignment converts Nothing
    ''' and yields 0.
    ''' </summary>
    Public Property SelectedValue() As Integer
        Get
            Return objSelectedValue
        End Get
        Set(ByVal Value As Integer)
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
    Public Property AutoSelete() As Boolean
        Get
            Return blnAutoSelect
        End Get
        Set(ByVal Value As Boolean)
            blnAutoSelect = Value
        End Set
    End Property
    Public Property AutoSelectNames() As String
        Get
            Return strAutoSelectName
        End Get
        Set(ByVal Value As String)
            strAutoSelectName = Value
        End Set
    End Property
    Public Property AutoSelectIds() As String
        Get
            Return strAutoSelectIDs
        End Get
        Set(ByVal Value As String)
            strAutoSelectIDs = Value
        End Set
    End Property

    ''' <summary>
    ''' The list is rebound to the current dt every time a non-zero index is chosen. At index 0,
    ''' chkLst.DataSource becomes Nothing, which the filter properties read as no selection and
    ''' answer with an empty string.
    ''' </summary>
    Private Sub Cmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cmb.SelectedIndexChanged
        If Cmb.SelectedIndex = 0 Then
            chkLst.Visible = False
            txtInput.Visible = False
            chkLst.DataSource = Nothing
        Else
            chkLst.DataSource = dt
            chkLst.DisplayMember = strDisplayMember
            chkLst.ValueMember = strValueMember
            chkLst.Visible = True
            txtInput.Visible = True
            txtInput.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Suppresses Delete in the combo's own key handling.
    ''' </summary>
    Private Sub Cmb_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Cmb.KeyDown
        If e.KeyCode = Keys.Delete Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter in the type-ahead box checks the list row that the typing highlighted, then clears the
    ''' box for the next entry. The key is still passed on to the base class.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If Me.ActiveControl.Name = "txtInput" Then
            Select Case keyData
                Case Keys.Enter
                    If chkLst.SelectedIndex >= 0 Then
                        chkLst.SetItemChecked(chkLst.SelectedIndex, True)
                    End If
                    txtInput.Text = ""
            End Select
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub CheckedAllSelective_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Starts in the index-0 mode, with the list hidden until another entry is chosen.
        Cmb.SelectedIndex = 0
    End Sub

    Private Sub CheckedAllSelective_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The list takes the height left after the other three controls. For example, a height of
        ' 200 minus 21, 13 and 20 gives 146.
        chkLst.Height = Me.Height - (Cmb.Height + lblName.Height + txtInput.Height)
        Cmb.Width = Me.Width
    End Sub


    Public ReadOnly Property SelectedNamesToDisplay() As String
        Get
            If blnAutoSelect = True Then
                Return strAutoSelectName
            Else
                Dim strKeyIds As String = ""
                If chkLst.DataSource Is Nothing Then
                    SelIds = ""
                    Return SelIds
                End If
                If chkLst.CheckedItems.Count > 0 Then
                    strKeyIds = "("
                    Dim row As DataRowView
                    Dim i As Integer
                    For i = 0 To chkLst.CheckedItems.Count - 1
                        row = chkLst.CheckedItems(i)
                        strKeyIds = strKeyIds & row.Item(strDisplayMember).ToString & " ,"
                    Next
                End If
                If strKeyIds = "" Then
                    SelIds = ""
                Else
                    ' Trim does not shorten the end here, so the length comes from the untrimmed
                    ' string. For checked names A and B, "(A ,B ," (7 chars) is cut to its first 5
                    ' chars, "(A ,B", and becomes "(A ,B )".
                    strKeyIds = Mid(Trim(strKeyIds), 1, Len(strKeyIds) - 2)
                    strKeyIds = strKeyIds & " )"
                    SelIds = strKeyIds
                End If
                Return SelIds
            End If
        End Get
    End Property

    Public ReadOnly Property SelectedIDsToFilterInSqlOrCrystal() As String
        Get
            If blnAutoSelect = True Then
                Return strAutoSelectIDs
            Else
                Dim strKeyIds As String = ""
                If chkLst.DataSource Is Nothing Then
                    SelIds = ""
                    Return SelIds
                End If
                If chkLst.CheckedItems.Count > 0 Then
                    strKeyIds = "("
                    Dim row As DataRowView
                    Dim i As Integer

                    For i = 0 To chkLst.CheckedItems.Count - 1
                        row = chkLst.CheckedItems(i)
                        ' Values come from ValueMember, and embedded single quotes are doubled so
                        ' the text stays a valid quoted literal.
                        If strNameId = "" Then
                            strKeyIds = strKeyIds & "'" & Replace(row.Item(strValueMember).ToString, "'", "''") & "' ,"
                        Else
                            strKeyIds = strKeyIds & strNameId & " = " & "'" & Replace(row.Item(strValueMember).ToString, "'", "''") & "' or "
                        End If
                    Next
                End If

                If strKeyIds = "" Then
                    SelIds = ""
                    Return SelIds
                End If

                If strNameId = "" Then
                    ' With values 1 and 2, "('1' ,'2' ," loses its last 2 chars and becomes "('1'
                    ' ,'2' )".
                    strKeyIds = Mid(Trim(strKeyIds), 1, Len(strKeyIds) - 2)
                Else
                    ' Trim drops the trailing space of " or ", and the length counts from the
                    ' untrimmed text. So "(F = '1' or F = '2' or " keeps its first 20 chars and
                    ' ends as "(F = '1' or F = '2'  )".
                    strKeyIds = Mid(Trim(strKeyIds), 1, Len(strKeyIds) - 3)
                End If
                strKeyIds = strKeyIds & " )"
                SelIds = strKeyIds
                Return SelIds
            End If
        End Get
    End Property

    Public ReadOnly Property SelectedNamesToFilterInSqlOrCrystal() As String
        Get
            If blnAutoSelect = True Then
                Return strAutoSelectName
            Else
                Dim strKeyIds As String = ""
                If chkLst.DataSource Is Nothing Then
                    SelIds = ""
                    Return SelIds
                End If
                If chkLst.CheckedItems.Count > 0 Then
                    strKeyIds = "("
                    Dim row As DataRowView
                    Dim i As Integer
                    For i = 0 To chkLst.CheckedItems.Count - 1
                        row = chkLst.CheckedItems(i)
                        If strNameId = "" Then
                            ' Each item gets a leading space here. With an empty field name, names
                            ' A and B end as "( 'A' , 'B' )", which is the exact shape
                            ' prcSetChkAllNames parses back.
                            strKeyIds = strKeyIds & " '" & Replace(row.Item(strDisplayMember).ToString, "'", "''") & "' ,"
                        Else
                            strKeyIds = strKeyIds & " " & strNameId & " = " & "'" & Replace(row.Item(strDisplayMember).ToString, "'", "''") & "' or"
                        End If
                    Next
                End If
                If strKeyIds = "" Then
                    SelIds = ""
                Else
                    If strNameId = "" Then
                        strKeyIds = Mid(Trim(strKeyIds), 1, Len(strKeyIds) - 2)
                    Else
                        ' Items end in "or" with no trailing space, so cutting 3 from "( F = 'A'
                        ' or F = 'B' or" (23 chars) leaves "( F = 'A' or F = 'B'", then " )"
                        ' closes it.
                        strKeyIds = Mid(Trim(strKeyIds), 1, Len(strKeyIds) - 3)
                    End If
                    strKeyIds = strKeyIds & " )"
                    SelIds = strKeyIds
                End If
                Return SelIds
            End If
        End Get
    End Property

    Public ReadOnly Property SelectedNamesWithPipeSeperator() As String
        Get
            ' Unlike the other selection properties, this one ignores AutoSelete, adds no
            ' parentheses and keeps the trailing separator, e.g. " 'A' | 'B' |".
            Dim strKeyIds As String = ""
            If chkLst.DataSource Is Nothing Then
                SelIds = ""
                Return SelIds
            End If
            If chkLst.CheckedItems.Count > 0 Then
                Dim row As DataRowView
                Dim i As Integer

                For i = 0 To chkLst.CheckedItems.Count - 1
                    row = chkLst.CheckedItems(i)
                    strKeyIds = strKeyIds & " '" & Replace(row.Item(strDisplayMember).ToString, "'", "''") & "' |"
                Next
            End If

            SelIds = strKeyIds
            Return SelIds
        End Get
    End Property

    ''' <summary>
    ''' Every key except Up and Down makes sure some list row is highlighted, the first if none is,
    ''' so Enter in ProcessCmdKey has a row to check.
    ''' </summary>
    Private Sub txtInput_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        If chkLst.Items.Count <> 0 Then
            If Not e.KeyCode = Keys.Down And Not e.KeyCode = Keys.Up Then
                Dim s As Integer
                If chkLst.SelectedItem Is Nothing Then
                    s = 0
                Else
                    s = chkLst.SelectedIndex
                End If
                chkLst.SetSelected(s, True)
            End If
        End If
    End Sub

    Private Sub txtInput_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInput.TextChanged
        If chkLst.Items.Count <> 0 Then
            ' FindString matches the typed text as a case-insensitive prefix from the top of the
            ' list. If nothing matches, the previous highlight stays.
            If chkLst.FindString(txtInput.Text) >= 0 Then
                chkLst.SetSelected(chkLst.FindString(txtInput.Text), True)
            End If
        End If
    End Sub

    Public Event ChkListItem_Check(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ChkListItem_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Private Sub chkLst_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLst.Leave
        RaiseEvent ChkListItem_Leave(sender, e)
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the check state changes, so handlers of ChkListItem_Check still see
    ''' the old state in CheckedItems.
    ''' </summary>
    Private Sub chkLst_ItemCheck(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles chkLst.ItemCheck
        RaiseEvent ChkListItem_Check(sender, e)
    End Sub

    Public Event S_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Private Sub btnShortName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShortName.Click
        RaiseEvent S_Click(sender, e)
    End Sub
    Public Event N_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Private Sub btnName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnName.Click
        RaiseEvent N_Click(sender, e)
    End Sub

    Public Property SNButtonVisible() As Boolean
        Get
            ' The getter reports only btnShortName, while the setter shows or hides both buttons
            ' together.
            Return btnShortName.Visible
        End Get
        Set(ByVal Value As Boolean)
            btnShortName.Visible = Value
            btnName.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' Expects the string SelectedNamesToFilterInSqlOrCrystal builds with an empty field name. For
    ''' "( 'A' , 'B' )" (13 chars), Mid from 4 for 7 chars gives "A' , 'B", which splits into A and
    ''' B. Doubled quotes are undone before FindStringExact, and each exact display-text match is
    ''' checked. An empty argument does nothing.
    ''' </summary>
    Public Sub prcSetChkAllNames(ByVal strvalue As String)
        Dim i, j As Integer
        Dim arr As Object
        If strvalue <> "" Then
            strvalue = Trim(strvalue)
            strvalue = Mid(Trim(strvalue), 4, strvalue.Length - 6)
            arr = Split(strvalue, "' , '")
            ' Switches to selective mode first so chkLst is bound before items are looked up.
            Cmb.SelectedIndex = 1
            For j = 0 To UBound(arr)
                i = chkLst.FindStringExact(Replace(arr(j).ToString(), "''", "'"))
                If i >= 0 Then
                    chkLst.SetItemChecked(i, True)
                End If
            Next
        End If
    End Sub

End Class


Public Class CompletionCombo
    Inherits System.Windows.Forms.ComboBox

    Private BlnLock As Boolean
    ''' <summary>
    ''' False means the next text change must not autocomplete. Delete and Backspace set it to False
    ''' so the user can erase without the suggestion being refilled.
    ''' </summary>
    Private _AutoComplete As Boolean = True
    ''' <summary>
    ''' index keeps the last FindString result, and OnLostFocus reads it. It is not updated when the
    ''' text is empty or autocomplete is off, so it can hold an earlier result.
    ''' </summary>
    Private index, index1 As Integer


    Public Property LockText() As Boolean
        Set(ByVal Value As Boolean)
            BlnLock = Value
        End Set
        Get
            Return BlnLock
        End Get
    End Property

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        _AutoComplete = (e.KeyCode <> Keys.Delete) And (e.KeyCode <> Keys.Back)
        MyBase.OnKeyDown(e)
    End Sub
    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        If _AutoComplete Then
            Dim s As String = Me.Text
            If s <> "" Then
                index = Me.FindString(s)
                If index >= 0 Then
                    ' Setting SelectedIndex changes Text and raises OnTextChanged again. The flag
                    ' stops that nested call from autocompleting a second time.
                    _AutoComplete = False

                    Me.SelectedIndex = index

                    _AutoComplete = True

                    ' Highlights the completed part after what was typed, so the next keystroke
                    ' replaces it. For example, typing "Ap" with an item "Apple" selects from
                    ' position 2.
                    Me.Select(s.Length, Me.Text.Length)
                End If
            End If
        End If
        MyBase.OnTextChanged(e)
    End Sub
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = False
        ' When LockText is on, every typed character is marked handled so it never reaches the
        ' text, but base processing and KeyPress subscribers still run.
        If BlnLock Then
            e.Handled = True
            MyBase.OnKeyPress(e)
            Exit Sub
        Else
            e.Handled = False
        End If
        MyBase.OnKeyPress(e)
    End Sub
    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        ' Clears the text on leaving the control if the last lookup found no matching item.
        If (index < 0) Then
            Me.ResetText()
        End If
        MyBase.OnLostFocus(e)
    End Sub
End Class
