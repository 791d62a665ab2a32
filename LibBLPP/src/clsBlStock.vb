' Passes stock report parameters to the data layer for the stock statement, the stock register and
' the item list. All three methods reuse the single clsDataLayer in clsDl, assign only the fields
' their query needs and return the resulting DataSet. Each one catches any exception and returns
' Nothing, so a Nothing result is the only sign of failure the caller receives.
Imports LibDLPP.Personalpack.DataLayer

Public Class clsBlStock
    ''' <summary>
    ''' Shared across calls. fnGetItemForStock sets only DBName, so the company and filter values on
    ''' clsDl are not reassigned for that call.
    ''' </summary>
    Dim clsDl As clsDataLayer = New clsDataLayer()

    Dim strdbname As String
    Public Property DBName As String
        Get
            Return strdbname
        End Get
        Set(value As String)
            strdbname = value
        End Set
    End Property
    ''' <summary>
    ''' Backing field for the LoggedCompanyId property declared further down.
    ''' </summary>
    Dim intLoggedCompanyID As Integer
    Dim dtStartDate As Date
    Public Property StartDate As Date
        Get
            Return dtStartDate
        End Get
        Set(value As Date)
            dtStartDate = value
        End Set
    End Property
    Dim dtEndDate As Date
    Public Property EndDate As Date
        Get
            Return dtEndDate
        End Get
        Set(value As Date)
            dtEndDate = value
        End Set
    End Property
    Dim blnIgnoreOpBal As Boolean
    Public Property IgnoreOpBal() As Boolean
        Get
            Return blnIgnoreOpBal
        End Get
        Set(ByVal value As Boolean)
            blnIgnoreOpBal = value
        End Set
    End Property
    Dim strCriteria As String
    Public Property Criteria() As String
        Get
            Return strCriteria
        End Get
        Set(ByVal value As String)
            strCriteria = value
        End Set
    End Property

    Dim strMemo As String
    Public Property Memo As String
        Get
            Return strMemo
        End Get
        Set(ByVal value As String)
            strMemo = value
        End Set
    End Property

    Public Property LoggedCompanyId() As Integer
        Get
            Return intLoggedCompanyID
        End Get
        Set(ByVal value As Integer)
            intLoggedCompanyID = value
        End Set
    End Property

    Dim strFormType As String
    Public Property FormType() As String
        Get
            Return strFormType
        End Get
        Set(ByVal value As String)
            strFormType = value
        End Set
    End Property

    ''' <summary>
    ''' Statement up to EndDate. StartDate is not sent, and this is the only method here that sends
    ''' IgnoreOpBal and FormType.
    ''' </summary>
    Public Function fnGetReportSourceForStockStatement() As DataSet
        Try
            With clsDl
                .DBName = strdbname
                .LoggedCompanyId = intLoggedCompanyID
                .EndDate = dtEndDate
                .IgnoreOpBal = blnIgnoreOpBal
                .Memo = strMemo
                .Criteria = strCriteria
                .FormType = strFormType
                Return .fnGetReportSourceForStockStatement()
            End With
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Register for StartDate through EndDate with Memo and Criteria. IgnoreOpBal and FormType are
    ''' not reassigned here.
    ''' </summary>
    Public Function fnGetReportSourceForStockReg() As DataSet
        Try
            With clsDl
                .DBName = strdbname
                .LoggedCompanyId = intLoggedCompanyID
                .StartDate = dtStartDate
                .EndDate = dtEndDate
                .Memo = strMemo
                .Criteria = strCriteria
                Return .fnGetReportSourceForStockReg()
            End With
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Sends only DBName before calling the data layer; any failure returns Nothing.
    ''' </summary>
    Public Function fnGetItemForStock() As DataSet
        Try
            With clsDl
                .DBName = strdbname
                Return .fnGetItemForStock()
            End With
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
