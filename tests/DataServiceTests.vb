''' <summary>
''' The jobs that go through the data-service control: race list, download dialog, odds and
''' payouts. The stand-in serves the records written into JVLINK_DATA.
''' </summary>
Public Class DataServiceTests

    ''' <summary>
    ''' Today minus 20 days, fixed when the class is first used; DayText, its yyyyMMdd form, is the
    ''' date field of every record and key built in these tests.
    ''' </summary>
    Private Shared ReadOnly Day As Date = Today.AddDays(-20)
    Private Shared ReadOnly DayText As String = Format(Day, "yyyyMMdd")

    ''' <summary>
    ''' Gives a form whose DRRace holds one race at index 1 (venue 05, race 11, 15:40), drawn in the
    ''' grid, so the download, odds and payout tests share one start.
    ''' </summary>
    Private Function FormWithRace() As Form1
        Dim F As Form1 = NewForm(Day)
        AddRace(F.DRRace, RaRecord(DayText, "05", "11", "1540", "日本ダービー"))
        F.FGridInitShow(F.DRRace)
        ' As after the run's start, which schedules every race before the timer's first redraw.
        InvMinLong = 10
        F.DRRace.SetNextTime(1, Now.AddMinutes(5))
        ' The timer's redraw registers the race's key in every odds and payout list.
        F.FGridShow(F.DRRace, Now, 1)
        Return F
    End Function

    <Fact>
    Public Sub RaceListKeepsOnlyThePickedDaysRaRecords()
        Dim F As Form1 = NewForm(Day)
        Dim Wanted As String = RaRecord(DayText, "05", "11", "1540", "日本ダービー")
        ' Served in order: the RA record for Day, an RA record for the next day, and an SE7
        ' record; the asserts require that only the first ends up in DRRace.
        ServeRecords("RACE.txt", Wanted, RaRecord(Format(Day.AddDays(1), "yyyyMMdd"), "06", "01", "1000", "新馬"), Rec(1, "SE7", 12, DayText & "0501011101"))
        F.JVDRace(Day)
        ' GetArg refuses new keys after its date, so SetData stores the record at index 0.
        Assert.Equal(0, F.DRRace.GetLineDataMax)
        Assert.Equal(Wanted & vbCrLf, F.DRRace.LineData(0))
        ' 0 shows that JVDRace closed the control: in the AxJVLink class, only JVClose puts
        ' FilesIn back to 0 after JVOpen set it to 1.
        Assert.Equal(0, F.AxJVLink1.JVStatus())
    End Sub

    <Fact>
    Public Sub CancelledDownloadLeavesTheRaceList()
        Dim F As Form1 = FormWithRace()
        ServeRecords("RACE.txt", RaRecord(DayText, "06", "01", "1000", "新馬"))
        ' Its ticks run only while JVDRace keeps messages flowing with Form2 open; once Form2 is
        ' found, the handler stops itself and clicks Cancel, and Form2's Cancel handler calls
        ' JVCancel and closes with Cancel.
        Dim Clicker As New Timer With {.Interval = 50}
        AddHandler Clicker.Tick, Sub()
                                     Dim Dlg As Form2 = Application.OpenForms.OfType(Of Form2).FirstOrDefault()
                                     If Dlg IsNot Nothing Then
                                         Clicker.Stop()
                                         Dlg.ButtonCancel.PerformClick()
                                     End If
                                 End Sub
        Clicker.Start()
        F.JVDRace(Day)
        Assert.False(Clicker.Enabled)
        Assert.Equal(1, F.DRRace.GetLineDataMax)
        Assert.Equal("東京", F.DRRace.GetJyoName(1))
        Dim Buff As String = "", Size As Integer, Name As String = ""
        ' 0 because the queued records are gone: JVCancel and JVClose both set them to Nothing,
        ' and JVRead then returns 0.
        Assert.Equal(0, F.AxJVLink1.JVRead(Buff, Size, Name))
    End Sub

    <Fact>
    Public Sub OddsAreRoutedIntoTheirListsAndFiles()
        Dim F As Form1 = FormWithRace()
        Dim Key As String = RaceKey(DayText, "05", "11")
        ' O1 to O7, each of data kind 3 for race 05/11; JVRTOpen reads <dataspec>_<key>.txt, so
        ' the file name holds the dataspec 0B30 and the race key.
        Dim Odds() As String = {"O1", "O2", "O3", "O4", "O5", "O6", "O7"}.Select(Function(Spec) KeyRecord(Spec, "3", DayText, "05", "11", Spec & " odds")).ToArray()
        ServeRecords("0B30_" & Key & ".txt", Odds)
        ModeWak = 1 : ModeUma = 2 : ModeWide = 1 : ModeTan = 2 : ModeFuk3 = 3 : ModeTan3 = 1
        F.JVDOdds(F.DRRace, 1)
        ' Lists, Exts and Odds pair by index: O1 goes to DRWak and .wak, and so on through O6 to
        ' DRTan3 and .tan3; O7 is served but not checked.
        Dim Lists() As Form1.JVFOdds = {F.DRWak, F.DRUma, F.DRWide, F.DRTan, F.DRFuk3, F.DRTan3}
        Dim Exts() As String = {"wak", "uma", "wide", "tan", "fuk3", "tan3"}
        For i As Integer = 0 To 5
            Assert.Equal(Odds(i) & vbCrLf, Lists(i).LineData(1))
            Assert.Equal(1, Lists(i).GetDataNum(1))
            Dim Saved As String = Path.Combine(SaveFolder, "東京" & DayText & "R11." & Exts(i))
            ' Index 4 is Fuk3, whose mode 3 keeps no file; each other list writes a file such as
            ' 東京 + DayText + R11.wak in SaveFolder.
            Assert.Equal(i <> 4, File.Exists(Saved))
            If i <> 4 Then Assert.Equal(Odds(i) & vbCrLf, File.ReadAllText(Saved, Encoding.Default))
        Next
        ' O1's data kind 3 sets the race to "Now".
        Assert.Equal(2, F.DRRace.GetFileStatus(1))
    End Sub

    <Fact>
    Public Sub PayoutsAreStoredAndMarkTheRace()
        Dim F As Form1 = FormWithRace()
        Dim Pay As String = KeyRecord("HR", "1", DayText, "05", "11", "payout")
        ' The file name carries DayText as the JVRTOpen key; a WH record comes before the HR one,
        ' and only the HR text must reach the .pay file.
        ServeRecords("0B12_" & DayText & ".txt", KeyRecord("WH", "1", DayText, "05", "11", "weights"), Pay)
        ModePay = 2
        F.JVDPay(F.DRRace, "0B12", "HR", F.DRPay, "pay", ModePay)
        Assert.Equal(Pay & vbCrLf, File.ReadAllText(Path.Combine(SaveFolder, "東京" & DayText & "R11.pay"), Encoding.Default))
        Assert.Equal(1, F.DRPay.GetDataNum(1))
        ' 3 is the pay status that HR kind 1 gives, as RuleTests also expects.
        Assert.Equal(3, F.DRRace.GetPayStatus(1))
    End Sub

End Class
