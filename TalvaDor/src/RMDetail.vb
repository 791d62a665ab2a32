''' <summary>
''' A WinForms user control that edits one raw-material detail line: a material plus shape, size,
''' sieve, quality and colour combos, pieces, weight and value. The host sets the DataTable and
''' column-name properties, then calls prcFillControls to bind the combos. Choosing a material reads
''' its decimal places and group from the selected row, filters the shape, size, colour and quality
''' tables to that group, rebinds them and restores the material. The buttons only raise events to
''' the host, which saves the line after calling fnGetCompulsoryFieldsNotFilled.
''' </summary>
Public Class RMDetail
    ''' <summary>
    ''' The control never changes data itself; the host handles these events and reads the combos.
    ''' </summary>
    Public Event DeleteRM(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event AddRM(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event EditRM(ByVal sender As Object, ByVal e As System.EventArgs)

    Dim dtRMDataSource As DataTable
    Dim dtSize As DataTable
    Dim dtShape As DataTable
    Dim dtQuality As DataTable
    Dim dtColor As DataTable
    Dim strName As String
    Dim strShortName As String
    Dim strGrpColName As String
    Dim strDecimalCol As String
    Dim dtDG As DataTable
    Dim strDisplayMember As String
    Dim strSeiveValueMember As String
    Dim strSeiveDisplayMember As String
    Dim strValueMember As String
    Dim strItemDisplayMember As String
    Dim strItemValueMember As String
    Dim strSeiveID As String
    ''' <summary>
    ''' The material list bound to cmbMatName; its rows must hold the columns named by DecimalCol
    ''' and GrpColName, because the selection handler reads both.
    ''' </summary>
    Public Property RMDataSource() As DataTable
        Get
            RMDataSource = dtRMDataSource
        End Get
        Set(ByVal Value As DataTable)
            dtRMDataSource = Value
        End Set
    End Property
    Public Property SizeDataSource() As DataTable
        Get
            SizeDataSource = dtSize
        End Get
        Set(ByVal Value As DataTable)
            dtSize = Value
        End Set
    End Property
    Public Property ShapeDataSource() As DataTable
        Get
            ShapeDataSource = dtShape
        End Get
        Set(ByVal Value As DataTable)
            dtShape = Value
        End Set
    End Property

    Public Property QualityDataSource() As DataTable
        Get
            QualityDataSource = dtQuality
        End Get
        Set(ByVal Value As DataTable)
            dtQuality = Value
        End Set
    End Property

    Public Property ColorDataSource() As DataTable
        Get
            ColorDataSource = dtColor
        End Get
        Set(ByVal Value As DataTable)
            dtColor = Value
        End Set
    End Property

    Public Property EntityName() As String
        Get
            EntityName = strName
        End Get
        Set(ByVal Value As String)
            strName = Value
        End Set
    End Property
    Public Property ShortName() As String
        Get
            ShortName = strShortName
        End Get
        Set(ByVal Value As String)
            strShortName = Value
        End Set
    End Property

    ''' <summary>
    ''' The integer column that links a material to its parameter rows; the same name is used in the
    ''' material table and in every parameter table's row filter.
    ''' </summary>
    Public Property GrpColName() As String
        Get
            GrpColName = strGrpColName
        End Get
        Set(ByVal Value As String)
            strGrpColName = Value
        End Set
    End Property

    ''' <summary>
    ''' The material column holding how many decimal places txtWeightDtl allows for that material.
    ''' </summary>
    Public Property DecimalCol() As String
        Get
            DecimalCol = strDecimalCol
        End Get
        Set(ByVal Value As String)
            strDecimalCol = Value
        End Set
    End Property

    Public Property DGDataSource() As DataTable
        Get
            DGDataSource = dtDG
        End Get
        Set(ByVal Value As DataTable)
            dtDG = Value
        End Set
    End Property

    ''' <summary>
    ''' The shared display and value columns used for the shape, quality, colour and size combos.
    ''' All four tables must use these same column names.
    ''' </summary>
    Public Property DisplayMember() As String
        Get
            DisplayMember = strDisplayMember
        End Get
        Set(ByVal Value As String)
            strDisplayMember = Value
        End Set
    End Property
    ''' <summary>
    ''' The sieve combo is bound to the size table but shows these separate columns.
    ''' </summary>
    Public Property SeiveValueMember() As String
        Get
            SeiveValueMember = strSeiveValueMember
        End Get
        Set(ByVal Value As String)
            strSeiveValueMember = Value
        End Set
    End Property


    Public Property SeiveDisplayMember() As String
        Get
            SeiveDisplayMember = strSeiveDisplayMember
        End Get
        Set(ByVal Value As String)
            strSeiveDisplayMember = Value
        End Set
    End Property


    Public Property ValueMember() As String
        Get
            ValueMember = strValueMember
        End Get
        Set(ByVal Value As String)
            strValueMember = Value
        End Set
    End Property

    Public Property ItemDisplayMember() As String
        Get
            ItemDisplayMember = strItemDisplayMember
        End Get
        Set(ByVal Value As String)
            strItemDisplayMember = Value
        End Set
    End Property

    Public Property ItemValueMember() As String
        Get
            ItemValueMember = strItemValueMember
        End Get
        Set(ByVal Value As String)
            strItemValueMember = Value
        End Set
    End Property

    Public Property SeiveIDNameInSize() As String
        Get
            SeiveIDNameInSize = strSeiveID
        End Get
        Set(ByVal Value As String)
            strSeiveID = Value
        End Set
    End Property

    ''' <summary>
    ''' If the table is Nothing, the combo keeps its current binding. The table is bound directly,
    ''' so the combo shows the table's DefaultView and any RowFilter set by filterTable.
    ''' </summary>
    Public Sub prcFillCmb(ByVal dt As DataTable, ByVal cmb As AutoCombo, ByVal strDisp As String, ByVal strVal As String)
        If dt Is Nothing Then Exit Sub
        cmb.DataSource = dt
        cmb.DisplayMember = strDisp
        cmb.ValueMember = strVal
    End Sub
    ''' <summary>
    ''' Uses the shared DisplayMember and ValueMember, so it only suits the parameter tables, not
    ''' the material table.
    ''' </summary>
    Public Sub prcFillCmb(ByVal dt As DataTable, ByVal cmb As AutoCombo)
        If dt Is Nothing Then Exit Sub
        cmb.DataSource = dt
        cmb.DisplayMember = strDisplayMember
        cmb.ValueMember = strValueMember
    End Sub

    ''' <summary>
    ''' These flags are read only by fnGetCompulsoryFieldsNotFilled. The material is checked
    ''' whatever they hold.
    ''' </summary>
    Dim blnShapeCompulsory As Boolean
    Dim blnSizeCompulsory As Boolean
    Dim blnColorCompulsory As Boolean
    Dim blnQualityCompulsory As Boolean
    Dim strRelateSizeSeive As String
    Public Property ShapeCompulsory() As Boolean
        Get
            ShapeCompulsory = blnShapeCompulsory
        End Get
        Set(ByVal Value As Boolean)
            blnShapeCompulsory = Value
        End Set
    End Property
    Public Property SizeCompulsory() As Boolean
        Get
            SizeCompulsory = blnSizeCompulsory
        End Get
        Set(ByVal Value As Boolean)
            blnSizeCompulsory = Value
        End Set
    End Property
    Public Property ColorCompulsory() As Boolean
        Get
            ColorCompulsory = blnColorCompulsory
        End Get
        Set(ByVal Value As Boolean)
            blnColorCompulsory = Value
        End Set
    End Property
    Public Property QualityCompulsory() As Boolean
        Get
            QualityCompulsory = blnQualityCompulsory
        End Get
        Set(ByVal Value As Boolean)
            blnQualityCompulsory = Value
        End Set
    End Property

    ''' <summary>
    ''' When the stock label is shown or hidden, lblStockInHand_VisibleChanged moves the weight
    ''' field as well.
    ''' </summary>
    Public Property ShowStockInHand() As Boolean
        Get
            ShowStockInHand = lblStockInHand.Visible
        End Get
        Set(ByVal Value As Boolean)
            lblStockInHand.Visible = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter shows or hides both the value box and its label, but the getter reads only the
    ''' box.
    ''' </summary>
    Public Property ShowValue() As Boolean
        Get
            ShowValue = txtValue.Visible
        End Get
        Set(ByVal Value As Boolean)
            txtValue.Visible = Value
            lblValue.Visible = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the label text of each empty required combo, each followed by a CRLF, and returns ""
    ''' when nothing is missing. For example, an empty material with a compulsory empty shape gives
    ''' the material label and the shape label on two lines.
    ''' </summary>
    Public Function fnGetCompulsoryFieldsNotFilled() As String
        fnGetCompulsoryFieldsNotFilled = ""
        If cmbMatName.Text = "" Then
            fnGetCompulsoryFieldsNotFilled += lblMatName.Text & vbCrLf
        End If
        If cmbShapeDtl.Text = "" And blnShapeCompulsory = True Then
            fnGetCompulsoryFieldsNotFilled += lblShapeDtl.Text & vbCrLf
        End If
        If cmbSizeDtl.Text = "" And blnSizeCompulsory = True Then
            fnGetCompulsoryFieldsNotFilled += lblSizeDtl.Text & vbCrLf
        End If
        ' The sieve combo has no flag of its own. It is required whenever SizeCompulsory is set,
        ' and it reports the size label.
        If cmbSieveDtl.Text = "" And blnSizeCompulsory = True Then
            fnGetCompulsoryFieldsNotFilled += lblSizeDtl.Text & vbCrLf
        End If
        If cmbQualityDtl.Text = "" And blnQualityCompulsory = True Then
            fnGetCompulsoryFieldsNotFilled += lblQualityDtl.Text & vbCrLf
        End If
        If cmbColorDtl.Text = "" And blnColorCompulsory = True Then
            fnGetCompulsoryFieldsNotFilled += lblColorDtl.Text & vbCrLf
        End If
    End Function
    ''' <summary>
    ''' Binds the same dtSize table as cmbSizeDtl, so a group filter on dtSize narrows the sieve
    ''' list too.
    ''' </summary>
    Public Sub prcFillSeive()
        If dtSize Is Nothing Then Exit Sub
        With cmbSieveDtl
            .DataSource = dtSize
            .DisplayMember = strSeiveDisplayMember
            .ValueMember = strSeiveValueMember
        End With
    End Sub
    ''' <summary>
    ''' Call this only after setting the data-source and column-name properties; any table still
    ''' Nothing is skipped.
    ''' </summary>
    Public Sub prcFillControls()
        prcFillCmb(dtRMDataSource, cmbMatName, strItemDisplayMember, strItemValueMember)
        prcFillParams()
        prcFillSeive()
    End Sub
    Public Sub prcFillParams()
        prcFillCmb(dtShape, cmbShapeDtl)
        prcFillCmb(dtQuality, cmbQualityDtl)
        prcFillCmb(dtColor, cmbColorDtl)
        prcFillCmb(dtSize, cmbSizeDtl)
    End Sub
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        RaiseEvent DeleteRM(sender, e)
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        RaiseEvent AddRM(sender, e)
    End Sub

    Private Sub btnRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRemove.Click
        RaiseEvent EditRM(sender, e)
    End Sub
    ''' <summary>
    ''' Clears the index, the item and the text, so a cleared combo reads as Text "" in the
    ''' compulsory check.
    ''' </summary>
    Public Sub BlankCombo(ByVal cmb As AutoCombo)
        cmb.SelectedIndex = -1
        cmb.SelectedItem = Nothing
        cmb.Text = ""
    End Sub
    ''' <summary>
    ''' Numeric fields reset to "0", not blank, so they always hold a number.
    ''' </summary>
    Public Sub PrcClearAll()
        BlankCombo(cmbMatName)
        BlankCombo(cmbShapeDtl)
        BlankCombo(cmbSizeDtl)
        BlankCombo(cmbSieveDtl)
        BlankCombo(cmbQualityDtl)
        BlankCombo(cmbColorDtl)
        txtNoOfPcsDtl.Text = "0"
        txtWeightDtl.Text = "0"
        txtValue.Text = "0"
    End Sub

    ''' <summary>
    ''' Hiding the stock label moves the weight label and box 55 pixels right, from 136 to 191 and
    ''' from 199 to 252, to take the freed space.
    ''' </summary>
    Private Sub lblStockInHand_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblStockInHand.VisibleChanged
        If lblStockInHand.Visible Then
            lblWeightDtl.Left = 136
            txtWeightDtl.Left = 199
        Else
            lblWeightDtl.Left = 191

            txtWeightDtl.Left = 252

        End If
    End Sub

    Private Sub cmbMatName_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMatName.Load

    End Sub

    Dim blnFiltering As Boolean
    Private Sub cmbMatName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMatName.SelectedIndexChanged
        ' This event also fires while DataSource and members are being assigned, and again when
        ' filtering clears and restores the material. The guards stop it from running before
        ' binding is complete or from running twice.
        If blnFiltering Or cmbMatName.DataSource Is Nothing Or cmbMatName.DisplayMember = "" Or cmbMatName.ValueMember = "" Then Exit Sub
        Dim intDec, intGrp As Integer
        ' With no row selected, both values become 0. A group of 0 makes filterTable remove the
        ' filters, so every parameter row shows again. A DBNull in either column would fail the
        ' Integer conversion.
        If CType(cmbMatName.SelectedItem, DataRowView) IsNot Nothing Then
            intDec = CType(CType(cmbMatName.SelectedItem, DataRowView)(strDecimalCol), Integer)
            intGrp = CType(CType(cmbMatName.SelectedItem, DataRowView)(strGrpColName), Integer)
        Else
            intDec = 0
            intGrp = 0
        End If
        Debug.WriteLine("dec : " & intDec)
        txtWeightDtl.DecimalPalces = intDec
        ' Filtering runs before rebinding, so the combos show only the chosen material's group.
        ' Filtering blanks the material too; it is chosen again without re-entering here.
        Dim intMat As Integer = cmbMatName.SelectedIndex
        blnFiltering = True
        prcFilterTables(intGrp)
        prcFillParams()
        ' PrcClearAll, reached through prcFilterTables, set the material index to -1. Restoring
        ' the saved index keeps the user's choice, and the flag still blocks re-entry.
        cmbMatName.SelectedIndex = intMat
        blnFiltering = False
    End Sub

    ''' <summary>
    ''' Clearing every combo after filtering drops selections that may no longer be in the narrowed
    ''' lists.
    ''' </summary>
    Public Sub prcFilterTables(ByVal intGrpID As Integer)
        filterTable(dtShape, intGrpID)
        filterTable(dtSize, intGrpID)
        filterTable(dtColor, intGrpID)
        filterTable(dtQuality, intGrpID)
        PrcClearAll()
    End Sub

    ''' <summary>
    ''' Filters the table's DefaultView in place, which is the view the bound combos show, so the
    ''' table's rows are never removed. For example, with GrpColName "Grp" and a group ID of 3, the
    ''' filter becomes "[Grp] = 3".
    ''' </summary>
    Public Sub filterTable(ByVal dt As DataTable, ByVal intGrpID As Integer)
        If dt Is Nothing Then Exit Sub
        Dim dv As DataView = dt.DefaultView
        ' The old filter is always cleared first, so a group ID of 0 or less leaves the view
        ' showing every row.
        dv.RowFilter = ""
        If intGrpID > 0 Then
            dv.RowFilter = "[" & strGrpColName & "] = " & intGrpID
        End If
        ' This only drops the local reference; the filter stays on dt.DefaultView.
        dv = Nothing
    End Sub
End Class
