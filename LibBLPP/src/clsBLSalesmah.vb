Imports LibDLPP.Personalpack.DataLayer

''' <summary>
''' Marks a sales transaction as mailed on TransactionDate.
''' </summary>
Public Class clsBLSalesmah
    Dim clsDl As clsDataLayer = New clsDataLayer()

    Public Property DBName As String
    Public Property TransactionNo As String
    Public Property TransactionDate As Date

    Public Function fnSaveSentMail() As Boolean
        With clsDl
            .DBName = DBName
            Return .fnSaveSentMail(TransactionNo, TransactionDate)
        End With
    End Function
End Class
