''' <summary>
''' One client connection of the SQL Server stand-in: reads TDS messages (PRELOGIN, LOGIN7,
''' SQL batch, RPC, attention) and answers each with tokens built from MariaDB's results.
''' </summary>
Public Class clsTdsSession

    Private ReadOnly tcpClient As TcpClient
    Private stmNet As NetworkStream
    Private intPacketSize As Integer = 4096
    Private conMySql As MySqlConnection
    Private Shared ReadOnly dtBase As New DateTime(1900, 1, 1)
    ' SQL_Latin1_General_CP1_CI_AS: the default collation and that of every nvarchar column.
    Private Shared ReadOnly arrCollation() As Byte = {&H9, &H4, &HD0, &H0, &H34}

    Public Sub New(ByVal tcpClient As TcpClient)
        Me.tcpClient = tcpClient
    End Sub

#Region "Messages"

    Public Sub prcRun()
        Try
            stmNet = tcpClient.GetStream()
            Do
                Dim intType, intStatus As Integer
                Dim arrData() As Byte = fnReadMessage(intType, intStatus)
                If arrData Is Nothing Then Exit Do
                Dim wrTokens As New BinaryWriter(New MemoryStream)
                ' Status 0x08: the client reuses a pooled connection and asks for a reset.
                If (intStatus And &H8) <> 0 Then prcEnvChange(wrTokens, 18, "", "")
                ' The reset request above is only acknowledged. The MariaDB session keeps its
                ' variables and temporary tables, whereas SQL Server resets session state before
                ' running the request.
                Select Case intType
                    Case 18 : prcPreLogin(wrTokens)
                    Case 16
                        If Not fnLogin(arrData, wrTokens) Then
                            prcSend(wrTokens)
                            Exit Do
                        End If
                    Case 1 : prcBatch(arrData, wrTokens)
                    Case 3 : prcRpc(arrData, wrTokens)
                    Case 6 : prcDone(wrTokens, &HFD, &H20, 0, 0)
                    Case Else
                        prcError(wrTokens, 50000, 16, "TDS message type " & intType & " is not supported.")
                        prcDone(wrTokens, &HFD, &H2, 0, 0)
                End Select
                prcSend(wrTokens)
            Loop
        Catch ex As Exception
        Finally
            If conMySql IsNot Nothing Then conMySql.Dispose()
            tcpClient.Close()
        End Try
    End Sub

    ''' <summary>Reads packets up to the one marked end of message; Nothing when the client left.</summary>
    Private Function fnReadMessage(ByRef intType As Integer, ByRef intStatus As Integer) As Byte()
        Dim msData As New MemoryStream
        Dim arrHeader(7) As Byte
        Dim blnFirst As Boolean = True
        Do
            If Not fnReadExact(arrHeader) Then Return Nothing
            If blnFirst Then
                intType = arrHeader(0)
                intStatus = arrHeader(1)
                blnFirst = False
            End If
            Dim arrBody(arrHeader(2) * 256 + arrHeader(3) - 9) As Byte
            If Not fnReadExact(arrBody) Then Return Nothing
            msData.Write(arrBody, 0, arrBody.Length)
            If (arrHeader(1) And 1) <> 0 Then Return msData.ToArray()
        Loop
    End Function

    Private Function fnReadExact(ByVal arrBuffer() As Byte) As Boolean
        Dim intRead As Integer = 0
        Do While intRead < arrBuffer.Length
            Dim intGot As Integer = stmNet.Read(arrBuffer, intRead, arrBuffer.Length - intRead)
            If intGot = 0 Then Return False
            intRead += intGot
        Loop
        Return True
    End Function

    ''' <summary>Sends the tokens as one tabular result message, split to the packet size.</summary>
    Private Sub prcSend(ByVal wrTokens As BinaryWriter)
        Dim arrData() As Byte = CType(wrTokens.BaseStream, MemoryStream).ToArray()
        Dim intOffset As Integer = 0
        Dim intPacketId As Integer = 1
        Do
            Dim intChunk As Integer = Math.Min(intPacketSize - 8, arrData.Length - intOffset)
            Dim arrPacket(intChunk + 7) As Byte
            arrPacket(0) = 4
            arrPacket(1) = If(intOffset + intChunk >= arrData.Length, CByte(1), CByte(0))
            arrPacket(2) = CByte((intChunk + 8) >> 8)
            arrPacket(3) = CByte((intChunk + 8) And &HFF)
            arrPacket(6) = CByte(intPacketId And &HFF)
            Buffer.BlockCopy(arrData, intOffset, arrPacket, 8, intChunk)
            stmNet.Write(arrPacket, 0, arrPacket.Length)
            intOffset += intChunk
            intPacketId += 1
        Loop While intOffset < arrData.Length
    End Sub

#End Region

#Region "Login"

    ''' <summary>PRELOGIN answer: version, encryption NOT_SUP, instance OK, no MARS.</summary>
    Private Sub prcPreLogin(ByVal wr As BinaryWriter)
        ' Option table (token, offset, length; big-endian), terminator, then the option data.
        wr.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF})
        ' Encryption is answered as not supported (2), so the client never starts TLS. SQL Server
        ' does support encrypted logins.
        wr.Write(New Byte() {11, 0, 0, 0, 0, 0, 2, 0, 0})
    End Sub

    ''' <summary>LOGIN7: opens MariaDB on the Initial Catalog with the login's user and password.</summary>
    Private Function fnLogin(ByVal arrData() As Byte, ByVal wr As BinaryWriter) As Boolean
        Dim lngTdsVersion As UInteger = BitConverter.ToUInt32(arrData, 4)
        Dim intRequested As Integer = BitConverter.ToInt32(arrData, 8)
        Dim strUser As String = fnLoginString(arrData, 40)
        Dim arrPwd() As Byte = Encoding.Unicode.GetBytes(fnLoginString(arrData, 44))
        For intIndex As Integer = 0 To arrPwd.Length - 1
            Dim intByte As Integer = arrPwd(intIndex) Xor &HA5
            arrPwd(intIndex) = CByte(((intByte << 4) Or (intByte >> 4)) And &HFF)
        Next
        Dim strDatabase As String = fnLoginString(arrData, 68)
        ' A login with no Initial Catalog is opened on "master". SQL Server would instead use the
        ' login's own default database.
        If strDatabase = "" Then strDatabase = "master"
        Try
            Dim csbMySql As New MySqlConnectionStringBuilder()
            csbMySql.Server = "127.0.0.1"
            csbMySql.Port = 3306
            csbMySql.UserID = strUser
            csbMySql.Password = Encoding.Unicode.GetString(arrPwd)
            csbMySql.Database = strDatabase
            csbMySql.AllowUserVariables = True
            csbMySql.GuidFormat = MySqlGuidFormat.None
            csbMySql.ConvertZeroDateTime = True
            conMySql = New MySqlConnection(csbMySql.ConnectionString)
            conMySql.Open()
        Catch ex As Exception
            prcError(wr, 18456, 14, "Login failed for user '" & strUser & "'. " & ex.Message)
            prcDone(wr, &HFD, &H2, 0, 0)
            Return False
        End Try
        ' Any requested packet size above 512 is taken as is, with no upper cap. SQL Server caps
        ' the network packet size at 32767.
        If intRequested > 512 Then intPacketSize = intRequested
        prcEnvChange(wr, 1, strDatabase, "master")
        prcEnvChange(wr, 4, CStr(intPacketSize), "4096")
        ' Default collation (type 7), which SqlClient writes with its string parameters.
        wr.Write(New Byte() {&HE3, 8, 0, 7, 5})
        wr.Write(arrCollation)
        wr.Write(CByte(0))
        Dim arrProg() As Byte = Encoding.Unicode.GetBytes("SqlServer")
        wr.Write(CByte(&HAD))
        wr.Write(CUShort(1 + 4 + 1 + arrProg.Length + 4))
        wr.Write(CByte(1))
        wr.Write(New Byte() {CByte(lngTdsVersion >> 24), CByte((lngTdsVersion >> 16) And &HFF), CByte((lngTdsVersion >> 8) And &HFF), CByte(lngTdsVersion And &HFF)})
        wr.Write(CByte(arrProg.Length \ 2))
        wr.Write(arrProg)
        wr.Write(New Byte() {11, 0, 0, 0})
        prcDone(wr, &HFD, 0, 0, 0)
        Return True
    End Function

    Private Function fnLoginString(ByVal arrData() As Byte, ByVal intAt As Integer) As String
        Return Encoding.Unicode.GetString(arrData, BitConverter.ToUInt16(arrData, intAt), BitConverter.ToUInt16(arrData, intAt + 2) * 2)
    End Function

#End Region

#Region "Requests"

    ''' <summary>SQL batch: ALL_HEADERS, then the statement text.</summary>
    Private Sub prcBatch(ByVal arrData() As Byte, ByVal wr As BinaryWriter)
        Dim intStart As Integer = BitConverter.ToInt32(arrData, 0)
        prcExecute(wr, Encoding.Unicode.GetString(arrData, intStart, arrData.Length - intStart), New List(Of MySqlParameter), False)
    End Sub

    ''' <summary>RPC: sp_executesql (statement, declarations, parameters) or a procedure by name.</summary>
    Private Sub prcRpc(ByVal arrData() As Byte, ByVal wr As BinaryWriter)
        Dim strSql As String
        Dim lstParams As New List(Of MySqlParameter)
        Try
            Dim intPos As Integer = BitConverter.ToInt32(arrData, 0)
            Dim intNameLength As Integer = BitConverter.ToUInt16(arrData, intPos)
            Dim strProc As String
            If intNameLength = &HFFFF Then
                strProc = If(BitConverter.ToUInt16(arrData, intPos + 2) = 10, "sp_executesql", "procedure id " & BitConverter.ToUInt16(arrData, intPos + 2))
                intPos += 4
            Else
                strProc = Encoding.Unicode.GetString(arrData, intPos + 2, intNameLength * 2)
                intPos += 2 + intNameLength * 2
            End If
            intPos += 2
            Do While intPos < arrData.Length AndAlso arrData(intPos) <> &HFF AndAlso arrData(intPos) <> &H80
                Dim strName As String = Encoding.Unicode.GetString(arrData, intPos + 1, arrData(intPos) * 2)
                ' This step also skips each parameter's status byte, so output parameters are read
                ' as inputs and their values are never sent back. SQL Server returns them in
                ' RETURNVALUE tokens.
                intPos += 2 + arrData(intPos) * 2
                lstParams.Add(New MySqlParameter(strName, fnReadValue(arrData, intPos)))
            Loop
            If strProc.ToLower().EndsWith("sp_executesql") Then
                strSql = CStr(lstParams(0).Value)
                lstParams.RemoveRange(0, Math.Min(2, lstParams.Count))
            ElseIf strProc.StartsWith("procedure id") Then
                ' Only procedure id 10 (sp_executesql) is run; any other id ends in error 50000.
                ' SQL Server runs the other built-in ids, such as the prepare and cursor
                ' procedures.
                Throw New NotSupportedException(strProc & " is not supported.")
            Else
                strSql = "CALL " & strProc & "(" & String.Join(", ", lstParams.Select(Function(prm) prm.ParameterName)) & ")"
            End If
        Catch ex As Exception
            prcError(wr, 50000, 16, ex.Message)
            prcDone(wr, &HFE, &H2, 0, 0)
            Return
        End Try
        ' No RETURNSTATUS token is written for an RPC, and none follows a called procedure either.
        ' SQL Server sends the procedure's return status before the final DONEPROC.
        prcExecute(wr, strSql, lstParams, True)
    End Sub

    ''' <summary>Runs the translated statement on MariaDB and writes each result set, then DONE.</summary>
    Private Sub prcExecute(ByVal wr As BinaryWriter, ByVal strSql As String, ByVal lstParams As List(Of MySqlParameter), ByVal blnRpc As Boolean)
        Dim intFinal As Integer = If(blnRpc, &HFE, &HFD)
        Try
            Dim intAffected As Integer
            Using cmdMySql As New MySqlCommand(fnTranslate(strSql), conMySql)
                cmdMySql.Parameters.AddRange(lstParams.ToArray())
                Using rdrMySql As MySqlDataReader = cmdMySql.ExecuteReader()
                    Do
                        If rdrMySql.FieldCount > 0 Then prcWriteRows(wr, rdrMySql, If(blnRpc, &HFF, &HFD))
                    Loop While rdrMySql.NextResult()
                    intAffected = rdrMySql.RecordsAffected
                End Using
            End Using
            prcDone(wr, intFinal, If(intAffected >= 0, &H10, 0), 0, Math.Max(intAffected, 0))
        Catch ex As Exception
            ' Error numbers are MariaDB's own, or 50000 when the failure is not a MySqlException.
            ' Code that tests SQL Server error numbers, such as 2627 for a duplicate key, sees
            ' different values here.
            prcError(wr, If(TypeOf ex Is MySqlException, CType(ex, MySqlException).Number, 50000), 16, ex.Message)
            prcDone(wr, intFinal, &H2, 0, 0)
        End Try
    End Sub

#End Region

#Region "Values"

    ''' <summary>Reads one RPC parameter (TYPE_INFO then value) as a .NET value.</summary>
    Private Function fnReadValue(ByVal arrData() As Byte, ByRef intPos As Integer) As Object
        Dim bytType As Byte = arrData(intPos)
        intPos += 1
        Select Case bytType
            Case &H26, &H68, &H6D, &H6F, &H6E, &H24
                ' INTN, BITN, FLTN, DATETIMN, MONEYN, GUID: max length, length, data.
                Dim intLength As Integer = arrData(intPos + 1)
                Dim intAt As Integer = intPos + 2
                intPos = intAt + intLength
                If intLength = 0 Then Return DBNull.Value
                Select Case bytType
                    Case &H26
                        Select Case intLength
                            Case 1 : Return arrData(intAt)
                            Case 2 : Return BitConverter.ToInt16(arrData, intAt)
                            Case 4 : Return BitConverter.ToInt32(arrData, intAt)
                            Case Else : Return BitConverter.ToInt64(arrData, intAt)
                        End Select
                    Case &H68 : Return arrData(intAt) <> 0
                    Case &H6D : Return If(intLength = 4, CDbl(BitConverter.ToSingle(arrData, intAt)), BitConverter.ToDouble(arrData, intAt))
                    Case &H6F
                        If intLength = 4 Then Return dtBase.AddDays(BitConverter.ToUInt16(arrData, intAt)).AddMinutes(BitConverter.ToUInt16(arrData, intAt + 2))
                        Return dtBase.AddDays(BitConverter.ToInt32(arrData, intAt)).AddMilliseconds(Math.Round(BitConverter.ToUInt32(arrData, intAt + 4) / 0.3))
                    Case &H6E
                        If intLength = 4 Then Return BitConverter.ToInt32(arrData, intAt) / 10000D
                        Return ((CLng(BitConverter.ToInt32(arrData, intAt)) << 32) Or BitConverter.ToUInt32(arrData, intAt + 4)) / 10000D
                    Case Else
                        Dim arrGuid(15) As Byte
                        Buffer.BlockCopy(arrData, intAt, arrGuid, 0, 16)
                        Return New Guid(arrGuid)
                End Select
            Case &H6A, &H6C
                ' DECIMALN, NUMERICN: max length, precision, scale, length, sign, mantissa.
                Dim bytScale As Byte = arrData(intPos + 2)
                Dim intLength As Integer = arrData(intPos + 3)
                Dim intAt As Integer = intPos + 4
                intPos = intAt + intLength
                If intLength = 0 Then Return DBNull.Value
                Dim arrMantissa(15) As Byte
                Buffer.BlockCopy(arrData, intAt + 1, arrMantissa, 0, intLength - 1)
                Return New Decimal(BitConverter.ToInt32(arrMantissa, 0), BitConverter.ToInt32(arrMantissa, 4), BitConverter.ToInt32(arrMantissa, 8), arrData(intAt) = 0, bytScale)
            Case &HE7, &HEF, &HA5, &HAD
                ' NVARCHAR, NCHAR (with collation), VARBINARY, BINARY; max length &HFFFF means PLP.
                Dim intMax As Integer = BitConverter.ToUInt16(arrData, intPos)
                intPos += If(bytType = &HE7 OrElse bytType = &HEF, 7, 2)
                Dim arrValue() As Byte = Nothing
                If intMax = &HFFFF Then
                    Dim lngTotal As ULong = BitConverter.ToUInt64(arrData, intPos)
                    intPos += 8
                    If lngTotal <> ULong.MaxValue Then
                        Dim msValue As New MemoryStream
                        Do
                            Dim intChunk As Integer = BitConverter.ToInt32(arrData, intPos)
                            intPos += 4
                            If intChunk = 0 Then Exit Do
                            msValue.Write(arrData, intPos, intChunk)
                            intPos += intChunk
                        Loop
                        arrValue = msValue.ToArray()
                    End If
                Else
                    Dim intLength As Integer = BitConverter.ToUInt16(arrData, intPos)
                    intPos += 2
                    If intLength <> &HFFFF Then
                        ReDim arrValue(intLength - 1)
                        Buffer.BlockCopy(arrData, intPos, arrValue, 0, intLength)
                        intPos += intLength
                    End If
                End If
                If arrValue Is Nothing Then Return DBNull.Value
                If bytType = &HA5 OrElse bytType = &HAD Then Return arrValue
                Return Encoding.Unicode.GetString(arrValue)
            Case Else
                Throw New NotSupportedException("Parameter type 0x" & Hex(bytType) & " is not supported.")
        End Select
    End Function

    ''' <summary>COLMETADATA from the reader's column types, then a ROW per row, then DONE.</summary>
    Private Sub prcWriteRows(ByVal wr As BinaryWriter, ByVal rdrMySql As MySqlDataReader, ByVal intDoneToken As Integer)
        Dim tblSchema As DataTable = rdrMySql.GetSchemaTable()
        Dim intCount As Integer = rdrMySql.FieldCount
        Dim arrTypes(intCount - 1) As Byte
        Dim arrLengths(intCount - 1) As Byte
        Dim arrScales(intCount - 1) As Integer
        wr.Write(CByte(&H81))
        wr.Write(CUShort(intCount))
        For intCol As Integer = 0 To intCount - 1
            wr.Write(0I)
            wr.Write(CUShort(1))
            Dim typField As Type = rdrMySql.GetFieldType(intCol)
            Select Case Type.GetTypeCode(typField)
                Case TypeCode.Boolean : arrTypes(intCol) = &H68 : arrLengths(intCol) = 1
                Case TypeCode.Byte : arrTypes(intCol) = &H26 : arrLengths(intCol) = 1
                Case TypeCode.SByte, TypeCode.Int16 : arrTypes(intCol) = &H26 : arrLengths(intCol) = 2
                Case TypeCode.UInt16, TypeCode.Int32 : arrTypes(intCol) = &H26 : arrLengths(intCol) = 4
                Case TypeCode.UInt32, TypeCode.Int64 : arrTypes(intCol) = &H26 : arrLengths(intCol) = 8
                Case TypeCode.Single : arrTypes(intCol) = &H6D : arrLengths(intCol) = 4
                Case TypeCode.Double : arrTypes(intCol) = &H6D : arrLengths(intCol) = 8
                Case TypeCode.Decimal, TypeCode.UInt64 : arrTypes(intCol) = &H6A : arrLengths(intCol) = 17
                Case TypeCode.DateTime : arrTypes(intCol) = &H6F : arrLengths(intCol) = 8
                Case Else : arrTypes(intCol) = If(typField Is GetType(Byte()), CByte(&HA5), CByte(&HE7))
            End Select
            wr.Write(arrTypes(intCol))
            Select Case arrTypes(intCol)
                Case &HA5 : wr.Write(CUShort(&HFFFF))
                Case &HE7 : wr.Write(CUShort(&HFFFF)) : wr.Write(arrCollation)
                Case &H6A
                    Dim objPrecision As Object = tblSchema.Rows(intCol)("NumericPrecision")
                    Dim objScale As Object = tblSchema.Rows(intCol)("NumericScale")
                    arrScales(intCol) = Math.Min(If(IsDBNull(objScale), 0, CInt(objScale)), 28)
                    Dim intPrecision As Integer = If(IsDBNull(objPrecision), 38, CInt(objPrecision))
                    wr.Write(arrLengths(intCol))
                    wr.Write(CByte(Math.Max(Math.Min(intPrecision, 38), Math.Max(arrScales(intCol), 1))))
                    wr.Write(CByte(arrScales(intCol)))
                Case Else : wr.Write(arrLengths(intCol))
            End Select
            Dim strName As String = Left(rdrMySql.GetName(intCol), 128)
            wr.Write(CByte(strName.Length))
            wr.Write(Encoding.Unicode.GetBytes(strName))
        Next
        Dim lngRows As Long = 0
        Do While rdrMySql.Read()
            wr.Write(CByte(&HD1))
            For intCol As Integer = 0 To intCount - 1
                prcWriteValue(wr, arrTypes(intCol), arrLengths(intCol), arrScales(intCol), rdrMySql.GetValue(intCol))
            Next
            lngRows += 1
        Loop
        prcDone(wr, intDoneToken, &H11, &HC1, lngRows)
    End Sub

    Private Sub prcWriteValue(ByVal wr As BinaryWriter, ByVal bytType As Byte, ByVal bytLength As Byte, ByVal intScale As Integer, ByVal objValue As Object)
        If IsDBNull(objValue) Then
            If bytType = &HE7 OrElse bytType = &HA5 Then wr.Write(ULong.MaxValue) Else wr.Write(CByte(0))
            Return
        End If
        Select Case bytType
            Case &H68
                wr.Write(bytLength)
                wr.Write(CByte(If(CBool(objValue), 1, 0)))
            Case &H26
                wr.Write(bytLength)
                Select Case bytLength
                    Case 1 : wr.Write(Convert.ToByte(objValue))
                    Case 2 : wr.Write(Convert.ToInt16(objValue))
                    Case 4 : wr.Write(Convert.ToInt32(objValue))
                    Case Else : wr.Write(Convert.ToInt64(objValue))
                End Select
            Case &H6D
                wr.Write(bytLength)
                If bytLength = 4 Then wr.Write(Convert.ToSingle(objValue)) Else wr.Write(Convert.ToDouble(objValue))
            Case &H6A
                ' Sign byte, then the mantissa at the column's scale in 16 bytes.
                Dim decValue As Decimal = Decimal.Round(Convert.ToDecimal(objValue), intScale)
                Dim intHave As Integer = (Decimal.GetBits(decValue)(3) >> 16) And &HFF
                If intHave < intScale Then decValue *= Decimal.Parse("1." & New String("0"c, intScale - intHave), CultureInfo.InvariantCulture)
                Dim arrBits() As Integer = Decimal.GetBits(decValue)
                wr.Write(bytLength)
                wr.Write(CByte(If(decValue < 0, 0, 1)))
                wr.Write(arrBits(0)) : wr.Write(arrBits(1)) : wr.Write(arrBits(2)) : wr.Write(0I)
            Case &H6F
                ' Days since 1900-01-01, then 1/300 seconds since midnight.
                Dim dtValue As DateTime = CDate(objValue)
                wr.Write(bytLength)
                wr.Write((dtValue.Date - dtBase).Days)
                wr.Write(CInt(Math.Min(Math.Round(dtValue.TimeOfDay.TotalMilliseconds * 0.3), 25919999)))
            Case Else
                ' PLP: total length, one chunk, zero terminator.
                Dim arrValue() As Byte = If(bytType = &HA5, CType(objValue, Byte()), Encoding.Unicode.GetBytes(Convert.ToString(objValue, CultureInfo.InvariantCulture)))
                wr.Write(CULng(arrValue.Length))
                If arrValue.Length > 0 Then
                    wr.Write(arrValue.Length)
                    wr.Write(arrValue)
                End If
                wr.Write(0I)
        End Select
    End Sub

#End Region

#Region "Tokens"

    Private Sub prcDone(ByVal wr As BinaryWriter, ByVal intToken As Integer, ByVal intStatus As Integer, ByVal intCurCmd As Integer, ByVal lngCount As Long)
        wr.Write(CByte(intToken))
        wr.Write(CUShort(intStatus))
        wr.Write(CUShort(intCurCmd))
        wr.Write(lngCount)
    End Sub

    Private Sub prcEnvChange(ByVal wr As BinaryWriter, ByVal intType As Integer, ByVal strNew As String, ByVal strOld As String)
        wr.Write(CByte(&HE3))
        wr.Write(CUShort(3 + (strNew.Length + strOld.Length) * 2))
        wr.Write(CByte(intType))
        wr.Write(CByte(strNew.Length))
        wr.Write(Encoding.Unicode.GetBytes(strNew))
        wr.Write(CByte(strOld.Length))
        wr.Write(Encoding.Unicode.GetBytes(strOld))
    End Sub

    Private Sub prcError(ByVal wr As BinaryWriter, ByVal intNumber As Integer, ByVal intClass As Integer, ByVal strMessage As String)
        Dim arrMessage() As Byte = Encoding.Unicode.GetBytes(strMessage)
        Dim arrServer() As Byte = Encoding.Unicode.GetBytes("SqlServer")
        ' The ERROR token always has state 1, an empty procedure name and line number 0. SQL
        ' Server fills these in from the failing statement.
        wr.Write(CByte(&HAA))
        wr.Write(CUShort(4 + 1 + 1 + 2 + arrMessage.Length + 1 + arrServer.Length + 1 + 4))
        wr.Write(intNumber)
        wr.Write(CByte(1))
        wr.Write(CByte(intClass))
        wr.Write(CUShort(strMessage.Length))
        wr.Write(arrMessage)
        wr.Write(CByte(arrServer.Length \ 2))
        wr.Write(arrServer)
        wr.Write(CByte(0))
        wr.Write(0I)
    End Sub

#End Region

End Class
