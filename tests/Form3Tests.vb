''' <summary>The settings dialog (設定), shown as Form1's button shows it.</summary>
Public Class Form3Tests

    ''' <summary>
    ''' Resets every Module1 value that the dialog reads to a known start (client mode unless Mode
    ''' says otherwise), then shows a new Form3, which takes its initial choices from those values.
    ''' </summary>
    Private Function ShownSettings(Optional ByVal Mode As String = "C") As Form3
        NewForm(Today.AddDays(-20))
        RegMode = Mode
        InvMinLong = 10 : InvMinShort = 60 : InvMinDiv = 15
        ModeWak = 1 : ModeUma = 1 : ModeWide = 1 : ModeTan = 1 : ModeFuk3 = 1 : ModeTan3 = 1
        ModePay = 2 : ModeTc = 2 : ModeWh = 2 : ModeSe = 2 : ModeJc = 2
        RegFtpServerNo = 1 : ServerNo = 1 : ModeJVD = True
        Dim F3 As New Form3
        F3.Show()
        Return F3
    End Function

    <Fact>
    Public Sub ApplySetsModule1AndTheChoicesComeBackAtTheNextStart()
        Dim F3 As Form3 = ShownSettings()
        F3.NumericUpDownInvMinLong.Value = 20
        F3.NumericUpDownInvMinDiv.Value = 30
        F3.ListBoxWak.SelectedIndex = 1
        F3.ListBoxWh.SelectedIndex = 0
        F3.ListBoxSe.SelectedIndex = 2
        F3.ListBoxJc.SelectedIndex = 0
        F3.RadioButtonE.Checked = True
        F3.RadioButtonServer3.Checked = True
        F3.RadioButtonFtpDown.Checked = True
        F3.ButtonOk.PerformClick()
        Assert.True(F3.IsDisposed)
        Assert.Equal({20, 30, 2, 1, 3, 1}, {InvMinLong, InvMinDiv, ModeWak, ModeWh, ModeSe, ModeJc})
        Assert.Equal("E:\uma\dat", RegSaveFolder)
        Assert.Equal({3, 3}, {RegFtpServerNo, ServerNo})
        Assert.Equal({True, False, False}, {ModeFtpDown, ModeJVD, ModeFtpUp})

        ' Saved on exit and read back at the next start, from no earlier settings.
        Try
            ' DeleteSetting throws ArgumentException when JVDataDown is not there yet, so the
            ' first run goes on.
            DeleteSetting("JVDataDown")
        Catch ex As ArgumentException
        End Try
        Raise(MyForm, "SaveReg")
        ' Written after SaveReg, so RegFtpPass(3) can only read "changed" if LoadReg takes it from
        ' FtpSetting\RegFtpPass3.
        SaveSetting("JVDataDown", "FtpSetting", "RegFtpPass3", "changed")
        ' Overwritten so that the asserts after LoadReg can pass only on values read back from
        ' storage.
        InvMinLong = 5 : ModeWak = 3 : ModeWh = 2 : ModeSe = 2 : ModeJc = 2 : ModeFtpDown = False
        Raise(MyForm, "LoadReg")
        Assert.Equal({20, 30, 2, 1, 3, 1}, {InvMinLong, InvMinDiv, ModeWak, ModeWh, ModeSe, ModeJc})
        Assert.Equal({3, 3}, {RegFtpServerNo, ServerNo})
        Assert.True(ModeFtpDown)
        Assert.Equal("changed", RegFtpPass(3))

        ' The automatic server choice is kept too.
        F3 = New Form3
        F3.Show()
        F3.RadioButtonServerAuto.Checked = True
        F3.ButtonOk.PerformClick()
        Raise(MyForm, "SaveReg")
        Raise(MyForm, "LoadReg")
        F3 = New Form3
        F3.Show()
        Assert.True(F3.RadioButtonServerAuto.Checked)
        F3.Close()
        ' Removes what this test saved, so later runs start without earlier settings.
        DeleteSetting("JVDataDown")
    End Sub

    <Fact>
    Public Sub CancelDropsTheChanges()
        Dim F3 As Form3 = ShownSettings()
        F3.NumericUpDownInvMinLong.Value = 20
        F3.ListBoxWh.SelectedIndex = 0
        F3.RadioButtonFtpDown.Checked = True
        ' Cancel must leave the values ShownSettings set: InvMinLong 10, ModeWh 2, ModeJVD True.
        F3.ButtonCancel.PerformClick()
        Assert.True(F3.IsDisposed)
        Assert.Equal({10, 2}, {InvMinLong, ModeWh})
        Assert.True(ModeJVD)
    End Sub

    <Fact>
    Public Sub DataSourceSwitchesTheUploadBoxAndTheJvLinkButton()
        Dim F3 As Form3 = ShownSettings()
        Assert.True(F3.ButtonJVLink.Enabled)
        ' The control's own settings screen: the stand-in has none and answers 0, which is not reported.
        F3.ButtonJVLink.PerformClick()
        ' Checked first, so the next line is seen to clear it rather than merely leave it clear.
        F3.CheckBoxModeFtpUp.Checked = True
        F3.RadioButtonFtpDown.Checked = True
        Assert.False(F3.ButtonJVLink.Enabled)
        Assert.False(F3.CheckBoxModeFtpUp.Checked)
        Assert.False(F3.CheckBoxModeFtpUp.Enabled)
        F3.RadioButtonJVD.Checked = True
        Assert.True(F3.ButtonJVLink.Enabled)
        Assert.True(F3.CheckBoxModeFtpUp.Enabled)
        F3.Close()
    End Sub

    <Fact>
    Public Sub ClientModeAfterOkIsAnswered()
        Dim F3 As Form3 = ShownSettings("M")
        AnswerMsgBox()
        ' TabPage4 is selected before its Button1 is clicked; the message box that the click
        ' raises is answered through AnswerMsgBox, set up beforehand.
        F3.TabControl1.SelectedTab = F3.TabPage4
        F3.Button1.PerformClick()
        Assert.Equal("C", RegMode)
        F3.Close()
    End Sub

End Class
