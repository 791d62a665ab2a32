Namespace Personalpack.DataLayer

    Partial Public Class clsDataLayer

#Region "TDS certificates"
        ''' <summary>Accounts of LoggedCompanyId that have TDS entries.</summary>
        Public Function fnGetAccountsWithTDS() As DataTable
            Return fnGetDataSet("SELECT DISTINCT a.Ac_Id, a.Ac_Name FROM Account a JOIN TDSEntry t ON t.Te_AcId = a.Ac_Id WHERE t.Te_CompanyId = @p0 ORDER BY a.Ac_Name", LoggedCompanyId).Tables(0)
        End Function

        ''' <summary>TDS entries of account Ac_Name with their certificate details.</summary>
        Public Function fnGetDetailsForTDSCertificateReceipt() As DataTable
            Return fnGetDataSet("SELECT t.Te_Id, t.Te_Date, t.Te_VcNo, t.Te_Amount, t.Te_TDSRate, t.Te_TDSAmount, t.Te_CertNo, t.Te_CertDate FROM TDSEntry t JOIN Account a ON a.Ac_Id = t.Te_AcId " &
                "WHERE t.Te_CompanyId = @p0 AND a.Ac_Name = @p1 ORDER BY t.Te_Date", LoggedCompanyId, Ac_Name).Tables(0)
        End Function

        ''' <summary>Stores the certificate number and date of each row of TDSCert (Te_Id, Te_CertNo, Te_CertDate).</summary>
        Public Function fnSaveTDSCertificateReceipt() As Boolean
            For Each drRow As DataRow In TDSCert.Rows
                fnExecuteNonQuery("UPDATE TDSEntry SET Te_CertNo = @p0, Te_CertDate = @p1 WHERE Te_Id = @p2 AND Te_CompanyId = @p3", drRow("Te_CertNo"), drRow("Te_CertDate"), drRow("Te_Id"), LoggedCompanyId)
            Next
            Return True
        End Function

        ''' <summary>TDS entries from StartDate to EndDate, filtered by Criteria and by AcCriteria on the accounts.</summary>
        Public Function fnGetReportSourceForReceiptStatement() As DataTable
            Return fnGetDataSet("SELECT a.Ac_Name, t.Te_Date, t.Te_VcNo, t.Te_Amount, t.Te_TDSAmount, t.Te_CertNo, t.Te_CertDate FROM TDSEntry t JOIN vwAccounts a ON a.Ac_Id = t.Te_AcId " &
                "WHERE t.Te_CompanyId = @p0 AND t.Te_Date BETWEEN @p1 AND @p2" & If(String.IsNullOrEmpty(Criteria), "", " AND (" & Criteria & ")") &
                If(String.IsNullOrEmpty(AcCriteria), "", " AND (" & AcCriteria & ")") & " ORDER BY a.Ac_Name, t.Te_Date",
                LoggedCompanyId, StartDate, EndDate).Tables(0)
        End Function

        ''' <summary>Party accounts (debtors and creditors) of LoggedCompanyId.</summary>
        Public Function fnGetpartyAccounts() As DataTable
            Return fnGetDataSet("SELECT a.Ac_Id, a.Ac_Name FROM Account a JOIN AccountGroup g ON g.Gp_Id = a.Ac_GpId WHERE a.Ac_CompanyId = @p0 AND g.Gp_IsParty = 1 ORDER BY a.Ac_Name", LoggedCompanyId).Tables(0)
        End Function
#End Region

#Region "TDS entry"
        ''' <summary>Accounts of CompanyId that carry a TDS rate.</summary>
        Public Function fnGetCreditAcc() As DataTable
            Return fnGetDataSet("SELECT Ac_Id, Ac_Name, Ac_TDSRate FROM Account WHERE Ac_CompanyId = @p0 AND Ac_TDSRate > 0 ORDER BY Ac_Name", CompanyId).Tables(0)
        End Function

        ''' <summary>Table 0 receipts from Ac_Name between Sdate and Edate with no TDS entry yet (TDS worked out at the account's rate), table 1 its TDS entries.</summary>
        Public Function fnFillDataForTDSEntry() As DataSet
            Return fnGetDataSet("SELECT l.Ac_Id, l.Vc_No, l.Vc_Date, l.Vd_Cr AS Amount, a.Ac_TDSRate AS TDSRate, ROUND(l.Vd_Cr * a.Ac_TDSRate / 100, 2) AS TDSAmount " &
                "FROM vwLedger l JOIN Account a ON a.Ac_Id = l.Ac_Id WHERE l.Vc_CompanyId = @p0 AND l.Ac_Name = @p1 AND l.Vc_Type = 'Receipt' AND l.Vd_Cr > 0 AND l.Vc_Date BETWEEN @p2 AND @p3 " &
                "AND NOT EXISTS (SELECT 1 FROM TDSEntry t WHERE t.Te_CompanyId = l.Vc_CompanyId AND t.Te_AcId = l.Ac_Id AND t.Te_VcNo = l.Vc_No) ORDER BY l.Vc_Date; " &
                "SELECT t.Te_Id, t.Te_VcNo, t.Te_Date, t.Te_Amount, t.Te_TDSRate, t.Te_TDSAmount FROM TDSEntry t JOIN Account a ON a.Ac_Id = t.Te_AcId " &
                "WHERE t.Te_CompanyId = @p0 AND a.Ac_Name = @p1 AND t.Te_Date BETWEEN @p2 AND @p3 ORDER BY t.Te_Date",
                CompanyId, Ac_Name, Sdate, Edate)
        End Function

        ''' <summary>Saves the rows of TDSEntry (as table 0 of fnFillDataForTDSEntry) against ledger LedAcc; with GJV also posts a journal voucher debiting LedAcc and crediting the party.</summary>
        Public Function fnSaveTDSEntry() As Boolean
            For Each drRow As DataRow In TDSEntry.Rows
                fnExecuteNonQuery("INSERT INTO TDSEntry (Te_CompanyId, Te_GrpCoId, Te_AcId, Te_VcNo, Te_Date, Te_Amount, Te_TDSRate, Te_TDSAmount, Te_LedAcc, Te_UserId) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9)",
                    CompanyId, GrpCoId, drRow("Ac_Id"), drRow("Vc_No"), drRow("Vc_Date"), drRow("Amount"), drRow("TDSRate"), drRow("TDSAmount"), LedAcc, UserId)
                If GJV Then
                    fnExecuteNonQuery("INSERT INTO Voucher (Vc_CompanyId, Vc_No, Vc_Date, Vc_Type, Vc_Narration, Vc_UserId) VALUES (@p0, CONCAT('TDS/', @p1), @p2, 'Journal', CONCAT('TDS on ', @p1), @p3); " &
                        "SET @intVcId = LAST_INSERT_ID(); " &
                        "INSERT INTO VoucherDetail (Vd_VcId, Vd_AcId, Vd_Dr, Vd_Cr) SELECT @intVcId, Ac_Id, @p4, 0 FROM Account WHERE Ac_CompanyId = @p0 AND Ac_Name = @p5; " &
                        "INSERT INTO VoucherDetail (Vd_VcId, Vd_AcId, Vd_Dr, Vd_Cr) VALUES (@intVcId, @p6, 0, @p4)",
                        CompanyId, drRow("Vc_No"), drRow("Vc_Date"), UserId, drRow("TDSAmount"), LedAcc, drRow("Ac_Id"))
                End If
            Next
            Return True
        End Function

        ''' <summary>Table 0: all accounts of LoggedInCompanyId with group and contact details.</summary>
        Public Function fnGetAllAccounts() As DataSet
            Return fnGetDataSet("SELECT * FROM vwAccounts WHERE Ac_CompanyId = @p0 ORDER BY Ac_Name", LoggedInCompanyId)
        End Function
#End Region

    End Class

End Namespace
