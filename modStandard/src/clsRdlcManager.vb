' Rewrites an RDLC report layout to a given item size and to per-field positions and fonts, then
' saves the result as a new file. prcReadXMLFile loads the template and sets the page, margin,
' interactive, body and list sizes in inches. It then walks dtPos and edits the list Textbox whose
' Name matches each row, converting pixel positions with GetValue. The edited layout is written
' under a GUID name in the EmailFileLogPath folder, and its path is returned through
' exportFilePath.
Imports System.Collections.Generic
Imports System.Xml
Imports System.IO

Public Class clsRdlcManager
    ''' <summary>
    ''' Pixels per inch that GetValue uses to turn stored positions into report inches.
    ''' </summary>
    Private DpiX As Integer = 96
    Public Sub prcReadXMLFile(ByVal dtPos As DataTable, ByVal height As Double, ByVal width As Double, _
                              ByVal ImportFilePath As String, ByRef exportFilePath As String, ByVal blnCalChequePosition As Boolean)
        Dim xml As New XmlDocument()
        Try
            xml.Load(ImportFilePath)
            Dim manager As New XmlNamespaceManager(xml.NameTable)
            ' Every XPath below uses the 2005 report-definition namespace. A layout in another
            ' schema matches no node, so SelectSingleNode returns Nothing and the assignment
            ' throws. The catch passes the exception on to the caller.
            manager.AddNamespace("nm", "http://schemas.microsoft.com/sqlserver/reporting/2005/01/reportdefinition")
            manager.AddNamespace("rd", "http://schemas.microsoft.com/SQLServer/reporting/reportdesigner")
            Dim textBoxes As XmlNodeList
            Dim root As XmlElement = xml.DocumentElement


            ' The cheque case lays out an 11 by 8.5 inch landscape page: the width gets the
            ' 11-inch value, the height gets 8.5, and only the top margin is computed.
            If blnCalChequePosition = True Then

                Dim leftMargin As Decimal = 0, topMargin As Decimal = 0
                Dim PageWidth As Decimal = 8.5, PageHeight As Decimal = 11
                xml.SelectSingleNode("/nm:Report/nm:PageWidth", manager).InnerXml = (PageHeight) & "In"
                xml.SelectSingleNode("/nm:Report/nm:PageHeight", manager).InnerXml = PageWidth & "In"

                leftMargin = 0
                ' Centres the item vertically on the 8.5-inch height: for a height of 3.5, 4.25 -
                ' 1.75 = 2.5, written as "2.5In".
                topMargin = Math.Round(PageWidth / 2, 2, MidpointRounding.AwayFromZero) - Math.Round(height / 2, 2, MidpointRounding.AwayFromZero)

                xml.SelectSingleNode("/nm:Report/nm:BottomMargin", manager).InnerXml = "0In"
                xml.SelectSingleNode("/nm:Report/nm:RightMargin", manager).InnerXml = "0In"
                xml.SelectSingleNode("/nm:Report/nm:LeftMargin", manager).InnerXml = leftMargin & "In"
                xml.SelectSingleNode("/nm:Report/nm:TopMargin", manager).InnerXml = topMargin & "In"
            Else
                ' Otherwise the page is exactly the item size, with all margins at zero.
                xml.SelectSingleNode("/nm:Report/nm:PageWidth", manager).InnerXml = width & "In"
                xml.SelectSingleNode("/nm:Report/nm:PageHeight", manager).InnerXml = height & "In"
                xml.SelectSingleNode("/nm:Report/nm:BottomMargin", manager).InnerXml = "0In"
                xml.SelectSingleNode("/nm:Report/nm:RightMargin", manager).InnerXml = "0In"
                xml.SelectSingleNode("/nm:Report/nm:LeftMargin", manager).InnerXml = "0In"
                xml.SelectSingleNode("/nm:Report/nm:TopMargin", manager).InnerXml = "0In"
            End If
            ' In both cases the interactive size, report width, body height and list size all
            ' follow height and width.
            xml.SelectSingleNode("/nm:Report/nm:InteractiveHeight", manager).InnerXml = height & "In"
            xml.SelectSingleNode("/nm:Report/nm:InteractiveWidth", manager).InnerXml = width & "In"
            xml.SelectSingleNode("/nm:Report/nm:Body/nm:ReportItems/nm:List/nm:Height", manager).InnerXml = height & "In"
            xml.SelectSingleNode("/nm:Report/nm:Body/nm:ReportItems/nm:List/nm:Width", manager).InnerXml = width & "In"
            xml.SelectSingleNode("/nm:Report/nm:Width", manager).InnerXml = width & "In"
            xml.SelectSingleNode("/nm:Report/nm:Body/nm:Height", manager).InnerXml = height & "In"

            textBoxes = root.SelectNodes("/nm:Report/nm:Body/nm:ReportItems/nm:List/nm:ReportItems/nm:Textbox", manager)

            For i As Integer = 0 To dtPos.Rows.Count - 1
                With dtPos.Rows(i)
                    ' Each row must carry all six columns; a DBNull or non-numeric value fails the
                    ' conversion, and the exception reaches the caller.
                    Dim Obj_Name As String = .Item("Obj_Name")
                    Dim Obj_Top As Integer = .Item("Obj_Top")
                    Dim Obj_Left As Integer = .Item("Obj_Left")
                    Dim Obj_FontName As String = .Item("Obj_FontName")
                    Dim Obj_FontSize As Integer = .Item("Obj_FontSize")
                    Dim Obj_FontStyle As Integer = .Item("Obj_FontStyle")

                    ' A row whose Obj_Name matches no Textbox, or a Textbox that lacks the child
                    ' element, makes SelectSingleNode return Nothing, and the assignment then
                    ' throws.
                    xml.SelectSingleNode("/nm:Report/nm:Body/nm:ReportItems/nm:List/nm:ReportItems/nm:Textbox[@Name='" & Obj_Name & "']/nm:Top", manager).InnerXml = GetValue(Obj_Top) & "In"
                    xml.SelectSingleNode("/nm:Report/nm:Body/nm:ReportItems/nm:List/nm:ReportItems/nm:Textbox[@Name='" & Obj_Name & "']/nm:Left", manager).InnerXml = GetValue(Obj_Left) & "In"
                    xml.SelectSingleNode("/nm:Report/nm:Body/nm:ReportItems/nm:List/nm:ReportItems/nm:Textbox[@Name='" & Obj_Name & "']/nm:Style/nm:FontFamily", manager).InnerXml = Obj_FontName
                    ' A font size of 0 falls back to 8pt.
                    If Obj_FontSize = 0 Then Obj_FontSize = 8
                    xml.SelectSingleNode("/nm:Report/nm:Body/nm:ReportItems/nm:List/nm:ReportItems/nm:Textbox[@Name='" & Obj_Name & "']/nm:Style/nm:FontSize", manager).InnerXml = Obj_FontSize & "pt"
                    ' Only plain Underline (4) or Bold plus Underline (5) set the decoration.
                    ' Other combinations containing Underline, and all other styles, leave the
                    ' template's TextDecoration untouched; bold and italic are not written.
                    If Obj_FontStyle = FontStyle.Underline Or Obj_FontStyle = (FontStyle.Bold Or FontStyle.Underline) Then
                        xml.SelectSingleNode("/nm:Report/nm:Body/nm:ReportItems/nm:List/nm:ReportItems/nm:Textbox[@Name='" & Obj_Name & "']/nm:Style/nm:TextDecoration", manager).InnerXml = "Underline"
                    End If
                End With
            Next
            ' Directory.Exists returns False for a missing setting, so CreateDirectory then
            ' throws, and the exception reaches the caller.
            Dim filepath As String = System.Configuration.ConfigurationManager.AppSettings("EmailFileLogPath")
            If System.IO.Directory.Exists(filepath) = False Then
                System.IO.Directory.CreateDirectory(filepath)
            End If
            ' A fresh GUID name means each call writes a new file and does not overwrite an
            ' earlier export.
            exportFilePath = filepath & "\" & Guid.NewGuid().ToString() & ".rdlc"
            xml.Save(exportFilePath)
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Converts pixels to inches at DpiX: 144 gives 1.5, and 0 returns 0 without dividing.
    ''' </summary>
    Private Function GetValue(ByVal intData As Integer) As Double
        If intData = 0 Then
            Return 0
        End If
        Return intData / DpiX
    End Function
End Class
