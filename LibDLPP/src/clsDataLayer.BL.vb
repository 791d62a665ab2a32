Namespace Personalpack.DataLayer

    Partial Public Class clsDataLayer

#Region "Mail (clsBLAutoMail, clsblSmsEmail, clsBLSalesmah)"
        ''' <summary>Table 0: Email, User_EmailPassword, Is_SSL and Smtp of UserId.</summary>
        Public Function fngetFromEmailIdandSmtp() As DataSet
            Return fnGetDataSet("SELECT Email, User_EmailPassword, Is_SSL, Smtp FROM User_MailSetting WHERE User_Id = @p0", UserId)
        End Function

        Public Function fnSaveEmailLog(ByVal strFrom As String, ByVal strTo As String, ByVal strSubject As String, ByVal strBody As String) As Boolean
            Return fnExecuteNonQuery("INSERT INTO Email_Log (EL_UserId, EL_From, EL_To, EL_Subject, EL_Body) VALUES (@p0, @p1, @p2, @p3, @p4)", UserId, strFrom, strTo, strSubject, strBody) > 0
        End Function

        ''' <summary>Adds each address not yet in the address book; blanks are skipped.</summary>
        Public Function fnSaveAddressBook(ByVal arrEmail() As String) As Boolean
            For Each strEmail As String In arrEmail
                If Trim(strEmail) <> "" Then fnExecuteNonQuery("INSERT IGNORE INTO Email_AddressBook (Email_Id) VALUES (@p0)", Trim(strEmail))
            Next
            Return True
        End Function

        ''' <summary>Table 0: a Boolean Select column (False) and Email_Id.</summary>
        Public Function fnGetEmailList() As DataSet
            Dim dsList As DataSet = fnGetDataSet("SELECT Email_Id FROM Email_AddressBook ORDER BY Email_Id")
            dsList.Tables(0).Columns.Add("Select", GetType(Boolean)).SetOrdinal(0)
            For Each drList As DataRow In dsList.Tables(0).Rows
                drList("Select") = False
            Next
            Return dsList
        End Function

        ''' <summary>
        ''' Table 0: Sign_Text1 to Sign_Text5 and Sign_Img; table 1: the user's mail address and
        ''' server; table 2: company, web site (a link) and footer.
        ''' </summary>
        Public Function fnGetSignatureDetails() As DataSet
            Return fnGetDataSet("SELECT Sign_Text1, Sign_Text2, Sign_Text3, Sign_Text4, Sign_Text5, Sign_Img FROM User_Signature WHERE User_Id = @p0; " &
                                "SELECT Email, Smtp FROM User_MailSetting WHERE User_Id = @p0; " &
                                "SELECT Sign_Company, Sign_Website, Sign_Footer FROM User_Signature WHERE User_Id = @p0", UserId)
        End Function

        Public Function fnSaveSentMail(ByVal strTransNo As String, ByVal dtDate As Date) As Boolean
            Return fnExecuteNonQuery("INSERT INTO Sales_MailSent (SM_TransNo, SM_Date) VALUES (@p0, @p1)", strTransNo, dtDate) > 0
        End Function
#End Region

#Region "Report sets (clsBLReportSet)"
        Public Function fnGetReportSet() As DataTable
            Return fnGetDataSet("SELECT RS_Id, RS_Name FROM Report_Set ORDER BY RS_Name").Tables(0)
        End Function

        ''' <summary>True when no other set (Id other than intId) has the name.</summary>
        Public Function fnValidateReportSet(ByVal strName As String, ByVal intId As Integer) As Boolean
            Return CInt(fnExecuteScalar("SELECT COUNT(*) FROM Report_Set WHERE RS_Name = @p0 AND RS_Id <> @p1", strName, intId)) = 0
        End Function

        ''' <summary>Reports of set intId: ID, HID, OrderNo, Name.</summary>
        Public Function fnGetReportSetDetails(ByVal intId As Integer) As DataTable
            Return fnGetDataSet("SELECT ID, HID, OrderNo, Name FROM Report_Set_Dtl WHERE ID = @p0 ORDER BY OrderNo", intId).Tables(0)
        End Function

        ''' <summary>
        ''' Creates the set when intId is 0, then writes the Mapping rows (HID, OrderNo, Name) under
        ''' it, replacing its old rows when blnReplace is True. Returns the set's Id.
        ''' </summary>
        Public Function fnSaveReportSet(ByVal intId As Integer, ByVal strName As String, ByVal strUser As String, ByVal dtMapping As DataTable, ByVal blnReplace As Boolean) As Integer
            If intId = 0 Then intId = CInt(fnExecuteScalar("INSERT INTO Report_Set (RS_Name, RS_User) VALUES (@p0, @p1); SELECT LAST_INSERT_ID()", strName, strUser))
            If blnReplace Then fnExecuteNonQuery("DELETE FROM Report_Set_Dtl WHERE ID = @p0", intId)
            For Each drMap As DataRow In dtMapping.Rows
                fnExecuteNonQuery("INSERT INTO Report_Set_Dtl (ID, HID, OrderNo, Name) VALUES (@p0, @p1, @p2, @p3)", intId, drMap("HID"), drMap("OrderNo"), drMap("Name"))
            Next
            Return intId
        End Function

        Public Function fnReportHdrExists(ByVal strName As String, ByVal strMenuTag As String) As Boolean
            Return CInt(fnExecuteScalar("SELECT COUNT(*) FROM Report_Hdr WHERE RH_Name = @p0 AND RH_MenuTag = @p1", strName, strMenuTag)) > 0
        End Function

        ''' <summary>
        ''' Saves a report (new when intId is 0) with its rows Control, Value, StartDate, EndDate,
        ''' Order. Returns the report's Id.
        ''' </summary>
        Public Function fnSaveReportDtls(ByVal intId As Integer, ByVal strName As String, ByVal strMenuTag As String, ByVal strInstance As String, ByVal strUser As String, ByVal intCompanyId As Integer, ByVal dtDtls As DataTable) As Integer
            If intId = 0 Then
                intId = CInt(fnExecuteScalar("INSERT INTO Report_Hdr (RH_Name, RH_MenuTag, RH_Instance, RH_User, RH_CompanyId) VALUES (@p0, @p1, @p2, @p3, @p4); SELECT LAST_INSERT_ID()", strName, strMenuTag, strInstance, strUser, intCompanyId))
            Else
                fnExecuteNonQuery("UPDATE Report_Hdr SET RH_Name = @p1, RH_MenuTag = @p2, RH_Instance = @p3, RH_User = @p4, RH_CompanyId = @p5 WHERE RH_Id = @p0; DELETE FROM Report_Dtl WHERE RH_Id = @p0", intId, strName, strMenuTag, strInstance, strUser, intCompanyId)
            End If
            For Each drDtl As DataRow In dtDtls.Rows
                fnExecuteNonQuery("INSERT INTO Report_Dtl (RH_Id, RD_Control, RD_Value, RD_StartDate, RD_EndDate, RD_Order) VALUES (@p0, @p1, @p2, @p3, @p4, @p5)", intId, drDtl("Control"), drDtl("Value"), drDtl("StartDate"), drDtl("EndDate"), drDtl("Order"))
            Next
            Return intId
        End Function
#End Region

#Region "Project parameters, PDF server, refresh (clsBLProjParameter, clsPdfServer, clsBLRefresh)"
        Public Function fnGetAllProjParameter() As DataTable
            Return fnGetDataSet("SELECT FMDoc_Id, Narr, Common_Narr, Post_Dated, Warn_On_Neg, NetAmt_FirstInput, Show_CurrentBal, Print_Voucher, Print_LetterHead FROM Proj_Parameter ORDER BY FMDoc_Id").Tables(0)
        End Function

        Public Function fnGetPdfServerPath() As String
            Return fnExecuteScalar("SELECT PS_Path FROM Pdf_Server LIMIT 1")
        End Function

        ''' <summary>Runs the query text of a combo and returns its rows.</summary>
        Public Function fnReturnOutput(ByVal strQry As String) As DataTable
            Return fnGetDataSet(strQry).Tables(0)
        End Function
#End Region

#Region "Event messages and SMS queue (clsBLEvent, clsBLsheduler)"
        ''' <summary>
        ''' Table 0: e_MSG and Active of the events named in strEvents (a list of quoted names such as
        ''' 'BANKREC'); table 1: Mobile, Mobile1, Mobile2 of the account.
        ''' </summary>
        Public Function FnGetMsgData(ByVal strEvents As String, ByVal strAccount As String, ByVal intCompanyId As Integer) As DataSet
            Return fnGetDataSet("SELECT e_MSG, Active FROM Event_Msg WHERE INSTR(@p0, CONCAT('''', EM_Event, '''')) > 0 AND EM_CompanyId = @p2; " &
                                "SELECT a.Ac_Mobile AS Mobile, c.Acc_Mobile2 AS Mobile1, c.Acc_Mobile3 AS Mobile2 FROM Account a LEFT JOIN Account_Contact c ON c.Ac_Id = a.Ac_Id WHERE a.Ac_Name = @p1 AND a.Ac_CompanyId = @p2", strEvents, strAccount, intCompanyId)
        End Function

        Public Function fnAddSMSToQue(ByVal strMsg As String, ByVal intUserId As Integer, ByVal intPriority As Integer, ByVal strMsgTo As String, ByVal intCompanyId As Integer) As Boolean
            Return fnExecuteNonQuery("INSERT INTO SMS_Queue (SQ_Msg, SQ_UserId, SQ_Priority, SQ_MsgTo, SQ_CompanyId) VALUES (@p0, @p1, @p2, @p3, @p4)", strMsg, intUserId, intPriority, strMsgTo, intCompanyId) > 0
        End Function
#End Region

#Region "Address book (clsBlAddressLabelBook, T-SQL through the SqlServer type)"
        ''' <summary>Table 0: the columns of View as [name], for the criteria builder.</summary>
        Public Function fnGetDataSourcesForAddressReg() As DataSet
            Dim dsFields As DataSet = fnGetDataSet("SELECT COLUMN_NAME AS Fields FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @p0 ORDER BY ORDINAL_POSITION", View)
            For Each drField As DataRow In dsFields.Tables(0).Rows
                drField(0) = "[" & drField(0) & "]"
            Next
            Return dsFields
        End Function

        ''' <summary>Table 0: groups (GP_Name); table 1: accounts (AC_Name, GP_Name) of LoggedCompanyId.</summary>
        Public Function fnGetAccountsAndGroups() As DataSet
            Return fnGetDataSet("SELECT DISTINCT [GP Name] AS GP_Name FROM vwStudent_Details WHERE Company_Id = @p0 ORDER BY 1; " &
                                "SELECT [Ac Name] AS AC_Name, [GP Name] AS GP_Name FROM vwStudent_Details WHERE Company_Id = @p0 ORDER BY 1", LoggedCompanyId)
        End Function

        ''' <summary>
        ''' Address rows of LoggedCompanyId matching Criteria; intOnlyEmail 1 keeps rows with an
        ''' e-mail, 2 rows with a mobile number.
        ''' </summary>
        Public Function fnGetReportSourceForAddLable(ByVal intOnlyEmail As Integer) As DataTable
            Return fnGetDataSet("SELECT * FROM vwStudent_Details WHERE Company_Id = @p0 AND (@p1 <> 1 OR Email <> '') AND (@p1 <> 2 OR CPMobileNo1 <> '' OR CPMobileNo2 <> '' OR CPMobileNo3 <> '')" &
                                IIf(Trim(Criteria) <> "", " AND (" & Criteria & ")", ""), LoggedCompanyId, intOnlyEmail).Tables(0)
        End Function

        ''' <summary>Tables 0 Area, 1 groups (Name), 2 State, 3 cities (Name), 4 salesmen (Name).</summary>
        Public Function fnGetDataSourceForStateCityArea() As DataSet
            Return fnGetDataSet("SELECT DISTINCT Area FROM vwStudent_Details WHERE Company_Id = @p0 AND Area <> '' ORDER BY 1; " &
                                "SELECT DISTINCT [GP Name] AS Name FROM vwStudent_Details WHERE Company_Id = @p0 AND [GP Name] <> '' ORDER BY 1; " &
                                "SELECT DISTINCT State FROM vwStudent_Details WHERE Company_Id = @p0 AND State <> '' ORDER BY 1; " &
                                "SELECT DISTINCT City AS Name FROM vwStudent_Details WHERE Company_Id = @p0 AND City <> '' ORDER BY 1; " &
                                "SELECT DISTINCT SalesMan AS Name FROM vwStudent_Details WHERE Company_Id = @p0 AND SalesMan <> '' ORDER BY 1", LoggedCompanyId)
        End Function
#End Region

#Region "Label layouts (ClsBLDaybook)"
        ''' <summary>Names (IM_Name) with a saved layout of type strType in CompanyId.</summary>
        Public Function fnGetACForReport(ByVal strType As String) As DataTable
            Return fnGetDataSet("SELECT IM_Name FROM Label_Hdr WHERE Label_Type = @p0 AND Company_Id = @p1 ORDER BY IM_Name", strType, CompanyId).Tables(0)
        End Function

        Public Function fnGetLabelContents(ByVal strType As String) As DataTable
            Return fnGetDataSet("SELECT Obj_Name, Col_Name, CreateObj FROM Label_Contents WHERE Label_Type = @p0", strType).Tables(0)
        End Function

        ''' <summary>Table 0: the layout of Ac_Name in CompanyId; table 1: its positions.</summary>
        Public Function fnGetDataSourceForLabelDtl() As DataSet
            Return fnGetDataSet("SELECT ID, IM_Name, Address, Co_Name, CCare_TelNo, CCare_Email, Top_Margin, Bottom_Margin, Rt_Masrgin, Lt_Margin, Sapce, Width, Height, Imported_On, Packed_On, Line1, Line2, Line3, Space_Rows FROM Label_Hdr WHERE IM_Name = @p0 AND Company_Id = @p1; " &
                                "SELECT p.RefID, p.Obj_Name, p.Obj_Top, p.Obj_Left, p.Obj_FontName, p.Obj_FontSize, p.Obj_FontStyle, p.Col_Name, p.Createobj FROM Label_Position p JOIN Label_Hdr h ON h.ID = p.ID WHERE h.IM_Name = @p0 AND h.Company_Id = @p1 ORDER BY p.RefID", Ac_Name, CompanyId)
        End Function

        ''' <summary>
        ''' Replaces the layout of (type, company, name) = arrHdr(0 To 2) with arrHdr, in the column
        ''' order of the insert below, and the rows of dtPosition.
        ''' </summary>
        Public Function fnInsertOrUpdateLabelDetails(ByVal arrHdr() As Object, ByVal dtPosition As DataTable) As Boolean
            fnExecuteNonQuery("DELETE p FROM Label_Position p JOIN Label_Hdr h ON h.ID = p.ID WHERE h.Label_Type = @p0 AND h.Company_Id = @p1 AND h.IM_Name = @p2; " &
                              "DELETE FROM Label_Hdr WHERE Label_Type = @p0 AND Company_Id = @p1 AND IM_Name = @p2", arrHdr(0), arrHdr(1), arrHdr(2))
            Dim intId As Integer = CInt(fnExecuteScalar("INSERT INTO Label_Hdr (Label_Type, Company_Id, IM_Name, Bank_Id, Ruler_Width, Ruler_Height, Sign_Name, Sign_Desig, Address, Co_Name, CCare_TelNo, CCare_Email, " &
                "Top_Margin, Bottom_Margin, Rt_Masrgin, Lt_Margin, Sapce, Width, Height, Imported_On, Packed_On, Line1, Line2, Line3, Space_Rows) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, " &
                "@p12, @p13, @p14, @p15, @p16, @p17, @p18, @p19, @p20, @p21, @p22, @p23, @p24); SELECT LAST_INSERT_ID()", arrHdr))
            For Each drPos As DataRow In dtPosition.Rows
                ' A content the designer created (named by its caption) keeps its Col_Name and CreateObj.
                fnExecuteNonQuery("INSERT INTO Label_Position (ID, Obj_Name, Obj_Top, Obj_Left, Obj_FontName, Obj_FontSize, Obj_FontStyle, Col_Name, Createobj) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, " &
                                  "(SELECT Col_Name FROM Label_Contents WHERE Label_Type = @p7 AND Obj_Name = @p1), COALESCE((SELECT CreateObj FROM Label_Contents WHERE Label_Type = @p7 AND Obj_Name = @p1), 0))",
                                  intId, drPos("Obj_Name"), drPos("Obj_Top"), drPos("Obj_Left"), drPos("Obj_FontName"), drPos("Obj_FontSize"), drPos("Obj_FontStyle"), arrHdr(0))
            Next
            Return True
        End Function
#End Region

    End Class

End Namespace
