Imports LibDLPP.Personalpack.DataLayer

''' <summary>
''' Label layouts of frmLabelPrint: one layout per type (A account, I item), company and name
''' (Ac_Name), with the positions of its fields.
''' </summary>
Public Class ClsBLDaybook
    Dim clsDl As clsDataLayer = New clsDataLayer()

    Public Property CompanyID As Integer
    Public Property DBName As String
    Public Property Ac_Name As String
    Public Property Bank_Id As Integer
    Public Property ChqWidth As Double
    Public Property ChqHeight As Double
    Public Property RulerWidth As Double
    Public Property RulerHeight As Double
    Public Property SignName As String
    Public Property SignDesig As String
    Public Property Position As DataTable
    Public Property LbAddress As String
    Public Property LbCompany As String
    Public Property LbCCTel As String
    Public Property LbCCEmail As String
    Public Property LbTMargin As Double
    Public Property LbBMargin As Double
    Public Property LbRtMargin As Double
    Public Property LbLtMargin As Double
    Public Property LbSpace As Double
    Public Property LbSpaceRows As Double
    Public Property LbImportedOn As String
    Public Property LbPkdOn As String
    Public Property LbLine1 As String
    Public Property LbLine2 As String
    Public Property LbLine3 As String
    Public Property LabelType As String

    ''' <summary>Names (IM_Name) with a saved layout of type strType.</summary>
    Public Function fnGetACForReport(ByVal strType As String) As DataTable
        With clsDl
            .DBName = DBName
            .CompanyId = CompanyID
            Return .fnGetACForReport(strType)
        End With
    End Function

    ''' <summary>Obj_Name, Col_Name and CreateObj of the contents a label of strType can show.</summary>
    Public Function fnGetLabelContents(ByVal strType As String) As DataTable
        With clsDl
            .DBName = DBName
            Return .fnGetLabelContents(strType)
        End With
    End Function

    ''' <summary>Table 0: the layout of Ac_Name; table 1: its positions.</summary>
    Public Function fnGetDataSourceForLabelDtl() As DataSet
        With clsDl
            .DBName = DBName
            .CompanyId = CompanyID
            .Ac_Name = Ac_Name
            Return .fnGetDataSourceForLabelDtl()
        End With
    End Function

    ''' <summary>Replaces the layout of LabelType and Ac_Name with these values and Position.</summary>
    Public Function fnInsertOrUpdateLabelDetails() As Boolean
        clsDl.DBName = DBName
        Return clsDl.fnInsertOrUpdateLabelDetails(New Object() {LabelType, CompanyID, Ac_Name, Bank_Id, RulerWidth, RulerHeight, SignName, SignDesig,
            LbAddress, LbCompany, LbCCTel, LbCCEmail, LbTMargin, LbBMargin, LbRtMargin, LbLtMargin, LbSpace, ChqWidth, ChqHeight,
            LbImportedOn, LbPkdOn, LbLine1, LbLine2, LbLine3, LbSpaceRows}, Position)
    End Function
End Class
