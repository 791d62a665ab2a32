Imports System.Configuration

Partial Public Class modStandard

#Region "Session"
    ''' <summary>
    ''' Fills the session from the program's settings, so the start's instance and every instance a
    ''' form or library creates see the same database, company, user, period and captions.
    ''' </summary>
    Public Sub New()
        prcGetServerVariables()
        pbstrDataBase = Database
        pbstrDBServer = Server
        pbstrDBUserName = User
        pbstrDBPassword = ConfigurationManager.AppSettings("Password")
        pbstrhelpPath = IO.Path.GetFullPath(HelpPath)
        backuppath = ConfigurationManager.AppSettings("BackupPath")

        pbstrCaption = System.Windows.Forms.Application.ProductName
        pbstrNotification = "Notification"
        pbstrConfirmation = "Confirmation"
        pbstrErrorCaption = "Error"
        pbstrValidation = "Validation"

        Dim objReader As New AppSettingsReader
        pbIntCompanyId = objReader.GetValue("CompanyId", GetType(Integer))
        pbIntGrpCompanyId = pbIntCompanyId
        pbstrCompanyName = objReader.GetValue("CompanyName", GetType(String))
        pbIntUserId = objReader.GetValue("UserId", GetType(String))
        pbstrUserName = objReader.GetValue("UserName", GetType(String))
        pbstrLogInPersonName = pbstrUserName
        pbstrUserRole = objReader.GetValue("UserRole", GetType(String))
        pbstrLoginMode = pbstrUserRole
        pbdtPeriodStartDate = objReader.GetValue("PeriodStart", GetType(Date))
        pbdtPeriodEndDate = objReader.GetValue("PeriodEnd", GetType(Date))
        pbIntYrId = pbdtPeriodStartDate.Year
        pbstrFinancialYear = pbdtPeriodStartDate.Year & "-" & pbdtPeriodEndDate.Year
        pbstrLogInPeriod = pbstrFinancialYear
        ' The project parameters are indexed by document id (prcSetPorjectParameters).
        ReDim pbstrNarrMode(99), PbCommonNar(99), PbAllowPost(99), PbWarnNeg(99), PbNetAmtInput(99), PbShowBal(99), PbPrintVoucher(99), PbstrPrintLetterHead(99)

        ' The user's mail settings, as the mail forms read them.
        Dim dsMail As DataSet = New LibBLPP.clsBLAutoMail With {.DBName = pbstrDataBase, .UserId = pbIntUserId}.fngetFromEmailIdandSmtp()
        If dsMail IsNot Nothing AndAlso dsMail.Tables(0).Rows.Count > 0 Then
            With dsMail.Tables(0).Rows(0)
                pbstrEmail = .Item("Email") : pbstrSMTP = .Item("Smtp") : pbIS_SSL = .Item("Is_SSL")
            End With
        End If

        ' The user's rights per menu, which prcAssignActivityRights applies for UserRole "U".
        pbDtUserActRights = New LibDLPP.Personalpack.DataLayer.clsDataLayer With {.DBName = pbstrDataBase, .UserId = pbIntUserId}.fnGetUserActRights()

        pbstrSendMail = "SENDMAIL"
        pbstrSendSMS = "SENDSMS"

        str0DecFormat = fnGetDecFormat(0)
        str1DecFormat = fnGetDecFormat(1)
        str2DecFormat = fnGetDecFormat(2)
        str3DecFormat = fnGetDecFormat(3)
        str4DecFormat = fnGetDecFormat(4)

        ' The NAV download and SMS paths call these fields, which nothing else sets.
        modtd = Me
        clsm = New libMessages.Personalpack.Messages.clsMessages
        clsDl = New LibDLPP.Personalpack.DataLayer.clsDataLayer
    End Sub
#End Region

End Class
