''' <summary>
''' Sales business object; modStandard only creates it.
''' </summary>
Public Class clsBLSales
End Class
