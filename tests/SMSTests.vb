Imports System.IO
Imports System.Net
Imports MySqlConnector
Imports Xunit

Public Class SMSTests

    ''' <summary>Address form that hands back the given list as the user's pick.</summary>
    Private Class clsPickAddress
        Inherits SMS.baseAddressFrom
        Private strPick As String
        Public Sub New(ByVal strList As String)
            strPick = strList
        End Sub
        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            MyBase.OnShown(e)
            finalResult = strPick
            DialogResult = DialogResult.OK
        End Sub
    End Class

    ''' <summary>
    ''' Shows the form modally; a Timer clicks Address Book, fills the named text box (if given),
    ''' clicks Send, closes every other modal box (message boxes) and finally the form. Clicks are
    ''' posted, as a Timer does not tick while its own handler waits in a dialog.
    ''' </summary>
    Private Sub prcRun(ByVal frm As Form, Optional ByVal strTextBox As String = "", Optional ByVal strText As String = "")
        Dim intStep As Integer = 0
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 For Each frmOpen As Form In Application.OpenForms
                                     If frmOpen.Modal AndAlso frmOpen.Visible AndAlso frmOpen IsNot frm Then frmOpen.DialogResult = DialogResult.OK : Return
                                 Next
                                 intStep += 1
                                 Select Case intStep
                                     Case 1 : frm.BeginInvoke(New Action(AddressOf CType(frm.Controls("btnInsert"), Button).PerformClick))
                                     Case 2
                                         If strTextBox <> "" Then frm.Controls(strTextBox).Text = strText
                                         frm.BeginInvoke(New Action(AddressOf CType(frm.Controls("btnSend"), Button).PerformClick))
                                     Case Else : tmr.Stop() : frm.DialogResult = DialogResult.Cancel
                                 End Select
                             End Sub
        tmr.Start()
        frm.ShowDialog()
        tmr.Dispose()
    End Sub

    <Fact>
    Public Sub fnGetAllMobileNos_KeepsFilledColumns()
        Dim dt As New DataTable
        dt.Columns.Add("Mobile") : dt.Columns.Add("Mobile1") : dt.Columns.Add("Mobile2")
        dt.Rows.Add("9800000001", DBNull.Value, " 9800000003 ")
        Dim dtNos As DataTable = SMS.SMSmodStandard.fnGetAllMobileNos(dt.Rows(0), "Mobile", "Mobile1", "Mobile2")
        Assert.Equal({"9800000001", "9800000003"}, dtNos.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Mobile"))).ToArray())
    End Sub

    <Fact>
    Public Sub frmSendMail_SendsToPickedAddressesWithAttachment()
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(strDir, "run", "mail"))
            strDir = Path.GetDirectoryName(strDir.TrimEnd("/"c))
        End While
        Dim strMailDir As String = Path.Combine(strDir, "run", "mail", "new")
        Dim strSubject As String = "SMS test " & Guid.NewGuid.ToString("N")
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "smsattach.txt")
        File.WriteAllText(strFile, "attached")

        SMS.SMSmodStandard.pbIntUserId = 1
        Dim frm As New SMS.frmSendMail
        With frm
            .Email = ""
            .AddressForm = New clsPickAddress("one@example.com , two@example.com ")
            .Attachment = strFile
            .Subject = strSubject
        End With
        prcRun(frm)

        Dim strMail As String = Directory.GetFiles(strMailDir).Select(Function(f) File.ReadAllText(f)).Single(Function(s) s.Contains(strSubject))
        Assert.Contains("one@example.com", strMail)
        Assert.Contains("two@example.com", strMail)
        Assert.Contains("smsattach.txt", strMail)
    End Sub

    <Fact>
    Public Sub frmSendSMS_CallsGatewayLinkForEachPickedNumber()
        Dim lstUrls As New List(Of String)
        Dim objPort As New Sockets.TcpListener(IPAddress.Loopback, 0)
        objPort.Start()
        Dim intPort As Integer = CType(objPort.LocalEndpoint, IPEndPoint).Port
        objPort.Stop()
        Dim objHttp As New HttpListener
        objHttp.Prefixes.Add("http://127.0.0.1:" & intPort & "/")
        objHttp.Start()
        Dim objServe As Action = Nothing
        objServe = Sub() objHttp.BeginGetContext(Sub(ar)
                                                     Try
                                                         Dim ctx As HttpListenerContext = objHttp.EndGetContext(ar)
                                                         SyncLock lstUrls : lstUrls.Add(ctx.Request.RawUrl) : End SyncLock
                                                         ctx.Response.Close()
                                                         objServe()
                                                     Catch ex As Exception
                                                     End Try
                                                 End Sub, Nothing)
        objServe()

        Dim strCon As String = "Server=127.0.0.1;Database=PPCompany01;User ID=pp;Password=pp"
        Dim strOld As String
        Using objCon As New MySqlConnection(strCon)
            objCon.Open()
            strOld = New MySqlCommand("SELECT Sl_Link FROM SMSLink LIMIT 1", objCon).ExecuteScalar()
            Dim objCmd As New MySqlCommand("UPDATE SMSLink SET Sl_Link = @p0", objCon)
            objCmd.Parameters.AddWithValue("@p0", "http://127.0.0.1:" & intPort & "/sms?to=©&text=©&sender=PP")
            objCmd.ExecuteNonQuery()
        End Using
        Try
            Dim frm As New SMS.frmSendSMS
            frm.AddressForm = New clsPickAddress("9800000001,9800000002")
            prcRun(frm, "txtMessage", "Paid 50 & thanks")
        Finally
            objHttp.Close()
            Using objCon As New MySqlConnection(strCon)
                objCon.Open()
                Dim objCmd As New MySqlCommand("UPDATE SMSLink SET Sl_Link = @p0", objCon)
                objCmd.Parameters.AddWithValue("@p0", strOld)
                objCmd.ExecuteNonQuery()
            End Using
        End Try

        Assert.Equal({"/sms?to=9800000001&text=Paid%2050%20%26%20thanks&sender=PP",
                      "/sms?to=9800000002&text=Paid%2050%20%26%20thanks&sender=PP"}, lstUrls.ToArray())
    End Sub

End Class
