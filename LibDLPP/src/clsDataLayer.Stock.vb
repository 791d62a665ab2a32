Namespace Personalpack.DataLayer

    Partial Public Class clsDataLayer

#Region "Stock"
        ''' <summary>Stock of each item of LoggedCompanyId on EndDate, valued at the average inward rate.</summary>
        Public Function fnGetReportSourceForStockStatement() As DataSet
            ' The inner query sums movements up to EndDate for each item; the LEFT JOIN keeps
            ' items with no movements, at zero. Rate is the weighted average of opening and inward
            ' stock, and 0 when there is no quantity. For example, OpQty 10 at 5 plus InQty 20
            ' worth 160 gives (50 + 160) / 30 = 7.00, and OutQty 12 leaves ClQty 18 and ClValue
            ' 126. IgnoreOpBal zeroes OpQty.
            Return fnGetDataSet("SELECT It_Name, It_Unit, OpQty, InQty, OutQty, OpQty + InQty - OutQty AS ClQty, " &
                "ROUND(IF(OpQty + InQty = 0, 0, (OpQty * It_OpRate + InValue) / (OpQty + InQty)), 2) AS Rate, " &
                "ROUND((OpQty + InQty - OutQty) * IF(OpQty + InQty = 0, 0, (OpQty * It_OpRate + InValue) / (OpQty + InQty)), 2) AS ClValue FROM " &
                "(SELECT i.It_Name, i.It_Unit, i.It_OpRate, IF(@p2, 0, i.It_OpQty) AS OpQty, IFNULL(SUM(s.St_InQty), 0) AS InQty, IFNULL(SUM(s.St_OutQty), 0) AS OutQty, IFNULL(SUM(s.St_InQty * s.St_Rate), 0) AS InValue " &
                "FROM Item i LEFT JOIN StockTrans s ON s.St_ItId = i.It_Id AND s.St_Date <= @p1 AND (s.St_IsMemo = 0 OR @p3 = 'Y') " &
                "WHERE i.It_CompanyId = @p0" & If(String.IsNullOrEmpty(Criteria), "", " AND (" & Criteria & ")") & " GROUP BY i.It_Id, i.It_Name, i.It_Unit, i.It_OpRate, i.It_OpQty) t ORDER BY It_Name",
                LoggedCompanyId, EndDate, IgnoreOpBal, Memo)
        End Function

        ''' <summary>Table 0 opening quantity of each item on StartDate, table 1 movements from StartDate to EndDate.</summary>
        Public Function fnGetReportSourceForStockReg() As DataSet
            ' The memo and Criteria filter is shared by the opening subquery and the movement
            ' list. Criteria is also applied to the Item rows.
            Dim strWhere As String = " AND (s.St_IsMemo = 0 OR @p4 = 'Y')" & If(String.IsNullOrEmpty(Criteria), "", " AND (" & Criteria & ")")
            ' The opening quantity adds movements strictly before StartDate, while table 1 lists
            ' StartDate to EndDate inclusive, so no movement is counted twice.
            Return fnGetDataSet("SELECT i.It_Name, IF(@p3, 0, i.It_OpQty) + IFNULL((SELECT SUM(s.St_InQty - s.St_OutQty) FROM vwStock s WHERE s.It_Id = i.It_Id AND s.St_Date < @p1" & strWhere & "), 0) AS OpQty " &
                "FROM Item i WHERE i.It_CompanyId = @p0" & If(String.IsNullOrEmpty(Criteria), "", " AND (" & Criteria & ")") & " ORDER BY i.It_Name; " &
                "SELECT s.It_Name, s.St_Date, s.St_VcNo, s.St_InQty, s.St_OutQty, s.St_Rate FROM vwStock s WHERE s.St_CompanyId = @p0 AND s.St_Date BETWEEN @p1 AND @p2" & strWhere & " ORDER BY s.It_Name, s.St_Date",
                LoggedCompanyId, StartDate, EndDate, IgnoreOpBal, Memo)
        End Function

        ''' <summary>Items of the database.</summary>
        Public Function fnGetItemForStock() As DataSet
            ' Unlike the two reports above, this query has no company filter and returns every
            ' item.
            Return fnGetDataSet("SELECT It_Id, It_Name, It_Unit FROM Item ORDER BY It_Name")
        End Function
#End Region

    End Class

End Namespace
