Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' The library controls of DGV, AutoCompleteCombo, OrderBuilder, prjctrlToolBarControl, TalvaDor and
''' SelviLia (J01, J03-J05, J08-J16, J19), each hosted on a shown form the way the start's example
''' form hosts them.
''' </summary>
Public Class ControlsTests

#Region "   Helpers "
    ''' <summary>
    ''' Searches p and all its nested children for controls with this name and casts the first one
    ''' to T. If nothing matches, indexing the empty result throws, so a renamed inner control makes
    ''' the test fail here, at the lookup.
    ''' </summary>
    Private Shared Function Ctl(Of T)(ByVal p As Control, ByVal strName As String) As T
        Return CType(CObj(p.Controls.Find(strName, True)(0)), T)
    End Function

    ''' <summary>
    ''' Builds a 900x600 form that holds every given control, shows it and pumps pending messages
    ''' once. This creates the handles and runs load and layout handlers before any assert reads
    ''' state. The caller owns the form and disposes of it through Using.
    ''' </summary>
    Private Shared Function Host(ByVal ParamArray arrCtl() As Control) As Form
        Dim frm As New Form With {.Width = 900, .Height = 600}
        For Each c In arrCtl
            frm.Controls.Add(c)
        Next
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Closes the next modal box (MsgBox) and keeps its text.</summary>
    Private Shared strModalText As String
    ''' <summary>
    ''' Call this before the action that opens the box, because the box blocks that call. A Forms
    ''' timer ticks on the UI thread, and the modal loop keeps that thread pumping, so the tick runs
    ''' while the box is open. The text is cleared first, so a non-null value proves a box appeared
    ''' after this call.
    ''' </summary>
    Private Shared Sub CloseModalSoon()
        strModalText = Nothing
        ' Ticks repeat every 200 ms until some modal form turns up, so a box that opens late is
        ' still caught.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each f As Form In Application.OpenForms
                                     If f.Modal Then
                                         ' Mono's message box keeps its text in a field, not in a control.
                                         strModalText = String.Join(" ", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))) & " " & f.Text
                                         ' The timer stops before it closes the box, so one call
                                         ' handles one box and cannot close a later one.
                                         tmr.Stop()
                                         ' Setting DialogResult on a modal form ends its
                                         ' ShowDialog and returns OK to the code that opened it.
                                         f.DialogResult = DialogResult.OK
                                         Exit For
                                     End If
                                 Next
                             End Sub
        tmr.Start()
    End Sub

    ''' <summary>
    ''' Calls a protected On... method of Control by name through reflection, so overrides and
    ''' handlers run as if the event had really happened. The same e object is passed in, so the
    ''' test can read e.Handled afterwards. Invoke dispatches virtually, so a derived control's
    ''' override is the one that runs.
    ''' </summary>
    Private Shared Sub Fire(ByVal c As Control, ByVal strMethod As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(strMethod, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>Sends c a key message as the message loop does: the command keys see it first.</summary>
    Private Shared Sub Key(ByVal c As Control, ByVal intMsg As Integer, ByVal intKey As Integer)
        ' The key or character code travels in WParam with LParam zero, and reading c.Handle
        ' forces the handle to exist.
        Dim m As Message = Message.Create(c.Handle, intMsg, New IntPtr(intKey), IntPtr.Zero)
        ' If PreProcessMessage returns True, a command or dialog key used the message (for example
        ' Tab moving focus), so WndProc is skipped just as the message loop would skip it. WndProc
        ' is protected, so it is reached through reflection.
        If Not c.PreProcessMessage(m) Then GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {m})
        ' Lets follow-up messages such as focus changes or completion run before the caller
        ' asserts.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Each column's type comes from the value at the same position in the first row, so all rows
    ''' must match it. Table("Id,Name", {1, "Ram"}) gives Int32 and String columns. Names are split
    ''' on commas without trimming, and calling it with no rows throws at arrRows(0).
    ''' </summary>
    Private Shared Function Table(ByVal strCols As String, ByVal ParamArray arrRows()() As Object) As DataTable
        Dim dt As New DataTable
        Dim arrCols = strCols.Split(","c)
        For intI As Integer = 0 To arrCols.Length - 1
            dt.Columns.Add(arrCols(intI), arrRows(0)(intI).GetType())
        Next
        For Each arr In arrRows
            ' The object array fills the row's values in column order.
            dt.Rows.Add(arr)
        Next
        Return dt
    End Function

    ''' <summary>The start's example form (Screens > Controls), shown; pnl is its panel of controls.</summary>
    Private Shared Function fnExample(ByRef pnl As FlowLayoutPanel) As Form
        ' Builds the example form with a fresh modStandard.modStandard instance, then shows it and
        ' pumps messages, just as Host does.
        Dim frm As New Start.frmExample(New modStandard.modStandard)
        frm.Show()
        Application.DoEvents()
        ' Only the form's direct children are searched, and the first FlowLayoutPanel is handed
        ' back through the ByRef parameter.
        pnl = frm.Controls.OfType(Of FlowLayoutPanel)().First()
        Return frm
    End Function
#End Region

    <Fact>
    Public Sub J01_DGVFind_FindsPartOrExactWord_NextAndEnd()
        ' With AllowUserToAddRows off, the grid has exactly the three data rows and no trailing
        ' new row to match or count.
        Dim dgv As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False}
        ' The search for "ANN" ignores case and matches part of a cell: it selects Joanna in row 0
        ' first, then Next moves on to Ann in row 1.
        dgv.DataSource = Table("Name,City", {"Joanna", "Pune"}, {"Ann", "Delhi"}, {"Hannah", "Goa"})
        Dim fnd As New DGV.DGVFind With {.Dock = DockStyle.Top, .DGVDisplayed = dgv}
        Using frm = Host(dgv, fnd)
            Ctl(Of TextBox)(fnd, "txtFind").Text = "ANN"
            Ctl(Of Button)(fnd, "btnFind").PerformClick()
            Assert.True(dgv.Rows(0).Selected)
            Ctl(Of Button)(fnd, "btnNext").PerformClick()
            Assert.True(dgv.Rows(1).Selected)
            Ctl(Of Button)(fnd, "btnEnd").PerformClick()
            ' The End button clears the whole selection.
            Assert.Equal(0, dgv.SelectedRows.Count)

            ' Exact word: only the whole cell "ann" matches; past it the end message comes.
            Ctl(Of CheckBox)(fnd, "chkExact").Checked = True
            Ctl(Of TextBox)(fnd, "txtFind").Text = "ann"
            Ctl(Of Button)(fnd, "btnFind").PerformClick()
            Assert.True(dgv.Rows(1).Selected)
            Assert.False(dgv.Rows(0).Selected)
            ' The closer is armed before Next because the no-more-matches box would otherwise
            ' block PerformClick forever.
            CloseModalSoon()
            Ctl(Of Button)(fnd, "btnNext").PerformClick()
            Assert.NotNull(strModalText)                      ' "No More Matches found"
            ' After the end message, Next stays disabled until a new search starts.
            Assert.False(Ctl(Of Button)(fnd, "btnNext").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub J03_CompletionCombo_CompletesStopsOnBackspaceAndLocks()
        Dim cmb As New AutoCompleteCombo.CompletionCombo
        cmb.Items.AddRange(New Object() {"apple", "apricot", "banana"})
        Using frm = Host(cmb)
            ' Setting "apr" completes the text to the first item that starts with it. The added
            ' tail "icot" is left selected, so further typing replaces it.
            cmb.Text = "apr"
            Assert.Equal("apricot", cmb.Text)
            Assert.Equal("icot", cmb.SelectedText)

            ' A Backspace KeyDown turns completion off for the next change, so "ban" stays as
            ' typed even though banana matches.
            Fire(cmb, "OnKeyDown", New KeyEventArgs(Keys.Back))
            cmb.Text = "ban"
            Assert.Equal("ban", cmb.Text)

            ' While LockText is on, the key press is marked handled, which refuses the character.
            cmb.LockText = True
            Dim e As New KeyPressEventArgs("x"c)
            Fire(cmb, "OnKeyPress", e)
            Assert.True(e.Handled)
        End Using
    End Sub

    <Fact>
    Public Sub J04_OrderBuilder_GivesOrderByClauseAndItems()
        Dim ob As New OrderBuilder.OrderBuilder
        Using frm = Host(ob)
            ' The value "a]b" checks bracket quoting: the ] inside it is doubled within [ ], as
            ' T-SQL requires.
            ob.DataSource = Table("col", {"Name"}, {"Age"}, {"a]b"})
            ob.DisplayMember = "col" : ob.ValueMember = "col"
            Dim lstTot = Ctl(Of ListBox)(ob, "lstTotFields")
            lstTot.SelectedIndex = 0
            ' The sort direction defaults to Asc, and the added field leaves lstTotFields.
            Ctl(Of Button)(ob, "BtnAdd").PerformClick()            ' Name Asc
            Ctl(Of RadioButton)(ob, "OptDesc").Checked = True
            ' Name has gone from the list, so index 1 is now a]b rather than Age.
            lstTot.SelectedIndex = 1
            Ctl(Of Button)(ob, "BtnAdd").PerformClick()            ' a]b Desc
            Ctl(Of Button)(ob, "BtnOk").PerformClick()
            Assert.Equal("Order By    [Name] Asc ,  [a]]b] Desc ", ob.OrderByClause)
            ' OrderOnlyItem holds the bare names joined by commas, with no quoting and no
            ' directions.
            Assert.Equal("Name,a]b", ob.OrderOnlyItem)

            Ctl(Of Button)(ob, "BtnRemoveAll").PerformClick()
            ' Remove All moves all three fields back to the list of available fields.
            Assert.Equal(3, lstTot.Items.Count)
            Assert.Equal(0, Ctl(Of ListBox)(ob, "lstOrderedFields").Items.Count)
            Ctl(Of Button)(ob, "BtnOk").PerformClick()
            ' With no ordered fields the clause is empty, not a bare "Order By".
            Assert.Equal("", ob.OrderByClause)
        End Using
    End Sub

    <Fact>
    Public Sub J05_ToolBar_RaisesEventsAddMoreChainAndRights()
        Dim tb As New prjctrlToolBarControl.ToolBarAddEditDeleteSave With {.Dock = DockStyle.Top}
        Dim lst As New List(Of String)
        AddHandler tb.mnuEdit_Click, Sub(s, e) lst.Add("Edit")
        AddHandler tb.mnuBeforeSave_Click, Sub(s, e) lst.Add("Before")
        AddHandler tb.mnuSave_Click, Sub(s, e) lst.Add("Save")
        AddHandler tb.mnuAfterSave_Click, Sub(s, e) lst.Add("After")
        AddHandler tb.mnuAdd_Click, Sub(s, e) lst.Add("Add")
        AddHandler tb.mnuAddMore_Click, Sub(s, e) lst.Add("More")
        Using frm = Host(tb)
            Dim ms = Ctl(Of MenuStrip)(tb, "MenuStrip1")
            ' The Add menu item carries an image once the control is shown.
            Assert.NotNull(ms.Items("mnuAdd").Image)
            ms.Items("mnuEdit").PerformClick()
            ms.Items("mnuAddmore").PerformClick()
            tb.AutoAddMore = False
            ms.Items("mnuAddmore").PerformClick()
            ' The joined list fixes both which events were raised and their order across the three
            ' clicks, including the change that AutoAddMore makes to the Add More click.
            Assert.Equal("Edit Before Save After Add More", String.Join(" ", lst))

            lst.Clear()
            ' A disabled ToolStripItem ignores PerformClick, so no handler runs.
            tb.mnuEditEnabled = False
            ms.Items("mnuEdit").PerformClick()
            Assert.Empty(lst)
        End Using
    End Sub

    <Fact>
    Public Sub J08_AutoCombo_SelectsByValueClearsUnknownTextAndRaisesRefresh()
        Dim ac As New TalvaDor.AutoCombo With {.Top = 0}
        Dim txt As New TextBox With {.Top = 40}
        Dim blnRefresh As Boolean
        AddHandler ac.BtnRefreshComboClick, Sub(s, e) blnRefresh = True
        Using frm = Host(ac, txt)
            ac.DataSource = Table("Id,Name,Qry", {1, "Alpha", "SELECT Id, Name FROM T"}, {2, "Beta", ""})
            ac.DisplayMember = "Name" : ac.ValueMember = "Id" : ac.BtnRefreshVisible = True
            ' Picks the row by its value member; Text and Qry are then read from that same row.
            ac.SelectedIntValue = 2
            Assert.Equal("Beta", ac.Text)
            Assert.Equal(2, ac.SelectedIntValue)
            Assert.Equal("SELECT Id, Name FROM T", ac.Qry)

            ac.Text = "Gamma"
            ' Validation clears text that matches no list entry.
            frm.ValidateChildren()
            Assert.Equal("", ac.Text)

            Ctl(Of Button)(ac, "BtnRefreshCombo").PerformClick()
            Assert.True(blnRefresh)
        End Using
        ' On the example form both combos have a width, and the refresh reruns the accounts' Qry.
        Dim pnl As FlowLayoutPanel = Nothing
        Using frm = fnExample(pnl)
            Dim acEx = pnl.Controls.OfType(Of TalvaDor.AutoCombo)().First()
            Assert.True(acEx.Width > 200 AndAlso pnl.Controls.OfType(Of TalvaDor.dgvAutoCombo)().First().Width > 200)
            ' The table is kept so the refresh can be shown to load a new table with the same row
            ' count, not reuse the old one.
            Dim dtBefore As DataTable = acEx.DataSource
            acEx.Text = "Sharma Traders"
            Ctl(Of Button)(acEx, "BtnRefreshCombo").PerformClick()
            Assert.Equal("", acEx.Text)
            Assert.NotSame(dtBefore, acEx.DataSource)
            Assert.Equal(dtBefore.Rows.Count, acEx.DataSource.Rows.Count)
            ' The grid combo holds the accounts: "sh" completes to Sharma Traders, Tab moves on, Up back.
            Dim dac = pnl.Controls.OfType(Of TalvaDor.dgvAutoCombo)().First()
            Dim cmb = Ctl(Of ComboBox)(dac, "cmb")
            ' Reads the combo's inner edit box from the private field textbox_ctrl, so key
            ' messages go where typing lands.
            Dim tb As TextBox = GetType(ComboBox).GetField("textbox_ctrl", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(cmb)
            cmb.Focus() : cmb.Text = ""
            ' Sends "s" and "h" one message each, which completes the text to the account starting
            ' "Sh".
            Key(tb, &H102, AscW("s"c)) : Key(tb, &H102, AscW("h"c))
            ' Tab passes through PreProcessMessage, so the focus moves on just as it does for real
            ' typing.
            Key(tb, &H100, Keys.Tab)
            Assert.Equal("Sharma Traders", dac.Text)
            ' The value 7 is the example data's value member for Sharma Traders.
            Assert.Equal(7, dac.SelectedValue)
            Assert.False(dac.ContainsFocus)
            cmb.Focus()
            ' Up moves focus back to the previous control, which on the example panel is the
            ' UnitRate.
            Key(tb, &H100, Keys.Up)
            Assert.True(pnl.Controls.OfType(Of TalvaDor.UnitRate)().First().ContainsFocus)
        End Using
    End Sub

    <Fact>
    Public Sub J09_VTextBox_FiltersNumericDecimalsNegativeSpecialAndLock()
        Dim vt As New TalvaDor.VTextBox With {.OnlyNumeric = True, .DecimalPalces = 2, .CaseConvert = TalvaDor.VTextBox.CaseConvertEnum.UpperCase}
        Using frm = Host(vt)
            Dim tb = vt.TextBox
            ' Returns True when the control accepts the character, that is, when the press is left
            ' unhandled.
            Dim fnKey = Function(ch As Char) As Boolean
                            Dim e As New KeyPressEventArgs(ch)
                            Fire(vt, "OnKeyPress", e)
                            Return Not e.Handled
                        End Function
            Assert.False(fnKey("a"c))
            ' The caret sits after "12.34", which already has two decimals, so "5" would be a
            ' third decimal place.
            tb.Text = "12.34" : tb.SelectionStart = 5
            Assert.False(fnKey("5"c))                 ' third decimal place
            Assert.False(fnKey("."c))                 ' second point
            tb.Text = "" : tb.SelectionStart = 0
            ' A minus sign is refused until Negative is set.
            Assert.False(fnKey("-"c))
            vt.Negative = True
            Assert.True(fnKey("-"c))

            vt.OnlyNumeric = False
            Assert.False(fnKey("#"c))
            vt.SpecialChar = True
            Assert.True(fnKey("#"c))
            ' Locked refuses even plain letters, which OnlyNumeric=False would otherwise allow.
            vt.Locked = True
            Assert.False(fnKey("a"c))

            vt.ConvertToSentenceCase = True
            vt.Text = "hello world. foo bar"
            ' OnValidated is called directly, because Validated is only raised when focus leaves
            ' the control. "hello world. foo bar" comes back with each sentence capitalized and ".
            ' " added at the end.
            GetType(Control).GetMethod("OnValidated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(vt, New Object() {EventArgs.Empty})
            Assert.Equal("Hello world. Foo bar. ", vt.Text)
        End Using

        ' ValidatedTextbox1: keys typed in its inner box go through the same numeric filter.
        Dim vt1 As New TalvaDor.ValidatedTextbox1 With {.OnlyNumeric = True, .DecimalPalces = 2}
        Using frm = Host(vt1)
            ' The inner box is named "TextBox", and its own key events are fired here.
            Dim tb1 = Ctl(Of TextBox)(vt1, "TextBox")
            Dim fnKey1 = Function(ch As Char) As Boolean
                             Dim e As New KeyPressEventArgs(ch)
                             Fire(tb1, "OnKeyPress", e)
                             Return Not e.Handled
                         End Function
            Assert.False(fnKey1("a"c))
            Assert.True(fnKey1("1"c))
            tb1.Text = "12.34"
            Assert.False(fnKey1("5"c))                ' third decimal place
            Assert.False(fnKey1("."c))                ' second point
            tb1.Text = ""
            Assert.False(fnKey1("/"c))
            ' Locked, Delete in the inner box is refused, and the box's own KeyDown is raised.
            vt1.Locked = True
            Dim intDown As Integer
            ' Counts KeyDown raised on the outer control while the key goes to the inner box.
            AddHandler vt1.KeyDown, Sub() intDown += 1
            Dim eDown As New KeyEventArgs(Keys.Delete)
            Fire(tb1, "OnKeyDown", eDown)
            Assert.True(eDown.Handled)
            Assert.Equal(1, intDown)
        End Using
    End Sub

    <Fact>
    Public Sub J10_CheckedAllSelective_GivesInListsAndRestoresNames()
        Dim cas As New TalvaDor.CheckedAllSelective With {.Height = 200}
        Using frm = Host(cas)
            cas.DataSource = Table("Id,Name", {"3", "Ram"}, {"7", "O'Neil"}, {"9", "Sita"})
            cas.ValueMember = "Id" : cas.DisplayMember = "Name"
            ' No checked items means All, which gives an empty filter.
            Assert.Equal("", cas.SelectedIDsToFilterInSqlOrCrystal)   ' All
            ' Restores the checks by display name, which checks Ram and Sita.
            cas.prcSetChkAllNames("( 'Ram' , 'Sita' )")
            Dim chk = Ctl(Of CheckedListBox)(cas, "chkLst")
            chk.SetItemChecked(1, True)
            ' Checking O'Neil as well makes all three IDs appear in the SQL IN list.
            Assert.Equal("('3' ,'7' ,'9' )", cas.SelectedIDsToFilterInSqlOrCrystal)
            ' Names are quoted for SQL, so O'Neil's apostrophe is doubled.
            Assert.Equal("( 'Ram' , 'O''Neil' , 'Sita' )", cas.SelectedNamesToFilterInSqlOrCrystal)
            cas.CrystalField = "{T.Id}"
            ' Once CrystalField is set, the same IDs come out as a Crystal formula of equalities
            ' joined by or.
            Assert.Equal("({T.Id} = '3' or {T.Id} = '7' or {T.Id} = '9'  )", cas.SelectedIDsToFilterInSqlOrCrystal)
        End Using
    End Sub

    <Fact>
    Public Sub J11_EntityWithGroup_ListsItemsOfCheckedGroupsAndRoundTrips()
        Dim ewg As New TalvaDor.EntityWithGroup With {.Width = 600, .Height = 300}
        Dim ds As New DataSet
        ds.Tables.Add(Table("GrpId,GrpName", {"G1", "G1"}, {"G2", "G2"}))
        ds.Tables.Add(Table("ItemId,ItemName,GrpId", {"A", "A", "G1"}, {"B", "B", "G2"}, {"C", "C", "G1"}))
        Using frm = Host(ewg)
            With ewg
                .GroupValueMember = "GrpId" : .GroupDisplayMember = "GrpName"
                .ValueMember = "ItemId" : .DisplayMember = "ItemName" : .RelatedField = "GrpId"
                .DataSource = ds
            End With
            ' The saved string is the group IN list and the item IN list joined by ©: here group
            ' G1 is checked, and item C within it.
            ewg.prcSetValuesForRepSet("('G1' )©('C' )")
            Dim chk = Ctl(Of CheckedListBox)(ewg, "ChkLst")
            ' Only items of checked groups are listed, which here is A and C of G1.
            Assert.Equal(2, chk.Items.Count)                     ' A and C of group G1
            Assert.Equal("C", CType(chk.CheckedItems(0), DataRowView)("ItemName"))
            ' Changing which item and group are selected, without checking anything, must leave
            ' the saved string unchanged.
            chk.SelectedIndex = 1
            Ctl(Of CheckedListBox)(ewg, "ChkLstGroup").SelectedIndex = 0
            Assert.Equal("('G1' )©('C' )", ewg.prcGetSelectedCriForRepSet)
        End Using
    End Sub

    <Fact>
    Public Sub J12_CriteriaBuilder_BuildsCriteriaAndQueryAndRoundTrips()
        Dim cb As New TalvaDor.CriteriaBuilder With {.Width = 600, .Height = 200}
        Using frm = Host(cb)
            cb.FieldDataSource = Table("col", {"Name"}, {"City"})
            cb.FieldsDisplayMember = "col" : cb.FieldsValueMember = "col"
            cb.FillFields()
            ' Each condition is saved as field©operator©value©join©. Equals becomes =, Contains
            ' becomes Like '%…%', and each quote in a value is doubled.
            Dim strSaved = "Name©Equals©O'Brien©And©City©Contains©Pune©Or©"
            cb.prcAutoSetCB(strSaved)
            Assert.Equal("(( [Name]  = 'O''Brien') And [City]  Like '%Pune%' )", cb.BuildCriteria())
            cb.BasicQuery = "SELECT * FROM T"
            cb.MakeQuery()
            Assert.Equal("SELECT * FROM T  where (( [Name]  = 'O''Brien') And [City]  Like '%Pune%' )", cb.BuiltQuery)
            cb.BasicQuery = "SELECT * FROM T WHERE A=1 OR B=2"
            cb.MakeQuery()
            ' When the query already has a WHERE, its condition is wrapped in parentheses and
            ' ANDed with the built criteria.
            Assert.Equal("SELECT * FROM T WHERE ( A=1 OR B=2) AND ((( [Name]  = 'O''Brien') And [City]  Like '%Pune%' ))", cb.BuiltQuery)
            ' Only the start of the string is compared, so text the builder appends after the
            ' saved conditions does not matter.
            Assert.StartsWith(strSaved, cb.fngetSelectedCriForRepSet())
        End Using
    End Sub

    <Fact>
    Public Sub J13_RotatingLabel_DrawsTextTurned()
        Dim lbl As New TalvaDor.Rotating_Label With {.Text = "ROTATED TEXT", .AutoSize = False, .Width = 120, .Height = 120, .BackColor = Color.White, .ForeColor = Color.Black}
        Using frm = Host(lbl)
            ' Finds the box around the dark pixels (red below 128) on the white label. If no pixel
            ' is dark, the box comes out with a negative size and the width/height checks fail.
            Dim fnInk = Function() As Rectangle
                            Using bmp As New Bitmap(120, 120)
                                lbl.DrawToBitmap(bmp, New Rectangle(0, 0, 120, 120))
                                Dim x0 = 999, y0 = 999, x1 = -1, y1 = -1
                                For x = 0 To 119
                                    For y = 0 To 119
                                        If bmp.GetPixel(x, y).R < 128 Then
                                            x0 = Math.Min(x0, x) : x1 = Math.Max(x1, x) : y0 = Math.Min(y0, y) : y1 = Math.Max(y1, y)
                                        End If
                                    Next
                                Next
                                Return Rectangle.FromLTRB(x0, y0, x1, y1)
                            End Using
                        End Function
            lbl.rotationAngle = 0
            Dim rFlat = fnInk()
            lbl.rotationAngle = 90
            Dim rTurned = fnInk()
            ' Flat text is wider than it is tall; turned by 90 degrees the ink box is taller than
            ' it is wide.
            Assert.True(rFlat.Width > rFlat.Height)
            Assert.True(rTurned.Height > rTurned.Width)
        End Using
    End Sub

    <Fact>
    Public Sub J14_RMDetail_ChecksCompulsoryFieldsFiltersAndRaisesEvents()
        Dim pnl As FlowLayoutPanel = Nothing
        Using frm = fnExample(pnl)
            ' The example feeds the stock items and its own lists: + adds the line, - rewrites the
            ' current line, X drops it, and + with no material names the empty field.
            Dim rm = pnl.Controls.OfType(Of TalvaDor.RMDetail)().First()
            Dim dgv = Ctl(Of DataGridView)(rm, "dgRm")
            Ctl(Of Button)(rm, "btnAdd").PerformClick()
            ' The first six cells of the new line hold the example's default stock item values.
            Assert.Equal("Rice Round 2 mm +2 mm A White", String.Join(" ", CType(dgv.DataSource, DataTable).Rows(0).ItemArray.Take(6)))
            ' The minus button (btnRemove) rewrites the current line with shape index 1, Square.
            rm.cmbShapeDtl.SelectedIndex = 1
            dgv.CurrentCell = dgv.Rows(0).Cells(0)
            Ctl(Of Button)(rm, "btnRemove").PerformClick()
            Assert.Equal("Square", dgv.Rows(0).Cells("Shape").Value)
            Ctl(Of Button)(rm, "btnDelete").PerformClick()
            Assert.Equal(0, dgv.Rows.Count)
            rm.cmbMatName.Text = ""
            ' Armed before + because, with no material, a message box naming the empty field
            ' blocks the click.
            CloseModalSoon()
            Ctl(Of Button)(rm, "btnAdd").PerformClick()
            ' The message must contain the material label's text, and no line is added.
            Assert.Contains(rm.lblMatName.Text, strModalText)
            Assert.Equal(0, dgv.Rows.Count)
            ' Each other material picked stays chosen, with no "dec" box, and + adds its line.
            For intMat As Integer = 1 To 2
                ' The selection is made inside fnAnswering, and none of the texts it returns may
                ' start with "dec".
                Assert.Empty(fnAnswering(Sub() rm.cmbMatName.SelectedIndex = intMat).Where(Function(str) str Like "dec*"))
                ' The weight box keeps three decimal places after each selection.
                Assert.Equal(3, rm.txtWeightDtl.DecimalPalces)
                Ctl(Of Button)(rm, "btnAdd").PerformClick()
            Next
            ' Material indexes 1 and 2 add the Sugar and Wheat lines in that order.
            Assert.Equal({"Sugar", "Wheat"}, dgv.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value).ToArray())

            Dim dtShape = Table("Id,Name,GrpID", {1, "Round", 1}, {2, "Square", 2}, {3, "Oval", 1})
            rm.GrpColName = "GrpID"
            ' Filters the table's DefaultView on GrpColName. Group 1 keeps Round and Oval (2
            ' rows), while group 0 shows all 3. The table's own rows are never removed.
            rm.filterTable(dtShape, 1)
            Assert.Equal(2, dtShape.DefaultView.Count)
            rm.filterTable(dtShape, 0)
            Assert.Equal(3, dtShape.DefaultView.Count)
        End Using
    End Sub

    <Fact>
    Public Sub J15_UnitRateTraverseOptionalDateOrderBuilderTemplateCombo_DoTheirWork()
        Dim ur As New TalvaDor.UnitRate With {.Top = 0}
        Dim lst As New ListBox With {.Top = 60}
        lst.Items.AddRange(New Object() {"a", "b", "c"})
        Dim trv As New TalvaDor.Traverse_H With {.Top = 160, .Lst = lst}
        Dim od As New TalvaDor.OptionalDate With {.Top = 200}
        Dim obl As New TalvaDor.Order_Builder With {.Top = 260}
        Dim tpc As New TalvaDor.TemplateCombo With {.Top = 420}
        Using frm = Host(ur, lst, trv, od, obl, tpc)
            ur.UnitText = "3" : ur.RateText = "0.835"
            ' 3 × 0.835 = 2.505, which shows as 2.51.
            Assert.Equal(2.51D, CDec(ur.AmountText))
            ur.IsRatePerThousand = True
            ur.RateText = "12500"
            ' With the rate per thousand, 3 × 12500 / 1000 = 37.5.
            Assert.Equal(37.5D, CDec(ur.AmountText))
            ' A comma-decimal culture still reads the amount.
            Dim ciOld As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            ' A culture whose decimal separator is a comma checks that the amount still reads
            ' "0.835" correctly. Finally restores the culture, because tests in this assembly run
            ' one after another on shared state.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
            Try
                ur.IsRatePerThousand = False
                ur.RateText = "0.835"
                Assert.Equal(2.51D, CDec(ur.AmountText))
            Finally
                Threading.Thread.CurrentThread.CurrentCulture = ciOld
            End Try

            ' Bottom selects index 2 and Up moves to index 1. The display shows that 1-based
            ' position over the count, "2/3".
            Ctl(Of Button)(trv, "ButtonBottom").PerformClick()
            Ctl(Of Button)(trv, "ButtonUp").PerformClick()
            Assert.Equal(1, lst.SelectedIndex)
            Assert.Equal("2/3", Ctl(Of TextBox)(trv, "txtDisp").Text)

            Ctl(Of CheckBox)(od, "chkDate").Checked = True
            ' Checking and then unchecking the box leaves the dates not applicable and the From
            ' picker disabled.
            Ctl(Of CheckBox)(od, "chkDate").Checked = False
            Assert.False(od.IsApplicable)
            Assert.False(Ctl(Of DateTimePicker)(od, "dtpFrom").Enabled)

            Dim cmb = Ctl(Of TalvaDor.AutoCombo)(obl, "CompletionCombo1")
            cmb.DataSource = Table("Id,Name", {1, "Name"}, {2, "Age"})
            cmb.DisplayMember = "Name"
            cmb.SelectedIndex = 1
            Ctl(Of RadioButton)(obl, "OptDesc").Checked = True
            ' Add appends "Age Desc , ", and Ok then drops the trailing separator.
            Ctl(Of Button)(obl, "AddButton").PerformClick()
            Assert.Equal("Order by Age Desc , ", Ctl(Of Control)(obl, "OrderRTF").Text)
            Ctl(Of Button)(obl, "OkButton").PerformClick()
            Assert.Equal("Order by Age Desc", Ctl(Of Control)(obl, "OrderRTF").Text)

            tpc.DataSource = Table("Id,Name", {1, "Standard"}, {2, "Wide"})
            tpc.DisplayMember = "Name" : tpc.ValueMember = "Id"
            tpc.SelectedIndex = 1
            ' Selecting Wide gives its value member, 2.
            Assert.Equal(2, tpc.SelectedValue)
        End Using
        ' The example's TxtList finds an account by the first letters of its name; the example
        ' hosts the fuller OrderBuilder only.
        Dim pnl As FlowLayoutPanel = Nothing
        Using frm = fnExample(pnl)
            Dim txl = pnl.Controls.OfType(Of TalvaDor.TxtList)().First()
            txl.TextBox1.Text = "sh"
            ' Typing "sh" finds the account whose name starts with those letters.
            Assert.Equal("Sharma Traders", txl.SelectedText)
            Assert.Empty(pnl.Controls.OfType(Of TalvaDor.Order_Builder)())
        End Using
    End Sub

    <Fact>
    Public Sub J16_ItemSelect_PicksByNameOrShortName()
        Dim isl As New TalvaDor.ItemSelect
        Using frm = Host(isl)
            isl.ImName = "ItemName" : isl.ImShortName = "ShortName"
            isl.DataSource = Table("ItemId,ItemName,ShortName", {1, "Cotton Yarn", "CY"}, {2, "Polyester", "PE"})
            ' cmbTypeIndex 0 lists item names; 1 lists the short names of the same rows.
            isl.cmbTypeIndex = 0
            Dim cmb = Ctl(Of ComboBox)(isl, "cmbItem")
            cmb.SelectedIndex = 1
            Assert.Equal("Polyester", cmb.Text)
            isl.cmbTypeIndex = 1
            cmb.SelectedIndex = 1
            Assert.Equal("PE", cmb.Text)
        End Using
    End Sub

    <Fact>
    Public Sub J19_HelpWindow_KeepsPageHistoryForBackAndNext()
        Using frmStart As Start.frmStart = fnStart()
            ' fnClick opens Screens > Help window, and an empty result is expected back.
            Assert.Empty(fnClick(frmStart, "Screens", "Help window"))
            ' The help window just opened is the last frmMain among the open forms.
            Dim frm As SelviLia.frmMain = Application.OpenForms.OfType(Of SelviLia.frmMain).Last()
            Dim ts = Ctl(Of ToolStrip)(frm, "tsmMain")
            Dim mnuNext = CType(ts.Items("tsmForword"), ToolStripSplitButton)
            ' Next is pressed before any forward history exists; then two pages are opened.
            mnuNext.PerformButtonClick()
            ts.Items("tsmFeature").PerformClick()
            ts.Items("tsmHowTo").PerformClick()
            ' Back returns to the Feature page, which is an existing file.
            ts.Items("tsmBack").PerformClick()
            Assert.True(IO.File.Exists(frm.CurrentPage))
            Assert.EndsWith("features.htm", frm.CurrentPage)
            ' Next moves forward again to How To Use.
            mnuNext.PerformButtonClick()
            Assert.EndsWith("howtouse.htm", frm.CurrentPage)
            ts.Items("tsmHowToStart").PerformClick()
            ' The Next drop-down lists the whole history in order, starting with the default page.
            Assert.Equal({"default", "Feature", "How To Use?", "How To Start"}, mnuNext.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray())
            ' The fourth entry, the page now shown, is marked Indeterminate.
            Assert.Equal(CheckState.Indeterminate, CType(mnuNext.DropDownItems(3), ToolStripMenuItem).CheckState)
            ' Home goes back to default.htm.
            ts.Items("tsmHome").PerformClick()
            Assert.True(IO.File.Exists(frm.CurrentPage))
            Assert.EndsWith("default.htm", frm.CurrentPage)
        End Using
    End Sub

End Class
