' A modal dialog that gives a saved report a name and files it into a report set, either one
' picked from a combo box or a new set typed into a text box. The main constructor takes the
' caller's modStandard instance, menu tag, instance and selection table, and fills the set list.
' If the passed set menu has a checked item, the constructor locks the name to that item and keeps
' the item's Tag in intId. On OK, PrcSave runs fnValidateData (which calls fnCheckExists), then
' modtd.prcSaveReportSet, then fnSaveReportSet. The dialog closes with OK only when PrcSave
' returns True.
Option Explicit On
Imports LibBLPP

Public Class frmReportNameDialog
    ''' <summary>
    ''' prcFillReportSet, fnGetReportSetDtl and fnCheckExists each assign a new instance here before
    ''' use, so no state carries over between those calls.
    ''' </summary>
    Dim clsBl As clsBLReportSet
    Dim clsBlReportSet As clsBLReportSet
    ''' <summary>
    ''' The parameterised constructor replaces this with the caller's instance, which supplies the
    ''' database name, message captions and user id; the parameterless constructor keeps the fresh
    ''' one.
    ''' </summary>
    Dim modtd As New modStandard
    Dim Ml As libMessages.Personalpack.Messages.clsMessages
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If PrcSave() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Dim intReportName As Integer
    Dim strMenuTag As String
    Dim strInstance As String
    Dim dtSelection As DataTable
    Dim clsmsg As libMessages.Personalpack.Messages.clsMessages
    ''' <summary>
    ''' Zero means a new report name. Otherwise it holds the Tag of the checked set menu item, which
    ''' skips the name-exists check and is passed to both save calls.
    ''' </summary>
    Dim intId As Integer
#Region "declaration"
    ''' <summary>
    ''' Parallel arrays that fnValidateData passes to clsMessages: the label, value and type of each
    ''' field that fnIsValidForm checks.
    ''' </summary>
    Dim strLabel(2) As String
    Dim strValue(2) As String
    Dim intType(2) As Integer
    Dim strMsg As String
#End Region
    Public Sub New(ByVal clsMod As modStandard, ByVal strMenuTag As String, ByVal strInstance As String, ByVal dtSelection As DataTable, ByVal tsmSetlist As ToolStripMenuItem)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        modtd = clsMod
        Me.strMenuTag = strMenuTag
        Me.strInstance = strInstance
        Me.dtSelection = dtSelection
        prcFillReportSet()

        intId = 0
        Dim strText As String = ""
        Dim blnChecked As Boolean
        With tsmSetlist
            ' Only the first checked item counts; Exit For stops the scan there.
            For intI As Integer = 0 To .DropDownItems.Count - 1
                If CType(.DropDownItems(intI), ToolStripMenuItem).Checked = True Then
                    blnChecked = True
                    intId = CInt(.DropDownItems(intI).Tag)
                    strText = .DropDownItems(intI).Text
                    Exit For
                End If
            Next
        End With

        ' With nothing checked, the name stays editable and intId stays 0.
        If blnChecked = True Then
            txtReportName.Enabled = False
            txtReportName.Text = strText
        End If

    End Sub

    Private Sub prcFillReportSet()
        Try
            clsBl = New LibBLPP.clsBLReportSet
            Dim dtReportSet As DataTable
            Dim drNew As DataRow

            'begin populate the report set combobox
            With clsBl
                .DBName = modtd.pbstrDataBase
                dtReportSet = .fnGetReportSet()
            End With

            ' Adds a sentinel row with RS_Id -1 after the stored sets. Selecting it means "new
            ' set", and it is preselected below so the dialog opens in that mode.
            drNew = dtReportSet.NewRow
            drNew("RS_Name") = "Create New Report Set..."
            drNew("RS_Id") = "-1"
            dtReportSet.Rows.Add(drNew)
            With cmbReportSet
                .DataSource = dtReportSet
                .DisplayMember = "RS_Name"
                .ValueMember = "RS_Id"
                .SelectedIntValue = -1
            End With

        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    Private Sub cmbReportSet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbReportSet.SelectedIndexChanged
        Try
            ' The new-set name box is shown only while the sentinel row is selected.
            txtReportSet.Visible = (cmbReportSet.SelectedValue = -1)
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub
    Function fnValidateData() As Boolean
        Ml = New libMessages.Personalpack.Messages.clsMessages
        Dim blnValidate As Boolean = True
        With Ml
            '----------------| Assign values for validation |-------------------
            strLabel(0) = lblPrompt.Text
            strValue(0) = txtReportName.Text
            intType(0) = 0
        
            ' Both branches use the same label; the value comes from the text box for a new set
            ' and from the combo text otherwise.
            If cmbReportSet.SelectedValue = -1 Then
                strLabel(1) = ReportSet.Text
                strValue(1) = txtReportSet.Text
                intType(1) = 0
            Else
                strLabel(1) = ReportSet.Text
                strValue(1) = cmbReportSet.Text
                intType(1) = 0
            End If
            
            '----------------| Validation |-----------------
            .Labels = strLabel
            .Values = strValue
            .Types = intType
            strMsg = .fnIsValidForm()

            ' An empty message means every field passed; any text is shown and validation stops.
            If strMsg <> "" Then
                MessageBox.Show(strMsg, modtd.pbstrValidation, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Return False
            Else
                blnValidate = True
            End If

            If blnValidate = True Then

                ' Rejects the sentinel's caption typed as a new set name, in any letter case, e.g.
                ' "CREATE NEW REPORT SET...".
                If txtReportSet.Text.ToLower() = "create new report set..." Then
                    MessageBox.Show(Ml.fnValidateReportSetName, modtd.pbstrValidation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                Else
                    If fnCheckExists() Then
                        Return False
                    Else

                        ' Only a new set name goes through fnValidateReportSet; an existing set
                        ' picked from the list is not checked again.
                        If cmbReportSet.SelectedIntValue = -1 Then
                            clsBlReportSet = New LibBLPP.clsBLReportSet

                            With clsBlReportSet
                                .DBName = modtd.pbstrDataBase
                                .Id = intId
                                If .fnValidateReportSet(txtReportSet.Text) = False Then
                                    MessageBox.Show(Ml.fnValidateReportSet, modtd.pbstrValidation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Return False
                                End If
                            End With
                        End If

                    End If
                End If
            End If
            Return blnValidate
        End With
    End Function
    Private Function PrcSave() As Boolean
        Try
            Ml = New libMessages.Personalpack.Messages.clsMessages
            Dim blnSave As Boolean = False
            If fnValidateData() Then
                ' The report is saved through modtd first, and only if that succeeds is it added
                ' to the chosen set. Each failure shows the not-saved message.
                If modtd.prcSaveReportSet(intId, txtReportName.Text, strMenuTag, strInstance, dtSelection) Then
                    blnSave = fnSaveReportSet(intId)
                    If blnSave Then
                        MessageBox.Show(Ml.fnReportNameSavedSuccessfully(), modtd.pbstrConfirmation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show(Ml.fnRecordNotSave(), modtd.pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Else
                    blnSave = False
                    MessageBox.Show(Ml.fnRecordNotSave(), modtd.pbstrErrorCaption, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
                ' Returns only on the validated path. When validation fails, control falls through
                ' to Return False, which leaves the dialog open.
                Return blnSave
            End If
        Catch ex As Exception
            ' Any exception is reported through prcHandleErrors, and the method then returns
            ' False.
            modtd.prcHandleErrors(ex)
        End Try
        Return False
    End Function
    Private Function fnSaveReportSet(ByVal intDtlID As Integer) As Boolean
        clsBlReportSet = New LibBLPP.clsBLReportSet

        With clsBlReportSet
            Dim dtRs As DataTable
            Dim intCntRs As Integer
            Dim strRsName As String
            ' An existing set keeps its RS_Id; a new set uses Id 0 and takes its name from the
            ' text box.
            If cmbReportSet.SelectedValue <> -1 Then
                .Id = CInt(cmbReportSet.SelectedValue)
                strRsName = cmbReportSet.Text
            Else
                .Id = 0
                strRsName = txtReportSet.Text
            End If

            ' fnGetReportSetDtl returns a table with no columns when its lookup throws, so zero
            ' columns marks a failed load. A table with columns but no rows is just an empty set.
            dtRs = fnGetReportSetDtl(.Id)
            If dtRs.Columns.Count = 0 Then
                Return False
            End If
            ' OrderNo puts the report after the existing entries: 3 rows give 4, and an empty set
            ' gives 1.
            If dtRs.Rows.Count > 0 Then
                intCntRs = dtRs.Rows.Count + 1
            Else
                intCntRs = 1
            End If

            Dim drRs As DataRow
            drRs = dtRs.NewRow
            drRs("ID") = .Id
            ' HID links the mapping row to the report, using the intId that PrcSave passes in.
            drRs("HID") = intDtlID
            drRs("OrderNo") = intCntRs
            drRs("Name") = txtReportName.Text
            dtRs.Rows.Add(drRs)

            .DBName = modtd.pbstrDataBase
            .Name = strRsName
            .User = modtd.pbIntUserId
            ' The whole table, existing rows plus the new one, is passed as the set's mapping.
            .Mapping = dtRs
            If .fnSaveReportSet(True) Then
                Return True
            Else
                Return False
            End If

        End With

    End Function
    ''' <summary>
    ''' Errors are handled and swallowed, so callers get an empty DataTable instead of an exception.
    ''' </summary>
    Public Function fnGetReportSetDtl(ByVal intID As Integer) As DataTable
        Dim dt As New DataTable
        Try
            clsBl = New LibBLPP.clsBLReportSet
            With clsBl
                .DBName = modtd.pbstrDataBase
                .Id = intID

                dt = .fnGetReportSetDetails()

            End With
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
        Return dt
    End Function
    Public Function fnCheckExists() As Boolean
        clsBl = New LibBLPP.clsBLReportSet
        clsmsg = New libMessages.Personalpack.Messages.clsMessages
        ' Only new names (intId 0) are checked for duplicates, matched on name together with the
        ' menu tag.
        If intId = 0 Then
            With clsBl
                .DBName = modtd.pbstrDataBase
                .Name = txtReportName.Text
                .MenuTag = strMenuTag

                If .fnReportHdrExists = True Then
                    MessageBox.Show(clsmsg.fnReportNameExists(), modtd.pbstrValidation, MessageBoxButtons.OK, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1)
                    Return True
                Else
                    Return False
                End If
            End With
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' The designer constructor sets none of the report fields and leaves modtd as a fresh
    ''' instance.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Auto handles form size resizing based on windows monitor display settings.
    ''' </summary>
    ''' <param name="WindowsForm">Pass in Me for current instance of the form</param>
    ''' <remarks></remarks>
    Public Sub ScaleForm(ByVal WindowsForm As Form)
        Using G As Graphics = WindowsForm.CreateGraphics
            Dim intSize As Single = 1
            Dim fltScaleSize As Single

            ' The factor is DpiX over the 96 DPI baseline, e.g. 144 DPI gives 1.5.
            If G.DpiX > 96 Then
                fltScaleSize = G.DpiX / 96
            End If

            ' Scales only while the current auto-scale dimensions still equal the designed ones.
            If WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions Then
                WindowsForm.Scale(fltScaleSize)
            End If
        End Using
    End Sub

    Private Sub frmReportNameDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Using grp As Graphics = Me.CreateGraphics
            ' Calls ScaleForm only above 96 DPI, the same case in which ScaleForm computes a
            ' factor.
            If grp.DpiX > 96 Then
                ScaleForm(Me)
            End If
        End Using
    End Sub
End Class
