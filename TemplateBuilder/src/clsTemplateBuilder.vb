' Wraps a DataGridView layout "template" per report: it reads a template from the database through
' a clsDataLayer instance, applies its column captions, widths, wrapping, order and visibility to
' a grid, and saves or deletes templates. A grid's current layout is captured by fnFormDt as a
' six-column DataTable, which the save paths hand to the data layer. Opening a template for
' editing goes through prcLodTemplate, which shows a frmTemplateBuilder dialog fed with header and
' detail tables from the last fnGetTemplate call. prcaddpagesToMenu lists saved templates as menu
' items whose clicks reapply a layout through prcFormatedgv and update the label and menu check
' marks. The class keeps report name, database name, template name and page settings in private
' fields that each data-layer call copies over first.
Imports System.Windows.Forms
Imports libMessages.Galnelin.Messages
Imports LibDLPP.Galnelin.DataLayer
Imports modStandard

Public Class clsTemplateBuilder

    ''' <summary>
    ''' Declared but not used anywhere in this class.
    ''' </summary>
    Dim Ml As clsMessages
    Dim Dl As clsDataLayer
    Dim clsmod As New modStandard.modStandard
    ''' <summary>
    ''' Detail rows (one per grid column) of the template last read by fnGetTemplate, later handed
    ''' to the editor dialog.
    ''' </summary>
    Dim dttempDtl As DataTable
    Dim dttempHdr As DataTable
    ''' <summary>
    ''' Filled from the same table as dttempHdr (table 0), then passed to the dialog as its
    ''' TemplateSys table.
    ''' </summary>
    Dim dttempSys As DataTable
    ''' <summary>
    ''' Editor dialog created anew on each prcLodTemplate call; it is disposed after ShowDialog
    ''' returns, so it can't be reused afterwards.
    ''' </summary>
    Public instTemplate As frmTemplateBuilder


#Region "Properties"
    Private strsubtitle As String
    Public Property SubTitle() As String
        Set(ByVal Value As String)
            strsubtitle = Value
        End Set
        Get
            SubTitle = strsubtitle
        End Get
    End Property

    ''' <summary>
    ''' Copied into the editor dialog by prcLodTemplate so the dialog knows whether it is editing or
    ''' creating.
    ''' </summary>
    Public Property Edit() As Boolean
        Set(ByVal Value As Boolean)
            blnEdit = Value
        End Set
        Get
            Edit = blnEdit
        End Get
    End Property

    Private blnEdit As Boolean
    Private strUTempName As String
    Public Property UTempName() As String
        Set(ByVal Value As String)
            strUTempName = Value
        End Set
        Get
            Return strUTempName
        End Get
    End Property

    Private dttemplate As DataTable
    Public Property TemplateDt() As DataTable
        Set(ByVal Value As DataTable)
            dttemplate = Value
        End Set
        Get
            Return dttemplate
        End Get
    End Property

    ''' <summary>
    ''' Label showing the report title plus subtitle; prcsave takes the saved title from its first
    ''' text line, and prcFormatedgv checks it before updating menu check marks.
    ''' </summary>
    Private lbl As Windows.Forms.Label
    Public Property LabelTitle() As Windows.Forms.Label
        Set(ByVal Value As Windows.Forms.Label)
            lbl = Value
        End Set
        Get
            LabelTitle = lbl
        End Get
    End Property

    ''' <summary>
    ''' Label showing the active template name; prcFormatedgv overwrites it with Tmp_Name and
    ''' compares menu item text against it.
    ''' </summary>
    Private lbltemp As Windows.Forms.Label
    Public Property LabelTemp() As Windows.Forms.Label
        Set(ByVal Value As Windows.Forms.Label)
            lbltemp = Value
        End Set
        Get
            LabelTemp = lbltemp
        End Get
    End Property

    Private dDgv As DataGridView
    Public Property dgv() As DataGridView
        Set(ByVal Value As DataGridView)
            dDgv = Value
        End Set
        Get
            dgv = dDgv
        End Get
    End Property

    Dim blnDefault As Boolean
    Public Property Defaultbln() As Boolean
        Set(ByVal Value As Boolean)
            blnDefault = Value
        End Set
        Get
            Return blnDefault
        End Get
    End Property

    Private strRepname As String
    Public Property RepName() As String
        Set(ByVal Value As String)
            strRepname = Value
        End Set
        Get
            RepName = strRepname
        End Get
    End Property

    Private strTemplate As String
    Public Property Template() As String
        Set(ByVal Value As String)
            strTemplate = Value
        End Set
        Get
            Template = strTemplate
        End Get
    End Property

    ''' <summary>
    ''' Saved as the template orientation; Item_Click converts the stored value into Ori, with True
    ''' meaning Vertical.
    ''' </summary>
    Private blnOrientation As Boolean
    Public Property Orientation() As Boolean
        Set(ByVal Value As Boolean)
            blnOrientation = Value
        End Set
        Get
            Orientation = blnOrientation
        End Get
    End Property

    Private objri As Windows.Forms.Orientation
    Public Property Ori() As Windows.Forms.Orientation
        Set(ByVal Value As Windows.Forms.Orientation)
            objri = Value
        End Set
        Get
            Return objri
        End Get
    End Property

    Private blnTemplateApplied As Boolean
    ''' <summary>
    ''' Exposes the flag set by prcFormatedgv through Item_Click: True when the applied template had
    ''' at least one detail row.
    ''' </summary>
    Public ReadOnly Property TemplateApplied() As Windows.Forms.Orientation
        Get
            Return blnTemplateApplied
        End Get
    End Property

    Private blnSysde As Boolean
    Public Property Sysdefine() As Boolean
        Set(ByVal Value As Boolean)
            blnSysde = Value
        End Set
        Get
            Sysdefine = blnSysde
        End Get
    End Property

    Private strpapaersize As String
    Public Property Papersize() As String
        Set(ByVal Value As String)
            strpapaersize = Value
        End Set
        Get
            Papersize = strpapaersize
        End Get
    End Property

    Private strRepTitle As String
    Public Property RepTitle() As String
        Set(ByVal Value As String)
            strRepTitle = Value
        End Set
        Get
            RepTitle = strRepTitle
        End Get
    End Property

    Private strDbName As String
    Public Property DBName() As String
        Set(ByVal Value As String)
            strDbName = Value
        End Set
        Get
            DBName = strDbName
        End Get
    End Property
#End Region

#Region "Functions"
    ''' <summary>
    ''' Deletes the template named by Template for report RepName; on an exception the error goes to
    ''' prcHandleErrors and the function returns False.
    ''' </summary>
    Public Function fnDelete() As Boolean
        Try
            With Dl
                .DBName = strDbName
                .RepName = strRepname
                .Template = strTemplate
                fnDelete = .fnDeleteTemplate()
            End With
        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
        End Try
    End Function

    ''' <summary>
    ''' Saves the template from the current property values, with TemplateDt supplying the column
    ''' rows; unlike fnDelete there is no Try, so data-layer exceptions reach the caller.
    ''' </summary>
    Public Function fnsaveTemplate() As Boolean
        With Dl
            .DBName = strDbName
            .RepName = strRepname
            .RepTitle = strRepTitle
            .Template = strTemplate
            .UTempName = strUTempName
            .Orientation = blnOrientation
            .Defaultbln = blnDefault
            .Papersize = strpapaersize
            .SysDefine = blnSysde
            .TemplateDt = dttemplate
            fnsaveTemplate = .fnSaveTemplate()
        End With
    End Function

    ''' <summary>
    ''' Same field copy as fnsaveTemplate but calls the data layer's edit routine, for updating an
    ''' existing template.
    ''' </summary>
    Public Function fnEditTemplate() As Boolean
        With Dl
            .DBName = strDbName
            .RepName = strRepname
            .UTempName = strUTempName
            .RepTitle = strRepTitle
            .Template = strTemplate
            .Orientation = blnOrientation
            .Defaultbln = blnDefault
            .Papersize = strpapaersize
            .SysDefine = blnSysde
            .TemplateDt = dttemplate
            fnEditTemplate = .fnEditTemplate()
        End With
    End Function

    ''' <summary>
    ''' Captures the grid's current layout as one row per column that is visible or tagged "Hidden"
    ''' (hidden by a template), so columns hidden for other reasons are left out of the saved
    ''' template.
    ''' </summary>
    Public Function fnFormDt(ByVal dgv As DataGridView) As DataTable
        Dim dtTemplate As DataTable = Nothing
        Dim drrow As DataRow

        If dtTemplate Is Nothing Then
            dtTemplate = New DataTable
            With dtTemplate.Columns
                ' Add the columns.
                If .Count = 0 Then
                    .Add("Column", GetType(String))
                    .Add("Width", GetType(Integer))
                    .Add("Wrap", GetType(Boolean))
                    .Add("Index", GetType(Integer))
                    .Add("Visible", GetType(Boolean))
                    .Add("Caption", GetType(String))
                End If
            End With
        End If

        ' InsertAt uses the grid column index as the row position; when columns were skipped that
        ' position is past the row count, and the row is then appended at the end, so rows end up
        ' in grid column order. For example, with grid columns 0, 2 and 3 kept, the rows are
        ' inserted at 0, 2 and 3 and sit at positions 0, 1 and 2.
        For intCnt As Integer = 0 To dgv.Columns.Count - 1
            If dgv.Columns(intCnt).Tag = "Hidden" Or dgv.Columns(intCnt).Visible = True Then
                drrow = dtTemplate.NewRow
                With drrow
                    .Item("Column") = dgv.Columns.Item(intCnt).DataPropertyName
                    .Item("Width") = dgv.Columns.Item(intCnt).Width
                    ' Stores True only for an explicit True wrap mode; NotSet and False both save
                    ' as False.
                    .Item("Wrap") = dgv.Columns.Item(intCnt).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                    ' DataTable column names are matched case-insensitively, so "index" fills the
                    ' "Index" column.
                    .Item("index") = dgv.Columns.Item(intCnt).DisplayIndex
                    .Item("Visible") = dgv.Columns.Item(intCnt).Visible
                    .Item("Caption") = dgv.Columns.Item(intCnt).HeaderText
                End With
                dtTemplate.Rows.InsertAt(drrow, intCnt)
            End If
        Next
        fnFormDt = dtTemplate
    End Function

    ''' <summary>
    ''' Returns the data layer's template DataSet, or Nothing if the read throws. Callers index
    ''' tables 0 (header), 1 (detail) and 3 (template list for the report).
    ''' </summary>
    Public Function fnGetTemplate(ByVal strRepName As String, ByVal strTempname As String) As DataSet
        Dim ds As DataSet = Nothing
        Try
            With Dl
                .DBName = strDbName
                .RepName = strRepName
                .Template = strTempname
                ds = .fnFillTemplate()
            End With
        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
        End Try
        Return ds
    End Function

#End Region

#Region "Subs"
    ''' <summary>
    ''' Applies the stored template to the grid and returns a three-element array: orientation as
    ''' text, paper size and title, taken from the first header row. Any exception returns Nothing
    ''' without reporting the error, so callers must check for Nothing.
    ''' </summary>
    Public Function prcFormatedgv(ByVal strRepName As String, ByVal strTempname As String, ByVal dgv As DataGridView, ByRef BlnTemplateApplied As Boolean, ByVal tsm As ToolStripMenuItem) As Array
        Dim strar(2) As String
        dttempDtl = Nothing
        Try
            Dim ds As DataSet = fnGetTemplate(strRepName, strTempname)
            dttempHdr = ds.Tables(0)
            dttempDtl = ds.Tables(1)

            ' Tells the caller, through the ByRef flag, whether the template had any column rows
            ' to apply.
            If dttempDtl.Rows.Count > 0 Then
                BlnTemplateApplied = True
            Else
                BlnTemplateApplied = False
            End If

            For intCnt As Integer = 0 To dttempDtl.Rows.Count - 1
                ' Captions are left unchanged for this one report name; width, wrap, order and
                ' visibility still apply.
                If Not strRepName = "&Share Bill ReportSummary" Then
                    ' Each detail row finds its grid column by the Td_Column name, so a column
                    ' name missing from the grid throws and ends the method with Nothing.
                    dgv.Columns.Item(dttempDtl.Rows(intCnt)("Td_Column")).HeaderText = dttempDtl.Rows(intCnt)("Td_Caption")
                End If

                dgv.Columns.Item(dttempDtl.Rows(intCnt)("Td_Column")).Width = dttempDtl.Rows(intCnt)("Td_Width")
                If dttempDtl.Rows(intCnt)("Td_Wrap") = True Then
                    dgv.Columns.Item(dttempDtl.Rows(intCnt)("Td_Column")).DefaultCellStyle.WrapMode = DataGridViewTriState.True
                ElseIf dttempDtl.Rows(intCnt)("Td_Wrap") = False Then
                    dgv.Columns.Item(dttempDtl.Rows(intCnt)("Td_Column")).DefaultCellStyle.WrapMode = DataGridViewTriState.False
                End If
                dgv.Columns.Item(dttempDtl.Rows(intCnt)("Td_Column")).DisplayIndex = dttempDtl.Rows(intCnt)("Td_DisplayIndex")
                If dttempDtl.Rows(intCnt)("Td_Visible") = True Then
                    dgv.Columns.Item(dttempDtl.Rows(intCnt)("Td_Column")).Visible = True

                Else
                    ' The "Hidden" tag is what lets fnFormDt include this column the next time the
                    ' layout is saved.
                    dgv.Columns.Item(dttempDtl.Rows(intCnt)("Td_Column")).Visible = False
                    dgv.Columns.Item(dttempDtl.Rows(intCnt)("Td_Column")).tag = "Hidden"
                End If
            Next
            dgv.AutoResizeRows()
            ' With no header row the array elements stay Nothing and the template label is not
            ' changed.
            If dttempHdr.Rows.Count >= 1 Then
                With dttempHdr.Rows(0)
                    strar(0) = Convert.ToString(dttempHdr.Rows(0)("Tmp_Orientation"))
                    strar(1) = .Item("Tmp_PaperSize")
                    strar(2) = .Item("Tmp_Title")
                    lbltemp.Text = .Item("Tmp_Name")
                End With
            End If
            ' Menu check marks are updated only when the title label has text and a menu was
            ' passed; Item_Click passes Nothing and sets its own checks.
            If Not lbl.Text = String.Empty Then
                If Not tsm Is Nothing Then
                    If Not tsm.DropDownItems Is Nothing Then
                        For indx As Integer = 0 To tsm.DropDownItems.Count - 1
                            With tsm.DropDownItems.Item(indx)
                                If .Text = lbltemp.Text Then
                                    CType(tsm.DropDownItems.Item(indx), ToolStripMenuItem).Checked = True
                                Else
                                    CType(tsm.DropDownItems.Item(indx), ToolStripMenuItem).Checked = False
                                End If
                            End With

                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            strar = Nothing
            Exit Function
        End Try

        prcFormatedgv = strar
    End Function

    ''' <summary>
    ''' Creates the template only if no header row exists yet for this report and name, then opens
    ''' the editor dialog either way. Returns the name typed in the dialog, or the old Template
    ''' value if loading failed before the dialog showed.
    ''' </summary>
    Public Function prcSaveAs(ByVal strRepname As String, ByVal strTemp As String, ByVal dgv As DataGridView) As String
        Dim blnSaveTemp As Boolean
        Dim ds As DataSet
        Dim strar() As String

        ' These field changes persist after the call, so later saves through fnsaveTemplate or
        ' prcsave also use them.
        blnSysde = True
        blnDefault = True

        Try
            ds = fnGetTemplate(strRepname, strTemp)
            dttempHdr = ds.Tables(0)
            dttempDtl = ds.Tables(1)
            dttempSys = ds.Tables(0)


            If ds.Tables(0).Rows.Count = 0 Then
                With Dl
                    .DBName = strDbName
                    .RepName = strRepname
                    .Template = strTemp
                    .Orientation = blnOrientation
                    .Defaultbln = blnDefault
                    .Papersize = strpapaersize
                    .SysDefine = blnSysde
                    .TemplateDt = fnFormDt(dgv)
                    ' Only the first line of a multi-line title is saved: "Sales Report" & vbCrLf
                    ' & "March" gives "Sales Report".
                    strar = Split(strRepTitle, vbCrLf)
                    .RepTitle = strar(0)
                    blnSaveTemp = .fnSaveTemplate()
                End With
            End If
            ' The dialog gets the tables read before the save above, so for a newly created
            ' template it sees empty header and detail tables.
            Call prcLodTemplate(strRepname, strTemp, dgv)

        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
        End Try
        Return strTemplate

    End Function

    ''' <summary>
    ''' Saves the layout of the grid held in the dgv property under the current Template name, using
    ''' the first line of the title label as the report title. Returns False on any exception.
    ''' </summary>
    Public Function prcsave() As Boolean
        Dim strar() As String

        blnDefault = True

        Try
            With Dl
                .DBName = strDbName
                .RepName = strRepname
                .Template = strTemplate
                .Orientation = blnOrientation
                .Defaultbln = blnDefault
                .Papersize = strpapaersize
                .SysDefine = blnSysde
                .TemplateDt = Me.fnFormDt(dDgv)
                strar = Split(lbl.Text, vbCrLf)
                .RepTitle = strar(0)
                prcsave = .fnSaveTemplate()
            End With
        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
        End Try
        Return prcsave
    End Function

    ''' <summary>
    ''' Reads the named template into the shared tables and opens the editor dialog on them,
    ''' returning the name the dialog ends with.
    ''' </summary>
    Public Function prcEdit(ByVal strRepname As String, ByVal strTemp As String, ByVal dgv As DataGridView) As String
        Dim ds As DataSet

        blnSysde = True
        blnDefault = True

        Try
            ds = fnGetTemplate(strRepname, strTemp)
            dttempHdr = ds.Tables(0)
            dttempDtl = ds.Tables(1)
            dttempSys = ds.Tables(0)
            prcLodTemplate(strRepname, strTemp, dgv)
        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
        End Try
        Return strTemplate

    End Function

    ''' <summary>
    ''' Shows the editor dialog modally with the tables read by the last fnGetTemplate call, so
    ''' prcSaveAs or prcEdit must run that read first. After the dialog closes, the Template field
    ''' takes its name box text.
    ''' </summary>
    Public Sub prcLodTemplate(ByVal strRepname As String, ByVal strTempname As String, ByVal dgv As DataGridView)
        Dim strar() As String

        Try
            ' Replaces the shared modStandard instance, and the dialog receives this new one.
            clsmod = New modStandard.modStandard

            instTemplate = Nothing
            instTemplate = New frmTemplateBuilder(clsmod)
            With instTemplate
                .DBName = strDbName
                .Datagridv = dgv
                .Template = strTempname
                .TemplateDt = dttempDtl
                .TemplateHdr = dttempHdr
                .TemplateSys = dttempSys
                .RepName = strRepname
                strar = Split(strRepTitle, vbCrLf)
                .RepTitle = strar(0)
                .Edit = blnEdit
                .ShowDialog()
                strTemplate = .txtName.Text
                .Dispose()
            End With
        Catch ex As Exception
            instTemplate = Nothing
            clsmod.prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the menu's drop-down from table 3 of a template read with an empty template name,
    ''' one item per Tmp_Name, each wired to Item_Click. Returns the last item created, or an empty
    ''' unattached item when there are no rows or an error occurred.
    ''' </summary>
    Public Function prcaddpagesToMenu(ByVal strRepName As String, ByVal tsm As ToolStripMenuItem) As ToolStripMenuItem
        Dim tasmit As ToolStripMenuItem = New ToolStripMenuItem
        Dim ds As DataSet
        Dim dtHeader As DataTable
        Try
            ' Clearing first stops items from piling up when the menu is rebuilt for another
            ' report.
            tsm.DropDownItems.Clear()
            ds = fnGetTemplate(strRepName, "")
            dtHeader = ds.Tables(3)
            If dtHeader.Rows.Count >= 1 Then
                With dtHeader
                    For intCnt As Integer = 0 To .Rows.Count - 1
                        tasmit = New ToolStripMenuItem
                        tasmit.Text = Convert.ToString(.Rows(intCnt)("Tmp_Name"))
                        tasmit.Tag = Convert.ToString(.Rows(intCnt)("Tmp_Name"))
                        AddHandler tasmit.Click, AddressOf Item_Click
                        tsm.DropDownItems.Add(tasmit)
                    Next intCnt
                End With
            End If
        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
        End Try
        Return tasmit
    End Function
#End Region

#Region "Events"
    ''' <summary>
    ''' Runs when a template menu item is clicked: it makes that template current, reapplies it to
    ''' the stored grid and updates page settings, labels and check marks.
    ''' </summary>
    Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim strar(2) As String
        Try
            Dim item As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
            strTemplate = item.Text
            lbltemp.Text = item.Text
            item.CheckState = CheckState.Checked
            ' No menu is passed, so prcFormatedgv does no check-mark work; the loop below unchecks
            ' the other items instead.
            strar = prcFormatedgv(strRepname, strTemplate, dDgv, blnTemplateApplied, Nothing)
            If Not strar Is Nothing Then
                ' Convert.ToString of a Boolean orientation gives "True", so a True stored
                ' orientation maps to Vertical and any other value to Horizontal.
                If strar(0) = "True" Then
                    objri = Windows.Forms.Orientation.Vertical
                Else
                    objri = Windows.Forms.Orientation.Horizontal
                End If
                strpapaersize = strar(1)
                strRepTitle = strar(2)
            End If
            ' Runs even when the template failed to load, so the label is rebuilt from the earlier
            ' title.
            lbl.Text = strRepTitle + " " + strsubtitle
            Dim _parent As ToolStrip = item.GetCurrentParent()
            ' Every sibling whose text differs from the clicked item is unchecked, leaving only
            ' the clicked template checked; the cast assumes every item in the strip is a
            ' ToolStripMenuItem.
            For indx As Integer = 0 To _parent.Items.Count - 1
                With _parent.Items.Item(indx)
                    If Not .Text = item.Text Then
                        CType(_parent.Items.Item(indx), ToolStripMenuItem).Checked = False
                    End If
                End With
            Next
        Catch ex As Exception
            clsmod.prcHandleErrors(ex)
        End Try


    End Sub
#End Region
#Region "constructors"
    ''' <summary>
    ''' Every data-layer call made by this instance goes to this database as a SQL Server
    ''' connection; the same name is kept for the dialog and for each call.
    ''' </summary>
    Public Sub New(ByVal strdbname As String)
        Dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.SqlServer)
        Me.strDbName = strdbname
    End Sub
#End Region

End Class
