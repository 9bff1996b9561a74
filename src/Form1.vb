' Downloads horse-racing data for the date chosen in DateTimePicker1, keeps it in memory tables,
' writes it to a per-date local folder, and shows one grid row per race. On load and on each date
' change, ReadDRRace fills DRRace with race records from an FTP server file and/or JV-Link.
' Ticking CheckBoxTimer staggers a first poll time per race and starts a one-second timer. Each
' tick redraws the grid and, through DownUp, fetches odds for every race whose NextTime has
' passed, plus payouts on a separate schedule. The nested JVFormat tables and their JVFRace,
' JVFOdds and JVFPay subclasses match records by a key cut from each record. They depend on
' module-level globals such as SaveFolder, LocFolder, FtpSubFolder, the Mode* settings and
' InvMin*, which LoadReg and MakeFolder must set before any data is stored.
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.IO
Imports VSFlex7DAO
Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent creates FGrid, AxJVLink1, Timer1 and the other controls, so it must run
    ''' before Form1_Load touches any of them.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Race table for the selected date, sized for indexes 0 to 128 with slot 0 unused. Its keys
    ''' are reused to look up the matching row in every odds and payout table through
    ''' GetArgFromKey(DR.GetKey(i)).
    ''' </summary>
    Public DRRace As New JVFRace(128)
    ''' <summary>
    ''' Odds tables, one per bet kind. JVDOdds fills them by record type O1 to O6, and FileToJVDOdds
    ''' fills them from FTP copies.
    ''' </summary>
    Public DRWak As New JVFOdds(128)
    Public DRUma As New JVFOdds(128)
    Public DRWide As New JVFOdds(128)
    Public DRTan As New JVFOdds(128)
    Public DRFuk3 As New JVFOdds(128)
    Public DRTan3 As New JVFOdds(128)
    ''' <summary>
    ''' Payout tables. DRPay also carries the single NextTime that schedules payout polling in
    ''' DownUp. DRPay, DRTc and DRWh are filled by JVDPay with the HR, TC and WH record types.
    ''' </summary>
    Public DRPay As New JVFPay(128)
    Public DRTc As New JVFPay(128)
    Public DRWh As New JVFPay(128)
    Public DRSe As New JVFPay(128)
    Public DRJc As New JVFPay(128)

    ''' <summary>
    ''' Reads settings under the "JVDataDown" registry application name. Each GetSetting default
    ''' applies when the value has never been saved, and the string results are converted implicitly
    ''' to the types of the globals.
    ''' </summary>
    Private Sub LoadReg()

        '起動モード
        RegMode = GetSetting("JVDataDown", "Mode", "RegMode", "C")

        '保存先端
        RegSaveFolderButton = GetSetting("JVDataDown", "SaveFolder", "Button", "C")
        RegSaveFolder = GetSetting("JVDataDown", "SaveFolder", "Name", "C:\uma\dat")

        ' InvMinLong is the normal poll spacing in minutes. InvMinShort is always reset to 60 and
        ' is used as seconds by JVFRace.SetNextTime. InvMinDiv is how many minutes before post
        ' time polling switches to the short interval.
        InvMinLong = GetSetting("JVDataDown", "TimeInterval", "InvMinLong", "10")
        InvMinShort = 60
        InvMinDiv = GetSetting("JVDataDown", "TimeInterval", "InvMinDiv", "15")

        '保存形態設定
        ModeWak = GetSetting("JVDataDown", "FileMode", "ModeWak", "1")
        ModeUma = GetSetting("JVDataDown", "FileMode", "ModeUma", "1")
        ModeWide = GetSetting("JVDataDown", "FileMode", "ModeWide", "1")
        ModeTan = GetSetting("JVDataDown", "FileMode", "ModeTan", "1")
        ModeFuk3 = GetSetting("JVDataDown", "FileMode", "ModeFuk3", "1")
        ModeTan3 = GetSetting("JVDataDown", "FileMode", "ModeTan3", "1")
        ModePay = GetSetting("JVDataDown", "FileMode", "ModePay", "2")
        ModeTc = GetSetting("JVDataDown", "FileMode", "ModeTc", "2")
        ModeWh = GetSetting("JVDataDown", "FileMode", "ModeWh", "2")
        ModeSe = GetSetting("JVDataDown", "FileMode", "ModeSe", "2")
        ModeJc = GetSetting("JVDataDown", "FileMode", "ModeJc", "2")

        'Ftpサーバー設定
        RegLocFolder = GetSetting("JVDataDown", "FtpSetting", "RegLocFolder", "")
        RegFtpServerNo = GetSetting("JVDataDown", "FtpSetting", "RegFtpServerNo", "1")
        ' These are stored as "True"/"False" text and later tested as Booleans, for example in If
        ' ModeFtpDown Then.
        ModeFtpUp = GetSetting("JVDataDown", "FtpSetting", "ModeFtpUp", "False")
        ModeFtpDown = GetSetting("JVDataDown", "FtpSetting", "ModeFtpDown", "False")
        ModeJVD = GetSetting("JVDataDown", "FtpSetting", "ModeJVD", "False")
        ' Turns the stored server number into the index used for the RegFtp arrays. "0" maps to 1,
        ' so slot 0 is never used. A value outside "0" to "5" leaves ServerNo at whatever it
        ' already held.
        Select Case RegFtpServerNo
            Case "0"
                ServerNo = 1
            Case "1"
                ServerNo = 1
            Case "2"
                ServerNo = 2
            Case "3"
                ServerNo = 3
            Case "4"
                ServerNo = 4
            Case "5"
                ServerNo = 5
        End Select
        ' Slot 0 is blanked so that the arrays line up with server numbers 1 to 5.
        RegFtpDomain(0) = ""
        RegFtpPort(0) = 21
        RegFtpUser(0) = ""
        RegFtpPass(0) = ""
        RegFtpFolder(0) = ""

        ' For each server slot, the host, port and remote folder are fixed in code. Only the user
        ' name and password come from the registry.
        RegFtpDomain(1) = "ftp1.example"
        RegFtpPort(1) = 21
        RegFtpUser(1) = GetSetting("JVDataDown", "FtpSetting", "RegFtpUser1", "ftpuser1")
        RegFtpPass(1) = GetSetting("JVDataDown", "FtpSetting", "RegFtpPass1", "YOUR_FTP_PASSWORD_1")
        RegFtpFolder(1) = "ftp/JVDData"

        RegFtpDomain(2) = "ftp2.example"
        RegFtpPort(2) = 21
        RegFtpUser(2) = GetSetting("JVDataDown", "FtpSetting", "RegFtpUser2", "ftpuser2")
        RegFtpPass(2) = GetSetting("JVDataDown", "FtpSetting", "RegFtpPass2", "YOUR_FTP_PASSWORD_2")
        RegFtpFolder(2) = "ftp/JVDData"

        RegFtpDomain(3) = "ftp3.example"
        RegFtpPort(3) = 21
        RegFtpUser(3) = GetSetting("JVDataDown", "FtpSetting", "RegFtpUser3", "ftpuser3")
        RegFtpPass(3) = GetSetting("JVDataDown", "FtpSetting", "RegFtpPass3", "YOUR_FTP_PASSWORD_3")
        RegFtpFolder(3) = "public_ftp/JVDData"

        RegFtpDomain(4) = "ftp4.example"
        RegFtpPort(4) = 21
        RegFtpFolder(4) = "ftp/JVDData"
        RegFtpUser(4) = GetSetting("JVDataDown", "FtpSetting", "RegFtpUser4", "ftpuser4")
        RegFtpPass(4) = GetSetting("JVDataDown", "FtpSetting", "RegFtpPass4", "YOUR_FTP_PASSWORD_4")

        RegFtpDomain(5) = "203.0.113.5"
        RegFtpPort(5) = 21
        RegFtpUser(5) = GetSetting("JVDataDown", "FtpSetting", "RegFtpUser5", "admin")
        RegFtpPass(5) = GetSetting("JVDataDown", "FtpSetting", "RegFtpPass5", "YOUR_FTP_PASSWORD_5")
        RegFtpFolder(5) = "/home/htdocs/public_ftp/JVDData"

    End Sub

    ''' <summary>
    ''' Writes the current settings back under the same sections and keys that LoadReg reads. It is
    ''' called from Form1_Closed and from ButtonEnd_Click.
    ''' </summary>
    Private Sub SaveReg()

        SaveSetting("JVDataDown", "Mode", "RegMode", RegMode)
        SaveSetting("JVDataDown", "WindowPosition", "Left", Me.Left)
        SaveSetting("JVDataDown", "WindowPosition", "Top", Me.Top)
        SaveSetting("JVDataDown", "SaveFolder", "Name", RegSaveFolder)
        SaveSetting("JVDataDown", "SaveFolder", "Button", RegSaveFolderButton)
        SaveSetting("JVDataDown", "TimeInterval", "InvMinShort", InvMinShort)
        SaveSetting("JVDataDown", "TimeInterval", "InvMinLong", InvMinLong)
        SaveSetting("JVDataDown", "TimeInterval", "InvMinDiv", InvMinDiv)
        SaveSetting("JVDataDown", "FileMode", "ModeWak", ModeWak)
        SaveSetting("JVDataDown", "FileMode", "ModeUma", ModeUma)
        SaveSetting("JVDataDown", "FileMode", "ModeWide", ModeWide)
        SaveSetting("JVDataDown", "FileMode", "ModeTan", ModeTan)
        SaveSetting("JVDataDown", "FileMode", "ModeFuk3", ModeFuk3)
        SaveSetting("JVDataDown", "FileMode", "ModeTan3", ModeTan3)
        SaveSetting("JVDataDown", "FileMode", "ModePay", ModePay)
        SaveSetting("JVDataDown", "FileMode", "ModeTc", ModeTc)
        SaveSetting("JVDataDown", "FileMode", "ModeWh", ModeWh)
        SaveSetting("JVDataDown", "FileMode", "ModeSe", ModeSe)
        SaveSetting("JVDataDown", "FileMode", "ModeJc", ModeJc)
        SaveSetting("JVDataDown", "FtpSetting", "RegFtpServerNo", RegFtpServerNo)
        SaveSetting("JVDataDown", "FtpSetting", "ModeFtpUp", ModeFtpUp)
        SaveSetting("JVDataDown", "FtpSetting", "ModeFtpDown", ModeFtpDown)
        SaveSetting("JVDataDown", "FtpSetting", "ModeJVD", ModeJVD)
        SaveSetting("JVDataDown", "FtpSetting", "RegLocFolder", RegLocFolder)

    End Sub

    ''' <summary>
    ''' Settings are loaded first because the expiry checks, ReadDRRace and MakeFolder all read the
    ''' globals that LoadReg sets. MyForm is published before any other step can reach the form
    ''' through it.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        LoadReg()
        MyForm = Me
        If Not CommandCheck(Command()) And Not (RegMode = "M") Then
        End If
        ' Now is compared with a date held as a string, which VB converts to Date. Past that date,
        ' a message is shown and End stops the process before any table is initialised.
        If Now > "2024/05/31" Then
            MsgBox("使用期間が過ぎています。")
            End
        End If
        ' Parses the month field of the same literal and ends the process unless twice its value
        ' equals the constant. The year check below works the same way with a factor of three.
        If 10 <> Integer.Parse(Mid("2024/05/31", 6, 2)) * 2 Then
            End
        End If
        If 6072 <> Integer.Parse(Mid("2024/05/31", 1, 4)) * 3 Then
            End
        End If
        ' init resets each table's LineDataMax to 0, so every table starts empty before ReadDRRace
        ' adds records.
        DRRace.init()
        DRWak.init()
        DRUma.init()
        DRWide.init()
        DRTan.init()
        DRFuk3.init()
        DRTan3.init()
        DRPay.init()
        DRTc.init()
        DRWh.init()
        DRSe.init()
        DRJc.init()
        Me.Text = "JVDataDown  "
        ' On/off colour pairs for the activity buttons. JVDRace, JVDOpen and JVDClose switch
        ' ButtonJVLink between the JV-Link pair while the JV-Link stream is open.
        JVLumpOnColor = Color.FromArgb(64, 255, 255)
        JVLumpOffColor = Color.FromArgb(0, 32, 32)
        FtpLumpOnColor = Color.FromArgb(255, 64, 64)
        FtpLumpOffColor = Color.FromArgb(32, 0, 0)
        ButtonJVLink.BackColor = JVLumpOffColor
        ButtonFtp.BackColor = FtpLumpOffColor
        TextBoxMain.AppendText("ソナーサーバーからデータを取得するには、「設定」－「基本設定」で、「サーバー使用」にチェックを入れて下さい。" & vbCrLf)
        TextBoxMain.AppendText("その後、「サーバー設定」で「接続テスト」を行い、使用できるサーバーを調べてからサーバー番号を選んで下さい。" & vbCrLf)
        ' ReadDRRace already redraws the grid when the picked date is within its 14-day window.
        ' These two calls also draw the header and rows when it is not. Int1 = 0 leaves the odds
        ' columns empty until the timer runs.
        ReadDRRace()
        FGridInitShow(DRRace)
        FGridShow(DRRace, DateTimePicker1.Value, 0)

    End Sub

    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed

        ' Kill raises an error when nothing matches or the folder is missing. Resume Next lets
        ' SaveReg still run. The patterns remove the "#" and "$" working copies left in SaveFolder
        ' by FTP transfers.
        On Error Resume Next
        Kill(SaveFolder & "/" & "*.*#")
        Kill(SaveFolder & "/" & "*.*$")
        SaveReg()

    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged

        ' Picking the date held in PasswordDate switches RegMode to "M", and SaveReg persists it
        ' on exit. The picker's time part is stripped by the Format/CDate round trip so that only
        ' the day is compared.
        If CDate(Format(DateTimePicker1.Value, "yyyy/MM/dd")) = PasswordDate Then
            MsgBox("管理者モードになりました。")
            RegMode = "M"
        End If
        ReadDRRace()

    End Sub

    ''' <summary>
    ''' Reloads only when the picked day is within 13 days of today in either direction. For
    ''' example, a date 14 days ahead gives Abs(14), which is not &lt; 14, so the tables and grid
    ''' keep their old content.
    ''' </summary>
    Private Sub ReadDRRace()

        '日付が変わった時の処理
        If Math.Abs(DateAndTime.DateDiff("d", Now, DateTimePicker1.Value)) < 14 Then   '時系列表示は２週間前まで
            'Initialize
            DRRace.init()
            DRWak.init()
            DRUma.init()
            DRWide.init()
            DRTan.init()
            DRFuk3.init()
            DRTan3.init()
            DRPay.init()
            DRTc.init()
            DRWh.init()
            DRSe.init()
            DRJc.init()
            'Ftpからレース情報を取得
            If ModeFtpDown Then
                ' MakeFolder must run first because it sets SaveFolder and FtpSubFolder, which
                ' build both paths. The race list is the "$" file that CheckBoxTimer uploads on a
                ' machine running with ModeFtpUp.
                MakeFolder()
                If FtpLogin() Then
                    FTP.DownloadFile(RegFtpFolder(ServerNo) & FtpSubFolder & "/" & "RARace.dat$", SaveFolder & "\" & "RARace.dat$")
                    FileToJVFRace(SaveFolder & "\" & "RARace.dat$", DRRace)
                    FtpLogout()
                End If
            End If
            'JVLinkからダウンロード
            If ModeJVD Then
                ' Runs after the FTP load. JVDRace clears DRRace again before reading when JV-Link
                ' reports data, so in that case only JV-Link records remain.
                JVDRace(DateTimePicker1.Value)
            End If
            'フォームに表示
            FGridInitShow(DRRace)
            FGridShow(DRRace, DateTimePicker1.Value, 0)
        End If

    End Sub

    ''' <summary>
    ''' LineInput strips the line ending, so CRLF is added back before each line goes to SetData. A
    ''' record with a key already present replaces the earlier one. FileOpen raises an error if the
    ''' file is missing, and no return value is ever assigned.
    ''' </summary>
    Public Function FileToJVFRace(ByVal FileName As String, ByRef DR As JVFRace) As String

        Dim FileNo As Integer
        Dim str1 As String

        FileNo = FreeFile()
        FileOpen(FileNo, FileName, OpenMode.Input)

        Do Until EOF(FileNo)
            str1 = LineInput(FileNo)
            DR.SetData(str1 & vbCrLf)
        Loop

        FileClose(FileNo)

    End Function

    Public Sub MakeFolder()

        ' Derives every per-date path from the picker. The local store is RegSaveFolder\yyyyMMdd,
        ' the upload staging folder is RegLocFolder\Ftp+yyyyMMdd, and the remote subfolder is
        ' /Ftp+yyyyMMdd. MkDir creates only the last level, so the parent folders must already
        ' exist.
        SaveFolder = RegSaveFolder & "\" & Format(DateTimePicker1.Value, "yyyyMMdd")
        LocFolder = RegLocFolder & "\" & "Ftp" & Format(DateTimePicker1.Value, "yyyyMMdd")
        FtpSubFolder = "/" & "Ftp" & Format(DateTimePicker1.Value, "yyyyMMdd")
        If Directory.Exists(SaveFolder) = False Then
            MkDir(SaveFolder)
        End If
        ' The staging folder is only needed when uploading, so it is not created otherwise.
        If ModeFtpUp And Directory.Exists(LocFolder) = False Then
            MkDir(LocFolder)
        End If
        ' Name of the shared six-digit-date ".sim" file that DownUp uploads or downloads every 60
        ' seconds.
        yymmddsim = Format(DateTimePicker1.Value, "yyMMdd") + ".sim"

    End Sub

    Public Sub FGridInitShow(ByVal DR As JVFRace)

        Dim ii As Integer

        With FGrid
            ' Starts with 10 rows for the header. FGridShow later resizes the grid to one row per
            ' race plus the header.
            .Cols = 14
            .Rows = 10
            .RowHeight(0) = 300
        End With

        With FGrid
            ' Each pass sets the same header texts, widths and alignments for columns 1 to 13.
            ' Column 0 has no header text and holds the per-race status.
            For ii = 1 To 14
                .Row = 0
                .Col = 1 : .ColWidth(1) = 700 : .Text = "開催地" : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 2 : .ColWidth(2) = 500 : .Text = "レース" : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 3 : .ColWidth(3) = 500 : .Text = "時刻" : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 4 : .ColWidth(4) = 600 : .Text = "更新" : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 5 : .ColWidth(5) = 500 : .Text = "単複" : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 6 : .ColWidth(6) = 500 : .Text = "馬連" : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 7 : .ColWidth(7) = 500 : .Text = "ﾜｲﾄﾞ" : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 8 : .ColWidth(8) = 500 : .Text = "馬単" : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 9 : .ColWidth(9) = 500 : .Text = "３複" : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 10 : .ColWidth(10) = 500 : .Text = "３単" : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 11 : .ColWidth(11) = 500 : .Text = "払戻" : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 12 : .ColWidth(12) = 500 : .Text = "時変" : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 13 : .ColWidth(13) = 1300 : .Text = "レース名"
            Next
        End With

    End Sub

    ''' <summary>
    ''' Returns True only when the command-line argument, as a number, equals the sum of the eight
    ''' digits of today's date in yyyyMMdd form. For example, digits summing to 17 need the argument
    ''' "17". An empty argument becomes -1, which never matches a non-negative sum, and non-numeric
    ''' text fails the conversion at the assignment.
    ''' </summary>
    Public Function CommandCheck(ByVal Str1 As String) As Boolean

        Dim CmdNum As Integer, iiS As Integer
        Dim StrDate As String = Format(Now, "yyyyMMdd")
        If Str1.Length > 0 Then
            CmdNum = Str1
        Else
            CmdNum = -1
        End If
        iiS = CInt(MidB(StrDate, 1, 1)) + CInt(MidB(StrDate, 2, 1)) + CInt(MidB(StrDate, 3, 1)) + CInt(MidB(StrDate, 4, 1)) + CInt(MidB(StrDate, 5, 1)) + CInt(MidB(StrDate, 6, 1)) + CInt(MidB(StrDate, 7, 1)) + CInt(MidB(StrDate, 8, 1))
        If CmdNum = iiS Then
            Return True
        End If
        Return False

    End Function

    ''' <summary>
    ''' Fills one grid row per race. Column 0 shows status, columns 1 to 3 show venue, race number
    ''' and post time, and column 13 shows the title. Columns 4 to 12 are filled only when Int1 = 1,
    ''' which happens only from Timer1_Tick.
    ''' </summary>
    Public Sub FGridShow(ByVal DR As JVFRace, ByVal NowTime As DateTime, ByVal Int1 As Integer)

        Dim i As Integer, iv As Integer
        Dim sa As Long, ss As Long

        With FGrid
            .Rows = DR.GetLineDataMax + 1
        End With

        For i = 1 To DR.GetLineDataMax

            With FGrid
                '完成している場合の処理
                .Row = i : .Col = 0 : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                Select Case DR.GetFileStatus(i)
                    Case 0 'Still
                        .Text = ""
                        .CellBackColor = Color.LightGray
                    Case 1 'Rest
                        ' Minutes to post split into hours and minutes. At 75 minutes it shows
                        ' "01:15前" on gray because 75 > 20. At 10 minutes it is pink. At 0 or less
                        ' the countdown text is replaced with "Race" on hot pink.
                        ss = DateAndTime.DateDiff("n", NowTime, DR.GetRaceTime(i))
                        sa = ss \ 60
                        .Text = Format(sa, "00") & ":" & Format(ss Mod 60, "00") & "前"
                        If ss > 20 Then
                            .CellBackColor = Color.LightGray
                        ElseIf ss > 0 Then
                            .CellBackColor = Color.Pink
                        Else
                            .Text = "Race"
                            .CellBackColor = Color.HotPink
                        End If
                    Case 2 'Now
                        .Text = "Race"
                        .CellBackColor = Color.HotPink
                    Case 3 'Finish
                        .Text = "確定"
                        .CellBackColor = Color.Orange
                End Select
                .Col = 1 : .Text = DR.GetJyoName(i) : .CellBackColor = DR.GetJyoColor(i) : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 2 : .Text = DR.GetRaceNum(i) : .CellBackColor = DR.GetRaceColor(i) : .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                .Col = 3 : .Text = Format(DR.GetRaceTime(i), "Short Time") : .CellAlignment = AlignmentSettings.flexAlignRightCenter
                '日付が変わった時の処理
                If Int1 = 1 Then
                    .Col = 4
                    If DR.GetFileStatus(i) = 3 Then
                        .Text = "停止"
                        .CellAlignment = AlignmentSettings.flexAlignCenterCenter
                        .CellBackColor = Color.Moccasin
                    Else
                        ' Seconds until this race's next poll, counted from the tick time. A value
                        ' below 1 means DownUp will fetch it in this same tick.
                        iv = DateAndTime.DateDiff("s", NowTime, DR.GetNextTime(i))
                        If iv < 1 Then
                            .Text = "Down"
                            .CellBackColor = Color.PaleGreen
                        Else
                            .Text = iv
                            .CellAlignment = AlignmentSettings.flexAlignRightCenter
                            ' The green and blue channels run from 100 toward 255 as the wait
                            ' grows, clamped to 0..255, so cells turn paler the further away the
                            ' poll is. With InvMinLong 10 and iv 300 the value is 100 + 155 × 0.5
                            ' = 177.5, so the cell is about (255, 178, 178).
                            .CellBackColor = Color.FromArgb(255, Math.Min(Math.Max(100 + 155 * (iv / (InvMinLong * 60)), 0), 255), Math.Min(Math.Max(100 + 155 * (iv / (InvMinLong * 60)), 0), 255))
                        End If
                    End If
                    ' The count of distinct records per bet kind. GetArgFromKey adds the race key
                    ' to a table that lacks it, which gives that table an empty slot with count 0.
                    ' FGridColorSet is passed the cell's old text before it is overwritten with
                    ' the new count.
                    .Col = 5 : iv = DRWak.GetDataNum(DRWak.GetArgFromKey(DR.GetKey(i))) : .CellBackColor = FGridColorSet(.Text, iv, ModeWak) : .Text = iv
                    .Col = 6 : iv = DRUma.GetDataNum(DRUma.GetArgFromKey(DR.GetKey(i))) : .CellBackColor = FGridColorSet(.Text, iv, ModeUma) : .Text = iv
                    .Col = 7 : iv = DRWide.GetDataNum(DRWide.GetArgFromKey(DR.GetKey(i))) : .CellBackColor = FGridColorSet(.Text, iv, ModeWide) : .Text = iv
                    .Col = 8 : iv = DRTan.GetDataNum(DRTan.GetArgFromKey(DR.GetKey(i))) : .CellBackColor = FGridColorSet(.Text, iv, ModeTan) : .Text = iv
                    .Col = 9 : iv = DRFuk3.GetDataNum(DRFuk3.GetArgFromKey(DR.GetKey(i))) : .CellBackColor = FGridColorSet(.Text, iv, ModeFuk3) : .Text = iv
                    .Col = 10 : iv = DRTan3.GetDataNum(DRTan3.GetArgFromKey(DR.GetKey(i))) : .CellBackColor = FGridColorSet(.Text, iv, ModeTan3) : .Text = iv
                    .Col = 11 : iv = DRPay.GetDataNum(DRPay.GetArgFromKey(DR.GetKey(i))) : .CellBackColor = FGridColorSet(.Text, iv, ModePay) : .Text = iv
                    .Col = 12 : iv = DRTc.GetDataNum(DRTc.GetArgFromKey(DR.GetKey(i))) : .CellBackColor = FGridColorSet(.Text, iv, ModeTc) : .Text = iv
                End If
                .Col = 13 : .Text = DR.GetRaceTitle(i)
            End With
        Next

    End Sub

    ''' <summary>
    ''' Uses the "$" files, which hold the appended history in mode 1, while the win/place table has
    ''' no records at index i. After that it uses the "#" files, which hold only the latest record.
    ''' Index i is the race index and is applied to DRWak directly.
    ''' </summary>
    Public Function JVDOddsFromFtp(ByVal DR As JVFRace, ByVal i As Integer) As Integer

        Dim Ext As String
        If DRWak.GetDataNum(i) = 0 Then
            Ext = "$"
        Else
            Ext = "#"
        End If
        ' One login covers all six downloads. Logout happens before the local copies are parsed,
        ' so parsing needs no connection.
        FtpLogin()
        '単複データ
        FTP.DownloadFile(RegFtpFolder(ServerNo) & FtpSubFolder & "/" & DR.GetFtpFileName(i) & ".wak" & Ext, SaveFolder & "\" & DR.GetSaveFileName(i) & ".wak" & Ext)
        '馬連データ
        FTP.DownloadFile(RegFtpFolder(ServerNo) & FtpSubFolder & "/" & DR.GetFtpFileName(i) & ".uma" & Ext, SaveFolder & "\" & DR.GetSaveFileName(i) & ".uma" & Ext)
        'ワイドデータ
        FTP.DownloadFile(RegFtpFolder(ServerNo) & FtpSubFolder & "/" & DR.GetFtpFileName(i) & ".wide" & Ext, SaveFolder & "\" & DR.GetSaveFileName(i) & ".wide" & Ext)
        '馬単データ
        FTP.DownloadFile(RegFtpFolder(ServerNo) & FtpSubFolder & "/" & DR.GetFtpFileName(i) & ".tan" & Ext, SaveFolder & "\" & DR.GetSaveFileName(i) & ".tan" & Ext)
        '３複データ
        FTP.DownloadFile(RegFtpFolder(ServerNo) & FtpSubFolder & "/" & DR.GetFtpFileName(i) & ".fuk3" & Ext, SaveFolder & "\" & DR.GetSaveFileName(i) & ".fuk3" & Ext)
        '３単データ
        FTP.DownloadFile(RegFtpFolder(ServerNo) & FtpSubFolder & "/" & DR.GetFtpFileName(i) & ".tan3" & Ext, SaveFolder & "\" & DR.GetSaveFileName(i) & ".tan3" & Ext)
        FtpLogout()
        ' Each local copy goes through FileToJVDOdds into its table. The race status is copied
        ' from the win/place table only after that table has been updated from its file.
        FileToJVDOdds(SaveFolder & "\" & DR.GetSaveFileName(i) & ".wak" & Ext, DR.GetSaveFileName(i) & ".wak", DRWak, ModeWak)
        DR.SetFileStatus(i, DRWak.GetFileStatus(i))
        FileToJVDOdds(SaveFolder & "\" & DR.GetSaveFileName(i) & ".uma" & Ext, DR.GetSaveFileName(i) & ".uma", DRUma, ModeUma)
        FileToJVDOdds(SaveFolder & "\" & DR.GetSaveFileName(i) & ".wide" & Ext, DR.GetSaveFileName(i) & ".wide", DRWide, ModeWide)
        FileToJVDOdds(SaveFolder & "\" & DR.GetSaveFileName(i) & ".tan" & Ext, DR.GetSaveFileName(i) & ".tan", DRTan, ModeTan)
        FileToJVDOdds(SaveFolder & "\" & DR.GetSaveFileName(i) & ".fuk3" & Ext, DR.GetSaveFileName(i) & ".fuk3", DRFuk3, ModeFuk3)
        FileToJVDOdds(SaveFolder & "\" & DR.GetSaveFileName(i) & ".tan3" & Ext, DR.GetSaveFileName(i) & ".tan3", DRTan3, ModeTan3)

    End Function

    ''' <summary>
    ''' Downloads only the "#" copy, which holds the latest record, for the given extension and
    ''' feeds it to DP. The caller must already be logged in, as DownUp and DownUp2 are around their
    ''' loops.
    ''' </summary>
    Public Function JVDPayFromFtp(ByVal DR As JVFRace, ByVal i As Integer, ByRef DP As JVFPay, ByVal Ext As String, ByVal Mode As Integer) As Integer

        '払い戻しデータのダウンロード
        FTP.DownloadFile(RegFtpFolder(ServerNo) & FtpSubFolder & "/" & DR.GetFtpFileName(i) & "." & Ext & "#", SaveFolder & "\" & DR.GetSaveFileName(i) & "." & Ext & "#")
        '払い戻しデータ蓄積と書き込み
        FileToJVDPay(SaveFolder & "\" & DR.GetSaveFileName(i) & "." & Ext & "#", Ext, DP, Mode)

    End Function

    ''' <summary>
    ''' Feeds each line, with CRLF restored, to SetSaveData. FileName serves as the local name, and
    ''' FileName &amp; "_dumy" is the upload name used if ModeFtpUp is also on. Unchanged lines are
    ''' skipped inside SetSaveData.
    ''' </summary>
    Public Function FileToJVDOdds(ByVal FtpTmpFile As String, ByVal FileName As String, ByRef DROdds As JVFOdds, ByVal Mode As Integer) As String

        Dim FileNo As Integer
        Dim str1 As String

        FileNo = FreeFile()
        FileOpen(FileNo, FtpTmpFile, OpenMode.Input)

        Do Until EOF(FileNo)
            str1 = LineInput(FileNo)
            DROdds.SetSaveData(str1 & vbCrLf, FileName, FileName & "_dumy", Mode)
        Loop

        FileClose(FileNo)

    End Function

    ''' <summary>
    ''' Passes DRRace so that each new payout record also updates that race's pay status through
    ''' SetPayStatus.
    ''' </summary>
    Public Function FileToJVDPay(ByVal FtpTmpFile As String, ByVal FileExt As String, ByRef DRPay As JVFPay, ByVal Mode As Integer) As String

        Dim FileNo As Integer
        Dim str1 As String

        FileNo = FreeFile()
        FileOpen(FileNo, FtpTmpFile, OpenMode.Input)

        Do Until EOF(FileNo)
            str1 = LineInput(FileNo)
            DRPay.SetSaveData(str1 & vbCrLf, FileExt, DRRace, Mode)
        Loop

        FileClose(FileNo)

    End Function

    ''' <summary>
    ''' Reads "RACE" data through JV-Link from FromTime and keeps only "RA" records whose date field
    ''' equals Date1. A JVInit failure is reported, but the open is still attempted.
    ''' </summary>
    Public Function JVDRace(ByVal Date1 As DateTime) As Integer
        Dim Err As Long
        Dim Buff As String
        Dim BuffSize As Integer
        Dim Datatype As String
        Dim filecount As Integer
        Dim Downloadcount As Integer
        ' This local Integer shadows the OpenMode enum name for the rest of the function.
        Dim OpenMode As Integer
        Dim RecdSpec As String
        Dim StrB As String
        Dim Date2 As String
        Dim FileName As String
        Dim DlgForm As Form2


        Err = AxJVLink1.JVInit("UNKNOWN")

        If Err <> 0 Then
            MsgBox("JVInitエラー。RC=" & Err)
        End If

        ' JVOpenのパラメータ設定
        DataType = "RACE"
        OpenMode = 2

        ButtonJVLink.BackColor = JVLumpOnColor
        ButtonJVLink.Refresh()

        Err = AxJVLink1.JVOpen(DataType, FromTime, OpenMode, Downloadcount, filecount, RecdSpec)
        ' A return of -1 is passed over silently and other negatives are shown. Both fall through
        ' to JVClose at the end.
        If Err < 0 Then
            ' 終了処理
            If Err <> -1 Then MsgBox("JVRTOpenエラー。RC=" & Err)
        ElseIf Downloadcount <> 0 Then

            ' When files must be fetched, Form2 runs the download with the shared control.
            ' Cancelling closes the stream and returns before DRRace.init, so the current races
            ' stay intact.
            If filecount > 0 Then
                'ダイアログの表示
                DlgForm = New Form2
                DlgForm.JVLink = AxJVLink1
                DlgForm.DownloadCount = filecount
                DlgForm.ShowDialog()
                If (DlgForm.DialogResult <> Windows.Forms.DialogResult.OK) Then
                    DlgForm.Dispose()
                    DlgForm = Nothing
                    Err = AxJVLink1.JVClose()
                    ButtonJVLink.BackColor = JVLumpOffColor
                    ButtonJVLink.Refresh()
                    Exit Function
                End If

            End If

            BuffSize = 1500
            ' JVRead writes into this Chr(0)-filled buffer. BuffSize tells it how much room there
            ' is.
            Buff = New String(Chr(0), BuffSize)
            DRRace.init()

            If Downloadcount > 0 Then
                Do
                    Err = AxJVLink1.JVRead(Buff, BuffSize, FileName)

                    Select Case Err
                    Case Is > 0
                        ' The first two characters give the record type and positions 12 to 19
                        ' give the date. For example, an "RA" record for another date is skipped,
                        ' and an "SE" record is skipped whatever its date.
                        StrB = Mid(Buff, 1, 2)
                        Date2 = Mid(Buff, 12, 8)
                        If StrB = "RA" And Date2 = Format(Date1, "yyyyMMdd") Then
                            DRRace.SetData(Buff)
                        End If
                    ' A positive return means a record was read. -1 marks a file change and
                    ' reading continues. 0 means everything has been read, and any other value is
                    ' reported and stops the loop.
                    Case -1
                        ' ファイル切り替わり
                    Case 0
                        ' 全ての読み込み終了
                        Exit Do
                    Case Else
                        MsgBox("JVReadエラー。RC=" & Err)
                        Exit Do
                    End Select
                Loop
            End If
        End If

        ' The dialog is disposed only when it was created, so it is never touched when it was not
        ' shown.
        If Not (DlgForm Is Nothing) Then
            DlgForm.Dispose()
            DlgForm = Nothing
        End If
        ' Closes the stream and turns the lamp off on every path except the cancelled-dialog
        ' return, which does both itself.
        Err = AxJVLink1.JVClose()
        ButtonJVLink.BackColor = JVLumpOffColor
        ButtonJVLink.Refresh()

    End Function

    ''' <summary>
    ''' Opens a real-time JV-Link stream for Spec and key Str1. It returns 0 with the stream left
    ''' open and the lamp on, so the caller must end with JVDClose. On failure it closes the stream
    ''' and returns -1, reporting every error except -1.
    ''' </summary>
    Public Function JVDOpen(ByVal Str1 As String, ByVal Spec As String) As Integer
        '１レースオープン
        Dim Err As Long

        ButtonJVLink.BackColor = JVLumpOnColor
        ButtonJVLink.Refresh()

        Err = AxJVLink1.JVRTOpen(Spec, Str1)

        ' JVOpenのエラー判定
        If Err < 0 Then
            ' 終了処理
            If Err <> -1 Then
                TextBoxMain.AppendText("JVRTOpenエラー。RC=" & Err & vbCrLf)
            End If
            Err = AxJVLink1.JVClose()
            Return -1
        End If

        Return 0

    End Function

    ''' <summary>
    ''' Streams odds for one race under spec "0B30" and routes each record by its first two
    ''' characters into the matching table. The local file name uses the venue name and the upload
    ''' name uses the venue code, each with the bet-kind extension.
    ''' </summary>
    Public Function JVDOdds(ByVal DR As JVFRace, ByVal i As Integer) As Integer
        Dim Str1 As String       '戻り値
        Dim ReadSize As Integer = 99999  'データレングス
        Str1 = New String(Chr(0), ReadSize)
        Dim Err As Long
        Dim FileName As String

        'オッズ情報を取得するルーチン
        If JVDOpen(DR.GetKey(i), "0B30") = 0 Then
            Do
                Err = AxJVLink1.JVRead(Str1, ReadSize, FileName)
                Select Case Err
                    Case Is > 0
                        Select Case Mid(Str1, 1, 2)
                            Case "O1"       '単勝・複勝オッズ
                                DRWak.SetSaveData(Str1, DR.GetSaveFileName(i) & ".wak", DR.GetFtpFileName(i) & ".wak", ModeWak)
                                ' Only the win/place record updates the race's status, so the grid
                                ' and the finish test in Timer1_Tick follow that record type
                                ' alone.
                                DR.SetFileStatus(i, DRWak.GetFileStatus(i))
                            Case "O2"       '馬連オッズ
                                DRUma.SetSaveData(Str1, DR.GetSaveFileName(i) & ".uma", DR.GetFtpFileName(i) & ".uma", ModeUma)
                            Case "O3"       'ワイドオッズ
                                DRWide.SetSaveData(Str1, DR.GetSaveFileName(i) & ".wide", DR.GetFtpFileName(i) & ".wide", ModeWide)
                            Case "O4"       '馬単オッズ
                                DRTan.SetSaveData(Str1, DR.GetSaveFileName(i) & ".tan", DR.GetFtpFileName(i) & ".tan", ModeTan)
                            Case "O5"       '３連複オッズ
                                DRFuk3.SetSaveData(Str1, DR.GetSaveFileName(i) & ".fuk3", DR.GetFtpFileName(i) & ".fuk3", ModeFuk3)
                            Case "O6"       '３連単オッズ
                                DRTan3.SetSaveData(Str1, DR.GetSaveFileName(i) & ".tan3", DR.GetFtpFileName(i) & ".tan3", ModeTan3)
                            Case Else
                        End Select
                    Case -1
                        ' ファイル切り替わり
                    Case 0
                        Exit Do
                    Case Else
                        TextBoxMain.AppendText("JVReadエラー。RC=" & Err & vbCrLf)
                        Exit Do
                End Select
            Loop While True
        End If
        ' Called even when JVDOpen failed, so the lamp is always reset.
        JVDClose()

    End Function

    ''' <summary>
    ''' Keys the stream on the date of race 1, so one open covers every race that day. Only records
    ''' whose first two characters equal Word are stored, each into DP under extension Ext and save
    ''' mode Mode.
    ''' </summary>
    Public Function JVDPay(ByRef DR As JVFRace, ByVal ID As String, ByVal Word As String, ByRef DP As JVFPay, ByVal Ext As String, ByVal Mode As Integer) As Integer

        Dim Err As Long              'JVRead Error戻り値
        Dim Str1 As String             '戻り値
        Dim ReadSize As Integer = 99999      '処理ファイルのレングス
        Str1 = New String(Chr(0), ReadSize) '初期化
        Dim FileName As String          '処理ファイル

        If JVDOpen(DR.GetRaceDate(1), ID) = 0 Then
            'データの処理部分
            Do
                Err = AxJVLink1.JVRead(Str1, ReadSize, FileName)
                Select Case Err
                    Case Is > 0
                        Select Case Mid(Str1, 1, 2)
                            Case Word
                                DP.SetSaveData(Str1, Ext, DR, Mode)
                        End Select
                    Case -1
                        ' ファイル切り替わり
                    Case 0
                        Exit Do
                    Case Else
                        TextBoxMain.AppendText("JVReadエラー。RC=" & Err & vbCrLf)
                        Exit Do
                End Select
            Loop While True
        End If
        JVDClose()

    End Function

    ''' <summary>
    ''' Closes the current stream, logs a negative result, and turns the JV-Link lamp off.
    ''' </summary>
    Public Sub JVDClose()
        Dim Err As Long

        ' JVOpenのエラー判定
        Err = AxJVLink1.JVClose()
        If Err < 0 Then
            ' 終了処理
            TextBoxMain.AppendText("JVRTOpenエラー。RC=" & Err & vbCrLf)
        End If

        ButtonJVLink.BackColor = JVLumpOffColor
        ButtonJVLink.Refresh()

    End Sub

    ''' <summary>
    ''' Checking starts the run. It reloads races, tests the FTP login when FTP is used, starts the
    ''' one-second timer, locks the date, writes the race list, and spreads the first polls over one
    ''' InvMinLong interval. Unchecking stops the timer and unlocks the date.
    ''' </summary>
    Private Sub CheckBoxTimer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBoxTimer.CheckedChanged

        Dim ii As Integer, i As Integer
        Dim sa As Long
        If CheckBoxTimer.Checked = True Then
            '初期化
            TextBoxMain.Text = ""
            ReadDRRace()
            ' = binds tighter than Or, so this reads ModeFtpUp Or (ModeFtpDown = True), which has
            ' the same result for Booleans.
            If ModeFtpUp Or ModeFtpDown = True Then
                If FtpLogin() = True Then
                    FtpLogout()
                Else
                    MsgBox("接続エラー")
                    Exit Sub
                End If
            End If
            CheckBoxTimer.BackColor = Color.Pink
            CheckBoxTimer.Text = "実 行 中"
            Timer1.Enabled = True
            Timer1.Interval = 1000
            DateTimePicker1.Enabled = False
            ButtonCyokuzen.Enabled = True

            '時系列データのフォルダー
            MakeFolder()
            '時系列データを書く部分
            DRRace.FileOutput(SaveFolder & "\" & "RARace.dat")
            If ModeFtpUp Then
                FtpLogin()
                DRRace.FileOutput(LocFolder & "\" & "RARace.dat$")
                FtpCreateFolder()           'サーバーで新しいフォルダーを作成
                FtpChangeFolder()
                FTP.UploadFile(LocFolder & "\" & "RARace.dat$", False)
                FtpLogout()
            End If
            '時間とともにタイマーが更新されるようにする
            Dim Date1 As DateTime = Now
            ' Column 0 is used as scratch space for each race's minutes to post, which the next
            ' two passes read back.
            For ii = 1 To DRRace.GetLineDataMax
                sa = DateAndTime.DateDiff("n", Date1, DRRace.GetRaceTime(ii))
                FGrid.Col = 0
                FGrid.Row = ii
                FGrid.Text = sa
            Next
            Dim DNum As Integer = 1
            ' Races not yet started (minutes ≥ 0) take the earlier slots and past races the later
            ' ones. Slot k is due at Now + InvMinLong*60*k/N seconds. With N = 24 and InvMinLong
            ' 10 the spacing is 25 s, and the last race is due at 600 s.
            For ii = 1 To DRRace.GetLineDataMax
                FGrid.Col = 0
                FGrid.Row = ii
                If CDbl(FGrid.Text) >= 0 Then
                    DRRace.SetNextTime(ii, Now.AddSeconds(InvMinLong * 60 * DNum / DRRace.GetLineDataMax))
                    DNum = DNum + 1
                End If
            Next
            For ii = 1 To DRRace.GetLineDataMax
                FGrid.Col = 0
                FGrid.Row = ii
                If CDbl(FGrid.Text) < 0 Then
                    DRRace.SetNextTime(ii, Now.AddSeconds(InvMinLong * 60 * DNum / DRRace.GetLineDataMax))
                    DNum = DNum + 1
                End If
            Next
            ' Clears the scratch values before FGridShow writes the real status text.
            For i = 1 To DRRace.GetLineDataMax
                FGrid.Col = 0
                FGrid.Row = i
                FGrid.Text = ""
            Next
            ' The first payout poll is in 5 s and the first .sim file sync in 1 s. DownUp then
            ' keeps both schedules going.
            DRPay.SetNextTime(Now.AddSeconds(5))
            SkpaTime = Now.AddSeconds(1)


        Else
            If ModeFtpUp Or ModeFtpDown = True Then
            End If
            CheckBoxTimer.BackColor = System.Drawing.SystemColors.Control
            CheckBoxTimer.Text = "実　行"
            Timer1.Enabled = False
            DateTimePicker1.Enabled = True
            ButtonCyokuzen.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Runs every second. When every race has status 3, or there are no races, it stops the run and
    ''' does a final payout fetch. The grid redraw and odds polling below still run in that same
    ''' tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        'データ状態のチェック
        Dim ii As Integer, iNow As DateTime
        Dim st1 As Integer
        st1 = 0
        '全てのレースが終了してないか調査
        For ii = 1 To DRRace.GetLineDataMax
            If DRRace.GetFileStatus(ii) <> 3 Then
                st1 = 1
            End If
        Next
        If st1 = 0 Then
            ' Unchecking raises CheckedChanged, which resets the checkbox look and controls. The
            ' timer is disabled before the modal MsgBox so that no tick can run while the box is
            ' open.
            CheckBoxTimer.CheckState = Windows.Forms.CheckState.Unchecked
            Timer1.Enabled = False
            DateTimePicker1.Enabled = True
            MsgBox("実行終了")
            DownUp2(DRRace, iNow)
        End If
        iNow = Now
        'フォームに表示
        FGridShow(DRRace, iNow, 1)
        DownUp(DRRace, iNow)

    End Sub

    ''' <summary>
    ''' Final payout pass after every race has finished. It reads HR and TC through JV-Link and
    ''' fetches the pay and tc "#" files for every race under one FTP login. NowTime is not read.
    ''' </summary>
    Public Sub DownUp2(ByVal DR As JVFRace, ByVal NowTime As DateTime)

        Dim ii As Integer
        '払戻し
        If ModeJVD Then
            JVDPay(DR, "0B12", "HR", DRPay, "pay", ModePay)
            JVDPay(DR, "0B14", "TC", DRTc, "tc", ModeTc)
        End If
        'JVDataをordinalftpから
        If ModeFtpDown Then
            FtpLogin()
            For ii = 1 To DR.GetLineDataMax
                JVDPayFromFtp(DR, ii, DRPay, "pay", ModePay)
                JVDPayFromFtp(DR, ii, DRTc, "tc", ModeTc)
            Next
            FtpLogout()
        End If

    End Sub

    ''' <summary>
    ''' Polls each unfinished race whose NextTime has passed, then runs the payout schedule held in
    ''' DRPay, then the 60-second .sim file sync. Each race is rescheduled before its fetch, so a
    ''' slow fetch is not repeated on the next tick.
    ''' </summary>
    Public Sub DownUp(ByVal DR As JVFRace, ByVal NowTime As DateTime)

        Dim ii As Integer, iv As Integer
        For ii = 1 To DR.GetLineDataMax
            iv = DateAndTime.DateDiff("s", NowTime, DR.GetNextTime(ii))
            If iv < 1 And DR.GetFileStatus(ii) <> 3 Then
                DR.SetNextTime(ii)
                ' SetSaveData uploads inside JVDOdds when ModeFtpUp is on, so the session is
                ' opened and moved to the date folder around that call.
                If ModeFtpUp Then
                    FtpLogin()
                    FtpChangeFolder()
                End If
                If ModeJVD Then
                    JVDOdds(DR, ii)
                End If
                If ModeFtpUp Then
                    FtpLogout()
                End If
                If ModeFtpDown Then
                    ' JVDOddsFromFtp logs in and out by itself.
                    JVDOddsFromFtp(DR, ii)
                End If
            End If
        Next

        '払い戻し情報のJVDからの入手
        iv = DateAndTime.DateDiff("s", NowTime, DRPay.GetNextTime)
        ' Payouts are polled every InvMinLong minutes, counted from the moment SetNextTime() runs.
        ' WH is read only here and not in DownUp2.
        If iv < 1 Then
            DRPay.SetNextTime()
            If ModeFtpUp Then
                FtpLogin()
                FtpChangeFolder()
            End If

            '払戻し
            If ModeJVD Then
                JVDPay(DR, "0B12", "HR", DRPay, "pay", ModePay)
                JVDPay(DR, "0B14", "TC", DRTc, "tc", ModeTc)
                JVDPay(DR, "0B11", "WH", DRWh, "wh", ModeWh)
            End If
            If ModeFtpUp Then
                FtpLogout()
            End If
            'JVDataをordinalftpから
            If ModeFtpDown Then
                FtpLogin()
                For ii = 1 To DR.GetLineDataMax
                    JVDPayFromFtp(DR, ii, DRPay, "pay", ModePay)
                    JVDPayFromFtp(DR, ii, DRTc, "tc", ModeTc)
                Next
                FtpLogout()
            End If
        End If
        '処理中ファイルのチェック
        iv = DateAndTime.DateDiff("s", NowTime, SkpaTime)
        ' Text-mode transfer of the shared .sim file. An uploading machine pushes its local copy,
        ' while a download-only machine pulls the server copy into SaveFolder.
        If iv < 1 And (ModeFtpUp Or ModeFtpDown) Then
            FtpLogin()
            FtpChangeFolder()
            FTP.SetBinaryMode(False)
            If ModeFtpUp Then
                FTP.UploadFile(SaveFolder & "\" & yymmddsim)
            Else
                FTP.DownloadFile(yymmddsim, SaveFolder & "\" & yymmddsim)
            End If
            FtpLogout()
            SkpaTime = Now.AddSeconds(60)
        End If

    End Sub

    Private Sub ButtonSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSetting.Click

        Dim SetForm As New Form3
        SetForm.ShowDialog()

    End Sub

    Private Sub ButtonEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEnd.Click

        ' Saves settings before exiting.
        SaveReg()
        Application.Exit()

    End Sub

    ''' <summary>
    ''' Pulls forward every unfinished race that starts within InvMinDiv minutes, including races
    ''' already past post time. They are due 1 s, 2 s, 3 s and so on from now in table order, so
    ''' DownUp fetches one per tick. For example, with InvMinDiv 15, races at 5, 12 and -2 minutes
    ''' get +1, +2 and +3 s.
    ''' </summary>
    Private Sub ButtonCyokuzen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCyokuzen.Click

        Dim ii As Integer
        Dim sa As Long
        Dim iNow As DateTime
        Dim FCheck As Integer
        iNow = Now
        FCheck = 0
        For ii = 1 To DRRace.GetLineDataMax
            sa = DateAndTime.DateDiff("n", iNow, DRRace.GetRaceTime(ii))
            If DRRace.GetFileStatus(ii) <> 3 And sa < InvMinDiv Then
                FCheck = FCheck + 1
                DRRace.SetNextTime(ii, iNow.AddSeconds(FCheck))
            End If
        Next

    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub

    ''' <summary>
    ''' Keyed record table shared by the three subclasses. Arrays run from 0 to Int1, slot 0 is
    ''' unused, and slots 1 to LineDataMax are live. A key joins positions 12 to 21 (date and venue
    ''' code) with 26 to 27 (race number), so records of any type for the same race share a key.
    ''' </summary>
    Public Class JVFormat

        Public LineData() As String
        Public LineDataMax As Integer
        Public Key() As String

        Public Sub New(ByVal Int1 As Integer)
            ReDim LineData(Int1), Key(Int1)
            LineDataMax = 0
        End Sub

        Public Function GetDataKubun(ByVal Int1 As Integer) As String
            ' The single character at position 3 is the code that each subclass's SetFileStatus
            ' maps to a status.
            GetDataKubun = MidB(LineData(Int1), 3, 1)
        End Function

        Public Function GetKey(ByVal Int1 As Integer) As String
            GetKey = Key(Int1)
        End Function

        ''' <summary>
        ''' A linear search returns the matching index. On no match the loop ends with i =
        ''' LineDataMax + 1, for example 4 when three keys are held, and the new key is stored
        ''' there. Past the cutoff date, 0 is returned instead. A key beyond capacity raises
        ''' IndexOutOfRangeException.
        ''' </summary>
        Public Function GetArg(ByVal Buff As String) As Object

            Dim i As Integer
            Dim SrcKey As String
            SrcKey = MidB(Buff, 12, 10) & MidB(Buff, 26, 2)
            For i = 1 To LineDataMax
                If SrcKey = Key(i) Then
                    Return i
                End If
            Next
            If Now > "2024/05/31" Then
                Return 0
            Else
                LineDataMax = i
                Key(LineDataMax) = SrcKey
                Return LineDataMax
            End If

        End Function

        ''' <summary>
        ''' Same lookup-or-append as GetArg but from a ready-made key and without the date test.
        ''' Lookups from FGridShow and SetPayStatus can therefore add empty slots.
        ''' </summary>
        Public Function GetArgFromKey(ByVal TmpKey As String) As Object

            Dim i As Integer
            For i = 1 To LineDataMax
                If TmpKey = Key(i) Then
                    Return i
                End If
            Next
            LineDataMax = i
            Key(LineDataMax) = TmpKey
            Return LineDataMax

        End Function

    End Class

    ''' <summary>
    ''' One record per race, with derived local and FTP file names, post time, next poll time, and
    ''' status per race: 0 none, 1 before race, 2 running, 3 finished.
    ''' </summary>
    Public Class JVFRace

        Inherits JVFormat

        Private SaveFileName(), FtpFileName() As String
        Private RaceTime(), NextTime() As DateTime
        Private FileStatus(), PayStatus() As Integer
        '0:無し
        '1:Rest
        '2:Now
        '3:Finish

        Public Sub New(ByVal Int1 As Integer)
            MyBase.New(Int1)
            ReDim SaveFileName(Int1), FtpFileName(Int1), RaceTime(Int1), NextTime(Int1)
            ReDim FileStatus(Int1), PayStatus(Int1)
        End Sub

        ''' <summary>
        ''' Clears only text and status for live slots. Keys, times and names stay but are hidden by
        ''' LineDataMax = 0 and are rewritten when SetData reuses a slot.
        ''' </summary>
        Public Sub init()

            Dim ii As Integer
            For ii = 1 To GetLineDataMax
                FileStatus(ii) = 0
                PayStatus(ii) = 0
                LineData(ii) = ""
            Next
            LineDataMax = 0

        End Sub

        Public Sub SetNextTime(ByVal Int1 As Integer, ByVal Date1 As DateTime)

            NextTime(Int1) = Date1

        End Sub

        ''' <summary>
        ''' Ma is the number of minutes to post. From 2 minutes past to InvMinDiv - 1 minutes
        ''' before, or 3 or more minutes past, the next poll is InvMinShort seconds away. Otherwise
        ''' it is InvMinLong minutes away, capped at post - InvMinDiv. With 10/15, a race 40 min out
        ''' gets +10 min and one 20 min out gets +5 min.
        ''' </summary>
        Public Sub SetNextTime(ByVal Int1 As Integer)

            Dim Ma As Long = DateAndTime.DateDiff("n", Now, GetRaceTime(Int1))
            If -3 < Ma And Ma < InvMinDiv Then
                NextTime(Int1) = Now.AddSeconds(InvMinShort)
            ElseIf Ma <= -3 Then
                NextTime(Int1) = Now.AddSeconds(InvMinShort)
            ElseIf DateAndTime.DateDiff("n", Now.AddMinutes(InvMinLong), GetRaceTime(Int1).AddMinutes(-1 * InvMinDiv)) > 0 Then
                NextTime(Int1) = Now.AddMinutes(InvMinLong)
            Else
                NextTime(Int1) = GetRaceTime(Int1).AddMinutes(-1 * InvMinDiv)
            End If

        End Sub

        ''' <summary>
        ''' Finds the race by key, adding it when absent, and stores the payout status that
        ''' JVFPay.SetSaveData derived.
        ''' </summary>
        Public Sub SetPayStatus(ByVal Str1 As String, ByVal Int1 As Integer)

            PayStatus(GetArgFromKey(Str1)) = Int1

        End Sub

        Public Function GetPayStatus(ByVal Int1 As Integer) As Object

            Return PayStatus(Int1)

        End Function

        Public Sub SetFileStatus(ByVal int1 As Integer, ByVal Int2 As Integer)

            FileStatus(int1) = Int2

        End Sub

        Public Function GetFileStatus(ByVal Int1 As Integer) As Object

            Return FileStatus(Int1)

        End Function

        Public Function GetNextTime(ByVal Int1 As Integer) As DateTime

            Return NextTime(Int1)

        End Function

        Private Sub SetSaveFileName(ByVal Int1 As Integer)

            ' Venue name from ExCodeToJyo, the 8-character date field, "R" and the race number.
            ' SetFtpFileName builds the same pattern with the two-character venue code.
            SaveFileName(Int1) = GetJyoName(Int1) & MidB(LineData(Int1), 12, 8) & "R" & GetRaceNum(Int1)

        End Sub

        Private Sub SetFtpFileName(ByVal Int1 As Integer)

            FtpFileName(Int1) = GetJyoCode(Int1) & MidB(LineData(Int1), 12, 8) & "R" & GetRaceNum(Int1)

        End Sub

        Public Function GetSaveFileName(ByVal Int1 As Integer) As String

            Return SaveFileName(Int1)

        End Function

        Public Function GetFtpFileName(ByVal Int1 As Integer) As String

            Return FtpFileName(Int1)

        End Function

        Private Sub SetRaceTime(ByVal Int1 As Integer)

            ' Builds "#yyyy/MM/dd hh:mm#" text from the date fields and the post time at positions
            ' 874 to 877. The assignment converts it implicitly to DateTime.
            RaceTime(Int1) = "#" & MidB(LineData(Int1), 12, 4) & "/" & MidB(LineData(Int1), 16, 2) & "/" & MidB(LineData(Int1), 18, 2) & " " & MidB(LineData(Int1), 874, 2) & ":" & MidB(LineData(Int1), 876, 2) & "#"

        End Sub

        Public Function GetRaceTime(ByVal Int1 As Integer) As DateTime

            Return RaceTime(Int1)

        End Function

        ''' <summary>
        ''' The record is stored before the derived setters run because they read LineData(st3). A
        ''' second record with the same key overwrites the first.
        ''' </summary>
        Public Sub SetData(ByVal Str1 As String)

            Dim st3 As Integer
            st3 = GetArg(Str1)
            LineData(st3) = Str1
            SetRaceTime(st3)
            SetSaveFileName(st3)
            SetFtpFileName(st3)

        End Sub

        ''' <summary>
        ''' Print adds no line break, so the line layout of the file comes from the record text
        ''' itself. FileToJVFRace records carry their own CRLF. The function's own value is never
        ''' set, so it returns False.
        ''' </summary>
        Public Function FileOutput(ByVal FileName As String) As Boolean

            Dim FileNo As Integer, ii As Integer
            FileNo = FreeFile()
            FileOpen(FileNo, FileName, OpenMode.Output)
            For ii = 1 To GetLineDataMax()
                Print(FileNo, LineData(ii))
            Next
            FileClose(FileNo)
            Return FileOutput

        End Function

        Public Function GetLineDataMax() As Integer

            Return LineDataMax

        End Function

        Public Function GetJyoCode(ByVal Int1 As Integer) As String

            Return MidB(LineData(Int1), 20, 2)

        End Function

        Public Function GetJyoName(ByVal Int1 As Integer) As String

            Return ExCodeToJyo(GetJyoCode(Int1))

        End Function

        Public Function GetJyoColor(ByVal Int1 As Integer) As System.Drawing.Color

            ' Venues not listed, including unknown codes, fall to white.
            Select Case GetJyoName(Int1)
                '札幌、函館、福島、新潟、東京、中京、京都、阪神、中山、小倉
                Case "札幌" : Return Color.MistyRose
                Case "函館" : Return Color.PeachPuff
                Case "福島" : Return Color.PaleTurquoise
                Case "新潟" : Return Color.LemonChiffon
                Case "東京" : Return Color.Lavender
                Case "中山" : Return Color.Bisque
                Case "中京" : Return Color.Honeydew
                Case "京都" : Return Color.LightCyan
                Case "阪神" : Return Color.Gainsboro
                Case "小倉" : Return Color.Wheat
                Case Else : Return Color.White
            End Select

        End Function

        Public Function GetRaceNum(ByVal Int1 As Integer) As String

            Return MidB(LineData(Int1), 26, 2)

        End Function

        Public Function GetRaceTitle(ByVal Int1 As Integer) As String

            GetRaceTitle = MidB(LineData(Int1), 593, 12)

        End Function

        Public Function GetRaceColor(ByVal Int1 As Integer) As System.Drawing.Color

            Dim tmp2 As Integer
            ' The two characters at position 706 are converted implicitly to Integer, so
            ' non-numeric text raises an error. The listed ranges choose the colour.
            tmp2 = MidB(LineData(Int1), 706, 2)
            Select Case tmp2
                Case 10 To 22 : Return Color.PaleGreen
                Case 23 To 26 : Return Color.Bisque
                Case 27 To 28 : Return Color.Khaki
                Case 29 : Return Color.Bisque
                Case 51 To 59 : Return Color.LightGray
                Case Else : Return Color.White
            End Select

        End Function

        ''' <summary>
        ''' The race's 8-character date field, which JVDPay passes as the stream key.
        ''' </summary>
        Public Function GetRaceDate(ByVal Int1 As Integer) As String

            Return MidB(LineData(Int1), 12, 8)

        End Function

    End Class

    ''' <summary>
    ''' Keeps the latest odds record per race key and a count of the distinct records received, and
    ''' derives a status from each record's code.
    ''' </summary>
    Public Class JVFOdds

        Inherits JVFormat

        Private DataNum() As Integer        'データ数
        Private FileStatus() As Integer

        Public Sub New(ByVal Int1 As Integer)

            MyBase.New(Int1)
            ReDim DataNum(Int1), FileStatus(Int1)

        End Sub

        Public Sub init()

            Dim ii As Integer
            For ii = 1 To LineDataMax
                FileStatus(ii) = 0
                DataNum(ii) = 0
                LineData(ii) = ""
            Next
            LineDataMax = 0

        End Sub

        Private Sub SetFileStatus(ByVal Int1 As Integer)

            ' Codes "1" and "2" map to 1, "3" to 2, and "4" and "5" to 3. Any other code leaves
            ' the previous status in place.
            Select Case GetDataKubun(Int1)
                Case "1" : FileStatus(Int1) = 1       '登録
                Case "2" : FileStatus(Int1) = 1       '停止
                Case "3" : FileStatus(Int1) = 2       '中止
                Case "4" : FileStatus(Int1) = 3       '確定
                Case "5" : FileStatus(Int1) = 3       '変更
            End Select

        End Sub

        Public Function GetFileStatus(ByVal Int1 As Integer) As Object

            Return FileStatus(Int1)

        End Function

        Public Function GetDataNum(ByVal Int1 As Integer) As Integer

            Return DataNum(Int1)

        End Function

        ''' <summary>
        ''' A record equal to the stored one is ignored, so repeated polls returning the same odds
        ''' write nothing and leave the count unchanged. The FTP session must already be in the
        ''' remote date folder. DownUp and CheckBoxTimer move it there.
        ''' </summary>
        Public Sub SetSaveData(ByVal Str1 As String, ByVal FileName As String, ByVal FtpFileName As String, ByVal Mode As Integer)
            Dim Int1 As Integer
            Int1 = GetArg(Str1)
            If Str1 <> LineData(Int1) Then
                LineData(Int1) = Str1
                Select Case Mode
                    Case 1
                        FileAppend(Str1, SaveFolder & "\" & FileName)
                    Case 2
                        FileOutput(Str1, SaveFolder & "\" & FileName)
                    Case Else
                End Select
                If ModeFtpUp = True Then
                    Select Case Mode
                        Case 1
                            FTP.SetBinaryMode(False)
                            ' Mode 1 uploads two copies. The "$" file holds the full appended
                            ' history and the "#" file only this record, matching the suffix
                            ' choice in JVDOddsFromFtp.
                            FileAppend(Str1, LocFolder & "\" & FtpFileName & "$")
                            FTP.UploadFile(LocFolder & "/" & FtpFileName & "$")
                            FileOutput(Str1, LocFolder & "\" & FtpFileName & "#")
                            FTP.UploadFile(LocFolder & "/" & FtpFileName & "#")
                        Case 2
                            FTP.SetBinaryMode(False)
                            FileOutput(Str1, LocFolder & "\" & FtpFileName & "#")
                            FTP.UploadFile(LocFolder & "/" & FtpFileName & "#")
                        Case Else                   'Do not save
                    End Select
                End If
                DataNum(Int1) = DataNum(Int1) + 1
                ' The status is read from LineData(Int1), so it must follow the store above.
                Call SetFileStatus(Int1)            'GetArgの後に！！
            End If
        End Sub

        ''' <summary>
        ''' Append mode creates the file when it is missing. Print writes the text with no added
        ''' line break, and nothing is returned.
        ''' </summary>
        Public Function FileAppend(ByVal StrB As String, ByVal FileName As String) As Boolean

            Dim ff As Integer
            ff = FreeFile()
            FileOpen(ff, FileName, OpenMode.Append)
            Print(ff, StrB)
            FileClose(ff)

        End Function

        ''' <summary>
        ''' Output mode truncates, so the file ends up holding only StrB.
        ''' </summary>
        Public Function FileOutput(ByVal StrB As String, ByVal FileName As String) As Boolean

            Dim ff As Integer
            ff = FreeFile()
            FileOpen(ff, FileName, OpenMode.Output)
            Print(ff, StrB)
            FileClose(ff)

        End Function

    End Class

    ''' <summary>
    ''' Keeps the latest payout record per race key, with file names derived from each record and
    ''' one shared NextTime for the payout schedule.
    ''' </summary>
    Public Class JVFPay

        Inherits JVFormat

        Private SaveFileName() As String
        Private FtpFileName() As String
        Private DataNum() As Integer
        Private NextTime As DateTime
        Private FileStatus() As Integer
        Public Sub New(ByVal Int1 As Integer)

            MyBase.New(Int1)
            ReDim SaveFileName(Int1), FtpFileName(Int1), DataNum(Int1), FileStatus(Int1)

        End Sub

        Public Sub init()

            Dim ii As Integer
            For ii = 1 To LineDataMax
                FileStatus(ii) = 0
                DataNum(ii) = 0
                LineData(ii) = ""
            Next
            LineDataMax = 0

        End Sub

        Private Sub SetFileStatus(ByVal Int1 As Integer)

            ' Codes "1", "2", "9" and "0" mean finished (3). Every other code sets 1.
            Select Case GetDataKubun(Int1)
                Case "1" : FileStatus(Int1) = 3       '登録
                Case "2" : FileStatus(Int1) = 3       '停止
                Case "9" : FileStatus(Int1) = 3       '中止
                Case "0" : FileStatus(Int1) = 3       '確定
                Case Else : FileStatus(Int1) = 1
            End Select

        End Sub

        Public Function GetFileStatus(ByVal Int1 As Integer) As Object

            Return FileStatus(Int1)

        End Function

        Public Function GetDataNum(ByVal Int1 As Integer) As Integer

            Return DataNum(Int1)

        End Function

        Public Function GetNextTime() As DateTime

            Return NextTime

        End Function

        Private Sub SetSaveFileName(ByVal Str1 As String, ByVal Int1 As Integer)

            ' Names come from the record passed in rather than from LineData, so they are rebuilt
            ' on every call, including for duplicates.
            SaveFileName(Int1) = GetJyoName(Str1, Int1) & MidB(Str1, 12, 8) & "R" & MidB(Str1, 26, 2)

        End Sub

        Private Sub SetFtpFileName(ByVal Str1 As String, ByVal Int1 As Integer)

            FtpFileName(Int1) = GetJyoCode(Str1, Int1) & MidB(Str1, 12, 8) & "R" & MidB(Str1, 26, 2)

        End Sub

        Public Function GetSaveFileName(ByVal Int1 As Integer) As String

            GetSaveFileName = SaveFileName(Int1)

        End Function

        Public Function GetFtpFileName(ByVal Int1 As Integer) As String

            Return FtpFileName(Int1)

        End Function

        Public Function GetJyoCode(ByVal Str1 As String, ByVal int1 As Integer) As String

            GetJyoCode = MidB(Str1, 20, 2)

        End Function

        Public Function GetJyoName(ByVal Str1 As String, ByVal Int1 As Integer) As String

            GetJyoName = ExCodeToJyo(GetJyoCode(Str1, Int1))

        End Function

        Public Sub SetNextTime(ByVal Date1 As DateTime)

            NextTime = Date1

        End Sub

        Public Sub SetNextTime()

            ' Schedules the next payout poll InvMinLong minutes from now.
            NextTime = Now.AddMinutes(InvMinLong)

        End Sub

        ''' <summary>
        ''' Same change-only store and write as JVFOdds.SetSaveData, using the record-derived names
        ''' plus "." and FileExt. It then pushes the new status to DR by key, which adds the race to
        ''' DR if it is absent.
        ''' </summary>
        Public Sub SetSaveData(ByVal Str1 As String, ByVal FileExt As String, ByRef DR As JVFRace, ByVal Mode As Integer)

            Dim Int1 As Integer
            Int1 = GetArg(Str1)
            SetSaveFileName(Str1, Int1)
            SetFtpFileName(Str1, Int1)
            If Str1 <> LineData(Int1) Then
                LineData(Int1) = Str1
                Select Case Mode
                    Case 1
                        FileAppend(Str1, SaveFolder & "\" & SaveFileName(Int1) & "." & FileExt)
                    Case 2
                        FileOutput(Str1, SaveFolder & "\" & SaveFileName(Int1) & "." & FileExt)
                End Select
                If ModeFtpUp = True Then
                    Select Case Mode
                        Case 1
                            FTP.SetBinaryMode(False)
                            FileAppend(Str1, LocFolder & "\" & FtpFileName(Int1) & "." & FileExt & "$")
                            FTP.UploadFile(LocFolder & "/" & FtpFileName(Int1) & "." & FileExt & "$")
                            FileOutput(Str1, LocFolder & "\" & FtpFileName(Int1) & "." & FileExt & "#")
                            FTP.UploadFile(LocFolder & "/" & FtpFileName(Int1) & "." & FileExt & "#")
                        Case 2
                            FTP.SetBinaryMode(False)
                            FileOutput(Str1, LocFolder & "\" & FtpFileName(Int1) & "." & FileExt & "#")
                            FTP.UploadFile(LocFolder & "/" & FtpFileName(Int1) & "." & FileExt & "#")
                        Case Else                   'Do not save
                    End Select
                End If
                DataNum(Int1) = DataNum(Int1) + 1
                Call SetFileStatus(Int1)            'GetArgの後に！！
                ' For example, a record with code "0" gives status 3, which becomes that race's
                ' PayStatus in DRRace.
                DR.SetPayStatus(GetKey(Int1), GetFileStatus(Int1))
            End If
        End Sub

        Public Function FileAppend(ByVal StrB As String, ByVal FileName As String) As Boolean

            Dim ff As Integer
            ff = FreeFile()
            FileOpen(ff, FileName, OpenMode.Append)
            Print(ff, StrB)
            FileClose(ff)

        End Function

        Public Function FileOutput(ByVal StrB As String, ByVal FileName As String) As Boolean

            Dim ff As Integer
            ff = FreeFile()
            FileOpen(ff, FileName, OpenMode.Output)
            Print(ff, StrB)
            FileClose(ff)

        End Function

    End Class

End Class
