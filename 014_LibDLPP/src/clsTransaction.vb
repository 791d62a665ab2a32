''' <summary>
''' Transaction helper of the data layer; 009 frmTemplateBuilder imports its members and uses none.
''' </summary>
Public Class clsTransaction
End Class
