Imports LibDLPP.Personalpack.DataLayer

''' <summary>
''' Mail signature of a user, read as three tables (see the data layer's fnGetSignatureDetails).
''' </summary>
Public Class clsblSmsEmail
    Dim clsDl As clsDataLayer = New clsDataLayer()

    Public Property DBName As String
    Public Property UserID As Integer

    Public Function fnGetSignatureDetails() As DataSet
        With clsDl
            .DBName = DBName
            .UserId = UserID
            Return .fnGetSignatureDetails()
        End With
    End Function
End Class
