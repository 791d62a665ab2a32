' Holds the label layout settings in private backing fields, exposed as plain properties, and
' moves them between the form's controls and clsBlDaybook. prcFillBank fills the account lists and
' the label-content chooser for strtype. prcshow loads an account's element positions into
' dgvData, points Position at that table, calls FnSetPostion and records the content filter.
' fnInsertOrUpdateLabelDetails saves whatever the backing fields hold at the time of the call. The
' three mouse handlers share the Dragging, mousex and mousey state, so only one control moves at a
' time, and _RulerWidth/_RulerHeight set the smallest position a dragged control may take.
Imports libMessages.Personalpack.Messages
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text

Imports libblpp
Imports LibDLpp
Partial Public Class frmLabelPrint
    Inherits System.Windows.Forms.Form

#Region "Properties"

    ''' <summary>
    ''' The Lb properties read and write a backing field with no checks or conversion, so any value,
    ''' including Nothing or a negative margin, is stored as given.
    ''' </summary>
    Public Property LbImportedOn() As String
        Get
            Return strLbImportedon
        End Get
        Set(ByVal value As String)
            strLbImportedon = value
        End Set
    End Property

    Public Property LbLine1() As String
        Get
            Return strLbLine1
        End Get
        Set(ByVal value As String)
            strLbLine1 = value
        End Set
    End Property

    Public Property LbLine2() As String
        Get
            Return strLbLine2
        End Get
        Set(ByVal value As String)
            strLbLine2 = value
        End Set
    End Property

    Public Property LbLine3() As String
        Get
            Return strLbLine3
        End Get
        Set(ByVal value As String)
            strLbLine3 = value
        End Set
    End Property

    Public Property LbPkdOn() As String
        Get
            Return strLbPkdOn
        End Get
        Set(ByVal value As String)
            strLbPkdOn = value
        End Set
    End Property
    ''' <summary>
    ''' Kept as Double like the margins and spacing below, and passed to the data layer unchanged.
    ''' </summary>
    Public Property LbSpaceRows() As Double
        Get
            Return dblLbSpaceRows
        End Get
        Set(ByVal value As Double)
            dblLbSpaceRows = value
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object, so callers need a cast or late binding to use Panel1 as a panel.
    ''' </summary>
    Public ReadOnly Property GetStonePanel() As Object
        Get
            Return Panel1
        End Get
    End Property
    ''' <summary>
    ''' Set by prcshow: False when the first content entry is selected, True when a narrower
    ''' selection was made.
    ''' </summary>
    Public Property Filtered() As Boolean
        Get
            Return blnFiltered
        End Get
        Set(ByVal Value As Boolean)

            blnFiltered = Value
        End Set
    End Property
    Public Property WantToSave() As Boolean
        Get
            Return blnWantToSave
        End Get
        Set(ByVal Value As Boolean)

            blnWantToSave = Value
        End Set
    End Property
#End Region

#Region "Variables"

    ''' <summary>
    ''' Backs the position table sent to clsBlDaybook.Position on save. prcshow points it at the
    ''' same DataTable the grid shows, so edits made in the grid reach the saved data.
    ''' </summary>
    Private Property Position() As DataTable
        Get
            Return dtPosition
        End Get
        Set(ByVal value As DataTable)
            dtPosition = value
        End Set
    End Property

    Public Property Ac_Name() As String
        Get
            Return strACName
        End Get
        Set(ByVal Value As String)

            strACName = Value
        End Set
    End Property
    Public Property CDId() As Integer
        Get
            Return intCDId
        End Get
        Set(ByVal Value As Integer)
            intCDId = Value
        End Set
    End Property
    Public Property Bank_Id() As Integer
        Get
            Return intBank_Id
        End Get
        Set(ByVal Value As Integer)

            intBank_Id = Value
        End Set
    End Property
    ''' <summary>
    ''' ChqHeight, ChqWidth, RulerHeight and RulerWidth are stored and saved here; the drag limits
    ''' use the separate _RulerHeight and _RulerWidth fields.
    ''' </summary>
    Public Property ChqHeight() As Double
        Get
            Return dblChqHeight
        End Get
        Set(ByVal Value As Double)

            dblChqHeight = Value
        End Set
    End Property
    Public Property ChqWidth() As Double
        Get
            Return dblChqWidth
        End Get
        Set(ByVal Value As Double)

            dblChqWidth = Value
        End Set
    End Property
    Public Property RulerHeight() As Double
        Get
            Return dblRulerHeight
        End Get
        Set(ByVal Value As Double)

            dblRulerHeight = Value
        End Set
    End Property
    Public Property RulerWidth() As Double
        Get
            Return dblRulerWidth
        End Get
        Set(ByVal Value As Double)
            dblRulerWidth = Value
        End Set
    End Property
    Public Property SignN() As String
        Get
            Return strSignName
        End Get
        Set(ByVal Value As String)
            strSignName = Value
        End Set
    End Property

    Public Property SignD() As String
        Get
            Return strSignDesig
        End Get
        Set(ByVal Value As String)
            strSignDesig = Value
        End Set
    End Property
    Public Property LbAddress() As String
        Get
            Return strLbAddress
        End Get
        Set(ByVal Value As String)
            strLbAddress = Value
        End Set
    End Property
    Public Property LbCompany() As String
        Get
            Return strLbCompany
        End Get
        Set(ByVal Value As String)
            strLbCompany = Value
        End Set
    End Property
    Public Property LbCCTel() As String
        Get
            Return strLbCCTel
        End Get
        Set(ByVal Value As String)
            strLbCCTel = Value
        End Set
    End Property
    Public Property LbCCEmail() As String
        Get
            Return strLbCCEmail
        End Get
        Set(ByVal Value As String)
            strLbCCEmail = Value
        End Set
    End Property
    Public Property LbTMargin() As Double
        Get
            Return dblLbTMargin
        End Get
        Set(ByVal Value As Double)

            dblLbTMargin = Value
        End Set
    End Property
    Public Property LbBMargin() As Double
        Get
            Return dblLbBMargin
        End Get
        Set(ByVal Value As Double)

            dblLbBMargin = Value
        End Set
    End Property
    Public Property LbRtMargin() As Double
        Get
            Return dblLbRTMargin
        End Get
        Set(ByVal Value As Double)

            dblLbRTMargin = Value
        End Set
    End Property
    Public Property LbLtMargin() As Double
        Get
            Return dblLbLtMargin
        End Get
        Set(ByVal Value As Double)

            dblLbLtMargin = Value
        End Set
    End Property
    Public Property LbSpace() As Double
        Get
            Return dblLbSpace
        End Get
        Set(ByVal Value As Double)

            dblLbSpace = Value
        End Set
    End Property
    Public Property MenuTag() As String
        Get
            Return strMenuTag
        End Get
        Set(ByVal Value As String)

            strMenuTag = Value
        End Set
    End Property

#End Region

#Region "Methods"

    Public Function fnGetBankTemplateNames() As DataSet
        Try
            With clsBlDaybook
            End With
        Catch ex As Exception

            fnGetBankTemplateNames = Nothing
        End Try
    End Function


    Private Sub prcFillBank()
        Try
            ' dtBank holds the accounts for the current label type and dtitems holds the content
            ' entries that can be placed on the label; both come from clsBlDaybook for the company
            ' and database in modtd.
            Dim dtBank As DataTable
            Dim strProductTypes() As String
            Dim i As Integer
            Dim dtitems As DataTable

            With clsBlDaybook
                .CompanyID = modtd.pbIntCompanyId
                .DBName = modtd.pbstrDataBase
                dtBank = .fnGetACForReport(strtype)

                dtitems = .fnGetLabelContents(strtype)
            End With

            If Not dtBank Is Nothing Then
                ' With zero rows this becomes ReDim (-1), which in VB gives an empty array, and
                ' the loop below does not run.
                ReDim strProductTypes(dtBank.Rows.Count - 1)
                For i = 0 To dtBank.Rows.Count - 1
                    strProductTypes(i) = dtBank.Rows(i).Item("IM_Name")
                Next
                ' The same account table feeds the autocomplete list of txtName and the item list
                ' of txtImpBankHead.
                modtd.prcSetAutoComplet(txtName, dtBank, 0, "IM_Name")
                With txtImpBankHead
                    .DataSource = dtBank
                    .DisplayMember = "IM_Name"
                    ' Display and value member are both IM_Name, so the selected value is the
                    ' account name itself, not an id.
                    .ValueMember = "IM_Name"
                End With

            End If


            With casChequeContents
                .DataSource = dtitems
                .DisplayMember = "Obj_Name"
                .ValueMember = "Col_Name"
                ' Index 0 is the entry that prcshow reads as "no filter", so each refill starts
                ' unfiltered. If setting it throws, the exception goes to prcHandleErrors like any
                ' other here.
                .Cmb.SelectedIndex = 0


            End With

        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try

    End Sub
    Public Function fnValidateData() As Boolean
        Try
            ' Slots 0 to 2 of the shared strNames, strvalues and inttype arrays are overwritten,
            ' so those arrays need at least three elements. The label text is passed so that
            ' messages can name the field.
            strNames(0) = lblItemName.Text
            strvalues(0) = txtName.Text
            inttype(0) = clsMessages.DataTypes.eString

            strNames(1) = lblHeight.Text
            strvalues(1) = txtHeight.Text
            ' Height and width are checked as integers, although the settings they feed are stored
            ' as Double.
            inttype(1) = clsMessages.DataTypes.eInt

            strNames(2) = lblwidth.Text
            strvalues(2) = txtWidth.Text
            inttype(2) = clsMessages.DataTypes.eInt

            With clsMSG
                .Labels = strNames
                .Values = strvalues
                .Types = inttype
                strMsg = .fnIsValidForm
                ' An empty message from fnIsValidForm means every field passed. Otherwise the
                ' message is shown and False comes back.
                If strMsg <> "" Then
                    MessageBox.Show(strMsg, modtd.pbstrValidation, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                Else
                    Return True
                End If
            End With

        Catch ex As Exception
            ' No value is assigned on this path, so the function returns Boolean's default, False.
            modtd.prcHandleErrors(ex)
        End Try
    End Function

    Private Sub prcClearControls()
        Try

            txtWidth.Text = ""
            txtHeight.Text = ""
            txtName.Text = ""
            txtCompany.Text = ""
            txtAddress.Text = ""
            txtTelNo.Text = ""
            txtEmail.Text = ""
            txtTop.Text = ""
            txtBottom.Text = ""
            txtRight.Text = ""
            txtLeft.Text = ""
            txtSpace.Text = ""
            txtsprows.Text = ""
            dgvData.DataSource = Nothing
            ' Puts the content filter back to its "no filter" entry, matching the reset done by
            ' prcFillBank.
            casChequeContents.Cmb.SelectedIndex = 0
            ' txtName and txtImpBankHead are enabled here but disabled again at the end of this
            ' method, so after a clear both end up disabled.
            txtName.Enabled = True
            txtImpBankHead.Enabled = True
            btnView.Enabled = True
            txtWidth.Enabled = False
            txtHeight.Enabled = False
            TabControl1.SelectedTab = tbtemplate
            txtCompany.Enabled = False
            txtAddress.Enabled = False
            txtTelNo.Enabled = False
            txtEmail.Enabled = False
            txtTop.Enabled = False
            txtBottom.Enabled = False
            txtRight.Enabled = False
            txtLeft.Enabled = False
            txtSpace.Enabled = False
            txtsprows.Enabled = False
            Company.Enabled = False
            Address.Enabled = False
            Tel.Enabled = False
            Email.Enabled = False
            txtImportedOn.Enabled = False
            txtPkdon.Enabled = False
            txtLine1.Enabled = False
            txtLine2.Enabled = False
            txtLine3.Enabled = False
            ImportedOn.Enabled = False
            PkdOn.Enabled = False
            Line1.Enabled = False
            Line2.Enabled = False
            Line3.Enabled = False
            casChequeContents.Enabled = False
            ' Index -1 clears the selection in the imported-account combo.
            txtImpBankHead.SelectedIndex = -1
            cmbType.Enabled = True
            txtName.Enabled = False
            txtImpBankHead.Enabled = False
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try

    End Sub
    Public Function fnGetDataSourceForLabelDtl() As DataSet
        Try
            With clsBlDaybook
                ' The account name comes from txtName.Text at call time. On failure the error is
                ' shown and Nothing is returned, which the caller must expect.
                .Ac_Name = txtName.Text
                .CompanyID = modtd.pbIntCompanyId
                .DBName = modtd.pbstrDataBase
                fnGetDataSourceForLabelDtl = .fnGetDataSourceForLabelDtl
            End With
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            fnGetDataSourceForLabelDtl = Nothing
        End Try
    End Function
    Public Function fnGetDataSourceForImportChequeDtl() As DataSet
        Try
            With clsBlDaybook
                ' Same backend query as fnGetDataSourceForLabelDtl, but keyed by the
                ' imported-account combo's text instead of txtName.
                .Ac_Name = txtImpBankHead.Text
                .CompanyID = modtd.pbIntCompanyId
                .DBName = modtd.pbstrDataBase
                fnGetDataSourceForImportChequeDtl = .fnGetDataSourceForLabelDtl
            End With
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            fnGetDataSourceForImportChequeDtl = Nothing
        End Try
    End Function

    ''' <summary>
    ''' All values come from the backing fields, not from the text boxes, so the properties must be
    ''' set before this is called. Any exception shows the error and returns False.
    ''' </summary>
    Public Function fnInsertOrUpdateLabelDetails() As Boolean
        Try
            With clsBlDaybook
                .Bank_Id = intBank_Id
                .Ac_Name = strACName
                .ChqWidth = dblChqWidth
                .ChqHeight = dblChqHeight
                .RulerWidth = dblRulerWidth
                .RulerHeight = dblRulerHeight
                .SignName = strSignName
                .SignDesig = strSignDesig
                .Position = dtPosition
                .LbAddress = strLbAddress
                .LbCompany = strLbCompany
                .LbCCTel = strLbCCTel
                .LbCCEmail = strLbCCEmail
                .LbTMargin = dblLbTMargin
                .LbBMargin = dblLbBMargin
                .LbRtMargin = dblLbRTMargin
                .LbLtMargin = dblLbLtMargin
                .LbSpace = dblLbSpace
                .LbSpaceRows = dblLbSpaceRows
                .LbImportedOn = strLbImportedon
                .LbPkdOn = strLbPkdOn
                .LbLine1 = strLbLine1
                .LbLine2 = strLbLine2
                .LbLine3 = strLbLine3
                .LabelType = strtype
                .CompanyID = modtd.pbIntCompanyId
                .DBName = modtd.pbstrDataBase

                fnInsertOrUpdateLabelDetails = .fnInsertOrUpdateLabelDetails
            End With
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
            fnInsertOrUpdateLabelDetails = False
        End Try
    End Function


    Public Sub prcshow()
        Try
            Dim dsDtls As DataSet
            Dim dtDtls As DataTable

            ' When an imported account is chosen its layout is tried first. Example: if
            ' txtImpBankHead shows an account whose second table has 0 rows, the layout for
            ' txtName's account is loaded instead.
            If txtImpBankHead.Text <> "" Then

                dsDtls = fnGetDataSourceForImportChequeDtl()
                With dsDtls
                    ' Tables(1) is the second table of the returned set; the first is not used
                    ' here. If either fetch returned Nothing, this access throws and the handler
                    ' below leaves the grid and Position untouched.
                    dtDtls = .Tables(1)
                End With

                If dtDtls.Rows.Count = 0 Then
                    dsDtls = fnGetDataSourceForLabelDtl()
                    With dsDtls
                        dtDtls = .Tables(1)
                    End With
                End If
            Else
                dsDtls = fnGetDataSourceForLabelDtl()
                With dsDtls
                    dtDtls = .Tables(1)
                End With

            End If
            If Not dtDtls Is Nothing Then
                dgvData.DataSource = dtDtls
                With dgvData
                    ' The key and font columns stay in the bound table for saving but are hidden
                    ' from the user; the other columns get short headers.
                    .Columns.Item("RefID").Visible = False
                    .Columns.Item("Obj_FontName").Visible = False
                    .Columns.Item("Obj_FontSize").Visible = False
                    .Columns.Item("Obj_FontStyle").Visible = False
                    .Columns.Item("Obj_Name").HeaderText = "Controls"
                    .Columns.Item("Obj_Top").HeaderText = "Top"
                    .Columns.Item("Obj_Left").HeaderText = "Left"
                End With
            Else
                dgvData.DataSource = Nothing
            End If

            ' Position is taken from the grid after binding, so it is Nothing when no table was
            ' loaded, and FnSetPostion runs against whatever was just shown.
            Position = CType(dgvData.DataSource, DataTable)
            Call FnSetPostion()
            If casChequeContents.Cmb.SelectedIndex = 0 Then
                Filtered = False
            Else
                Filtered = True
                ' Single quotes are removed from the pipe-separated selection. For example,
                ' 'A'|'B' becomes A|B.
                FilteredString = Replace(casChequeContents.SelectedNamesWithPipeSeperator, "'", "")
            End If
        Catch ex As Exception
            modtd.prcHandleErrors(ex)
        End Try
    End Sub
    Public Property FilteredString() As String
        Get
            Return strFilteredString
        End Get
        Set(ByVal Value As String)
            strFilteredString = Value
        End Set
    End Property

    ''' <summary>
    ''' Separate from RulerHeight: this value is the smallest Y that MyMouseMove lets a dragged
    ''' control reach, and _RulerWidth is the smallest X.
    ''' </summary>
    Public Property _RulerHeight() As Double
        Get
            Return dblHeight
        End Get
        Set(ByVal Value As Double)
            dblHeight = Value
        End Set
    End Property

    Public Property _RulerWidth() As Double
        Get
            Return dblWidth
        End Get
        Set(ByVal Value As Double)
            dblWidth = Value
        End Set
    End Property

    ''' <summary>
    ''' sender is declared as Object, so Location, Width, Height and Invalidate are resolved by late
    ''' binding on the control being dragged.
    ''' </summary>
    Sub MyMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            Me.Cursor = Cursors.Hand
            Dragging = True
            ' The negated grab point is stored so that MyMouseMove can add it to the cursor
            ' position. Example: a press at e.X = 10, e.Y = 5 stores mousex = -12 and mousey =
            ' -55.
            mousex = -e.X - 2
            mousey = -e.Y - 50
            ' ctrlLeft and ctrlTop are the cursor position in form client coordinates minus the
            ' control's Location, which is the grab point used for the cursor clip.
            Dim ctrlLeft As Integer = PointToClient(Control.MousePosition).X - sender.Location.X
            Dim ctrlTop As Integer = PointToClient(Control.MousePosition).Y - sender.Location.Y
            ' Clip size in client coordinates. Example: client width 800, control width 100,
            ' ctrlLeft 30 gives w = 730, so the cursor may move over X 30 to 760.
            Dim w As Integer = Me.ClientSize.Width - (sender.Width - ctrlLeft)
            Dim h As Integer = Me.ClientSize.Height - (sender.Height - ctrlTop)
            ' Cursor.Clip works in screen coordinates, so the client rectangle is converted first.
            ' The clip stays in force until MyMouseUp clears it.
            Cursor.Clip = Me.RectangleToScreen(New Rectangle(ctrlLeft, ctrlTop, w, h))
            sender.Invalidate()
        End If
    End Sub

    Sub MyMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Dragging Then
            Dim pnt As New Point
            ' The cursor position is converted to client coordinates, then shifted by the grab
            ' offset saved in MyMouseClick, so the control keeps its position relative to the
            ' cursor.
            pnt = PointToClient(Control.MousePosition)
            pnt.Offset(mousex, mousey)
            ' The Double limits are clamped into the Integer point, with VB rounding. Example:
            ' dblWidth 20 and pnt.X 15 give X = 20. A limit of 0 leaves negative positions clamped
            ' to 0.
            If pnt.X <= dblWidth Then
                pnt.X = dblWidth
            End If
            If pnt.Y <= dblHeight Then
                pnt.Y = dblHeight
            End If
            sender.Location = pnt
        End If
    End Sub

    Private Sub MyMouseUp(ByVal sender As [Object], ByVal e As System.Windows.Forms.MouseEventArgs)
        If Dragging Then
            Dragging = False
            ' An empty rectangle removes the cursor clip set in MyMouseClick.
            Cursor.Clip = New Rectangle()
            Me.Cursor = Cursors.Default
            sender.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' All ten label elements share one set of handlers and one Dragging flag. Each call to this
    ''' method adds another full set of handlers, so it should run once per form.
    ''' </summary>
    Private Sub AddHandlers()
        AddHandler ChqDate.MouseDown, AddressOf MyMouseClick
        AddHandler ChqDate.MouseMove, AddressOf MyMouseMove
        AddHandler ChqDate.MouseUp, AddressOf MyMouseUp

        AddHandler Company.MouseDown, AddressOf MyMouseClick
        AddHandler Company.MouseMove, AddressOf MyMouseMove
        AddHandler Company.MouseUp, AddressOf MyMouseUp

        AddHandler Address.MouseDown, AddressOf MyMouseClick
        AddHandler Address.MouseMove, AddressOf MyMouseMove
        AddHandler Address.MouseUp, AddressOf MyMouseUp

        AddHandler Tel.MouseDown, AddressOf MyMouseClick
        AddHandler Tel.MouseMove, AddressOf MyMouseMove
        AddHandler Tel.MouseUp, AddressOf MyMouseUp

        AddHandler Email.MouseDown, AddressOf MyMouseClick
        AddHandler Email.MouseMove, AddressOf MyMouseMove
        AddHandler Email.MouseUp, AddressOf MyMouseUp

        AddHandler ImportedOn.MouseDown, AddressOf MyMouseClick
        AddHandler ImportedOn.MouseMove, AddressOf MyMouseMove
        AddHandler ImportedOn.MouseUp, AddressOf MyMouseUp

        AddHandler PkdOn.MouseDown, AddressOf MyMouseClick
        AddHandler PkdOn.MouseMove, AddressOf MyMouseMove
        AddHandler PkdOn.MouseUp, AddressOf MyMouseUp

        AddHandler Line1.MouseDown, AddressOf MyMouseClick
        AddHandler Line1.MouseMove, AddressOf MyMouseMove
        AddHandler Line1.MouseUp, AddressOf MyMouseUp

        AddHandler Line2.MouseDown, AddressOf MyMouseClick
        AddHandler Line2.MouseMove, AddressOf MyMouseMove
        AddHandler Line2.MouseUp, AddressOf MyMouseUp

        AddHandler Line3.MouseDown, AddressOf MyMouseClick
        AddHandler Line3.MouseMove, AddressOf MyMouseMove
        AddHandler Line3.MouseUp, AddressOf MyMouseUp

    End Sub


#End Region

End Class
