''' <summary>
''' Two-level filter: the group list binds to table 0 of DataSource and the item list to table 1,
''' filtered to rows whose RelatedField is among the checked groups.
''' </summary>
Public Class EntityWithGroup

    Private strName As String       '//element name
    Private strTitleName As String  '//element title name  
    Private dt As New DataTable  '//data table for ListBox
    Private dtGroup As New DataTable   'datatable for GroupListbox
    Private ds As New DataSet    '/    dataset to contain all details related to EntityWithGroup control
    Private strSelAll As String = "ALL"
    Private strRelatedField As String = ""
    ''' <summary>
    ''' Quoted, comma-joined group values kept by ChkLstGroup_ItemCheck, e.g. 'A','B'; used directly
    ''' inside an "in (...)" row filter.
    ''' </summary>
    Private strSelectedGroups As String = ""
    Private strValueMember As String = ""
    Private strDisplayMember As String = ""
    Private strGrpValueMember As String = ""
    Private strGrpDisplayMember As String = ""

    Private blnAutoSelect As Boolean
    Private strAutoSelectGroupIDs As String
    Private strAutoSelectEntityIDs As String
    Private strSelected As String = ""
    ''' <summary>
    ''' Shared by both filter properties; each read overwrites it, so the value left here belongs to
    ''' whichever property was read last.
    ''' </summary>
    Private SelIds As String = ""
    Private strNameId As String
    Private strGroupId As String

    'horizontal splitter fxing
    Public WriteOnly Property IsHorizontalSplitterFixed() As Boolean
        Set(ByVal value As Boolean)
            ' Locks the four horizontal splitters: label and combo above each list, and search box
            ' above each list.
            Me.SplitContainer1.IsSplitterFixed = value
            Me.SplitContainer2.IsSplitterFixed = value
            Me.SplitContainer4.IsSplitterFixed = value
            Me.SplitContainer5.IsSplitterFixed = value
        End Set
    End Property
    'vertical splitter fxing
    Public WriteOnly Property IsVerticalSplitterFixed() As Boolean
        Set(ByVal value As Boolean)
            Me.SplitContainer3.IsSplitterFixed = value
        End Set
    End Property
    Public Property Title() As String
        Get
            Title = LblName.Text
        End Get
        Set(ByVal Value As String)
            LblName.Text = Value
        End Set
    End Property
    'assign datasource to dataset
    Public Property DataSource() As DataSet
        Get
            DataSource = ds
        End Get
        Set(ByVal Value As DataSet)
            ds = Value
            ' Value must hold at least one table. Table 0 is the group list; FillChildList also
            ' reads table 1 for the items.
            dtGroup = ds.Tables(0)
        End Set
    End Property
    'get & assign title name for GroupcheckBoxList
    Public Property GroupTitle() As String
        Get
            GroupTitle = LblGroupName.Text
        End Get
        Set(ByVal Value As String)
            LblGroupName.Text = Value
        End Set
    End Property

    'get & assign value Member for checklistBox
    Public Property ValueMember() As String
        Get
            Return strValueMember
        End Get
        Set(ByVal Value As String)
            strValueMember = Value
        End Set
    End Property
    'get & assign Related Field for both display members of both checklistboxes
    Public Property RelatedField() As String
        Get
            Return strRelatedField
        End Get
        Set(ByVal Value As String)
            strRelatedField = Value
        End Set
    End Property
    'get & assign Display Member for checklistBox
    Public Property DisplayMember() As String
        Get
            Return strDisplayMember
        End Get
        Set(ByVal Value As String)
            strDisplayMember = Value
        End Set
    End Property
    Public Property GroupValueMember() As String
        Get
            Return strGrpValueMember
        End Get
        Set(ByVal Value As String)
            strGrpValueMember = Value
        End Set
    End Property
    'get & assign Display Member for group checklistBox
    Public Property GroupDisplayMember() As String
        Get
            Return strGrpDisplayMember
        End Get
        Set(ByVal Value As String)
            strGrpDisplayMember = Value
        End Set
    End Property
    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInput.KeyDown
        ' Any key except Up or Down makes sure the list has a highlighted item (the first one if
        ' none), so Enter always has a target.
        If ChkLst.Items.Count <> 0 And e.KeyCode <> Keys.Down And e.KeyCode <> Keys.Up Then '/i.e if user uses up or down arrow keys then no need of filling textbox else filling textbox and then
            Dim intLstCnt As Integer
            If ChkLst.SelectedItem Is Nothing Then  '//if no items are selected then selection point will be first-item
                intLstCnt = 0
            Else
                intLstCnt = ChkLst.SelectedIndex    '//get the index of item that was recently selected
            End If
            ChkLst.SetSelected(intLstCnt, 1)         '//set the setletcted index equal to its own selected index value
        End If
    End Sub
    ''' <summary>
    ''' When true, both filter properties return AutoSelectGroupIDs and AutoSelectEntityIDs exactly
    ''' as given, whatever is checked.
    ''' </summary>
    Public Property AutoSelete() As Boolean
        Get
            Return blnAutoSelect
        End Get
        Set(ByVal value As Boolean)
            blnAutoSelect = value
        End Set
    End Property
    Public Property AutoSelectEntityIDs() As String
        Get
            Return strAutoSelectEntityIDs
        End Get
        Set(ByVal value As String)
            strAutoSelectEntityIDs = value
        End Set
    End Property
    Public Property AutoSelectGroupIDs() As String
        Get
            Return strAutoSelectGroupIDs
        End Get
        Set(ByVal value As String)
            strAutoSelectGroupIDs = value
        End Set
    End Property
    Public Property selGroup() As String
        Get
            Return strSelectedGroups
        End Get
        Set(ByVal value As String)
            strSelectedGroups = value
        End Set
    End Property


    ''' <summary>
    ''' ItemCheck fires before the state changes, so e.NewValue is used instead of CheckedItems.
    ''' Example: "'A'" plus a check of B gives "'A','B','", trimmed to "'A','B'"; then unchecking A
    ''' gives "'A','B'," minus "'A'," = "'B',", trimmed to "'B'".
    ''' </summary>
    Private Sub ChkLstGroup_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles ChkLstGroup.ItemCheck
        Try
            dt = CType(ChkLst.DataSource, DataTable)
            Dim drow As DataRowView

            ''''''code for Selection of Multiple Groups 
            If strSelectedGroups.Length > 0 Then    '// if strselected children string length is greter than 0 then add comma 
                strSelectedGroups = strSelectedGroups & ","
            End If

            If e.NewValue = CheckState.Checked Then     '// selected check state
                drow = CType(ChkLstGroup.Items(e.Index), DataRowView)
                ' Single quotes are doubled so the value stays one literal inside the row filter.
                strSelectedGroups = strSelectedGroups & "'" & Replace(CStr(drow(strGrpValueMember)), "'", "''") & "',"

            Else                        '// non selected check state
                drow = CType(ChkLstGroup.Items(e.Index), DataRowView)
                strSelectedGroups = Replace(strSelectedGroups, ("'" & Replace(CStr(drow(strGrpValueMember)), "'", "''") & "'" & ","), "")

            End If

            If strSelectedGroups.Length > 0 Then
                ' Whenever the string is non-empty at this point it ends in a comma, so dropping
                ' the last character is enough.
                strSelectedGroups = Mid(Trim(strSelectedGroups), 1, Len(Trim(strSelectedGroups)) - 1)    '//removing extra comma
            End If

            ' The item list is rebuilt only while the item combo is on Selective (index 1).
            If Cmb.SelectedIndex = 1 Then
                FillChildList() '//To bind checkedlist box with respect to the selected groups
            End If

        Catch ex As Exception
            ' Errors are shown and swallowed; the check itself still goes through.
            MsgBox(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' When set, the item output switches from a quoted list to "field = 'v' or ..." clauses.
    ''' </summary>
    Public Property CrystalField() As String
        Get
            CrystalField = strNameId
        End Get
        Set(ByVal Value As String)
            strNameId = Value
        End Set
    End Property
    Public Property CrystalGroupField() As String
        Get
            CrystalGroupField = strGroupId
        End Get
        Set(ByVal Value As String)
            strGroupId = Value
        End Set
    End Property
    ''' <summary>
    ''' Example with no CrystalField, items A and B checked: "('A' ,'B' )". With CrystalField F: "(F
    ''' = 'A' or F = 'B'  )".
    ''' </summary>
    Public ReadOnly Property SelectedEntityIDsToFilterInSqlOrCrystal() As String
        Get
            If blnAutoSelect = True Then
                SelectedEntityIDsToFilterInSqlOrCrystal = strAutoSelectEntityIDs
            Else
                Dim strTemp As String = ""

                If ChkLst.DataSource Is Nothing Then
                    SelIds = ""
                    SelectedEntityIDsToFilterInSqlOrCrystal = SelIds
                Else

                    If ChkLst.CheckedItems.Count > 0 Then
                        strTemp = "("
                        Dim values As DataRowView
                        Dim intloopCount As Integer
                        For intloopCount = 0 To ChkLst.CheckedItems.Count - 1
                            values = CType(ChkLst.CheckedItems(intloopCount), DataRowView)
                            If strNameId = "" Then
                                strTemp = strTemp & "'" & Replace(values(strValueMember).ToString, "'", "''") & "' ,"
                            Else
                                strTemp = strTemp & strNameId & " = '" & Replace(values(strValueMember).ToString, "'", "''") & "' or "
                            End If
                        Next

                        ' A length of 1 means only "(" was written, i.e. nothing is checked.
                        If strTemp.Length = 1 Then
                            strTemp = ""
                        End If
                    End If
                    If strTemp <> "" Then
                        If strNameId = "" Then
                            ' Cuts the trailing " ," (two characters) or "or " (three characters)
                            ' left by the loop.
                            strTemp = Mid(Trim(strTemp), 1, Len(strTemp) - 2)
                        Else
                            strTemp = Mid(Trim(strTemp), 1, Len(strTemp) - 3)
                        End If
                        SelIds = strTemp & " )"
                    Else
                        SelIds = ""
                    End If
                    SelectedEntityIDsToFilterInSqlOrCrystal = SelIds
                End If
            End If
        End Get
    End Property
    Public ReadOnly Property SelectedEntityGroupIDsToFilterInSqlOrCrystal() As String
        Get
            If blnAutoSelect = True Then
                SelectedEntityGroupIDsToFilterInSqlOrCrystal = strAutoSelectGroupIDs
            Else
                If ChkLstGroup.DataSource Is Nothing Then
                    SelIds = ""
                    SelectedEntityGroupIDsToFilterInSqlOrCrystal = SelIds
                Else
                    getSelectedGrpIds()
                    SelectedEntityGroupIDsToFilterInSqlOrCrystal = SelIds
                End If
            End If
        End Get
    End Property
    ' - Function for creating selected group ids string
    ' - Created On: <22/12/2005>
    '-Last modified on <29/08/2006>
    Private Sub getSelectedGrpIds()
        ' The format is chosen by CrystalField (strNameId), not CrystalGroupField, so group and
        ' item strings always use the same style.
        Dim values As DataRowView
        strSelected = ""
        If ChkLstGroup.CheckedItems.Count > 0 Then
            strSelected = "("
            Dim intloopCount As Integer
            For intloopCount = 0 To ChkLstGroup.CheckedItems.Count - 1
                values = CType(ChkLstGroup.CheckedItems(intloopCount), DataRowView)

                ''code added for selecting strValueMember correctly if strValueMember column name in table is compund name
                If strNameId = "" Then
                    strSelected = strSelected & "'" & Replace(CStr(values(strGrpValueMember)), "'", "''") & "' ,"
                Else
                    strSelected = strSelected & strGroupId & " = '" & Replace(values(strGrpValueMember).ToString, "'", "''") & "' or "
                End If
            Next
            If Len(strSelected) = 1 Then
                strSelected = ""
            End If
        End If
        If strSelected <> "" Then
            If strNameId = "" Then
                strSelected = Mid(Trim(strSelected), 1, Len(strSelected) - 2)
            ElseIf strNameId <> "" Then
                strSelected = Mid(Trim(strSelected), 1, Len(strSelected) - 3)
            End If
            SelIds = strSelected & " )"
        Else
            SelIds = ""

        End If
    End Sub
    ''' <summary>
    ''' Enter in a search box checks the highlighted item and clears the box. The group box is
    ''' handled only when the item pane has no active control.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        If SplitContainer4.ActiveControl IsNot Nothing Then
            If SplitContainer4.ActiveControl.Name = "txtInput" Then
                '// text box Part
                If keyData = Keys.Enter Then
                    '// Enter
                    If ChkLst.SelectedIndex >= 0 Then
                        ChkLst.SetItemChecked(ChkLst.SelectedIndex, True)
                    End If
                    txtInput.Text = ""
                End If
            End If
        Else
            If SplitContainer5.ActiveControl IsNot Nothing Then
                If SplitContainer5.ActiveControl.Name = "txtInputGrp" Then
                    '// Textbox Part
                    If keyData = Keys.Enter Then
                        '// Enter key
                        If ChkLstGroup.SelectedIndex >= 0 Then
                            ChkLstGroup.SetItemChecked(ChkLstGroup.SelectedIndex, True)
                        End If
                        txtInputGrp.Text = ""
                    End If
                End If
            End If
        End If
        ' The key still goes on to normal processing.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub CmbGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbGroup.SelectedIndexChanged
        If CmbGroup.SelectedIndex = 0 Then      '//if selected index is 'All'
            ChkLstGroup.Visible = False
            txtInputGrp.Visible = False
            ChkLstGroup.DataSource = Nothing    '//setting the datasource of ChkLstgroup with nothing
            Dim intCount As Integer = 0
            For intCount = 0 To ChkLstGroup.Items.Count - 1                 '//loop for unchecking the group checklist
                If ChkLstGroup.GetItemChecked(intCount) Then
                    ChkLstGroup.SetItemChecked(intCount, False)
                End If
            Next
            strSelectedGroups = ""                          '//assigning empty string to selected groups
            ' Raises Cmb_SelectedIndexChanged only if the index actually changes; the three lines
            ' below hide the item list for the case where it was already 0.
            Cmb.SelectedIndex = 0                           '//index of the second combobox (Cmb) is also set to 0 ie All

            ChkLst.Visible = False
            txtInput.Visible = False
            ChkLst.DataSource = Nothing
        Else                 '//if selected index is 'selective'
            ' With no tables, Selective leaves both lists hidden.
            If ds.Tables.Count > 0 Then

                dtGroup = ds.Tables(0)
                ChkLstGroup.DataSource = dtGroup
                ChkLstGroup.DisplayMember = strGrpDisplayMember
                ChkLstGroup.ValueMember = strGrpValueMember
                ChkLstGroup.Visible = True           '//making the group checklist visible
                txtInputGrp.Visible = True
                txtInputGrp.Focus()
            End If

        End If
    End Sub

    Private Sub EntityWithGroup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both combos go back to All when the control loads, so prcSetValuesForRepSet has to be
        ' called after Load or its effect is lost.
        CmbGroup.SelectedIndex = 0 '//for setting the default seleed index of combobox1(CmbGroup) as 'All'
        Cmb.SelectedIndex = 0 '//for setting the default selected index of combobox2(Cmb) as 'All'
    End Sub

    Private Sub Cmb_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cmb.SelectedIndexChanged
        If Cmb.SelectedIndex <> 1 Then '//i.e if selected index is 0 then only checklistbox(checklist) will be invalid

            ChkLst.Visible = False
            txtInput.Visible = False
            ChkLst.DataSource = Nothing
        Else                        '// i.e selected index is 'Selective' the check lists are made visible
            FillChildList()         '//loading the check list with ENTITY values
        End If
    End Sub

    'Function for loading the checklistbox(checklist) with Entities corresponding to selected groups
    Private Sub FillChildList()
        Dim dmv As New DataViewManager(ds)                  ' - dataset view manager created for managing the dataset contents '
        Dim vewParent As New DataView  '//creating a new dataview object to store only data out of group list box
        For Each DataViewSetting As DataViewSetting In dmv.DataViewSettings
            DataViewSetting.ApplyDefaultSort = True              ''ApplyDefaultSort property is set to True which applies a default sort on Table.PrimaryKey or soretd by Entity name if Table.PrimaryKey is not defined
        Next
        If strRelatedField <> "" Then
            dmv.DataViewSettings(ds.Tables(0).TableName).Sort = strRelatedField  '//sorting of datatable in view data in dataview manager
        End If
        Dim intGrpEntityCnt As Integer
        If ds.Tables.Count > 0 Then
            ' Table 1 must exist once Selective is used; only table 0 is guaranteed by the
            ' DataSource setter.
            vewParent.Table = ds.Tables(1) '//assign values from data table
            Dim strTemp As String
            strTemp = ""
            If strSelectedGroups <> "" Then         '//if selection is other than 'All' for groups then there is filter condition applied
                ' Example: RelatedField "GrpId" with groups A and B gives "GrpId in ('A','B')".
                ' With no group checked the view is unfiltered and every item is listed.
                strTemp = strRelatedField & " in (" & strSelectedGroups & ")"
                vewParent.RowFilter = strTemp       '//filtering rows corresponding to selected group codes
            Else
                If vewParent.RowFilter.Length > 0 Then
                    vewParent.RowFilter.Remove(0)   '//removing filter condition cause if selection is 'All' groups
                End If
            End If

            dt = CType(vewParent.ToTable, DataTable)    '//view data is copied to the datatable object
            Dim intindex As Integer
            Dim strSeletedValMember As String = ""
            ' Ids of currently checked items are collected before rebinding, because replacing the
            ' DataSource drops all check marks.
            For intindex = 0 To ChkLst.Items.Count - 1
                Dim varId As String = CType(ChkLst.Items(intindex), DataRowView)(strValueMember).ToString
                If ChkLst.GetItemChecked(intindex) Then
                    strSeletedValMember += "," & varId
                End If
            Next
            ChkLst.DataSource = dt                          '/assigning the datatable object to the checklistbox's Datasource property
            ChkLst.DisplayMember = strDisplayMember         '//setting the displaymembers for the checklistbox
            ChkLst.ValueMember = strValueMember
            ChkLst.Visible = True                           '// making the checklistbox(checklist) visible
            txtInput.Visible = True
            txtInput.Focus()
            ' ChkLst is not sorted, so item index i is row i of dt.
            For intGrpEntityCnt = 0 To dt.Rows.Count - 1    '// Loop for unchecking the check list 
                ChkLst.SetItemChecked(intGrpEntityCnt, False)
            Next
            '// re-checking the entities that were checked before the list was reloaded
            For intGrpEntityCnt = 0 To dt.Rows.Count - 1
                If (strSeletedValMember & ",").Contains("," & dt.Rows(intGrpEntityCnt).Item(strValueMember).ToString & ",") Then
                    ChkLst.SetItemChecked(intGrpEntityCnt, True)
                End If
            Next
        End If
    End Sub

    Private Sub txtInput_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInput.TextChanged
        If ChkLst.Items.Count <> 0 Then
            ' FindString matches by prefix and ignores case.
            If ChkLst.FindString(txtInput.Text) >= 0 Then  '//checking for the matching string in listbox
                ChkLst.SetSelected(ChkLst.FindString(txtInput.Text), 1) '//setting selected index equal to the cirrent index of matching string in listbox
            End If
        End If
    End Sub
    Private Sub txtInputGrp_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtInputGrp.KeyDown
        If ChkLstGroup.Items.Count <> 0 And e.KeyCode <> Keys.Down And e.KeyCode <> Keys.Up Then '/i.e if user uses up or down arrow keys then no need of filling textbox else filling textbox and then
            Dim intLstCnt As Integer
            If ChkLstGroup.SelectedItem Is Nothing Then  '//if no items are selected then selection point will be first-item
                intLstCnt = 0
            Else
                intLstCnt = ChkLstGroup.SelectedIndex    '//get the index of item that was recently selected
            End If
            ChkLstGroup.SetSelected(intLstCnt, 1)         '//set the setletcted index equal to its own selected index value
        End If
    End Sub

    Private Sub txtInputGrp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInputGrp.TextChanged
        If ChkLstGroup.Items.Count <> 0 Then
            If ChkLstGroup.FindString(txtInputGrp.Text) >= 0 Then  '//checking for the matching string in listbox
                ChkLstGroup.SetSelected(ChkLstGroup.FindString(txtInputGrp.Text), 1) '//setting selected index equal to the cirrent index of matching string in listbox
            End If
        End If
    End Sub

    Public Event SGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs)   '// user defined event for Short Name button group combo
    Private Sub btnGroupShortName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGroupShortName.Click
        RaiseEvent SGroup_Click(sender, e)               '//its an event that is raised when user clicks on Short Name button 
    End Sub
    Public Event NGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs)   '// user defined event for Name button group combo
    Private Sub btnGroupName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGroupName.Click
        RaiseEvent NGroup_Click(sender, e)               '//its an event that is raised when user clicks on Name button 
    End Sub
    Public Property SNGroupVisible() As Boolean   ' - Property for showing short name button and name button toghether
        Get
            Return Me.btnGroupShortName.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.btnGroupShortName.Visible = value
            Me.btnGroupName.Visible = value
        End Set
    End Property
    Public Property SNItemVisible() As Boolean    ' - Property for showing item short name button and name button together
        Get
            Return Me.btnItemShortName.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.btnItemShortName.Visible = value
            Me.btnItemName.Visible = value
        End Set
    End Property

    Public Event SItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)   '// user defined event for Short Name button Entity Combo
    Private Sub btnItemShortName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemShortName.Click
        RaiseEvent SItem_Click(sender, e)               '//its an event that is raised when user clicks on Item Short Name button 
    End Sub
    Public Event NItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)   '// user defined event for Name button Entity Combo
    Private Sub btnItemName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnItemName.Click
        RaiseEvent NItem_Click(sender, e)               '//its an event that is raised when user clicks on Item Name button 
    End Sub

    ''' <summary>
    ''' Format is "groupPart©itemPart", the same as prcGetSelectedCriForRepSet. An empty value or
    ''' "©" alone resets both lists to All.
    ''' </summary>
    Public Sub prcSetValuesForRepSet(ByVal strValue As String) '// Function to set values to with separators in order to set it to this control 
        Dim strValues() As String

        If Replace(strValue, "©", "") = "" Then
            CmbGroup.SelectedIndex = 0
            Cmb.SelectedIndex = 0
        Else
            strValues = Split(strValue, "©")
            If UBound(strValues) >= 0 Then
                ' Groups are restored first: switching the item combo to Selective in
                ' prcSetChkAllNames lists only the items of groups already checked.
                prcSetGroupChkAllNames(strValues(0))
            End If
            If UBound(strValues) >= 1 Then
                prcSetChkAllNames(strValues(1))
            End If

        End If
    End Sub
    Public Sub prcSetGroupChkAllNames(ByVal strvalue As String)
        Dim intGroupIndex As Integer
        Dim strValues
        If strvalue = "" Then
            CmbGroup.SelectedIndex = 0 '//for setting the default seleed index of combobox1(CmbGroup) as 'All'
            Exit Sub
        End If
        strvalue = Trim(strvalue)
        ' Strips the leading "('" and the trailing "' )". Example: "('A' ,'B' )" (11 characters)
        ' becomes "A' ,'B", which splits into A and B. Only the quoted-list form parses; the "or"
        ' form does not.
        strvalue = Mid(Trim(strvalue), 3, strvalue.Length - 5)
        strValues = Split(strvalue, "' ,'")
        ' Switching to Selective binds the group list before any names are looked up.
        CmbGroup.SelectedIndex = 1
        Dim intCount As Integer
        For intCount = 0 To UBound(strValues)
            ' Matched against each item's group value member, as written by getSelectedGrpIds.
            intGroupIndex = FindGroupIndexByValue(Replace(strValues(intCount).ToString, "''", "'"))
            If intGroupIndex >= 0 Then
                ' Each check raises ItemCheck, which updates strSelectedGroups and reloads the
                ' item list if it is on Selective.
                ChkLstGroup.SetItemChecked(intGroupIndex, 1)
            End If
        Next
    End Sub
    Private Function FindGroupIndexByValue(ByVal strId As String) As Integer
        Dim intIdx As Integer
        For intIdx = 0 To ChkLstGroup.Items.Count - 1
            If CType(ChkLstGroup.Items(intIdx), DataRowView)(strGrpValueMember).ToString = strId Then
                Return intIdx
            End If
        Next
        Return -1
    End Function
    Public Sub prcSetChkAllNames(ByVal strvalue As String)
        Dim intGroupIndex As Integer
        Dim strValues
        If strvalue = "" Then
            Cmb.SelectedIndex = 0 '//for setting the default selected index of combobox2(Cmb) as 'All'
            Exit Sub
        End If
        strvalue = Trim(strvalue)
        strvalue = Mid(Trim(strvalue), 3, strvalue.Length - 5)
        strValues = Split(strvalue, "' ,'")
        ' Raises FillChildList, which lists only the items of the groups checked so far.
        Cmb.SelectedIndex = 1
        Dim intCount As Integer
        For intCount = 0 To UBound(strValues)
            intGroupIndex = ChkLst.FindStringExact(strValues(intCount).ToString)
            If intGroupIndex >= 0 Then
                ChkLst.SetItemChecked(intGroupIndex, 1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Example: "('A' ,'B' )©('X' )"; prcSetValuesForRepSet reads this form back.
    ''' </summary>
    Public ReadOnly Property prcGetSelectedCriForRepSet() As String
        Get
            Return SelectedEntityGroupIDsToFilterInSqlOrCrystal & "©" & SelectedEntityIDsToFilterInSqlOrCrystal
        End Get
    End Property

End Class
