Imports LibDLPP.Personalpack.DataLayer

''' <summary>
''' Reruns the query text a combo holds (Qry) on DBName.
''' </summary>
Public Class clsBLRefresh
    Dim clsDl As clsDataLayer = New clsDataLayer()

    Public Property DBName As String
    Public Property Qry As String

    Public Function fnReturnOutput() As DataTable
        With clsDl
            .DBName = DBName
            Return .fnReturnOutput(Qry)
        End With
    End Function
End Class
