' Stand-in for Microsoft SQL Server (the host can't be had here). Speaks as much TDS on TCP as
' System.Data.SqlClient uses, answers the SQL Server Browser protocol on UDP 1434, and keeps each
' database as an SQLite file in the data folder (Microsoft.Data.Sqlite).
'   dotnet SqlServer.dll [--data folder] [--port 1433] [--instance SQLEXPRESS] [--address 127.0.0.1]
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module Program
    Public DataFolder As String = "data"
    Public Port As Integer = 1433
    Public InstanceName As String = "SQLEXPRESS"
    Public Address As String = "127.0.0.1"

    Sub Main(Args As String())
        For I = 0 To Args.Length - 2
            Select Case Args(I)
                Case "--data" : DataFolder = Args(I + 1)
                Case "--port" : Port = CInt(Args(I + 1))
                Case "--instance" : InstanceName = Args(I + 1)
                Case "--address" : Address = Args(I + 1)
            End Select
        Next
        DataFolder = Path.GetFullPath(DataFolder)
        Directory.CreateDirectory(DataFolder)
        Dim Browser As New Thread(AddressOf RunBrowser) With {.IsBackground = True}
        Browser.Start()
        Dim Listener As New TcpListener(IPAddress.Parse(Address), Port)
        Listener.Start()
        Console.WriteLine("SQL Server stand-in on " & Address & ":" & Port & ", instance " & InstanceName & ", data in " & DataFolder)
        Do
            Dim Client = Listener.AcceptTcpClient()
            Dim Session As New TdsSession(Client)
            Dim Worker As New Thread(AddressOf Session.Run) With {.IsBackground = True}
            Worker.Start()
        Loop
    End Sub

    ''' <summary>The SQL Server Browser: instance list (0x02, 0x03) and one instance (0x04).</summary>
    Private Sub RunBrowser()
        Dim Udp As UdpClient
        Try
            Udp = New UdpClient(New IPEndPoint(IPAddress.Parse(Address), 1434))
        Catch ex As SocketException
            Console.WriteLine("Browser not started: " & ex.Message)
            Return
        End Try
        Do
            Dim Remote As New IPEndPoint(IPAddress.Any, 0)
            Dim Request = Udp.Receive(Remote)
            If Request.Length = 0 Then Continue Do
            If Request(0) = 4 Then
                Dim Asked = Encoding.ASCII.GetString(Request, 1, Request.Length - 1).TrimEnd(Chr(0))
                If Not String.Equals(Asked, InstanceName, StringComparison.OrdinalIgnoreCase) Then Continue Do
            ElseIf Request(0) <> 2 AndAlso Request(0) <> 3 Then
                Continue Do
            End If
            Dim Text = "ServerName;" & Address & ";InstanceName;" & InstanceName & ";IsClustered;No;Version;15.0.2000.5;tcp;" & Port & ";;"
            Dim Body = Encoding.ASCII.GetBytes(Text)
            Dim Answer(Body.Length + 2) As Byte
            Answer(0) = 5
            Answer(1) = CByte(Body.Length And &HFF)
            Answer(2) = CByte(Body.Length >> 8)
            Body.CopyTo(Answer, 3)
            Udp.Send(Answer, Answer.Length, Remote)
        Loop
    End Sub
End Module
