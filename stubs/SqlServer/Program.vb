' Stand-in for SQL Server: listens for the program's SqlClient on TCP (MS-TDS) and hands each session's SQL
' to PostgreSQL; answers as the SQL Server Browser on UDP. Settings come from the environment that the start script sets (stubs/SqlServer/settings).
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Module Program

    Function Setting(strName As String, strDefault As String) As String
        Dim strValue As String = Environment.GetEnvironmentVariable(strName)
        Return If(String.IsNullOrEmpty(strValue), strDefault, strValue)
    End Function

    Sub Main()
        Dim intPort As Integer = CInt(Setting("SQLSERVER_TCP_PORT", "1433"))
        Dim strPgHost As String = Setting("SQLSERVER_PG_HOST", "/var/lib/reps-sqlserver")
        Dim thrBrowser As New Thread(Sub() Browser.Run(CInt(Setting("SQLSERVER_BROWSER_PORT", "1434")), Setting("SQLSERVER_INSTANCE", "SQLEXPRESS"),
                                                       Setting("SQLSERVER_VERSION", "14.0.1000.169"), intPort)) With {.IsBackground = True}
        thrBrowser.Start()
        Dim tcpListener As New TcpListener(IPAddress.Any, intPort)
        tcpListener.Start()
        Console.WriteLine("SQL Server stand-in listening on TCP " & intPort.ToString)
        Do
            Dim tcpClient As TcpClient = tcpListener.AcceptTcpClient()
            tcpClient.NoDelay = True
            Dim objSession As New TdsSession(tcpClient, strPgHost)
            Dim thrSession As New Thread(AddressOf objSession.Run) With {.IsBackground = True}
            thrSession.Start()
        Loop
    End Sub

End Module
