Namespace Galnelin.DataLayer

    ''' <summary>
    ''' Data layer of the report column templates (TemplateBuilder), on the same plumbing as
    ''' Personalpack.DataLayer.clsDataLayer.
    ''' </summary>
    Public Class clsDataLayer
        Inherits Personalpack.DataLayer.clsDataLayer

#Region "Properties"
        ''' <summary>
        ''' Together with Template, it is the key of every template read, delete and write in this
        ''' class.
        ''' </summary>
        Public Property RepName As String
        Public Property Template As String
        ''' <summary>
        ''' Used only by fnEditTemplate, as the name under which the template is rewritten.
        ''' </summary>
        Public Property UTempName As String
        Public Property RepTitle As String
        Public Property Orientation As Boolean
        Public Property Defaultbln As Boolean
        Public Property Papersize As String
        Public Property SysDefine As Boolean
        ''' <summary>
        ''' Must hold the columns Column, Width, Wrap, Index, Visible and Caption, because
        ''' fnWriteTemplate reads them by those names.
        ''' </summary>
        Public Property TemplateDt As DataTable
#End Region

        ''' <summary>
        ''' Hands dbName and type unchanged to the base constructor, which holds the connection
        ''' plumbing that fnGetDataSet and fnExecuteNonQuery use.
        ''' </summary>
        Public Sub New(ByVal dbName As String, ByVal type As DataBaseType)
            MyBase.New(dbName, type)
        End Sub

#Region "Templates"
        ''' <summary>
        ''' Table 0 header of template Template of report RepName, table 1 its columns, table 2 the
        ''' columns of the report's system template (Td_Column, DCaption), table 3 the report's templates.
        ''' </summary>
        Public Function fnFillTemplate() As DataSet
            ' A Nothing Template is bound as "", so tables 0 and 1 come back empty. Tables 2 and 3
            ' filter only on RepName, so table 2 gathers the columns of every system template of
            ' the report.
            Return fnGetDataSet("SELECT Tmp_Name, Tmp_Title, Tmp_Orientation, Tmp_PaperSize, Tmp_Default, Tmp_SysDefine FROM TemplateHdr WHERE Tmp_RepName = @p0 AND Tmp_Name = @p1; " &
                "SELECT Td_Column, Td_Width, Td_Wrap, Td_DisplayIndex, Td_Visible, Td_Caption FROM TemplateDtl WHERE Td_RepName = @p0 AND Td_TmpName = @p1 ORDER BY Td_DisplayIndex; " &
                "SELECT d.Td_Column, d.Td_Caption AS DCaption FROM TemplateDtl d JOIN TemplateHdr h ON h.Tmp_RepName = d.Td_RepName AND h.Tmp_Name = d.Td_TmpName WHERE h.Tmp_RepName = @p0 AND h.Tmp_SysDefine = 1; " &
                "SELECT Tmp_Name FROM TemplateHdr WHERE Tmp_RepName = @p0 ORDER BY Tmp_Name", RepName, If(Template, ""))
        End Function

        ''' <summary>Saves template Template of RepName with the columns of TemplateDt, replacing a stored one.</summary>
        Public Function fnSaveTemplate() As Boolean
            ' Deleting first means an existing template of this name is replaced rather than given
            ' a second header and a second set of columns.
            fnDeleteTemplate()
            Return fnWriteTemplate(Template)
        End Function

        ''' <summary>Replaces template Template with the one named UTempName.</summary>
        Public Function fnEditTemplate() As Boolean
            ' Removes the template under its old name Template and writes it again under
            ' UTempName, which renames it. For example, Template "A" and UTempName "B" leave only
            ' "B", built from the current properties and TemplateDt.
            fnDeleteTemplate()
            Return fnWriteTemplate(UTempName)
        End Function

        ''' <summary>
        ''' Column rows are deleted before the header, both keyed by RepName and Template. The
        ''' function returns True whatever number of rows was affected.
        ''' </summary>
        Public Function fnDeleteTemplate() As Boolean
            fnExecuteNonQuery("DELETE FROM TemplateDtl WHERE Td_RepName = @p0 AND Td_TmpName = @p1", RepName, Template)
            fnExecuteNonQuery("DELETE FROM TemplateHdr WHERE Tmp_RepName = @p0 AND Tmp_Name = @p1", RepName, Template)
            Return True
        End Function

        ''' <summary>
        ''' Writes one header row and then one TemplateDtl row per TemplateDt row, all under
        ''' strName. It returns True without checking the results of the inserts.
        ''' </summary>
        Private Function fnWriteTemplate(ByVal strName As String) As Boolean
            fnExecuteNonQuery("INSERT INTO TemplateHdr (Tmp_RepName, Tmp_Name, Tmp_Title, Tmp_Orientation, Tmp_PaperSize, Tmp_Default, Tmp_SysDefine) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)",
                RepName, strName, RepTitle, Orientation, Papersize, Defaultbln, SysDefine)
            ' Index is stored as Td_DisplayIndex, which fnFillTemplate sorts by. Wrap and Visible
            ' go through CBool before they are bound.
            For Each drRow As DataRow In TemplateDt.Rows
                fnExecuteNonQuery("INSERT INTO TemplateDtl (Td_RepName, Td_TmpName, Td_Column, Td_Width, Td_Wrap, Td_DisplayIndex, Td_Visible, Td_Caption) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7)",
                    RepName, strName, drRow("Column"), drRow("Width"), CBool(drRow("Wrap")), drRow("Index"), CBool(drRow("Visible")), drRow("Caption"))
            Next
            Return True
        End Function
#End Region

    End Class

End Namespace
