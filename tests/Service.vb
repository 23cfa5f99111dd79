Imports System.Net

''' <summary>
''' Starts the service stand-in (stubs/ServiceStub, copied beside the tests) with its seed state on a
''' free port of this machine, and points the program's requests at it as their proxy.
''' </summary>
Module Service
    Private proc As Process

    Public Sub Start(Optional iHourlyLimit As Integer = 1500)
        StopService()
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim iPort As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim psi As New ProcessStartInfo("mono", "ServiceStub.exe " & iPort & " " & iHourlyLimit) With {
            .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory, .UseShellExecute = False, .RedirectStandardOutput = True}
        proc = Process.Start(psi)
        proc.StandardOutput.ReadLine()
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & iPort & "/")
        ' A loaded machine may answer slower than the program's 3 seconds; a retried call would
        ' count twice against the quota.
        modPublic.iSYS_HTTPTimeOut = 30
    End Sub

    ''' <summary>Starts a fresh stand-in and signs in as its seed user, as frmLogin does.</summary>
    Public Sub SignIn(Optional iHourlyLimit As Integer = 1500)
        Start(iHourlyLimit)
        Assert.Equal(1, modAPI.doAPI_XAuth("tester", "secret123").iCode)
        Assert.Equal(1, modAPI.doAPI_VerifyCredentials().iCode)
    End Sub

    Public Sub StopService()
        If proc Is Nothing OrElse proc.HasExited Then Exit Sub
        proc.Kill()
        proc.WaitForExit()
    End Sub
End Module
