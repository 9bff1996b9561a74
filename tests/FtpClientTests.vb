''' <summary>The FTP client class's calls that the program itself does not make.</summary>
Public Class FtpClientTests
    Implements IClassFixture(Of FtpServer)

    Private ReadOnly Server As FtpServer
    Private ReadOnly Client As DrabeTo.Network.FTPClientClass
    Private ReadOnly Local As String = NewTempFolder()

    Public Sub New(ByVal Server As FtpServer)
        Me.Server = Server
        Client = New DrabeTo.Network.FTPClientClass("127.0.0.1", FtpServer.Folder, FtpServer.User, FtpServer.Pass, Server.Port)
        Assert.True(Client.ServerLogin())
    End Sub

    Private Function ServerFile(ByVal Name As String) As String
        Return Server.Root & FtpServer.Folder & "/" & Name
    End Function

    <Fact>
    Public Sub FilesAreListedSizedRenamedAndDeleted()
        Assert.True(Client.CreateDirectory("work"))
        Assert.True(Client.ChangeDirectory("work"))
        File.WriteAllText(Path.Combine(Local, "a.txt"), "12345")
        Assert.True(Client.UploadFile(Path.Combine(Local, "a.txt")))
        Assert.Equal({"a.txt"}, Client.GetFileList(False).Select(Function(N) N.Trim()).Where(Function(N) N <> "").ToArray())
        Assert.True(Client.SetBinaryMode(True))
        Assert.Equal(5, Client.GetFileSize("a.txt"))
        Assert.True(Client.RenameFile("a.txt", "b.txt"))
        Assert.False(Client.RenameFile("a.txt", "c.txt"))
        Assert.Equal(5, Client.GetFileSize("b.txt"))
        Assert.Equal(0, Client.GetFileSize("a.txt"))
        Assert.True(Client.DeleteFile("b.txt"))
        Assert.False(Client.DeleteFile("b.txt"))
        Assert.True(Client.ChangeDirectory(FtpServer.Folder))
        Assert.True(Client.DeleteDirectory("work"))
        Assert.False(Client.ChangeDirectory("work"))
        Client.ServerLogout()
    End Sub

    <Fact>
    Public Sub ResumedTransfersSendOnlyTheMissingTail()
        File.WriteAllText(ServerFile("up.txt"), "ABC")
        File.WriteAllText(Path.Combine(Local, "up.txt"), "abcdef")
        Assert.True(Client.UploadFile(Path.Combine(Local, "up.txt"), True))
        Assert.Equal("ABCdef", File.ReadAllText(ServerFile("up.txt")))
        ' The server already holds the whole length: nothing is sent.
        Assert.True(Client.UploadFile(Path.Combine(Local, "up.txt"), True))
        Assert.Equal("ABCdef", File.ReadAllText(ServerFile("up.txt")))

        File.WriteAllText(ServerFile("down.txt"), "abcdef")
        File.WriteAllText(Path.Combine(Local, "down.txt"), "XYZ")
        Assert.True(Client.DownloadFile("down.txt", Path.Combine(Local, "down.txt"), True))
        Assert.Equal("XYZdef", File.ReadAllText(Path.Combine(Local, "down.txt")))
        Client.ServerLogout()
    End Sub

End Class
