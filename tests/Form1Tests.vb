''' <summary>
''' Checks two things Form1 shows: after FGridInitShow and FGridShow, row 1 of the grid holds the
''' race's venue name, race number, start time and title; and setting the date picker to the test's
''' fixed early date, with the message box answered, switches RegMode to "M".
''' </summary>
Public Class Form1Tests

    Private Shared ReadOnly Day As Date = Today.AddDays(-20)
    Private Shared ReadOnly DayText As String = Format(Day, "yyyyMMdd")

    <Fact>
    Public Sub RaceListShowsVenueNumberAndTitle()
        Dim F As Form1 = NewForm(Day)
        AddRace(F.DRRace, RaRecord(DayText, "05", "11", "1540", "日本ダービー"))
        F.FGridInitShow(F.DRRace)
        F.FGridShow(F.DRRace, Now, 0)
        F.FGrid.Row = 1
        F.FGrid.Col = 1 : Assert.Equal("東京", F.FGrid.Text)
        F.FGrid.Col = 2 : Assert.Equal("11", F.FGrid.Text)
        ' The record's 1540 is shown as 15:40.
        F.FGrid.Col = 3 : Assert.Equal("15:40", F.FGrid.Text)
        F.FGrid.Col = 13 : Assert.Equal("日本ダービー", F.FGrid.Text)
        ' Rows counts row 0 too, so 2 means exactly one race row.
        Assert.Equal(2, F.FGrid.Rows)
    End Sub

    <Fact>
    Public Sub PickingTheAdminDateSwitchesToAdminMode()
        Dim F As Form1 = NewForm(Day)
        AnswerMsgBox()
        F.DateTimePicker1.Value = #1/1/2001#
        Assert.Equal("M", RegMode)
    End Sub

End Class
