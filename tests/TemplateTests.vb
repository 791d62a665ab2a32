Imports System.Reflection
Imports MySqlConnector
Imports Xunit

''' <summary>
''' J17 and J18: report column templates on a grid of the accounts, through clsTemplateBuilder and
''' frmTemplateBuilder on the Galnelin data layer (SQL Server stand-in to MariaDB).
''' </summary>
Public Class TemplateTests

#Region "   Helpers "
    ''' <summary>
    ''' The tests read and write the template tables directly through this connection, both to set
    ''' up rows and to check what the builder stored.
    ''' </summary>
    Private Const strConnection As String = "Server=127.0.0.1;Database=PPCompany01;User ID=pp;Password=pp"

    Private Shared Function fnQuery(ByVal strSql As String, ByVal ParamArray arrParams() As Object) As DataTable
        Using conMySql As New MySqlConnection(strConnection)
            Dim cmd As New MySqlCommand(strSql, conMySql)
            For intI As Integer = 0 To arrParams.Length - 1
                cmd.Parameters.AddWithValue("@p" & intI, arrParams(intI))
            Next
            Dim dt As New DataTable
            ' Fill opens and closes the connection itself; for DELETE and INSERT batches the
            ' returned table is simply empty.
            Call New MySqlDataAdapter(cmd).Fill(dt)
            Return dt
        End Using
    End Function

    Private Shared Sub prcClear(ByVal strRepName As String)
        ' Removes detail and header rows of one report, so each test starts and ends without rows
        ' from an earlier or failed run.
        fnQuery("DELETE FROM TemplateDtl WHERE Td_RepName = @p0; DELETE FROM TemplateHdr WHERE Tmp_RepName = @p0", strRepName)
    End Sub

    ''' <summary>A shown form with the accounts grid (as the start shows it) and a menu.</summary>
    Private Shared Function fnHost(ByVal tsm As ToolStripMenuItem, ByVal dgv As DataGridView) As Form
        Dim frm As New Form With {.Width = 900, .Height = 600}
        Dim mnu As New MenuStrip
        mnu.Items.Add(tsm)
        dgv.Dock = DockStyle.Fill
        frm.Controls.Add(dgv)
        frm.Controls.Add(mnu)
        ' Binding the accounts of company 1 gives the grid the Ac_ columns that the templates
        ' name.
        dgv.DataSource = New LibBLPP.clsBlTDSEntry("PPCompany01") With {.CompanyId = 1}.fnGetAllAccounts()
        ' The form is shown and its messages pumped so that the grid's columns exist before
        ' templates set widths, order and visibility.
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>
    ''' Runs the action while a Timer answers each modal form once: frmTemplateBuilder through
    ''' prcDialog, any other (a message box) is closed and its texts kept in the list returned.
    ''' </summary>
    Private Shared Function fnRunModal(ByVal prcAction As Action, ByVal prcDialog As Action(Of TemplateBuilder.frmTemplateBuilder)) As List(Of String)
        Dim lstShown As New List(Of String)
        ' Each modal form is handled only once, so the builder, which stays open while prcDialog
        ' runs, is not dispatched again on later ticks.
        Dim lstSeen As New List(Of Form)
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, Sub()
                                     ' A snapshot is taken because answering a box closes it and
                                     ' changes OpenForms during the loop.
                                     For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If frm.Modal AndAlso Not lstSeen.Contains(frm) Then
                                             lstSeen.Add(frm)
                                             If TypeOf frm Is TemplateBuilder.frmTemplateBuilder Then
                                                 ' Queued so that the tick returns first; prcDialog
                                                 ' presses Save, and the message box it raises is
                                                 ' caught by a later tick.
                                                 frm.BeginInvoke(Sub() prcDialog(CType(frm, TemplateBuilder.frmTemplateBuilder)))
                                             Else
                                                 ' Every private string field of the box is kept, not
                                                 ' just its message, so the tests check with
                                                 ' Contains.
                                                 For Each fld As FieldInfo In frm.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                                                     If fld.FieldType Is GetType(String) Then lstShown.Add(CStr(fld.GetValue(frm)))
                                                 Next
                                                 frm.DialogResult = DialogResult.OK
                                             End If
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            ' prcAction blocks in the builder's ShowDialog while the timer keeps ticking through
            ' its modal loop.
            prcAction()
        End Using
        Return lstShown
    End Function

    ''' <summary>Sets the column rows of the dialog's grid as a user edits them, then presses Save.</summary>
    Private Shared Sub prcEditAndSave(ByVal frm As TemplateBuilder.frmTemplateBuilder, ByVal strName As String, ByVal strColumn As String, ByVal strField As String, ByVal objValue As Object)
        frm.txtName.Text = strName
        ' A recursive Find is used because the detail grid sits inside nested containers of the
        ' dialog.
        Dim dgvDtl As DataGridView = CType(frm.Controls.Find("dgvdtl", True)(0), DataGridView)
        For Each dgvRow As DataGridViewRow In dgvDtl.Rows
            ' Only the row whose Column cell names strColumn gets the new value; every other row
            ' keeps what the dialog loaded.
            If dgvRow.Cells("Column").Value = strColumn Then dgvRow.Cells(strField).Value = objValue
        Next
        ' Save goes through the toolbar button, so the dialog's own save path writes the rows.
        CType(frm.Controls.Find("tsAddeditdelete", True)(0), ToolStrip).Items("tsbtnSave").PerformClick()
    End Sub
#End Region

    <Fact>
    Public Sub J17_MenuClickAppliesTheSavedTemplateToTheGrid()
        Const strRep As String = "J17 Accounts"
        prcClear(strRep)
        ' One header and two detail rows; the assertions below expect Ac_Name shown with caption
        ' Party, width 260 and wrapping, and Ac_GpName hidden.
        fnQuery("INSERT INTO TemplateHdr VALUES (@p0, 'Party', 'Parties', 1, 'Letter', 0, 0); " &
                "INSERT INTO TemplateDtl VALUES (@p0, 'Party', 'Ac_Name', 260, 1, 0, 1, 'Party'), (@p0, 'Party', 'Ac_GpName', 90, 0, 3, 0, 'Group')", strRep)
        Dim tsm As New ToolStripMenuItem("Templates")
        Dim dgv As New DataGridView
        Dim lblTitle As New Label, lblTemp As New Label
        Try
            Using frm As Form = fnHost(tsm, dgv)
                Dim clsTemp As New TemplateBuilder.clsTemplateBuilder("PPCompany01") With {.RepName = strRep, .dgv = dgv, .LabelTitle = lblTitle, .LabelTemp = lblTemp, .SubTitle = "2024-25"}
                ' One menu entry is added per template of the report, so the single inserted
                ' template gives the single item Party.
                clsTemp.prcaddpagesToMenu(strRep, tsm)
                Assert.Equal({"Party"}, tsm.DropDownItems.Cast(Of ToolStripItem)().Select(Function(tsi) tsi.Text).ToArray())

                tsm.ShowDropDown()
                ' Clicking the item applies that template to the bound grid and sets the class's
                ' title label, template label, orientation and paper size.
                tsm.DropDownItems(0).PerformClick()
                With dgv.Columns("Ac_Name")
                    Assert.Equal("Party", .HeaderText)
                    Assert.Equal(260, .Width)
                    Assert.Equal(DataGridViewTriState.True, .DefaultCellStyle.WrapMode)
                End With
                ' Moved to the front: Mono's DisplayIndex setter puts a column moved left just after
                ' the one it lands on (here Ac_Id), so only the order against Ac_CompanyId is sure.
                Assert.True(dgv.Columns("Ac_Name").DisplayIndex < dgv.Columns("Ac_CompanyId").DisplayIndex)
                Assert.False(dgv.Columns("Ac_GpName").Visible)
                Assert.Equal(Orientation.Vertical, clsTemp.Ori)
                Assert.Equal("Letter", clsTemp.Papersize)
                ' The header title and SubTitle are joined with a space: "Parties" and "2024-25"
                ' give "Parties 2024-25".
                Assert.Equal("Parties 2024-25", lblTitle.Text)
                Assert.Equal("Party", lblTemp.Text)
            End Using
        Finally
            ' Runs even when an assertion fails, so the report's rows never outlive the test.
            prcClear(strRep)
        End Try
    End Sub

    <Fact>
    Public Sub J18_BuilderSavesAsEditsSavesAndDeletesTemplates()
        Const strRep As String = "J18 Accounts"
        prcClear(strRep)
        Dim dgv As New DataGridView
        Try
            Using frm As Form = fnHost(New ToolStripMenuItem("Templates"), dgv)
                Dim clsTemp As New TemplateBuilder.clsTemplateBuilder("PPCompany01") With {.RepTitle = "List of Accounts"}

                ' Save As stores the grid as the report's system template, then the dialog the user's copy.
                Dim lstShown As List(Of String) = fnRunModal(Sub() Assert.Equal("Mine", clsTemp.prcSaveAs(strRep, "Standard", dgv)),
                                                             Sub(frmB) prcEditAndSave(frmB, "Mine", "Ac_GpName", "Visible", False))
                Assert.Contains("Template Saved successfully", lstShown)
                ' Ordering by name puts the user's copy Mine, flagged 0, before the Standard
                ' template, flagged 1; both take the RepTitle set on the class.
                Assert.Equal({"Mine:0:List of Accounts", "Standard:1:List of Accounts"}, fnQuery("SELECT CONCAT(Tmp_Name, ':', Tmp_SysDefine, ':', Tmp_Title) FROM TemplateHdr WHERE Tmp_RepName = @p0 ORDER BY Tmp_Name", strRep).Rows.Cast(Of DataRow)().Select(Function(dr) CStr(dr(0))).ToArray())
                ' Only the column hidden in the dialog is stored as not visible in the copy.
                Assert.Equal({"Ac_GpName"}, fnQuery("SELECT Td_Column FROM TemplateDtl WHERE Td_RepName = @p0 AND Td_TmpName = 'Mine' AND Td_Visible = 0", strRep).Rows.Cast(Of DataRow)().Select(Function(dr) CStr(dr(0))).ToArray())

                ' Edit renames the template and takes the edited caption.
                clsTemp.Edit = True
                ' prcEdit returns the name typed in the dialog, and the rename replaces Mine
                ' instead of adding a third header.
                fnRunModal(Sub() Assert.Equal("Ours", clsTemp.prcEdit(strRep, "Mine", dgv)),
                           Sub(frmB) prcEditAndSave(frmB, "Ours", "Ac_Name", "Caption", "Party"))
                Assert.Equal({"Ours", "Standard"}, fnQuery("SELECT Tmp_Name FROM TemplateHdr WHERE Tmp_RepName = @p0 ORDER BY Tmp_Name", strRep).Rows.Cast(Of DataRow)().Select(Function(dr) CStr(dr(0))).ToArray())
                Assert.Equal("Party", fnQuery("SELECT Td_Caption FROM TemplateDtl WHERE Td_RepName = @p0 AND Td_TmpName = 'Ours' AND Td_Column = 'Ac_Name'", strRep).Rows(0)(0))

                ' prcsave stores the grid as it now stands under the template, titled by the label's first line.
                dgv.Columns("Ac_Name").Width = 333
                ' Wrapping is switched off on one column and on for another, so both stored values
                ' are checked.
                dgv.Columns("Ac_Name").DefaultCellStyle.WrapMode = DataGridViewTriState.False
                dgv.Columns("Ac_City").DefaultCellStyle.WrapMode = DataGridViewTriState.True
                With clsTemp
                    .RepName = strRep
                    .Template = "Ours"
                    .dgv = dgv
                    ' The title has two lines; the expected header title "Parties" shows that only
                    ' the first line is saved.
                    .LabelTitle = New Label With {.Text = "Parties" & vbCrLf & "2024-25"}
                    Assert.True(.prcsave())
                End With
                ' The stored width is the grid's current 333, not the 260 set by the earlier
                ' template.
                Assert.Equal("Parties:333", fnQuery("SELECT CONCAT(Tmp_Title, ':', Td_Width) FROM TemplateHdr JOIN TemplateDtl ON Td_RepName = Tmp_RepName AND Td_TmpName = Tmp_Name WHERE Tmp_RepName = @p0 AND Tmp_Name = 'Ours' AND Td_Column = 'Ac_Name'", strRep).Rows(0)(0))
                Assert.Equal({"Ac_City:1", "Ac_Name:0"}, fnQuery("SELECT CONCAT(Td_Column, ':', Td_Wrap) FROM TemplateDtl WHERE Td_RepName = @p0 AND Td_TmpName = 'Ours' AND Td_Column IN ('Ac_Name', 'Ac_City') ORDER BY Td_Column", strRep).Rows.Cast(Of DataRow)().Select(Function(dr) CStr(dr(0))).ToArray())

                ' Deletes the template named by Template, here Ours; the system template Standard
                ' remains.
                Assert.True(clsTemp.fnDelete())
                Assert.Equal({"Standard"}, fnQuery("SELECT Tmp_Name FROM TemplateHdr WHERE Tmp_RepName = @p0", strRep).Rows.Cast(Of DataRow)().Select(Function(dr) CStr(dr(0))).ToArray())
                ' The deleted template's detail rows go along with its header.
                Assert.Equal(0, fnQuery("SELECT * FROM TemplateDtl WHERE Td_RepName = @p0 AND Td_TmpName = 'Ours'", strRep).Rows.Count)
            End Using
        Finally
            prcClear(strRep)
        End Try
    End Sub

End Class
