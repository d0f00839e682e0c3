' Stand-in for SQL Server: one client's TDS 7.4 session (MS-TDS), carried out on PostgreSQL through Npgsql.
' A session holds a PostgreSQL connection for each database that it has used; USE moves it between them.
Imports System.IO
Imports System.Net.Sockets
Imports Npgsql

Public Class TdsSession

    Private Const PacketSize As Integer = 4096
    ' Packet types (MS-TDS 2.2.3.1.1).
    Private Const SqlBatch As Byte = 1, Attention As Byte = 6, Login7 As Byte = 16, PreLogin As Byte = 18, Reply As Byte = 4
    ' DONE status bits.
    Private Const DoneMore As UShort = 1, DoneError As UShort = 2, DoneCount As UShort = &H10, DoneAttn As UShort = &H20

    Private ReadOnly tcpClient As TcpClient
    Private ReadOnly stmNet As NetworkStream
    Private ReadOnly strPgHost As String
    Private strUser As String, strPassword As String, strLoginDatabase As String
    Private strDatabase As String
    Private ReadOnly dicConnections As New Dictionary(Of String, NpgsqlConnection)(StringComparer.OrdinalIgnoreCase)
    Private ReadOnly lstGlobalTemps As New List(Of Tuple(Of String, String))

    Public Sub New(tcpX As TcpClient, strPostgresHost As String)
        tcpClient = tcpX
        stmNet = tcpX.GetStream()
        strPgHost = strPostgresHost
    End Sub

    Public Sub Run()
        Try
            Do
                Dim bytStatus As Byte
                Dim bytType As Byte
                Dim abytMsg As Byte() = Read_Message(bytType, bytStatus)
                If abytMsg Is Nothing Then Exit Do
                Select Case bytType
                    Case PreLogin : Answer_PreLogin()
                    Case Login7 : If Not Do_Login(abytMsg) Then Exit Do
                    Case SqlBatch
                        ' RESETCONNECTION (0x08, or 0x10 keeping the transaction): a pooled connection starts again.
                        If (bytStatus And &H18) <> 0 Then Reset_Session()
                        Do_Batch(abytMsg)
                    ' The stub reads an attention only after the previous batch has fully run and
                    ' been answered, so there is nothing left to cancel; SQL Server stops the
                    ' running batch first and then acknowledges it.
                    Case Attention : Send(New TokenWriter().Done(DoneAttn, 0).ToArray)
                    Case Else
                        Send(New TokenWriter().Error_(50000, "The SQL Server stand-in does not take TDS packets of type " & bytType.ToString).Done(DoneError, 0).ToArray)
                End Select
            Loop
        Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is SocketException
        Catch ex As Exception
            Console.WriteLine("Session ended: " & ex.ToString)
        Finally
            End_Session()
        End Try
    End Sub

    ' ---- Packets ------------------------------------------------------------------------------------

    Private Function Read_Message(ByRef bytType As Byte, ByRef bytFirstStatus As Byte) As Byte()
        Dim msBody As New MemoryStream
        Dim blnFirst As Boolean = True
        Do
            Dim abytHeader(7) As Byte
            If Not Read_Exactly(abytHeader) Then Return Nothing
            bytType = abytHeader(0)
            If blnFirst Then bytFirstStatus = abytHeader(1)
            blnFirst = False
            Dim abytBody((abytHeader(2) * 256 + abytHeader(3)) - 9) As Byte
            If Not Read_Exactly(abytBody) Then Return Nothing
            msBody.Write(abytBody, 0, abytBody.Length)
            If (abytHeader(1) And 1) = 1 Then Return msBody.ToArray
        Loop
    End Function

    Private Function Read_Exactly(abytBuffer As Byte()) As Boolean
        Dim intRead As Integer = 0
        Do While intRead < abytBuffer.Length
            Dim intNow As Integer = stmNet.Read(abytBuffer, intRead, abytBuffer.Length - intRead)
            If intNow = 0 Then Return False
            intRead += intNow
        Loop
        Return True
    End Function

    ''' <summary>Sends a reply, cut into packets of the negotiated size.</summary>
    Private Sub Send(abytData As Byte(), Optional bytType As Byte = Reply)
        Dim intPos As Integer = 0, bytPacket As Byte = 1
        Do
            Dim intLen As Integer = Math.Min(PacketSize - 8, abytData.Length - intPos)
            Dim blnLast As Boolean = intPos + intLen >= abytData.Length
            Dim intTotal As Integer = intLen + 8
            ' Bytes 4 and 5 of every header, the SPID, are always 0 here, whereas SQL Server puts
            ' the session's process id there.
            Dim abytHeader As Byte() = {bytType, CByte(If(blnLast, 1, 0)), CByte(intTotal >> 8), CByte(intTotal And &HFF), 0, 0, bytPacket, 0}
            stmNet.Write(abytHeader, 0, 8)
            stmNet.Write(abytData, intPos, intLen)
            intPos += intLen
            bytPacket = CByte((bytPacket + 1) Mod 256)
            If blnLast Then Exit Do
        Loop
        stmNet.Flush()
    End Sub

    ' ---- Pre-login and login ------------------------------------------------------------------------

    ''' <summary>VERSION, ENCRYPTION (not supported: the login comes in the clear), INSTOPT, THREADID, MARS.</summary>
    Private Sub Answer_PreLogin()
        Dim abytData()() As Byte = {New Byte() {14, 0, 3, 232, 0, 0}, New Byte() {2}, New Byte() {0}, New Byte() {0, 0, 0, 0}, New Byte() {0}}
        Dim abytTokens As Byte() = {0, 1, 2, 3, 4}
        Dim msOut As New MemoryStream
        Dim intOffset As Integer = abytTokens.Length * 5 + 1
        For intIdx As Integer = 0 To abytTokens.Length - 1
            msOut.Write({abytTokens(intIdx), CByte(intOffset >> 8), CByte(intOffset And &HFF), 0, CByte(abytData(intIdx).Length)}, 0, 5)
            intOffset += abytData(intIdx).Length
        Next
        msOut.WriteByte(&HFF)
        For Each abytOption In abytData
            msOut.Write(abytOption, 0, abytOption.Length)
        Next
        Send(msOut.ToArray)
    End Sub

    Private Function Do_Login(abytLogin As Byte()) As Boolean
        strUser = Login_String(abytLogin, 40)
        strPassword = Decode_Password(abytLogin, 44)
        strLoginDatabase = Login_String(abytLogin, 68)
        If strLoginDatabase.Length = 0 Then strLoginDatabase = "master"
        Dim strError As String = Nothing, intError As Integer
        Try
            Dim strFound As String = Find_Database(strLoginDatabase, Nothing)
            If strFound Is Nothing Then
                intError = 4060
                strError = "Cannot open database """ & strLoginDatabase & """ requested by the login. The login failed."
            Else
                strDatabase = strFound
                strLoginDatabase = strFound
                Connection(strDatabase)
            End If
        Catch ex As PostgresException When ex.SqlState = "28P01" OrElse ex.SqlState = "28000"
            intError = 18456
            strError = "Login failed for user '" & strUser & "'."
        Catch ex As Exception
            intError = 50000
            strError = ex.Message
        End Try
        Dim twReply As New TokenWriter
        If strError IsNot Nothing Then
            Send(twReply.Error_(intError, strError, 14).Done(DoneError, 0).ToArray)
            Return False
        End If
        twReply.EnvChange_Text(1, strDatabase, "master")
        twReply.EnvChange_Collation()
        twReply.EnvChange_Text(2, "us_english", "")
        ' The packet size the client asks for in LOGIN7 is never read: the stub always announces
        ' and uses 4096, whereas SQL Server grants the requested size within its limits.
        twReply.EnvChange_Text(4, PacketSize.ToString, PacketSize.ToString)
        twReply.LoginAck()
        Send(twReply.Done(0, 0).ToArray)
        Return True
    End Function

    Private Shared Function Login_String(abytLogin As Byte(), intAt As Integer) As String
        Dim intOffset As Integer = BitConverter.ToUInt16(abytLogin, intAt), intChars As Integer = BitConverter.ToUInt16(abytLogin, intAt + 2)
        Return Encoding.Unicode.GetString(abytLogin, intOffset, intChars * 2)
    End Function

    ''' <summary>Each password byte has its nibbles swapped and is then XORed with 0xA5 (MS-TDS 2.2.6.4).</summary>
    Private Shared Function Decode_Password(abytLogin As Byte(), intAt As Integer) As String
        Dim intOffset As Integer = BitConverter.ToUInt16(abytLogin, intAt), intChars As Integer = BitConverter.ToUInt16(abytLogin, intAt + 2)
        Dim abytPassword(intChars * 2 - 1) As Byte
        For intIdx As Integer = 0 To abytPassword.Length - 1
            Dim bytX As Integer = abytLogin(intOffset + intIdx) Xor &HA5
            abytPassword(intIdx) = CByte(((bytX And &HF) << 4) Or (bytX >> 4))
        Next
        Return Encoding.Unicode.GetString(abytPassword)
    End Function

    ' ---- Databases ----------------------------------------------------------------------------------

    ''' <summary>The PostgreSQL connection to a database, opened with the login's user and password, which PostgreSQL checks.</summary>
    Private Function Connection(strDb As String) As NpgsqlConnection
        Dim cnnPg As NpgsqlConnection = Nothing
        If dicConnections.TryGetValue(strDb, cnnPg) Then Return cnnPg
        Dim csbPg As New NpgsqlConnectionStringBuilder With {
            .Host = strPgHost, .Port = CInt(Setting("SQLSERVER_PG_PORT", "5432")), .Database = strDb, .Username = strUser, .Password = strPassword,
            .SearchPath = "dbo,public", .Timezone = "UTC", .CommandTimeout = 0}
        cnnPg = New NpgsqlConnection(csbPg.ConnectionString)
        cnnPg.Open()
        dicConnections(strDb) = cnnPg
        Return cnnPg
    End Function

    ''' <summary>The database's name as stored, found without regard to case as under SQL Server's default collation, or Nothing.</summary>
    Private Function Find_Database(strName As String, cnnAny As NpgsqlConnection) As String
        Dim cnnLookup As NpgsqlConnection = If(cnnAny, Connection("postgres"))
        Try
            Using cmdX As New NpgsqlCommand("SELECT datname FROM pg_database WHERE lower(datname) = lower(@name) AND NOT datistemplate", cnnLookup)
                cmdX.Parameters.AddWithValue("name", strName)
                Return TryCast(cmdX.ExecuteScalar(), String)
            End Using
        Finally
            If cnnAny Is Nothing Then
                dicConnections.Remove("postgres")
                cnnLookup.Dispose()
            End If
        End Try
    End Function

    ''' <summary>sp_reset_connection: back to the login's database, with no # tables left.</summary>
    Private Sub Reset_Session()
        For Each cnnPg In dicConnections.Values
            Using cmdX As New NpgsqlCommand("DISCARD TEMP", cnnPg)
                cmdX.ExecuteNonQuery()
            End Using
        Next
        ' Only # tables and the current database are reset; SQL Server's sp_reset_connection also
        ' restores SET options, closes cursors and, unless bit 0x10 is set, rolls back the open
        ' transaction, which nothing here does on the PostgreSQL connections.
        strDatabase = strLoginDatabase
    End Sub

    Private Sub End_Session()
        Try
            For Each tplTemp In lstGlobalTemps
                Using cmdX As New NpgsqlCommand("DROP TABLE IF EXISTS """ & tplTemp.Item2 & """", Connection(tplTemp.Item1))
                    cmdX.ExecuteNonQuery()
                End Using
            Next
        Catch ex As Exception
        End Try
        For Each cnnPg In dicConnections.Values
            cnnPg.Dispose()
        Next
        tcpClient.Close()
    End Sub

    ' ---- Batches ------------------------------------------------------------------------------------

    Private Sub Do_Batch(abytBatch As Byte())
        ' ALL_HEADERS: its total length comes first.
        Dim intHeaders As Integer = BitConverter.ToInt32(abytBatch, 0)
        Dim strSql As String = Encoding.Unicode.GetString(abytBatch, intHeaders, abytBatch.Length - intHeaders)
        Dim twReply As New TokenWriter
        Try
            Dim strUse As String = TSql.Use_Database(strSql)
            If strUse IsNot Nothing Then
                Dim strFound As String = Find_Database(strUse, Connection(strDatabase))
                If strFound Is Nothing Then
                    twReply.Error_(911, "Database '" & strUse & "' does not exist. Make sure that the name is entered correctly.")
                    twReply.Done(DoneError, 0)
                Else
                    Connection(strFound)
                    twReply.EnvChange_Text(1, strFound, strDatabase)
                    strDatabase = strFound
                    twReply.Done(0, 0)
                End If
            Else
                Run_Sql(strSql, twReply)
            End If
        Catch ex As PostgresException
            ' Only PostgreSQL's undefined-table state 42P01 gets a SQL Server number (208, invalid
            ' object name); every other failure comes as 50000 with PostgreSQL's own text, where
            ' SQL Server would send its native error number and message.
            twReply.Error_(If(ex.SqlState = "42P01", 208, 50000), ex.MessageText)
            twReply.Done(DoneError, 0)
        Catch ex As Exception
            twReply.Error_(50000, ex.Message)
            twReply.Done(DoneError, 0)
        End Try
        Send(twReply.ToArray)
    End Sub

    Private Sub Run_Sql(strSql As String, twReply As TokenWriter)
        Dim objSql As TSql = TSql.Translate(strSql, Function(strName) Find_Database(strName, Connection(strDatabase)))
        Dim strDb As String = If(objSql.Database.Length > 0, objSql.Database, strDatabase)
        Using cmdX As New NpgsqlCommand(objSql.Sql, Connection(strDb))
            Using rdrX As NpgsqlDataReader = cmdX.ExecuteReader()
                Do
                    If rdrX.FieldCount > 0 Then
                        Dim aintTypes As Integer() = twReply.ColMetadata(rdrX)
                        Dim lngRows As Long = 0
                        Do While rdrX.Read()
                            twReply.Row(rdrX, aintTypes)
                            lngRows += 1
                        Loop
                        twReply.Done(DoneMore Or DoneCount, lngRows)
                    End If
                Loop While rdrX.NextResult()
                twReply.Done(If(rdrX.RecordsAffected >= 0, DoneCount, 0US), Math.Max(0, rdrX.RecordsAffected))
            End Using
        End Using
        For Each strTemp In objSql.NewGlobalTemps
            lstGlobalTemps.Add(Tuple.Create(strDb, strTemp))
        Next
    End Sub

End Class
