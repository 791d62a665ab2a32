Namespace Personalpack.DataLayer

    Partial Public Class clsDataLayer

#Region "Final accounts"
        ' Balance of each account of LoggedCompanyId on AsOnDate (debit positive), memo vouchers only with IsMemo.
        Private Const strBalanceSql As String = "DROP TEMPORARY TABLE IF EXISTS tmpBalance; " &
            "CREATE TEMPORARY TABLE tmpBalance AS SELECT a.Ac_Name, a.Ac_GpName, a.Gp_Nature, a.Ac_OpBal + " &
            "IFNULL((SELECT SUM(l.Vd_Dr - l.Vd_Cr) FROM vwLedger l WHERE l.Ac_Id = a.Ac_Id AND l.Vc_Date <= @p1 AND (l.Vc_IsMemo = 0 OR @p2 = 1)), 0) AS Balance " &
            "FROM vwAccounts a WHERE a.Ac_CompanyId = @p0; "

        ''' <summary>Table 0 trial balance, table 1 balance sheet by group, table 2 net profit.</summary>
        Public Function fnGetDataSourceTBls() As DataSet
            ' Runs after strBalanceSql in the same batch, so all three SELECTs read the tmpBalance
            ' rows it builds (@p0 company, @p1 AsOnDate, @p2 IsMemo). Table 0 moves a positive
            ' balance to Debit and a negative one to Credit, so -250 becomes Debit 0 and Credit
            ' 250. Table 2 negates the sum: income of -1000 plus expenses of 600 gives a net
            ' profit of 400, and 0 when there are no such accounts.
            Return fnGetDataSet(strBalanceSql &
                "SELECT Ac_Name, Ac_GpName, Gp_Nature, IF(Balance > 0, Balance, 0) AS Debit, IF(Balance < 0, -Balance, 0) AS Credit FROM tmpBalance WHERE Balance <> 0 ORDER BY Gp_Nature, Ac_GpName, Ac_Name; " &
                "SELECT Gp_Nature, Ac_GpName, SUM(IF(Gp_Nature = 'Assets', Balance, -Balance)) AS Amount FROM tmpBalance WHERE Gp_Nature IN ('Assets', 'Liabilities') GROUP BY Gp_Nature, Ac_GpName HAVING Amount <> 0 ORDER BY Gp_Nature, Ac_GpName; " &
                "SELECT IFNULL(-SUM(Balance), 0) AS NetProfit FROM tmpBalance WHERE Gp_Nature IN ('Income', 'Expenses')",
                LoggedCompanyId, AsOnDate, IsMemo)
        End Function

        ''' <summary>Ledger statement: table 0 opening per account on StartDate, table 1 entries from StartDate to EndDate.</summary>
        Public Function fnGetReportSourceForBLS() As DataSet
            ' Both queries use this filter. Memo entries are included only when Memo is 'Y'. A
            ' Nothing Type is bound as "" and then matches every voucher type. Criteria is
            ' inserted as raw SQL here and again in the account filter, so its column names must
            ' resolve in both places.
            Dim strWhere As String = " AND (l.Vc_IsMemo = 0 OR @p3 = 'Y') AND (@p4 = '' OR l.Vc_Type = @p4)" & If(String.IsNullOrEmpty(Criteria), "", " AND (" & Criteria & ")")
            ' The opening adds entries strictly before StartDate (<), while table 1 takes
            ' StartDate to EndDate inclusive, so an entry dated StartDate is counted once, among
            ' the entries. For example, Ac_OpBal 500 with earlier Dr 200 and Cr 50 gives an
            ' opening of 650; with IgnoreOpBal it gives 150.
            Return fnGetDataSet("SELECT a.Ac_Name, a.Ac_GpName, IF(@p5, 0, a.Ac_OpBal) + IFNULL((SELECT SUM(l.Vd_Dr - l.Vd_Cr) FROM vwLedger l WHERE l.Ac_Id = a.Ac_Id AND l.Vc_Date < @p1" & strWhere & "), 0) AS Opening " &
                "FROM vwAccounts a WHERE a.Ac_CompanyId = @p0" & If(String.IsNullOrEmpty(Criteria), "", " AND (" & Criteria & ")") & " ORDER BY a.Ac_Name; " &
                "SELECT l.Ac_Name, l.Vc_Date, l.Vc_No, l.Vc_Type, l.Vc_Narration, l.Vd_Dr, l.Vd_Cr FROM vwLedger l WHERE l.Vc_CompanyId = @p0 AND l.Vc_Date BETWEEN @p1 AND @p2" & strWhere & " ORDER BY l.Ac_Name, l.Vc_Date, l.Vc_Id",
                LoggedCompanyId, StartDate, EndDate, Memo, If(Type, ""), IgnoreOpBal)
        End Function

        ''' <summary>Income and expenditure from StartDate to AsOnDate: table 0 per account, table 1 net profit.</summary>
        Public Function fnGetDataSourceTPnlIE() As DataSet
            ' A zero percent makes GrossProfit 0 × income / 100 = 0.
            Return fnGetPnlIE(0)
        End Function

        ''' <summary>As fnGetDataSourceTPnlIE; table 1 also gives the gross profit at GpPercent of income.</summary>
        Public Function fnGetDataSourceTPnlIEforMBP() As DataSet
            Return fnGetPnlIE(GpPercent)
        End Function

        Private Function fnGetPnlIE(ByVal dblGpPercent As Double) As DataSet
            ' Income amounts are credit minus debit and expense amounts are debit minus credit, so
            ' both are normally positive. In table 1, NetProfit is credit minus debit over both
            ' natures: income Cr 1000 and expenses Dr 600 give 400. GrossProfit takes the income
            ' figure times @p4 / 100, so 1000 at 25 gives 250. Memo vouchers count only when
            ' IsMemo = 1.
            Return fnGetDataSet("SELECT l.Gp_Nature, l.Ac_GpName, l.Ac_Name, SUM(IF(l.Gp_Nature = 'Income', l.Vd_Cr - l.Vd_Dr, l.Vd_Dr - l.Vd_Cr)) AS Amount " &
                "FROM vwLedger l WHERE l.Vc_CompanyId = @p0 AND l.Vc_Date BETWEEN @p1 AND @p2 AND (l.Vc_IsMemo = 0 OR @p3 = 1) AND l.Gp_Nature IN ('Income', 'Expenses') " &
                "GROUP BY l.Gp_Nature, l.Ac_GpName, l.Ac_Name ORDER BY l.Gp_Nature, l.Ac_GpName, l.Ac_Name; " &
                "SELECT IFNULL(SUM(l.Vd_Cr - l.Vd_Dr), 0) AS NetProfit, IFNULL(SUM(IF(l.Gp_Nature = 'Income', l.Vd_Cr - l.Vd_Dr, 0)), 0) * @p4 / 100 AS GrossProfit " &
                "FROM vwLedger l WHERE l.Vc_CompanyId = @p0 AND l.Vc_Date BETWEEN @p1 AND @p2 AND (l.Vc_IsMemo = 0 OR @p3 = 1) AND l.Gp_Nature IN ('Income', 'Expenses')",
                LoggedCompanyId, StartDate, AsOnDate, IsMemo, dblGpPercent)
        End Function
#End Region

    End Class

End Namespace
