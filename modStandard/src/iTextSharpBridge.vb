''' <summary>
''' iTextSharp 4 named its colour class iTextSharp.text.Color; iTextSharp.LGPLv2.Core names the same
''' class BaseColor. This keeps the older name for the PDF classes of this library.
''' </summary>
Namespace Global.iTextSharp.text
    Public Class Color
        Inherits BaseColor

        Public Sub New(ByVal intRed As Integer, ByVal intGreen As Integer, ByVal intBlue As Integer, ByVal intAlpha As Integer)
            MyBase.New(intRed, intGreen, intBlue, intAlpha)
        End Sub
    End Class
End Namespace
