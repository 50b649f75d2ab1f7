' Test helper: starts the already-built stand-in server (stubs/Server, copied beside the tests) with
' mono on a free loopback port and points TELTANORClass at it. The server stops when the test
' process ends (its standard input closes).
Imports System.Net
Imports System.Net.Sockets
Imports LorroZo.TELTANORNetBase

Public Class StandInServer
    Public Shared Port As Integer
    Public Shared StoreDir As String
    Private Shared _proc As Process

    Public Shared Sub Start()
        If _proc IsNot Nothing Then Exit Sub
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        StoreDir = Path.Combine(Path.GetTempPath(), "lzstore" & Guid.NewGuid.ToString("N"))
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LorroZo.StandInServer.exe")
        _proc = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & Port & " """ & StoreDir & """ -stdin") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True})
        _proc.StandardOutput.ReadLine()
        TELTANORClass.Server = "127.0.0.1"
        TELTANORClass.Port = Port
        TELTANORClass.UserName = "jsmith"
    End Sub

    ''' <summary>A new socket connected to the stand-in.</summary>
    Public Shared Function Socket() As TELTANORSocketProxy
        Start()
        Dim s As New TELTANORSocketProxy
        s.Connect("127.0.0.1", Port)
        Return s
    End Function
End Class
