' Stand-in for the Fritz!Box call monitor (a device, TCP port 1012): listens on 127.0.0.1 and
' sends each line typed on its input to every connected client, as the device's call monitor
' sends its lines, e.g.  15.12.26 16:00:00;RING;0;0301234567;0309876543;SIP0;
'   dotnet FritzBox.dll [--port 1012]
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Module Program
    Private ReadOnly Clients As New List(Of TcpClient)

    Sub Main(Args As String())
        Dim Port = 1012
        If Args.Length = 2 AndAlso Args(0) = "--port" Then Port = CInt(Args(1))
        Dim Listener As New TcpListener(IPAddress.Loopback, Port)
        Listener.Start()
        Console.WriteLine("Fritz!Box call monitor stand-in on 127.0.0.1:" & Port & "; type call monitor lines:")
        Dim Acceptor As New Thread(Sub()
                                       Do
                                           Dim Client = Listener.AcceptTcpClient()
                                           SyncLock Clients
                                               Clients.Add(Client)
                                           End SyncLock
                                           Console.WriteLine("client connected")
                                       Loop
                                   End Sub) With {.IsBackground = True}
        Acceptor.Start()
        Dim Line = Console.ReadLine()
        Do While Line IsNot Nothing
            Dim Data = Encoding.UTF8.GetBytes(Line & vbCrLf)
            SyncLock Clients
                For Each Client In Clients.ToArray()
                    Try
                        Client.GetStream().Write(Data, 0, Data.Length)
                    Catch ex As Exception
                        Clients.Remove(Client)
                    End Try
                Next
            End SyncLock
            Line = Console.ReadLine()
        Loop
    End Sub
End Module
