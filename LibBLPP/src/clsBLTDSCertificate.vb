' Wraps data-layer calls for TDS certificate receipts: listing accounts with TDS, loading receipt
' details for one account, saving a filled receipt table, and building a receipt statement. Every
' method shares the single clsDataLayer in Dl and pushes only the fields its call needs before
' invoking the data-layer method of the same name. Two separate company ids are kept. ComId feeds
' the TDS account, detail and save calls, while LoggedInCompanyId is used only by
' fnGetpartyAccounts.
Imports LibDLPP.Personalpack.DataLayer

Public Class clsBLTDSCertificate
    ''' <summary>
    ''' Shared by every method. This class does not reset any property that a method leaves
    ''' unassigned.
    ''' </summary>
    Dim Dl As clsDataLayer = New clsDataLayer()
    Dim dtTDSCert As DataTable
    Public Property TDSCert As DataTable
        Get
            Return dtTDSCert
        End Get
        Set(value As DataTable)
            dtTDSCert = value
        End Set
    End Property
    Dim strACName As String
    Public Property Ac_Name As String
        Get
            Return strACName
        End Get
        Set(value As String)
            strACName = value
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
    Dim intComId As Integer
    Public Property ComId As Integer
        Get
            Return intComId
        End Get
        Set(value As Integer)
            intComId = value
        End Set
    End Property

    ''' <summary>
    ''' dt starts as an empty table but is replaced by the data-layer result, so on success the
    ''' caller gets that result as returned. Any exception turns the return value into Nothing
    ''' instead of propagating.
    ''' </summary>
    Public Function fnGetAccountsWithTDS() As DataTable
        Dim dt As DataTable = New DataTable()
        Try
            Dl.DBName = strdbname
            Dl.LoggedCompanyId = intComId
            dt = Dl.fnGetAccountsWithTDS()
        Catch ex As Exception
            dt = Nothing
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Filters by Ac_Name in addition to the company. Like fnGetAccountsWithTDS, it returns Nothing
    ''' on any exception.
    ''' </summary>
    Public Function fnGetDetailsForTDSCertificateReceipt() As DataTable
        Dim dt As DataTable = New DataTable()
        Try
            With Dl
                Dl.DBName = strdbname
                .LoggedCompanyId = intComId
                .Ac_Name = strACName
                dt = .fnGetDetailsForTDSCertificateReceipt()
            End With
        Catch ex As Exception
            dt = Nothing
        End Try
        Return dt
    End Function

    ''' <summary>
    ''' Hands the whole TDSCert table to the data layer in one call and returns its Boolean. An
    ''' exception also yields False, so a False result alone does not show whether the save reported
    ''' failure or threw.
    ''' </summary>
    Public Function fnSaveTDSCertificateReceipt() As Boolean
        Try
            With Dl
                Dl.DBName = strdbname
                .LoggedCompanyId = intComId
                .TDSCert = dtTDSCert
                Return .fnSaveTDSCertificateReceipt()
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    Dim intLoggedInCompanyId As Integer
    Public Property LoggedInCompanyId As Integer
        Get
            Return intLoggedInCompanyId
        End Get
        Set(value As Integer)
            intLoggedInCompanyId = value
        End Set
    End Property

    Dim strCriteria As String
    Public Property Criteria As String
        Get
            Return strCriteria
        End Get
        Set(value As String)
            strCriteria = value
        End Set
    End Property

    Dim strAcCriteria As String
    Public Property AcCriteria As String
        Get
            Return strAcCriteria
        End Get
        Set(value As String)
            strAcCriteria = value
        End Set
    End Property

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

    ''' <summary>
    ''' Assigns no company id, so LoggedCompanyId on Dl is whatever an earlier call on this object
    ''' set. Unlike the TDS methods above, exceptions are not caught here.
    ''' </summary>
    Public Function fnGetReportSourceForReceiptStatement() As DataTable
        With Dl
            Dl.DBName = strdbname
            .StartDate = dtStartDate
            .EndDate = dtEndDate
            .Criteria = strCriteria
            .AcCriteria = strAcCriteria
            Return .fnGetReportSourceForReceiptStatement()
        End With
    End Function

    ''' <summary>
    ''' Uses LoggedInCompanyId, not ComId, so a caller mixing this with the TDS methods must set
    ''' both. Exceptions propagate.
    ''' </summary>
    Public Function fnGetpartyAccounts() As DataTable
        With Dl
            Dl.DBName = strdbname
            .LoggedCompanyId = intLoggedInCompanyId
            Return .fnGetpartyAccounts()
        End With
    End Function
End Class
