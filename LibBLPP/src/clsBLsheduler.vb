Imports LibDLPP.Personalpack.DataLayer

Namespace Personalpack.BusinessLayer
    ''' <summary>
    ''' Queues an SMS (Msg to MsgTo) for sending.
    ''' </summary>
    Public Class clsBLsheduler
        Dim clsDl As clsDataLayer = New clsDataLayer()

        Public Property Msg As String
        Public Property UserID As Integer
        Public Property Priority As Integer
        Public Property MsgTo As String
        Public Property CompanyId As Integer

        Public Function fnAddSMSToQue() As Boolean
            ' The data layer writes these five values, in this order, as one row of SMS_Queue, and
            ' returns True only when the insert reports at least one affected row.
            Return clsDl.fnAddSMSToQue(Msg, UserID, Priority, MsgTo, CompanyId)
        End Function
    End Class
End Namespace
