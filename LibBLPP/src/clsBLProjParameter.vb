Imports LibDLPP.Personalpack.DataLayer

''' <summary>
''' Voucher options per document type (FMDoc_Id).
''' </summary>
Public Class clsBLProjParameter
    Dim clsDl As clsDataLayer = New clsDataLayer()

    Public Property DBName As String

    Public Function fnGetAllProjParameter() As DataTable
        With clsDl
            .DBName = DBName
            Return .fnGetAllProjParameter()
        End With
    End Function
End Class
