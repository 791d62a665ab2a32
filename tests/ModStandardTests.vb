Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' J20-J23: modStandard's error handling, number words, dates, binding helpers and rights, through
''' a modStandard built as the start builds it (session from app.config).
''' </summary>
Public Class ModStandardTests

    ''' <summary>
    ''' Starts a Timer that closes the first modal form and returns the text it held (the strings in
    ''' its fields: Mono's message box keeps its text there).
    ''' </summary>
    Private Shared Function fnCloseModal(ByVal lstShown As List(Of String)) As Timer
        ' On each tick, reads every non-public string field of the first modal form found by
        ' reflection, along with its caption. It then stops the timer and answers the form with
        ' OK, so only one dialog is ever captured.
        Dim tmr As New Timer With {.Interval = 200}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms
                                     If frm.Modal Then
                                         For Each fld As FieldInfo In frm.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                                             If fld.FieldType Is GetType(String) Then lstShown.Add(CStr(fld.GetValue(frm)))
                                         Next
                                         lstShown.Add(frm.Text)
                                         tmr.Stop()
                                         frm.DialogResult = DialogResult.OK
                                         Return
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        Return tmr
    End Function

    <Fact>
    Public Sub J20_prcHandleErrors_ShowsTheErrorText_WriteToErrorLog_AppendsTheEntry()
        Dim modtd As New modStandard.modStandard
        Dim lstShown As New List(Of String)
        fnCloseModal(lstShown)
        ' The error is shown in a modal message box, which the timer started above captures and
        ' closes.
        modtd.prcHandleErrors(New InvalidOperationException("Ledger file locked"))
        Assert.Contains(lstShown, Function(s) s IsNot Nothing AndAlso s.Contains("Ledger file locked"))
        Assert.Contains(modtd.pbstrErrorCaption, lstShown)

        ' The log folder sits under BackupPath from app.config. It is deleted first, so the file
        ' read back holds only this entry and WriteToErrorLog has to create the folder again.
        Dim strLog As String = Path.Combine(ConfigurationManager.AppSettings("BackupPath"), "Errors", "errlog.txt")
        If Directory.Exists(Path.GetDirectoryName(strLog)) Then Directory.Delete(Path.GetDirectoryName(strLog), True)
        Dim strTitle As String = "J20 " & Guid.NewGuid.ToString("N")
        modtd.WriteToErrorLog("Disk full", "at Save()", strTitle)
        Dim strText As String = File.ReadAllText(strLog)
        ' Each part of the entry sits on its own line, joined by CRLF in the order Title, Message,
        ' StackTrace.
        Assert.Contains("Title: " & strTitle & vbCrLf & "Message: Disk full" & vbCrLf & "StackTrace: at Save()", strText)
    End Sub

    <Fact>
    Public Sub J21_AmountInWords_OnTheLakhCroreScale()
        Dim modtd As New modStandard.modStandard
        ' Digits are grouped the Indian way: 12345678 is 1,23,45,678, which reads as One Crore,
        ' Twenty Three Lakh, Forty Five Thousand, Six Hundred Seventy Eight. Groups of zero are
        ' left out, as 25000000 shows, and results keep a space at each end.
        Assert.Equal(" One Crore Twenty Three Lakh Forty Five Thousand Six Hundred Seventy Eight ", modtd.GetFigures("12345678"))
        Assert.Equal(" Two Crore Fifty Lakh ", modtd.GetFigures("25000000"))
        Assert.Equal(" Three Hundred Five ", modtd.GetFigures("305"))
        Assert.Equal(" Fifteen ", modtd.GetDecimalFigures("15"))
        Assert.Equal(" Twelve Lakh Thirty Four Thousand Five Hundred Sixty Seven ", modtd.GetDecimalFigures("1234567"))
        ' Rounding: halves go away from zero, on either side.
        Assert.Equal({1.3, -1.3}, {modtd.SbyRound(1.25, 1), modtd.SbyRound(-1.25, 1)})
        Using frm As Start.frmStart = fnStart()
            ' The screen is expected to read the rupee part with GetDecimalFigures-style words and
            ' to add the paise.
            Assert.Contains(" Twelve Lakh Thirty Four Thousand Five Hundred Sixty Seven rupees and Fifty paise", fnClick(frm, "Screens", "Amount in words"))
        End Using
    End Sub

    <Fact>
    Public Sub J21_SuggestedDate_IsTodayClampedIntoThePeriod_AndDrCrReverses()
        Dim modtd As New modStandard.modStandard
        ' The period start comes from app.config before the test overrides it.
        Assert.Equal(New Date(2024, 4, 1), modtd.pbdtPeriodStartDate)
        modtd.pbdtPeriodStartDate = Today.AddDays(-10) : modtd.pbdtPeriodEndDate = Today.AddDays(10)
        ' Today lies inside the period, so it is returned unchanged. The next two cases return the
        ' start or the end when Today falls before or after the period.
        Assert.Equal(Today, modtd.fnGetSuggestedDate())
        modtd.pbdtPeriodStartDate = Today.AddDays(5) : modtd.pbdtPeriodEndDate = Today.AddDays(40)
        Assert.Equal(Today.AddDays(5), modtd.fnGetSuggestedDate())
        modtd.pbdtPeriodStartDate = Today.AddYears(-2) : modtd.pbdtPeriodEndDate = Today.AddYears(-1)
        Assert.Equal(Today.AddYears(-1), modtd.fnGetSuggestedDate())
        ' The opposite side is returned as a single letter.
        Assert.Equal("D", modtd.fnGetRevDrCr("Cr"))
        Assert.Equal("C", modtd.fnGetRevDrCr("Dr"))
    End Sub

    <Fact>
    Public Sub J22_PopulateCombo_AndFieldsFromTheDataLayer_FillCriteriaAndOrderBuilders()
        Dim modtd As New modStandard.modStandard
        Dim frm As New Form
        Dim cmb As New ComboBox
        Dim cb As New TalvaDor.CriteriaBuilder
        Dim ob As New OrderBuilder.OrderBuilder
        frm.Controls.AddRange(New Control() {cmb, cb, ob})
        frm.Show()
        Dim dt As New DataTable
        dt.Columns.Add("Gp_Id", GetType(Integer)) : dt.Columns.Add("Gp_Name", GetType(String))
        dt.Rows.Add(4, "Cash-in-hand") : dt.Rows.Add(5, "Bank Accounts")
        ' The first column becomes the value and the second the display text, which is why index 1
        ' shows "Bank Accounts" with value 5.
        modtd.fnPopulateCombo(cmb, dt)
        cmb.SelectedIndex = 1
        Assert.Equal("Bank Accounts", cmb.Text)
        Assert.Equal(5, cmb.SelectedValue)

        modtd.View = "vwAccounts"
        modtd.dbname = modtd.pbstrDataBase
        ' fnGetFields reads the columns of View in dbname, and both builders are filled from that
        ' one table with "col" as the display member.
        Dim dtFields As DataTable = modtd.fnGetFields()
        modtd.FillColumnsInCriteraBuilder(cb, dtFields)
        modtd.FillColumnsInOrderBuilder(ob, dtFields)
        Dim colFields As DataGridViewComboBoxColumn = CType(cb.Controls.Find("dgvCriteria", True)(0), DataGridView).Columns("Fields")
        Assert.Contains(CType(colFields.DataSource, DataTable).Rows.Cast(Of DataRow), Function(r) r("col").ToString = "Ac_Name")
        Assert.Equal("col", colFields.DisplayMember)
        Assert.Contains(ob.DataSource.Rows.Cast(Of DataRow), Function(r) r("col").ToString = "Ac_GpName")
        Assert.Equal("col", ob.DisplayMember)
        frm.Close()
    End Sub

    <Fact>
    Public Sub J23_ActivityRights_HideWhatTheUserMayNotDo_OnToolbarAndToolStrip_AndColoursComeFromSettings()
        Dim modtd As New modStandard.modStandard
        Dim frm As New Form
        Dim tlb As New prjctrlToolBarControl.ToolBarAddEditDeleteSave
        Dim ts As New ToolStrip
        For Each strName As String In {"tsbtnAdd", "tsbtnEdit", "tsbtnDelete", "tsbtnshow", "tsbtnSave"}
            ts.Items.Add(New ToolStripButton(strName) With {.Name = strName})
        Next
        frm.Controls.Add(tlb) : frm.Controls.Add(ts)
        frm.Show()
        ' The session holds the user's rights from User_ActRights: user 1 (app.config) may not
        ' delete accounts (mnuAccounts).
        modtd.pbstrUserRole = "U"
        ' With role "U", rights come from the session, and only delete is hidden on the toolbar.
        modtd.prcAssignActivityRights("mnuAccounts", tlb)
        Assert.True(tlb.mnuAddVisible)
        Assert.True(tlb.mnuEditVisible)
        Assert.False(tlb.mnuDeleteVisible)
        Assert.True(tlb.mnuShowVisible)

        ' A locked database also hides add and save on the ToolStrip, leaving edit and show
        ' visible.
        modtd.pbblnDatabaselocked = True
        modtd.prcAssignActivityRights("mnuAccounts", ts)
        Assert.False(ts.Items("tsbtnAdd").Visible)
        Assert.True(ts.Items("tsbtnEdit").Visible)
        Assert.False(ts.Items("tsbtnDelete").Visible)
        Assert.True(ts.Items("tsbtnshow").Visible)
        Assert.False(ts.Items("tsbtnSave").Visible)

        ' Settings BigFont and FlatStyle are the fore and back colours; no error message is shown.
        Dim lstShown As New List(Of String)
        ' The timer catches any error dialog raised while colours are applied; the empty list
        ' shows that none appeared.
        Dim tmr As Timer = fnCloseModal(lstShown)
        modtd.prcAssignColors(frm)
        tmr.Stop()
        Assert.Empty(lstShown)
        Assert.Equal(Color.Black, frm.ForeColor)
        Assert.Equal(Color.WhiteSmoke, frm.BackColor)
        frm.Close()
    End Sub

    <Fact>
    Public Sub J23_ProjectParameters_AreReadPerDocument()
        Dim modtd As New modStandard.modStandard
        ' The parameters fill arrays indexed by document number, so each document keeps its own
        ' narration mode, common-narration flag and letterhead setting.
        modtd.prcSetPorjectParameters()
        Assert.Equal("L", modtd.pbstrNarrMode(2))
        Assert.True(modtd.PbCommonNar(1))
        Assert.False(modtd.PbCommonNar(2))
        Assert.Equal("Y", modtd.PbstrPrintLetterHead(1))
    End Sub

End Class
