Module TestHost
    ''' <summary>Starts the host stand-in with the add-in loaded; its update check asks the given server.</summary>
    Function Start(updateServer As String) As Inventor.Application
        ' Never the server the code names: the setting points it at this machine.
        Using key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("SOFTWARE\ValneRo\InventorTools")
            key.SetValue("UpdateApiBase", updateServer)
        End Using
        Dim application As New Inventor.Application()
        InventorHost.Program.LoadAddIns(application, AppDomain.CurrentDomain.BaseDirectory)
        Return application
    End Function

    ''' <summary>Starts the servers' stand-in on a free port, as its own program, and gives its address.</summary>
    Function StartServer(releases As String, ByRef address As String) As Process
        Dim port = FreePort()
        address = "http://127.0.0.1:" & port
        Dim server = Process.Start(New ProcessStartInfo("mono", $"""{IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WebServices.exe")}"" {port} ""{releases}""") With {.UseShellExecute = False})
        For attempt = 1 To 100
            Try
                Using client As New Net.Sockets.TcpClient("127.0.0.1", port)
                    Return server
                End Using
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException("The servers' stand-in did not start.")
    End Function

    Function FreePort() As Integer
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim port = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        listener.Stop()
        Return port
    End Function
End Module
