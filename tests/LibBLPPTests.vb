Imports LibBLPP
Imports LibBLPP.Personalpack.BusinessLayer
Imports MySqlConnector
Imports Xunit

''' <summary>The LibBLPP classes that modStandard and its forms call, against MariaDB (schema 20_bl.sql).</summary>
Public Class LibBLPPTests

    ''' <summary>
    ''' Every test in this class points its business-layer objects and fnScalar at this one seeded
    ''' company database.
    ''' </summary>
    Private Const strDb As String = "PPCompany01"

    Private Shared Function fnScalar(ByVal strSql As String, ByVal objP0 As Object) As Object
        Using objCon As New MySqlConnection("Server=127.0.0.1;Database=" & strDb & ";User ID=pp;Password=pp")
            objCon.Open()
            Dim objCmd As New MySqlCommand(strSql, objCon)
            objCmd.Parameters.AddWithValue("@p0", objP0)
            Return objCmd.ExecuteScalar()
        End Using
    End Function

    <Fact>
    Public Sub AutoMail_ReadsTheUsersSmtp_LogsTheMail_AndKeepsNewAddresses()
        ' A fresh GUID as the subject lets the log lookup and the address-book filters below find
        ' only this run's rows, even when earlier runs left rows in the shared tables.
        Dim strTag As String = Guid.NewGuid.ToString("N")
        Dim clsBl As New clsBLAutoMail With {.DBName = strDb, .UserId = 1}
        ' The user's mail settings arrive as the first row of the first table, and the seed data
        ' expects a local server without SSL.
        Dim drSmtp As DataRow = clsBl.fngetFromEmailIdandSmtp().Tables(0).Rows(0)
        Assert.Equal("127.0.0.1", drSmtp("Smtp"))
        Assert.False(CBool(drSmtp("Is_SSL")))
        With clsBl
            .FromEmail = drSmtp("Email") : .ToEmail = "x@example.com" : .Subject = strTag : .BodySummary = "Body"
            Assert.True(.fnSaveEmailLog())
            Assert.Equal("x@example.com", fnScalar("SELECT EL_To FROM Email_Log WHERE EL_Subject = @p0", strTag))
            ' The three entries test input handling: a new unique address, an address with a
            ' leading space, and an empty string. The asserts below expect the spaced address to
            ' appear once in trimmed form and the empty entry not to appear at all.
            .ArrEmail = New String() {strTag & "@example.com", " sharma@example.com", ""}
            Assert.True(.fnSaveAddressBook())
            Dim dtList As DataTable = .fnGetEmailList().Tables(0)
            Assert.Equal(GetType(Boolean), dtList.Columns("Select").DataType)
            ' Assert.Single also shows that saving an address already in the book does not add a
            ' second row.
            Assert.Single(dtList.Select("Email_Id = '" & strTag & "@example.com'"))
            Assert.Single(dtList.Select("Email_Id = 'sharma@example.com'"))
            Assert.Empty(dtList.Select("Email_Id = ''"))
        End With
    End Sub

    <Fact>
    Public Sub AddressBook_AppliesTheFormsTSqlCriteria_ThroughTheSqlServerStandIn()
        ' Criteria is written with bracketed column names, Datediff and Getdate, and the library
        ' must run it on MariaDB. With OnlyEmail 1 and this city-and-age filter, the seed data is
        ' expected to give exactly one row.
        Dim clsBl As New clsBlAddressLabelBook With {.DBName = strDb, .LoggedCompanyId = 1, .View = "vwStudent_Details", .OnlyEmail = 1,
            .Criteria = "[City] IN ('Pune') And Datediff(Year,[Birth Date],Getdate()) between  18 and 99"}
        Assert.Equal({"sharma@example.com"}, clsBl.fnGetReportSourceForAddLable().Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Email"))))
        ' With OnlyEmail 2 and no criteria, the same view is expected to give two rows.
        clsBl.OnlyEmail = 2 : clsBl.Criteria = ""
        Assert.Equal(2, clsBl.fnGetReportSourceForAddLable().Rows.Count)
        ' The field list offers bracketed column names of the same form that Criteria uses.
        Assert.Contains("[GP Name]", clsBl.fnGetDataSourcesForAddressReg().Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        ' The set holds several lookup tables. The asserts depend on table 2 holding states and
        ' table 4 holding names, each already in alphabetical order, because Assert.Equal compares
        ' the sequences in order.
        Dim dsLists As DataSet = clsBl.fnGetDataSourceForStateCityArea()
        Assert.Equal({"Gujarat", "Maharashtra"}, dsLists.Tables(2).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("State"))))
        Assert.Equal({"Mehul", "Ravi"}, dsLists.Tables(4).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Name"))))
    End Sub

    <Fact>
    Public Sub ReportSet_SavesAReport_ThenASetHoldingIt()
        ' The name is "R" plus 12 hex characters, which keeps it unique for each run.
        Dim strName As String = "R" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Dim dtDtl As New DataTable
        dtDtl.Columns.Add("Control") : dtDtl.Columns.Add("Value")
        ' The columns follow the selection table that the report name dialog test also builds:
        ' control, value, two Boolean flags and an order.
        dtDtl.Columns.Add("StartDate", GetType(Boolean)) : dtDtl.Columns.Add("EndDate", GetType(Boolean)) : dtDtl.Columns.Add("Order", GetType(Integer))
        dtDtl.Rows.Add("txtCity", "Pune", False, False, 1)
        Dim clsBl As New clsBLReportSet With {.DBName = strDb, .Name = strName, .MenuTag = "mnuTest", .Instance = "frmTest", .User = "admin", .CompanyID = 1, .ReportDtlsDt = dtDtl}
        Assert.True(clsBl.fnSaveReportDtls())
        ' On save the new header id is written back to Id, and the set mapping row below needs it.
        Assert.True(clsBl.Id > 0)
        Assert.True(clsBl.fnReportHdrExists())
        clsBl.MenuTag = "mnuOther"
        ' The header lookup is expected to match on the menu tag as well as the name, so changing
        ' only MenuTag makes it fail.
        Assert.False(clsBl.fnReportHdrExists())

        ' Id 0 marks a set that has not been saved yet.
        Dim clsSet As New clsBLReportSet With {.DBName = strDb, .Id = 0, .Name = "S" & strName, .User = "1"}
        ' Validation returns True while the name is free. The last assert expects False for the
        ' same name once the set is saved.
        Assert.True(clsSet.fnValidateReportSet(clsSet.Name))
        ' The detail table of an unsaved set supplies the column layout for the mapping row. The
        ' row added holds 0, the saved report's id, 1 and the report name.
        Dim dtMap As DataTable = clsSet.fnGetReportSetDetails()
        dtMap.Rows.Add(0, clsBl.Id, 1, strName)
        clsSet.Mapping = dtMap
        Assert.True(clsSet.fnSaveReportSet(True))
        Assert.Equal(strName, clsSet.fnGetReportSetDetails().Rows.Cast(Of DataRow).Single()("Name"))
        Assert.False(New clsBLReportSet With {.DBName = strDb, .Id = 0}.fnValidateReportSet(clsSet.Name))
    End Sub

    <Fact>
    Public Sub LabelLayout_SavedTwice_IsReadBackOnceWithItsPositions()
        Dim strName As String = "L" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Dim dtPos As New DataTable
        dtPos.Columns.Add("RefID", GetType(Integer)) : dtPos.Columns.Add("Obj_Name") : dtPos.Columns.Add("Obj_Top", GetType(Integer))
        dtPos.Columns.Add("Obj_Left", GetType(Integer)) : dtPos.Columns.Add("Obj_FontName") : dtPos.Columns.Add("Obj_FontSize", GetType(Integer)) : dtPos.Columns.Add("Obj_FontStyle")
        ' RefID is left DBNull on the new position row.
        dtPos.Rows.Add(DBNull.Value, "Demo", 12, 30, "Arial", 9, "1")
        Dim clsBl As New ClsBLDaybook With {.DBName = strDb, .CompanyID = 1, .Ac_Name = strName, .LabelType = "I", .ChqWidth = 8, .ChqHeight = 3.6,
            .LbCompany = "Demo", .LbTMargin = 0.5, .LbLine1 = "Net wt", .Position = dtPos}
        Assert.True(clsBl.fnInsertOrUpdateLabelDetails())
        clsBl.LbCompany = "Demo 2"
        ' The second save under the same Ac_Name must update the layout rather than add one. The
        ' read-back expects a single header row carrying the second company name and a single
        ' position row.
        Assert.True(clsBl.fnInsertOrUpdateLabelDetails())
        Dim dsLabel As DataSet = clsBl.fnGetDataSourceForLabelDtl()
        Assert.Equal("Demo 2", dsLabel.Tables(0).Rows.Cast(Of DataRow).Single()("Co_Name"))
        Assert.Equal(3.6, CDbl(dsLabel.Tables(0).Rows(0)("Height")))
        Assert.Equal(12, CInt(dsLabel.Tables(1).Rows.Cast(Of DataRow).Single()("Obj_Top")))
        ' Lists are filtered by label type: the layout saved with type "I" appears under "I" and
        ' not under "A".
        Assert.Contains(strName, clsBl.fnGetACForReport("I").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("IM_Name"))))
        Assert.DoesNotContain(strName, clsBl.fnGetACForReport("A").Rows.Cast(Of DataRow).Select(Function(r) CStr(r("IM_Name"))))
    End Sub

    <Fact>
    Public Sub Refresh_RerunsTheComboQuery()
        ' Qry is run as it stands. The seed data holds exactly one account in this city.
        Dim clsBl As New clsBLRefresh With {.DBName = strDb, .Qry = "SELECT Ac_Name FROM Account WHERE Ac_City = 'Surat'"}
        Assert.Equal("Patel Suppliers", clsBl.fnReturnOutput().Rows.Cast(Of DataRow).Single()(0))
    End Sub

    <Fact>
    Public Sub BankReceiptEvent_GivesItsTextAndTheAccountsMobiles_AndQueuesAnSms()
        ' The message kind is passed already wrapped in single quotes. Table 0 holds the message
        ' entry with its Active flag, and table 1 holds the account's mobiles.
        Dim dsMsg As DataSet = New clsBLEvent().FnGetMsgData("'BANKREC'", "Sharma Traders", 1)
        Assert.True(CBool(dsMsg.Tables(0).Rows.Cast(Of DataRow).Single()("Active")))
        Assert.Equal("9800000011", dsMsg.Tables(1).Rows(0)("Mobile1"))
        ' "BANK" finds no entry even though "BANKREC" exists, so the kind is not matched as a
        ' prefix.
        Assert.Empty(New clsBLEvent().FnGetMsgData("'BANK'", "", 1).Tables(0).Rows)
        ' A random 15-character recipient lets the queued row be read back without colliding with
        ' other runs.
        Dim strTo As String = Guid.NewGuid.ToString("N").Substring(0, 15)
        Assert.True(New clsBLsheduler With {.Msg = "Hi", .UserID = 1, .Priority = 4, .MsgTo = strTo, .CompanyId = 1}.fnAddSMSToQue())
        Assert.Equal("Hi", fnScalar("SELECT SQ_Msg FROM SMS_Queue WHERE SQ_MsgTo = @p0", strTo))
    End Sub

End Class
