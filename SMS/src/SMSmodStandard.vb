''' <summary>
''' Shared values of the SMS library: the open mail and SMS forms, the logged-in user whose mail
''' settings the mail form uses, and the mobile-number helper.
''' </summary>
Public Module SMSmodStandard

#Region "Declarations"
    Public instSendMail As frmSendMail
    Public instSendSMS As frmSendSMS
    Public pbIntUserId As Integer
#End Region

#Region "Functions"
    ''' <summary>
    ''' Returns a table with one column "Mobile" and a row for each of the three columns of the row
    ''' that holds a number; blank and null columns are skipped.
    ''' </summary>
    Public Function fnGetAllMobileNos(ByVal drRow As DataRow, ByVal strCol1 As String, ByVal strCol2 As String, ByVal strCol3 As String) As DataTable
        Dim dtNos As New DataTable
        dtNos.Columns.Add("Mobile", GetType(String))
        For Each strCol As String In New String() {strCol1, strCol2, strCol3}
            Dim strNo As String = IIf(IsDBNull(drRow(strCol)), "", drRow(strCol)).ToString.Trim
            If strNo <> "" Then
                dtNos.Rows.Add(strNo)
            End If
        Next
        Return dtNos
    End Function
#End Region

End Module
