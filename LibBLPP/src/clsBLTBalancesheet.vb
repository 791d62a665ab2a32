' Collects balance-sheet, trial-balance and profit-and-loss report parameters through properties
' and forwards them to the data layer. Each public fn method copies a specific subset of the
' stored fields onto the one clsDataLayer held in clsDL, then returns the DataSet from the
' data-layer method of the same name. Properties must be set before the fn call. Anything left
' unset reaches the data layer as its type default: 0, False, Nothing or Date.MinValue. Because
' clsDL is shared by all calls on an object, a value that a method does not assign is not reset by
' this class between calls.
Imports LibDLPP.Personalpack.DataLayer

Public Class clsBLTBalancesheet
    Dim clsDL As clsDataLayer = New clsDataLayer()
    Dim dtEndDate As Date

    Public Property EndDate() As Date
        Get
            EndDate = dtEndDate
        End Get
        Set(ByVal Value As Date)
            dtEndDate = Value
        End Set
    End Property
    Dim dtStartDate As Date
    Public Property StartDate() As Date
        Get
            StartDate = dtStartDate
        End Get
        Set(ByVal Value As Date)
            dtStartDate = Value
        End Set
    End Property


    Dim intCompanyID As Integer
    Public Property CompanyId() As Integer
        Get
            CompanyId = intCompanyID
        End Get
        Set(ByVal Value As Integer)
            intCompanyID = Value
        End Set
    End Property

    Dim blnLastYr As Boolean
    Public Property LastYr() As Boolean
        Get
            LastYr = blnLastYr
        End Get
        Set(ByVal Value As Boolean)
            blnLastYr = Value
        End Set
    End Property

    Dim STRTYPE As String
    Public Property [TYPE]() As String
        Get
            [TYPE] = STRTYPE
        End Get
        Set(ByVal Value As String)
            STRTYPE = Value
        End Set
    End Property

    Dim intPeriodId As Integer
    Public Property PeriodId() As Integer
        Get
            PeriodId = intPeriodId
        End Get
        Set(ByVal Value As Integer)
            intPeriodId = Value
        End Set
    End Property

    Dim dtAsOnDate As Date
    Public Property AsOnDate() As Date
        Get
            AsOnDate = dtAsOnDate
        End Get
        Set(ByVal Value As Date)
            dtAsOnDate = Value
        End Set
    End Property

    Dim blnIgnoreOpBal As Boolean
    Public Property IgnoreOpBal() As Boolean
        Get
            IgnoreOpBal = blnIgnoreOpBal
        End Get
        Set(ByVal Value As Boolean)
            blnIgnoreOpBal = Value
        End Set
    End Property

    Dim strMemo As String
    Public Property Memo() As String
        Get
            Memo = strMemo
        End Get
        Set(ByVal Value As String)
            strMemo = Value
        End Set
    End Property

    Dim strCriteria As String
    Public Property Criteria() As String
        Get
            Criteria = strCriteria
        End Get
        Set(ByVal Value As String)
            strCriteria = Value
        End Set
    End Property

    Dim blnIsSchedule As Boolean
    Public Property IsSched() As Boolean
        Get
            IsSched = blnIsSchedule
        End Get
        Set(ByVal Value As Boolean)
            blnIsSchedule = Value
        End Set
    End Property

    Dim strdbname As String
    Public Property DBName As String
        Get
            Return strdbname
        End Get
        Set(value As String)
            strdbname = value
        End Set
    End Property

    Dim blnShowWorkingCap As Boolean
    Public Property ShowWorkingCap As Boolean
        Get
            Return blnShowWorkingCap
        End Get
        Set(value As Boolean)
            blnShowWorkingCap = value
        End Set
    End Property

    ''' <summary>
    ''' Boolean flag sent as IsMemo to the trial-balance and P&amp;L queries. It is separate from
    ''' the Memo string, which only fnGetReportSourceForBLS sends.
    ''' </summary>
    Dim blnMemo As Boolean
    Public Property IsMemo As Boolean
        Get
            Return blnMemo
        End Get
        Set(value As Boolean)
            blnMemo = value
        End Set
    End Property
    ''' <summary>
    ''' Trial-balance source and the only method that passes LastYr and ShowWorkingCap. It sends
    ''' AsOnDate but neither StartDate nor EndDate. There is no exception handling, so data-layer
    ''' errors reach the caller.
    ''' </summary>
    Public Function fnGetDataSourceTBls() As DataSet
        With clsDL
            .LastYr = blnLastYr
            .DBName = strdbname
            .IsSched = blnIsSchedule
            .ShowWorkingCap = blnShowWorkingCap
            .LoggedCompanyId = intCompanyID
            .LoggedPeriodId = intPeriodId
            ' dblGpPercent is declared further down beside the GpPercent property, and field order
            ' within a VB class does not affect this use.
            .GpPercent = dblGpPercent
            .AsOnDate = dtAsOnDate
            .IsMemo = blnMemo
            Return .fnGetDataSourceTBls()
        End With
    End Function
    ''' <summary>
    ''' Balance-sheet report source built from StartDate, EndDate and AsOnDate plus the Memo,
    ''' Criteria, IgnoreOpBal and TYPE filters. It is the only method here that traps every
    ''' exception and returns Nothing, so callers must test the result for Nothing rather than catch
    ''' errors.
    ''' </summary>
    Public Function fnGetReportSourceForBLS() As DataSet
        Try
            With clsDL
                .DBName = strdbname
                .LoggedCompanyId = intCompanyID
                .LoggedPeriodId = intPeriodId

                .AsOnDate = dtAsOnDate
                .StartDate = dtStartDate
                .EndDate = dtEndDate
                .Memo = strMemo
                .Criteria = strCriteria
                .IgnoreOpBal = blnIgnoreOpBal
                .Type = STRTYPE
                Dim ds As DataSet = .fnGetReportSourceForBLS()
                Return ds
            End With
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Profit-and-loss income/expense source. It sends StartDate and AsOnDate but no EndDate, and
    ''' does not touch LastYr, GpPercent or ShowWorkingCap on clsDL. Exceptions propagate to the
    ''' caller.
    ''' </summary>
    Public Function fnGetDataSourceTPnlIE() As DataSet
        With clsDL
            .DBName = strdbname
            .IsSched = blnIsSchedule
            .LoggedCompanyId = intCompanyID
            .LoggedPeriodId = intPeriodId
            .StartDate = dtStartDate
            .AsOnDate = dtAsOnDate
            .IsMemo = blnMemo
            Return .fnGetDataSourceTPnlIE()
        End With
    End Function

    ''' <summary>
    ''' Gross-profit percentage forwarded by fnGetDataSourceTBls and fnGetDataSourceTPnlIEforMBP;
    ''' fnGetDataSourceTPnlIE does not send it.
    ''' </summary>
    Dim dblGpPercent As Double
    Public Property GpPercent() As Double
        Get
            Return dblGpPercent
        End Get
        Set(ByVal value As Double)
            dblGpPercent = value
        End Set
    End Property

    ''' <summary>
    ''' Sends the same inputs as fnGetDataSourceTPnlIE plus GpPercent, routed to the data layer's
    ''' MBP variant; exceptions are not caught.
    ''' </summary>
    Public Function fnGetDataSourceTPnlIEforMBP() As DataSet
        With clsDL
            .DBName = strdbname
            .IsSched = blnIsSchedule
            .LoggedCompanyId = intCompanyID
            .LoggedPeriodId = intPeriodId
            .StartDate = dtStartDate
            .AsOnDate = dtAsOnDate
            .GpPercent = dblGpPercent
            .IsMemo = blnMemo
            Return .fnGetDataSourceTPnlIEforMBP()
        End With
    End Function

End Class
