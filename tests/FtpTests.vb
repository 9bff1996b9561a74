''' <summary>The FTP jobs, against pyftpdlib on this machine.</summary>
Public Class FtpTests
    Implements IClassFixture(Of FtpServer)

    Private ReadOnly Server As FtpServer
    Private Shared ReadOnly Day As Date = Today.AddDays(-20)
    Private Shared ReadOnly DayText As String = Format(Day, "yyyyMMdd")
    Private Shared ReadOnly Key As String = RaceKey(DayText, "05", "11")
    ''' <summary>
    ''' Server-side names use the venue code and local ones the venue name: 05 + DayText + R11
    ''' against 東京 + DayText + R11.
    ''' </summary>
    Private Shared ReadOnly FtpName As String = "05" & DayText & "R11"
    Private Shared ReadOnly SaveName As String = "東京" & DayText & "R11"

    Public Sub New(ByVal Server As FtpServer)
        Me.Server = Server
    End Sub

    ''' <summary>
    ''' Points all five server slots at the local server, turns upload on and calls MakeFolder.
    ''' </summary>
    Private Function UploadingForm() As Form1
        Dim F As Form1 = NewForm(Day)
        Server.PointServers()
        ModeFtpUp = True
        F.MakeFolder()
        Return F
    End Function

    ''' <summary>
    ''' Its Day parameter hides the shared Day, so one test can download for today.
    ''' </summary>
    Private Function DownloadingForm(ByVal Day As Date) As Form1
        Dim F As Form1 = NewForm(Day)
        Server.PointServers()
        ModeFtpDown = True
        Return F
    End Function

    <Fact>
    Public Sub UploadModeSendsEachChangedRecord()
        Dim F As Form1 = UploadingForm()
        Assert.True(FtpLogin())
        FtpCreateFolder()
        Assert.True(FtpChangeFolder())
        ' Registers the race key, so the record lands at index 1.
        F.DRWak.GetArgFromKey(Key)
        Dim O1 As String = KeyRecord("O1", "1", DayText, "05", "11", "win odds") & vbCrLf
        F.DRWak.SetSaveData(O1, SaveName & ".wak", FtpName & ".wak", 1)
        ' Each upload leaves two server copies, name$ and name#; LF is turned back into CRLF
        ' before comparing, so copies stored with LF line ends still match.
        Assert.Equal(O1, File.ReadAllText(Server.DayFile(FtpName & ".wak$")).Replace(vbLf, vbCrLf))
        Assert.Equal(O1, File.ReadAllText(Server.DayFile(FtpName & ".wak#")).Replace(vbLf, vbCrLf))
        File.Delete(Server.DayFile(FtpName & ".wak#"))
        ' Resending the identical record after the # copy is deleted writes no new one, because an
        ' unchanged record is not uploaded again.
        F.DRWak.SetSaveData(O1, SaveName & ".wak", FtpName & ".wak", 1)
        Assert.False(File.Exists(Server.DayFile(FtpName & ".wak#")))
        FtpLogout()
    End Sub

    <Fact>
    Public Sub DownloadModeFetchesOddsAndPayoutsTheUploadSideLeft()
        Dim Up As Form1 = UploadingForm()
        Dim O1 As String = KeyRecord("O1", "4", DayText, "05", "11", "final odds") & vbCrLf
        Dim HR As String = KeyRecord("HR", "1", DayText, "05", "11", "payout") & vbCrLf
        FtpLogin()
        FtpCreateFolder()
        FtpChangeFolder()
        Up.DRWak.GetArgFromKey(Key)
        Up.DRWak.SetSaveData(O1, SaveName & ".wak", FtpName & ".wak", 1)
        Up.DRPay.GetArgFromKey(Key)
        ' The pay record goes through the payout form of SetSaveData, with extension pay, DRRace
        ' for its status and mode 2.
        Up.DRPay.SetSaveData(HR, "pay", Up.DRRace, 2)
        FtpLogout()

        Dim F As Form1 = DownloadingForm(Day)
        AddRace(F.DRRace, RaRecord(DayText, "05", "11", "1540", "日本ダービー"))
        F.DRWak.GetArgFromKey(Key)
        F.DRPay.GetArgFromKey(Key)
        ModeWak = 2
        ' The download side has the race and both keys registered first; ModeWak 2 overwrites, so
        ' the local .wak must equal the single uploaded record.
        F.JVDOddsFromFtp(F.DRRace, 1)
        Assert.True(File.Exists(Path.Combine(SaveFolder, SaveName & ".wak$")))
        Assert.Equal(O1, File.ReadAllText(Path.Combine(SaveFolder, SaveName & ".wak"), Encoding.Default))
        Assert.Equal(1, F.DRWak.GetDataNum(1))
        ' Status 3 follows from the uploaded O1's kind 4, as in RuleTests.
        Assert.Equal(3, F.DRRace.GetFileStatus(1))
        FtpLogin()
        F.JVDPayFromFtp(F.DRRace, 1, F.DRPay, "pay", 2)
        FtpLogout()
        Assert.Equal(HR, File.ReadAllText(Path.Combine(SaveFolder, SaveName & ".pay"), Encoding.Default))
        Assert.Equal(1, F.DRPay.GetDataNum(1))
        ' Pay status 3 comes from HR kind 1.
        Assert.Equal(3, F.DRRace.GetPayStatus(1))
    End Sub

    <Fact>
    Public Sub RunUploadsTheRaceList()
        Dim F As Form1 = UploadingForm()
        AddRace(F.DRRace, RaRecord(DayText, "05", "11", "1540", "日本ダービー"))
        F.FGridInitShow(F.DRRace)
        F.FGridShow(F.DRRace, Day, 0)
        Try
            ' Checking the box starts the run, whose upload of the race list is read back from
            ' RARace.dat$ on the server; unchecking it in Finally stops the run even when the
            ' assert fails.
            F.CheckBoxTimer.Checked = True
            Assert.Equal(F.DRRace.LineData(1), File.ReadAllText(Server.DayFile("RARace.dat$"), Encoding.Default).Replace(vbLf, vbCrLf))
        Finally
            F.CheckBoxTimer.Checked = False
        End Try
    End Sub

    <Fact>
    Public Sub DownloadModeReadsTheRaceListFromTheServer()
        Dim F As Form1 = DownloadingForm(Today)
        Dim Race As String = RaRecord(Format(Today, "yyyyMMdd"), "05", "11", "1540", "日本ダービー")
        Directory.CreateDirectory(Path.GetDirectoryName(Server.DayFile("RARace.dat$")))
        ' Written as raw Encoding.Default bytes ending in CRLF, the form that the local copy is
        ' expected to match.
        File.WriteAllBytes(Server.DayFile("RARace.dat$"), Encoding.Default.GetBytes(Race & vbCrLf))
        ' Picking the day again reloads its race list.
        F.DateTimePicker1.Value = Today.AddDays(-1)
        F.DateTimePicker1.Value = Today
        Assert.Equal(Race & vbCrLf, File.ReadAllText(Path.Combine(SaveFolder, "RARace.dat$"), Encoding.Default))
        ' GetArg refuses new keys after its date, so SetData stores the record at index 0.
        Assert.Equal(Race & vbCrLf, F.DRRace.LineData(0))
    End Sub

    <Fact>
    Public Sub SimFileGoesUpAndComesDown()
        Dim Up As Form1 = UploadingForm()
        ' As the run's start does, which first checks payouts after 5 s.
        Up.DRPay.SetNextTime(Now.AddMinutes(1))
        File.WriteAllText(Path.Combine(SaveFolder, yymmddsim), "sim state")
        FtpLogin()
        FtpCreateFolder()
        FtpLogout()
        ' SkpaTime a second in the past makes the sim transfer due on this DownUp call; afterwards
        ' it must lie more than 50 s ahead.
        SkpaTime = Now.AddSeconds(-1)
        Up.DownUp(Up.DRRace, Now)
        Assert.Equal("sim state", File.ReadAllText(Server.DayFile(yymmddsim)))
        Assert.True(SkpaTime > Now.AddSeconds(50))

        Dim Down As Form1 = DownloadingForm(Day)
        Down.DRPay.SetNextTime(Now.AddMinutes(1))
        SkpaTime = Now.AddSeconds(-1)
        Down.DownUp(Down.DRRace, Now)
        Assert.Equal("sim state", File.ReadAllText(Path.Combine(SaveFolder, yymmddsim)))

        ' With neither upload nor download on, the server is left alone.
        File.Delete(Path.Combine(SaveFolder, yymmddsim))
        ModeFtpDown = False
        SkpaTime = Now.AddSeconds(-1)
        Down.DownUp(Down.DRRace, Now)
        ' The file removed just before is not fetched again.
        Assert.False(File.Exists(Path.Combine(SaveFolder, yymmddsim)))
    End Sub

    <Fact>
    Public Sub ServerTestShowsEachServersState()
        NewForm(Day)
        Server.PointServers()
        ' Server 1's folder gets the day's Ftp + DayText subfolder, so it reports ready; server 2
        ' points at a folder that does not exist, and server 3 has a wrong password.
        Directory.CreateDirectory(Server.Root & FtpServer.Folder & "/Ftp" & DayText)
        RegFtpFolder(2) = "/Missing"
        RegFtpPass(3) = "wrong"
        Dim F3 As New Form3
        F3.Show()
        F3.TabControl1.SelectedTab = F3.TabPage3
        F3.ButtonServerTest.PerformClick()
        ' Expected texts: connected and ready, connected but not ready, and connection failed.
        Assert.Equal("Server1 : 接続成功  準備ＯＫ", F3.TextBox1.Text)
        Assert.Equal("Server2 : 接続成功  準備できていません", F3.TextBox2.Text)
        Assert.Equal("Server3 : 接続失敗", F3.TextBox3.Text)
        ' Ready shows red; connected but not ready shows midnight blue.
        Assert.Equal(Color.Red, F3.TextBox1.BackColor)
        Assert.Equal(Color.MidnightBlue, F3.TextBox2.BackColor)
        F3.Close()
    End Sub

End Class
