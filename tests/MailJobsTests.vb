Imports System.IO
Imports System.Net
Imports System.Xml
Imports MySqlConnector
Imports Xunit

''' <summary>
''' J29-J33, J35: mail, address book, SMS queue and gateway, report sets, RDLC layouts and help,
''' through modStandard's entry points with the session the start builds (mail settings as Sub Main
''' reads them).
''' </summary>
Public Class MailJobsTests
    ''' <summary>
    ''' The same seeded database that the session reads, used here for direct checks and for
    ''' swapping the gateway link.
    ''' </summary>
    Private Const strCon As String = "Server=127.0.0.1;Database=PPCompany01;User ID=pp;Password=pp"

#Region "Helpers"
    ''' <summary>
    ''' Walks up from the test binary folder until it reaches a directory that contains scripts, and
    ''' returns that directory as the repository root. The loop has no other exit, so it depends on
    ''' that folder existing.
    ''' </summary>
    Private Shared Function fnRepoRoot() As String
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(strDir, "scripts"))
            ' The trailing '/' is trimmed first because BaseDirectory ends with one, and
            ' GetDirectoryName of a path ending in a separator returns the same folder, so the
            ' loop would never move up.
            strDir = Path.GetDirectoryName(strDir.TrimEnd("/"c))
        End While
        Return strDir
    End Function

    ''' <summary>The session as Sub Main builds it: settings plus the user's mail settings.</summary>
    Private Shared Function fnSession() As modStandard.modStandard
        ' The new instance supplies the database and user id, so the SMTP row read next belongs to
        ' the session user.
        Dim modtd As New modStandard.modStandard
        Dim dsMail As DataSet = New LibBLPP.clsBLAutoMail With {.DBName = modtd.pbstrDataBase, .UserId = modtd.pbIntUserId}.fngetFromEmailIdandSmtp()
        With dsMail.Tables(0).Rows(0)
            modtd.pbstrEmail = .Item("Email") : modtd.pbstrSMTP = .Item("Smtp") : modtd.pbIS_SSL = .Item("Is_SSL")
        End With
        Return modtd
    End Function

    Private Shared Function fnScalar(ByVal strSql As String, ByVal ParamArray arrParams() As Object) As Object
        Using objCon As New MySqlConnection(strCon)
            objCon.Open()
            Dim objCmd As New MySqlCommand(strSql, objCon)
            For intI As Integer = 0 To arrParams.Length - 1
                objCmd.Parameters.AddWithValue("@p" & intI, arrParams(intI))
            Next
            Return objCmd.ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' Searches the whole control tree, including nested containers, and takes the first match. A
    ''' missing name throws at once and fails the test.
    ''' </summary>
    Private Shared Function fnFind(ByVal frm As Form, ByVal strName As String) As Control
        Return frm.Controls.Find(strName, True)(0)
    End Function

    ''' <summary>
    ''' Runs the steps one per tick against the topmost modal form (message boxes are answered OK
    ''' first) while the entry point shows its dialogs; actions are posted, as a Timer does not tick
    ''' while its own handler waits in a dialog. A step returning False is tried again next tick.
    ''' </summary>
    Private Shared Sub prcDrive(ByVal act As Action, ByVal ParamArray arrSteps() As Func(Of Form, Boolean))
        ' intStep is captured by the Tick handler and advances only when the current step returns
        ' True.
        Dim intStep As Integer = 0
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 ' The last visible modal form in OpenForms is taken as the
                                 ' topmost dialog.
                                 Dim frmTop As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                 If frmTop Is Nothing Then Return
                                 ' Only the dialogs these tests drive get steps. Any other modal
                                 ' form, such as a message box, is answered with OK so the entry
                                 ' point can continue.
                                 If TypeOf frmTop Is modStandard.frmSendMail OrElse TypeOf frmTop Is modStandard.frmAddressLabelBook OrElse
                                    TypeOf frmTop Is SMS.frmSendMail OrElse TypeOf frmTop Is SMS.frmSendSMS OrElse
                                    TypeOf frmTop Is modStandard.frmReportNameDialog OrElse TypeOf frmTop Is modStandard.frmInputDialog Then
                                     If intStep < arrSteps.Length Then
                                         If arrSteps(intStep)(frmTop) Then intStep += 1
                                     Else
                                         ' Once every step has run, the timer stops and the dialog
                                         ' is closed through BeginInvoke, so Close runs after this
                                         ' tick handler returns.
                                         tmr.Stop() : frmTop.BeginInvoke(New Action(AddressOf frmTop.Close))
                                     End If
                                 Else
                                     frmTop.DialogResult = DialogResult.OK
                                 End If
                             End Sub
        tmr.Start()
        ' act blocks inside ShowDialog, and that modal loop pumps the messages that make the timer
        ' tick. The timer is disposed once the entry point returns.
        act()
        tmr.Dispose()
    End Sub

    Private Shared Function fnPost(ByVal frm As Form, ByVal act As Action) As Boolean
        ' BeginInvoke queues the action and returns at once, so a click that opens another dialog
        ' does not block this tick. Returning True lets a step built on it count as done.
        frm.BeginInvoke(act)
        Return True
    End Function

    ''' <summary>Clicks Show on the address book, then OK once the list is there.</summary>
    Private Shared Function fnBookSteps() As Func(Of Form, Boolean)()
        ' Each step succeeds only while the address book is topmost, so the OK click comes at
        ' least one tick after Show.
        Return {Function(f) TypeOf f Is modStandard.frmAddressLabelBook AndAlso fnPost(f, Sub() CType(fnFind(f, "tblAddEdit"), prjctrlToolBarControl.ToolBarAddEditDeleteSave).mnuShow.PerformClick()),
                Function(f) TypeOf f Is modStandard.frmAddressLabelBook AndAlso fnPost(f, Sub() CType(fnFind(f, "btnOK"), Button).PerformClick())}
    End Function

    ''' <summary>
    ''' Polls the delivered-mail folder up to 50 times, 200 ms apart (about 10 seconds). It returns
    ''' the text of the first file that contains the subject, or an empty string. DoEvents keeps the
    ''' UI loop running between polls.
    ''' </summary>
    Private Shared Function fnMail(ByVal strSubject As String) As String
        Dim strDir As String = Path.Combine(fnRepoRoot(), "run", "mail", "new")
        For intTry As Integer = 1 To 50
            Dim strMail As String = Directory.GetFiles(strDir).Select(Function(f) File.ReadAllText(f)).FirstOrDefault(Function(s) s.Contains(strSubject))
            If strMail IsNot Nothing Then Return strMail
            Threading.Thread.Sleep(200)
            Application.DoEvents()
        Next
        Return ""
    End Function

    ''' <summary>Points the stored gateway link at a local listener for act, collecting the URLs.</summary>
    Friend Shared Function fnGatewayUrls(ByVal act As Action) As List(Of String)
        Dim lstUrls As New List(Of String)
        ' Binding to port 0 lets the system choose a free port. The listener is then stopped so
        ' that HttpListener can take that port.
        Dim objPort As New Sockets.TcpListener(IPAddress.Loopback, 0)
        objPort.Start()
        Dim intPort As Integer = CType(objPort.LocalEndpoint, IPEndPoint).Port
        objPort.Stop()
        Dim objHttp As New HttpListener
        objHttp.Prefixes.Add("http://127.0.0.1:" & intPort & "/")
        objHttp.Start()
        Dim objServe As Action = Nothing
        ' objServe re-arms BeginGetContext after each request, so every request is recorded. Once
        ' the listener is closed, EndGetContext throws and the empty Catch ends the chain.
        objServe = Sub() objHttp.BeginGetContext(Sub(ar)
                                                     Try
                                                         Dim ctx As HttpListenerContext = objHttp.EndGetContext(ar)
                                                         ' Callbacks run on pool threads while the test
                                                         ' thread may read the list, so adds are locked.
                                                         SyncLock lstUrls : lstUrls.Add(ctx.Request.RawUrl) : End SyncLock
                                                         ctx.Response.Close()
                                                         objServe()
                                                     Catch ex As Exception
                                                     End Try
                                                 End Sub, Nothing)
        objServe()
        ' The stored link is kept and written back in Finally, so the shared database gets its
        ' gateway link back even when act throws.
        Dim strOld As String = fnScalar("SELECT Sl_Link FROM SMSLink LIMIT 1")
        ' The two © marks sit where J31 expects the number and the encoded text to appear in the
        ' requested URL.
        fnScalar("UPDATE SMSLink SET Sl_Link = @p0", "http://127.0.0.1:" & intPort & "/sms?to=©&text=©&sender=PP")
        Try
            act()
        Finally
            objHttp.Close()
            fnScalar("UPDATE SMSLink SET Sl_Link = @p0", strOld)
        End Try
        Return lstUrls
    End Function
#End Region

    <Fact>
    Public Sub J29_ExportThenMail_SendsTheWorkbookWithSignatureAndCc()
        Using frm As Start.frmStart = fnStart()
            For Each strItem As String In {"Export to Excel and mail", "Export to Excel (report) and mail"}
                ' Built in upper case because the mail form's subjects are expected in upper case,
                ' as the log lookup in the next test also assumes.
                Dim strHead As String = ("J29 " & Guid.NewGuid.ToString("N")).ToUpper
                ' Each menu item exports the grid and opens the send-mail dialog. The single step
                ' fills To, Cc and Subject, then posts a click on the email button.
                prcDrive(Sub() fnItem(frm, "Grid", strItem).PerformClick(),
                         Function(f)
                             fnFind(f, "txtToAdd").Text = "patel@example.com"
                             fnFind(f, "txtcc").Text = "sharma@example.com"
                             fnFind(f, "txtSubject").Text = strHead
                             Return fnPost(f, Sub() CType(fnFind(f, "tblAddEdit"), ToolStrip).Items("tsBtnEmail").PerformClick())
                         End Function)
                Dim strMail As String = fnMail(strHead)
                Assert.Contains("To: patel@example.com", strMail)
                Assert.Contains("Cc: sharma@example.com", strMail)
                Assert.Contains("A. Kumar", strMail)
                ' The raw message must carry the user's signature and an attachment named File
                ' plus digits with an xlsx extension.
                Assert.Matches("File\d+\.xlsx", strMail)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub J29_OutlookExpressPath_LogsTheMail()
        Dim modtd As modStandard.modStandard = fnSession()
        Dim strHead As String = "OE " & Guid.NewGuid.ToString("N")
        prcDrive(Sub() modtd.prcLodEmail("", strHead, "patel@example.com"),
                 Function(f) fnPost(f, Sub() CType(f, modStandard.frmSendMail).PrcSendMailOutlookExpress()))
        Assert.Equal("patel@example.com", fnScalar("SELECT EL_To FROM Email_Log WHERE EL_Subject = @p0", strHead.ToUpper))
    End Sub

    <Fact>
    Public Sub J30_prcLodAddressLabelBook_GivesTheEmailsOfTheAccounts()
        Dim modtd As modStandard.modStandard = fnSession()
        ' The call only builds the form into instAddressLabelBook; the test shows it itself.
        modtd.prcLodAddressLabelBook()
        Dim frm As modStandard.frmAddressLabelBook = modtd.instAddressLabelBook
        prcDrive(Sub() frm.ShowDialog(), fnBookSteps())
        Assert.Contains("sharma@example.com", frm.Result)
        Assert.Contains("patel@example.com", frm.Result)
    End Sub

    <Fact>
    Public Sub J30_CityCriteria_NarrowsTheEmailList()
        Dim modtd As modStandard.modStandard = fnSession()
        modtd.prcLodAddressLabelBook()
        Dim frm As modStandard.frmAddressLabelBook = modtd.instAddressLabelBook
        ' The city filter is set once the form is shown and before Show is clicked. The expected
        ' Result keeps a trailing space after the single address.
        AddHandler frm.Shown, Sub() CType(fnFind(frm, "CasCity"), TalvaDor.CheckedAllSelective).prcSetChkAllNames("( 'Surat' )")
        prcDrive(Sub() frm.ShowDialog(), fnBookSteps())
        Assert.Equal("patel@example.com ", frm.Result)
    End Sub

    <Fact>
    Public Sub J31_SendMEssage_CallsTheStoredGatewayLink()
        Dim modtd As modStandard.modStandard = fnSession()
        Dim strResult As String = ""
        Dim lstUrls As List(Of String) = fnGatewayUrls(Sub()
                                                           modtd.MessageTo = "9800000001"
                                                           ' The text contains % and & to check URL encoding: %
                                                           ' becomes %25, & becomes %26 and spaces become +.
                                                           modtd.Message = "Paid 50% & up"
                                                           strResult = modtd.SendMEssage()
                                                       End Sub)
        Assert.Equal("SMS Sent", strResult)
        Assert.Equal({"/sms?to=9800000001&text=Paid+50%25+%26+up&sender=PP"}, lstUrls.ToArray())
    End Sub

    <Fact>
    Public Sub J31_prcSendMessageForBankRecipt_QueuesOneSmsPerMobile()
        Dim modtd As modStandard.modStandard = fnSession()
        ' Clock ticks serve as a cheque number unique to this run, so the LIKE count sees only
        ' this call's messages.
        Dim strCheque As String = CStr(DateTime.Now.Ticks)
        Dim dtItem As New DataTable
        dtItem.Columns.Add("Account")
        dtItem.Rows.Add("Sharma Traders")
        ' The seeded account has two mobiles, so two queue rows are expected, and 1234.5 is
        ' expected to be written as "1234.50".
        modtd.prcSendMessageForBankRecipt(dtItem, strCheque, New Date(2025, 1, 5), 1234.5, modtd.pbIntCompanyId)
        Assert.Equal(2L, CLng(fnScalar("SELECT COUNT(*) FROM SMS_Queue WHERE SQ_Msg LIKE @p0", "%" & strCheque & "%")))
        Assert.Contains("for Rs 1234.50", CStr(fnScalar("SELECT SQ_Msg FROM SMS_Queue WHERE SQ_Msg LIKE @p0 LIMIT 1", "%" & strCheque & "%")))
    End Sub

    <Fact>
    Public Sub J32_ReportNameDialog_SavesIntoANewSet_AndPrcApplySettingReapplies()
        Dim modtd As modStandard.modStandard = fnSession()
        Dim strName As String = "R" & Guid.NewGuid.ToString("N").Substring(0, 12)
        Dim dtSel As New DataTable
        With dtSel.Columns
            .Add("Control") : .Add("Value") : .Add("StartDate", GetType(Boolean)) : .Add("EndDate", GetType(Boolean)) : .Add("Order", GetType(Integer))
        End With
        ' Additem appends one control and value row to the selection table.
        modtd.Additem(dtSel, "txtCity", "Surat")
        Dim frm As New modStandard.frmReportNameDialog(modtd, "mnuAddressBook", "frmAddressLabelBook", dtSel, New ToolStripMenuItem)
        prcDrive(Sub() frm.ShowDialog(),
                 Function(f)
                     fnFind(f, "txtReportName").Text = strName
                     fnFind(f, "txtReportSet").Text = "S" & strName
                     Return fnPost(f, Sub() CType(fnFind(f, "OK_Button"), Button).PerformClick())
                 End Function)
        ' Checks both stores: the report's detail value under its header, and the report name
        ' under the new set.
        Assert.Equal("Surat", fnScalar("SELECT d.RD_Value FROM Report_Dtl d JOIN Report_Hdr h ON h.RH_Id = d.RH_Id WHERE h.RH_Name = @p0 AND d.RD_Control = 'txtCity'", strName))
        Assert.Equal(strName, fnScalar("SELECT d.Name FROM Report_Set_Dtl d JOIN Report_Set s ON s.RS_Id = d.ID WHERE s.RS_Name = @p0", "S" & strName))

        Dim frmReport As Form = New Form
        frmReport.Controls.Add(New TextBox With {.Name = "txtCity"})
        ' PrcApplySetting writes each stored value back into the control of the same name, here on
        ' a bare form.
        modtd.PrcApplySetting(dtSel, frmReport)
        Assert.Equal("Surat", frmReport.Controls("txtCity").Text)
    End Sub

    <Fact>
    Public Sub J32_fnGetRecorSetName_ReturnsTheTypedName()
        Dim modtd As modStandard.modStandard = fnSession()
        Dim strName As String = ""
        ' The assignment inside act receives the text typed into the input dialog once OK is
        ' clicked.
        prcDrive(Sub() strName = modtd.fnGetRecorSetName("mnuAddressBook"),
                 Function(f)
                     fnFind(f, "txtinput").Text = "Month end"
                     Return fnPost(f, Sub() CType(fnFind(f, "OK_Button"), Button).PerformClick())
                 End Function)
        Assert.Equal("Month end", strName)
    End Sub

    <Fact>
    Public Sub J33_RdlcManager_PlacesTheChequeFields_AndTheViewerShowsTheLayout()
        Dim dtPos As New DataTable
        With dtPos.Columns
            .Add("Obj_Name") : .Add("Obj_Top", GetType(Integer)) : .Add("Obj_Left", GetType(Integer))
            .Add("Obj_FontName") : .Add("Obj_FontSize", GetType(Integer)) : .Add("Obj_FontStyle", GetType(Integer))
        End With
        ' The test expects 96 position units per inch: Top 96 becomes 1In and Left 48 becomes
        ' 0.5In. Font size 0 is expected to give 8pt, and style 4 to give Underline.
        dtPos.Rows.Add("PAID_TO", 96, 48, "Courier New", 0, 4)
        Dim strExport As String = ""
        Dim strLayout As String = Path.Combine(fnRepoRoot(), "modStandard", "src", "Reports", "Cheque.rdlc")
        ' strExport is filled with the path of the rewritten layout, which is then loaded below.
        Call New modStandard.clsRdlcManager().prcReadXMLFile(dtPos, 3.5, 8, strLayout, strExport, True)

        Dim xml As New XmlDocument
        xml.Load(strExport)
        Dim nsm As New XmlNamespaceManager(xml.NameTable)
        ' The layout uses the 2005 report-definition namespace, so XPath needs a prefix bound to
        ' it.
        nsm.AddNamespace("nm", "http://schemas.microsoft.com/sqlserver/reporting/2005/01/reportdefinition")
        Dim strBox As String = "/nm:Report/nm:Body/nm:ReportItems/nm:List/nm:ReportItems/nm:Textbox[@Name='PAID_TO']/"
        Assert.Equal("1In", xml.SelectSingleNode(strBox & "nm:Top", nsm).InnerText)
        Assert.Equal("0.5In", xml.SelectSingleNode(strBox & "nm:Left", nsm).InnerText)
        Assert.Equal("8pt", xml.SelectSingleNode(strBox & "nm:Style/nm:FontSize", nsm).InnerText)
        Assert.Equal("Underline", xml.SelectSingleNode(strBox & "nm:Style/nm:TextDecoration", nsm).InnerText)
        Assert.Equal("11In", xml.SelectSingleNode("/nm:Report/nm:PageWidth", nsm).InnerText)

        Dim frm As New modStandard.frmRDLCViewer With {.ReportPath = strExport, .PropMyReportDataSource = New Microsoft.Reporting.WinForms.ReportDataSource("Cheque", New DataTable)}
        frm.Show()
        Assert.False(frm.IsDisposed)
        Assert.Equal(strExport, CType(fnFind(frm, "RV"), Microsoft.Reporting.WinForms.ReportViewer).LocalReport.ReportPath)
        frm.Close()
        Using frmStart As Start.frmStart = fnStart()
            ' A copy of the layout is placed under the working directory, where the voucher report
            ' is expected to look for it.
            Directory.CreateDirectory("modStandard/src/Reports")
            File.Copy(strLayout, "modStandard/src/Reports/Cheque.rdlc", True)
            Assert.Empty(fnClick(frmStart, "Screens", "Voucher report"))
            Dim dtChq As DataTable = Application.OpenForms.OfType(Of modStandard.frmRDLCVoucherViewer).Last().PropMyReportDataSource.Value
            ' The voucher viewer's first row must carry the account name from the start form's
            ' current grid row as PAID_TO.
            Assert.Equal(fnGrid(frmStart).CurrentRow.Cells("Ac_Name").Value, dtChq.Rows(0)("PAID_TO"))
        End Using
    End Sub

    <Fact>
    Public Sub J35_showHelp_FindsTheTopicAndOpensHelpOnfrmMain()
        ' The helper script loads the help topics into the database before showHelp runs.
        Dim objStart As New ProcessStartInfo("bash", """" & Path.Combine(fnRepoRoot(), "scripts", "helpdb.sh") & """ PPCompany01") With {.UseShellExecute = False, .WorkingDirectory = Environment.CurrentDirectory}
        Process.Start(objStart).WaitForExit()
        Dim modtd As modStandard.modStandard = fnSession()
        modtd.showHelp("mnuAbout", modtd.pbstrDataBase)
        ' No help form is created for mnuAbout, while mnuAccounts does get one, so the lookup
        ' depends on the menu tag.
        Assert.Null(modtd.instHelp)
        modtd.showHelp("mnuAccounts", modtd.pbstrDataBase)
        Assert.NotNull(modtd.instHelp)
    End Sub
End Class
