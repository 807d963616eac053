' Stand-in for System.Data.Sql.SqlDataSourceEnumerator, whose Mono version throws
' NotImplementedException. Compiled into the program itself, since a separate assembly would
' clash with System.Data. It asks the SQL Server Browser service on 127.0.0.1 (UDP 1434) for its
' instances, never with a broadcast.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Namespace Global.System.Data.Sql

    Public NotInheritable Class SqlDataSourceEnumerator
        Public Shared ReadOnly Property Instance As New SqlDataSourceEnumerator

        Private Sub New()
        End Sub

        ''' <summary>One row per instance that answers, with the columns of the Windows version.</summary>
        Public Function GetDataSources() As DataTable
            Dim Table As New DataTable("SqlDataSources")
            For Each Name In {"ServerName", "InstanceName", "IsClustered", "Version"}
                Table.Columns.Add(Name, GetType(String))
            Next
            Dim Answer As Byte()
            Try
                Using Client As New UdpClient()
                    Client.Client.ReceiveTimeout = 2000
                    Client.Send({2}, 1, New IPEndPoint(IPAddress.Loopback, 1434))
                    Answer = Client.Receive(New IPEndPoint(IPAddress.Any, 0))
                End Using
            Catch ex As SocketException
                Return Table
            End Try
            If Answer.Length < 3 OrElse Answer(0) <> 5 Then Return Table
            For Each Server In Encoding.ASCII.GetString(Answer, 3, Answer.Length - 3).Split({";;"}, StringSplitOptions.RemoveEmptyEntries)
                Dim Values = Server.Split(";"c)
                Dim Row = Table.NewRow
                For I = 0 To Values.Length - 2 Step 2
                    If Table.Columns.Contains(Values(I)) Then Row(Values(I)) = Values(I + 1)
                Next
                Table.Rows.Add(Row)
            Next
            Return Table
        End Function
    End Class
End Namespace
