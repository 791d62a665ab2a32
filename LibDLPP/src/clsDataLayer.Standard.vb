Namespace Personalpack.DataLayer

    Partial Public Class clsDataLayer

#Region "Standard functions"
        ''' <summary>Table 0 lists the columns of View, one row each, in column col.</summary>
        Public Function fnGetFieldsForCriteriaBuilder() As DataSet
            Return fnGetDataSet("SELECT COLUMN_NAME AS col FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() AND TABLE_NAME = @p0 ORDER BY ORDINAL_POSITION", View)
        End Function

        ''' <summary>Help page of the menu tag MeneTag (MicrosoftAccess type: the help database file).</summary>
        Public Function fnGetHelpPath() As DataTable
            Return fnGetDataSet("SELECT Menu_helpPath FROM MenuHelp WHERE Menu_Tag = @p0", MeneTag).Tables(0)
        End Function

        ''' <summary>Saves the NAV rows of Temp (NAV_ScriptCode, NAv_Date as yyyymmdd, Nav_Rate).</summary>
        Public Function fnSaveNAV() As Boolean
            For Each drRow As DataRow In Temp.Rows
                fnExecuteNonQuery("REPLACE INTO NAV (Nav_ScriptCode, Nav_Date, Nav_Rate) VALUES (@p0, @p1, @p2)", drRow("NAV_ScriptCode"), drRow("NAv_Date"), drRow("Nav_Rate"))
            Next
            Return True
        End Function

        ''' <summary>Rights of UserId per menu: Menu_Tag, Menu_GrpId, For_Add, For_Edit, For_Delete, For_Report.</summary>
        Public Function fnGetUserActRights() As DataTable
            Return fnGetDataSet("SELECT Menu_Tag, Menu_GrpId, For_Add, For_Edit, For_Delete, For_Report FROM User_ActRights WHERE User_Id = @p0", UserId).Tables(0)
        End Function

        ''' <summary>The SMS gateway link stored in the company database.</summary>
        Public Function fnGetSMSLink() As String
            Return fnExecuteScalar("SELECT Sl_Link FROM SMSLink LIMIT 1")
        End Function
#End Region

    End Class

End Namespace
