''' <summary>
''' Debian's pyftpdlib on 127.0.0.1, with a free port, a temp root folder, a user and a password,
''' stopped afterwards. PointServers points Module1's five server slots at it.
''' </summary>
Public Class FtpServer
    Implements IDisposable

    Public Const User As String = "jvd"
    Public Const Pass As String = "jvdpass"
    Public Const Folder As String = "/JVDData"
    Public ReadOnly Root As String = NewTempFolder()
    Public ReadOnly Port As Integer
    Private ReadOnly Server As Process

    Public Sub New()
        Directory.CreateDirectory(Root & Folder)
        Dim Probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        Probe.Start()
        Port = CType(Probe.LocalEndpoint, Net.IPEndPoint).Port
        Probe.Stop()
        Dim Info As New ProcessStartInfo("/usr/bin/python3", String.Format("-m pyftpdlib -i 127.0.0.1 -p {0} -w -u {1} -P {2} -d {3}", Port, User, Pass, Root))
        Info.UseShellExecute = False
        Info.RedirectStandardError = True
        Server = Process.Start(Info)
        Server.BeginErrorReadLine()
        For Try1 As Integer = 1 To 100
            Try
                Using Client As New Net.Sockets.TcpClient("127.0.0.1", Port)
                End Using
                Exit For
            Catch ex As Net.Sockets.SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
    End Sub

    Public Sub PointServers()
        For No As Integer = 1 To 5
            RegFtpDomain(No) = "127.0.0.1"
            RegFtpPort(No) = Port
            RegFtpUser(No) = User
            RegFtpPass(No) = Pass
            RegFtpFolder(No) = Folder
        Next
        ServerNo = 1
    End Sub

    ''' <summary>The server's copy of a file in the picked day's folder.</summary>
    Public Function DayFile(ByVal Name As String) As String
        Return Root & Folder & FtpSubFolder & "/" & Name
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Server.Kill()
        Server.WaitForExit()
    End Sub

End Class
