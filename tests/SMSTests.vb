Imports System.IO
Imports Xunit

Public Class SMSTests

    ''' <summary>
    ''' Runs the entry point; a Timer clicks Address Book on the SMS form, Show then OK on the address
    ''' book, fills the named text box (if given), clicks Send, answers message boxes OK and finally
    ''' closes the form. Clicks are posted, as a Timer does not tick while its own handler waits in a
    ''' dialog.
    ''' </summary>
    Private Sub prcRun(ByVal act As Action, Optional ByVal strTextBox As String = "", Optional ByVal strText As String = "")
        ' Counts only the ticks on which the SMS or mail form is the topmost dialog, so the first
        ' such tick inserts addresses, the second sends and the third closes; ticks that find the
        ' address book or a message box do not advance it.
        Dim intStep As Integer = 0
        Dim tmr As New Timer With {.Interval = 300}
        AddHandler tmr.Tick, Sub()
                                 ' The last modal, visible form in OpenForms is the dialog now on
                                 ' top; before act has shown anything the tick just returns and
                                 ' tries again 300 ms later.
                                 Dim frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                                 If frm Is Nothing Then Return
                                 If TypeOf frm Is modStandard.frmAddressLabelBook Then
                                     ' The address book needs two ticks: while PanData is hidden,
                                     ' Show is clicked first, and only once the data panel is
                                     ' visible does OK pick the entries.
                                     If frm.Controls.Find("PanData", True)(0).Visible Then
                                         ' BeginInvoke queues the click and lets the tick return
                                         ' at once; a direct PerformClick would block inside
                                         ' whatever dialog the click opens, and no further tick
                                         ' could answer it.
                                         frm.BeginInvoke(New Action(AddressOf CType(frm.Controls.Find("btnOK", True)(0), Button).PerformClick))
                                     Else
                                         frm.BeginInvoke(New Action(AddressOf CType(frm.Controls.Find("tblAddEdit", True)(0), prjctrlToolBarControl.ToolBarAddEditDeleteSave).mnuShow.PerformClick))
                                     End If
                                 ElseIf TypeOf frm Is SMS.frmSendMail OrElse TypeOf frm Is SMS.frmSendSMS Then
                                     intStep += 1
                                     Select Case intStep
                                         ' Insert opens the address book, which the branch above
                                         ' then drives through Show and OK on later ticks.
                                         Case 1 : frm.BeginInvoke(New Action(AddressOf CType(frm.Controls("btnInsert"), Button).PerformClick))
                                         Case 2
                                             ' The text is set before Send is queued, so the
                                             ' message is already in place when the click runs; an
                                             ' empty strTextBox leaves every field as the form
                                             ' filled it.
                                             If strTextBox <> "" Then frm.Controls(strTextBox).Text = strText
                                             frm.BeginInvoke(New Action(AddressOf CType(frm.Controls("btnSend"), Button).PerformClick))
                                         ' The timer is stopped before the close is queued, so no
                                         ' later tick looks for a form that is going away.
                                         Case Else : tmr.Stop() : frm.BeginInvoke(New Action(AddressOf frm.Close))
                                     End Select
                                 Else
                                     ' Setting DialogResult ends the box's ShowDialog with OK,
                                     ' which answers each confirmation or error box raised during
                                     ' the run.
                                     frm.DialogResult = DialogResult.OK
                                 End If
                             End Sub
        tmr.Start()
        ' act blocks in the form's ShowDialog, and the modal loop keeps dispatching Tick on this
        ' thread until step three closes the form.
        act()
        tmr.Dispose()
    End Sub

    <Fact>
    Public Sub fnGetAllMobileNos_KeepsFilledColumns()
        Dim dt As New DataTable
        dt.Columns.Add("Mobile") : dt.Columns.Add("Mobile1") : dt.Columns.Add("Mobile2")
        ' One number is filled, one is null and one has padding, so the result shows what is
        ' dropped and what is trimmed.
        dt.Rows.Add("9800000001", DBNull.Value, " 9800000003 ")
        Dim dtNos As DataTable = SMS.SMSmodStandard.fnGetAllMobileNos(dt.Rows(0), "Mobile", "Mobile1", "Mobile2")
        Assert.Equal({"9800000001", "9800000003"}, dtNos.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Mobile"))).ToArray())
    End Sub

    <Fact>
    Public Sub frmSendMail_SendsToPickedAddressesWithAttachment()
        Dim strDir As String = AppDomain.CurrentDomain.BaseDirectory
        ' Walks up from the test binary until a folder holds run/mail; TrimEnd removes a trailing
        ' slash so that GetDirectoryName drops a real path segment.
        While Not Directory.Exists(Path.Combine(strDir, "run", "mail"))
            strDir = Path.GetDirectoryName(strDir.TrimEnd("/"c))
        End While
        Dim strMailDir As String = Path.Combine(strDir, "run", "mail", "new")
        ' A fresh GUID makes the subject unique, so the Single below finds only this run's mail
        ' among files left by earlier runs.
        Dim strSubject As String = "SMS TEST " & Guid.NewGuid.ToString("N").ToUpper
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "smsattach.txt")
        File.WriteAllText(strFile, "attached")

        Dim modtd As New modStandard.modStandard
        prcRun(Sub() modtd.prcLodSchedulerEmail(strFile, strSubject))

        ' Single fails the test if no delivered file, or more than one, contains the subject.
        Dim strMail As String = Directory.GetFiles(strMailDir).Select(Function(f) File.ReadAllText(f)).Single(Function(s) s.Contains(strSubject))
        Assert.Contains("sharma@example.com", strMail)
        Assert.Contains("patel@example.com", strMail)
        Assert.Contains("smsattach.txt", strMail)
    End Sub

    <Fact>
    Public Sub frmSendSMS_CallsGatewayLinkForEachPickedNumber()
        Dim modtd As New modStandard.modStandard
        ' The expected paths show the message URL-encoded, with a space as %20 and an ampersand as
        ' %26, and one call per picked number in pick order.
        Dim lstUrls As List(Of String) = MailJobsTests.fnGatewayUrls(Sub() prcRun(Sub() modtd.SendSMS(), "txtMessage", "Paid 50 & thanks"))

        Assert.Equal({"/sms?to=9800000001&text=Paid%2050%20%26%20thanks&sender=PP",
                      "/sms?to=9800000011&text=Paid%2050%20%26%20thanks&sender=PP",
                      "/sms?to=9800000002&text=Paid%2050%20%26%20thanks&sender=PP"}, lstUrls.ToArray())
    End Sub

End Class
