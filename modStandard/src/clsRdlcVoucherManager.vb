' Produces a copy of an RDLC layout by parsing it into an XmlDocument and saving it again. The new
' file's path reaches the caller through exportFilePath, and the target folder is created first if
' it does not exist.
Imports System.Collections.Generic
Imports System.Xml
Imports System.IO

Public Class clsRdlcVoucherManager
    Private DpiX As Integer = 96

    ''' <summary>
    ''' Saves the loaded layout unedited under a new GUID name in the EmailFileLogPath folder. Any
    ''' failure is passed on to the caller.
    ''' </summary>
    Public Sub prcReadXMLFile(ByVal dtPos As DataTable, ByVal height As Double, ByVal width As Double, _
                             ByVal ImportFilePath As String, ByRef exportFilePath As String)
        Dim xml As New XmlDocument()
        Try

            ' Load parses the whole file, so a missing or malformed layout throws before any
            ' folder or file is created.
            xml.Load(ImportFilePath)
            Dim manager As New XmlNamespaceManager(xml.NameTable)
            manager.AddNamespace("nm", "http://schemas.microsoft.com/sqlserver/reporting/2005/01/reportdefinition")
            manager.AddNamespace("rd", "http://schemas.microsoft.com/SQLServer/reporting/reportdesigner")
            Dim textBoxes As XmlNodeList
            Dim root As XmlElement = xml.DocumentElement

            textBoxes = root.SelectNodes("/nm:Report/nm:Body/nm:ReportItems/nm:List/nm:ReportItems/nm:Textbox", manager)
            Dim mySetting As String = System.Configuration.ConfigurationManager.AppSettings("EmailFileLogPath")
            If System.IO.Directory.Exists(mySetting) = False Then
                System.IO.Directory.CreateDirectory(mySetting)
            End If
            ' The GUID name gives every call its own file, so earlier copies are kept.
            exportFilePath = mySetting + "\" + Guid.NewGuid().ToString() + ".rdlc"
            xml.Save(exportFilePath)

        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Same pixel-to-inch conversion as in clsRdlcManager: 48 gives 0.5, and 0 returns 0.
    ''' </summary>
    Private Function GetValue(ByVal intData As Integer) As Double
        If intData = 0 Then
            Return 0
        End If
        Return intData / DpiX
    End Function
End Class
