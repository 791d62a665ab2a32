Imports LibBLPP

''' <summary>
''' Hosts the library controls that no screen of the tree hosts, fed with the company's accounts
''' through modStandard's binding helpers.
''' </summary>
Public Class frmExample
    Inherits Form

    Dim modtd As modStandard.modStandard
    Dim WithEvents acAccount As New TalvaDor.AutoCombo
    Dim WithEvents tlbAddEdit As New prjctrlToolBarControl.ToolBarAddEditDeleteSave With {.Dock = DockStyle.Top}
    Dim WithEvents urRate As New TalvaDor.UnitRate

    Public Sub New(ByVal clsMod As modStandard.modStandard)
        modtd = clsMod
        Text = "Controls"
        Size = New Size(1000, 700)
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
            .DataSource.Columns.Add("Qry", GetType(String), "'SELECT Ac_Id, Ac_Name FROM vwAccounts'")
            .DisplayMember = "Ac_Name"
            .ValueMember = "Ac_Id"
            .BtnRefreshVisible = True
        End With

        Dim cas As New TalvaDor.CheckedAllSelective With {.Height = 160}
        cas.DataSource = dtAccounts
        cas.ValueMember = "Ac_Id"
        cas.DisplayMember = "Ac_Name"

        Dim ds As New DataSet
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
        Dim txl As New TalvaDor.TxtList With {.DataSource = dtAccounts, .DisplayMember = "Ac_Name", .ValueMember = "Ac_Id"}
        Dim tlt As New TalvaDor.ucTxtLstTrv With {.DataSource = dtAccounts, .DisplayMember = "Ac_Name", .ValueMember = "Ac_Id"}
        Dim tpc As New TalvaDor.TemplateCombo With {.DataSource = dtAccounts, .DisplayMember = "Ac_Name", .ValueMember = "Ac_Id"}

        pnl.Controls.AddRange(New Control() {ccName, ob, cb, acAccount, cas, ewg, isl, vt, New TalvaDor.ValidatedTextbox1 With {.OnlyNumeric = True, .DecimalPalces = 2},
            New TalvaDor.Rotating_Label With {.Text = "Accounts", .rotationAngle = 45, .AutoSize = False, .Size = New Size(100, 100)},
            New TalvaDor.RMDetail, New TalvaDor.ImagePicker, New TalvaDor.OptionalDate, tpc, lst,
            New TalvaDor.Traverse_H With {.Lst = lst}, New TalvaDor.Traverse_V With {.Lst = lst}, txl, tlt, urRate,
            New TalvaDor.Order_Builder, New TalvaDor.dgvAutoCombo})
    End Sub

    Private Sub acAccount_BtnRefreshComboClick(ByVal sender As Object, ByVal e As EventArgs) Handles acAccount.BtnRefreshComboClick
        modtd.prcRefillCombo(acAccount)
    End Sub

    Private Sub tlbAddEdit_mnuSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tlbAddEdit.mnuSave_Click
        MsgBox(acAccount.Text & " " & urRate.AmountText)
    End Sub
End Class
