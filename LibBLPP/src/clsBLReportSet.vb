Imports LibDLPP.Personalpack.DataLayer

''' <summary>
''' Saved reports (a screen's selections under a menu tag) and report sets (named lists of saved
''' reports). After fnSaveReportSet or fnSaveReportDtls, Id holds the stored row's Id.
''' </summary>
Public Class clsBLReportSet
    Dim clsDl As clsDataLayer = New clsDataLayer()

    Public Property DBName As String
    Public Property Id As Integer
    Public Property Name As String
    Public Property User As String
    Public Property MenuTag As String
    Public Property Mapping As DataTable
    Public Property CompanyID As Integer
    Public Property Instance As String
    Public Property ReportDtlsDt As DataTable

    ''' <summary>RS_Id and RS_Name of every set.</summary>
    Public Function fnGetReportSet() As DataTable
        clsDl.DBName = DBName
        Return clsDl.fnGetReportSet()
    End Function

    ''' <summary>True when no set other than Id has the name.</summary>
    Public Function fnValidateReportSet(ByVal strName As String) As Boolean
        clsDl.DBName = DBName
        Return clsDl.fnValidateReportSet(strName, Id)
    End Function

    ''' <summary>ID, HID, OrderNo and Name of the reports in set Id.</summary>
    Public Function fnGetReportSetDetails() As DataTable
        clsDl.DBName = DBName
        Return clsDl.fnGetReportSetDetails(Id)
    End Function

    ''' <summary>
    ''' Creates the set when Id is 0 and writes Mapping under it; blnReplace True replaces the
    ''' set's earlier rows.
    ''' </summary>
    Public Function fnSaveReportSet(ByVal blnReplace As Boolean) As Boolean
        clsDl.DBName = DBName
        Id = clsDl.fnSaveReportSet(Id, Name, User, Mapping, blnReplace)
        Return True
    End Function

    ''' <summary>True when a report called Name is saved under MenuTag.</summary>
    Public Function fnReportHdrExists() As Boolean
        clsDl.DBName = DBName
        Return clsDl.fnReportHdrExists(Name, MenuTag)
    End Function

    ''' <summary>Saves the report (new when Id is 0) with the rows of ReportDtlsDt.</summary>
    Public Function fnSaveReportDtls() As Boolean
        clsDl.DBName = DBName
        Id = clsDl.fnSaveReportDtls(Id, Name, MenuTag, Instance, User, CompanyID, ReportDtlsDt)
        Return True
    End Function
End Class
