' SQL Server stand-in. SQL Server cannot run on this machine, so this console program is a small
' TDS (MS-TDS 7.x) listener on 127.0.0.1 (port from the command line, 1433 by default) that
' System.Data.SqlClient talks to unchanged. Each login opens a MariaDB connection (127.0.0.1:3306)
' on the database named by Initial Catalog; each SQL batch, sp_executesql call and stored
' procedure call is handed to MariaDB and its real rows are sent back as typed TDS results.
' Only the T-SQL forms the project sends are translated (see fnTranslate).
Module modSqlServer

    Public Sub Main(ByVal args() As String)
        Dim intPort As Integer = If(args.Length > 0, CInt(args(0)), 1433)
        Dim lsnTds As New TcpListener(IPAddress.Loopback, intPort)
        lsnTds.Start()
        Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" & intPort)
        Do
            Dim tcpClient As TcpClient = lsnTds.AcceptTcpClient()
            Dim thrSession As New Thread(AddressOf New clsTdsSession(tcpClient).prcRun)
            thrSession.IsBackground = True
            thrSession.Start()
        Loop
    End Sub

    ''' <summary>
    ''' Rewrites the T-SQL forms the project sends into MariaDB's: [name] to `name`,
    ''' db.DBO.table to db.table, GETDATE() to NOW(), DATEDIFF(Year, a, b) to
    ''' TIMESTAMPDIFF(YEAR, a, b) and Execute/Exec proc args to CALL proc(args).
    ''' </summary>
    Public Function fnTranslate(ByVal strSql As String) As String
        strSql = Regex.Replace(strSql, "\[([^\]]*)\]", "`$1`")
        strSql = Regex.Replace(strSql, "(`?\w+`?)\.`?dbo`?\.", "$1.", RegexOptions.IgnoreCase)
        strSql = Regex.Replace(strSql, "\bGETDATE\s*\(\s*\)", "NOW()", RegexOptions.IgnoreCase)
        strSql = Regex.Replace(strSql, "\bDATEDIFF\s*\(\s*(year|yyyy|yy)\s*,", "TIMESTAMPDIFF(YEAR,", RegexOptions.IgnoreCase)
        strSql = Regex.Replace(strSql, "^\s*exec(?:ute)?\s+([\w.`]+)[ \t]*([^;\r\n]*?)\s*(;|$)", "CALL $1($2)$3", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
        Return strSql
    End Function

End Module
