''' <summary>The rules that the jobs rest on: keys, statuses, file modes, schedule, grid and Module1.</summary>
Public Class RuleTests

    Private Shared ReadOnly Day As Date = Today.AddDays(-20)
    Private Shared ReadOnly DayText As String = Format(Day, "yyyyMMdd")

    ''' <summary>
    ''' An O1 record of the given data kind for race 05/11 on Day, ending in CRLF; Pay builds the HR
    ''' record the same way.
    ''' </summary>
    Private Shared Function Odds(ByVal Kubun As String, ByVal Body As String) As String
        Return KeyRecord("O1", Kubun, DayText, "05", "11", Body) & vbCrLf
    End Function

    Private Shared Function Pay(ByVal Kubun As String, ByVal Body As String) As String
        Return KeyRecord("HR", Kubun, DayText, "05", "11", Body) & vbCrLf
    End Function

    <Fact>
    Public Sub KnownKeysAreFoundAndNewOnesRefusedAfterTheDate()
        Dim DR As New Form1.JVFRace(128)
        Dim Race As String = RaRecord(DayText, "05", "11", "1540", "日本ダービー")
        ' GetArg only finds keys and gives 0 before the race key is known; GetArgFromKey hands out
        ' indexes from 1 in order of first sight (05/11 gives 1, 06/01 gives 2) and returns the
        ' same index on a repeat.
        Assert.Equal(0, DR.GetArg(Race))
        Assert.Equal(1, DR.GetArgFromKey(RaceKey(DayText, "05", "11")))
        Assert.Equal(2, DR.GetArgFromKey(RaceKey(DayText, "06", "01")))
        Assert.Equal(1, DR.GetArgFromKey(RaceKey(DayText, "05", "11")))
        Assert.Equal(1, DR.GetArg(Race))
        ' SetData fills index 1 from the RA record: venue 05 gives 東京, and start time 1540 gives
        ' Day at 15:40.
        DR.SetData(Race)
        Assert.Equal({"東京", "11", "日本ダービー", DayText}, {DR.GetJyoName(1), DR.GetRaceNum(1), DR.GetRaceTitle(1), DR.GetRaceDate(1)})
        Assert.Equal(Day.AddHours(15).AddMinutes(40), DR.GetRaceTime(1))
        ' init forgets every key, so the race is unknown again.
        DR.init()
        Assert.Equal(0, DR.GetArg(Race))
    End Sub

    <Fact>
    Public Sub OddsAndPayoutKindsSetTheStatus()
        NewForm(Day)
        Dim DR As New Form1.JVFRace(128)
        Dim DO1 As New Form1.JVFOdds(128)
        Dim DP As New Form1.JVFPay(128)
        DO1.GetArgFromKey(RaceKey(DayText, "05", "11"))
        DP.GetArgFromKey(RaceKey(DayText, "05", "11"))
        ' Data kind against expected file status, in order: kinds 1 and 2 give 1, kind 3 gives 2,
        ' and kinds 4, 7 and 5 give 3.
        For Each Step1 In {Tuple.Create("1", 1), Tuple.Create("2", 1), Tuple.Create("3", 2), Tuple.Create("4", 3), Tuple.Create("7", 3), Tuple.Create("5", 3)}
            DO1.SetSaveData(Odds(Step1.Item1, "odds " & Step1.Item1), "a.wak", "a.wak", 3)
            Assert.Equal(Step1.Item2, DO1.GetFileStatus(1))
        Next
        ' For payouts, kinds 1, 9 and 0 give 3 and kinds 5 and 7 give 1, and DR's pay status
        ' follows DP's file status each time.
        For Each Step1 In {Tuple.Create("1", 3), Tuple.Create("5", 1), Tuple.Create("9", 3), Tuple.Create("7", 1), Tuple.Create("0", 3)}
            DP.SetSaveData(Pay(Step1.Item1, "pay"), "pay", DR, 3)
            Assert.Equal(Step1.Item2, DP.GetFileStatus(1))
            Assert.Equal(Step1.Item2, DR.GetPayStatus(1))
        Next
        ' An identical repeat of the last record is not counted.
        Assert.Equal(6, DO1.GetDataNum(1))
        DO1.SetSaveData(Odds("5", "odds 5"), "a.wak", "a.wak", 3)
        Assert.Equal(6, DO1.GetDataNum(1))
    End Sub

    <Fact>
    Public Sub FileModesAppendOverwriteOrKeepNothing()
        NewForm(Day)
        ' Each mode starts with fresh lists: mode 1 appends, mode 2 keeps only the last record,
        ' and mode 3 writes no file.
        For Mode As Integer = 1 To 3
            Dim DO1 As New Form1.JVFOdds(128)
            Dim DP As New Form1.JVFPay(128)
            DO1.GetArgFromKey(RaceKey(DayText, "05", "11"))
            DP.GetArgFromKey(RaceKey(DayText, "05", "11"))
            For Each Body As String In {"first", "second"}
                DO1.SetSaveData(Odds("1", Body), "m" & Mode & ".wak", "m.wak", Mode)
                DP.SetSaveData(Pay("1", Body), "p" & Mode, New Form1.JVFRace(128), Mode)
            Next
            Dim Expected As String = If(Mode = 1, Odds("1", "first") & Odds("1", "second"), Odds("1", "second"))
            Dim OddsFile As String = Path.Combine(SaveFolder, "m" & Mode & ".wak")
            ' The payout name p1, p2 or p3 becomes an extension after the race's own name, as in
            ' 東京 + DayText + R11.p1.
            Dim PayFile As String = Path.Combine(SaveFolder, "東京" & DayText & "R11.p" & Mode)
            Assert.Equal(Mode <> 3, File.Exists(OddsFile))
            Assert.Equal(Mode <> 3, File.Exists(PayFile))
            If Mode <> 3 Then
                Assert.Equal(Expected, File.ReadAllText(OddsFile, Encoding.Default))
                Assert.Equal(Expected.Replace("O1", "HR"), File.ReadAllText(PayFile, Encoding.Default))
            End If
        Next
    End Sub

    <Fact>
    Public Sub NextFetchFollowsInvMinDivAndInvMinLong()
        InvMinLong = 10 : InvMinDiv = 15 : InvMinShort = 60
        Dim DR As New Form1.JVFRace(128)
        ' Starts in minutes from now; the asserts fit next fetch = the earlier of now + InvMinLong
        ' and start − InvMinDiv, or now + InvMinShort seconds once that is past: +40 gives now +
        ' 10 min, +20 gives start − 15 (5 min away), and +10, −2 and −5 give now + 60 s.
        Dim Starts() As Integer = {40, 20, 10, -2, -5}
        For i As Integer = 0 To Starts.Length - 1
            Dim T As Date = Now.AddMinutes(Starts(i))
            Dim Race As String = RaRecord(Format(T, "yyyyMMdd"), "05", Format(i + 1, "00"), Format(T, "HHmm"), "")
            AddRace(DR, Race)
            DR.SetNextTime(i + 1)
        Next
        Assert.InRange((DR.GetNextTime(1) - Now).TotalMinutes, 9.9, 10)
        Assert.Equal(DR.GetRaceTime(2).AddMinutes(-15), DR.GetNextTime(2))
        For i As Integer = 3 To 5
            Assert.InRange((DR.GetNextTime(i) - Now).TotalSeconds, 59, 60)
        Next
    End Sub

    <Fact>
    Public Sub GridShowsCountdownStatusAndCountColours()
        Dim F As Form1 = NewForm(Day)
        InvMinLong = 10 : ModeWak = 1
        Dim T0 As Date = Day.AddHours(10)
        ' Minutes after T0 (10:00 on Day) and file statuses for races 01 to 06; race 1's next
        ' fetch is T0 + 120 s, and every other race's is T0.
        Dim Starts() As Integer = {95, 10, -5, 0, 30, 30}
        Dim Status() As Integer = {1, 1, 1, 2, 3, 0}
        For i As Integer = 0 To 5
            AddRace(F.DRRace, RaRecord(DayText, "05", Format(i + 1, "00"), Format(T0.AddMinutes(Starts(i)), "HHmm"), ""))
            F.DRRace.SetFileStatus(i + 1, Status(i))
            F.DRRace.SetNextTime(i + 1, T0.AddSeconds(If(i = 0, 120, 0)))
        Next
        F.FGridInitShow(F.DRRace)
        F.FGridShow(F.DRRace, T0, 1)
        Dim Cell = Function(Row As Integer, Col As Integer)
                       F.FGrid.Row = Row : F.FGrid.Col = Col
                       Return Tuple.Create(F.FGrid.Text, F.FGrid.CellBackColor)
                   End Function
        ' Column 0: a start 95 min ahead shows 01:35前 on light gray, 10 min ahead shows pink;
        ' races started or starting now with status 1 or 2 show Race on hot pink, status 3 shows
        ' 確定 on orange, and status 0 is blank.
        Assert.Equal(Tuple.Create("01:35前", Color.LightGray), Cell(1, 0))
        Assert.Equal(Tuple.Create("00:10前", Color.Pink), Cell(2, 0))
        Assert.Equal(Tuple.Create("Race", Color.HotPink), Cell(3, 0))
        Assert.Equal(Tuple.Create("Race", Color.HotPink), Cell(4, 0))
        Assert.Equal(Tuple.Create("確定", Color.Orange), Cell(5, 0))
        Assert.Equal(Tuple.Create("", Color.LightGray), Cell(6, 0))
        ' Column 4: 120 s to the next fetch shows 120 on light red, a fetch due now shows Down on
        ' pale green, and status 3 shows 停止 on moccasin; column 5 holds the Wak count.
        Assert.Equal(Tuple.Create("120", Color.FromArgb(255, 131, 131)), Cell(1, 4))
        Assert.Equal(Tuple.Create("Down", Color.PaleGreen), Cell(2, 4))
        Assert.Equal(Tuple.Create("停止", Color.Moccasin), Cell(5, 4))
        Assert.Equal(Tuple.Create("0", Color.Gray), Cell(1, 5))
        Assert.Equal(Tuple.Create("東京", Color.Lavender), Cell(1, 1))
        Assert.Equal(Tuple.Create("01", Color.PaleGreen), Cell(1, 2))
        ' A new count shows pink once, then the mode's colour.
        F.DRWak.SetSaveData(KeyRecord("O1", "1", DayText, "05", "01", "odds"), "a.wak", "a.wak", 3)
        F.FGridShow(F.DRRace, T0, 1)
        Assert.Equal(Tuple.Create("1", Color.Pink), Cell(1, 5))
        F.FGridShow(F.DRRace, T0, 1)
        Assert.Equal(Tuple.Create("1", Color.SkyBlue), Cell(1, 5))
    End Sub

    <Fact>
    Public Sub Module1Helpers()
        ' Mode 1 to 4 give sky blue, steel blue, dark gray and no colour; an empty text with count
        ' 0 gives gray, and "05" with 5 gives pink.
        Assert.Equal(Color.Gray, FGridColorSet("", 0, 1))
        Assert.Equal({Color.SkyBlue, Color.SteelBlue, Color.DarkGray, Color.Empty}, {1, 2, 3, 4}.Select(Function(M) FGridColorSet("7", 7, M)).ToArray())
        Assert.Equal(Color.Pink, FGridColorSet("05", 5, 1))

        ' MidB counts bytes, two for each kanji here: 京 is bytes 3 and 4 of 東京AB; a length past
        ' the end is cut short, and a start past the end gives an empty string.
        Assert.Equal("京", MidB("東京AB", 3, 2))
        Assert.Equal("AB", MidB("東京AB", 5))
        Assert.Equal("B", MidB("東京AB", 6, 9))
        Assert.Equal("", MidB("東京AB", 7, 1))
        Assert.Equal("", MidB("", 1, 1))

        ' Code 68 maps to "UAE " with a trailing space, and ExJyoToCode needs that space: "UAE"
        ' without it gives Nothing, as does the unknown code 99.
        Assert.Equal({"東京", "UAE ", Nothing}, {"05", "68", "99"}.Select(Function(C) ExCodeToJyo(C)).ToArray())
        Assert.Equal({"01", "07", "68", Nothing}, {"札幌", "中京", "UAE ", "UAE"}.Select(Function(N) ExJyoToCode(N)).ToArray())

        Dim F As New Form1
        ' CommandCheck accepts, as text, the sum of the eight digits of today's yyyyMMdd; one
        ' more, or an empty string, is refused.
        Dim Sum As Integer = Format(Now, "yyyyMMdd").Sum(Function(C) Val(C))
        Assert.True(F.CommandCheck(CStr(Sum)))
        Assert.False(F.CommandCheck(CStr(Sum + 1)))
        Assert.False(F.CommandCheck(""))
    End Sub

End Class
