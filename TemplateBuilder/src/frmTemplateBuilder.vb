' Lets the user turn the columns of an existing DataGridView into a saved report template, with
' width, wrap, display index, visibility and caption for each column, plus a paper size and
' orientation. The caller sets the public properties (DBName, RepName, Template, Edit, Datagridv,
' TemplateSys, RepTitle) before showing the form, because the Load handler reads them. On Load,
' prcLoad fetches the stored template and builds the editable column table, then loadPaperList
' fills the paper list and applies any saved paper size and orientation. prcSave validates the
' name and title, then calls fnEdit or fnSave depending on Edit, each going through a newly
' created clsTemplateBuilder.
Imports libMessages.Personalpack
Imports modStandard.modStandard
Imports LibDLPP.clsTransaction

Public Class frmTemplateBuilder

    ''' <summary>
    ''' Helper object passed to the constructor. It supplies the database connection, the message
    ''' box captions, grid formatting and error logging, so every other method depends on it.
    ''' </summary>
    Private clsmod As modStandard.modStandard
    Private clsm As Messages.clsMessages
    Private clsTemp As clsTemplateBuilder
    ''' <summary>
    ''' A bound of 2 gives three slots each; fnValidateData fills slot 0 for the template name and
    ''' slot 1 for the report title.
    ''' </summary>
    Dim strLabel(2), strValue(2) As String
    Dim intType(2) As Integer
    ''' <summary>
    ''' Holds the table the caller passed in through TemplateSys, copied before prcLoad overwrites
    ''' dttempSys with the fetched table. loadPaperList reads the saved paper size and orientation
    ''' from its first row.
    ''' </summary>
    Dim dtpsizeorien As DataTable
    ''' <summary>
    ''' Selects between updating an existing template (fnEdit) and inserting a new one (fnSave), and
    ''' decides whether txtName starts filled.
    ''' </summary>
    Dim blnEdit As Boolean
    ''' <summary>
    ''' Source grid whose columns are listed in dgvdtl by fnFormDt.
    ''' </summary>
    Dim dgv As DataGridView

    Public Property Edit() As Boolean
        Get
            Return blnEdit
        End Get
        Set(ByVal value As Boolean)
            blnEdit = value
        End Set
    End Property

    Public Property Datagridv() As DataGridView
        Get
            Return dgv
        End Get
        Set(ByVal value As DataGridView)
            dgv = value
        End Set
    End Property

    ''' <summary>
    ''' dttempSys starts as the caller's TemplateSys table; after prcLoad it holds the third table
    ''' returned by fnGetTemplate.
    ''' </summary>
    Dim dttemplate, dttemphdr, dttempSys As DataTable

    Public Property TemplateDt() As DataTable
        Get
            Return dttemplate
        End Get
        Set(ByVal value As DataTable)
            dttemplate = value
        End Set
    End Property

    Public Property TemplateHdr() As DataTable
        Get
            Return dttemphdr
        End Get
        Set(ByVal value As DataTable)
            dttemphdr = value
        End Set
    End Property

    Public Property TemplateSys() As DataTable
        Get
            Return dttempSys
        End Get
        Set(ByVal value As DataTable)
            dttempSys = value
        End Set
    End Property

    Dim intcolwidth As Integer
    Public Property ColWidth() As Integer
        Get
            Return intcolwidth
        End Get
        Set(ByVal value As Integer)
            intcolwidth = value
        End Set
    End Property

    Dim blnwrap As Boolean
    Public Property Wrap() As Boolean
        Get
            Return blnwrap
        End Get
        Set(ByVal value As Boolean)
            blnwrap = value
        End Set
    End Property

    Dim strcolname As String
    Public Property Colname() As String
        Get
            Return strcolname
        End Get
        Set(ByVal value As String)
            strcolname = value
        End Set
    End Property

    Dim intdisindex As Integer
    Public Property DisIndex() As Integer
        Get
            Return intdisindex
        End Get
        Set(ByVal value As Integer)
            intdisindex = value
        End Set
    End Property

    Dim blnvisible As Boolean
    Public Property Visible1() As Boolean
        Get
            Return blnvisible
        End Get
        Set(ByVal value As Boolean)
            blnvisible = value
        End Set
    End Property

    Dim strcaption As String
    Public Property Caption() As String
        Get
            Return strcaption
        End Get
        Set(ByVal value As String)
            strcaption = value
        End Set
    End Property

    Dim intTempId As Integer
    Public Property TemplateId() As Integer
        Get
            Return intTempId
        End Get
        Set(ByVal value As Integer)
            intTempId = value
        End Set
    End Property

    Dim blnDefault As Boolean
    Public Property Defaultbln() As Boolean
        Get
            Return blnDefault
        End Get
        Set(ByVal value As Boolean)
            blnDefault = value
        End Set
    End Property

    Dim strRepname As String
    Public Property RepName() As String
        Get
            Return strRepname
        End Get
        Set(ByVal value As String)
            strRepname = value
        End Set
    End Property

    Dim strTemplate As String
    Public Property Template() As String
        Get
            Return strTemplate
        End Get
        Set(ByVal value As String)
            strTemplate = value
        End Set
    End Property

    Dim blnOrientation As Boolean
    Public Property Orientation() As Boolean
        Get
            Return blnOrientation
        End Get
        Set(ByVal value As Boolean)
            blnOrientation = value
        End Set
    End Property

    Dim blnSysde As Boolean
    Public Property Systemdefine() As Boolean
        Get
            Return blnSysde
        End Get
        Set(ByVal value As Boolean)
            blnSysde = value
        End Set
    End Property

    Dim strpapaersize As String
    Public Property Papersize() As String
        Get
            Return strpapaersize
        End Get
        Set(ByVal value As String)
            strpapaersize = value
        End Set
    End Property

    Dim strRepTitle As String
    Public Property RepTitle() As String
        Get
            Return strRepTitle
        End Get
        Set(ByVal value As String)
            strRepTitle = value
        End Set
    End Property

    Dim strDbName As String
    Public Property DBName() As String
        Get
            Return strDbName
        End Get
        Set(ByVal value As String)
            strDbName = value
        End Set
    End Property

    ''' <summary>
    ''' Works out the factor as DpiX / 96, so 120 DPI gives 1.25 and 144 DPI gives 1.5. The form is
    ''' scaled only when its AutoScaleDimensions equal its CurrentAutoScaleDimensions.
    ''' </summary>
    Public Sub ScaleForm(ByVal WindowsForm As Form)
        ' Declare a variable named ScaleFactor. Because the screen.dpix method always returns 
        ' 96, the ScaleFactor variable will always be 1 for standard resolution screens.
        Dim ScaleFactor As Single = 1.0!
        ' To create a graphics object from the form.
        Using ObjectGraphics As Graphics = WindowsForm.CreateGraphics()
            If (ObjectGraphics.DpiX > 96) Then
                'Get the scale factor from user DPI.
                ScaleFactor = ObjectGraphics.DpiX / 96
            End If
            If WindowsForm.AutoScaleDimensions = WindowsForm.CurrentAutoScaleDimensions() Then
                WindowsForm.Scale(ScaleFactor)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' ScaleForm is called only above 96 DPI. prcLoad must run before loadPaperList, because it
    ''' copies the caller's TemplateSys into dtpsizeorien, which loadPaperList reads.
    ''' </summary>
    Private Sub frmTemplateBuilder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Using graphicObject As Graphics = Me.CreateGraphics()
            If (graphicObject.DpiX > 96) Then
                ScaleForm(Me)
            End If
        End Using

        prcLoad()
        loadPaperList()
    End Sub

    ''' <summary>
    ''' Enter is turned into a Tab so it moves focus to the next control. F1 is swallowed. Escape
    ''' asks before discarding while Cancel is enabled and closes straight away otherwise. Returning
    ''' False on any exception lets the key go through normal handling.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        Try
            Select Case keyData
                Case Keys.Enter
                    SendKeys.Send("{Tab}")
                    Return True
                Case Keys.F1
                    Return True
                Case Keys.Escape
                    If tsbtnCancel.Enabled = True Then
                        prccancel()
                        Return True
                    Else
                        Me.Close()
                        Return True
                    End If
                Case Else
                    Return False
            End Select
        Catch
            Return False
        End Try
    End Function

    Sub prcLoad()
        clsTemp = New clsTemplateBuilder(clsmod.pbstrDataBase)
        Dim ds As DataSet = Nothing
        Try

            ' This copy must come before dttempSys is reassigned below, or the caller's saved
            ' paper size and orientation would be lost.
            dtpsizeorien = dttempSys

            Dim dt As DataTable
            Dim dthdr As DataTable
            With clsTemp
                .DBName = strDbName
                ' The returned DataSet is read by position: table 0 is the header, table 1 the
                ' template rows and table 2 the rows holding Td_Column and DCaption. If fewer
                ' tables come back, the exception is reported and logged, and the grid stays
                ' empty.
                ds = .fnGetTemplate(strRepname, strTemplate)
            End With

            dthdr = ds.Tables(0)
            dttemplate = ds.Tables(1)
            dttempSys = ds.Tables(2)
            dt = fnFormDt(dgv)

            ' For each listed column, scans every system row and copies DCaption where Td_Column
            ' matches. For example, Column "Qty" with a system row Td_Column "Qty" and DCaption
            ' "Quantity" gets Default Caption "Quantity". If several rows match, the last one
            ' wins; a column with no match keeps a null default caption.
            For intcount As Integer = 0 To dt.Rows.Count - 1
                For cntcount As Integer = 0 To dttempSys.Rows.Count - 1
                    If dt.Rows(intcount)("Column") = dttempSys.Rows(cntcount)("Td_Column") Then
                        dt.Rows(intcount)("Default Caption") = dttempSys.Rows(cntcount)("DCaption")
                    End If
                Next
            Next
            clsmod.prcFormatDgv(dgvdtl, dt, modStandard.modStandard.Allow.AllowTrue, modStandard.modStandard.Allow.AllowFalse, modStandard.modStandard.Allow.AllowTrue, True)
            ' Only Width, Wrap, Visible and Caption are editable. Index is hidden but stays in the
            ' bound table, so the display order is still saved.
            With dgvdtl
                .Columns("Column").ReadOnly = True
                .Columns("Width").ReadOnly = False
                .Columns("Wrap").ReadOnly = False
                .Columns("Index").Visible = False
                .Columns("Visible").Visible = True
                .Columns("Visible").ReadOnly = False
                .Columns("Caption").ReadOnly = False
                .Columns("Default Caption").ReadOnly = True
            End With
            If Not dt Is Nothing Then
                ' Picks the initial orientation from the column count: 9 columns give landscape
                ' and 8 give portrait. loadPaperList runs afterwards and overrides this when saved
                ' settings exist.
                If dt.Rows.Count > 8 Then
                    rbtLandscape.Checked = True
                ElseIf dt.Rows.Count <= 8 Then
                    rbtPotrait.Checked = True
                End If
            End If
            ' In new mode the name box starts empty, so the user must type a name for the new
            ' template.
            If blnEdit = True Then
                txtName.Text = strTemplate
            Else
                txtName.Text = ""
            End If
            txtreptitle.Text = strRepTitle
            If Not dthdr Is Nothing Then
                If dthdr.Rows.Count > 0 Then
                    ' A DBNull tmp_default is treated as unchecked.
                    chkDefault.Checked = IIf(IsDBNull(dthdr.Rows(0)("tmp_default")), 0, dthdr.Rows(0)("tmp_default"))
                End If
            End If


        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
            clsmod.WriteToErrorLog(ex.Message, ex.ToString, Me.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the form state into a new builder and returns the result of fnsaveTemplate. If an
    ''' exception occurs, it is reported and the function returns the Boolean default, False, so
    ''' prcSave shows its failure message.
    ''' </summary>
    Function fnSave() As Boolean
        clsTemp = New clsTemplateBuilder(clsmod.pbstrDataBase)

        Try
            With clsTemp
                .DBName = strDbName
                .RepName = strRepname
                .Template = txtName.Text
                .RepTitle = txtreptitle.Text
                ' Landscape is stored as Orientation False and portrait as True. This is the same
                ' mapping loadPaperList uses when it reads Tmp_Orientation back.
                If rbtLandscape.Checked = True Then
                    .Orientation = False
                Else
                    .Orientation = True
                End If
                .Defaultbln = chkDefault.Checked

                .Papersize = cmbPageSize.Text
                .Sysdefine = False
                ' Passes the table bound to dgvdtl, including the user's edits to width, wrap,
                ' visibility and caption.
                .TemplateDt = dgvdtl.DataSource

                fnSave = .fnsaveTemplate()
            End With

        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
            clsmod.WriteToErrorLog(ex.Message, ex.ToString, Me.Name)
        End Try
    End Function

    ''' <summary>
    ''' Same as fnSave, except that the typed name goes in UTempName and the name the form was
    ''' opened with goes in Template. This lets the existing template, found by its old name, be
    ''' renamed.
    ''' </summary>
    Function fnEdit() As Boolean
        clsTemp = New clsTemplateBuilder(clsmod.pbstrDataBase)
        Try
            With clsTemp
                .DBName = strDbName
                .RepName = strRepname
                .UTempName = txtName.Text
                .Template = strTemplate
                .RepTitle = txtreptitle.Text
                If rbtLandscape.Checked = True Then
                    .Orientation = False
                Else
                    .Orientation = True
                End If
                .Defaultbln = chkDefault.Checked
                .Papersize = cmbPageSize.Text
                .Sysdefine = False
                .TemplateDt = dgvdtl.DataSource
                fnEdit = .fnEditTemplate()
            End With
        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
            clsmod.WriteToErrorLog(ex.Message, ex.ToString, Me.Name)
        End Try
    End Function

    ''' <summary>
    ''' Builds one row per column of the given grid that is visible or tagged "Hidden". It stores
    ''' the bound field name, width, wrap flag, display index, visibility and header text. Default
    ''' Caption is left empty here for prcLoad to fill.
    ''' </summary>
    Function fnFormDt(ByVal dgv As DataGridView) As DataTable
        fnFormDt = Nothing
        If fnFormDt Is Nothing Then
            fnFormDt = New DataTable
            With fnFormDt.Columns
                If .Count = 0 Then
                    .Add("Column", GetType(System.String))
                    .Add("Width", GetType(System.Int32))
                    .Add("Wrap", GetType(System.Boolean))
                    .Add("Index", GetType(System.Int32))
                    .Add("Visible", GetType(System.Boolean))
                    .Add("Default Caption", GetType(System.String))
                    .Add("Caption", GetType(System.String))
                End If
            End With
        End If

        For intCount As Integer = 0 To dgv.Columns.Count - 1
            ' Columns that are neither visible nor tagged "Hidden" are left out of the template.
            If dgv.Columns(intCount).Tag = "Hidden" Or dgv.Columns(intCount).Visible = True Then
                Dim drData As DataRow = fnFormDt.NewRow
                With drData
                    ' Uses DataPropertyName, the bound data field, because prcLoad matches this
                    ' value against Td_Column.
                    .Item("Column") = dgv.Columns(intCount).DataPropertyName
                    .Item("Width") = dgv.Columns(intCount).Width

                    ' NotSet counts as no wrap, so Wrap is True only when the column's wrap mode
                    ' is explicitly True.
                    If dgv.Columns(intCount).DefaultCellStyle.WrapMode = DataGridViewTriState.False Or dgv.Columns(intCount).DefaultCellStyle.WrapMode = DataGridViewTriState.NotSet Then
                        .Item("Wrap") = False
                    ElseIf dgv.Columns(intCount).DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
                        .Item("Wrap") = True
                    End If
                    .Item("Index") = dgv.Columns(intCount).DisplayIndex
                    .Item("Visible") = dgv.Columns(intCount).Visible
                    .Item("Caption") = dgv.Columns(intCount).HeaderText

                End With
                ' The position is the grid column's index, which can exceed the current row count
                ' once columns have been skipped; DataRowCollection.InsertAt then appends. For
                ' example, columns 0 and 2 kept with column 1 skipped: column 2 is inserted at
                ' position 2 while one row exists, so it becomes row 1, and grid order is kept.
                fnFormDt.Rows.InsertAt(drData, intCount)
            End If
        Next

    End Function

    ''' <summary>
    ''' Hands the labels, values and types to clsMessages. A non-empty string from fnIsValidForm is
    ''' shown to the user and the function returns False.
    ''' </summary>
    Function fnValidateData() As Boolean
        clsm = New Messages.clsMessages
        With clsm
            Dim strErrmsg As String
            fnValidateData = True
            strLabel(0) = lblName.Text
            strValue(0) = txtName.Text
            intType(0) = 0
            strLabel(1) = lblti.Text
            strValue(1) = txtreptitle.Text
            intType(1) = 0

            .Labels = strLabel
            .Values = strValue
            .Types = intType

            strErrmsg = .fnIsValidForm
            If strErrmsg <> "" Then
                MessageBox.Show(strErrmsg, clsmod.pbstrValidation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False

            Else
                fnValidateData = True
            End If
        End With
    End Function

    ''' <summary>
    ''' Validation runs first, and nothing is saved if it fails. On success the form closes. On
    ''' failure it stays open so the user can retry.
    ''' </summary>
    Sub prcSave()
        clsTemp = New clsTemplateBuilder(clsmod.pbstrDataBase)
        Try
            If fnValidateData() = False Then Exit Sub
            If blnEdit = True Then
                If fnEdit() Then
                    ' fnEdit has replaced clsTemp with its own builder, so this sets Template on
                    ' the instance that did the save.
                    clsTemp.Template = txtName.Text
                    MessageBox.Show("Template Saved successfully", clsmod.pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Close()
                Else
                    MessageBox.Show("Failed To Save", clsmod.pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                If fnSave() Then
                    clsTemp.Template = txtName.Text

                    MessageBox.Show("Template Saved successfully", clsmod.pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.Close()
                Else
                    MessageBox.Show("Failed To Save", clsmod.pbstrNotification, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
            clsmod.WriteToErrorLog(ex.Message, ex.ToString, Me.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the paper sizes reported by a new PrintDocument's printer settings, keeping each name
    ''' with its RawKind. If none are reported, the combo shows a message and is disabled.
    ''' </summary>
    Sub loadPaperList()
        Dim pDoc As Printing.PrintDocument
        Dim dt As DataTable
        Try
            pDoc = New Printing.PrintDocument
            dt = New DataTable
            dt.Columns.Add("PaperName", GetType(System.String))
            dt.Columns.Add("RawKind", GetType(System.Int32))

            '// Get all supported paper sizes.
            For Each pkSize As Printing.PaperSize In pDoc.PrinterSettings.PaperSizes
                Dim newRow As DataRow = dt.NewRow
                newRow.Item("PaperName") = pkSize.PaperName
                newRow.Item("RawKind") = pkSize.RawKind
                dt.Rows.Add(newRow)
            Next

            '//check if search is successful
            If (dt.Rows.Count = 0) Then
                cmbPageSize.Text = "Prinetr not connected"
                cmbPageSize.Enabled = False
            Else
                '//Fill paper size dropdown
                With cmbPageSize
                    .DataSource = dt
                    .DisplayMember = "PaperName"
                    .ValueMember = "RawKind"
                    ' The first paper size is the default until a saved size is applied below.
                    .SelectedIndex = 0
                End With
            End If


            ' Saved values from the caller's table override the defaults: the paper size by
            ' display text, and the orientation, which also overrides the column-count choice made
            ' in prcLoad.
            If Not dtpsizeorien Is Nothing Then
                If dtpsizeorien.Rows.Count >= 1 Then
                    If Not IsDBNull(dtpsizeorien.Rows(0)("Tmp_Papersize")) Then
                        cmbPageSize.Text = dtpsizeorien.Rows(0)("Tmp_Papersize")
                    End If
                    ' False means landscape, matching how fnSave and fnEdit store the radio
                    ' buttons.
                    If dtpsizeorien.Rows(0)("Tmp_Orientation") = False Then
                        rbtLandscape.Checked = True
                        rbtPotrait.Checked = False
                    Else
                        rbtLandscape.Checked = False
                        rbtPotrait.Checked = True
                    End If
                End If
            End If

        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
            clsmod.WriteToErrorLog(ex.Message, ex.ToString, Me.Name)
        End Try

    End Sub

    ''' <summary>
    ''' Closes only when the user answers Yes; otherwise the form stays open with its edits intact.
    ''' </summary>
    Sub prccancel()
        Try
            If MessageBox.Show("Discard Changes?", clsmod.pbstrConfirmation, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Me.Close()
            End If
        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
            clsmod.WriteToErrorLog(ex.Message, ex.ToString, Me.Name)
        End Try
    End Sub

    ''' <summary>
    ''' clsmod is assigned before InitializeComponent, and the Load handler and every save path read
    ''' it.
    ''' </summary>
    Public Sub New(ByVal modtd As modStandard.modStandard)

        clsmod = modtd
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Runs however the form is closed: after a save, Escape, Cancel or Quit.
    ''' </summary>
    Private Sub frmTemplateBuilder_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        clsTemp = New clsTemplateBuilder(clsmod.pbstrDataBase)
        clsTemp.instTemplate = Nothing
    End Sub

    ''' <summary>
    ''' Shows the wait cursor during validation and saving. prcSave catches its own exceptions, so
    ''' the cursor is always restored.
    ''' </summary>
    Private Sub tsbtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click
        Me.Cursor = Cursors.WaitCursor
        prcSave()
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub tsbtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnCancel.Click
        prccancel()
    End Sub

    ''' <summary>
    ''' Quit closes without the discard prompt that Cancel shows.
    ''' </summary>
    Private Sub tsbtnquit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbtnquit.Click
        Me.Close()
    End Sub
End Class
