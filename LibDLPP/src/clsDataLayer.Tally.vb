Namespace Personalpack.DataLayer

    Partial Public Class clsDataLayer

#Region "Tally export"
        Private Const strPartySql As String = "SELECT a.Ac_Name, a.Ac_GpName, a.Ac_Address, a.Ac_City, a.Ac_State, a.Ac_PAN, a.Ac_Mobile, a.Ac_Email " &
            "FROM vwAccounts a JOIN AccountGroup g ON g.Gp_Name = a.Ac_GpName WHERE a.Ac_CompanyId = @p0 AND g.Gp_IsParty = 1 ORDER BY a.Ac_Name"

        ''' <summary>Tally request scripts of CompanyId.</summary>
        Public Function fnGetScriptForTallyExport() As DataTable
            Return fnGetDataSet("SELECT Ts_Name, Ts_Script FROM TallyScript WHERE Ts_CompanyId = @p0", CompanyId).Tables(0)
        End Function

        ''' <summary>Table 0 groups, table 1 ledgers with opening balance, table 2 party details.</summary>
        Public Function fnGetAccountsForTallyExport() As DataSet
            ' All three statements reuse @p0. Table 0 drops accounts with no group, but table 1
            ' lists every account, including those.
            Return fnGetDataSet("SELECT DISTINCT Ac_GpName, Gp_Nature FROM vwAccounts WHERE Ac_CompanyId = @p0 AND Ac_GpName IS NOT NULL ORDER BY Ac_GpName; " &
                "SELECT Ac_Name, Ac_GpName, Ac_OpBal FROM vwAccounts WHERE Ac_CompanyId = @p0 ORDER BY Ac_Name; " & strPartySql, CompanyId)
        End Function

        ''' <summary>Table 0 vouchers from StartDate to EndDate (no memo), table 1 their lines.</summary>
        Public Function fnGetDaybookForTallyExport() As DataSet
            ' Both tables apply the same company, date and no-memo filters, so every line in table
            ' 1 belongs to a voucher in table 0 through Vc_Id.
            Return fnGetDataSet("SELECT Vc_Id, Vc_No, Vc_Date, Vc_Type, Vc_Narration FROM Voucher WHERE Vc_CompanyId = @p0 AND Vc_IsMemo = 0 AND Vc_Date BETWEEN @p1 AND @p2 ORDER BY Vc_Date, Vc_Id; " &
                "SELECT Vc_Id, Ac_Name, Vd_Dr, Vd_Cr FROM vwLedger WHERE Vc_CompanyId = @p0 AND Vc_IsMemo = 0 AND Vc_Date BETWEEN @p1 AND @p2 ORDER BY Vc_Id",
                CompanyId, StartDate, EndDate)
        End Function

        ''' <summary>Accounts Tally would refuse: duplicate names, blank names, no group.</summary>
        Public Function fnValidateAccountsForTallyExport() As DataTable
            ' Names are compared after LOWER and TRIM, so "Cash " and "cash" count as one
            ' duplicate and are reported once, under the smaller name. The three checks are joined
            ' with UNION ALL, so one account can appear under more than one problem.
            Return fnGetDataSet("SELECT MIN(Ac_Name) AS Ac_Name, 'Duplicate name' AS Problem FROM Account WHERE Ac_CompanyId = @p0 GROUP BY LOWER(TRIM(Ac_Name)) HAVING COUNT(*) > 1 " &
                "UNION ALL SELECT Ac_Name, 'Blank name' FROM Account WHERE Ac_CompanyId = @p0 AND TRIM(Ac_Name) = '' " &
                "UNION ALL SELECT Ac_Name, 'No group' FROM vwAccounts WHERE Ac_CompanyId = @p0 AND Ac_GpName IS NULL", CompanyId).Tables(0)
        End Function

        ''' <summary>Opening share lots of CompanyId.</summary>
        Public Function fnGetOPShareForTallyExport() As DataTable
            ' Sl_Amount is quantity times rate, so 100 at 12.50 gives 1250.
            Return fnGetDataSet("SELECT Sl_Script, Sl_Date, Sl_Qty, Sl_Rate, Sl_Qty * Sl_Rate AS Sl_Amount FROM ShareLot WHERE Sl_CompanyId = @p0 AND Sl_IsOpening = 1 ORDER BY Sl_Script", CompanyId).Tables(0)
        End Function
#End Region

#Region "Tally push"
        Public Function fnGetTallyPushSettings() As DataTable
            Return fnGetDataSet("SELECT * FROM TallyPushSettings WHERE Tp_CompanyId = @p0", CompanyId).Tables(0)
        End Function

        Public Sub prcSaveTallyPushSettings(ByVal strHost As String, ByVal intPort As Integer, ByVal strTallyCompany As String,
                                            ByVal strPostingMode As String, ByVal strVchPayment As String, ByVal strVchReceipt As String,
                                            ByVal strVchJournal As String, ByVal strVchCreditNote As String, ByVal strVchDebitNote As String)
            ' REPLACE overwrites any existing row that shares a unique key with the new one.
            ' Saving always sets Tp_Enabled to 1.
            fnExecuteNonQuery("REPLACE INTO TallyPushSettings (Tp_CompanyId, Tp_Host, Tp_Port, Tp_TallyCompany, Tp_PostingMode, Tp_VchPayment, Tp_VchReceipt, Tp_VchJournal, Tp_VchCreditNote, Tp_VchDebitNote, Tp_Enabled) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, 1)",
                CompanyId, strHost, intPort, strTallyCompany, strPostingMode, strVchPayment, strVchReceipt, strVchJournal, strVchCreditNote, strVchDebitNote)
        End Sub

        ''' <summary>True when the database holds an enabled push setting.</summary>
        Public Function fnGetTallyPushEnabled() As Boolean
            ' The count has no company filter, so an enabled setting of any company makes this
            ' True.
            Return CInt(fnExecuteScalar("SELECT COUNT(*) FROM TallyPushSettings WHERE Tp_Enabled = 1")) > 0
        End Function

        Public Function fnGetTallyLedgerMap(ByVal strTallyCompany As String) As DataTable
            Return fnGetDataSet("SELECT Tm_AcName, Tm_TallyName FROM TallyLedgerMap WHERE Tm_CompanyId = @p0 AND Tm_TallyCompany = @p1 ORDER BY Tm_AcName", CompanyId, strTallyCompany).Tables(0)
        End Function

        Public Sub prcSaveTallyLedgerMap(ByVal strTallyCompany As String, ByVal dtMap As DataTable)
            ' The key column differs per map table: Tm_AcName here, Tm_VcType and Tm_ItName in the
            ' other two wrappers.
            prcSaveTallyMap("TallyLedgerMap", "Tm_AcName", strTallyCompany, dtMap)
        End Sub

        Public Function fnGetTallyVoucherMap(ByVal strTallyCompany As String) As DataTable
            Return fnGetDataSet("SELECT Tm_VcType, Tm_TallyName FROM TallyVoucherMap WHERE Tm_CompanyId = @p0 AND Tm_TallyCompany = @p1 ORDER BY Tm_VcType", CompanyId, strTallyCompany).Tables(0)
        End Function

        Public Sub prcSaveTallyVoucherMap(ByVal strTallyCompany As String, ByVal dtMap As DataTable)
            prcSaveTallyMap("TallyVoucherMap", "Tm_VcType", strTallyCompany, dtMap)
        End Sub

        Public Function fnGetTallyItemMap(ByVal strTallyCompany As String) As DataTable
            Return fnGetDataSet("SELECT Tm_ItName, Tm_TallyName FROM TallyItemMap WHERE Tm_CompanyId = @p0 AND Tm_TallyCompany = @p1 ORDER BY Tm_ItName", CompanyId, strTallyCompany).Tables(0)
        End Function

        Public Sub prcSaveTallyItemMap(ByVal strTallyCompany As String, ByVal dtMap As DataTable)
            prcSaveTallyMap("TallyItemMap", "Tm_ItName", strTallyCompany, dtMap)
        End Sub

        ''' <summary>Replaces the map of the Tally company with the rows of dtMap (key column and Tm_TallyName).</summary>
        Private Sub prcSaveTallyMap(ByVal strTable As String, ByVal strKey As String, ByVal strTallyCompany As String, ByVal dtMap As DataTable)
            ' Every mapping of this Tally company is deleted before the rows are reinserted, so an
            ' empty dtMap clears the map. The table name is spliced into the SQL as text; only the
            ' three wrappers above supply it.
            fnExecuteNonQuery("DELETE FROM " & strTable & " WHERE Tm_CompanyId = @p0 AND Tm_TallyCompany = @p1", CompanyId, strTallyCompany)
            For Each drRow As DataRow In dtMap.Rows
                ' dtMap must carry a column named after strKey and a column Tm_TallyName.
                fnExecuteNonQuery("INSERT INTO " & strTable & " (Tm_CompanyId, Tm_TallyCompany, " & strKey & ", Tm_TallyName) VALUES (@p0, @p1, @p2, @p3)", CompanyId, strTallyCompany, drRow(strKey), drRow("Tm_TallyName"))
            Next
        End Sub

        ''' <summary>Table 0 vouchers from StartDate to EndDate (DocId, TransNo, VchDate as yyyymmdd, VchType, Amount), table 1 their lines.</summary>
        Public Function fnGetTallyPushVouchers() As DataSet
            ' Amount is the sum of the debit lines, so debits of 300 and 200 give 500. The inner
            ' join leaves out vouchers that have no detail lines. VchDate is returned as an
            ' eight-digit DECIMAL.
            Return fnGetDataSet("SELECT v.Vc_Id AS DocId, v.Vc_No AS TransNo, CAST(DATE_FORMAT(v.Vc_Date, '%Y%m%d') AS DECIMAL(8,0)) AS VchDate, v.Vc_Type AS VchType, v.Vc_Narration AS Narration, SUM(d.Vd_Dr) AS Amount " &
                "FROM Voucher v JOIN VoucherDetail d ON d.Vd_VcId = v.Vc_Id WHERE v.Vc_CompanyId = @p0 AND v.Vc_IsMemo = 0 AND v.Vc_Date BETWEEN @p1 AND @p2 GROUP BY v.Vc_Id, v.Vc_No, v.Vc_Date, v.Vc_Type, v.Vc_Narration ORDER BY v.Vc_Date, v.Vc_Id; " &
                "SELECT Vc_Id AS DocId, Ac_Name, Vd_Dr, Vd_Cr FROM vwLedger WHERE Vc_CompanyId = @p0 AND Vc_IsMemo = 0 AND Vc_Date BETWEEN @p1 AND @p2 ORDER BY Vc_Id",
                CompanyId, StartDate, EndDate)
        End Function

        Public Function fnGetTallyPushLog(ByVal strTallyCompany As String) As DataTable
            Return fnGetDataSet("SELECT * FROM TallyPushLog WHERE Tl_CompanyId = @p0 AND Tl_TallyCompany = @p1 ORDER BY Tl_Id", CompanyId, strTallyCompany).Tables(0)
        End Function

        Public Sub prcSaveTallyPushLog(ByVal strTallyCompany As String, ByVal strRemoteId As String, ByVal strTransNo As String,
                                       ByVal intDocId As Integer, ByVal decVchDate As Decimal, ByVal strVchType As String,
                                       ByVal decAmount As Decimal, ByVal strHash As String, ByVal strStatus As String, ByVal strMessage As String)
            ' Each call adds a new log row; no existing row is updated.
            fnExecuteNonQuery("INSERT INTO TallyPushLog (Tl_CompanyId, Tl_TallyCompany, Tl_RemoteId, Tl_TransNo, Tl_DocId, Tl_VchDate, Tl_VchType, Tl_Amount, Tl_Hash, Tl_Status, Tl_Message) " &
                "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10)",
                CompanyId, strTallyCompany, strRemoteId, strTransNo, intDocId, decVchDate, strVchType, decAmount, strHash, strStatus, strMessage)
        End Sub

        ''' <summary>Share lots of CompanyId.</summary>
        Public Function fnGetTallyShareLots() As DataSet
            ' Returns both opening and later lots, told apart by Sl_IsOpening.
            Return fnGetDataSet("SELECT Sl_Script, Sl_Date, Sl_Qty, Sl_Rate, Sl_IsOpening FROM ShareLot WHERE Sl_CompanyId = @p0 ORDER BY Sl_Date", CompanyId)
        End Function

        ''' <summary>Each account with its group and opening balance.</summary>
        Public Function fnGetAccountGroupsForTallyPush() As DataTable
            ' Ordered by Ac_Id, not by name as in the export queries.
            Return fnGetDataSet("SELECT Ac_Name, Ac_GpName, Ac_OpBal FROM vwAccounts WHERE Ac_CompanyId = @p0 ORDER BY Ac_Id", CompanyId).Tables(0)
        End Function

        ''' <summary>Opening stock value of each item under its stock head (AcName, OpAmt).</summary>
        Public Function fnGetOpeningStockByHeadForTallyPush() As DataTable
            ' Returns one row per item, not one total per head, so 40 at 2.5 gives a row of 100
            ' and rows with the same head still have to be summed.
            Return fnGetDataSet("SELECT It_Head AS AcName, It_OpQty * It_OpRate AS OpAmt FROM Item WHERE It_CompanyId = @p0", CompanyId).Tables(0)
        End Function

        Public Function fnGetPartyDetailsForTallyPush() As DataTable
            ' Returns the same rows as table 2 of fnGetAccountsForTallyExport.
            Return fnGetDataSet(strPartySql, CompanyId).Tables(0)
        End Function
#End Region

    End Class

End Namespace
