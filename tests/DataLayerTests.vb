Imports System.IO
Imports System.Runtime.CompilerServices
Imports LibDLPP.Personalpack.DataLayer
Imports MySqlConnector
Imports Xunit

''' <summary>
''' Each test sets up one data-layer object through its initializer, calls a single method and
''' checks the result against rows already in the MySQL database named by strDb on the local server.
''' The expected values therefore depend on that database's contents.
''' </summary>
Public Class DataLayerTests

    Private Const strDb As String = "PPCompany01"

    ''' <summary>
    ''' Opens a new connection for each call and disposes it on return, so a read-back runs in its
    ''' own session and sees only what the data layer committed. ExecuteScalar gives the first
    ''' column of the first row, or Nothing when no row matches.
    ''' </summary>
    Private Shared Function fnScalar(ByVal strSql As String) As Object
        Using objCon As New MySqlConnection("Server=127.0.0.1;Database=" & strDb & ";User ID=pp;Password=pp")
            objCon.Open()
            Return New MySqlCommand(strSql, objCon).ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' The CallerFilePath attribute makes the call site pass this source file's path. Two
    ''' GetDirectoryName steps climb from the tests folder to the folder above it. Passing an
    ''' argument explicitly would replace that path and break the lookup of the scripts folder.
    ''' </summary>
    Private Shared Function fnRepoRoot(<CallerFilePath> Optional ByVal strSource As String = "") As String
        Return Path.GetDirectoryName(Path.GetDirectoryName(strSource))
    End Function

    <Fact>
    Public Sub FieldsForCriteriaBuilder_ListsTheViewColumnsInCol()
        ' The assertion on row 0 relies on Ac_Id being the first column of vwAccounts, so the
        ' field list keeps the view's column order. A single column named col carries the names.
        Dim dl As New clsDataLayer With {.View = "vwAccounts"}
        Dim dt As DataTable = dl.fnGetFieldsForCriteriaBuilder().Tables(0)
        Assert.Equal("col", dt.Columns(0).ColumnName)
        Assert.Equal("Ac_Id", dt.Rows(0)("col"))
        Assert.Contains(dt.Rows.Cast(Of DataRow), Function(r) r("col").ToString = "Ac_GpName")
    End Sub

    <Fact>
    Public Sub HelpPath_IsReadFromTheSqliteHelpFile_AndAMissingFileThrows()
        ' A GUID in the file name keeps repeated or parallel runs from sharing one help database.
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "pphelp_" & Guid.NewGuid.ToString("N"))
        Dim strScript As String = Path.Combine(fnRepoRoot(), "scripts", "helpdb.sh")
        ' UseShellExecute False starts bash directly with the script and target path quoted.
        ' WaitForExit is required because the data layer must not open the file before the script
        ' has finished writing it.
        Process.Start(New ProcessStartInfo("bash", """" & strScript & """ """ & strFile & """") With {.UseShellExecute = False}).WaitForExit()
        ' MeneTag picks which menu's row fnGetHelpPath returns; here it is the send-mail menu's
        ' help page.
        Dim dl As New clsDataLayer(strFile, clsDataLayer.DataBaseType.MicrosoftAccess) With {.MeneTag = "mnuSendMail"}
        Assert.Equal("SendMail.htm", dl.fnGetHelpPath().Rows(0)("Menu_helpPath"))
        ' Pointing DBName at a path with no file must make the lookup throw, not return an empty
        ' table.
        dl.DBName = strFile & ".missing"
        Assert.ThrowsAny(Of Exception)(Function() dl.fnGetHelpPath())
        File.Delete(strFile)
    End Sub

    <Fact>
    Public Sub SaveNAV_StoresEachRowOfTemp()
        Dim dt As New DataTable
        dt.Columns.Add("NAV_ScriptCode", GetType(String))
        ' The date is held as a yyyyMMdd Long. The read-back query compares Nav_Date with the same
        ' integer form.
        dt.Columns.Add("NAv_Date", GetType(Long))
        dt.Columns.Add("Nav_Rate", GetType(Double))
        dt.Rows.Add("TST01", 20240105L, 12.5)
        Dim dl As New clsDataLayer With {.DBName = strDb, .Temp = dt}
        Assert.True(dl.fnSaveNAV())
        ' The rate is read back through a separate connection, so the check proves fnSaveNAV
        ' committed the row.
        Assert.Equal(12.5, CDbl(fnScalar("SELECT Nav_Rate FROM NAV WHERE Nav_ScriptCode = 'TST01' AND Nav_Date = 20240105")))
    End Sub

    <Fact>
    Public Sub SMSLink_HasThreePartsJoinedByCopyrightSign()
        Dim dl As New clsDataLayer With {.DBName = strDb}
        ' Three pieces after splitting on © means the link holds exactly two separators. An empty
        ' string would give only one piece.
        Assert.Equal(3, dl.fnGetSMSLink().Split("©"c).Length)
    End Sub

    <Fact>
    Public Sub MissingDatabase_ReachesTheCallersErrorPath()
        Dim dl As New clsDataLayer With {.DBName = "NoSuchDatabase"}
        ' The data layer lets the connection failure escape. The stock business object below
        ' catches it and returns Nothing instead, which is the second assertion.
        Assert.ThrowsAny(Of Exception)(Function() dl.fnGetSMSLink())
        Dim bl As New LibBLPP.clsBlStock With {.DBName = "NoSuchDatabase"}
        Assert.Null(bl.fnGetItemForStock())
    End Sub

    <Fact>
    Public Sub Templates_SaveFillEditDeleteThroughSqlServer()
        Dim dt As New DataTable
        For Each strCol As String In {"Column", "Width", "Wrap", "Index", "Visible", "Caption"}
            dt.Columns.Add(strCol)
        Next
        dt.Rows.Add("Ac_Name", 180, False, 0, True, "Name")
        ' Each TemplateDt row describes one grid column: name, width, wrap flag, index, visibility
        ' and caption.
        Dim dl As New LibDLPP.Galnelin.DataLayer.clsDataLayer(strDb, clsDataLayer.DataBaseType.SqlServer) With {
            .RepName = "Accounts", .Template = "Mine", .RepTitle = "My list", .Orientation = True, .Papersize = "A4", .TemplateDt = dt}
        Assert.True(dl.fnSaveTemplate())
        ' fnFillTemplate returns four tables. Table 0 holds the template header such as
        ' orientation, table 1 the saved column widths, table 2 a default caption per column, and
        ' table 3 the list of templates. Table 2 reports Account for Ac_Name, not the saved
        ' caption Name.
        Dim ds As DataSet = dl.fnFillTemplate()
        Assert.Equal("True", Convert.ToString(ds.Tables(0).Rows(0)("Tmp_Orientation")))
        Assert.Equal(180, CInt(ds.Tables(1).Rows(0)("Td_Width")))
        Assert.Equal("Account", ds.Tables(2).Select("Td_Column = 'Ac_Name'")(0)("DCaption"))
        Assert.Equal(2, ds.Tables(3).Rows.Count)
        ' UTempName is the new name fnEditTemplate applies. Template is switched to it afterwards
        ' so the next fill finds the renamed record.
        dl.UTempName = "Renamed"
        Assert.True(dl.fnEditTemplate())
        dl.Template = "Renamed"
        Assert.Equal(1, dl.fnFillTemplate().Tables(1).Rows.Count)
        ' Deleting the template shortens the template list in table 3 from two rows to one.
        Assert.True(dl.fnDeleteTemplate())
        Assert.Equal(1, dl.fnFillTemplate().Tables(3).Rows.Count)
    End Sub

End Class
