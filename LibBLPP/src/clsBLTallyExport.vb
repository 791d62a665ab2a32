' Connects Tally export and push to a MySQL data layer. It reads export scripts, accounts, day
' books and vouchers, and reads or saves the push log, ledger/voucher/item maps and settings per
' Tally company name. Every method builds a new clsDataLayer from DBName, stores it in dl and,
' except fnGetTallyPushEnabled, sets CompanyId first, so no data-layer state carries between
' calls. fnGetAccountForTallyPush adds real group names to the account export, and two methods
' fold rows into case-insensitive dictionaries keyed by account name. No method catches
' exceptions.
Imports LibDLPP.Personalpack.DataLayer

Public Class clsBLTallyExport

    ''' <summary>
    ''' Replaced with a fresh instance at the start of every method.
    ''' </summary>
    Dim dl As clsDataLayer
    Dim strdbname As String
    Dim intCompanyId As Integer
    Dim dtStartDate As Date
    Dim dtEndDate As Date

    Public Property DBName As String
        Get
            Return strdbname
        End Get
        Set
            strdbname = Value
        End Set
    End Property

    Public Property LoggedInCompanyId As Integer
        Get
            Return intCompanyId
        End Get
        Set
            intCompanyId = Value
        End Set
    End Property

    Public Property StartDate As Date
        Get
            Return dtStartDate
        End Get
        Set
            dtStartDate = Value
        End Set
    End Property

    Public Property EndDate As Date
        Get
            Return dtEndDate
        End Get
        Set
            dtEndDate = Value
        End Set
    End Property


    ''' <summary>
    ''' Every method repeats this construct-then-call pattern. DBName and LoggedInCompanyId must be
    ''' set first: an unset DBName reaches the constructor as Nothing and an unset company id as 0.
    ''' </summary>
    Public Function fnGetScriptForTallyExport() As DataTable
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Return dl.fnGetScriptForTallyExport()
    End Function

    Public Function fnGetAccountForTallyExport() As DataSet
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Return dl.fnGetAccountsForTallyExport()
    End Function

    ''' <summary>
    ''' Day book for StartDate through EndDate; the range is passed to the data layer as given,
    ''' without reordering.
    ''' </summary>
    Public Function fnGetDaybookForTallyExport() As DataSet
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        dl.StartDate = dtStartDate
        dl.EndDate = dtEndDate
        Return dl.fnGetDaybookForTallyExport()
    End Function

    Public Function fnGetTallyPushVouchers() As DataSet
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        dl.StartDate = dtStartDate
        dl.EndDate = dtEndDate
        Return dl.fnGetTallyPushVouchers()
    End Function

    Public Function fnGetTallyPushLog(strTallyCompany As String) As DataTable
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Return dl.fnGetTallyPushLog(strTallyCompany)
    End Function

    ''' <summary>
    ''' Writes one log entry per call. All ten values go to the data layer unchanged, including the
    ''' voucher date as a Decimal and the caller-supplied strHash.
    ''' </summary>
    Public Sub prcSaveTallyPushLog(strTallyCompany As String, strRemoteId As String, strTransNo As String,
                                intDocId As Integer, decVchDate As Decimal, strVchType As String,
                                decAmount As Decimal, strHash As String, strStatus As String, strMessage As String)
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        dl.prcSaveTallyPushLog(strTallyCompany, strRemoteId, strTransNo, intDocId, decVchDate, strVchType, decAmount, strHash, strStatus, strMessage)
    End Sub

    Public Function fnGetTallyLedgerMap(strTallyCompany As String) As DataTable
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Return dl.fnGetTallyLedgerMap(strTallyCompany)
    End Function

    ''' <summary>
    ''' The whole map table is saved in one data-layer call. The voucher and item map get/save pairs
    ''' follow the same shape.
    ''' </summary>
    Public Sub prcSaveTallyLedgerMap(strTallyCompany As String, dtMap As DataTable)
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        dl.prcSaveTallyLedgerMap(strTallyCompany, dtMap)
    End Sub

    Public Function fnGetTallyVoucherMap(strTallyCompany As String) As DataTable
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Return dl.fnGetTallyVoucherMap(strTallyCompany)
    End Function

    Public Sub prcSaveTallyVoucherMap(strTallyCompany As String, dtMap As DataTable)
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        dl.prcSaveTallyVoucherMap(strTallyCompany, dtMap)
    End Sub

    Public Function fnGetTallyItemMap(strTallyCompany As String) As DataTable
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Return dl.fnGetTallyItemMap(strTallyCompany)
    End Function

    Public Function fnGetTallyShareLots() As DataSet
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Return dl.fnGetTallyShareLots()
    End Function
    Public Sub prcSaveTallyItemMap(strTallyCompany As String, dtMap As DataTable)
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        dl.prcSaveTallyItemMap(strTallyCompany, dtMap)
    End Sub

    Public Function fnGetTallyPushSettings() As DataTable
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Return dl.fnGetTallyPushSettings()
    End Function

    ''' <summary>
    ''' Saves host and port, target Tally company, posting mode and the voucher type names for
    ''' payment, receipt, journal, credit note and debit note in one call, scoped by CompanyId.
    ''' </summary>
    Public Sub prcSaveTallyPushSettings(strHost As String, intPort As Integer, strTallyCompany As String,
                                         strPostingMode As String, strVchPayment As String, strVchReceipt As String,
                                         strVchJournal As String, strVchCreditNote As String, strVchDebitNote As String)
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        dl.prcSaveTallyPushSettings(strHost, intPort, strTallyCompany, strPostingMode, strVchPayment, strVchReceipt, strVchJournal, strVchCreditNote, strVchDebitNote)
    End Sub

    ''' <summary>
    ''' Calls the data layer without assigning CompanyId.
    ''' </summary>
    Public Function fnGetTallyPushEnabled() As Boolean
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        Return dl.fnGetTallyPushEnabled()
    End Function

    ''' <summary>
    ''' Returns the account export with an Ac_RealGpName column added to its third table.
    ''' fnGetAccountForTallyExport runs first on its own instance, then dl is replaced for the group
    ''' query.
    ''' </summary>
    Public Function fnGetAccountForTallyPush() As DataSet
        Dim dsAccounts As DataSet = fnGetAccountForTallyExport()
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Dim dtRealPartyGroups As DataTable = dl.fnGetAccountGroupsForTallyPush()
        ' If any piece is missing, the export is returned untouched and may itself be Nothing, so
        ' callers cannot assume that Ac_RealGpName exists.
        If dsAccounts Is Nothing OrElse dsAccounts.Tables.Count < 3 OrElse dtRealPartyGroups Is Nothing Then
            Return dsAccounts
        End If

        ' Keys are trimmed names compared case-insensitively. Blank names are skipped, and the
        ' first row for a name wins, so a later duplicate carrying a different group is ignored.
        Dim dictRealPartyGroups As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        For Each dr As DataRow In dtRealPartyGroups.Rows
            Dim strAcName As String = Trim(dr("Ac_Name").ToString())
            If strAcName <> "" AndAlso Not dictRealPartyGroups.ContainsKey(strAcName) Then
                dictRealPartyGroups(strAcName) = Trim(dr("Ac_GpName").ToString())
            End If
        Next

        Dim dtPartyDetails As DataTable = dsAccounts.Tables(2)
        ' The column is added only when absent, so the loop below can always assign it.
        If Not dtPartyDetails.Columns.Contains("Ac_RealGpName") Then
            dtPartyDetails.Columns.Add("Ac_RealGpName", GetType(String))
        End If

        ' Uses the same trim and case rule, so a row named " abc traders " picks up the group
        ' stored for "ABC Traders". Unmatched rows keep DBNull in the new column. The DataSet is
        ' changed in place and the same object is returned.
        For Each dr As DataRow In dtPartyDetails.Rows
            Dim strRealGroup As String = Nothing
            If dictRealPartyGroups.TryGetValue(Trim(dr("Ac_Name").ToString()), strRealGroup) Then
                dr("Ac_RealGpName") = strRealGroup
            End If
        Next

        Return dsAccounts
    End Function

    ''' <summary>
    ''' Reuses the group query but reads Ac_OpBal, keyed by trimmed case-insensitive Ac_Name with
    ''' the first occurrence kept. A Nothing table gives an empty dictionary, not Nothing.
    ''' </summary>
    Public Function fnGetOpBalancesForTallyPush() As Dictionary(Of String, Decimal)
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Dim dtRealPartyOpBals As DataTable = dl.fnGetAccountGroupsForTallyPush()
        Dim dictOpBals As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)

        If dtRealPartyOpBals Is Nothing Then
            Return dictOpBals
        End If

        For Each dr As DataRow In dtRealPartyOpBals.Rows
            Dim strAcName As String = Trim(dr("Ac_Name").ToString())
            If strAcName <> "" AndAlso Not dictOpBals.ContainsKey(strAcName) Then
                ' Convert.ToDecimal throws InvalidCastException on a DBNull Ac_OpBal, and nothing
                ' here catches it.
                dictOpBals(strAcName) = Convert.ToDecimal(dr("Ac_OpBal"))
            End If
        Next

        Return dictOpBals
    End Function

    ''' <summary>
    ''' Duplicate names are summed, not dropped. For example, rows ("Shares", 100) and ("shares ",
    ''' 50) give a single entry "Shares" = 150, keeping the first row's casing. The columns read
    ''' here are AcName and OpAmt.
    ''' </summary>
    Public Function fnGetOpeningStockByHeadForTallyPush() As Dictionary(Of String, Decimal)
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Dim dtOpeningStockByHead As DataTable = dl.fnGetOpeningStockByHeadForTallyPush()
        Dim dictOpeningStockByHead As New Dictionary(Of String, Decimal)(StringComparer.OrdinalIgnoreCase)

        If dtOpeningStockByHead Is Nothing Then
            Return dictOpeningStockByHead
        End If

        For Each dr As DataRow In dtOpeningStockByHead.Rows
            Dim strAcName As String = Trim(dr("AcName").ToString())
            If strAcName <> "" Then
                If dictOpeningStockByHead.ContainsKey(strAcName) Then
                    dictOpeningStockByHead(strAcName) += Convert.ToDecimal(dr("OpAmt"))
                Else
                    dictOpeningStockByHead(strAcName) = Convert.ToDecimal(dr("OpAmt"))
                End If
            End If
        Next

        Return dictOpeningStockByHead
    End Function

    Public Function fnGetPartyDetailsForTallyPush() As DataTable
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Return dl.fnGetPartyDetailsForTallyPush()
    End Function

    ''' <summary>
    ''' Returns the data layer's validation rows without inspecting them.
    ''' </summary>
    Public Function fnValidateAccountsForTallyExport() As DataTable
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Return dl.fnValidateAccountsForTallyExport()
    End Function

    Public Function fnGetOPShareForTallyExport() As DataTable
        dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
        dl.CompanyId = intCompanyId
        Return dl.fnGetOPShareForTallyExport()
    End Function
End Class
