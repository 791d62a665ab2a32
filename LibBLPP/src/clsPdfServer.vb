Imports LibDLPP.Personalpack.DataLayer

''' <summary>
''' Shared folder where PDF files are placed, read from the company database of the settings.
''' </summary>
Public Class clsPdfServer
    Dim clsDl As clsDataLayer = New clsDataLayer()

    Public Function fnGetPdfServerPath() As String
        Return clsDl.fnGetPdfServerPath()
    End Function
End Class
