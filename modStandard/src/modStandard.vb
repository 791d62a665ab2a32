' Holds the application's shared session state in public fields, together with constants for
' operation modes, group-type codes and statement headings. The session state covers company,
' year, user, period dates, database and mail settings, report and document identifiers, and print
' helper objects. The methods are small helpers: enum-to-string lookups done with Select Case,
' formatting helpers for numbers and DataGridView columns, a number-string cleaner, and a setter
' that copies values onto an item-selection control. The lookup methods and read-only properties
' only read their backing fields at call time, so those fields must be set before callers rely on
' them; until then a String field yields Nothing. Option Explicit On makes every variable used in
' the file need a declaration.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Configuration
Imports System.DateTime
Imports System.Drawing
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports LibBLPP
Imports LibBLPP.clsBLAutoMail
Imports LibBLPP.Personalpack.BusinessLayer.BLModuleComponents
Imports LibBLPP.Personalpack.BusinessLayer
Imports LibDLPP.Personalpack.DataLayer
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports SelviLia.frmMain
Imports prjctrlToolBarControl
Imports PP
Imports System.Security.Cryptography
Imports System.IO
Imports System.Security.Permissions
Imports System.Windows.Forms

Partial Public Class modStandard

    Private pbstrLedgerName As String
    Private clsBL As LibBLPP.clsBLAutoMail
    Private modtd As modStandard
    ''' <summary>
    ''' The fields clsm, clsMessages and Bl all have this type but are separate references, so
    ''' assigning one does not set the others.
    ''' </summary>
    Private clsm As libMessages.Personalpack.Messages.clsMessages
    Private clsblf5 As LibBLPP.clsBLRefresh
    Private clsDl As LibDLPP.Personalpack.DataLayer.clsDataLayer
    Private clspdf As LibBLPP.clsPdfServer

    Public instSendMail As frmSendMail
    Public instAddressLabelBook As frmAddressLabelBook

    ''' <summary>
    ''' WithEvents lets methods handle this dialog's events through Handles clauses; assigning a new
    ''' dialog to the field moves those handlers to the new instance and detaches them from the old
    ''' one.
    ''' </summary>
    Private WithEvents SaveFileDialogExcel As SaveFileDialog

    ''' <summary>
    ''' Typed as Object, so it can hold any form or control, and members used on it are not checked
    ''' at compile time.
    ''' </summary>
    Public frm As Object
    Public instHelp As SelviLia.frmMain

    Public inttotpages As Integer

    ''' <summary>
    ''' The four sub-report tables are reference fields, so each is Nothing until a caller stores a
    ''' table, and readers must check before use.
    ''' </summary>
    Public dtSubReport1 As DataTable
    Public dtSubReport2 As DataTable
    Public dtSubReport3 As DataTable
    Public dtSubReport4 As DataTable

#Region "Printing Variables"

#End Region

#Region "Print Date and Time"
    ''' <summary>
    ''' Reads and writes the public field blnPrintCurrentDateTime declared in the grid-print region;
    ''' because that field is public too, setting either the property or the field changes the same
    ''' value.
    ''' </summary>
    Public Property PrintcurrentDateTime() As Boolean
        Get
            Return blnPrintCurrentDateTime
        End Get

        Set(ByVal value As Boolean)
            blnPrintCurrentDateTime = value
        End Set
    End Property
#End Region

    'Print Letter Head Print Print path Property
    Private strImgpath As String
    ''' <summary>
    ''' Only stores and returns the path; it does not check that the file exists or that the string
    ''' is non-empty.
    ''' </summary>
    Public Property Imgpath() As String
        Get
            Return strImgpath
        End Get

        Set(ByVal value As String)
            strImgpath = value
        End Set
    End Property

    Private PbblnIsWithSubSubHead As Boolean
    ''' <summary>
    ''' Works as a pair with TheSubSubHead below; both are plain stores with no validation, so the
    ''' caller must set the flag and the text together for them to agree.
    ''' </summary>
    Public Property IsWithSubSubHead() As Boolean
        Get
            Return PbblnIsWithSubSubHead
        End Get

        Set(ByVal value As Boolean)
            PbblnIsWithSubSubHead = value
        End Set
    End Property

    Private PbstrTheSubSubHead As String
    Public Property TheSubSubHead() As String
        Get
            Return PbstrTheSubSubHead
        End Get

        Set(ByVal value As String)
            PbstrTheSubSubHead = value
        End Set
    End Property

    Public DefaultMailClient As MailClient

    ''' <summary>
    ''' Operation-mode tokens. Because they are Const, their literal values are copied into every
    ''' compiled caller, so changing one needs a rebuild of every assembly that references it.
    ''' </summary>
    Public Const strDoAdd As String = "ADD"
    Public Const strDoEdit As String = "EDIT"
    Public Const strDoDelete As String = "DELETE"
    Public Const strDoCancel As String = "CANCEL"
    Public Const strDoLoad As String = "LOAD"
    Public Const strDoAddMore As String = "ADDMORE"
    Public Const strDoRefresh As String = "REFRESH"
    Public Const strDoSave As String = "SAVE"

    ''' <summary>
    ''' Group type codes are single letters, except fixed assets, which uses the two-character "FA";
    ''' code that stores or compares these as one Char cannot hold that value.
    ''' </summary>
    Public Const pbStrGpTypeCash As String = "C"
    Public Const pbStrGpTypePettyCash As String = "P"
    Public Const pbStrGpTypeBank As String = "B"
    Public Const pbStrGpTypeOthers As String = "O"
    Public Const pbStrGpTypeTax As String = "T"
    Public Const pbStrGpTypeFixedAsset As String = "FA"
    Public Const pbStrGpTypeLoan As String = "L"
    Public Const pbStrGpTypePurchase As String = "H"
    Public Const pbStrGpTypeSales As String = "S"

    Public Const pbstrUserLoginMode As String = "U"
    Public Const pbstrAdminLoginMode As String = "A"

    ''' <summary>
    ''' Integer counters like these start at 0 when the object is created.
    ''' </summary>
    Public intCountExit As Integer
    Public intExitParameter As Integer
    Public intExitItem As Integer
    Public intExitPeriod As Integer
    Public intExitCompany As Integer
    Public intExitAccountMaster As Integer
    Public intExitAccountDetails As Integer
    Public intExitFlatOwnerMaster As Integer
    Public intExitAccountGroup As Integer
    Public intExitSelectiveLock As Integer
    Public intExitAccOpeningBalance As Integer
    Public intExitItemOpeningBalance As Integer
    Public intExitUserMaster As Integer
    Public intExitOpBalAccounts As Integer
    Public intExitProjectStructure As Integer
    Public intExitOpBalItems As Integer
    Public intExitMergeAccounts As Integer
    Public intExitMergeItems As Integer
    Public intExitBrsEntry As Integer
    Public intExitGroupTree As Integer
    Public intExitPaymentEntry As Integer
    Public intExitReceiptEntry As Integer
    Public intExitJVEntry As Integer
    Public intExitDBook As Integer
    Public intExitStats As Integer
    Public intExitTBal As Integer
    Public intExitBls As Integer
    Public intExitPnL As Integer
    Public intExitTradingPnL As Integer
    Public intExitIntEditBls As Integer

    Public pbstrRoughStockReg As String
    Public pbstrRoughRejection As String
    Public pbstrPolishStockReg As String
    Public pbstrBillOfMatReq As String
    Public blnIsBarcodeOn As Boolean
    Public pbstrFGPRODUCED As String
    Public pbstrMATERIALISSUE As String
    Public pbstrShareKhanFANDO As String
    Public pbstrReligearFANDO As String
    Public pbstrTradebullsFANDO As String
    Public pbstrReligearCash As String
    Public pbstrShareKhanCommo As String
    Public pbstrSambhavFinanceFANDO As String
    Public pbstrSambhavFinance As String
    Public pbstrHDFCCash As String
    Public pbstrFRRSharesCash As String
    Public pbstrSamurai As String
    Public pbstrarhamC As String
    Public pbstrAngelExcel As String
    Public pbstrMonarch As String
    Public pbstrKarmic As String
    Public pbstrCoNotification As String
    Public pbstrHCess As String
    Public pbstrECess As String
    Public pbstrItemwiseRate As String
    Public pbIsExcise As Boolean
    Public pbIntIsCompanyVersion As Integer
    Public pbIntIsOnlyBilling As Integer
    Public pbIntIsEinvoice As Integer
    Public pbIntITR As Integer
    Public pbstrItemLabelPrinting As String
    Public pbstrExciseReg As String
    Public pbstrSalesRegGST As String
    Public pbstrDrNoteRegGST As String
    Public pbstrCrNoteRegGST As String
    Public pbstrPurchaseRegGST As String
    Public pbstrFsAddlCommission As String
    Public pbstrSendMail As String
    Public pbstrSendSMS As String
    Public pbstrSalesEntryMAH As String
    Public pbstrSalesReturnEntryMAH As String
    Public pbstrSalesReturnEntryNIL As String
    Public pbstrSalesEntryNIL As String
    Public pbstrInvestmentBusinessTotHold As Object
    Public pbstrInvestmentBusinessLotwiseHold As Object
    Public pbstrSpeculation As String
    Public pbstrVentura As String
    Public pbstrAngel As String
    Public pbstrshareKhan As String
    Public pbstrReligear As String
    Public pbstrTradebulls As String
    Public pbstrHDFC As String
    Public pbstrFRR As String
    Public pbdblGPPercent As Double
    Public pbstrEntity As String
    Public pbblnjobwork As Boolean
    Public pbblnDaily As Boolean
    Public pbblnAging As Boolean
    Public pbstrCompany As String
    ''' <summary>
    ''' Date fields such as this one default to Date.MinValue (1 January 0001) until assigned, so an
    ''' unset date compares as earlier than any real date.
    ''' </summary>
    Public dtSDate As Date
    Public pbIntRateDec As Integer
    Public pbDtUserActRights As DataTable
    Public pbintDateDiffMonths As Integer
    Public pbstrLoginMode As String
    Public pbIntUserId As String
    Public pbstrUserName As String
    Public pbstrUserRole As String
    Public intExitCounter As Integer
    Public pbintPTLastLevel As Integer
    Public pbIntActualLoginCompanyId As Integer
    Public pbenReportType As ReportType
    Public pbblnIsPdf As Boolean
    Public pboutlooktype As MailClient
    Public pbstrshareKhanHtml As String
    Public pbstrExcelCompact As String
    Public pbstrCurrency As String
    Public pbstrCommodity As String
    Public pbstrMfGlobal As String
    Public pbstrHTMLOthers As String
    Public pbIntCompanyId As Integer
    Public pbstrCoShortName As String
    Public pbIntGrpCompanyId As Integer
    Public pbstrTinNo As String
    Public pbstrITPW As String
    Public pbstrAISPW As String
    Public pbstrSms As Integer
    Public pbintIsCollection As Integer
    Public pbIntReplFromComId As Integer
    Public pbstrCompanyName As String
    Public pbstrCompanyAddress1 As String
    Public pbstrCompanyAddress2 As String
    Public pbstrCompanyPan As String
    Public pbstrCompanyCity As String
    Public pbstrCompanyPin As String
    Public pbDblSurPer As Double
    Public pbStrTdsBankName As String
    Public pbStrCompanyLocation As String
    Public pbDblCessPer As Double
    Public pbIntYrId As Integer
    Public pbIntCompanyStartedYrId As Integer
    Public pbBlnIsInventory As Boolean
    Public pbBlnIsGroupCompany As Boolean
    Public pbstrCoExpAuthDesg As String
    ''' <summary>
    ''' The period start and end dates follow the same default, so confirm both are set before using
    ''' them in a range comparison.
    ''' </summary>
    Public pbdtPeriodStartDate As Date
    Public pbdtPeriodEndDate As Date
    Public pbdtSetstartDate As Date
    Public pbstrFinancialYear As String
    Public pbstrAsseementYear As String
    Public pbstrPeriodLockStatus As String
    Public pbstrLocation As String
    Public pbblnIsMarketing As Boolean
    Public pbstrDataBase As String
    Public pbstrReminderUser As String
    Public pbstrReminderUserRole As String
    Public pbintReminderUserId As Integer
    Public strComName As String
    Public pbblItem As Boolean
    Public strMenu As String
    ''' <summary>
    ''' The Global qualifier makes Excel.Application resolve from the root namespace; without it,
    ''' the name Excel inside this class could bind to this very field instead of the Excel interop
    ''' namespace.
    ''' </summary>
    Public Excel As Global.Excel.Application
    Public pbDtEntryDate As Date
    Public pbStrNarration As String
    Public pbstrTbls As String
    Public pbstrTtpNL As String
    Public pbstrBalanceAnalysis As String
    Public pbstrInsCo As String
    ''' <summary>
    ''' Declared as Char, so it holds exactly one character; converting a longer String into it
    ''' keeps only the first character.
    ''' </summary>
    Public pbstrexpenceType As Char
    Public DefaultIndxForItemSelect As Integer
    Public DefaultIndxForAcSelect As Integer
    Public strcurrentdb As String
    Public pbstrExportPerson As String
    Public pbstrExportGroup As String
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until it is created or ReDim'd, and
    ''' indexing it first throws a NullReferenceException.
    ''' </summary>
    Public pbstrNarrMode() As String
    ''' <summary>
    ''' ReadOnly with no initializer, so it can be assigned only in a constructor of this class and
    ''' otherwise stays Nothing.
    ''' </summary>
    Public ReadOnly pbstrCaption As String
    Public pbstrNotification As String
    Public pbstrErrorCaption As String
    Public pbstrValidation As String
    Public pbstrConfirmation As String
    Public pbblnDatabaselocked As Boolean
    Public pbstrhelpPath As String
    Public pbstrLogInPersonName As String
    Public pbstrLogInPeriod As String
    Public pbstrTransactionNo As String
    Public pbStrExportPath As String
    Public pbblnAskView As Boolean
    Public pbintReportSetType As ReportSetType
    Public pbblnReportSetPrinting As Boolean
    Public pbstrDBUserName As String
    Public pbstrDBPassword As String
    Public pbstrDBServer As String
    Public pbstrCashRep As String
    Public pbstrBankRep As String
    Public pbstrPettyCashRep As String
    Public pbstrJVRep As String
    Public pbstrDrNoteRep As String
    Public pbstrCrNoteRep As String
    Public pbstrCC As String
    Public pbstrCommoditySpec As String
    Public pbstrCurrencySpec As String
    Public pbstrFOSpec As String
    Public pbstrCurrencyInv As String
    Public pbstrCommoditiesInv As String
    Public pbstrFOInv As String
    Public instModLabelPrinting As frmLabelPrint
    Public pbBlnCalculateChequePrintPos As Boolean
    Public pbstrNirmalBangImport As String
    Public pbstrNirmalBangImportNew As String
    Public pbstrNirmalBangImportDailyExcelFile As String
    Public pbstrReadMail As String
    Public pbstrFollowUp As String
    Public pbstrImportHolding As String
    Public pbstrReplicateCash As String
    Public pbstrReplicateBank As String
    Public pbstrReplicatePettyCash As String
    Public pbstrReplicateJournal As String
    Public pbstrReplicateDebitNote As String
    Public pbstrAngelFandO As String
    Public pbstrTRADEBULLSCash As String
    Public pbIntIsService As Integer
    Public pbintTrackingReurnRpt As String
    Public pbstrArhamCash As String
    Public pbstrKotakCash As String
    Public pbstrMotilalCash As String
    Public pbstrCapGainAsPerIT As Object

    ''' <summary>
    ''' Removes every space, then drops at most one leading zero from what remains. Example: " 0
    ''' 9876" becomes "09876" and then "9876", while "007" becomes "07" because only the first zero
    ''' is removed. An empty string comes back empty, "0" becomes "", and a Nothing argument throws
    ''' on the Replace call.
    ''' </summary>
    Public Function PrcRemoveSpace(ByVal strNo As String) As String
        strNo = strNo.Replace(" ", "")
        If strNo.StartsWith("0") = True Then
            ' Substring(1, Length - 1) keeps everything after the first character; it cannot go
            ' out of range, because the StartsWith check guarantees at least one character.
            strNo = strNo.Substring(1, strNo.Length - 1)
        End If
        Return strNo
    End Function

    ''' <summary>
    ''' Maps the enum to the private fields strActivity or strMaster, which are declared beside the
    ''' database settings; any other EntryType value returns "". If the matched field was never
    ''' assigned, the result is Nothing rather than "", because the field value replaces the initial
    ''' "".
    ''' </summary>
    Public Function fnGetEntryType(ByVal a As EntryType) As String
        Dim tempStr As String = ""

        Select Case a
            Case EntryType.Activity : tempStr = strActivity
            Case EntryType.Master : tempStr = strMaster
        End Select

        Return tempStr
    End Function

    ''' <summary>
    ''' Copies the two names, the data table and the type index onto the ItemSelect control in that
    ''' order. Nothing is validated: a Nothing control throws, and a Nothing table is passed
    ''' straight to DataSource.
    ''' </summary>
    Public Sub prcSetPropertiesOfItemSelect(ByVal cmb As TalvaDor.ItemSelect, ByVal ImName As String, ByVal ImSName As String, ByVal Dt As DataTable, ByVal TypeIndex As Integer)
        cmb.ImName = ImName
        cmb.ImShortName = ImSName
        cmb.DataSource = Dt
        cmb.cmbTypeIndex = TypeIndex
    End Sub


#Region "Decimal Point Format"

    ''' <summary>
    ''' Pattern strings returned by fnGetFormat; Dim at class level makes them Private. Each holds
    ''' Nothing until assigned, and in that case fnGetFormat returns Nothing for its slot.
    ''' </summary>
    Dim str0DecFormat As String
    Dim str1DecFormat As String
    Dim str2DecFormat As String
    Dim str3DecFormat As String
    Dim str4DecFormat As String

    ''' <summary>
    ''' Uses the same lookup shape as fnGetEntryType: each DecimalPlaces value picks one of the five
    ''' pattern fields, an unmatched value returns "", and an unassigned field returns Nothing.
    ''' </summary>
    Public Function fnGetFormat(ByVal a As DecimalPlaces) As String
        Dim tempStr As String = ""

        Select Case a
            Case DecimalPlaces.noDec : tempStr = str0DecFormat
            Case DecimalPlaces.OneDec : tempStr = str1DecFormat
            Case DecimalPlaces.TwoDec : tempStr = str2DecFormat
            Case DecimalPlaces.ThreeDec : tempStr = str3DecFormat
            Case DecimalPlaces.FourDec : tempStr = str4DecFormat
        End Select

        Return tempStr
    End Function

    ''' <summary>
    ''' Sets the display format and right alignment of one named column. It returns without any
    ''' change when the column name is empty or Nothing (Nothing = "" is True in Visual Basic) or
    ''' when the grid has no rows. As a result, a grid formatted while empty keeps its old style
    ''' after rows are added. The named column must exist in the grid.
    ''' </summary>
    Public Sub prcGiveDecFormat(ByVal dgv As DataGridView, ByVal strCol As String, ByVal DecPlaces As DecimalPlaces)
        If strCol = "" Then Exit Sub
        ' RowCount is read before any column lookup, so a Nothing grid throws here, and with zero
        ' rows no column is touched at all, not even a misspelled one.
        If dgv.RowCount = 0 Then Exit Sub
        Dim strFormat As String
        ' If fnGetFormat yields Nothing or an empty pattern, the cells show their values with the
        ' default formatting.
        strFormat = fnGetFormat(DecPlaces)
        dgv.Columns(strCol).DefaultCellStyle.Format = strFormat
        dgv.Columns(strCol).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
    End Sub

    ''' <summary>
    ''' Builds a custom numeric format with i decimal places: "0", followed by a point and i zeros
    ''' when i is above zero. Example: i = 3 gives "0." plus "000", so "0.000", which shows 2.5 as
    ''' "2.500" (the point stands for the current culture's decimal separator). Any i of 0 or below
    ''' gives "0", since the loop from 1 to i does not run.
    ''' </summary>
    Public Function fnGetDecFormat(Optional ByVal i As Integer = 0) As String
        Dim x As Integer
        Dim tempStr As String = "0"
        If i > 0 Then tempStr = "0."
        For x = 1 To i
            tempStr = tempStr & "0"
        Next
        Return tempStr
    End Function

#End Region


#Region "Master Types"

    ''' <summary>
    ''' Read-only property over a private backing field, so only code inside the class can set the
    ''' value; this field and the six below also feed fnGetMasterType.
    ''' </summary>
    Dim strAcMaster As String
    Public ReadOnly Property AcMaster() As String
        Get
            Return strAcMaster
        End Get
    End Property

    Dim strCostCenterMaster As String
    Public ReadOnly Property CostCenterMaster() As String
        Get
            Return strCostCenterMaster
        End Get
    End Property

    Dim strGroupMaster As String
    Public ReadOnly Property GroupMaster() As String
        Get
            Return strGroupMaster
        End Get
    End Property

    Dim strMainGroupMaster As String
    Public ReadOnly Property MainGroupMaster() As String
        Get
            Return strMainGroupMaster
        End Get
    End Property

    Dim strFinalAcMaster As String
    Public ReadOnly Property FinalAcMaster() As String
        Get
            Return strFinalAcMaster
        End Get
    End Property

    Dim strNarrationMaster As String
    Public ReadOnly Property NarrationMaster() As String
        Get
            Return strNarrationMaster
        End Get
    End Property

    Dim strTDSNatureMaster As String
    Public ReadOnly Property TDSNatureMaster() As String
        Get
            Return strTDSNatureMaster
        End Get
    End Property

    ''' <summary>
    ''' Each of the seven handled MasterTypes values returns its backing field; any other value
    ''' returns "", and an unassigned field returns Nothing.
    ''' </summary>
    Public Function fnGetMasterType(ByVal a As MasterTypes) As String
        Dim tempStr As String = ""

        Select Case a
            Case MasterTypes.Account : tempStr = strAcMaster
            Case MasterTypes.AccountGroup : tempStr = strGroupMaster
            Case MasterTypes.CostCenter : tempStr = strCostCenterMaster
            Case MasterTypes.FinalAccount : tempStr = strFinalAcMaster
            Case MasterTypes.MainGroup : tempStr = strMainGroupMaster
            Case MasterTypes.Narration : tempStr = strNarrationMaster
            Case MasterTypes.TDSNature : tempStr = strTDSNatureMaster
        End Select

        Return tempStr
    End Function

#End Region

    '12 Months Print
    Public arrMonth() As String

    Public pbstrGroupTree As String
    Public pbstrPeriodMaster As String
    Public pbstrCompanyMaster As String
    Public pbstrItemMaster As String

    'parameters Form Transcation 
    Public pbstrParameterMaster As String

    Public pbstrAccountMaster As String
    Public pbstrAccountDetails As String
    Public pbstrFlatOwnerMaster As String
    Public pbstrAccountGroupMap As String
    Public pbstrSelectiveLock As String
    Public pbstrMergeAccounts As String
    Public pbstrMergeItems As String
    Public pbstrOpeningBalanceAcc As String
    Public pbstrOpeningBalanceItems As String
    Public pbstrExchangeRateMaster As String
    Public pbstrConsigneeMaster As String
    Public pbstrDisplayGroupMap As String
    Public pbstrFinishedGoodsSales As String
    Public pbstrFinishedGoodsSamples As String
    Public pbstrRawMaterial As String
    Public pbstrPackingMat As String
    Public pbstrConsumables As String
    Public pbstrOtherMat As String
    Public pbstrRmToFm As String

    Public pbstrFmToFs As String
    Public pbstrFsToParty As String
    Public pbstrFsTarget As String
    Public pbstrFsCommission As String
    Public pbstrFsNSV As String

    Public pbstrItemNSV As String
    Public pbstrPartySalesPrice As String
    Public pbstrItemDesignMaster As String
    Public pbstrMfgIssue As String

    Public pbstrACMasterRepGen As String
    Public pbstrFieldStaffRepGen As String

    Public pbstTransferShare As String
    'Export Sales FG,SalesRM,SalesReturnFG,SalesReturnRM
    Public Const pbstrSalesFG = "Sales FG"
    Public Const pbstrSalesRM = "Sales RM"

    Public Const pbstrSalesReturnFG = "Sales Return FG"
    Public Const pbstrSalesReturnRM = "Sales Return RM"

    Public Const pbstrOrgRate = "Original Rate"
    Public Const pbstrAltRateI = "Alternate Rate I"
    Public Const pbstrAltRateII = "Alternate Rate II"

    Public pbstrEmail As String
    Public pbstrEmailPwd As String
    Public pbstrSMTP As String
    ''' <summary>
    ''' Boolean, so it is False until set.
    ''' </summary>
    Public pbIS_SSL As Boolean

    Public pbstTransferOS As String

    'Invoice
    Public pbstrCashPaymentEntry As String
    Public pbstrBankPaymentEntry As String
    Public pbstrPettyCashPaymentEntry As String
    Public pbstrCashReceiptEntry As String
    Public pbstrBankReceiptEntry As String
    Public pbstrPettyCashReceiptEntry As String

    Public pbstrExpenceEntry As String
    Public pbstrJVEntry As String
    Public pbstrDrNoteEntry As String
    Public pbstrCrNoteEntry As String

    Public pbstrTBal As String
    Public pbstrGroupTBal As String
    Public pbstrMainGroupTBal As String
    Public pbstrPnL As String
    Public pbstrTPnL As String
    Public pbstrBls As String
    Public pbstrMultiYrTPnL As String
    Public pbstrStatCap As String
    Public pbstrMultiYrBls As String

    Public pbstrLedger As String
    Public pbstrLedgerStatement As String
    Public pbstrLedgerHeadWiseGrouping As String
    Public pbstrConfirm As String

    Public PbstrJvCrDrNote As String
    Public PbstrCashBankPettyCash As String


    Public PbStrStockStatement As String
    Public PbStrStockBook As String

    Public pbstrBST As String
    Public pbstrTPL As String


    Public pbstrExpenses As String
    Public pbstrBank As String
    Public pbstrCash As String
    Public pbstrPettyCash As String
    Public pbstrShareBillEntry As String
    Public pbstrApplication As String
    Public pbstrIncrease As String
    Public pbstrExpense As String
    Public pbstrPurchases As String
    Public pbstrPurchasesReturn As String
    Public pbstrSalesEntry As String


    Public pbstrOSReminderSMS As String
    Public pbstrOutStaning As String
    Public pbstrOSReportOverDays As String

    Public pbstrAgingAnalysis As String




    'Income Statment 
    Public Const ConstStrAsset = "Asset"
    ''' <summary>
    ''' If these headings are shown in a WinForms Label with UseMnemonic on, the ampersand in
    ''' "P&amp;L" is read as an access-key marker instead of being displayed.
    ''' </summary>
    Public Const ConstStrLiability = "Liability"
    Public Const ConstStrTradingIncome = "Trading Income"
    Public Const ConstStrTradingExpence = "Trading Expence"
    Public Const ConstStrPnLIncome = "P&L Income"
    Public Const ConstStrPnLExpence = "P&L Expence"

    ''' <summary>
    ''' The agent codes "C" and "R" reuse letters found elsewhere ("C" is also the cash group type),
    ''' so a comparison must know which code set a value belongs to.
    ''' </summary>
    Public Const ConstStrCoustomAgent = "C"
    Public Const ConstStrAgent = "R"

    Public pbStrForeColor As Object
    Public pbStrBackColor As Object
    Public pbStrTextColor As Object
    ' Administrator Option Page
    Public PbNarAcwise As Boolean
    Public PbShowBalDt As Boolean
    Public PbShowBalYr As Boolean
    Public PbAllowCashinJv As Boolean
    Public PbShowDtTIme As Boolean
    Public PbShowBox As Boolean
    ''' <summary>
    ''' These Boolean option arrays are also declared without size; each index used must fall within
    ''' the bounds given when they are created.
    ''' </summary>
    Public PbCommonNar() As Boolean
    Public PbPrintVoucher() As Boolean
    Public PbAllowPost() As Boolean
    Public PbNetAmtInput() As Boolean
    Public PbShowBal() As Boolean
    Public PbWarnNeg() As Boolean
    Public pbBlnComPeriodForNar() As Boolean
    Public PbstrPrintLetterHead() As String
    Public pbintChallanIssue As Integer
    Public pbintChallanreceipt As Integer

    ''' <summary>
    ''' Integer document ids start at 0, so an id of 0 here cannot be told apart from one that was
    ''' never assigned.
    ''' </summary>
    Public pbIntCashPaymentID As Integer
    Public pbIntCashReceiptID As Integer
    Public pbIntBankPaymentID As Integer
    Public pbIntBankReceiptID As Integer

    Public pbIntExpDocID As Integer
    Public pbIntJvDocID As Integer

    Public pbIntDrNoteDocID As Integer
    Public pbIntCrNoteDocID As Integer
    Public pbIntPettyCashPaymentID As Integer
    Public pbIntPettyCashReceiptID As Integer

    Public pbIntFGPRODUCED As Integer
    Public pbIntMATERIALISSUE As Integer
    'Enum Payment Receipt Anylysis Type
    Public pbstrPaymentReceiptAnalysis As String
    Public pbstrExpenseAnalysis As String
    Public pbStrCredit As String
    Public pbStrDebit As String

    ''Enum Sales Purchase Analysis Type
    Public pbstrAlphabetic As String
    Public pbstrValueWise As String
    Public pbstrPayment As String
    Public pbstrReceipt As String
    Public pbstrIncome As String
    Public pbstrAll As String


    Public pbstrPartyWiseExpense As String
    Public pbstrAccountWiseExpense As String
    'Grouping Type Id
    Public pbintLiabilityID As Integer
    Public pbintAssetID As Integer
    Public pbintTIncomeID As Integer
    Public pbintTExpenceID As Integer
    Public pbintPIncomeID As Integer
    Public pbintPExpenceID As Integer


    'Grouping Type Name
    Public pbStrLiability As String
    Public pbStrAsset As String
    Public pbStrTIncome As String
    Public pbStrTExpence As String
    Public pbStrPIncome As String
    Public pbStrPExpence As String

    Public pbStrShortLiability As String
    Public pbStrShortAsset As String
    Public pbStrShortTIncome As String
    Public pbStrShortTExpence As String
    Public pbStrShortPIncome As String
    Public pbStrShortPExpence As String

    Public pbStrBalanceType As String

    Public pbStrExpenseType As String
    Public pbStrIncomeType As String
    'Doc ids For Sales Purchase Form
    Public pbintSalesDocID As Integer
    Public pbintPurchaseDocID As Integer

    Public pbintExpenseDocID As Integer
    Public pbintSalesReturnDocID As Integer
    Public pbintPurchaseReturnDocID As Integer

    Public Const ConstStrApplication As String = "APPLICATION"
    Public Const ConstStrRefund_Allotment As String = "ALLOTMENT/REFUND"
    Public Const ConstStrIncrease As String = "INCREASE"
    Public Const ConstStrDecrease As String = "DECREASE"
    Public Const ConstStrIncreaseDecrease As String = "INCREASE & DECREASE"
    ''' <summary>
    ''' Single-letter transaction codes; "P" and "S" repeat the letters of pbStrGpTypePettyCash and
    ''' pbStrGpTypeSales with a different meaning.
    ''' </summary>
    Public Const ConstStrAllotment As String = "A"
    Public Const ConstStrPurchase As String = "P"
    Public Const ConstStrSales As String = "S"
    Public pbstrStockReg As String
    Public pbstrTag As String
    Public pbstrStockStat As String
    Public pbstrOpeningBalStk As String
    Public pbstrBankSlipStat As String
    Public pbstrChequeToBeDeposited As String

    Private clsMessages As libMessages.Personalpack.Messages.clsMessages
    Public pbstrCopiedTransNo As String
    Public pbintDocID As Integer
    Public intTakeRows As Integer


#Region "Print"
#Region "GridPrint"
    Private img As System.Drawing.Bitmap
    Private sc As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' The guarantee offsets are Int32 values that start at 0 until a printing routine assigns
    ''' them.
    ''' </summary>
    Private intXGuarntee As Int32
    Private intYGuarntee As Int32

    Dim Bl As libMessages.Personalpack.Messages.clsMessages
    Public strGridReportTitle As String
    Public StrPdfReporttitle As String
    Public blnUserPDFTitle As Boolean
    Public strGridSubHead As String
    Public strGridSubHeadDGV1 As String
    Public strGridSubHeadDGV2 As String

    Public strGridFooter As String
    Public strGridFooter1 As String
    Public stractname As String
    ''' <summary>
    ''' Backing value for PrintcurrentDateTime; because it is public, callers may also set it
    ''' directly with the same effect.
    ''' </summary>
    Public blnPrintCurrentDateTime As Boolean
    ''' <summary>
    ''' These printer helpers are only declared, so each is Nothing until a caller assigns an
    ''' instance.
    ''' </summary>
    Public MyReportSetPrintDialog As PrintDialog
    Public MyDataGridViewPrinter As clsDataGridViewPrinter
    Public MyTreeGridViewPrinter As clsTreeGridViewPrinter
    Public MyMultipleDataGridViewPrinter As clsMultipleDataGridViewPrinter
    Public MyJVDataGridViewPrinter As clsJVDataGridViewPrinter
    Public MyLedgerDataGridViewPrinter As clsLedgerDataGridViewPrinter
    Public MyTBALTGVDataGridViewPrinter As clsTBALTGVDataGridViewPrinter
    Public MyTBALTGVTreeGridViewPrinter As clsTBALTGVTreeGridViewPrinter1
    Public MyLoanDataGridViewPrinter As clsLoanDataGridViewPrinter
    Public MyDataGridViewPanelPrinter As clsDataGridViewPanelPrinter

    Public blnTemplateApplied As Boolean


    Private strLedgerType As String

    Public MyPanelPrinter As clsPanelPrinter
    Public BlnWithPaging As Boolean

#End Region

#Region "Tree Grid Print"
    Public strTreeGridReportTitle As String
    Public strTreeGridSubHead As String
    ''' <summary>
    ''' A separate flag from blnPrintCurrentDateTime; setting one does not change the other.
    ''' </summary>
    Public blnTreePrintCurrentDateTime As Boolean
    Public MyTGVPrinter As clSTGVPrinter

#End Region


    Private MyPrintPreviewDialog As FrmPriview
    Private HdrPanel As Panel
    Private FotPanel As Panel
    Private blnPrintOnEachPg As Boolean
    Private k As Integer
    Private j As Integer

#End Region

    Dim strdbname As String

    Dim strView As String

    Public pbstrMonthly As String
    Public pbstrFortnightly As String
    Public pbstrQuarterly As String
    Public pbstrSix_Monthly As String
    Public pbstrYearly As String


    Public pbIntTDSLimit As Integer
    Public pbstrIntCalcSummary As String ''''interest calculation
    Public pbstrIntCalcLedger As String

    Public pbstrShareGainLossBusiness As String
    Public pbstrShareLongTermLoss As String
    Public pbstrShareShortTermLoss As String
    Public pbstrSharelongTermGain As String
    Public pbstrShareShortTermGain As String

    Public pbstrBondLongTermLoss As String
    Public pbstrBondShortTermLoss As String
    Public pbstrBondlongTermGain As String
    Public pbstrBondShortTermGain As String

    Public pbstrDebLongTermLoss As String
    Public pbstrDebShortTermLoss As String
    Public pbstrDeblongTermGain As String
    Public pbstrDebShortTermGain As String

    Public pbstrMFlongTermLoss As String
    Public pbstrMFShortTermLoss As String
    Public pbstrMFlongTermGain As String
    Public pbstrMFShortTermGain As String
    Public pbstrOIlongTermLoss As String
    Public pbstrOIShortTermLoss As String
    Public pbstrOIlongTermGain As String
    Public pbstrOIShortTermGain As String

    Public pbstrApplicationAccount As String
    Private blnPdfOnServer As Boolean

    Public pbstrPrinterName As String
    Public strSETREPID As String
    Public strSETREPGrp As String
    Public pbintChequePrinting As Integer '' Cheque Printing Flag, If 1 Then Print in Data Grid Form 
    Public pbblnIsDemoUser As Boolean
    Dim strFilePath As String
    Public pbchrOtherVoucher As Char
    Public pbchrInvoice As Char
    Public blnShowMessage As Boolean
    Public blnsms As Boolean
    Public blnEmail As Boolean
    Public blnSchedule As Boolean
    Public pbstrItemWiseSampleDispatch As String
    Public pbstrItemWiseFieldStaffWiseSampleDispatch As String
    Public pbstrSalesAnalysis As String
    Public pbstrAreaWisePartyWiseSales As String


    Public pbstrStkStatement As Char
    Public PbStrFinishGoods As String
    Public pbstrAllExpenseAnalysis As String
    Public pbstrPurchaseAnalysis As String
    Public pbstrPartyWisePurchase As String
    Public pbstrItemGroupItemWisePurchase As String
    Public pbstrItemSubGroupItemWisePurchase As String
    Public pbstrItemWisePartyWisePurchase As String
    Public pbstrPartyWiseItemWisePurchase As String
    Public pbstrItemWisePurchase As String

    'Sales Analysis
    Public pbstrPartyWiseSales As String
    Public pbstrSalesManWiseSales As String
    Public pbstrItemGroupItemWiseSales As String
    Public pbstrItemSubGroupItemWiseSales As String
    'Export
    Public pbstrPartyWiseItemWiseSales As String
    Public pbstrItemWisePartyWiseSales As String
    Public pbstrItemWiseSales As String

    Public pbstrItemGroupWisePurchase As String
    Public pbstrPartyWiseBillNoWise As String
    Public pbstrBillNoWisePartyWise As String

    Public pbstrItemGroupWiseSales As String

    Public pbIntSaleDocID As Integer

    Public pbstrItemGroupWiseSalesAnalysis As String


    Public pbstrSalesOverBelowGST As String
    Public pbstrPurchaseOverBelowGST As String


    Public pbstrTotalAmtOver As String

    Public pbstrTotalAmtBelow As String

    Public pbstrBillAmtOver As String
    Public pbstrBillAmtBelow As String

    Public pbstrAllForm As String


#Region "Label Printing"

#Region "Properties"


#End Region

    Private MyLabelPrinter As clsLabelPrinter

#End Region

    Public Const pbStrBankRec As String = "BANKREC"

    Private web As String

    Private WebUrl1 As String
    Private WebUrl2 As String
    Private WebUrl3 As String

    Private strMessage As String
    Private strTo As String
    Private strMsg As String

    ''' <summary>
    ''' Binds the ODBC installer function in ODBCCP32.DLL. With no Ansi, Unicode or Auto keyword,
    ''' Visual Basic marshals the String arguments as ANSI. The DLL is resolved on the first call,
    ''' so a missing library fails at that call rather than at startup. Being Private, it can be
    ''' called only from inside this class.
    ''' </summary>
    Private Declare Function SQLConfigDataSource Lib "ODBCCP32.DLL" (ByVal hwndParent As Int32, ByVal fRequest As Integer, ByVal lpszDriver As String, ByVal lpszAttributes As String) As Integer
    Public Server As String
    Public Database As String
    Public User As String
    Public RepPath As String
    Public ImageFilePath As String
    Public ConnectionString As String
    ''' <summary>
    ''' AppSettingsReader reads typed values from the appSettings section of the application
    ''' configuration; this field is Nothing until an instance is created.
    ''' </summary>
    Dim ConfigApp As AppSettingsReader
    Public databasename As String
    ''' <summary>
    ''' Shared connection field; declaring it neither creates nor opens a connection.
    ''' </summary>
    Public cnSQL As SqlConnection
    Public backuppath As String
    Public HelpPath As String
    ''' <summary>
    ''' Backing values read by fnGetEntryType; they are Private, so only code inside the class can
    ''' set them.
    ''' </summary>
    Private strMaster As String
    Private strActivity As String
    Private strReport As String

    ''' <summary>
    ''' These properties are read-only views over public fields declared earlier in the class.
    ''' Because the fields themselves are Public, callers can still write them directly, so the
    ''' properties do not prevent changes.
    ''' </summary>
    Public ReadOnly Property CashPaymentEntry As String
        Get
            Return pbstrCashPaymentEntry
        End Get
    End Property

    Public ReadOnly Property BankPaymentEntry As String
        Get
            Return pbstrBankPaymentEntry
        End Get
    End Property

    Public ReadOnly Property PettyCashPaymentEntry As String
        Get
            Return pbstrPettyCashPaymentEntry
        End Get
    End Property

    Public ReadOnly Property CashReceiptEntry As String
        Get
            Return pbstrCashReceiptEntry
        End Get
    End Property

    Public ReadOnly Property BankReceiptEntry As String
        Get
            Return pbstrBankReceiptEntry
        End Get
    End Property

    Public ReadOnly Property PettyCashReceiptEntry As String
        Get
            Return pbstrPettyCashReceiptEntry
        End Get
    End Property

    Public ReadOnly Property ExpenceEntry As String
        Get
            Return pbstrExpenceEntry
        End Get
    End Property

    Public ReadOnly Property JVEntry As String
        Get
            Return pbstrJVEntry
        End Get
    End Property

    Public ReadOnly Property DrNoteEntry As String
        Get
            Return pbstrDrNoteEntry
        End Get
    End Property

    Public ReadOnly Property CrNoteEntry As String
        Get
            Return pbstrCrNoteEntry
        End Get
    End Property

    Public ReadOnly Property TBal As String
        Get
            Return pbstrTBal
        End Get
    End Property

    Public ReadOnly Property GroupTBal As String
        Get
            Return pbstrGroupTBal
        End Get
    End Property

    Public ReadOnly Property MainGroupTBal As String
        Get
            Return pbstrMainGroupTBal
        End Get
    End Property

    Public ReadOnly Property PnL As String
        Get
            Return pbstrPnL
        End Get
    End Property

    Public ReadOnly Property TPnL As String
        Get
            Return pbstrTPnL
        End Get
    End Property

    Public ReadOnly Property Bls As String
        Get
            Return pbstrBls
        End Get
    End Property

    Public ReadOnly Property MultiYrTPnL As String
        Get
            Return pbstrMultiYrTPnL
        End Get
    End Property

    Public ReadOnly Property StatCap As String
        Get
            Return pbstrStatCap
        End Get
    End Property

    Public ReadOnly Property MultiYrBls As String
        Get
            Return pbstrMultiYrBls
        End Get
    End Property

    Public ReadOnly Property Ledger As String
        Get
            Return pbstrLedger
        End Get
    End Property

    Public ReadOnly Property LedgerStatement As String
        Get
            Return pbstrLedgerStatement
        End Get
    End Property

    Public ReadOnly Property LedgerHeadWiseGrouping As String
        Get
            Return pbstrLedgerHeadWiseGrouping
        End Get
    End Property

    Public ReadOnly Property Confirm As String
        Get
            Return pbstrConfirm
        End Get
    End Property

    Public ReadOnly Property JvCrDrNote As String
        Get
            Return PbstrJvCrDrNote
        End Get
    End Property

    Public ReadOnly Property CashBankPettyCash As String
        Get
            Return PbstrCashBankPettyCash
        End Get
    End Property


    ''' <summary>
    ''' Like the properties above, it returns whatever was last stored in the public field
    ''' PbStrStockStatement, or Nothing if no value has been stored.
    ''' </summary>
    Public ReadOnly Property StockStatement As String
        Get
            Return PbStrStockStatement
        End Get
    End Property

End Class
