Imports LibDLPP.Personalpack.DataLayer

''' <summary>
''' Mail settings, mail log and address book of the send-mail screen. Values are copied onto the
''' data layer just before each call.
''' </summary>
Public Class clsBLAutoMail
    Dim clsDl As clsDataLayer = New clsDataLayer()

    Public Property DBName As String
    Public Property UserId As Integer
    Public Property FromEmail As String
    Public Property ToEmail As String
    Public Property BodySummary As String
    Public Property Subject As String
    Public Property ArrEmail As String()

    ''' <summary>
    ''' Table 0 holds Email, User_EmailPassword, Is_SSL and Smtp of UserId. Any exception gives Nothing.
    ''' </summary>
    Public Function fngetFromEmailIdandSmtp() As DataSet
        Try
            With clsDl
                .DBName = DBName
                .UserId = UserId
                Return .fngetFromEmailIdandSmtp()
            End With
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function fnSaveEmailLog() As Boolean
        With clsDl
            .DBName = DBName
            .UserId = UserId
            Return .fnSaveEmailLog(FromEmail, ToEmail, Subject, BodySummary)
        End With
    End Function

    Public Function fnSaveAddressBook() As Boolean
        With clsDl
            .DBName = DBName
            Return .fnSaveAddressBook(ArrEmail)
        End With
    End Function

    ''' <summary>
    ''' Table 0 holds a Boolean Select column and Email_Id. Any exception gives Nothing.
    ''' </summary>
    Public Function fnGetEmailList() As DataSet
        Try
            With clsDl
                .DBName = DBName
                Return .fnGetEmailList()
            End With
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
