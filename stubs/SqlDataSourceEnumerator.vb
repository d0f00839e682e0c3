' Stand-in for System.Data.Sql.SqlDataSourceEnumerator (Mono's GetDataSources throws NotImplementedException),
' compiled into the program: it asks the SQL Server Browser on this machine (loopback only, no broadcast)
' for its instances and lists them as the framework's class does.
Imports System.Net
Imports System.Net.Sockets

Namespace Global.System.Data.Sql

    Public NotInheritable Class SqlDataSourceEnumerator

        Public Shared ReadOnly Property Instance As New SqlDataSourceEnumerator

        Private Sub New()
        End Sub

        ''' <summary>One row per instance: ServerName, InstanceName, IsClustered, Version. No Browser answering gives no rows.</summary>
        Public Function GetDataSources() As DataTable
            Dim dtSources As New DataTable("SqlDataSources")
            For Each strColumn In {"ServerName", "InstanceName", "IsClustered", "Version"}
                dtSources.Columns.Add(strColumn, GetType(String))
            Next
            Dim abytAnswer As Byte()
            Try
                Using udpClient As New UdpClient(AddressFamily.InterNetwork)
                    udpClient.Client.ReceiveTimeout = 1000
                    ' CLNT_UCAST_EX: every instance on the machine.
                    udpClient.Send({3}, 1, "localhost", 1434)
                    abytAnswer = udpClient.Receive(New IPEndPoint(IPAddress.Any, 0))
                End Using
            Catch ex As SocketException
                Return dtSources
            End Try
            If abytAnswer.Length < 3 OrElse abytAnswer(0) <> 5 Then Return dtSources
            ' SVR_RESP: "ServerName;X;InstanceName;Y;IsClustered;No;Version;V;tcp;1433;;" for each instance.
            For Each strInstance In Text.Encoding.ASCII.GetString(abytAnswer, 3, abytAnswer.Length - 3).Split({";;"}, StringSplitOptions.RemoveEmptyEntries)
                Dim astrParts() As String = strInstance.Split(";"c)
                Dim dicValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For intPart As Integer = 0 To astrParts.Length - 2 Step 2
                    dicValues(astrParts(intPart)) = astrParts(intPart + 1)
                Next
                Dim drSource As DataRow = dtSources.NewRow()
                For Each dcColumn As DataColumn In dtSources.Columns
                    If dicValues.ContainsKey(dcColumn.ColumnName) Then drSource(dcColumn) = dicValues(dcColumn.ColumnName)
                Next
                dtSources.Rows.Add(drSource)
            Next
            Return dtSources
        End Function

    End Class

End Namespace
