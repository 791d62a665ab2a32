' Provides helpers for Windows Forms screens, built around shared pb-prefixed fields. Read-only
' properties expose those fields. The methods bind DataTables to combo boxes, find and set
' selections through DataRowView items, apply colours and toolbar rights, clamp dates to the
' accounting period, and load per-document flags into arrays indexed by document ID. The combo
' helpers depend on each other: fnPopulateCombo sets ValueMember and DisplayMember from the
' table's first two columns, and fnGiveSelectedID, fnGetSelectedID and fnGetSelectedName then read
' those members back from the selected row. Colour and rights helpers only use values loaded
' beforehand, either by prcRetrieveColors or into pbDtUserActRights and pbstrUserRole.
Imports TalvaDor
Imports System.configuration
Imports LibBLPP.clsBLProjParameter
Imports prjctrlToolBarControl.ToolBarAddEditDeleteSave
Imports LibBLPP
Partial Public Class modStandard

    ''' <summary>
    ''' Each property below returns its backing field unchanged, with no conversion or caching, so a
    ''' caller always sees the field's current value rather than a snapshot.
    ''' </summary>
    Public ReadOnly Property StockBook As String
        Get
            Return PbStrStockBook
        End Get
    End Property
    Public ReadOnly Property BST As String
        Get
            Return pbstrBST
        End Get
    End Property
    Public ReadOnly Property TPL As String
        Get
            Return pbstrTPL
        End Get
    End Property
    Public ReadOnly Property Expenses As String
        Get
            Return pbstrExpenses
        End Get
    End Property
    Public ReadOnly Property Bank As String
        Get
            Return pbstrBank
        End Get
    End Property
    Public ReadOnly Property Cash As String
        Get
            Return pbstrCash
        End Get
    End Property
    Public ReadOnly Property PettyCash() As String
        Get
            Return pbstrPettyCash
        End Get
    End Property
    Public ReadOnly Property ShareBillEntry() As String
        Get
            Return pbstrShareBillEntry
        End Get
    End Property
    Public ReadOnly Property Application() As String
        Get
            Return pbstrApplication
        End Get
    End Property
    Public ReadOnly Property Increase() As String
        Get
            Return pbstrIncrease
        End Get
    End Property
    Public ReadOnly Property OSReportOverDays() As String
        Get
            Return pbstrOSReportOverDays
        End Get
    End Property
    Public ReadOnly Property OutStaning() As String
        Get
            Return pbstrOutStaning
        End Get
    End Property
    Public ReadOnly Property AgingAnalysis() As String
        Get
            Return pbstrAgingAnalysis
        End Get
    End Property
    ''' <summary>
    ''' The Integer properties from here down return document or account IDs, while the String
    ''' properties return labels; the names only tell which is which by their return type.
    ''' </summary>
    Public ReadOnly Property ChallanIssuse() As Integer
        Get
            Return pbintChallanIssue
        End Get
    End Property
    Public ReadOnly Property ChallanReceipt() As Integer
        Get
            Return pbintChallanreceipt
        End Get
    End Property
    Public ReadOnly Property CashPaymentID() As Integer
        Get
            Return pbIntCashPaymentID
        End Get
    End Property
    Public ReadOnly Property CashReceiptID() As Integer
        Get
            Return pbIntCashReceiptID
        End Get
    End Property
    Public ReadOnly Property BankPaymentID() As Integer
        Get
            Return pbIntBankPaymentID
        End Get
    End Property
    Public ReadOnly Property BankReceiptID() As Integer
        Get
            Return pbIntBankReceiptID
        End Get
    End Property
    Public ReadOnly Property ExpDocID() As Integer
        Get
            Return pbIntExpDocID
        End Get
    End Property
    Public ReadOnly Property JvDocID() As Integer
        Get
            Return pbIntJvDocID
        End Get
    End Property
    Public ReadOnly Property DrNoteDocID() As Integer
        Get
            Return pbIntDrNoteDocID
        End Get
    End Property
    Public ReadOnly Property CrNoteDocID() As Integer
        Get
            Return pbIntCrNoteDocID
        End Get
    End Property
    Public ReadOnly Property PettyCashPaymentID() As Integer
        Get
            Return pbIntPettyCashPaymentID
        End Get
    End Property
    Public ReadOnly Property PettyCashReceiptID() As Integer
        Get
            Return pbIntPettyCashReceiptID
        End Get
    End Property
    Public ReadOnly Property FGPRODUCED() As Integer
        Get
            Return pbIntFGPRODUCED
        End Get
    End Property
    Public ReadOnly Property MATERIALISSUE() As Integer
        Get
            Return pbIntMATERIALISSUE
        End Get
    End Property
    Public ReadOnly Property PaymentReceiptAnalysis() As String
        Get
            Return pbstrPaymentReceiptAnalysis
        End Get
    End Property
    Public ReadOnly Property ExpenseAnalysis() As String
        Get
            Return pbstrExpenseAnalysis
        End Get
    End Property
    Public ReadOnly Property Credit() As String
        Get
            Return pbStrCredit
        End Get
    End Property
    Public ReadOnly Property Debit() As String
        Get
            Return pbStrDebit
        End Get
    End Property
    Public ReadOnly Property Alphabetic() As String
        Get
            Return pbstrAlphabetic
        End Get
    End Property
    Public ReadOnly Property ValueWise() As String
        Get
            Return pbstrValueWise
        End Get
    End Property
    Public ReadOnly Property Payment() As String
        Get
            Return pbstrPayment
        End Get
    End Property
    Public ReadOnly Property Receipt() As String
        Get
            Return pbstrReceipt
        End Get
    End Property
    Public ReadOnly Property Income() As String
        Get
            Return pbstrIncome
        End Get
    End Property
    Public ReadOnly Property All() As String
        Get
            Return pbstrAll
        End Get
    End Property
    Public ReadOnly Property PartyWiseExpense() As String
        Get
            Return pbstrPartyWiseExpense
        End Get
    End Property
    Public ReadOnly Property AccountWiseExpense() As String
        Get
            Return pbstrAccountWiseExpense
        End Get
    End Property
    ''' <summary>
    ''' The number is first passed through Format, using the string fnGetDecFormat gives for 10
    ''' decimal places, and then parsed back with Val. The value is therefore cut to that precision
    ''' before it is scaled by 10 to the power intDecimalPoint. After the half-up step, the value is
    ''' divided by the same power to restore the scale. With intDecimalPoint = 0 the power is 1, so
    ''' the result is the nearest whole number.
    ''' </summary>
    Public Function SbyRound(dblNumber As Double, Optional intDecimalPoint As Integer = 0, Optional ByVal abc As System.MidpointRounding = MidpointRounding.AwayFromZero) As Double
        Dim dblTResult As Double = 0
        Dim lngdecimal As Integer = 10
        Dim strFormat As String
        strFormat = fnGetDecFormat(lngdecimal)
        dblTResult = Val(Format(dblNumber, strFormat))
        Dim tempNumber As Double = dblTResult * Math.Pow(10, intDecimalPoint)
        ' Halves round away from zero on both sides. At 2 decimals, 2.345 gives 234.5,
        ' Floor(235.0) = 235, so 2.35; -2.345 gives -(Floor(235.0)), so -2.35.
        tempNumber = Math.Sign(tempNumber) * Math.Floor(Math.Abs(tempNumber) + 0.5)
        Return tempNumber / Math.Pow(10, intDecimalPoint)
    End Function

    ''' <summary>
    ''' These group-head IDs are the values fnGrpheadMismatch compares against when it decides
    ''' whether an account may move between groups.
    ''' </summary>
    Public ReadOnly Property LiabilityID() As Integer
        Get
            Return pbintLiabilityID
        End Get
    End Property
    Public ReadOnly Property AssetID() As Integer
        Get
            Return pbintAssetID
        End Get
    End Property
    Public ReadOnly Property TIncomeID() As Integer
        Get
            Return pbintTIncomeID
        End Get
    End Property
    Public ReadOnly Property TExpenceID() As Integer
        Get
            Return pbintTExpenceID
        End Get
    End Property
    Public ReadOnly Property PIncomeID() As Integer
        Get
            Return pbintPIncomeID
        End Get
    End Property
    Public ReadOnly Property PExpenceID() As Integer
        Get
            Return pbintPExpenceID
        End Get
    End Property
    Public ReadOnly Property Liability() As String
        Get
            Return pbStrLiability
        End Get
    End Property
    Public ReadOnly Property Asset() As String
        Get
            Return pbStrAsset
        End Get
    End Property
    Public ReadOnly Property TIncome() As String
        Get
            Return pbStrTIncome
        End Get
    End Property
    Public ReadOnly Property TExpence() As String
        Get
            Return pbStrTExpence
        End Get
    End Property
    Public ReadOnly Property PIncome() As String
        Get
            Return pbStrPIncome
        End Get
    End Property
    Public ReadOnly Property PExpence() As String
        Get
            Return pbStrPExpence
        End Get
    End Property
    Public ReadOnly Property ShortLiability() As String
        Get
            Return pbStrShortLiability
        End Get
    End Property
    Public ReadOnly Property ShortAsset() As String
        Get
            Return pbStrShortAsset
        End Get
    End Property
    Public ReadOnly Property ShortTIncome() As String
        Get
            Return pbStrShortTIncome
        End Get
    End Property
    Public ReadOnly Property ShortTExpence() As String
        Get
            Return pbStrShortTExpence
        End Get
    End Property
    Public ReadOnly Property ShortPIncome() As String
        Get
            Return pbStrShortPIncome
        End Get
    End Property
    Public ReadOnly Property ShortPExpence() As String
        Get
            Return pbStrShortPExpence
        End Get
    End Property
    Public ReadOnly Property BalanceType() As String
        Get
            Return pbStrBalanceType
        End Get
    End Property
    Public ReadOnly Property ExpenseType() As String
        Get
            Return pbStrExpenseType
        End Get
    End Property
    Public ReadOnly Property IncomeType() As String
        Get
            Return pbStrIncomeType
        End Get
    End Property
    ''' <summary>
    ''' These document-type IDs are read-only views; callers pass them where a document type must be
    ''' named by number.
    ''' </summary>
    Public ReadOnly Property intSalesDocID() As Integer
        Get
            Return pbintSalesDocID
        End Get
    End Property
    Public ReadOnly Property intPurchaseDocID() As Integer
        Get
            Return pbintPurchaseDocID
        End Get
    End Property
    Public ReadOnly Property intExpenseDocID() As Integer
        Get
            Return pbintExpenseDocID
        End Get
    End Property
    Public ReadOnly Property intSalesReturnDocID() As Integer
        Get
            Return pbintSalesReturnDocID
        End Get
    End Property
    Public ReadOnly Property intPurchaseReturnDocID() As Integer
        Get
            Return pbintPurchaseReturnDocID
        End Get
    End Property

#Region "Server Defaults"

    ''' <summary>
    ''' Reads seven appSettings keys into shared fields in a fixed order. AppSettingsReader.GetValue
    ''' throws when a key is absent, so one missing key stops the sequence there. The fields before
    ''' it keep their new values, and the ones after it keep whatever they held before.
    ''' </summary>
    Public Sub prcGetServerVariables()
        Try
            ConfigApp = New AppSettingsReader
            With ConfigApp
                Server = .GetValue("Server", GetType(System.String))
                Database = .GetValue("Database", GetType(System.String))
                User = .GetValue("User", GetType(System.String))
                RepPath = .GetValue("RepPath", GetType(System.String))
                ImageFilePath = .GetValue("ImageFilePath", GetType(System.String))
                ConnectionString = .GetValue("ConnectionString", GetType(System.String))
                HelpPath = .GetValue("HelpPath", GetType(System.String))
            End With
        Catch ex As Exception
            ' Every failure is reported in a message box and swallowed, so callers carry on with
            ' whatever settings were read before the error.
            MsgBox(ex.Message & " GetServerVariables", MsgBoxStyle.Critical, _
            "General Error")
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Resets the entry date to today clamped into the current accounting period, so a new entry
    ''' cannot default to a date outside it.
    ''' </summary>
    Public Sub prcAssignChangeDate()
        pbDtEntryDate = fnGetSuggestedDate()
    End Sub

    ''' <summary>
    ''' Rebinds a combo to a DataTable. The first column becomes the value and the second becomes
    ''' the display text. A one-column table is used for display only. With Nothing, the combo is
    ''' left cleared, but only if it had items.
    ''' </summary>
    Public Sub fnPopulateCombo(ByVal cmb As System.Windows.Forms.ComboBox, _
                               ByVal dt As DataTable)
        ' DataSource is released before Items.Clear because a bound combo does not allow its Items
        ' collection to be changed directly. The members are blanked so that stale column names
        ' from the old table are not applied to the new one.
        If cmb.Items.Count > 0 Then
            With cmb
                .DataSource = Nothing
                .DisplayMember = ""
                .ValueMember = ""
                .Items.Clear()
            End With
        End If

        'to populate Combo
        If Not IsNothing(dt) Then
            With cmb
                .DataSource = dt
                ' Columns.Count - 1 >= 1 means at least two columns. Any columns after the second
                ' are ignored for binding but stay in the bound rows.
                If dt.Columns.Count - 1 >= 1 Then
                    Dim strValue, strDisplay As String
                    strValue = dt.Columns(0).ColumnName
                    strDisplay = dt.Columns(1).ColumnName
                    .ValueMember = strValue
                    .DisplayMember = strDisplay
                ElseIf dt.Columns.Count - 1 = 0 Then
                    Dim strDisplay As String
                    strDisplay = dt.Columns(0).ColumnName
                    .DisplayMember = strDisplay
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Is User markable input control
    ''' </summary>
    ''' <param name="ctrl"></param>
    ''' <returns></returns>
    ''' <remarks>Marked as obsolete on 29-11-2017 wasn't used</remarks>
    <Obsolete>
    Public Function IsInputControl(ByVal ctrl As Control) As Boolean

        ' Or, not OrElse, is used, so every TypeOf test runs. The result is true when the control
        ' is any of the four listed input types.
        If TypeOf ctrl Is System.Windows.Forms.TextBox Or _
                    TypeOf ctrl Is System.Windows.Forms.ComboBox Or _
                    TypeOf ctrl Is TalvaDor.VTextBox Or _
                    TypeOf ctrl Is System.Windows.Forms.DateTimePicker Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Decides whether AssignToContainerConrol should descend into a control instead of colouring
    ''' it. TabPage derives from Panel and SplitContainer's panels do too, so the children of tab
    ''' pages and split panels are reached as well.
    ''' </summary>
    Public Function IsContainerConrol(ByVal ctrl As Control) As Boolean

        If TypeOf ctrl Is System.Windows.Forms.GroupBox Or _
                TypeOf ctrl Is System.Windows.Forms.Panel Or _
                TypeOf ctrl Is System.Windows.Forms.SplitContainer Or _
                TypeOf ctrl Is TabControl Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Walks the control tree depth-first. Only leaf controls get pbStrTextColor; containers
    ''' themselves keep their colours. pbStrTextColor must already be loaded, for example by
    ''' prcRetrieveColors, or the leaves get whatever value the field held.
    ''' </summary>
    Public Sub AssignToContainerConrol(ByVal ctrl As Control)
        Dim i As Integer
        For i = 0 To ctrl.Controls.Count - 1
            If IsContainerConrol(ctrl.Controls(i)) = True Then
                AssignToContainerConrol(ctrl.Controls(i))
            Else
                ctrl.Controls(i).ForeColor = pbStrTextColor
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads the colour fields, applies the fore and back colours to the form only, and maximizes
    ''' it. Child controls are not recoloured here; AssignToContainerConrol does that separately.
    ''' </summary>
    Public Sub prcAssignColors(ByVal frm As Form)
        Dim oconverter As ColorConverter = New ColorConverter
        Try
            ' prcRetrieveColors handles its own errors. If it fails, the form is still painted
            ' with the colour fields' previous values.
            prcRetrieveColors()
            'colors color
            frm.BackColor = pbStrBackColor
            frm.ForeColor = pbStrForeColor
            frm.WindowState = FormWindowState.Maximized
        Catch ex As Exception
            MsgBox(ex.Message & "AssignColors", MsgBoxStyle.Information, _
            Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0, the Integer default, in each of these cases: no DataSource, an empty ValueMember
    ''' or DisplayMember, or no selection. Otherwise the selected item is treated as a DataRowView,
    ''' and its ValueMember column is converted to Integer.
    ''' </summary>
    Public Function fnGiveSelectedID(ByVal cmb As System.Windows.Forms.ComboBox) As Integer
        Dim drw As DataRowView
        Dim intSelectedId As Integer = 0
        If cmb.DataSource Is Nothing Then Exit Function
        If cmb.ValueMember = "" Then Exit Function
        If cmb.DisplayMember = "" Then Exit Function
        If cmb.SelectedItem IsNot Nothing Then
            drw = cmb.SelectedItem()
            intSelectedId = drw(cmb.ValueMember.ToString())
        End If
        Return intSelectedId
    End Function

    ''' <summary>
    ''' Unlike the ComboBox overload, nothing about the binding is checked first. The only guard is
    ''' that a selection exists; then the item must be a DataRowView and ValueMember must name a
    ''' column that converts to Integer.
    ''' </summary>
    Public Function fnGiveSelectedID(ByVal cmb As System.Windows.Forms.ListBox) As Integer
        Dim drw As DataRowView
        Dim intSelectedId As Integer = 0
        If cmb.SelectedItem IsNot Nothing Then
            drw = cmb.SelectedItem()
            intSelectedId = drw(cmb.ValueMember.ToString())
        End If
        Return intSelectedId
    End Function

    'to Retrieve Colors from the settings of the project
    Public Sub prcRetrieveColors()
        Try
            Dim oSetings As New My.MySettings
            With oSetings
                pbStrForeColor = .BigFont
                pbStrBackColor = .FlatStyle
                pbStrTextColor = .Font
            End With
        Catch ex As Exception
            MsgBox(ex.Message & "RetrieveColors", MsgBoxStyle.Information, Nothing)
        End Try
    End Sub

    'seperate function to check input
    Public Function prepareStrToSave(ByVal Input As Object) As Object
        ' Anything IsNumeric accepts, including numeric strings such as "12", is returned
        ' unchanged and unquoted. Everything else is wrapped in single quotes with each embedded
        ' quote doubled. For example, it's becomes 'it''s'.
        If IsNumeric(Input) Then
            Return Input
        Else
            Return "'" & Replace(Input, "'", "''") & "'" 'replace for '
        End If
    End Function

    ''' <summary>
    ''' Copies the visible grid cells into a two-dimensional array. Dates are written as dd-MMM-yyyy
    ''' text, DBNull dates become Nothing, and Boolean columns become Yes or No. Other values are
    ''' copied as they are.
    ''' </summary>
    Public Function fnGetArray(ByVal DGV As System.Windows.Forms.DataGridView)
        ' VB array bounds are inclusive, so the array has RowCount + 1 rows and ColumnCount + 1
        ' columns. The last row and the trailing unused columns stay Nothing.
        Dim lBody(DGV.RowCount, DGV.ColumnCount)
        Dim intCol As Integer
        Dim intCtr2 As Integer = 0
        Dim intCtr As Integer = 0
        Try

            For intCtr2 = 0 To DGV.RowCount - 1
                ' intCol restarts for every row and advances only for visible columns, so hidden
                ' columns leave no gaps. With columns A, B and C where B is hidden, A goes to slot
                ' 0 and C to slot 1.
                intCol = 0
                For intCtr = 0 To DGV.ColumnCount - 1
                    If DGV.Columns(intCtr).Visible = True Then
                        If DGV.Columns(intCtr).ValueType Is GetType(System.DateTime) Then
                            If Not IsDBNull(DGV.Item(intCtr, intCtr2).Value) Then
                                lBody(intCtr2, intCol) = Format(DGV.Item(intCtr, intCtr2).Value, "dd-MMM-yyyy")
                            Else
                                lBody(intCtr2, intCol) = Nothing
                            End If
                        ElseIf DGV.Columns(intCtr).ValueType Is GetType(System.Boolean) Then
                            If DGV.Item(intCtr, intCtr2).Value = True Then
                                lBody(intCtr2, intCol) = "Yes"
                            Else
                                lBody(intCtr2, intCol) = "No"
                            End If
                        Else
                            lBody(intCtr2, intCol) = DGV.Item(intCtr, intCtr2).Value
                        End If
                        intCol = intCol + 1
                    End If
                Next

            Next
        Catch ex As Exception
            ' After an error the message is shown, and the array is still returned with the rows
            ' filled so far.
            MessageBox.Show(ex.ToString, pbstrErrorCaption)
        End Try

        Return lBody
    End Function

    ''' <summary>
    ''' Turns a Boolean into 1 or 0 as a 16-bit integer, for a bit column or numeric flag.
    ''' </summary>
    Public Function GiveBitValue(ByVal Input As Boolean) As Int16
        If Input = True Then
            Return 1
        Else
            Return 0
        End If
    End Function

    Public Sub prcShowHideLockStatus(ByVal chk As System.Windows.Forms.CheckBox)
        ' Only role "A" can use the lock checkbox; every other role value, including an empty one,
        ' disables it.
        If pbstrUserRole = "A" Then
            chk.Enabled = True
        Else
            chk.Enabled = False
        End If
    End Sub

#Region "Suggested Date"


    ''' <summary>
    ''' Clamps today into the period from pbdtPeriodStartDate to pbdtPeriodEndDate. A date before
    ''' the start gives the start date. A date on or after the end gives the end date. A date in
    ''' between is returned as is. For example, with the period running from 1 April to 31 March, a
    ''' date in May stays in May, and a date after 31 March gives 31 March.
    ''' </summary>
    Public Function fnGetSuggestedDate() As Date
        If Today.Date < pbdtPeriodEndDate Then
            If Today.Date < pbdtPeriodStartDate Then
                Return pbdtPeriodStartDate
            Else
                Return Today.Date

            End If
        Else
            Return pbdtPeriodEndDate
        End If
    End Function

#End Region


    ''' <summary>
    ''' Flags a change of group head only when the account already has transactions; with
    ''' TotTransaction = 0 the result is always False. Moving from either income or expense group
    ''' into liability or asset is flagged. Moving from liability or asset into PExpence or PIncome
    ''' is flagged too. A move to TIncome or TExpence is never flagged. For example, original =
    ''' TIncomeID, current = AssetID and 5 transactions gives True.
    ''' </summary>
    Public Function fnGrpheadMismatch(ByVal intOrgGrpHdID As Integer, ByVal intCurGrpHdId As Integer, ByVal TotTransaction As Integer) As Boolean
        Dim blnGrpheadMismatch As Boolean = False
        If TotTransaction > 0 Then
            If intCurGrpHdId = pbintLiabilityID Or _
               intCurGrpHdId = pbintAssetID Then
                If intOrgGrpHdID = pbintPExpenceID Or _
                   intOrgGrpHdID = pbintTExpenceID Or _
                   intOrgGrpHdID = pbintPIncomeID Or _
                   intOrgGrpHdID = pbintTIncomeID Then
                    blnGrpheadMismatch = True
                End If
            ElseIf intCurGrpHdId = pbintPExpenceID Or _
               intCurGrpHdId = pbintPIncomeID Then
                If intOrgGrpHdID = pbintLiabilityID Or _
               intOrgGrpHdID = pbintAssetID Then
                    blnGrpheadMismatch = True
                End If
            End If
        End If
        Return blnGrpheadMismatch
    End Function

#Region "Combo/Autocombo Navigation"

#Region "Set Combo indexes- Id/Name wise"

    ''' <summary>
    ''' Selects the first item whose value column equals id. If none matches, the current selection
    ''' is unchanged. An id of 0 blanks the combo, but only when the list has items, because the
    ''' check sits inside the loop. With an empty list nothing happens.
    ''' </summary>
    Public Sub prcSetIndex(ByVal cmb As System.Windows.Forms.ComboBox, _
                                  ByVal id As Integer, _
                                  ByVal strValueMember As String, _
                                  Optional ByVal strdISPLAYMember As String = "")

        Dim intIndex As Integer
        Dim drv As DataRowView
        For intIndex = 0 To cmb.Items.Count - 1
            drv = cmb.Items(intIndex)
            If id = 0 Then
                BlankCombo(cmb) : Exit Sub
            Else
                ' The row value is compared after late-bound conversion, so the value column must
                ' convert to a number; a DBNull value there raises an error.
                If id = drv(strValueMember) Then
                    cmb.SelectedIndex = intIndex
                    If strdISPLAYMember <> "" Then
                        ' Text is cleared first so that SelectedText puts the display value in
                        ' place of any leftover text instead of beside it.
                        cmb.Text = "" ' To solve History problem
                        ' following line will hold value
                        cmb.SelectedText = drv(strdISPLAYMember)
                    End If
                    Exit For
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' This is the same search as the ComboBox overload above, for AutoCombo. An id of 0 blanks the
    ''' combo when it has items, and the first row whose value equals id is selected.
    ''' </summary>
    Public Sub prcSetIndex(ByVal cmb As TalvaDor.AutoCombo, _
                                  ByVal id As Integer, _
                                  ByVal strValueMember As String, _
                                  Optional ByVal strdISPLAYMember As String = "")

        Dim intIndex As Integer
        Dim drv As DataRowView
        For intIndex = 0 To cmb.Items.Count - 1
            drv = cmb.Items(intIndex)
            If id = 0 Then
                BlankCombo(cmb) : Exit Sub
            Else
                If id = drv(strValueMember) Then
                    cmb.SelectedIndex = intIndex
                    If strdISPLAYMember <> "" Then
                        cmb.Text = "" ' To solve History problem
                        ' following line will hold value
                        cmb.SelectedText = drv(strdISPLAYMember)
                    End If
                    Exit For
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Matches by text. The comparison is exact and case-sensitive against the value column's
    ''' ToString. An empty Name blanks a non-empty combo.
    ''' </summary>
    Public Sub prcSetIndex(ByVal cmb As System.Windows.Forms.ComboBox, _
                              ByVal Name As String, _
                              ByVal strValueMember As String, _
                                   Optional ByVal strdISPLAYMember As String = "")
        Dim intIndex As Integer
        Dim drv As DataRowView
        For intIndex = 0 To cmb.Items.Count - 1
            drv = cmb.Items(intIndex)
            If Name = "" Then
                BlankCombo(cmb) : Exit Sub
            Else
                If Name = drv(strValueMember).ToString Then
                    cmb.SelectedIndex = intIndex
                    If strdISPLAYMember <> "" Then
                        cmb.Text = "" ' To solve History problem
                        ' following line will hold value
                        cmb.SelectedText = drv(strdISPLAYMember)
                    End If
                    Exit For
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Unlike the ComboBox text overload, both sides are upper-cased, so "abc" matches "ABC". The
    ''' first match wins.
    ''' </summary>
    Public Sub prcSetIndex(ByVal cmb As TalvaDor.AutoCombo, _
                              ByVal Name As String, _
                              ByVal strValueMember As String, _
                                   Optional ByVal strdISPLAYMember As String = "")
        Dim intIndex As Integer
        Dim drv As DataRowView
        For intIndex = 0 To cmb.Items.Count - 1
            drv = cmb.Items(intIndex)
            If Name = "" Then
                BlankCombo(cmb) : Exit Sub
            Else
                If UCase(Name) = UCase(drv(strValueMember).ToString) Then
                    cmb.SelectedIndex = intIndex
                    If strdISPLAYMember <> "" Then
                        cmb.Text = "" ' To solve History problem
                        ' following line will hold value
                        cmb.SelectedText = drv(strdISPLAYMember)
                    End If
                    Exit For
                End If
            End If
        Next
    End Sub
#End Region


#End Region

    ''' <summary>
    ''' DateSerial with day 1 gives the first day of D's month; the time of day is dropped.
    ''' </summary>
    Public Function StartOfMonth(ByVal D As Date) As Date
        Return DateSerial(Year(D), Month(D), 1)
    End Function
    ''' <summary>
    ''' Day 0 of the next month is the last day of D's month. In a leap-year February this gives the
    ''' 29th. For December, DateSerial rolls month 13 into January of the next year, and day 0 of
    ''' that is 31 December.
    ''' </summary>
    Public Function EndOfMonth(ByVal D As Date) As Date
        Return DateSerial(Year(D), Month(D) + 1, 0)
    End Function

    ''' <summary>
    ''' Like StartOfMonth, but a month from January to March moves to the next year. A date in
    ''' February of year Y gives 1 February of Y + 1, while a date in April of Y gives 1 April of Y.
    ''' </summary>
    Public Function StartOfMonthPlus(ByVal D As Date) As Date
        Dim intYear As Integer
        intYear = Year(D)
        Select Case Month(D)
            Case 1, 2, 3
                intYear = intYear + 1
        End Select
        Return DateSerial(intYear, Month(D), 1)
    End Function
    ''' <summary>
    ''' Gives the last day of D's month and applies the same January-to-March year shift. A date in
    ''' February of year Y gives the last day of February in Y + 1, so whether that is the 28th or
    ''' the 29th depends on Y + 1.
    ''' </summary>
    Public Function EndOfMonthPlus(ByVal D As Date) As Date
        Dim intYear As Integer
        intYear = Year(D)
        Select Case Month(D)
            Case 1, 2, 3
                intYear = intYear + 1
        End Select
        Return DateSerial(intYear, Month(D) + 1, 0)

    End Function

    ''' <summary>
    ''' The first column's name serves as both the display and value field. dt must have at least
    ''' one column, and FillFields is called only after the source and members are set, so it sees
    ''' them.
    ''' </summary>
    Public Sub FillColumnsInCriteraBuilder(ByVal cb As TalvaDor.CriteriaBuilder, _
                                            ByVal dt As DataTable)
        With cb
            .FieldDataSource = dt
            .FieldsDisplayMember = dt.Columns(0).ToString
            .FieldsValueMember = dt.Columns(0).ToString
            .FillFields()
        End With
    End Sub


    ''' <summary>
    ''' Binds in the same way, with the first column as both display and value, but no fill call is
    ''' made afterwards.
    ''' </summary>
    Public Sub FillColumnsInOrderBuilder(ByVal ob As OrderBuilder.OrderBuilder, _
                                           ByVal dt As DataTable)
        With ob
            .DataSource = dt
            .DisplayMember = dt.Columns(0).ToString
            .ValueMember = dt.Columns(0).ToString
        End With
    End Sub

    ''' <summary>
    ''' Returns 0 when nothing is selected. Otherwise the selected item must be a DataRowView, or
    ''' CType throws, and its ValueMember column is converted to Integer. Unlike fnGiveSelectedID,
    ''' the binding is not checked first.
    ''' </summary>
    Public Function fnGetSelectedID(ByVal cmb As System.Windows.Forms.ComboBox) As Integer
        Dim drv As DataRowView
        With cmb
            If .SelectedItem Is Nothing Then
                fnGetSelectedID = 0
            Else
                drv = CType(.SelectedItem, System.Data.DataRowView)
                fnGetSelectedID = drv(cmb.ValueMember)
            End If
        End With
    End Function

    ''' <summary>
    ''' Same rules as the ComboBox overload, for AutoCombo. The selected item must be a DataRowView,
    ''' and no selection gives 0.
    ''' </summary>
    Public Function fnGetSelectedID(ByVal cmb As TalvaDor.AutoCombo) As Integer
        Dim drv As DataRowView
        With cmb
            If .SelectedItem Is Nothing Then
                fnGetSelectedID = 0
            Else
                drv = CType(.SelectedItem, System.Data.DataRowView)
                fnGetSelectedID = drv(cmb.ValueMember)
            End If
        End With
    End Function

    ''' <summary>
    ''' Returns an empty string when nothing is selected. Otherwise it returns the DisplayMember
    ''' column of the selected DataRowView, so DisplayMember must be set to an existing column.
    ''' </summary>
    Public Function fnGetSelectedName(ByVal cmb As System.Windows.Forms.ComboBox) As String
        Dim drv As DataRowView
        With cmb
            If .SelectedItem Is Nothing Then
                fnGetSelectedName = ""
            Else
                drv = CType(.SelectedItem, System.Data.DataRowView)
                fnGetSelectedName = drv(cmb.DisplayMember)
            End If
        End With
    End Function

    ''' <summary>
    ''' Same rules as the ComboBox overload, for AutoCombo. An empty string means no selection.
    ''' </summary>
    Public Function fnGetSelectedName(ByVal cmb As TalvaDor.AutoCombo) As String
        Dim drv As DataRowView
        With cmb
            If .SelectedItem Is Nothing Then
                fnGetSelectedName = ""
            Else
                drv = CType(.SelectedItem, System.Data.DataRowView)
                fnGetSelectedName = drv(cmb.DisplayMember)
            End If
        End With
    End Function

#Region "new 31-Jul-2009 Flag Fields"
    ''' <summary>
    ''' Loads every project-parameter row and writes its flags into the shared arrays at index
    ''' FMDoc_Id. Each FMDoc_Id must be within those arrays' bounds. If two rows share an ID, the
    ''' later row overwrites the earlier one, and IDs with no row keep their previous values.
    ''' </summary>
    Public Sub prcSetPorjectParameters()
        Dim objProjPars As New clsBLProjParameter

        ' The database name has to be set before fnGetAllProjParameter is called, because it is
        ' the only thing configured on the object first.
        objProjPars.DBName = pbstrDataBase
        Dim dt As DataTable = objProjPars.fnGetAllProjParameter


        Dim RowCount As Integer
        Dim id As Integer

        For RowCount = 0 To dt.Rows.Count - 1
            With dt.Rows(RowCount)
                id = .Item("FMDoc_Id")
                pbstrNarrMode(id) = .Item("Narr")
                PbCommonNar(id) = CBool(.Item("Common_Narr"))
                PbAllowPost(id) = CBool(.Item("Post_Dated"))
                PbWarnNeg(id) = CBool(.Item("Warn_On_Neg"))
                PbNetAmtInput(id) = CBool(.Item("NetAmt_FirstInput"))
                PbShowBal(id) = CBool(.Item("Show_CurrentBal"))
                PbPrintVoucher(id) = CBool(.Item("Print_Voucher"))
                PbstrPrintLetterHead(id) = .Item("Print_LetterHead")
            End With

        Next
    End Sub
#End Region

    ''' <summary>
    ''' Only role "U" is restricted, using the first row of pbDtUserActRights whose Menu_Tag
    ''' matches. If no row matches, the toolbar's visibility is left as it is. AddMore follows the
    ''' For_Add right.
    ''' </summary>
    Public Sub prcAssignActivityRights(ByVal strTag As String, ByVal tlb As prjctrlToolBarControl.ToolBarAddEditDeleteSave, Optional ByVal enType As EntryType = -1)
        'to assign User-Rights to Menu-based Forms 
        If pbstrUserRole = "U" Then
            Dim drr() As DataRow
            ' Single quotes in the tag are doubled so that the tag stays a valid string literal
            ' inside the DataTable.Select filter.
            drr = pbDtUserActRights.Select("Menu_Tag='" & Replace(strTag, "'", "''") & "'")
            If drr.Length > 0 Then
                tlb.mnuAddVisible = drr(0)("For_Add")
                tlb.mnuAddMoreVisible = drr(0)("For_Add")
                tlb.mnuEditVisible = drr(0)("For_Edit")
                tlb.mnuDeleteVisible = drr(0)("For_Delete")
                tlb.mnuShowVisible = drr(0)("For_Report")
            End If
        End If
        ' Master entry screens hide the show item for every role. This runs after the rights are
        ' applied, so it overrides a For_Report grant.
        If enType = EntryType.Master Then
            tlb.mnuShowVisible = False
        End If
    End Sub

    ''' <summary>
    ''' This applies the same rights to a standard ToolStrip, finding its buttons by item name; a
    ''' button that is absent is skipped. The rights filter also requires Menu_GrpId &lt;&gt; '0'.
    ''' The Master rule and the database-lock rule run after the rights and apply to every role.
    ''' </summary>
    Public Sub prcAssignActivityRights(ByVal strTag As String, ByVal tlb As System.Windows.Forms.ToolStrip, Optional ByVal enType As EntryType = -1)

        'to assign User-Rights to Menu-based Forms

        Try
            If tlb IsNot Nothing Then
                ' Tooltips are turned off with any error ignored; this is the only step that
                ' checks tlb for Nothing.
                tlb.ShowItemToolTips = False
            End If
        Catch
        End Try

        If pbstrUserRole = "U" Then
            Dim drr() As DataRow
            drr = pbDtUserActRights.Select("Menu_Tag='" & Replace(strTag, "'", "''") & "' And Menu_GrpId <> '0'")
            If drr.Length > 0 Then
                If tlb.Items.Item("tsbtnAdd") IsNot Nothing Then tlb.Items.Item("tsbtnAdd").Visible = drr(0)("For_Add")
                If tlb.Items.Item("tsbtnAddMore") IsNot Nothing Then tlb.Items.Item("tsbtnAddMore").Visible = drr(0)("For_Add")
                If tlb.Items.Item("tsbtnDelete") IsNot Nothing Then tlb.Items.Item("tsbtnDelete").Visible = drr(0)("For_Delete")
                If tlb.Items.Item("tsbtnshow") IsNot Nothing Then tlb.Items.Item("tsbtnshow").Visible = drr(0)("For_Report")
                If tlb.Items.Item("tsbtnEdit") IsNot Nothing Then tlb.Items.Item("tsbtnEdit").Visible = drr(0)("For_Edit")
            End If
        End If
        If enType = EntryType.Master Then
            If tlb.Items.Item("tsbtnshow") IsNot Nothing Then tlb.Items.Item("tsbtnshow").Visible = False
        End If
        'for database locked
        If pbblnDatabaselocked Then
            If tlb.Items.Item("tsbtnAdd") IsNot Nothing Then tlb.Items.Item("tsbtnAdd").Visible = False
            If tlb.Items.Item("tsbtnDelete") IsNot Nothing Then tlb.Items.Item("tsbtnDelete").Visible = False
            If tlb.Items.Item("tsbtnAddMore") IsNot Nothing Then tlb.Items.Item("tsbtnAddMore").Visible = False
            If tlb.Items.Item("tsbtnSave") IsNot Nothing Then tlb.Items.Item("tsbtnSave").Visible = False
        End If
    End Sub

    Public Function fnAdjustAging(ByVal intId As Integer, ByVal dblCurAmount As Double, ByVal dblNewAmount As Double) As Boolean
        If dblCurAmount = dblNewAmount Then Exit Function
        If dblCurAmount < dblNewAmount Then

        End If
        If dblNewAmount = 0 Then
        End If
    End Function


End Class
