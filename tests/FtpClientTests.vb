''' <summary>The FTP client class's calls that the program itself does not make.</summary>
Public Class FtpClientTests
    Implements IClassFixture(Of FtpServer)

    ''' <summary>
    ''' xUnit makes one FtpServer for the whole class and hands it to each test's new instance, so
    ''' every test gets its own client, login and Local folder but shares the server's files.
    ''' </summary>
    Private ReadOnly Server As FtpServer
    Private ReadOnly Client As DrabeTo.Network.FTPClientClass
    Private ReadOnly Local As String = NewTempFolder()

    Public Sub New(ByVal Server As FtpServer)
        Me.Server = Server
        Client = New DrabeTo.Network.FTPClientClass("127.0.0.1", FtpServer.Folder, FtpServer.User, FtpServer.Pass, Server.Port)
        Assert.True(Client.ServerLogin())
    End Sub

    ''' <summary>
    ''' The server-side path of a file in the login folder, such as Root + /JVDData/up.txt.
    ''' </summary>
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
        ' 5 is the byte count of "12345"; SIZE is asked only after binary mode is set.
        Assert.True(Client.SetBinaryMode(True))
        Assert.Equal(5, Client.GetFileSize("a.txt"))
        Assert.True(Client.RenameFile("a.txt", "b.txt"))
        ' Renaming a file that is no longer there gives False, not an exception.
        Assert.False(Client.RenameFile("a.txt", "c.txt"))
        Assert.Equal(5, Client.GetFileSize("b.txt"))
        ' The size of a missing file comes back as 0.
        Assert.Equal(0, Client.GetFileSize("a.txt"))
        Assert.True(Client.DeleteFile("b.txt"))
        Assert.False(Client.DeleteFile("b.txt"))
        ' DeleteDirectory runs from the parent folder, and changing into the removed folder then
        ' fails.
        Assert.True(Client.ChangeDirectory(FtpServer.Folder))
        Assert.True(Client.DeleteDirectory("work"))
        Assert.False(Client.ChangeDirectory("work"))
        Client.ServerLogout()
    End Sub

    <Fact>
    Public Sub ResumedTransfersSendOnlyTheMissingTail()
        File.WriteAllText(ServerFile("up.txt"), "ABC")
        File.WriteAllText(Path.Combine(Local, "up.txt"), "abcdef")
        ' Resumed upload: the server holds 3 bytes, so only "def", bytes 4 to 6 of "abcdef", is
        ' appended, giving "ABCdef".
        Assert.True(Client.UploadFile(Path.Combine(Local, "up.txt"), True))
        Assert.Equal("ABCdef", File.ReadAllText(ServerFile("up.txt")))
        ' The server already holds the whole length: nothing is sent.
        Assert.True(Client.UploadFile(Path.Combine(Local, "up.txt"), True))
        Assert.Equal("ABCdef", File.ReadAllText(ServerFile("up.txt")))
        ' The next download starts at 0, goes to the current folder without a local name, and
        ' replaces a longer copy there.
        File.WriteAllText(Path.Combine(Local, "up.txt"), "0123456789")
        Dim Current As String = Environment.CurrentDirectory
        Try
            ' DownloadFile without a local name writes into the current folder; CurrentDirectory
            ' is process-wide, so it is restored in Finally even if the download throws.
            Environment.CurrentDirectory = Local
            Assert.True(Client.DownloadFile("up.txt"))
        Finally
            Environment.CurrentDirectory = Current
        End Try
        Assert.Equal("ABCdef", File.ReadAllText(Path.Combine(Local, "up.txt")))

        File.WriteAllText(ServerFile("down.txt"), "abcdef")
        File.WriteAllText(Path.Combine(Local, "down.txt"), "XYZ")
        ' Resumed download: the local file holds 3 bytes, so only "def" is fetched and appended to
        ' "XYZ".
        Assert.True(Client.DownloadFile("down.txt", Path.Combine(Local, "down.txt"), True))
        Assert.Equal("XYZdef", File.ReadAllText(Path.Combine(Local, "down.txt")))
        Client.ServerLogout()
    End Sub

    ''' <summary>
    ''' Builds a logged-in client against ScriptedFtp, which gives the fixed replies here to USER,
    ''' PASV, NLST, RETR and STOR, with Listing as the listing lines.
    ''' </summary>
    Private Function ScriptedClient(ByVal Pasv As String, ByVal Nlst As String, ByVal ParamArray Listing() As String) As DrabeTo.Network.FTPClientClass
        Dim Fake As New ScriptedFtp(New Dictionary(Of String, String) From {{"USER", "230 in"}, {"PASV", Pasv}, {"NLST", Nlst}, {"RETR", "150 here"}, {"STOR", "150 here"}}, Listing)
        Dim C As New DrabeTo.Network.FTPClientClass("127.0.0.1", "", "u", "p", Fake.Port)
        Assert.True(C.ServerLogin())
        Return C
    End Function

    <Fact>
    Public Sub ListingReportedFinishedAtOnceComesWhole()
        Dim C As DrabeTo.Network.FTPClientClass = ScriptedClient("227 Entering passive mode (127,0,0,1,{0}).", "226 done", "a.txt" & vbCrLf, "b.txt" & vbCrLf)
        ' Run on a task and waited on for 5 s, so a client that keeps waiting for a further reply
        ' fails the test instead of hanging it.
        Dim Listing As Task(Of String()) = Task.Run(Function() C.GetFileList(False))
        Assert.True(Listing.Wait(5000))
        Assert.Equal({"a.txt", "b.txt"}, Listing.Result.Select(Function(N) N.Trim()).Where(Function(N) N <> "").ToArray())
    End Sub

    <Fact>
    Public Sub NoDataConnectionEndsTheTransferWithAFailure()
        File.WriteAllText(Path.Combine(Local, "up.txt"), "abc")
        ' PASV refused, then a PASV port where nothing listens.
        For Each Pasv As String In {"425 no data connection", "227 Entering passive mode (127,0,0,1,{0})."}
            Dim C As DrabeTo.Network.FTPClientClass = ScriptedClient(Pasv, "150 here")
            Assert.Null(C.GetFileList(False))
            Assert.False(C.DownloadFile("a.txt", Path.Combine(Local, "a.txt")))
            Assert.False(C.UploadFile(Path.Combine(Local, "up.txt")))
        Next
    End Sub

End Class
