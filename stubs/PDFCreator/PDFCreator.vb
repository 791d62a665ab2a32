' PDFCreator stand-in: the PDFCreator automation object that modStandard's prcSetPdfCreaterProp and
' prcSetServerPdfCreaterProp call, in place of the PDFCreator printer program, which cannot run
' here. The printer starts stopped; cStart starts it. Options are kept per process by name. No
' printer queue exists, so nothing is ever printed to PDF through it.

Public Class clsPDFCreator
    Private Shared blnPrinterStop As Boolean = True
    Private Shared ReadOnly dicOptions As New Dictionary(Of String, Object)

    Public Property cPrinterStop As Boolean
        Get
            Return blnPrinterStop
        End Get
        Set(ByVal value As Boolean)
            blnPrinterStop = value
        End Set
    End Property

    ''' <summary>
    ''' Starts the printer program; True when it runs.
    ''' </summary>
    Public Function cStart(ByVal Params As String, Optional ByVal ForceInitialize As Boolean = False) As Boolean
        blnPrinterStop = False
        Return True
    End Function

    Public Property cOption(ByVal PropertyName As String) As Object
        Get
            Return dicOptions(PropertyName)
        End Get
        Set(ByVal value As Object)
            dicOptions(PropertyName) = value
        End Set
    End Property

    Public Sub cSaveOptions()
    End Sub
End Class

Public Class clsPDFCreatorClass
    Inherits clsPDFCreator
End Class
