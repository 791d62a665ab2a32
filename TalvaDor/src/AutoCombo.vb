' A user control that wraps a ComboBox named cmb and a refresh button, passing the inner controls'
' events out under its own names and forwarding most of its properties to cmb. Each selection
' change copies the chosen item into objSelectedItem, and the value getters read the ValueMember
' column from that stored DataRowView rather than asking cmb. Text that matches no item exactly is
' cleared during validation. ProcessCmdKey turns Enter into Tab, lets Escape close the list or
' reach the parent form, and maps Alt+C to the refresh event. Qry and Qry1 read a "Qry" column
' from the bound table and cache it.
Imports System
Imports System.Reflection

Imports System.ComponentModel
Public Class AutoCombo

    Public Event SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboValidating(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboValidated(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboTextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboGotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboLostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Public Event ComboKeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    ''' <summary>
    ''' Set True when the drop-down list closes and back to False by cmb_DropDown when it opens.
    ''' </summary>
    Dim blnDropDownClose As Boolean
  
    Private Sub cmb_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb.DropDownClosed
        blnDropDownClose = True
    End Sub

    Private Sub cmb_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb.GotFocus

        RaiseEvent ComboGotFocus(sender, e)

    End Sub

    Private Sub cmb_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmb.KeyPress

        RaiseEvent ComboKeyPress(sender, e)

    End Sub

    Private Sub cmb_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb.Leave
      
        RaiseEvent ComboLeave(sender, e)

    End Sub

    Private Sub cmb_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb.LostFocus
      
        RaiseEvent ComboLostFocus(sender, e)

    End Sub
    ''' <summary>
    ''' Last item cmb reported as selected; SelectedItem and the three value getters read this copy,
    ''' so assigning SelectedItem changes what they return without changing the combo's selection.
    ''' </summary>
    Dim objSelectedItem As Object
    Private Sub cmb_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb.SelectedIndexChanged
        objSelectedItem = cmb.SelectedItem

        RaiseEvent SelectedIndexChanged(sender, e)
        ' That literal is the text a DataRowView item shows when no display column applies, so it
        ' is never remembered; any other non-empty text is kept in strorgText for cmb_TextChanged
        ' to restore.
        If cmb.Text <> ("System.Data.DataRowView") Then
            strorgText = cmb.Text
            If strorgText = "" Then
            Else
                cmb.Text = strorgText
            End If
        End If
    End Sub
    ''' <summary>
    ''' Text saved at the last selection change; emptied after cmb_TextChanged restores it once.
    ''' </summary>
    Dim strorgText As String
    ''' <summary>
    ''' While True, a text change puts the saved selection text back; ProcessCmdKey clears it on any
    ''' non-Space key typed with the list closed.
    ''' </summary>
    Dim blnKeySpace As Boolean
    Private Sub cmb_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb.TextChanged

        RaiseEvent ComboTextChanged(sender, e)
        ' Restores the saved text, selects all of it so the next keystroke replaces it, then
        ' empties strorgText so the restore happens only once per selection.
        If blnKeySpace = True Then
            If strorgText = "" Then
            Else
                cmb.Text = strorgText
                cmb.Select(0, Len(cmb.Text))
                strorgText = ""
            End If
        End If

    End Sub

    Private Sub cmb_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb.Validated

        RaiseEvent ComboValidated(sender, e)

    End Sub

    Private Sub cmb_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmb.Validating
        ' FindStringExact gives -1 when no item text matches exactly; with items "Apple" and
        ' "Banana", leaving with "App" typed empties the box. The text is cleared before
        ' ComboValidating is raised, so its handlers see the cleared text.
        If cmb.FindStringExact(cmb.Text) = -1 Then
            cmb.Text = ""
        End If
        RaiseEvent ComboValidating(sender, e)

    End Sub


    ''' <summary>
    ''' Reads back cmb.DataSource as a DataTable; Qry and Qry1 cast it the same way.
    ''' </summary>
    Public Property DataSource() As DataTable
        Get
            Return Me.cmb.DataSource
        End Get
        Set(ByVal value As DataTable)
            Me.cmb.DataSource = value
        End Set
    End Property

    Public Overrides Property Text() As String
        Get
            Return Me.cmb.Text
        End Get
        Set(ByVal value As String)
            Me.cmb.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Applies to the refresh button; the flatstyle property further down applies to the combo
    ''' itself.
    ''' </summary>
    Public Property ButtonFlatStyle() As FlatStyle
        Get
            Return Me.BtnRefreshCombo.FlatStyle
        End Get
        Set(ByVal value As FlatStyle)
            Me.BtnRefreshCombo.FlatStyle = value
        End Set
    End Property

    Public Property ValueMember() As String
        Get
            Return Me.cmb.ValueMember
        End Get
        Set(ByVal value As String)
            Me.cmb.ValueMember = value
        End Set
    End Property
    Public Property DisplayMember() As String
        Get
            Return Me.cmb.DisplayMember
        End Get
        Set(ByVal value As String)
            Me.cmb.DisplayMember = value
        End Set
    End Property

    Public Property SelectedText() As String
        Get
            Return Me.cmb.SelectedText
        End Get
        Set(ByVal value As String)
            Me.cmb.SelectedText = value
        End Set
    End Property

    ''' <summary>
    ''' Returns "" when no DataRowView has been stored or ValueMember is empty; the cast throws if
    ''' the stored item is not a DataRowView. The setter goes through cmb.SelectedValue, so the
    ''' resulting selection change refreshes objSelectedItem.
    ''' </summary>
    Public Property SelectedStringValue() As String
        Get
            Dim strValue As String = ""
            Dim drv As DataRowView = CType(objSelectedItem, DataRowView)
            If Not drv Is Nothing And Me.cmb.ValueMember <> "" Then
                strValue = CStr(drv.Item(Me.cmb.ValueMember))
            End If
            Return strValue
        End Get
        Set(ByVal value As String)
            Me.cmb.SelectedValue = value
        End Set
    End Property

    ''' <summary>
    ''' Same lookup as SelectedStringValue, converted with CInt; a column value "42" gives 42, and 0
    ''' comes back when nothing is selected or ValueMember is empty.
    ''' </summary>
    Public Property SelectedIntValue() As Integer
        Get
            Dim int As Integer = 0
            Dim drv As DataRowView = CType(objSelectedItem, DataRowView)
            If Not drv Is Nothing And Me.cmb.ValueMember <> "" Then
                int = CInt(drv.Item(Me.cmb.ValueMember))
            End If
            Return int
        End Get
        Set(ByVal value As Integer)
            Me.cmb.SelectedValue = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the raw column value, or Nothing in the same cases where the other getters return ""
    ''' or 0.
    ''' </summary>
    Public Property SelectedValue() As Object
        Get
            Dim var As Object = Nothing
            Dim drv As DataRowView = CType(objSelectedItem, DataRowView)
            If Not drv Is Nothing And Me.cmb.ValueMember <> "" Then
                var = drv.Item(Me.cmb.ValueMember)
            End If
            Return var
        End Get
        Set(ByVal value As Object)
            Me.cmb.SelectedValue = value
        End Set
    End Property
    Public Property SelectedIndex() As Integer
        Get
            Return Me.cmb.SelectedIndex
        End Get
        Set(ByVal value As Integer)
            Me.cmb.SelectedIndex = value
        End Set
    End Property

    Public Property TextInCombo() As String
        Get
            Return Me.cmb.Text
        End Get
        Set(ByVal value As String)
            Me.cmb.Text = value
        End Set
    End Property
    Public Property SelectedItem() As Object
        Get
            Return Me.objSelectedItem
        End Get
        Set(ByVal value As Object)
            Me.objSelectedItem = value
        End Set
    End Property

    Public ReadOnly Property Items() As Object
        Get
            Return Me.cmb.Items
        End Get
    End Property
    Public Property MaxDropDownItems() As Integer
        Get
            Return Me.cmb.MaxDropDownItems
        End Get
        Set(ByVal value As Integer)
            Me.cmb.MaxDropDownItems = value
        End Set
    End Property
    ''' <summary>
    ''' Prefix search: returns the index of the first item whose text starts with STR, or -1.
    ''' </summary>
    Public Function FindString(ByVal STR As String) As Integer
        Return Me.cmb.FindString(STR)
    End Function
    ''' <summary>
    ''' Cached query text; it starts as Nothing, which compares equal to "" here, so the first read
    ''' loads it.
    ''' </summary>
    Private strQry As Object
    Public ReadOnly Property Qry() As Object
        Get
            ' Reloads only while the cache is empty; once a non-empty value is stored, later
            ' DataSource changes do not alter it. Row 0 must have a "Qry" column or the lookup
            ' throws.
            If strQry = "" Then
                Dim Dt As DataTable = CType(Me.cmb.DataSource(), DataTable)
                If Dt IsNot Nothing Then
                    If Dt.Rows.Count > 0 Then
                        Me.strQry = Dt.Rows.Item(0).Item("Qry")
                    Else
                        Me.strQry = ""
                    End If
                Else
                    Me.strQry = ""
                End If
            End If
            Return strQry
        End Get
    End Property

    Private strQry1 As Object
    ''' <summary>
    ''' Like Qry but scans rows in order for the first non-empty "Qry" value; rows holding "", "",
    ''' "X" give "X". If none is found the cache stays empty and the scan repeats on the next read.
    ''' </summary>
    Public ReadOnly Property Qry1() As Object
        Get
            If strQry1 = "" Then
                Dim Dt As DataTable = CType(Me.cmb.DataSource(), DataTable)

                Dim intI As Integer
                If Dt IsNot Nothing Then
                    If Dt.Rows.Count > 0 Then
                        With Dt
                            For intI = 0 To Dt.Rows.Count - 1

                                If Dt.Rows.Item(intI).Item("Qry") <> "" Then
                                    strQry1 = Dt.Rows.Item(intI).Item("Qry")
                                    Exit For
                                End If
                            Next

                        End With
                    Else
                        Me.strQry1 = ""
                    End If
                Else
                    strQry1 = ""
                End If
            End If
            Return strQry1

        End Get
    End Property



    Public Property BtnRefreshVisible() As Boolean
        Get
            Return Me.BtnRefreshCombo.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.BtnRefreshCombo.Visible = value
            ' Collapses Panel2 of SplitContainer1 whenever the button is hidden and expands it
            ' when shown.
            If value Then
                SplitContainer1.Panel2Collapsed = False
            Else
                SplitContainer1.Panel2Collapsed = True
            End If
        End Set
    End Property

    Public Property BtnRefreshTabStop() As Boolean
        Get
            Return Me.BtnRefreshCombo.TabStop
        End Get
        Set(ByVal value As Boolean)
            Me.BtnRefreshCombo.TabStop = value
        End Set
    End Property
    Public Property flatstyle() As FlatStyle
        Get
            Return Me.cmb.FlatStyle
        End Get
        Set(ByVal value As FlatStyle)
            Me.cmb.FlatStyle = value
        End Set
    End Property
    Public Event BtnRefreshComboClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Private Sub BtnRefreshCombo_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnRefreshCombo.Click
        RaiseEvent BtnRefreshComboClick(sender, e)
    End Sub
    Private Sub BtnRefreshCombo_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnRefreshCombo.VisibleChanged

    End Sub


    Public Property cmbFont() As Font
        Get
            Return Me.cmb.Font
        End Get
        Set(ByVal value As Font)
            Me.cmb.Font = value
        End Set
    End Property
    ''' <summary>
    ''' The value is written straight to cmb.Enabled, so True leaves the combo enabled.
    ''' </summary>
    Public Property CmbReadOnly() As Boolean
        Get
            Return cmb.Enabled
        End Get
        Set(ByVal value As Boolean)
            cmb.Enabled = value
        End Set
    End Property
    Dim BLNcOMPULSORY As Boolean
    Public Property Compulsory() As Boolean
        Get
            Return BLNcOMPULSORY
        End Get
        Set(ByVal value As Boolean)
            BLNcOMPULSORY = value

        End Set
    End Property

    ''' <summary>
    ''' Sender and arguments used when Alt+C raises BtnRefreshComboClick, since ProcessCmdKey has no
    ''' event arguments of its own.
    ''' </summary>
    Dim ct As New Object
    Dim e As New System.EventArgs
    ''' <summary>
    ''' Runs before the inner combo sees the key. Returning True consumes the key; other keys go on
    ''' to the base handling, which passes form shortcuts up, and any error inside returns False.
    ''' </summary>
    Protected Overloads Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Try
            ' Alt+C and the blnKeySpace reset apply only while SplitContainer1's active control is
            ' the one named "SplitContainer2".
            If SplitContainer1.ActiveControl Is Nothing Then
            ElseIf SplitContainer1.ActiveControl.Name = "SplitContainer2" Then
                If keyData = (Keys.C Or Keys.Alt) Then
                    ' With the button hidden, Alt+C is not consumed and falls through to the
                    ' checks below.
                    If Me.BtnRefreshCombo.Visible Then

                        RaiseEvent BtnRefreshComboClick(ct, e)
                        Return True
                    End If
                End If

                If cmb.DroppedDown = False Then
                    If keyData <> Keys.Space Then
                        blnKeySpace = False
                    End If
                End If

            End If
            ' SendKeys queues a Tab, so Enter moves focus to the next control instead of reaching
            ' the combo.
            If keyData = Keys.Enter Then
                SendKeys.Send("{Tab}")
                Return True
            ElseIf keyData = Keys.Escape Then
                ' First Escape only closes an open list; a second one goes to the parent form.
                If cmb.DroppedDown Then
                    cmb.DroppedDown = False
                    Return True
                Else
                    Try
                        ' The form's ProcessCmdKey is Protected, so it is found and invoked
                        ' through reflection; msg travels in an object array, so changes the form
                        ' makes to it are not copied back. Failures such as there being no parent
                        ' form are swallowed, and Escape is consumed either way.
                        Dim frmType As Type = Me.ParentForm.[GetType]()                   ' Get the Type of ParentForm.
                        Dim m As MethodInfo = frmType.GetMethod("ProcessCmdKey", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public)
                        m.Invoke(Me.ParentForm, New Object() {msg, keyData})
                    Catch ex As Exception

                    End Try
                    Return True
                End If

            End If
            ' All other keys go to the UserControl's own handling.
            Return MyBase.ProcessCmdKey(msg, keyData)
        Catch
            Return False
        End Try
    End Function
    Public Sub ValidateCmb()

    End Sub
    Private Sub cmb_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmb.DropDown
        blnDropDownClose = False
    End Sub
End Class
