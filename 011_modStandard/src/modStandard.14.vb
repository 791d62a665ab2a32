Imports System.Configuration

Partial Public Class modStandard

#Region "Session"
    ''' <summary>
    ''' Fills the session from the program's settings, so the start's instance and every instance a
    ''' form or library creates see the same database, company, user, period and captions. The
    ''' program has no login screen: the session is the seeded company 1, user 1 (role "A") and
    ''' its financial year 2024-25.
    ''' </summary>
    Public Sub New()
        prcGetServerVariables()
        pbstrDataBase = Database
        pbstrDBServer = Server
        pbstrDBUserName = User
        pbstrDBPassword = ConfigurationManager.AppSettings("Password")
        pbstrhelpPath = HelpPath
        backuppath = ConfigurationManager.AppSettings("BackupPath")

        pbstrCaption = System.Windows.Forms.Application.ProductName
        pbstrNotification = "Notification"
        pbstrConfirmation = "Confirmation"
        pbstrErrorCaption = "Error"
        pbstrValidation = "Validation"

        pbIntCompanyId = 1
        pbIntGrpCompanyId = 1
        pbIntUserId = "1"
        pbstrUserName = "admin"
        pbstrUserRole = pbstrAdminLoginMode
        pbstrLoginMode = pbstrAdminLoginMode
        pbIntYrId = 2024
        pbdtPeriodStartDate = New Date(2024, 4, 1)
        pbdtPeriodEndDate = New Date(2025, 3, 31)
        pbstrFinancialYear = "2024-2025"
        pbstrLogInPeriod = "2024-2025"

        pbstrSendMail = "SENDMAIL"
        pbstrSendSMS = "SENDSMS"

        str0DecFormat = fnGetDecFormat(0)
        str1DecFormat = fnGetDecFormat(1)
        str2DecFormat = fnGetDecFormat(2)
        str3DecFormat = fnGetDecFormat(3)
        str4DecFormat = fnGetDecFormat(4)
    End Sub
#End Region

End Class
