Imports MySqlConnector

''' <summary>
''' Reads of the SMS library from the company database (MariaDB through MySqlConnector): the mail
''' settings of a user and the company's SMS gateway link. Server, user, password and database come
''' from the program's settings.
''' </summary>
Public Class clsDataLayer

#Region "Declarations"
    Private strConnection As String
#End Region

#Region "Constructors"
    Public Sub New()
        Dim ConfigApp As New System.Configuration.AppSettingsReader
        Dim objBuilder As New MySqlConnectionStringBuilder
        objBuilder.Server = ConfigApp.GetValue("Server", GetType(System.String))
        objBuilder.UserID = ConfigApp.GetValue("User", GetType(System.String))
        objBuilder.Password = ConfigApp.GetValue("Password", GetType(System.String))
        objBuilder.Database = ConfigApp.GetValue("Database", GetType(System.String))
        strConnection = objBuilder.ConnectionString
    End Sub
#End Region

#Region "Functions"
    Private Function fnGetTable(ByVal strSql As String, ByVal ParamArray arrParams() As Object) As DataTable
        Dim dtData As New DataTable
        Using objCon As New MySqlConnection(strConnection)
            Using objCmd As New MySqlCommand(strSql, objCon)
                For intI As Integer = 0 To arrParams.Length - 1
                    objCmd.Parameters.AddWithValue("@p" & intI, arrParams(intI))
                Next
                Using objAdapter As New MySqlDataAdapter(objCmd)
                    objAdapter.Fill(dtData)
                End Using
            End Using
        End Using
        Return dtData
    End Function

    ''' <summary>Email, User_EmailPassword, Is_SSL and Smtp of the user.</summary>
    Public Function fnGetEmailIdAndSmtp(ByVal intUserId As Integer) As DataTable
        Return fnGetTable("SELECT Email, User_EmailPassword, Is_SSL, Smtp FROM User_MailSetting WHERE User_Id = @p0", intUserId)
    End Function

    ''' <summary>The company's gateway link, three parts joined by "©".</summary>
    Public Function fnGetSMSLink() As String
        Dim dtLink As DataTable = fnGetTable("SELECT Sl_Link FROM SMSLink LIMIT 1")
        Return dtLink.Rows(0)(0).ToString
    End Function
#End Region

End Class
