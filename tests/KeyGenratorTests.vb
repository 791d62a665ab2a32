Imports System.IO
Imports System.Reflection
Imports Xunit

''' <summary>
''' J07: KeyGenrator over the licence service LibBLPP.clsBLSerial, whose stand-in refuses every
''' serial and key: the form reports the refusal and no key is made.
''' </summary>
Public Class KeyGenratorTests

#Region "   Helpers "
    Private Shared Function fnControl(Of T As Control)(ByVal frm As Form, ByVal strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>
    ''' Runs the action while a Timer answers each modal form once: a file dialog gets strFile as
    ''' its file name (Mono's dialog: the last plain ComboBox) and its Open/Save button pressed, any other (a message box) is closed and its
    ''' texts kept in the list returned.
    ''' </summary>
    Private Shared Function fnRunModal(ByVal prcAction As Action, ByVal strFile As String) As List(Of String)
        Dim lstShown As New List(Of String)
        Dim lstSeen As New List(Of Form)
        Using tmr As New Timer With {.Interval = 200}
            AddHandler tmr.Tick, Sub()
                                     For Each frm As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If frm.Modal AndAlso Not lstSeen.Contains(frm) Then
                                             lstSeen.Add(frm)
                                             Dim cmbFile As ComboBox = frm.Controls.OfType(Of ComboBox)().LastOrDefault(Function(cmb) cmb.GetType() Is GetType(ComboBox))
                                             If cmbFile IsNot Nothing Then
                                                 cmbFile.Text = strFile
                                                 frm.Controls.OfType(Of Button)().First(Function(btn) btn.Text = "Open" OrElse btn.Text = "Save").PerformClick()
                                             Else
                                                 For Each fld As FieldInfo In frm.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
                                                     If fld.FieldType Is GetType(String) Then lstShown.Add(CStr(fld.GetValue(frm)))
                                                 Next
                                                 frm.DialogResult = DialogResult.OK
                                             End If
                                         End If
                                     Next
                                 End Sub
            tmr.Start()
            prcAction()
        End Using
        Return lstShown
    End Function
#End Region

    <Fact>
    Public Sub J07_LoadAndCreateKeyAreRefusedThroughTheFormsErrorPath()
        Dim strFile As String = Path.GetFullPath("J07serial.xml")
        File.WriteAllText(strFile, "<Customer><Name>Asha Traders</Name><Address>Pune</Address><Phone>020-1234</Phone><Email>asha@example.com</Email><website>example.com</website><Serial>QUJDLTIwMjQwNDAx</Serial></Customer>")
        Using frm As New PPLicenceGenrator.KeyGenrator
            frm.Show()
            ' The file is read, then the licence service refuses its serial, so no field is shown.
            Dim lstShown As List(Of String) = fnRunModal(Sub() fnControl(Of Button)(frm, "btnLoadFile").PerformClick(), strFile)
            Assert.Contains(lstShown, Function(str) str IsNot Nothing AndAlso str.Contains("Unable to Convert serial Key."))
            Assert.Equal("", fnControl(Of TextBox)(frm, "txtName").Text)
            Assert.Equal("", fnControl(Of TextBox)(frm, "txtSerial").Text)

            ' A serial typed in is refused too: no key and no key file dialog, only the error box.
            fnControl(Of TextBox)(frm, "txtSerial").Text = "QUJDLTIwMjQwNDAx"
            lstShown = fnRunModal(Sub() fnControl(Of Button)(frm, "Button1").PerformClick(), strFile)
            Assert.Contains(lstShown, Function(str) str IsNot Nothing AndAlso str.Contains("Unable to decrypt serial."))
            Assert.Equal("", fnControl(Of TextBox)(frm, "txtKey").Text)
        End Using
    End Sub

    <Fact>
    Public Sub J07_KeyForStartHoldsNoKeyAndTheRefusedLicenceRecordIsReported()
        Dim strFile As String = Path.GetFullPath("J07key.xml")
        File.Delete(strFile)
        Using frm As New PPLicenceGenrator.KeyGenrator
            frm.Show()
            fnControl(Of TabControl)(frm, "Tab").SelectedIndex = 1
            fnControl(Of Control)(frm, "txtStart").Text = "25"
            Dim lstShown As List(Of String) = fnRunModal(Sub() fnControl(Of Button)(frm, "Button2").PerformClick(), strFile)
            Assert.Contains(lstShown, Function(str) str IsNot Nothing AndAlso str.Contains("The licence service refused the licence record."))
        End Using
        ' The service made neither key nor serial, so the file holds both empty.
        Dim xmlKey As XElement = XElement.Load(strFile)
        Assert.Equal("", xmlKey.Element("key").Value)
        Assert.Equal("", xmlKey.Element("Serial").Value)
    End Sub

End Class
