Imports LibDLPP.Personalpack.DataLayer

Namespace Personalpack.BusinessLayer
    ''' <summary>
    ''' SMS text of events and the mobile numbers of an account.
    ''' </summary>
    Public Class clsBLEvent
        Dim clsDl As clsDataLayer = New clsDataLayer()

        ''' <summary>
        ''' strEvents is a list of quoted event names such as 'BANKREC'. Table 0: e_MSG and Active;
        ''' table 1: Mobile, Mobile1 and Mobile2 of strAccount.
        ''' </summary>
        Public Function FnGetMsgData(ByVal strEvents As String, ByVal strAccount As String, ByVal intCompanyId As Integer) As DataSet
            Return clsDl.FnGetMsgData(strEvents, strAccount, intCompanyId)
        End Function
    End Class
End Namespace
