''' <summary>
''' The run (実行), 直前, 終了 and closing jobs of Form1, on a day whose race list stays as it is:
''' ReadDRRace reloads only within two weeks of today.
''' </summary>
Public Class RunTests

    Private Shared ReadOnly Day As Date = Today.AddDays(-20)
    Private Shared ReadOnly DayText As String = Format(Day, "yyyyMMdd")
    Private Shared ReadOnly Tomorrow As String = Format(Today.AddDays(1), "yyyyMMdd")

    <Fact>
    Public Sub RunSchedulesFetchesDueOddsAndStops()
        Dim F As Form1 = NewForm(Day)
        InvMinLong = 10 : InvMinDiv = 15 : InvMinShort = 60 : ModeWak = 1
        AddRace(F.DRRace, RaRecord(DayText, "05", "11", "1540", "日本ダービー"))
        AddRace(F.DRRace, RaRecord(DayText, "06", "01", "1000", "新馬"))
        AddRace(F.DRRace, RaRecord(Tomorrow, "08", "12", "1630", "京都記念"))
        F.FGridInitShow(F.DRRace)
        F.FGridShow(F.DRRace, F.DateTimePicker1.Value, 0)
        ModeJVD = True
        Dim O1 As String = KeyRecord("O1", "1", DayText, "05", "11", "win odds")
        ServeRecords("0B30_" & RaceKey(DayText, "05", "11") & ".txt", O1)
        Try
            Dim Start As Date = Now
            F.CheckBoxTimer.Checked = True
            Assert.True(F.Timer1.Enabled)
            Assert.Equal(F.DRRace.LineData(1) & F.DRRace.LineData(2) & F.DRRace.LineData(3), File.ReadAllText(Path.Combine(SaveFolder, "RARace.dat"), Encoding.Default))
            ' The race still to come takes the first of three slots over InvMinLong, the past races the rest.
            Assert.InRange((F.DRRace.GetNextTime(3) - Start).TotalSeconds, 199, 202)
            Assert.InRange((F.DRRace.GetNextTime(1) - Start).TotalSeconds, 399, 402)
            Assert.InRange((F.DRRace.GetNextTime(2) - Start).TotalSeconds, 599, 602)
            F.FGrid.Row = 1 : F.FGrid.Col = 0
            Assert.Equal("", F.FGrid.Text)

            ' One tick, with race 1 due. The .sim exchange with the server is not due yet.
            F.DRRace.SetNextTime(1, Now.AddSeconds(-1))
            SkpaTime = Now.AddMinutes(1)
            Raise(F, "Timer1_Tick")
            Assert.Equal(O1 & vbCrLf, File.ReadAllText(Path.Combine(SaveFolder, "東京" & DayText & "R11.wak"), Encoding.Default))
            Assert.Equal(1, F.DRWak.GetDataNum(1))
            Assert.Equal(0, F.DRWak.GetDataNum(2))
            Assert.Equal(1, F.DRRace.GetFileStatus(1))
            Assert.InRange((F.DRRace.GetNextTime(1) - Now).TotalSeconds, 55, 61)

            ' 直前: the races that start within InvMinDiv minutes come on the next ticks.
            Raise(F, "ButtonCyokuzen_Click")
            Assert.InRange((F.DRRace.GetNextTime(1) - Now).TotalSeconds, 0, 2)
            Assert.InRange((F.DRRace.GetNextTime(2) - Now).TotalSeconds, 1, 3)
            Assert.True((F.DRRace.GetNextTime(3) - Now).TotalSeconds > 100)
        Finally
            F.CheckBoxTimer.Checked = False
        End Try
        Assert.False(F.Timer1.Enabled)
        Assert.True(F.DateTimePicker1.Enabled)
        Assert.False(F.ButtonCyokuzen.Enabled)
    End Sub

    <Fact>
    Public Sub LastTickStopsWithAFinalPayoutPass()
        Dim F As Form1 = NewForm(Day)
        AddRace(F.DRRace, RaRecord(DayText, "05", "11", "1540", "日本ダービー"))
        F.FGridInitShow(F.DRRace)
        F.FGridShow(F.DRRace, F.DateTimePicker1.Value, 0)
        ModeJVD = True : ModePay = 2
        Dim HR As String = KeyRecord("HR", "1", DayText, "05", "11", "payout")
        ServeRecords("0B12_" & DayText & ".txt", HR)
        Try
            F.CheckBoxTimer.Checked = True
            ' An earlier tick's redraw, then the race is final.
            F.FGridShow(F.DRRace, Now, 1)
            F.DRRace.SetFileStatus(1, 3)
            SkpaTime = Now.AddMinutes(1)
            AnswerMsgBox()
            Raise(F, "Timer1_Tick")
            Assert.False(F.CheckBoxTimer.Checked)
            Assert.False(F.Timer1.Enabled)
            Assert.Equal(HR & vbCrLf, File.ReadAllText(Path.Combine(SaveFolder, "東京" & DayText & "R11.pay"), Encoding.Default))
            Assert.Equal(3, F.DRRace.GetPayStatus(1))
        Finally
            F.CheckBoxTimer.Checked = False
        End Try
    End Sub

    <Fact>
    Public Sub ClosingDeletesWorkFilesAndSavesSettings()
        Dim F As Form1 = NewForm(Day)
        For Each Name As String In {"a.wak$", "a.wak#", "東京" & DayText & "R11.wak"}
            File.WriteAllText(Path.Combine(SaveFolder, Name), "x")
        Next
        InvMinDiv = 25
        Raise(F, "Form1_Closed")
        Assert.Equal({"東京" & DayText & "R11.wak"}, Directory.GetFiles(SaveFolder).Select(Function(N) Path.GetFileName(N)).ToArray())
        Assert.Equal("25", GetSetting("JVDataDown", "TimeInterval", "InvMinDiv"))
    End Sub

End Class
