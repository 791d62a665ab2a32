Imports LibDLPP.Personalpack.DataLayer

''' <summary>
''' Address book: accounts filtered by the form's T-SQL Criteria, read through the SQL Server type
''' of the data layer.
''' </summary>
Public Class clsBlAddressLabelBook
    Dim clsDl As clsDataLayer = New clsDataLayer(Nothing, clsDataLayer.DataBaseType.SqlServer)

    Public Property DBName As String
    Public Property View As String
    Public Property LoggedCompanyId As Integer
    Public Property LoggedPeriodId As Integer
    ''' <summary>1 keeps rows with an e-mail, 2 rows with a mobile number.</summary>
    Public Property OnlyEmail As Integer
    Public Property Criteria As String

    ''' <summary>Table 0 lists the columns of View for the criteria builder. Any exception gives Nothing.</summary>
    Public Function fnGetDataSourcesForAddressReg() As DataSet
        Try
            With clsDl
                .DBName = DBName
                .View = View
                Return .fnGetDataSourcesForAddressReg()
            End With
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Function fnGetAccountsAndGroups() As DataSet
        With clsDl
            .DBName = DBName
            .LoggedCompanyId = LoggedCompanyId
            .LoggedPeriodId = LoggedPeriodId
            Return .fnGetAccountsAndGroups()
        End With
    End Function

    Public Function fnGetReportSourceForAddLable() As DataTable
        With clsDl
            .DBName = DBName
            .LoggedCompanyId = LoggedCompanyId
            .LoggedPeriodId = LoggedPeriodId
            .Criteria = Criteria
            Return .fnGetReportSourceForAddLable(OnlyEmail)
        End With
    End Function

    ''' <summary>The same address rows, for databases whose name holds ICS at position 7.</summary>
    Public Function fnGetReportForEmailSmSICS() As DataTable
        Return fnGetReportSourceForAddLable()
    End Function

    ''' <summary>Tables 0 Area, 1 groups, 2 State, 3 cities, 4 salesmen. Any exception gives Nothing.</summary>
    Public Function fnGetDataSourceForStateCityArea() As DataSet
        Try
            With clsDl
                .DBName = DBName
                .LoggedCompanyId = LoggedCompanyId
                .LoggedPeriodId = LoggedPeriodId
                Return .fnGetDataSourceForStateCityArea()
            End With
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
End Class
