''' <summary>
''' The case-convert names the designers give to VTextBox.CaseConvert, an Integer kept as set.
''' </summary>
Public Enum CaseConvertTypes : Normal = 0 : End Enum

Partial Class VTextBox
    Public Enum ECaseConvert : [Default] = 0 : End Enum
    Public Enum CaseConvertEnum : UpperCase = 1 : End Enum
    Public Enum CaseConverter : Upper = 1 : End Enum
    Public Enum TextCase : Case14 = 14 : End Enum
End Class
