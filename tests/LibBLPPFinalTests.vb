Imports LibBLPP
Imports MySqlConnector
Imports Xunit

''' <summary>
''' Each test drives one business-layer class for company 1 over the year from dtStart to dtEnd. The
''' expected figures rest on the rows already in that database.
''' </summary>
Public Class LibBLPPFinalTests

    Private Const strDb As String = "PPCompany01"
    Private ReadOnly dtStart As New Date(2024, 4, 1)
    Private ReadOnly dtEnd As New Date(2025, 3, 31)

    ''' <summary>
    ''' Besides reads, this helper runs DELETE statements. For text with no result set,
    ''' ExecuteScalar returns Nothing.
    ''' </summary>
    Private Shared Function fnScalar(ByVal strSql As String) As Object
        Using objCon As New MySqlConnection("Server=127.0.0.1;Database=" & strDb & ";User ID=pp;Password=pp")
            objCon.Open()
            Return New MySqlCommand(strSql, objCon).ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub J38_FinalAccounts_TrialBalanceBalancesAndProfitLeavesOutMemo()
        Dim bl As New clsBLTBalancesheet With {.DBName = strDb, .CompanyId = 1, .AsOnDate = dtEnd, .StartDate = dtStart, .EndDate = dtEnd}
        Dim ds As DataSet = bl.fnGetDataSourceTBls()
        ' A balanced trial balance means the Debit and Credit column sums of table 0 are equal.
        Assert.Equal(CDec(ds.Tables(0).Compute("SUM(Debit)", "")), CDec(ds.Tables(0).Compute("SUM(Credit)", "")))
        Assert.Equal(15000D, CDec(ds.Tables(2).Rows(0)("NetProfit")))
        Assert.Equal(15000D, CDec(bl.fnGetDataSourceTPnlIE().Tables(1).Rows(0)("NetProfit")))
        bl.IsMemo = True
        bl.GpPercent = 20
        ' With IsMemo set and GpPercent 20, this variant reports net profit 14000 and gross profit
        ' 10000. The plain profit-and-loss source above gives 15000.
        Assert.Equal(14000D, CDec(bl.fnGetDataSourceTPnlIEforMBP().Tables(1).Rows(0)("NetProfit")))
        Assert.Equal(10000D, CDec(bl.fnGetDataSourceTPnlIEforMBP().Tables(1).Rows(0)("GrossProfit")))
        ' Criteria narrows the balance-sheet report to rows matching this account filter, which
        ' leaves two rows in table 1.
        bl.Criteria = "Ac_Name = 'State Bank'"
        Assert.Equal(2, bl.fnGetReportSourceForBLS().Tables(1).Rows.Count)
    End Sub

    <Fact>
    Public Sub J39_Stock_StatementRegisterAndItems()
        ' The start date falls after the year's first day, so the register's opening quantity
        ' takes in earlier movements: 600 opening against 300 closing for Rice.
        Dim bl As New clsBlStock With {.DBName = strDb, .LoggedCompanyId = 1, .StartDate = New Date(2024, 4, 16), .EndDate = dtEnd}
        Dim drRice As DataRow = bl.fnGetReportSourceForStockStatement().Tables(0).Select("It_Name = 'Rice'")(0)
        Assert.Equal(300D, CDec(drRice("ClQty")))
        Assert.Equal(41.67D, CDec(drRice("Rate")))
        Dim ds As DataSet = bl.fnGetReportSourceForStockReg()
        Assert.Equal(600D, CDec(ds.Tables(0).Select("It_Name = 'Rice'")(0)("OpQty")))
        Assert.Equal(2, ds.Tables(1).Rows.Count)
        Assert.Equal(3, bl.fnGetItemForStock().Tables(0).Rows.Count)
    End Sub

    <Fact>
    Public Sub J40_TDSCertificate_SaveReceiptAndStatement()
        Dim bl As New clsBLTDSCertificate With {.DBName = strDb, .ComId = 1, .LoggedInCompanyId = 1, .Ac_Name = "Sharma Traders", .StartDate = dtStart, .EndDate = dtEnd}
        ' The party list is reached through the start form's TDS accounts report, so the grid
        ' shown there is checked against the same party.
        Using frm As Start.frmStart = fnStart()
            fnClick(frm, "Reports", "TDS accounts")
            Assert.Equal("Sharma Traders", fnGrid(frm).Rows(0).Cells("Ac_Name").Value)
        End Using
        ' The receipt rows are edited in place and handed back through TDSCert. Reading again
        ' afterwards proves the certificate number was stored.
        Dim dt As DataTable = bl.fnGetDetailsForTDSCertificateReceipt()
        dt.Rows(0)("Te_CertNo") = "CERT-1"
        dt.Rows(0)("Te_CertDate") = New Date(2024, 8, 1)
        bl.TDSCert = dt
        Assert.True(bl.fnSaveTDSCertificateReceipt())
        Assert.Equal("CERT-1", bl.fnGetDetailsForTDSCertificateReceipt().Rows(0)("Te_CertNo"))
        bl.AcCriteria = "Ac_City = 'Pune'"
        Assert.Equal("CERT-1", bl.fnGetReportSourceForReceiptStatement().Rows(0)("Te_CertNo"))
        Assert.Equal(2, bl.fnGetpartyAccounts().Rows.Count)
    End Sub

    <Fact>
    Public Sub J41_TDSEntry_SavesEntryAndJournalVoucher()
        Dim bl As New clsBlTDSEntry(strDb) With {.CompanyId = 1, .Ac_Name = "Sharma Traders", .SDate = dtStart, .Edate = dtEnd,
                                                   .LedAcc = "TDS Receivable", .UserId = "admin", .GrpCoId = 1, .GJV = True}
        ' Finally removes the entry and its voucher even when an assertion fails, so a rerun finds
        ' the same state.
        Try
            Assert.Equal("Sharma Traders", bl.fnGetCreditAcc().Rows(0)("Ac_Name"))
            Dim frm As Start.frmStart = fnStart()
            Dim dgv As DataGridView = fnGrid(frm)
            ' The current cell chooses which party the TDS entry screen acts on when it is opened
            ' next.
            dgv.CurrentCell = dgv.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("Ac_Name").Value = "Sharma Traders").Cells("Ac_Name")
            fnClick(frm, "Reports", "TDS entry")
            Dim dt As DataTable = dgv.DataSource
            ' The table is kept after the form closes because it was read from the grid's
            ' DataSource before closing.
            frm.Close()
            Assert.Equal("R2", dt.Rows(0)("Vc_No"))
            Assert.Equal(500D, CDec(dt.Rows(0)("TDSAmount")))
            bl.TDSEntry = dt
            Assert.True(bl.fnSaveTDSEntry())
            Dim ds As DataSet = bl.fnFillDataForTDSEntry()
            Assert.Equal(0, ds.Tables(0).Rows.Count)
            Assert.Equal(2, ds.Tables(1).Rows.Count)
            ' The saved journal voucher is numbered TDS/ followed by the entry's voucher number,
            ' and its debit side totals the 500 deducted.
            Assert.Equal(500D, CDec(fnScalar("SELECT SUM(d.Vd_Dr) FROM Voucher v JOIN VoucherDetail d ON d.Vd_VcId = v.Vc_Id WHERE v.Vc_No = 'TDS/R2'")))
            Assert.Equal(11, bl.fnGetAllAccounts().Rows.Count)
        Finally
            ' One statement text runs both deletes. The joined DELETE removes the voucher and its
            ' detail rows together.
            fnScalar("DELETE FROM TDSEntry WHERE Te_VcNo = 'R2'; DELETE d, v FROM Voucher v JOIN VoucherDetail d ON d.Vd_VcId = v.Vc_Id WHERE v.Vc_No = 'TDS/R2'")
        End Try
    End Sub

    <Fact>
    Public Sub J42_TallyExport_ScriptAccountsDaybookValidationShares()
        Dim bl As New clsBLTallyExport With {.DBName = strDb, .LoggedInCompanyId = 1, .StartDate = dtStart, .EndDate = dtEnd}
        Assert.Equal(2, bl.fnGetScriptForTallyExport().Rows.Count)
        Assert.Equal(2, bl.fnGetAccountForTallyExport().Tables(2).Rows.Count)
        Dim ds As DataSet = bl.fnGetDaybookForTallyExport()
        Assert.Equal(5, ds.Tables(0).Rows.Count)
        Assert.Equal(10, ds.Tables(1).Rows.Count)
        ' Validation lists each problem account by name. An account without a group is reported as
        ' No group.
        Assert.Equal("No group", bl.fnValidateAccountsForTallyExport().Select("Ac_Name = 'Suspense'")(0)("Problem"))
        Assert.Equal(14000D, CDec(bl.fnGetOPShareForTallyExport().Rows(0)("Sl_Amount")))
    End Sub

    <Fact>
    Public Sub J43_TallyPush_SettingsMapsVouchersPartiesAndLog()
        Dim bl As New clsBLTallyExport With {.DBName = strDb, .LoggedInCompanyId = 1, .StartDate = dtStart, .EndDate = dtEnd}
        ' Settings are saved first because the enabled flag and port read back from them.
        bl.prcSaveTallyPushSettings("127.0.0.1", 9000, "PP Company", "Vouchers", "Payment", "Receipt", "Journal", "Credit Note", "Debit Note")
        Assert.True(bl.fnGetTallyPushEnabled())
        Assert.Equal(9000, CInt(bl.fnGetTallyPushSettings().Rows(0)("Tp_Port")))
        Dim dtMap As DataTable = bl.fnGetTallyLedgerMap("PP Company")
        ' The current count is kept as a baseline, so the check works whatever mappings already
        ' exist. The added row is removed and saved again to restore the map.
        Dim intMap As Integer = dtMap.Rows.Count
        dtMap.Rows.Add("Sales", "Sales Account")
        bl.prcSaveTallyLedgerMap("PP Company", dtMap)
        Assert.Equal(intMap + 1, bl.fnGetTallyLedgerMap("PP Company").Rows.Count)
        dtMap.Rows.RemoveAt(intMap)
        bl.prcSaveTallyLedgerMap("PP Company", dtMap)
        Assert.Equal(1, bl.fnGetTallyVoucherMap("PP Company").Select("Tm_VcType = 'Receipt'").Length)
        Assert.Equal("Rice (Kg)", bl.fnGetTallyItemMap("PP Company").Rows(0)("Tm_TallyName"))
        Dim drVch As DataRow = bl.fnGetTallyPushVouchers().Tables(0).Rows(0)
        ' Voucher dates come back as yyyyMMdd numbers.
        Assert.Equal(20240410D, CDec(drVch("VchDate")))
        ' The log count baseline makes the check independent of earlier pushes.
        Dim intLog As Integer = bl.fnGetTallyPushLog("PP Company").Rows.Count
        bl.prcSaveTallyPushLog("PP Company", "R-1", drVch("TransNo"), drVch("DocId"), drVch("VchDate"), drVch("VchType"), drVch("Amount"), "h", "Pushed", "")
        Assert.Equal(intLog + 1, bl.fnGetTallyPushLog("PP Company").Rows.Count)
        Assert.Equal("Sundry Debtors", bl.fnGetAccountForTallyPush().Tables(2).Select("Ac_Name = 'Sharma Traders'")(0)("Ac_RealGpName"))
        ' Opening balances are looked up by head name. Capital comes out negative, at -100000.
        Assert.Equal(-100000D, bl.fnGetOpBalancesForTallyPush()("capital"))
        Assert.Equal(5500D, bl.fnGetOpeningStockByHeadForTallyPush()("Stock"))
        Assert.Equal(2, bl.fnGetTallyShareLots().Tables(0).Rows.Count)
        Assert.Equal(2, bl.fnGetPartyDetailsForTallyPush().Rows.Count)
    End Sub

End Class
