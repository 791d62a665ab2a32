Imports LibBLPP

''' <summary>
''' Hosts the library controls that no screen of the tree hosts, fed with the company's accounts
''' through modStandard's binding helpers.
''' </summary>
Public Class frmExample
    Inherits Form

    ''' <summary>
    ''' Supplies the database name, company id and the binding and rights helpers used by every
    ''' control below.
    ''' </summary>
    Dim modtd As modStandard.modStandard
    ''' <summary>
    ''' These controls are declared WithEvents because the handlers at the end of the class react to
    ''' their events.
    ''' </summary>
    Dim WithEvents acAccount As New TalvaDor.AutoCombo
    Dim WithEvents tlbAddEdit As New prjctrlToolBarControl.ToolBarAddEditDeleteSave With {.Dock = DockStyle.Top}
    Dim WithEvents urRate As New TalvaDor.UnitRate
    Dim WithEvents rmDetail As New TalvaDor.RMDetail
    Dim WithEvents dacAccount As New TalvaDor.dgvAutoCombo With {.AutoSize = False, .Width = 320}

    Public Sub New(ByVal clsMod As modStandard.modStandard)
        modtd = clsMod
        Text = "Controls"
        Size = New Size(1000, 700)
        ' The accounts are read once. This table is bound directly to several controls. The
        ' auto-combo and the group control get copies, so columns added to those copies do not
        ' reach the shared table.
        Dim dtAccounts As DataTable = New clsBlTDSEntry(modtd.pbstrDataBase) With {.CompanyId = modtd.pbIntCompanyId}.fnGetAllAccounts()
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .AutoScroll = True}
        Controls.Add(pnl)
        Controls.Add(tlbAddEdit)
        modtd.prcAssignActivityRights("mnuAccounts", tlbAddEdit)

        Dim ccName As New AutoCompleteCombo.CompletionCombo
        For Each dr As DataRow In dtAccounts.Rows
            ccName.Items.Add(dr("Ac_Name"))
        Next

        modtd.View = "vwAccounts"
        modtd.DBName = modtd.pbstrDataBase
        Dim ob As New OrderBuilder.OrderBuilder
        modtd.FillColumnsInOrderBuilder(ob, modtd.fnGetFields())
        Dim cb As New TalvaDor.CriteriaBuilder
        modtd.FillColumnsInCriteraBuilder(cb, modtd.fnGetFields())

        With acAccount
            .DataSource = dtAccounts.Copy()
            ' Qry is an expression column, so every row holds the same constant SQL text. It is
            ' added to the copy, which leaves dtAccounts unchanged.
            .DataSource.Columns.Add("Qry", GetType(String), "'SELECT Ac_Id, Ac_Name FROM vwAccounts'")
            .DisplayMember = "Ac_Name"
            .ValueMember = "Ac_Id"
            .BtnRefreshVisible = True
            .AutoSize = False : .Width = 250
        End With
        With dacAccount
            .DataSource = dtAccounts : .DisplayMember = "Ac_Name" : .ValueMember = "Ac_Id"
        End With

        Dim cas As New TalvaDor.CheckedAllSelective With {.Height = 160}
        cas.DataSource = dtAccounts
        cas.ValueMember = "Ac_Id"
        cas.DisplayMember = "Ac_Name"

        Dim ds As New DataSet
        ' The "Groups" table holds the distinct Ac_GpName values. For example, five accounts in
        ' two groups give two rows. The accounts go into the DataSet as a separate copy, linked to
        ' the groups through RelatedField.
        ds.Tables.Add(dtAccounts.DefaultView.ToTable("Groups", True, "Ac_GpName"))
        ds.Tables.Add(dtAccounts.Copy())
        Dim ewg As New TalvaDor.EntityWithGroup With {.Width = 500, .Height = 220}
        With ewg
            .GroupValueMember = "Ac_GpName" : .GroupDisplayMember = "Ac_GpName"
            .ValueMember = "Ac_Id" : .DisplayMember = "Ac_Name" : .RelatedField = "Ac_GpName"
            .DataSource = ds
        End With

        Dim isl As New TalvaDor.ItemSelect
        modtd.prcSetPropertiesOfItemSelect(isl, "Ac_Name", "Ac_PAN", dtAccounts, 0)

        Dim vt As New TalvaDor.VTextBox With {.OnlyNumeric = True, .DecimalPalces = 2}
        Dim lst As New ListBox With {.DataSource = dtAccounts, .DisplayMember = "Ac_Name"}
        ' TxtList searches its rows' first column and reads the selected text from the second.
        Dim dtNames As DataTable = dtAccounts.DefaultView.ToTable(False, "Ac_Name", "Ac_Id")
        ' The Name expression column mirrors Ac_Name and moves to index 1. Each row then reads
        ' Ac_Name, Name, Ac_Id, so both the searched first column and the read second column hold
        ' the account name.
        dtNames.Columns.Add("Name", GetType(String), "Ac_Name").SetOrdinal(1)
        Dim txl As New TalvaDor.TxtList With {.DataSource = dtNames, .DisplayMember = "Ac_Name", .ValueMember = "Ac_Id"}
        Dim tlt As New TalvaDor.ucTxtLstTrv With {.DataSource = dtAccounts, .DisplayMember = "Ac_Name", .ValueMember = "Ac_Id"}
        Dim tpc As New TalvaDor.TemplateCombo With {.DataSource = dtAccounts, .DisplayMember = "Ac_Name", .ValueMember = "Ac_Id"}

        ' Raw materials are the stock items; every material and list row is of group 1.
        Dim dtItems As DataTable = New clsBlStock With {.DBName = modtd.pbstrDataBase}.fnGetItemForStock().Tables(0)
        ' The expression columns give every stock item Grp 1 and Dec 3, matching the group-1 rows
        ' built by fnList.
        dtItems.Columns.Add("Grp", GetType(Integer), "1") : dtItems.Columns.Add("Dec", GetType(Integer), "3")
        Dim dtSize As DataTable = fnList("2 mm", "4 mm")
        ' Each sieve label is the size name with "+" in front. For example, "2 mm" becomes "+2
        ' mm", and its Id stays 1.
        dtSize.Columns.Add("Sieve", GetType(String), "'+' + Name")
        Dim dtLines As New DataTable
        ' These untyped columns follow the same order as the array fnRMLine returns, because
        ' Rows.Add and ItemArray fill columns by position.
        For Each strCol As String In {"Material", "Shape", "Size", "Sieve", "Quality", "Colour", "Pcs", "Weight"}
            dtLines.Columns.Add(strCol)
        Next
        With rmDetail
            .RMDataSource = dtItems : .ItemDisplayMember = "It_Name" : .ItemValueMember = "It_Id"
            .GrpColName = "Grp" : .DecimalCol = "Dec" : .DisplayMember = "Name" : .ValueMember = "Id"
            .ShapeDataSource = fnList("Round", "Square") : .QualityDataSource = fnList("A", "B") : .ColorDataSource = fnList("White", "Brown")
            .SizeDataSource = dtSize : .SeiveDisplayMember = "Sieve" : .SeiveValueMember = "Id"
            .dgRm.DataSource = dtLines
            ' Called after every data source and member name above has been set.
            .prcFillControls()
        End With

        ' The flow panel lays the controls out in the order of this array.
        pnl.Controls.AddRange(New Control() {ccName, ob, cb, acAccount, cas, ewg, isl, vt, New TalvaDor.ValidatedTextbox1 With {.OnlyNumeric = True, .DecimalPalces = 2},
            New TalvaDor.Rotating_Label With {.Text = "Accounts", .rotationAngle = 45, .AutoSize = False, .Size = New Size(100, 100)},
            rmDetail, New TalvaDor.ImagePicker, New TalvaDor.OptionalDate, tpc, lst,
            New TalvaDor.Traverse_H With {.Lst = lst}, New TalvaDor.Traverse_V With {.Lst = lst}, txl, tlt, urRate, dacAccount})
    End Sub

    Private Sub acAccount_BtnRefreshComboClick(ByVal sender As Object, ByVal e As EventArgs) Handles acAccount.BtnRefreshComboClick
        modtd.prcRefillCombo(acAccount)
    End Sub

    ''' <summary>An Id/Name list of group 1, as RMDetail's shape, size, quality and colour lists.</summary>
    Private Shared Function fnList(ByVal ParamArray arrNames() As String) As DataTable
        ' Ids start at 1 and every row is group 1. For example, fnList("Round", "Square") gives
        ' (1, Round, 1) and (2, Square, 1).
        Dim dt As New DataTable
        dt.Columns.Add("Id", GetType(Integer)) : dt.Columns.Add("Name") : dt.Columns.Add("Grp", GetType(Integer))
        For intI As Integer = 0 To arrNames.Length - 1
            dt.Rows.Add(intI + 1, arrNames(intI), 1)
        Next
        Return dt
    End Function

    ''' <summary>The filled raw-material line as a grid row, or Nothing after naming the empty compulsory fields.</summary>
    Private Function fnRMLine() As Object()
        With rmDetail
            ' A non-empty string names the fields still blank, so nothing is added or changed.
            Dim strMissing As String = .fnGetCompulsoryFieldsNotFilled()
            If strMissing <> "" Then
                MsgBox(strMissing)
                Return Nothing
            End If
            Return New Object() {.cmbMatName.Text, .cmbShapeDtl.Text, .cmbSizeDtl.Text, .cmbSieveDtl.Text, .cmbQualityDtl.Text, .cmbColorDtl.Text, .txtNoOfPcsDtl.Text, .txtWeightDtl.Text}
        End With
    End Function

    Private Sub rmDetail_AddRM(ByVal sender As Object, ByVal e As EventArgs) Handles rmDetail.AddRM
        Dim arrLine() As Object = fnRMLine()
        If arrLine IsNot Nothing Then CType(rmDetail.dgRm.DataSource, DataTable).Rows.Add(arrLine)
    End Sub

    ''' <summary>The "-" button: the fields replace the grid's current line.</summary>
    Private Sub rmDetail_EditRM(ByVal sender As Object, ByVal e As EventArgs) Handles rmDetail.EditRM
        Dim arrLine() As Object = fnRMLine()
        ' Assigning ItemArray replaces all eight values of the bound row in one step. If the grid
        ' has no current row, nothing happens.
        If arrLine IsNot Nothing AndAlso rmDetail.dgRm.CurrentRow IsNot Nothing Then CType(rmDetail.dgRm.CurrentRow.DataBoundItem, DataRowView).Row.ItemArray = arrLine
    End Sub

    Private Sub rmDetail_DeleteRM(ByVal sender As Object, ByVal e As EventArgs) Handles rmDetail.DeleteRM
        ' Rows added through AddRM are still in the Added state, so Delete removes them from the
        ' table outright.
        If rmDetail.dgRm.CurrentRow IsNot Nothing Then CType(rmDetail.dgRm.CurrentRow.DataBoundItem, DataRowView).Delete()
    End Sub

    ''' <summary>The combo hands Tab and the arrow keys on, as to a grid host.</summary>
    Private Sub dacAccount_LoseFocus(ByVal sender As Object, ByVal keyData As Keys) Handles dacAccount.LoseFocus
        ' Only a plain Tab, Down or Right moves focus forward. Any other key moves it backward.
        ' For example, Shift+Tab arrives with the Shift modifier, so it does not equal Keys.Tab
        ' and focus goes back. Wrapping is on, so focus cycles past the last control.
        SelectNextControl(dacAccount, keyData = Keys.Tab Or keyData = Keys.Down Or keyData = Keys.Right, True, True, True)
    End Sub

    Private Sub tlbAddEdit_mnuSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tlbAddEdit.mnuSave_Click
        ' Shows the picked account's text and the unit-rate control's amount text together.
        MsgBox(acAccount.Text & " " & urRate.AmountText)
    End Sub
End Class
