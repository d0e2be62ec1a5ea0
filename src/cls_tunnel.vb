Imports System.Configuration
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Public Class cls_tunnel

    ' The port on 127.0.0.1 where the tunnel listens for the viewer.
    Public nLocalPort As Integer

    ' Starts the tunnel program for the portal's argument and returns its process id.
    Public Function StartViewerSide(cArgument As String) As Integer
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        nLocalPort = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()

        Dim cProgram As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("TunnelProgram"))
        Return Process.Start(New ProcessStartInfo(cProgram, cArgument & " " & nLocalPort) With {.UseShellExecute = False}).Id
    End Function

End Class
