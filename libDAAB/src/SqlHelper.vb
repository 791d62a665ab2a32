''' <summary>
''' Data access helper over System.Data.SqlClient: the calls the reset utility makes.
''' A closed connection is opened for the call and closed again afterwards.
''' </summary>
Public NotInheritable Class SqlHelper

    Private Sub New()
    End Sub

#Region "Execute"

    ''' <summary>Runs the command and returns every result set as a table of a DataSet.</summary>
    Public Shared Function ExecuteDataset(ByVal connection As SqlConnection, ByVal commandType As CommandType, ByVal commandText As String) As DataSet
        Dim blnOpened As Boolean = fnOpen(connection)
        Try
            Using cmdSql As New SqlCommand(commandText, connection)
                cmdSql.CommandType = commandType
                Dim dsData As New DataSet
                Using daSql As New SqlDataAdapter(cmdSql)
                    daSql.Fill(dsData)
                End Using
                Return dsData
            End Using
        Finally
            If blnOpened Then connection.Close()
        End Try
    End Function

    ''' <summary>Runs the command and returns the number of rows it affected.</summary>
    Public Shared Function ExecuteNonQuery(ByVal connection As SqlConnection, ByVal commandType As CommandType, ByVal commandText As String) As Integer
        Dim blnOpened As Boolean = fnOpen(connection)
        Try
            Using cmdSql As New SqlCommand(commandText, connection)
                cmdSql.CommandType = commandType
                Return cmdSql.ExecuteNonQuery()
            End Using
        Finally
            If blnOpened Then connection.Close()
        End Try
    End Function

#End Region

    Private Shared Function fnOpen(ByVal connection As SqlConnection) As Boolean
        If connection.State = ConnectionState.Closed Then
            connection.Open()
            Return True
        End If
        Return False
    End Function

End Class
