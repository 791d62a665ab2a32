''' <summary>
''' Final accounts business object; frmSendMail only declares it.
''' </summary>
Public Class clsBLFinalAcs
End Class
