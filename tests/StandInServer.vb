' Test helper: starts the already-built stand-in server (stubs/Server, copied beside the tests) with
' mono on a free loopback port, points TELTANORClass at it, and stops it when the tests end.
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
        _proc = Process.Start(New ProcessStartInfo("mono", """" & exe & """ " & Port & " """ & StoreDir & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        _proc.StandardOutput.ReadLine()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() _proc.Kill()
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
