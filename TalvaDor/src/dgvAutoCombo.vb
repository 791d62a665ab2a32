' Wraps a data-bound combo box (cmb) and a refresh button (BtnRefreshCombo) in a split container,
' re-raising the combo's events under its own names and passing most properties straight through
' to the combo. Each SelectedIndexChanged caches the combo's selected item, and the value getters
' read the ValueMember column from that cached DataRowView, not from the combo. ProcessCmdKey
' turns navigation keys into LoseFocus events so the host decides where focus goes, Escape
' restores OldValue, and Alt+C raises the refresh event. Validation blanks text that is not an
' exact item, and getCommitedValue applies the same exact-match rule, falling back to OldValue.
' Qry and Qry1 read a "Qry" column from the bound DataTable once and cache it.
Imports System.Windows.Forms.AutoCompleteSource
Imports System.Data.SqlClient

Public Class dgvAutoCombo
    ''' <summary>
    ''' Set only through OldValue; Escape puts it back into the combo, and getCommitedValue returns
    ''' it when the typed text matches no item.
    ''' </summary>
    Private strOldValue As String
    ''' <summary>
    ''' Only stored and returned by AttachIndex; nothing in this class reads it.
    ''' </summary>
    Private intAttachIndex As Integer

    Public Event SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboValidating(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboValidated(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboGotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboLostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Public Event LoseFocus(ByVal sender As System.Object, ByVal keyData As System.Windows.Forms.Keys)

    ''' <summary>
    ''' Updated by SelectedIndexChanged and by the SelectedItem setter. SelectedValue,
    ''' SelectedIntValue and SelectedStringValue read this cache, so assigning SelectedItem changes
    ''' what they return without moving the combo's selection.
    ''' </summary>
    Private objSelectedItem As Object
    ''' <summary>
    ''' Same storage as the AllowEmptyData property; getCommitedValue reads it.
    ''' </summary>
    Public blnAllowEmptyData As Boolean
    ''' <summary>
    ''' Caches for Qry and Qry1; a value comparing equal to an empty string counts as not loaded, so
    ''' the table is read again on the next access.
    ''' </summary>
    Private strQry, strQry1 As Object
    ''' <summary>
    ''' Stored by Compulsory only; no code in this class reads it.
    ''' </summary>
    Private BLNcOMPULSORY As Boolean

    Private Sub cmb_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb.GotFocus
        RaiseEvent ComboGotFocus(sender, e)
    End Sub

    Private Sub cmb_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmb.KeyPress
        RaiseEvent ComboKeyPress(sender, e)
    End Sub

    Private Sub cmb_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb.Leave
        RaiseEvent ComboLeave(sender, e)
    End Sub

    Private Sub cmb_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb.LostFocus
        RaiseEvent ComboLostFocus(sender, e)
    End Sub

    Private Sub cmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb.SelectedIndexChanged
        ' The cache is refreshed before the event is raised, so handlers of SelectedIndexChanged
        ' already see the new SelectedValue.
        objSelectedItem = cmb.SelectedItem
        RaiseEvent SelectedIndexChanged(sender, e)
    End Sub

    Private Sub cmb_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb.TextChanged
        RaiseEvent ComboTextChanged(sender, e)
    End Sub

    Private Sub cmb_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb.Validated
        RaiseEvent ComboValidated(sender, e)
    End Sub

    Private Sub cmb_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmb.Validating
        ' Runs before host handlers get ComboValidating: text like "Ab" when only "Abc" is listed
        ' is blanked, so handlers never see partial text.
        If cmb.FindStringExact(cmb.Text) = -1 Then cmb.Text = ""
        RaiseEvent ComboValidating(sender, e)
    End Sub

    Property DataSource() As DataTable
        Get
            Return cmb.DataSource
        End Get
        Set(ByVal value As DataTable)
            cmb.DataSource = value
        End Set
    End Property

    Overrides Property Text() As String
        Get
            Return cmb.Text
        End Get
        Set(ByVal Value As String)
            cmb.Text = Value
        End Set
    End Property

    Property ButtonFlatStyle() As System.Windows.Forms.FlatStyle
        Get
            Return BtnRefreshCombo.FlatStyle
        End Get
        Set(ByVal value As System.Windows.Forms.FlatStyle)
            BtnRefreshCombo.FlatStyle = value
        End Set
    End Property

    Property ValueMember() As String
        Get
            Return cmb.ValueMember
        End Get
        Set(ByVal Value As String)
            cmb.ValueMember = Value
        End Set
    End Property

    Property DisplayMember() As String
        Get
            Return cmb.DisplayMember
        End Get
        Set(value As String)
            cmb.DisplayMember = value
        End Set
    End Property

    Property SelectedText() As String
        Get
            Return cmb.SelectedText
        End Get
        Set(ByVal Value As String)
            cmb.SelectedText = Value
        End Set
    End Property

    Property SelectedStringValue() As String
        Get
            Dim str As String = ""
            ' Returns "" when no item is cached or ValueMember is empty. The setter goes through
            ' cmb.SelectedValue, and the cache follows only if that raises SelectedIndexChanged.
            Dim drv As DataRowView = objSelectedItem
            If drv IsNot Nothing And cmb.ValueMember <> "" Then
                str = drv.Item(cmb.ValueMember)
            End If
            Return str
        End Get
        Set(ByVal Value As String)
            cmb.SelectedValue = Value
        End Set
    End Property

    Property SelectedIntValue() As Integer
        Get
            Dim integer1 As Integer = 0
            ' Returns 0 when no item is cached or ValueMember is empty.
            Dim drv As DataRowView = objSelectedItem
            If drv IsNot Nothing And cmb.ValueMember <> "" Then
                integer1 = drv.Item(cmb.ValueMember)
            End If
            Return integer1
        End Get
        Set(ByVal Value As Integer)
            cmb.SelectedValue = Value
        End Set
    End Property

    Property SelectedValue() As Object
        Get
            Dim objSelectedValue As Object = Nothing
            ' Returns Nothing when no item is cached or ValueMember is empty.
            Dim drv As DataRowView = objSelectedItem
            If drv IsNot Nothing And cmb.ValueMember <> "" Then
                objSelectedValue = drv.Item(cmb.ValueMember)
            End If
            Return objSelectedValue
        End Get
        Set(ByVal Value As Object)
            cmb.SelectedValue = Value
        End Set
    End Property

    Property SelectedIndex() As Integer
        Get
            Return cmb.SelectedIndex
        End Get
        Set(ByVal Value As Integer)
            cmb.SelectedIndex = Value
        End Set
    End Property

    Property TextInCombo() As String
        Get
            Return cmb.Text
        End Get
        Set(ByVal Value As String)
            cmb.Text = Value
        End Set
    End Property
    Property SelectedItem() As Object
        Get
            Return objSelectedItem
        End Get
        Set(ByVal Value As Object)
            objSelectedItem = Value
        End Set
    End Property
    ReadOnly Property Items() As Object
        Get
            Return cmb.Items
        End Get
    End Property

    Property MaxDropDownItems() As Integer
        Get
            Return cmb.MaxDropDownItems
        End Get
        Set(ByVal Value As Integer)
            cmb.MaxDropDownItems = Value
        End Set
    End Property

    Property OldValue() As String
        Get
            Return strOldValue
        End Get
        Set(ByVal Value As String)
            strOldValue = Value

        End Set
    End Property

    Property AttachIndex() As Integer
        Get
            Return intAttachIndex
        End Get
        Set(ByVal Value As Integer)
            intAttachIndex = Value
        End Set
    End Property

    Property AllowEmptyData() As Boolean
        Get
            Return blnAllowEmptyData
        End Get
        Set(ByVal Value As Boolean)
            blnAllowEmptyData = Value
        End Set
    End Property

    Public Function FindString(ByVal STR As String) As Integer
        Return cmb.FindString(STR)
    End Function

    ReadOnly Property Qry() As Object
        Get
            ' Takes "Qry" from the first row only. With rows whose Qry is "" and then "SELECT x",
            ' Qry gives "" (and re-reads each time), while Qry1 gives "SELECT x".
            If strQry = "" Then
                Dim dt As DataTable = cmb.DataSource
                If dt IsNot Nothing Then
                    If dt.Rows.Count > 0 Then
                        strQry = dt.Rows(0).Item("Qry")
                    Else
                        strQry = ""
                    End If
                Else
                    strQry = ""
                End If
            End If
            Return strQry
        End Get
    End Property

    ReadOnly Property Qry1() As Object
        Get
            Dim i As Integer
            If strQry1 = "" Then
                Dim dt As DataTable = cmb.DataSource
                If dt IsNot Nothing Then
                    If dt.Rows.Count > 0 Then
                        ' Stops at the first row with a non-empty Qry; if every row is empty,
                        ' strQry1 keeps its earlier value.
                        For i = 0 To dt.Rows.Count - 1
                            If Not dt.Rows(i).Item("Qry") = "" Then
                                strQry1 = dt.Rows(i).Item("Qry")
                                Exit For
                            End If
                        Next
                    Else
                        strQry1 = ""
                    End If
                Else
                    strQry1 = ""
                End If
            End If
            Return strQry1
        End Get
    End Property

    Property BtnRefreshVisible() As Boolean
        Get
            Return BtnRefreshCombo.Visible
        End Get
        Set(ByVal Value As Boolean)
            BtnRefreshCombo.Visible = Value
            ' Collapsing Panel2 lets Panel1, and so the combo, take the whole width when the
            ' button is hidden.
            If Value = True Then
                SplitContainer1.Panel2Collapsed = False
            Else
                SplitContainer1.Panel2Collapsed = True
            End If
        End Set
    End Property

    Property BtnRefreshTabStop() As Boolean
        Get
            Return BtnRefreshCombo.TabStop
        End Get
        Set(ByVal Value As Boolean)
            BtnRefreshCombo.TabStop = Value
        End Set
    End Property

    Property flatstyle() As System.Windows.Forms.FlatStyle
        Get
            Return cmb.FlatStyle
        End Get
        Set(ByVal value As System.Windows.Forms.FlatStyle)
            cmb.FlatStyle = value
        End Set
    End Property

    Public Event BtnRefreshComboClick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Private Sub BtnRefreshCombo_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRefreshCombo.Click
        RaiseEvent BtnRefreshComboClick(sender, e)

    End Sub

    Private Sub BtnRefreshCombo_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRefreshCombo.VisibleChanged
    End Sub

    Property cmbFont() As Font
        Get
            Return cmb.Font
        End Get
        Set(ByVal value As Font)
            cmb.Font = value
        End Set
    End Property

    Property CmbReadOnly() As Boolean
        Get
            ' True enables the combo and False disables it.
            Return cmb.Enabled
        End Get
        Set(ByVal Value As Boolean)
            cmb.Enabled = Value
        End Set
    End Property
    ''' <summary>
    ''' Used as the sender and arguments when Alt+C raises BtnRefreshComboClick, in place of the
    ''' button's own.
    ''' </summary>
    Dim ct = New Object
    Dim e As New System.EventArgs
    Property Compulsory() As Boolean
        Get
            Return BLNcOMPULSORY
        End Get
        Set(ByVal value As Boolean)
            BLNcOMPULSORY = value
        End Set
    End Property

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        ' Returning True consumes the key. Alt+C acts only while the combo is the split
        ' container's active control and the button is visible.
        Try
            If Not (SplitContainer1.ActiveControl Is Nothing) Then
                If SplitContainer1.ActiveControl.Name = "cmb" Then
                    If keyData = (Keys.Alt Or Keys.C) Then
                        If BtnRefreshCombo.Visible = True Then
                            RaiseEvent BtnRefreshComboClick(ct, e)
                            Return True
                        End If
                    End If
                End If
            End If

            ' Tab is always consumed, but LoseFocus is raised only when the list is closed, so Tab
            ' while dropped down does nothing.
            If keyData = Keys.Tab Then
                If cmb.DroppedDown = False Then RaiseEvent LoseFocus(cmb, Keys.Tab)
                Return True
            ElseIf keyData = Keys.Enter And cmb.DroppedDown = False Then
                ' Sends a Tab keystroke, so Enter with the list closed takes the Tab path above.
                SendKeys.Send("{Tab}")
                Return True
            ElseIf keyData = Keys.Up And cmb.DroppedDown = False Then
                RaiseEvent LoseFocus(cmb, keyData)
                Return True
            ElseIf keyData = Keys.Down And cmb.DroppedDown = False Then
                RaiseEvent LoseFocus(cmb, keyData)
                Return True
            ElseIf keyData = Keys.Left And cmb.DroppedDown = False Then
                ' For text "abc", Left with the caret at 2 stays inside the combo; at 0 or 1, or
                ' with all text selected, it raises LoseFocus.
                If cmb.SelectionLength = cmb.Text.Length Or cmb.SelectionStart <= 1 Then
                    RaiseEvent LoseFocus(cmb, keyData)
                    Return True
                End If
            ElseIf keyData = Keys.Right And cmb.DroppedDown = False Then
                ' For "abc", Right raises LoseFocus only with the caret at 3 or with all text
                ' selected.
                If cmb.SelectionLength = cmb.Text.Length Or cmb.SelectionStart >= cmb.Text.Length Then
                    RaiseEvent LoseFocus(cmb, keyData)
                    Return True
                End If
            ElseIf keyData = Keys.Tab + Keys.Shift Then
                RaiseEvent LoseFocus(cmb, keyData)
                Return True
            ElseIf keyData = Keys.Escape And cmb.DroppedDown = False Then
                ' Puts back the value set through OldValue and selects it, so typing replaces it.
                cmb.Text = strOldValue
                cmb.SelectAll()
                Return True
            End If

        Catch
            ' An exception leaves the key unconsumed. Keys matching no branch also reach the end
            ' and return False, the Boolean default, without calling the base ProcessCmdKey.
            Return False
        End Try

    End Function

    Sub ValidateCmb()

    End Sub
    Property AutoCompleteMode() As System.Windows.Forms.AutoCompleteMode
        Get
            Return cmb.AutoCompleteMode
        End Get
        Set(ByVal Value As System.Windows.Forms.AutoCompleteMode)
            cmb.AutoCompleteMode = Value
        End Set
    End Property

    ReadOnly Property getCommitedValue() As String
        Get
            ' With AllowEmptyData set, empty text commits as "". Otherwise text that is not an
            ' exact item gives OldValue: typed "Xyz" with OldValue "Abc" returns "Abc". Exact
            ' matches return the text.
            If blnAllowEmptyData AndAlso cmb.Text = String.Empty Then
                Return ""
            ElseIf cmb.FindStringExact(cmb.Text) = -1 Then
                Return strOldValue
            Else
                Return cmb.Text
            End If
        End Get
    End Property
End Class
