' Stand-in for SQL Server: the SQL Server Browser (MC-SQLR) on UDP, which tells a client this machine's
' instance, with its version and TCP port, so that "SERVER\INSTANCE" resolves to the stand-in.
Imports System.Net
Imports System.Net.Sockets

Module Browser

    ''' <summary>Answers the request for all instances (CLNT_BCAST_EX, CLNT_UCAST_EX) and the one for the named instance (CLNT_UCAST_INST).</summary>
    Sub Run(intPort As Integer, strInstance As String, strVersion As String, intTcpPort As Integer)
        Dim strAnswer As String = "ServerName;" & Environment.MachineName.ToUpperInvariant & ";InstanceName;" & strInstance &
                                  ";IsClustered;No;Version;" & strVersion & ";tcp;" & intTcpPort.ToString & ";;"
        Dim abytData As Byte() = Encoding.ASCII.GetBytes(strAnswer)
        Dim abytAnswer As Byte() = New Byte() {5, CByte(abytData.Length And &HFF), CByte(abytData.Length >> 8)}.Concat(abytData).ToArray
        Dim udpServer As UdpClient
        Try
            udpServer = New UdpClient(New IPEndPoint(IPAddress.Any, intPort))
        Catch ex As SocketException
            Console.WriteLine("No SQL Server Browser: UDP " & intPort.ToString & " " & ex.Message)
            Exit Sub
        End Try
        Using udpServer
            Do
                Dim ipeFrom As New IPEndPoint(IPAddress.Any, 0)
                Dim abytRequest As Byte() = udpServer.Receive(ipeFrom)
                If abytRequest.Length = 0 Then Continue Do
                Dim blnAnswer As Boolean = abytRequest(0) = 2 OrElse abytRequest(0) = 3
                If abytRequest(0) = 4 Then
                    Dim strAsked As String = Encoding.ASCII.GetString(abytRequest, 1, abytRequest.Length - 1).TrimEnd(ChrW(0))
                    blnAnswer = String.Equals(strAsked, strInstance, StringComparison.OrdinalIgnoreCase)
                End If
                If blnAnswer Then udpServer.Send(abytAnswer, abytAnswer.Length, ipeFrom)
            Loop
        End Using
    End Sub

End Module
