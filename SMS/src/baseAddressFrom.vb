''' <summary>
''' Base of the address-book form: the mail and SMS forms show it to let the user pick recipients
''' and read the picked list from finalResult after it closes.
''' </summary>
Public Class baseAddressFrom
    Inherits System.Windows.Forms.Form

#Region "Properties"
    Private strParentFormType As String
    Private strFinalResult As String

    ''' <summary>The kind of caller (send mail or send SMS).</summary>
    Public Property parentFormType() As String
        Get
            Return strParentFormType
        End Get
        Set(ByVal Value As String)
            strParentFormType = Value
        End Set
    End Property

    ''' <summary>The picked list, comma separated.</summary>
    Public Property finalResult() As String
        Get
            Return strFinalResult
        End Get
        Set(ByVal Value As String)
            strFinalResult = Value
        End Set
    End Property
#End Region

End Class
