' Loads the saved label layout for a named item, fills the form's editing fields from it, and
' places the layout's fields on Panel1 as movable controls. prcview reads a two-table data set.
' The header row fills the margin, size and contact boxes, and the layout rows are bound to
' dgvData, ticked in the checklist and passed to prcCreateObj. prcSetControls stores a layout in
' dtforprint and applies each control's font and position; prcFillTemplate reads dtforprint, so it
' only works after prcSetControls has run. Switching to the second tab rebuilds the field controls
' from the checklist and hides the unchecked ones. The E and D keys attach or detach drag handling
' on several designer labels.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Data
Partial Public Class frmLabelPrint
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the template named in txtName and switches the form into edit mode. Any failure,
    ''' including a data set with fewer than two tables, goes to modtd.prcHandleErrors and leaves
    ''' the form partly updated.
    ''' </summary>
    Public Sub prcview()
        Try
            Dim dt As DataTable
            Dim dtNew As Data.DataTable
            ' Slot 0 of the shared strNames/strvalues/inttype arrays gets the item label and name,
            ' and slots 1 and 2 are blanked so nothing from an earlier call remains when
            ' fnGetDataSourceForLabelDtl is called.
            strNames(0) = lblItemName.Text
            strvalues(0) = txtName.Text
            inttype(0) = 0
            strNames(1) = ""
            strvalues(1) = ""
            inttype(1) = 0
            strNames(2) = ""
            strvalues(2) = ""
            inttype(2) = 0
            Dim ds As DataSet
            If txtImpBankHead.Text <> "" Then
                ds = fnGetDataSourceForLabelDtl()
            Else
                ds = fnGetDataSourceForLabelDtl()
            End If

            Dim dr As DataRow
            ' Table 0 holds the label header, of which only the first row is read; table 1 holds
            ' one layout row per field.
            dt = ds.Tables(0)
            dtNew = ds.Tables(1)
            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    dr = dt.Rows(0)
                    ' Every column read here must be non-null, because CInt, CDbl and CStr throw
                    ' on DBNull. A null jumps to the Catch and skips the rest of prcview.
                    intCDId = CInt(dr("ID"))
                    strACName = dr("IM_Name")
                    strLbAddress = dr("Address")
                    strLbCompany = dr("Co_Name")
                    strLbCCTel = dr("CCare_TelNo")
                    strLbCCEmail = dr("CCare_Email")
                    dblLbTMargin = CDbl(dr("Top_Margin"))
                    dblLbBMargin = CDbl(dr("Bottom_Margin"))
                    dblLbRTMargin = CDbl(dr("Rt_Masrgin"))
                    dblLbLtMargin = CDbl(dr("Lt_Margin"))
                    dblLbSpace = CDbl(dr("Sapce"))
                    dblChqWidth = CDbl(dr("Width"))
                    dblChqHeight = CDbl(dr("Height"))
                    strLbImportedon = CStr(dr("Imported_On"))
                    strLbPkdOn = CStr(dr("Packed_On"))
                    strLbLine1 = CStr(dr("Line1"))
                    strLbLine2 = CStr(dr("Line2"))
                    strLbLine3 = CStr(dr("Line3"))
                    dblLbSpaceRows = CDbl(dr("Space_Rows"))
                    txtImportedOn.Text = strLbImportedon
                    txtPkdon.Text = strLbPkdOn
                    txtLine1.Text = strLbLine1
                    txtLine2.Text = strLbLine2
                    txtLine3.Text = strLbLine3

                    ' Invariant formatting keeps a period as the decimal sign, which Val in the
                    ' TextChanged handlers needs: 3.6 becomes "3.6" and Val gives 3.6, whereas
                    ' "3,6" would give 3. Setting these boxes fires txtHeight/txtWidth
                    ' TextChanged, which calls prcNew with the new size.
                    txtWidth.Text = dblChqWidth.ToString(Globalization.CultureInfo.InvariantCulture)
                    txtHeight.Text = dblChqHeight.ToString(Globalization.CultureInfo.InvariantCulture)

                    txtAddress.Text = strLbAddress
                    txtCompany.Text = strLbCompany
                    txtTelNo.Text = strLbCCTel
                    txtEmail.Text = strLbCCEmail
                    txtTop.Text = dblLbTMargin.ToString(Globalization.CultureInfo.InvariantCulture)
                    txtBottom.Text = dblLbBMargin.ToString(Globalization.CultureInfo.InvariantCulture)
                    txtRight.Text = dblLbRTMargin.ToString(Globalization.CultureInfo.InvariantCulture)
                    txtLeft.Text = dblLbLtMargin.ToString(Globalization.CultureInfo.InvariantCulture)
                    txtSpace.Text = dblLbSpace.ToString(Globalization.CultureInfo.InvariantCulture)
                    txtsprows.Text = dblLbSpaceRows.ToString(Globalization.CultureInfo.InvariantCulture)
                Else
                    ' With no header row the size defaults to 8 wide by 3.6 high; the integer 8 is
                    ' converted to the text "8". These assignments also reach prcNew through the
                    ' TextChanged handlers.
                    txtWidth.Text = 8
                    txtHeight.Text = "3.6"
                End If
            End If

            ' The checklist's data source is taken as a DataTable so its rows can be matched by
            ' Obj_Name.
            Dim dth As DataTable = casChequeContents.DataSource
            If dtNew IsNot Nothing Then
                ' Each layout row whose Obj_Name equals row j of the checklist's data source ticks
                ' checklist item j, so the checklist items must follow the data source row order.
                ' Selecting index 1 in Cmb puts prcTabOnClick and fnGetDt into checked-items-only
                ' mode.
                For i As Integer = 0 To dtNew.Rows.Count - 1
                    For j As Integer = 0 To dth.Rows.Count - 1
                        If (dth.Rows(j)("Obj_Name") = dtNew.Rows(i)("obj_Name")) Then
                            With casChequeContents
                                .Cmb.SelectedIndex = 1
                                .chkLst.SetItemChecked(j, True)
                            End With
                        End If
                    Next
                Next
                ' The grid shows only each field's name and position; RefID and the font columns
                ' stay in the table for later use but are hidden.
                dgvData.DataSource = dtNew
                With dgvData
                    .Columns("RefID").Visible = False
                    .Columns("Obj_FontName").Visible = False
                    .Columns("Obj_FontSize").Visible = False
                    .Columns("Obj_FontStyle").Visible = False
                    .Columns("Obj_Name").HeaderText = "Controls"
                    .Columns("Obj_Top").HeaderText = "Top"
                    .Columns("Obj_Left").HeaderText = "Left"
                End With
            Else
                dgvData.DataSource = Nothing
            End If

            ' Locking txtName marks a template as loaded; TabControl1_SelectedIndexChanged tests
            ' txtName.Enabled = False before rebuilding the panel. btnView_Click re-enables
            ' txtImpBankHead afterwards.
            txtName.Enabled = False
            btnView.Enabled = False
            txtImpBankHead.Enabled = False
            txtWidth.Enabled = True
            txtHeight.Enabled = True
            txtAddress.Enabled = True
            txtCompany.Enabled = True
            txtTelNo.Enabled = True
            txtEmail.Enabled = True
            txtTop.Enabled = True
            txtBottom.Enabled = True
            txtRight.Enabled = True
            txtLeft.Enabled = True
            txtSpace.Enabled = True
            txtsprows.Enabled = True
            txtImportedOn.Enabled = True
            txtPkdon.Enabled = True
            txtLine1.Enabled = True
            txtLine2.Enabled = True
            txtLine3.Enabled = True
            Company.Enabled = True
            Address.Enabled = True
            Tel.Enabled = True
            Email.Enabled = True
            ImportedOn.Enabled = True
            PkdOn.Enabled = True
            Line1.Enabled = True
            Line2.Enabled = True
            Line3.Enabled = True
            casChequeContents.Enabled = True
            ' The panel controls are built from the same table now bound to the grid, before
            ' prcLoadForm and prcshow run. The zoom trackers are then reset to a factor of 1.
            prcCreateObj(dgvData.DataSource)
            prcLoadForm()
            prcshow()
            setzoomTo1()
            dblCurrentZoomValue = 1.0
            dblOldZoomValue = 0.0
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The name is required; if it is empty, a validation message shows and nothing loads. Because
    ''' prcview disables txtImpBankHead, it is re-enabled after loading so an import is still
    ''' possible.
    ''' </summary>
    Private Sub btnView_Click(ByVal sender As Object, _
              ByVal e As System.EventArgs) Handles btnView.Click
        Try
            strlbAcName = ""

            If txtName.Text = "" Then
                MessageBox.Show("Name is Compulsory Field", modtd.pbstrValidation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                strlbAcName = txtName.Text
            End If
            Call prcview()
            txtImpBankHead.Enabled = True
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the template of the item named in txtImpBankHead by copying that name into txtName,
    ''' because prcview takes its lookup value from txtName.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As Object, _
              ByVal e As System.EventArgs) Handles btnImport.Click
        Try
            strlbAcName = ""
            If txtImpBankHead.Text = "" Then
                MessageBox.Show("Import From is Compulsory Field", modtd.pbstrValidation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                strlbAcName = txtImpBankHead.Text
            End If
            txtName.Text = strlbAcName
            prcview()
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the Panel1 control for every unchecked checklist item. The control name is Col_Name
    ''' when present and non-empty, otherwise obj_Name, the same rule prcSetControls uses. Hidden
    ''' controls stay on the panel, so prcCreateObj can show them again later.
    ''' </summary>
    Public Sub prcSetVisibilityonTabchange()
        Try
            Dim strName As String
            Dim drvRE As DataRowView

            For i As Integer = 0 To casChequeContents.chkLst.Items.Count - 1
                If Not casChequeContents.chkLst.GetItemChecked(i) Then
                    drvRE = casChequeContents.chkLst.Items(i)
                    With drvRE
                        If Not IsDBNull(.Item("Col_Name")) Then
                            If .Item("Col_Name") = "" Then
                                strName = .Item("obj_Name")
                            Else
                                strName = .Item("Col_Name")
                            End If
                        Else
                            strName = .Item("obj_Name")
                        End If
                    End With
                    ' The string indexer returns Nothing for an unknown name, and
                    ' Contains(Nothing) is False, so an item with no matching control is skipped
                    ' instead of throwing.
                    If Panel1.Controls.Contains(Panel1.Controls(strName)) Then
                        Panel1.Controls(strName).Visible = False
                    End If
                End If
            Next
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ensures Panel1 has a visible control for each layout row. A CreateObj row gets a read-only
    ''' multiline TextBox named after Col_Name that shows Obj_Name; other rows name an existing
    ''' panel control by obj_Name, which is just made visible. New boxes are offset by 10 left and
    ''' 15 down per row index, so row 0 lands at Left 60, Top 65 and row 2 at Left 80, Top 95; the
    ''' offset grows for every row, created or not.
    ''' </summary>
    Public Sub prcCreateObj(ByVal dt As DataTable)
        Dim txtBox As TextBox
        Dim strName As String
        Dim Pointx As Integer = 10
        Dim Pointy As Integer = 15
        Try
            For i As Integer = 0 To dt.Rows.Count - 1
                With dt.Rows(i)
                    strName = .Item("obj_Name")
                    If .Item("CreateObj") = True Then
                        strName = .Item("Col_Name")
                        txtBox = New TextBox()
                        txtBox.Name = strName
                        txtBox.Text = .Item("Obj_Name")
                        txtBox.Multiline = True
                        ' If the name is already on the panel, the new box is discarded and the
                        ' existing control is shown instead. Repeated calls from tab changes
                        ' therefore neither duplicate controls nor move them back.
                        If Not Panel1.Controls.Contains(Panel1.Controls(strName)) Then
                            Panel1.Controls.Add(txtBox)
                            With txtBox
                                .Top = 50 + Pointy
                                .Left = 50 + Pointx
                                .Width = 162
                                .Height = 20
                                .ReadOnly = True
                            End With
                            Panel1.Controls(strName).TabStop = False
                            'Subscribing to mouse down, mouse move and mouse up events.
                            RemoveHandler txtBox.MouseDown, AddressOf MyMouseClick
                            ' Removing before adding keeps at most one subscription of each
                            ' handler, the same rule the E key handlers follow.
                            RemoveHandler txtBox.MouseMove, AddressOf MyMouseMove
                            RemoveHandler txtBox.MouseUp, AddressOf MyMouseUp
                            AddHandler txtBox.MouseDown, AddressOf MyMouseClick
                            AddHandler txtBox.MouseMove, AddressOf MyMouseMove
                            AddHandler txtBox.MouseUp, AddressOf MyMouseUp
                        Else
                            Panel1.Controls(strName).Visible = True
                        End If
                    Else
                        ' If no panel control has this obj_Name, the indexer returns Nothing and
                        ' the assignment throws. The Catch then skips the remaining rows and the
                        ' tooltip step.
                        Panel1.Controls(strName).Visible = True
                    End If
                End With
                Pointx = Pointx + 10
                Pointy = Pointy + 15
            Next
            ' Tooltips are attached only once every row has been handled without error.
            prcSetToolTipCreateProg(dt)
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies a saved layout. It keeps dt in dtforprint for prcFillTemplate, builds or shows the
    ''' controls, then sets each control's font and position from its row. Font style 0 gives
    ''' Regular and any other value gives Bold. The size is converted to Integer with half-to-even
    ''' rounding, so 8.5 becomes 8.
    ''' </summary>
    Public Sub prcSetControls(ByVal dt As DataTable, ByVal dth As DataTable)
        Try
            Dim fntText As Font
            Dim strFontName As String
            Dim intFontSize As Integer
            Dim strObjName As String
            Dim intFontstyle As Integer
            dtforprint = dt
            prcCreateObj(dt)
            For i As Integer = 0 To dt.Rows.Count - 1
                With dt.Rows(i)
                    If IsDBNull(.Item("Col_Name")) = False Then
                        If .Item("Col_Name") = "" Then
                            strObjName = .Item("obj_Name")
                        Else
                            strObjName = .Item("Col_Name")
                        End If
                    Else
                        strObjName = .Item("obj_Name")
                    End If
                    strFontName = .Item("Obj_FontName")
                    intFontSize = .Item("Obj_FontSize")
                    intFontstyle = .Item("Obj_Fontstyle")
                    If intFontstyle = 0 Then
                        fntText = New Font(strFontName, intFontSize, FontStyle.Regular)
                    Else
                        fntText = New Font(strFontName, intFontSize, FontStyle.Bold)
                    End If
                    With Panel1.Controls(strObjName)
                        .Font = fntText
                        .Left = dt.Rows(i)("obj_left")
                        .Top = dt.Rows(i)("obj_Top")
                    End With
                End With
            Next
            ' Height and width come from the first row of dth. Each text assignment fires prcNew
            ' through the TextChanged handlers, and the explicit call repeats it with both final
            ' values.
            txtHeight.Text = CDbl(dth.Rows(0)("Height")).ToString(Globalization.CultureInfo.InvariantCulture)
            txtWidth.Text = CDbl(dth.Rows(0)("Width")).ToString(Globalization.CultureInfo.InvariantCulture)
            prcNew(Val(txtHeight.Text), Val(txtWidth.Text), units.Inches)

        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes one data row into the layout held in dtforprint. For each layout row with a non-empty
    ''' Col_Name, the control of that name shows dr's column of the same name; Convert.ToString
    ''' turns DBNull into an empty string. Rows without a Col_Name keep their fixed text, and dr
    ''' must contain a column for every Col_Name used.
    ''' </summary>
    Public Sub prcFillTemplate(ByVal dr As DataRow, ByVal dtData As DataTable)
        Try
            Dim dc As DataColumn
            Dim strColumnName As String
            For i As Integer = 0 To dtforprint.Rows.Count - 1
                With dtforprint.Rows(i)
                    If IsDBNull(.Item("Col_Name")) = False Then
                        If .Item("Col_Name") = "" Then
                            strColumnName = .Item("obj_Name")
                        Else
                            strColumnName = .Item("Col_Name")
                            Panel1.Controls(strColumnName).Text = Convert.ToString(dr(strColumnName))
                        End If
                    End If
                End With
            Next
            ' The first row of dtData supplies the header texts, and a null column clears its
            ' label rather than leaving text from an earlier row. A non-Nothing dtData must hold
            ' at least one row.
            If Not dtData Is Nothing Then
                If Not IsDBNull(dtData.Rows(0).Item("Address")) Then
                    Address.Text = dtData.Rows(0).Item("Address")
                Else
                    Address.Text = ""
                End If
                If Not IsDBNull(dtData.Rows(0).Item("Co_Name")) Then
                    Company.Text = dtData.Rows(0).Item("Co_Name")
                Else
                    Company.Text = ""
                End If
                If Not IsDBNull(dtData.Rows(0).Item("CCare_TelNo")) Then
                    Tel.Text = dtData.Rows(0).Item("CCare_TelNo")
                Else
                    Tel.Text = ""
                End If
                If Not IsDBNull(dtData.Rows(0).Item("CCare_Email")) Then
                    Email.Text = dtData.Rows(0).Item("CCare_Email")
                Else
                    Email.Text = ""
                End If
                If Not IsDBNull(dtData.Rows(0).Item("Imported_On")) Then
                    ImportedOn.Text = dtData.Rows(0).Item("Imported_On")
                Else
                    ImportedOn.Text = ""
                End If
                If Not IsDBNull(dtData.Rows(0).Item("Packed_On")) Then
                    PkdOn.Text = dtData.Rows(0).Item("Packed_On")
                Else
                    PkdOn.Text = ""
                End If
                If Not IsDBNull(dtData.Rows(0).Item("Line1")) Then
                    Line1.Text = dtData.Rows(0).Item("Line1")
                Else
                    Line1.Text = ""
                End If
                If Not IsDBNull(dtData.Rows(0).Item("Line2")) Then
                    Line2.Text = dtData.Rows(0).Item("Line2")
                Else
                    Line2.Text = ""
                End If
                If Not IsDBNull(dtData.Rows(0).Item("Line3")) Then
                    Line3.Text = dtData.Rows(0).Item("Line3")
                Else
                    Line3.Text = ""
                End If
            End If
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    Private Sub txtAddress_TextChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Val reads only the leading number, so "3.6in" gives 3.6 and non-numeric text gives 0. Both
    ''' sizes are passed every time, so either box can change alone.
    ''' </summary>
    Private Sub txtHeight_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHeight.TextChanged
        prcNew(Val(txtHeight.Text), Val(txtWidth.Text), units.Inches)
    End Sub
    Private Sub txtWidth_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtWidth.TextChanged
        prcNew(Val(txtHeight.Text), Val(txtWidth.Text), units.Inches)
    End Sub
    Private Sub tlbAddEdit_mnuRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call prcLoadForm()
        Call prcClearControls()
    End Sub
    ''' <summary>
    ''' Chooses which fields get panel controls. In Cmb index 1 mode it copies only the checked
    ''' checklist items into a new three-column table; otherwise it passes the whole checklist data
    ''' source. prcCreateObj only creates or shows controls, so hiding unchecked ones is left to
    ''' prcSetVisibilityonTabchange.
    ''' </summary>
    Public Sub prcTabOnClick()
        Dim dt As DataTable = Nothing
        Dim drvRE As DataRowView
        Dim dr As DataRow
        Dim strCol As String
        Dim strObj As String
        Dim CreateObj As Boolean
        Try
            If casChequeContents.Cmb.SelectedIndex = 1 Then
                dt = New DataTable()
                With dt
                    .Columns.Add("Obj_Name", GetType(String))
                    .Columns.Add("Col_Name", GetType(String))
                    .Columns.Add("CreateObj", GetType(Boolean))
                End With
                For i As Integer = 0 To casChequeContents.chkLst.CheckedItems.Count - 1
                    drvRE = casChequeContents.chkLst.CheckedItems(i)
                    With drvRE
                        If Not IsDBNull(.Item("Col_Name")) Then
                            strCol = .Item("Col_Name")
                        End If
                        ' Column lookup by name falls back to a case-insensitive match, so
                        ' "obj_Name" finds the "Obj_Name" column.
                        strObj = .Item("obj_Name")
                        CreateObj = .Item("CreateObj")
                    End With
                    dr = dt.NewRow()
                    With dr
                        .Item("Col_Name") = strCol
                        .Item("obj_Name") = strObj
                        .Item("CreateObj") = CreateObj
                    End With
                    dt.Rows.Add(dr)
                Next
            Else
                dt = casChequeContents.DataSource
            End If
            prcCreateObj(dt)
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The wait cursor covers the rebuild done by prcTabOnClick.
    ''' </summary>
    Private Sub TabPage2_Click(sender As Object, e As EventArgs) Handles TabPage2.Click
        Cursor = Cursors.WaitCursor
        prcTabOnClick()
        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Switching to the second tab rebuilds the panel only once a template is loaded, shown by
    ''' txtName and cmbType both being disabled. prcTabOnClick runs first because it makes controls
    ''' visible; prcSetVisibilityonTabchange then hides the unchecked ones, and reversing the order
    ''' would leave everything shown. On other tabs, or before a template is loaded, PanZoom stays
    ''' hidden.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Cursor = Cursors.WaitCursor
        PanZoom.Visible = False
        If Me.TabControl1.SelectedIndex = 1 Then
            If txtName.Enabled = False And cmbType.Enabled = False Then
                Call prcTabOnClick()
                Call prcSetVisibilityonTabchange()
                PanZoom.Visible = True
            End If
        End If

        Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Attaches the shortcut hint only to the TextBoxes made for CreateObj rows, found by their
    ''' Col_Name. The appearance settings belong to the single ttHint component, so setting them
    ''' inside the loop applies them to every hint it shows.
    ''' </summary>
    Private Sub prcSetToolTipCreateProg(ByVal dt As DataTable)
        Dim strName As String
        Try
            With ttHint
                For i As Integer = 0 To dt.Rows.Count - 1
                    If dt.Rows(i)("CreateObj") = True Then
                        strName = dt.Rows(i)("Col_Name")
                        .SetToolTip(Panel1.Controls(strName), "F = Font" & vbCrLf & "D = Disable" & vbCrLf & "E = Enable" & vbCrLf & "Delete = Delete" & vbCrLf & "Escape = Close Form")
                        .IsBalloon = False
                        .ToolTipIcon = ToolTipIcon.Info
                        .ToolTipTitle = "Shortcut Keys"
                        .UseAnimation = False
                        .UseFading = False
                        .BackColor = Color.WhiteSmoke
                    End If
                Next
            End With
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same field table as prcTabOnClick but returns it without creating controls. In
    ''' Cmb index 1 mode it returns only the checked items, otherwise the checklist data source
    ''' itself. On any exception it returns Nothing without calling prcHandleErrors, so callers must
    ''' test for Nothing.
    ''' </summary>
    Public Function fnGetDt() As DataTable
        Try
            Dim dt As DataTable = Nothing
            Dim drvRE As DataRowView
            Dim dr As DataRow
            Dim strCol As String
            Dim strObj As String
            Dim CreateObj As Boolean
            If Me.casChequeContents.Cmb.SelectedIndex = 1 Then
                dt = New DataTable()
                With dt
                    .Columns.Add("Obj_Name", GetType(String))
                    .Columns.Add("Col_Name", GetType(String))
                    .Columns.Add("CreateObj", GetType(Boolean))
                End With
                For i As Integer = 0 To casChequeContents.chkLst.CheckedItems.Count - 1
                    drvRE = casChequeContents.chkLst.CheckedItems(i)
                    With drvRE
                        If Not IsDBNull(.Item("Col_Name")) Then
                            strCol = .Item("Col_Name")
                        End If
                        strObj = .Item("obj_Name")
                        CreateObj = .Item("CreateObj")
                    End With
                    dr = dt.NewRow()
                    With dr
                        .Item("Col_Name") = strCol
                        .Item("obj_Name") = strObj
                        .Item("CreateObj") = CreateObj
                    End With
                    dt.Rows.Add(dr)
                Next
            Else
                dt = casChequeContents.DataSource
            End If
            Return dt
        Catch ex As Exception
            Dim dt As DataTable = Nothing
            Return dt
        End Try
    End Function

    Private Sub MRP_TextChanged(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' E attaches the drag handlers and D detaches them. An E press first removes any existing
    ''' subscription, so each mouse event runs the handlers once and one D press stops dragging.
    ''' </summary>
    Private Sub ImportedOn_KeyDown(sender As Object, e As KeyEventArgs) Handles ImportedOn.KeyDown
        If e.KeyCode = Keys.E Then
            RemoveHandler ImportedOn.MouseDown, AddressOf MyMouseClick
            RemoveHandler ImportedOn.MouseMove, AddressOf MyMouseMove
            RemoveHandler ImportedOn.MouseUp, AddressOf MyMouseUp
            AddHandler ImportedOn.MouseDown, AddressOf MyMouseClick
            AddHandler ImportedOn.MouseMove, AddressOf MyMouseMove
            AddHandler ImportedOn.MouseUp, AddressOf MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler ImportedOn.MouseDown, AddressOf MyMouseClick
            RemoveHandler ImportedOn.MouseMove, AddressOf MyMouseMove
            RemoveHandler ImportedOn.MouseUp, AddressOf MyMouseUp
        End If
    End Sub

    ''' <summary>
    ''' Same E/D toggle as ImportedOn_KeyDown, applied to PkdOn.
    ''' </summary>
    Private Sub PkdOn_KeyDown(sender As Object, e As KeyEventArgs) Handles PkdOn.KeyDown
        If e.KeyCode = Keys.E Then
            RemoveHandler PkdOn.MouseDown, AddressOf MyMouseClick
            RemoveHandler PkdOn.MouseMove, AddressOf MyMouseMove
            RemoveHandler PkdOn.MouseUp, AddressOf MyMouseUp
            AddHandler PkdOn.MouseDown, AddressOf MyMouseClick
            AddHandler PkdOn.MouseMove, AddressOf MyMouseMove
            AddHandler PkdOn.MouseUp, AddressOf MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler PkdOn.MouseDown, AddressOf MyMouseClick
            RemoveHandler PkdOn.MouseMove, AddressOf MyMouseMove
            RemoveHandler PkdOn.MouseUp, AddressOf MyMouseUp
        End If
    End Sub

    ''' <summary>
    ''' Same E/D toggle as ImportedOn_KeyDown, applied to Line1.
    ''' </summary>
    Private Sub Line1_KeyDown(sender As Object, e As KeyEventArgs) Handles Line1.KeyDown
        If e.KeyCode = Keys.E Then
            RemoveHandler Line1.MouseDown, AddressOf MyMouseClick
            RemoveHandler Line1.MouseMove, AddressOf MyMouseMove
            RemoveHandler Line1.MouseUp, AddressOf MyMouseUp
            AddHandler Line1.MouseDown, AddressOf MyMouseClick
            AddHandler Line1.MouseMove, AddressOf MyMouseMove
            AddHandler Line1.MouseUp, AddressOf MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler Line1.MouseDown, AddressOf MyMouseClick
            RemoveHandler Line1.MouseMove, AddressOf MyMouseMove
            RemoveHandler Line1.MouseUp, AddressOf MyMouseUp
        End If
    End Sub

    ''' <summary>
    ''' Same E/D toggle as ImportedOn_KeyDown, applied to Line2.
    ''' </summary>
    Private Sub Line2_KeyDown(sender As Object, e As KeyEventArgs) Handles Line2.KeyDown
        If e.KeyCode = Keys.E Then
            RemoveHandler Line2.MouseDown, AddressOf MyMouseClick
            RemoveHandler Line2.MouseMove, AddressOf MyMouseMove
            RemoveHandler Line2.MouseUp, AddressOf MyMouseUp
            AddHandler Line2.MouseDown, AddressOf MyMouseClick
            AddHandler Line2.MouseMove, AddressOf MyMouseMove
            AddHandler Line2.MouseUp, AddressOf MyMouseUp
        ElseIf e.KeyCode = Keys.D Then
            RemoveHandler Line2.MouseDown, AddressOf MyMouseClick
            RemoveHandler Line2.MouseMove, AddressOf MyMouseMove
            RemoveHandler Line2.MouseUp, AddressOf MyMouseUp
        End If
    End Sub

End Class
