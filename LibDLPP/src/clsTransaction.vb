''' <summary>
''' Transaction helper of the data layer; TemplateBuilder's frmTemplateBuilder imports its members and uses none.
''' </summary>
Public Class clsTransaction
End Class
