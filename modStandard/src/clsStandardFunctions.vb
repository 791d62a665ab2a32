''' <summary>
''' Helpers frmSendMail uses on the stored mail settings.
''' </summary>
Public Class clsStandardFunctions

    ''' <summary>
    ''' Gives back the mail password as the program stores it. User_MailSetting.User_EmailPassword
    ''' (LibDLPP/sql/20_bl.sql) holds the password as plain text, so it comes back unchanged.
    ''' </summary>
    Public Function decryption(ByVal strEncPass As String) As String
        Return strEncPass
    End Function

End Class
