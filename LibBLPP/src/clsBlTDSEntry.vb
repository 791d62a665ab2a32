' Drives TDS entry work: listing credit accounts, loading entry data for one account and date
' range, saving the edited entry table, and listing all accounts. The constructor requires the
' database name and builds the one MySQL clsDataLayer that every method then configures and calls.
' Each method copies only its own fields onto that shared instance. No method catches exceptions.
Imports LibDLPP.Personalpack.DataLayer
Public Class clsBlTDSEntry
    Public Sub New(strdbname As String)
        Dl = New clsDataLayer(strdbname, clsDataLayer.DataBaseType.MySql)
    End Sub
    ''' <summary>
    ''' Assigned once in the constructor and reused by every method.
    ''' </summary>
    Dim Dl As clsDataLayer
    Dim blnGJV As Boolean
    Public Property GJV() As Boolean
        Get
            Return blnGJV
        End Get
        Set(value As Boolean)
            blnGJV = value
        End Set
    End Property
    Dim strLedAcc As String
    Public Property LedAcc() As String
        Get
            Return strLedAcc
        End Get
        Set(value As String)
            strLedAcc = value
        End Set
    End Property
    Dim dtTDSEntry As DataTable
    Public Property TDSEntry() As DataTable
        Get
            Return dtTDSEntry
        End Get
        Set(value As DataTable)
            dtTDSEntry = value
        End Set
    End Property
    Dim intCompanyId As Integer
    Public Property CompanyId() As Integer
        Get
            Return intCompanyId
        End Get
        Set(value As Integer)
            intCompanyId = value
        End Set
    End Property
    Dim dtpSDate As Date
    Public Property SDate() As Date
        Get
            Return dtpSDate
        End Get
        Set(value As Date)
            dtpSDate = value
        End Set
    End Property
    Dim dtpEDate As Date
    Public Property Edate() As Date
        Get
            Return dtpEDate
        End Get
        Set(value As Date)
            dtpEDate = value
        End Set
    End Property
    Dim strACName As String
    Public Property Ac_Name() As String
        Get
            Return strACName
        End Get
        Set(value As String)
            strACName = value
        End Set
    End Property
    Dim intGrpCoId As Integer
    Public Property GrpCoId() As Integer
        Get
            Return intGrpCoId
        End Get
        Set(value As Integer)
            intGrpCoId = value
        End Set
    End Property
    Dim strUserId As String
    Public Property UserId() As String
        Get
            Return strUserId
        End Get
        Set(value As String)
            strUserId = value
        End Set
    End Property
    Public Function fnGetCreditAcc() As DataTable
        With Dl
            .CompanyId = intCompanyId
            Return .fnGetCreditAcc()
        End With
    End Function
    ''' <summary>
    ''' Filters by CompanyId, Ac_Name and the SDate/Edate range, sent under the data layer's Sdate
    ''' and Edate names; unset dates arrive as Date.MinValue.
    ''' </summary>
    Public Function fnFillDataForTDSEntry() As DataSet
        With Dl
            .CompanyId = intCompanyId
            .Sdate = dtpSDate
            .Edate = dtpEDate
            .Ac_Name = strACName
            Return .fnFillDataForTDSEntry()
        End With
    End Function
    ''' <summary>
    ''' Sends the TDSEntry table with GrpCoId, LedAcc, UserId and GJV in one call and returns the
    ''' data layer's Boolean. Any exception propagates instead of producing False.
    ''' </summary>
    Public Function fnSaveTDSEntry() As Boolean
        With Dl
            .CompanyId = intCompanyId
            .GrpCoId = intGrpCoId
            .TDSEntry = dtTDSEntry
            .LedAcc = strLedAcc
            .UserId = strUserId
            .GJV = blnGJV
            Return .fnSaveTDSEntry()
        End With
    End Function
    ''' <summary>
    ''' Sets LoggedInCompanyId rather than CompanyId, both from intCompanyId, and returns only the
    ''' first table. A Nothing DataSet, or one with no tables, raises an exception here.
    ''' </summary>
    Public Function fnGetAllAccounts() As DataTable
        With Dl
            .LoggedInCompanyId = intCompanyId
            Return .fnGetAllAccounts().Tables(0)
        End With
    End Function
End Class
