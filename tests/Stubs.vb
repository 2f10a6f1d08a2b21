Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Starts the stand-ins of stubs/ for the tests.
Module Stubs
    ' A path that the test project was built with: the built updater, or a stand-in.
    Function BuiltPath(key As String) As String
        Return GetType(Stubs).Assembly.GetCustomAttributes(Of AssemblyMetadataAttribute)().First(Function(a) a.Key = key).Value
    End Function

    Function FreePort() As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        FreePort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()
    End Function

    ' Starts a server and waits until its port on 127.0.0.1 takes connections.
    Function StartServer(file As String, arguments As String, port As Integer) As Process
        Dim server As Process = Process.Start(New ProcessStartInfo(file, arguments) With {.UseShellExecute = False})
        For i = 1 To 100
            Try
                Using New TcpClient("127.0.0.1", port)
                End Using
                Return server
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        server.Kill()
        Throw New TimeoutException(file & " " & arguments & " does not listen")
    End Function
End Module
