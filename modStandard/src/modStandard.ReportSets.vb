' Saves and restores the state of report forms as named report sets, plus a few helpers for PDF
' output and string handling. Additem builds the settings table one control at a time, with
' columns Control, Value, StartDate, EndDate and Order. prcSaveReportSet sends that table to the
' report-set business object together with the global database, company and user.
' fnGetRecorSetName prompts for a name not yet used for the menu tag. PrcApplySetting later walks
' such a table and pushes each value back into the control of the same name on a form, using
' reflection for grids.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Reporting.WinForms
Imports System.Reflection

Imports System.Data.OleDb
Imports System.Data.SqlClient

Imports System.Security.Cryptography
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Net.Mail
Imports System.Data

Partial Public Class modStandard

#Region "Procedures"

    ''' <summary>
    ''' Sets the PDF printer object up for unattended saving. If the printer is stopped, it is
    ''' started without processing queued jobs, and a failed start shows a message and returns
    ''' False. Any exception also returns False, so the caller only learns whether setup succeeded.
    ''' </summary>
    Public Function prcSetServerPdfCreaterProp(ByVal strAutoSavePath As String) As Boolean
        Try
            Dim objPdfCreator As PDFCreator.clsPDFCreator = New PDFCreator.clsPDFCreator
            With objPdfCreator
                If .cPrinterStop Then
                    If Not .cStart("/NoProcessingAtStartup", False) Then
                        MessageBox.Show("Can't initialize PDFCreator.", pbstrNotification, MessageBoxButtons.OK)
                        Return False
                    End If
                End If
                ' All five autosave options are assigned before cSaveOptions stores them. Files go
                ' to strAutoSavePath and are named from the "<Title>" placeholder rather than a
                ' fixed name.
                .cOption("UseAutosave") = 1
                .cOption("UseAutosaveDirectory") = 1
                .cOption("AutosaveDirectory") = strAutoSavePath
                .cOption("AutosaveFilename") = "<Title>"
                .cOption("AutosaveFormat") = 0
                .cSaveOptions()
            End With
            ' Drops the reference and forces a collection, with finalizers run, so the object is
            ' released before the method returns.
            objPdfCreator = Nothing
            GC.Collect()
            GC.WaitForPendingFinalizers()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Joins the "Date" value of every checked item, in checked order, as dd-MMM-yyyy text
    ''' separated by commas. Each checked item must be a DataRowView, or the CType throws.
    ''' </summary>
    Public Function prcListBox(ByVal lst As CheckedListBox) As String
        Dim dtDate As DateTime
        Dim drv As DataRowView
        Dim strDates As String
        For i As Integer = 0 To lst.CheckedItems.Count - 1
            With Bl
                drv = CType(lst.CheckedItems(i), DataRowView)
                dtDate = CDate(drv("Date"))
                strDates = strDates & "," & Format(dtDate, "dd-MMM-yyyy")
            End With
        Next
        ' Each pass prepends a comma, giving ",A,B", so Mid from position 2 yields "A,B". With
        ' nothing checked, strDates stays Nothing, which compares equal to "", and Nothing is
        ' returned.
        If strDates <> "" Then strDates = Mid(Trim(strDates), 2)
        Return strDates
    End Function

    ''' <summary>
    ''' Appends one settings row for a control. The table must already have the Control, Value,
    ''' StartDate, EndDate and Order columns. Order defaults to 0 and both date flags to False.
    ''' </summary>
    Public Sub Additem(ByRef dt As DataTable, ByVal strControlName As String, ByVal strValue As String, Optional ByVal blnSDate As Boolean = False, Optional ByVal blnEDate As Boolean = False, Optional ByVal intOrder As Integer = 0)
        Dim dr As DataRow = dt.NewRow
        dr("Control") = strControlName
        dr("Value") = IIf(IsDBNull(strValue), "", strValue)
        dr("StartDate") = blnSDate
        dr("EndDate") = blnEDate
        dr("Order") = intOrder
        dt.Rows.Add(dr)
    End Sub

    ''' <summary>
    ''' Applies each settings row to the control of that name on f. The match is on the exact
    ''' runtime type name, so a control whose type subclasses a listed type hits no Case and is left
    ''' unchanged. blnIsRepSet switches EntityWithGroup controls to their auto-select properties.
    ''' </summary>
    Public Sub PrcApplySetting(ByRef dt As DataTable, ByRef f As Form, Optional ByVal blnIsRepSet As Boolean = False)
        Dim strControl, strValue As String
        Dim blnSDate, blnEDate As Boolean
        For i As Integer = 0 To dt.Rows.Count - 1
            With dt.Rows(i)
                ' These conversions sit outside the Try, so a DBNull in any of the four columns
                ' throws out of the whole loop instead of skipping the row.
                strControl = CStr(.Item("Control"))
                strValue = CStr(.Item("Value"))
                blnSDate = CBool(.Item("StartDate"))
                blnEDate = CBool(.Item("EndDate"))
                Try
                    ' The search includes nested child controls and takes the first match. When no
                    ' control has the name, indexing the empty array throws, and the Catch skips
                    ' only this row.
                    Dim ctl As Control = f.Controls.Find(strControl, True)(0)
                    Select Case ctl.GetType().ToString()
                        Case GetType(DateTimePicker).ToString()
                            CType(ctl, DateTimePicker).Value = CDate(strValue)
                        Case GetType(RadioButton).ToString()
                            CType(ctl, RadioButton).Checked = CBool(strValue)
                        Case GetType(CheckBox).ToString()
                            CType(ctl, CheckBox).Checked = CBool(strValue)
                        Case GetType(TextBox).ToString()
                            CType(ctl, TextBox).Text = strValue
                        Case GetType(TalvaDor.VTextBox).ToString()
                            CType(ctl, TalvaDor.VTextBox).Text = strValue
                        Case GetType(ComboBox).ToString()
                            CType(ctl, ComboBox).Text = strValue
                        Case GetType(TalvaDor.CheckedAllSelective).ToString()
                            With CType(ctl, TalvaDor.CheckedAllSelective)
                                ' An empty value leaves the control as it is. Otherwise the combo
                                ' is moved to index 1 before the names are checked.
                                If strValue <> "" Then
                                    .Cmb.SelectedIndex = 1
                                    .prcSetChkAllNames(strValue)
                                End If
                            End With
                        Case GetType(TalvaDor.EntityWithGroup).ToString()
                            With CType(ctl, TalvaDor.EntityWithGroup)
                                If blnIsRepSet Then
                                    .AutoSelete = True
                                    ' The strSETREPID marker routes the value to entity IDs and
                                    ' strSETREPGrp to group IDs, with the marker removed. Without
                                    ' either marker, the same string is given to both.
                                    If strValue.Contains(strSETREPID) Then
                                        .AutoSelectEntityIDs = Replace(strValue, strSETREPID, "")
                                    ElseIf strValue.Contains(strSETREPGrp) Then
                                        .AutoSelectGroupIDs = Replace(strValue, strSETREPGrp, "")
                                    Else
                                        .AutoSelectGroupIDs = strValue
                                        .AutoSelectEntityIDs = strValue
                                    End If
                                Else
                                    If strValue <> "" Then
                                        ' Outside report-set mode, the IDs are checked directly in
                                        ' the control's lists.
                                        If strValue.Contains(strSETREPID) Then
                                            .Cmb.SelectedIndex = 1
                                            .prcSetChkAllNames(Replace(strValue, strSETREPID, ""))
                                            strValue = Trim(Replace(strValue, strSETREPID, ""))
                                            ' Drops the first two and last three characters before
                                            ' splitting on "' ,'". For example, "xx1' ,'2yyy"
                                            ' (length 11) becomes "1' ,'2", which splits into "1"
                                            ' and "2".
                                            strValue = Mid(Trim(strValue), 3, strValue.Length - 5)
                                            Dim arrIds As Object = Split(strValue, "' ,'")
                                            Dim j, k As Integer
                                            Dim ds As DataSet = .DataSource
                                            ' For each ID, the code finds the first row of table 1
                                            ' whose column 3 equals it, then checks the list item
                                            ' whose text equals that row's column 0. If no item
                                            ' has that text, FindStringExact gives -1,
                                            ' SetItemChecked throws, and the rest of this row is
                                            ' skipped.
                                            For k = 0 To UBound(arrIds)
                                                If ds IsNot Nothing Then
                                                    If ds.Tables(1).Rows.Count > 0 Then
                                                        For j = 0 To ds.Tables(1).Rows.Count - 1
                                                            If ds.Tables(1).Rows(j)(3) = arrIds(k) Then
                                                                Dim intIndex As Integer = .ChkLst.FindStringExact(ds.Tables(1).Rows(j)(0).ToString())
                                                                .ChkLst.SetItemChecked(intIndex, True)
                                                                Exit For
                                                            End If
                                                        Next
                                                    End If
                                                End If
                                            Next
                                        ElseIf strValue.Contains(strSETREPGrp) Then
                                            ' Follows the same steps as the entity branch, but
                                            ' uses table 0, ID column 1 and the group list. This
                                            ' branch does not call prcSetChkAllNames.
                                            .CmbGroup.SelectedIndex = 1
                                            strValue = Trim(Replace(strValue, strSETREPGrp, ""))
                                            strValue = Mid(Trim(strValue), 3, strValue.Length - 5)
                                            Dim arrIds As Object = Split(strValue, "' ,'")
                                            Dim j, k As Integer
                                            Dim ds As DataSet = .DataSource
                                            For k = 0 To UBound(arrIds)
                                                If ds IsNot Nothing Then
                                                    If ds.Tables(0).Rows.Count > 0 Then
                                                        For j = 0 To ds.Tables(0).Rows.Count - 1
                                                            If ds.Tables(0).Rows(j)(1) = arrIds(k) Then
                                                                Dim intIndex As Integer = .ChkLstGroup.FindStringExact(ds.Tables(0).Rows(j)(0).ToString())
                                                                .ChkLstGroup.SetItemChecked(intIndex, True)
                                                                Exit For
                                                            End If
                                                        Next
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                End If
                            End With
                        Case GetType(TalvaDor.CriteriaBuilder).ToString()
                            With CType(ctl, TalvaDor.CriteriaBuilder)
                                ' Clearing first keeps earlier criteria from combining with the
                                ' restored ones.
                                .Clear()
                                .prcAutoSetCB(strValue)
                            End With
                        Case GetType(TalvaDor.AutoCombo).ToString()
                            CType(ctl, TalvaDor.AutoCombo).Text = strValue
                        Case GetType(DataGridView).ToString()
                            Dim arrSetting As Object
                            Dim strPreMethod, strPart1, strPart3, strPart2, strPostMethod As String
                            Dim objArgs(1) As Object
                            Dim objGridArgs(2) As Object
                            Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
                            Dim formType As Type = f.GetType()
                            ' The value is "pre©part1©part2©part3©post". With fewer than three
                            ' parts, this row is skipped and later rows are still applied.
                            ' Three or four parts throw on the missing index, and only this row is
                            ' skipped.
                            arrSetting = Split(strValue, "©")
                            If UBound(arrSetting) < 2 Then
                                Continue For
                            End If
                            strPreMethod = CStr(arrSetting(0))
                            If Trim(strPreMethod) <> "" Then
                                objArgs(0) = Nothing
                                objArgs(1) = Nothing
                                ' The method is looked up by name on the form's own type, public
                                ' or not. It is invoked with two Nothing arguments, so it must
                                ' take exactly two parameters.
                                formType.GetMethod(strPreMethod, flags).Invoke(f, objArgs)
                            End If
                            strPart1 = CStr(arrSetting(1))
                            strPart2 = CStr(arrSetting(2))
                            strPart3 = CStr(arrSetting(3))
                            strPostMethod = CStr(arrSetting(4))
                            ' The form's prcCallFromApplySetting gets the grid, then part 2, then
                            ' part 1, in that order. The pre method has already run by this point.
                            objGridArgs(0) = CType(ctl, DataGridView)
                            objGridArgs(1) = strPart2
                            objGridArgs(2) = strPart1
                            formType.GetMethod("prcCallFromApplySetting", flags).Invoke(f, objGridArgs)
                            ' Reuses the two-Nothing argument array. If the post method name is
                            ' not found, GetMethod returns Nothing and the call throws after the
                            ' grid has already been updated, and the Catch then skips the row.
                            formType.GetMethod(strPostMethod, flags).Invoke(f, objArgs)
                    End Select
                Catch ex As Exception
                    Continue For
                End Try
            End With
        Next
    End Sub

    ''' <summary>
    ''' intId is sent in with the other values and read back from .Id after the save, so the
    ''' caller's variable holds whatever ID the business object ends up with. The database, company
    ''' and user come from the pb globals, not from parameters.
    ''' </summary>
    Public Function prcSaveReportSet(ByRef intId As Integer, ByVal strName As String, ByVal strMenuTag As String, ByVal strInstrance As String, ByVal dtReportDtl As DataTable) As Boolean
        Dim objReportSet As New LibBLPP.clsBLReportSet
        Dim blnResult As Boolean
        With objReportSet
            .Id = intId
            .DBName = pbstrDataBase
            .CompanyID = pbIntCompanyId
            .MenuTag = strMenuTag
            .Instance = strInstrance
            .User = pbstrUserName
            .Name = strName
            .ReportDtlsDt = dtReportDtl
            blnResult = .fnSaveReportDtls()
            intId = .Id
        End With
        Return blnResult
    End Function

    ''' <summary>
    ''' Shows the input dialog until the entered name does not already exist for this database and
    ''' menu tag. A taken name shows a message and prompts again. Cancelling, or any result other
    ''' than OK, returns "", and Using disposes the dialog on every return.
    ''' </summary>
    Public Function fnGetRecorSetName(ByVal strMenutag As String) As String
        Dim objReportSet As New LibBLPP.clsBLReportSet
        Using frmInput As New frmInputDialog("Create new record set", "Record Set", False, "Please Enter valid data")
        Dim blnValid As Boolean = False
        Dim objMessages As New libMessages.Personalpack.Messages.clsMessages
        Do While Not blnValid
            If Not frmInput.ShowDialog() = DialogResult.OK Then Return ""
            With objReportSet
                .DBName = pbstrDataBase
                ' The same business object is reused for every attempt, and only the database,
                ' name and menu tag are set before the existence check.
                .Name = frmInput.Result
                .MenuTag = strMenutag
                If .fnReportHdrExists() Then
                    MessageBox.Show(objMessages.fnReportNameExists(), pbstrValidation, MessageBoxButtons.OK, MessageBoxIcon.Asterisk, MessageBoxDefaultButton.Button1)
                Else
                    blnValid = True
                    Return frmInput.Result
                End If
            End With
        Loop
        End Using
        Return ""
    End Function

    ''' <summary>
    ''' Returns the last character, for example "abc" gives "c". Empty or Nothing input is returned
    ''' unchanged.
    ''' </summary>
    Public Function fnGetLastChar(ByVal strString As String) As String
        Try
            If strString <> "" Then strString = Right(strString, 1)
        Catch ex As Exception
        End Try
        Return strString
    End Function

    ''' <summary>
    ''' Returns the first character, for example "abc" gives "a". Empty or Nothing input is returned
    ''' unchanged.
    ''' </summary>
    Public Function fnGetStartChar(ByVal strString As String) As String
        Try
            If strString <> "" Then strString = Left(strString, 1)
        Catch ex As Exception
        End Try
        Return strString
    End Function

    ''' <summary>
    ''' Hands the table to the criteria builder as its field source, which is the list of fields it
    ''' offers.
    ''' </summary>
    Public Sub FillColumnsInCBForRepSet(ByVal cb As TalvaDor.CriteriaBuilder, ByVal dt As DataTable)
        With cb
            .FieldDataSource = dt
        End With
    End Sub

#End Region


End Class
