''' <summary>
''' Form3 is a settings dialog that copies shared global settings into its controls on load and
''' writes them back only when OK is pressed. Cancel just closes, but some globals change before
''' that: Button1 sets RegMode, and the server radio buttons and the server test set ServerNo. The
''' FTP fields show the RegFtp arrays at index ServerNo, refilled through SubRadioButtonServer
''' whenever a server radio button changes. The server test sets ServerNo to 1 through 5 in turn
''' before the Module1 FTP login, folder change and logout calls, and colours each result box.
''' </summary>
Public Class Form3

    Private Sub BtnSaveFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveFolder.Click
        ' The dialog opens at the current save folder; the chosen path only reaches RegSaveFolder
        ' through ButtonOk, and only in admin mode.
        FolderBrowserDialog1.SelectedPath = RegSaveFolder
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBoxSaveFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NumericUpDownInvMinLong.Text = InvMinLong
        NumericUpDownInvMinShort.Text = InvMinShort
        NumericUpDownInvMinDiv.Text = InvMinDiv
        TextBoxSaveFolder.Text = RegSaveFolder

        ' At most one drive letter matches, so any other value leaves the drive radio buttons as
        ' they are.
        If RegSaveFolderButton = "C" Then RadioButtonC.Checked = True
        If RegSaveFolderButton = "D" Then RadioButtonD.Checked = True
        If RegSaveFolderButton = "E" Then RadioButtonE.Checked = True
        If RegSaveFolderButton = "F" Then RadioButtonF.Checked = True

        ' Mode "M" shows the admin panel and the save folder group; in any other mode, ButtonOk
        ' ignores the save folder text box.
        If RegMode = "M" Then
            Panel4.Visible = True
            TabPage4.Text = "管理者設定"
            GroupBox3.Visible = True
        Else
            Panel4.Visible = False
            GroupBox3.Visible = False
        End If

        ' The Mode values are 1-based and list indexes are 0-based, so ModeWak = 1 selects the
        ' first entry and 0 gives -1, no selection; a value above the item count makes
        ' SelectedIndex throw.
        ListBoxWak.SelectedIndex = ModeWak - 1
        ListBoxUma.SelectedIndex = ModeUma - 1
        ListBoxWide.SelectedIndex = ModeWide - 1
        ListBoxTan.SelectedIndex = ModeTan - 1
        ListBoxFuk3.SelectedIndex = ModeFuk3 - 1
        ListBoxTan3.SelectedIndex = ModeTan3 - 1
        ListBoxPay.SelectedIndex = ModePay - 1
        ListBoxTc.SelectedIndex = ModeTc - 1
        ListBoxWh.SelectedIndex = ModeWh - 1
        ListBoxSe.SelectedIndex = ModeSe - 1
        ListBoxJc.SelectedIndex = ModeJc - 1

        TextBoxSaveFolder.Text = RegSaveFolder
        TextBoxLocFolder.Text = RegLocFolder

        ' Checking a server radio button runs its CheckedChanged handler, which calls
        ' SubRadioButtonServer and sets ServerNo; any other value checks nothing.
        Select Case RegFtpServerNo
            Case Is = "0"
                RadioButtonServerAuto.Checked = True
            Case Is = "1"
                RadioButtonServer1.Checked = True
            Case Is = "2"
                RadioButtonServer2.Checked = True
            Case Is = "3"
                RadioButtonServer3.Checked = True
            Case Is = "4"
                RadioButtonServer4.Checked = True
            Case Is = "5"
                RadioButtonServer5.Checked = True
        End Select


        ' These assignments refill the FTP boxes from the current ServerNo, so they are filled
        ' even when no radio handler ran.
        TextBoxFtpFolder.Text = RegFtpFolder(ServerNo)
        TextBoxDomain.Text = RegFtpDomain(ServerNo)
        TextBoxPort.Text = RegFtpPort(ServerNo)
        TextBoxUser.Text = RegFtpUser(ServerNo)
        TextBoxPass.Text = RegFtpPass(ServerNo)

        CheckBoxModeFtpUp.Checked = ModeFtpUp
        RadioButtonFtpDown.Checked = ModeFtpDown
        RadioButtonJVD.Checked = ModeJVD

        ' FTP download mode disables the upload checkbox, matching what
        ' RadioButtonJVD_CheckedChanged does when the option changes.
        If RadioButtonFtpDown.Checked Then CheckBoxModeFtpUp.Enabled = False
    End Sub

    Private Sub ButtonOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOk.Click

        ' The NumericUpDown Text strings are converted on assignment to the InvMin globals.
        InvMinLong = NumericUpDownInvMinLong.Text
        InvMinShort = NumericUpDownInvMinShort.Text
        InvMinDiv = NumericUpDownInvMinDiv.Text

        ' Each drive letter maps to a fixed path, and the letter is stored so Form3_Load can check
        ' the same radio button next time; if none is checked, both globals keep their values.
        If RadioButtonC.Checked Then
            RegSaveFolder = "C:\uma\dat"
            RegSaveFolderButton = "C"
        ElseIf RadioButtonD.Checked Then
            RegSaveFolder = "D:\uma\dat"
            RegSaveFolderButton = "D"
        ElseIf RadioButtonE.Checked Then
            RegSaveFolder = "E:\uma\dat"
            RegSaveFolderButton = "E"
        ElseIf RadioButtonF.Checked Then
            RegSaveFolder = "F:\uma\dat"
            RegSaveFolderButton = "F"
        End If

        ' In admin mode the text box, which the drive radio handlers prefill, overrides the fixed
        ' path, so a folder picked with the browse button is what gets saved.
        If RegMode = "M" Then
            RegSaveFolder = TextBoxSaveFolder.Text
        End If

        ' A list with no selection has index -1, which is saved as 0.
        ModeWak = ListBoxWak.SelectedIndex + 1
        ModeUma = ListBoxUma.SelectedIndex + 1
        ModeWide = ListBoxWide.SelectedIndex + 1
        ModeTan = ListBoxTan.SelectedIndex + 1
        ModeFuk3 = ListBoxFuk3.SelectedIndex + 1
        ModeTan3 = ListBoxTan3.SelectedIndex + 1
        ModePay = ListBoxPay.SelectedIndex + 1
        ModeTc = ListBoxTc.SelectedIndex + 1
        ModeWh = ListBoxWh.SelectedIndex + 1
        ModeSe = ListBoxSe.SelectedIndex + 1
        ModeJc = ListBoxJc.SelectedIndex + 1

        ' Auto saves server number 0 but leaves ServerNo at whatever the last radio change or
        ' server test set.
        If RadioButtonServerAuto.Checked = True Then
            RegFtpServerNo = 0
        ElseIf RadioButtonServer1.Checked = True Then
            RegFtpServerNo = 1
            ServerNo = 1
        ElseIf RadioButtonServer2.Checked = True Then
            RegFtpServerNo = 2
            ServerNo = 2
        ElseIf RadioButtonServer3.Checked = True Then
            RegFtpServerNo = 3
            ServerNo = 3
        ElseIf RadioButtonServer4.Checked = True Then
            RegFtpServerNo = 4
            ServerNo = 4
        ElseIf RadioButtonServer5.Checked = True Then
            RegFtpServerNo = 5
            ServerNo = 5
        End If

        ModeFtpUp = CheckBoxModeFtpUp.Checked
        ModeFtpDown = RadioButtonFtpDown.Checked
        ModeJVD = RadioButtonJVD.Checked

        ' Download mode and upload are kept exclusive here, even if the checkbox was left ticked.
        If ModeFtpDown Then ModeFtpUp = False

        ' The local folder is saved in every mode, unlike the save folder.
        RegLocFolder = TextBoxLocFolder.Text

        Me.Close()
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Edits in the controls are dropped, but RegMode from Button1 and ServerNo from radio
        ' clicks or the server test are already set.
        Me.Close()
    End Sub

    Private Sub ButtonFtpTmpFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonFtpTmpFolder.Click
        FolderBrowserDialog1.SelectedPath = RegLocFolder
        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBoxLocFolder.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub ButtonServerTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonServerTest.Click
        ' All five result boxes are reset and repainted before the tests start, because the tests
        ' run one after another on the UI thread and the form cannot repaint between them.
        TextBox1.BackColor = System.Drawing.Color.MidnightBlue
        TextBox2.BackColor = System.Drawing.Color.MidnightBlue
        TextBox3.BackColor = System.Drawing.Color.MidnightBlue
        TextBox4.BackColor = System.Drawing.Color.MidnightBlue
        TextBox5.BackColor = System.Drawing.Color.MidnightBlue

        TextBox1.Text = ""
        TextBox2.Text = ""
        TextBox3.Text = ""
        TextBox4.Text = ""
        TextBox5.Text = ""

        Me.TabPage3.Refresh()

        ' FtpSubFolder is built from the main form's date picker as "/Ftp" followed by the date in
        ' yyyyMMdd form.
        FtpSubFolder = "/Ftp" & Format(MyForm.DateTimePicker1.Value, "yyyyMMdd")

        ' The tests run in order 1 to 5, so ServerNo is 5 when this handler returns, whatever
        ' server was selected.
        ServerTest(1, "Server1 : ", TextBox1)
        ServerTest(2, "Server2 : ", TextBox2)
        ServerTest(3, "Server3 : ", TextBox3)
        ServerTest(4, "Server4 : ", TextBox4)
        ServerTest(5, "Server5 : ", TextBox5)
    End Sub


    Private Function ServerTest(ByVal Int1 As Integer, _
                                ByVal Str1 As String, _
                                ByVal TextBox As TextBox) As Boolean

        Dim Retuser As Boolean = False

        ' ServerNo is set before the Module1 calls and stays at Int1 after this function returns.
        ServerNo = Int1
        TextBox.Text = Str1 & "接続テスト中…"
        ' The refresh shows the in-progress text before the blocking login call.
        Me.TabPage3.Refresh()

        If Module1.FtpLogin Then
            TextBox.Text = Str1 & "接続成功"
            ' A login that succeeds but fails the folder change keeps the box blue, with the
            ' not-ready text appended.
            If Module1.FtpChangeFolder Then
                TextBox.AppendText("  準備ＯＫ")
                Retuser = True
            Else
                TextBox.AppendText("  準備できていません")
            End If
            ' Logout runs only after a successful login; a failed login skips it.
            Module1.FtpLogout()
        Else
            TextBox.Text = Str1 & "接続失敗"
        End If

        ' Red marks a ready server, meaning both login and folder change succeeded. The return
        ' value is ignored by ButtonServerTest_Click.
        If Retuser Then
            TextBox.BackColor = System.Drawing.Color.Red
        Else
            TextBox.BackColor = System.Drawing.Color.MidnightBlue
        End If
        TextBox.Refresh()

        Return Retuser
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim Ret1 As MsgBoxResult

        Ret1 = MsgBox("クライアントモードに変更してよろしいですか？" & vbCrLf & "※ 日付を 2001/01/01 に変更すると管理者モードに戻ります。", MsgBoxStyle.OKCancel)
        If Ret1 = MsgBoxResult.OK Then
            ' RegMode changes at once, even if the dialog is later cancelled; the admin panel
            ' stays visible until the form is loaded again.
            RegMode = "C"
        End If

    End Sub

    Private Sub RadioButtonC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonC.CheckedChanged
        If RegMode = "M" Then
            ' Only in admin mode does choosing a drive prefill the save folder box; ButtonOk still
            ' saves the fixed path from the radio button in client mode.
            TextBoxSaveFolder.Text = "C:\uma\dat"
        End If
    End Sub

    Private Sub RadioButtonD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonD.CheckedChanged
        If RegMode = "M" Then
            TextBoxSaveFolder.Text = "D:\uma\dat"
        End If
    End Sub

    Private Sub RadioButtonE_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonE.CheckedChanged
        If RegMode = "M" Then
            TextBoxSaveFolder.Text = "E:\uma\dat"
        End If
    End Sub

    Private Sub RadioButtonF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonF.CheckedChanged
        If RegMode = "M" Then
            TextBoxSaveFolder.Text = "F:\uma\dat"
        End If
    End Sub

    Private Sub ButtonJVLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonJVLink.Click
        Dim JvRet As Integer

        JvRet = MyForm.AxJVLink1.JVSetUIProperties()
        ' Only -100 shows the error message; any other return value passes silently.
        If JvRet = -100 Then
            MsgBox("エラーのためJV-Linkの設定に失敗しました。")
        End If
    End Sub

    Private Sub RadioButtonJVD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonJVD.CheckedChanged
        ' The JV-Link settings button is usable only while the JVD option is selected.
        If RadioButtonJVD.Checked Then
            ButtonJVLink.Enabled = True
        Else
            ButtonJVLink.Enabled = False
        End If

        ' Selecting FTP download also unticks the upload checkbox and disables it; leaving
        ' download mode enables it again but leaves it unticked.
        If RadioButtonFtpDown.Checked Then
            CheckBoxModeFtpUp.Checked = False
            CheckBoxModeFtpUp.Enabled = False
        Else
            CheckBoxModeFtpUp.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Int1 is used directly as the index into the RegFtp arrays, so Auto reads slot 0 and servers
    ''' 1 to 5 read slots 1 to 5.
    ''' </summary>
    Private Sub SubRadioButtonServer(ByVal Int1 As Integer)
        ServerNo = Int1
        TextBoxFtpFolder.Text = RegFtpFolder(ServerNo)
        TextBoxDomain.Text = RegFtpDomain(ServerNo)
        TextBoxPort.Text = RegFtpPort(ServerNo)
        TextBoxUser.Text = RegFtpUser(ServerNo)
        TextBoxPass.Text = RegFtpPass(ServerNo)
    End Sub

    Private Sub RadioButtonServer1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonServer1.CheckedChanged
        SubRadioButtonServer(1)
    End Sub

    Private Sub RadioButtonServer2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonServer2.CheckedChanged
        SubRadioButtonServer(2)
    End Sub

    Private Sub RadioButtonServer3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonServer3.CheckedChanged
        SubRadioButtonServer(3)
    End Sub

    ''' <summary>
    ''' Auto passes 0, so ServerNo becomes 0 and the boxes show slot 0 of the RegFtp arrays.
    ''' </summary>
    Private Sub RadioButtonServerAuto_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonServerAuto.CheckedChanged
        SubRadioButtonServer(0)
    End Sub

    Private Sub RadioButtonServer4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonServer4.CheckedChanged
        SubRadioButtonServer(4)

    End Sub

    Private Sub RadioButtonServer5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonServer5.CheckedChanged
        SubRadioButtonServer(5)
    End Sub
End Class
