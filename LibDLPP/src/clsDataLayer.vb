Imports MySqlConnector
Imports System.Data.SqlClient
Imports Mono.Data.Sqlite

Namespace Personalpack.DataLayer

    ''' <summary>
    ''' Data layer of the program: runs SQL on the company database (MariaDB through MySqlConnector),
    ''' on SQL Server (System.Data.SqlClient) or on a local database file (SQLite through Mono.Data.Sqlite).
    ''' Members for each area live in the partial files clsDataLayer.*.vb.
    ''' </summary>
    Partial Public Class clsDataLayer

#Region "Declarations"
        ''' <summary>
        ''' MicrosoftAccess selects the SQLite connection in fnGetConnection. MySql, and any value
        ''' not listed in that Select Case, falls to the MySqlConnector branch.
        ''' </summary>
        Public Enum DataBaseType
            MicrosoftAccess
            MySql
            SqlServer
        End Enum

        ''' <summary>
        ''' These are read once, in the constructor, from the program's settings. Only strDBName can
        ''' change later, through DBName.
        ''' </summary>
        Private strServer As String
        Private strUser As String
        Private strPassword As String
        Private strDBName As String
        Private enmDBType As DataBaseType
#End Region

#Region "Constructors"
        ''' <summary>
        ''' Uses MySql with a Nothing name, so the database name comes from the "Database" setting.
        ''' </summary>
        Public Sub New()
            Me.New(Nothing, DataBaseType.MySql)
        End Sub

        ''' <summary>
        ''' Server, User and Password are read for every type. A Nothing dbName is replaced from the
        ''' "Database" setting only for MySql. For example, New(Nothing, DataBaseType.SqlServer)
        ''' leaves strDBName as Nothing. AppSettingsReader.GetValue throws if a key is missing from
        ''' the settings.
        ''' </summary>
        Public Sub New(ByVal dbName As String, ByVal type As DataBaseType)
            Dim ConfigApp As New System.Configuration.AppSettingsReader
            strServer = ConfigApp.GetValue("Server", GetType(System.String))
            strUser = ConfigApp.GetValue("User", GetType(System.String))
            strPassword = ConfigApp.GetValue("Password", GetType(System.String))
            If dbName Is Nothing AndAlso type = DataBaseType.MySql Then
                dbName = ConfigApp.GetValue("Database", GetType(System.String))
            End If
            strDBName = dbName
            enmDBType = type
        End Sub
#End Region

#Region "Properties"
        ''' <summary>Database name (MySql, SqlServer) or database file path (MicrosoftAccess).</summary>
        Public Property DBName() As String
            Get
                Return strDBName
            End Get
            Set(ByVal value As String)
                strDBName = value
            End Set
        End Property

        ' Values the business layer sets before a call; they keep their values between calls.
        Public Property View As String
        Public Property MeneTag As String
        Public Property Temp As DataTable
        Public Property CompanyId As Integer
        Public Property LoggedCompanyId As Integer
        Public Property LoggedInCompanyId As Integer
        Public Property LoggedPeriodId As Integer
        Public Property GrpCoId As Integer
        Public Property UserId As String
        Public Property StartDate As Date
        Public Property EndDate As Date
        Public Property AsOnDate As Date
        Public Property Sdate As Date
        Public Property Edate As Date
        Public Property Criteria As String
        Public Property AcCriteria As String
        Public Property Memo As String
        Public Property IsMemo As Boolean
        Public Property IgnoreOpBal As Boolean
        Public Property LastYr As Boolean
        Public Property IsSched As Boolean
        Public Property ShowWorkingCap As Boolean
        Public Property GpPercent As Double
        Public Property Type As String
        Public Property FormType As String
        Public Property Ac_Name As String
        Public Property LedAcc As String
        Public Property GJV As Boolean
        Public Property TDSCert As DataTable
        Public Property TDSEntry As DataTable
#End Region

#Region "Plumbing"
        ''' <summary>
        ''' Each call builds a new, unopened connection, and the callers below open and dispose it.
        ''' The SqlServer branch ignores strServer and connects to the local loopback address on
        ''' port 1433. The MicrosoftAccess branch treats strDBName as a file path. FailIfMissing
        ''' makes Open fail on a missing file rather than create a new one.
        ''' </summary>
        Private Function fnGetConnection() As IDbConnection
            Select Case enmDBType
                Case DataBaseType.SqlServer
                    Return New SqlConnection("Data Source=127.0.0.1,1433;Initial Catalog=" & strDBName & ";User ID=" & strUser & ";Password=" & strPassword)
                Case DataBaseType.MicrosoftAccess
                    Return New SqliteConnection("Data Source=" & strDBName & ";FailIfMissing=True")
                Case Else
                    Dim objBuilder As New MySqlConnectionStringBuilder
                    objBuilder.Server = strServer
                    objBuilder.UserID = strUser
                    objBuilder.Password = strPassword
                    objBuilder.Database = strDBName
                    ' AllowUserVariables lets SQL text use @name session variables that are not
                    ' command parameters. ConvertZeroDateTime returns zero dates as
                    ' DateTime.MinValue instead of raising an error on read.
                    objBuilder.AllowUserVariables = True
                    objBuilder.ConvertZeroDateTime = True
                    Return New MySqlConnection(objBuilder.ConnectionString)
            End Select
        End Function

        Private Function fnGetCommand(ByVal objCon As IDbConnection, ByVal strSql As String, ByVal arrParams() As Object) As IDbCommand
            Dim objCmd As IDbCommand = objCon.CreateCommand()
            objCmd.CommandText = strSql
            If arrParams IsNot Nothing Then
                For intI As Integer = 0 To arrParams.Length - 1
                    Dim objParam As IDbDataParameter = objCmd.CreateParameter()
                    objParam.ParameterName = "@p" & intI
                    objParam.Value = If(arrParams(intI) Is Nothing, DBNull.Value, arrParams(intI))
                    objCmd.Parameters.Add(objParam)
                Next
            End If
            Return objCmd
        End Function

        ''' <summary>Runs the SQL and returns one table per result set.</summary>
        Friend Function fnGetDataSet(ByVal strSql As String, ByVal ParamArray arrParams() As Object) As DataSet
            ' Tables are named "Table", "Table1", "Table2", and so on. A result set with no
            ' columns, such as the one from an UPDATE in a batch, is skipped and uses up no name.
            ' So Tables(1) is the second result set that returned columns. The Do…Loop While form
            ' reads the first result before NextResult is called.
            Dim dsData As New DataSet
            Using objCon As IDbConnection = fnGetConnection()
                objCon.Open()
                Using objCmd As IDbCommand = fnGetCommand(objCon, strSql, arrParams)
                    Using objReader As IDataReader = objCmd.ExecuteReader()
                        Dim intTable As Integer = 0
                        Do
                            Dim dtData As New DataTable("Table" & If(intTable = 0, "", intTable.ToString))
                            If objReader.FieldCount > 0 Then
                                For intI As Integer = 0 To objReader.FieldCount - 1
                                    Dim strName As String = objReader.GetName(intI)
                                    Dim strCol As String = strName
                                    Dim intN As Integer = 1
                                    ' Duplicate column names from a join get a number appended.
                                    ' Two "Ac_Name" columns become "Ac_Name" and "Ac_Name1". A
                                    ' third one tries "Ac_Name1", finds it taken, and becomes
                                    ' "Ac_Name2".
                                    While dtData.Columns.Contains(strCol)
                                        strCol = strName & intN
                                        intN += 1
                                    End While
                                    dtData.Columns.Add(strCol, objReader.GetFieldType(intI))
                                Next
                                ' One buffer is reused for every row. Rows.Add stores the values
                                ' in the new row's columns, so overwriting the buffer on the next
                                ' Read does not change rows already added.
                                Dim arrValues(objReader.FieldCount - 1) As Object
                                While objReader.Read()
                                    objReader.GetValues(arrValues)
                                    dtData.Rows.Add(arrValues)
                                End While
                                dsData.Tables.Add(dtData)
                                intTable += 1
                            End If
                        Loop While objReader.NextResult()
                    End Using
                End Using
            End Using
            Return dsData
        End Function

        ''' <summary>Runs the SQL and returns the number of rows it touched.</summary>
        Friend Function fnExecuteNonQuery(ByVal strSql As String, ByVal ParamArray arrParams() As Object) As Integer
            ' Each call opens its own connection, so successive calls share no connection or
            ' transaction.
            Using objCon As IDbConnection = fnGetConnection()
                objCon.Open()
                Using objCmd As IDbCommand = fnGetCommand(objCon, strSql, arrParams)
                    Return objCmd.ExecuteNonQuery()
                End Using
            End Using
        End Function

        ''' <summary>Runs the SQL and returns the first column of the first row.</summary>
        Friend Function fnExecuteScalar(ByVal strSql As String, ByVal ParamArray arrParams() As Object) As Object
            ' ExecuteScalar returns Nothing when there is no row, and DBNull when the first value
            ' is NULL. Callers must handle both cases.
            Using objCon As IDbConnection = fnGetConnection()
                objCon.Open()
                Using objCmd As IDbCommand = fnGetCommand(objCon, strSql, arrParams)
                    Return objCmd.ExecuteScalar()
                End Using
            End Using
        End Function
#End Region

    End Class

End Namespace
