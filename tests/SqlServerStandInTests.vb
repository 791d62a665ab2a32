Imports System.Data.SqlClient
Imports Xunit

''' <summary>The SQL Server stand-in (stubs/SqlServer on 127.0.0.1:1433) through System.Data.SqlClient.</summary>
Public Class SqlServerStandInTests

    Private Const strConnection As String = "Data Source=127.0.0.1;Initial Catalog=PPCompany01;User id=pp;password=pp"

    <Fact>
    Public Sub TranslatesTheProjectsTSqlForms()
        Using conSql As New SqlConnection(strConnection)
            conSql.Open()
            Dim cmdSql As New SqlCommand("SELECT [DM_Name], DATEDIFF(Year, '2000-01-01', GETDATE()) AS Years FROM PPCompany01.DBO.[DATA_MASTER]", conSql)
            Using rdrSql As SqlDataReader = cmdSql.ExecuteReader()
                Assert.True(rdrSql.Read())
                Assert.Equal("PPCompany01", rdrSql.GetString(0))
                Assert.Equal(CLng(Now.Year - 2000), Convert.ToInt64(rdrSql(1)))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ParameterisedCallReturnsTypedColumns()
        Using conSql As New SqlConnection(strConnection)
            conSql.Open()
            Dim cmdSql As New SqlCommand("SELECT LIU_UserName, LIU_UserId * @p1 AS Scaled, @p2 AS Stamp FROM LoggedInUsers WHERE LIU_UserId = @p0", conSql)
            cmdSql.Parameters.AddWithValue("@p0", 3)
            cmdSql.Parameters.AddWithValue("@p1", 1.25D)
            cmdSql.Parameters.AddWithValue("@p2", New DateTime(2024, 2, 29, 13, 45, 10))
            Using rdrSql As SqlDataReader = cmdSql.ExecuteReader()
                Assert.True(rdrSql.Read())
                Assert.Equal("store", rdrSql.GetString(0))
                Assert.Equal(3.75D, rdrSql.GetDecimal(1))
                Assert.Equal(New DateTime(2024, 2, 29, 13, 45, 10), rdrSql.GetDateTime(2))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub MariaDbErrorComesBackAsSqlException()
        Using conSql As New SqlConnection(strConnection)
            conSql.Open()
            Dim exSql As SqlException = Assert.Throws(Of SqlException)(Sub() Call New SqlCommand("SELECT * FROM NoSuchTable", conSql).ExecuteNonQuery())
            Assert.Equal(1146, exSql.Number)
            Assert.Equal(1, CInt(New SqlCommand("SELECT 1", conSql).ExecuteScalar()))
        End Using
    End Sub

End Class
