<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents BtnSaveFolder As System.Windows.Forms.Button
    Friend WithEvents TextBoxSaveFolder As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownInvMinLong As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownInvMinShort As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents NumericUpDownInvMinDiv As System.Windows.Forms.NumericUpDown
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBoxWak As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents ListBoxUma As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxFuk3 As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxTan As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxWide As System.Windows.Forms.ListBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TextBoxUser As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TextBoxDomain As System.Windows.Forms.TextBox
    Friend WithEvents ListBoxJc As System.Windows.Forms.ListBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPort As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents ListBoxSe As System.Windows.Forms.ListBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents ListBoxWh As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxTan3 As System.Windows.Forms.ListBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonServer5 As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonServer4 As System.Windows.Forms.RadioButton
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ListBoxTc As System.Windows.Forms.ListBox
    Friend WithEvents ListBoxPay As System.Windows.Forms.ListBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ButtonServerTest As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPass As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents TextBoxFtpFolder As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxModeFtpUp As System.Windows.Forms.CheckBox
    Friend WithEvents RadioButtonC As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonD As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonE As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonF As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxLocFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonFtpTmpFolder As System.Windows.Forms.Button
    Friend WithEvents RadioButtonJVD As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonFtpDown As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ButtonJVLink As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents RadioButtonServerAuto As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonServer1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonServer2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonServer3 As System.Windows.Forms.RadioButton
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Panel4 As System.Windows.Forms.Panel

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BtnSaveFolder = New System.Windows.Forms.Button
        Me.TextBoxSaveFolder = New System.Windows.Forms.TextBox
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.NumericUpDownInvMinLong = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.NumericUpDownInvMinShort = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.NumericUpDownInvMinDiv = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.ListBoxJc = New System.Windows.Forms.ListBox
        Me.ListBoxSe = New System.Windows.Forms.ListBox
        Me.Label21 = New System.Windows.Forms.Label
        Me.ListBoxWh = New System.Windows.Forms.ListBox
        Me.ListBoxTan = New System.Windows.Forms.ListBox
        Me.ListBoxWide = New System.Windows.Forms.ListBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.ListBoxWak = New System.Windows.Forms.ListBox
        Me.ListBoxUma = New System.Windows.Forms.ListBox
        Me.ListBoxFuk3 = New System.Windows.Forms.ListBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.ListBoxPay = New System.Windows.Forms.ListBox
        Me.ListBoxTc = New System.Windows.Forms.ListBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.TextBoxFtpFolder = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.TextBoxPass = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.TextBoxUser = New System.Windows.Forms.TextBox
        Me.TextBoxDomain = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.TextBoxPort = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.CheckBoxModeFtpUp = New System.Windows.Forms.CheckBox
        Me.RadioButtonC = New System.Windows.Forms.RadioButton
        Me.RadioButtonD = New System.Windows.Forms.RadioButton
        Me.RadioButtonE = New System.Windows.Forms.RadioButton
        Me.RadioButtonF = New System.Windows.Forms.RadioButton
        Me.TextBoxLocFolder = New System.Windows.Forms.TextBox
        Me.ButtonFtpTmpFolder = New System.Windows.Forms.Button
        Me.RadioButtonJVD = New System.Windows.Forms.RadioButton
        Me.RadioButtonFtpDown = New System.Windows.Forms.RadioButton
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.ButtonJVLink = New System.Windows.Forms.Button
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Label11 = New System.Windows.Forms.Label
        Me.ListBoxTan3 = New System.Windows.Forms.ListBox
        Me.RadioButtonServer5 = New System.Windows.Forms.RadioButton
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.RadioButtonServer4 = New System.Windows.Forms.RadioButton
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.RadioButtonServerAuto = New System.Windows.Forms.RadioButton
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.ButtonServerTest = New System.Windows.Forms.Button
        Me.RadioButtonServer1 = New System.Windows.Forms.RadioButton
        Me.RadioButtonServer2 = New System.Windows.Forms.RadioButton
        Me.RadioButtonServer3 = New System.Windows.Forms.RadioButton
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.Button1 = New System.Windows.Forms.Button
        CType(Me.NumericUpDownInvMinLong, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownInvMinShort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDownInvMinDiv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnSaveFolder
        '
        Me.BtnSaveFolder.Location = New System.Drawing.Point(16, 96)
        Me.BtnSaveFolder.Name = "BtnSaveFolder"
        Me.BtnSaveFolder.Size = New System.Drawing.Size(96, 24)
        Me.BtnSaveFolder.TabIndex = 33
        Me.BtnSaveFolder.Text = "データ保存先"
        '
        'TextBoxSaveFolder
        '
        Me.TextBoxSaveFolder.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxSaveFolder.Location = New System.Drawing.Point(120, 96)
        Me.TextBoxSaveFolder.Name = "TextBoxSaveFolder"
        Me.TextBoxSaveFolder.ReadOnly = True
        Me.TextBoxSaveFolder.Size = New System.Drawing.Size(240, 23)
        Me.TextBoxSaveFolder.TabIndex = 34
        Me.TextBoxSaveFolder.TabStop = False
        Me.TextBoxSaveFolder.Text = ""
        '
        'NumericUpDownInvMinLong
        '
        Me.NumericUpDownInvMinLong.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownInvMinLong.Location = New System.Drawing.Point(104, 32)
        Me.NumericUpDownInvMinLong.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NumericUpDownInvMinLong.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDownInvMinLong.Name = "NumericUpDownInvMinLong"
        Me.NumericUpDownInvMinLong.Size = New System.Drawing.Size(48, 23)
        Me.NumericUpDownInvMinLong.TabIndex = 38
        Me.NumericUpDownInvMinLong.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownInvMinLong.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 40)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "通常ダウンロード"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 16)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "直前ダウンロード"
        '
        'NumericUpDownInvMinShort
        '
        Me.NumericUpDownInvMinShort.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownInvMinShort.Location = New System.Drawing.Point(104, 56)
        Me.NumericUpDownInvMinShort.Maximum = New Decimal(New Integer() {150, 0, 0, 0})
        Me.NumericUpDownInvMinShort.Minimum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NumericUpDownInvMinShort.Name = "NumericUpDownInvMinShort"
        Me.NumericUpDownInvMinShort.Size = New System.Drawing.Size(48, 23)
        Me.NumericUpDownInvMinShort.TabIndex = 39
        Me.NumericUpDownInvMinShort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownInvMinShort.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "レース"
        '
        'NumericUpDownInvMinDiv
        '
        Me.NumericUpDownInvMinDiv.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NumericUpDownInvMinDiv.Location = New System.Drawing.Point(56, 80)
        Me.NumericUpDownInvMinDiv.Maximum = New Decimal(New Integer() {60, 0, 0, 0})
        Me.NumericUpDownInvMinDiv.Minimum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDownInvMinDiv.Name = "NumericUpDownInvMinDiv"
        Me.NumericUpDownInvMinDiv.Size = New System.Drawing.Size(40, 23)
        Me.NumericUpDownInvMinDiv.TabIndex = 40
        Me.NumericUpDownInvMinDiv.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NumericUpDownInvMinDiv.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(96, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(104, 16)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "分前に切り替わる"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(152, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "分間隔"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(152, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "秒間隔"
        '
        'ButtonOk
        '
        Me.ButtonOk.Location = New System.Drawing.Point(440, 360)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.TabIndex = 1
        Me.ButtonOk.Text = "適　用"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Location = New System.Drawing.Point(536, 360)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.TabIndex = 2
        Me.ButtonCancel.Text = "キャンセル"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.NumericUpDownInvMinDiv)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.NumericUpDownInvMinShort)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.NumericUpDownInvMinLong)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Location = New System.Drawing.Point(376, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(208, 120)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ダウンロード間隔設定"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.Label22)
        Me.GroupBox2.Controls.Add(Me.ListBoxJc)
        Me.GroupBox2.Controls.Add(Me.ListBoxSe)
        Me.GroupBox2.Controls.Add(Me.Label21)
        Me.GroupBox2.Controls.Add(Me.ListBoxWh)
        Me.GroupBox2.Controls.Add(Me.ListBoxTan)
        Me.GroupBox2.Controls.Add(Me.ListBoxWide)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.ListBoxWak)
        Me.GroupBox2.Controls.Add(Me.ListBoxUma)
        Me.GroupBox2.Controls.Add(Me.ListBoxFuk3)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Controls.Add(Me.ListBoxPay)
        Me.GroupBox2.Controls.Add(Me.ListBoxTc)
        Me.GroupBox2.Controls.Add(Me.Label19)
        Me.GroupBox2.Location = New System.Drawing.Point(16, 168)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(576, 104)
        Me.GroupBox2.TabIndex = 41
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "データ出力種別"
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(496, 24)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(48, 24)
        Me.Label23.TabIndex = 53
        Me.Label23.Text = "Jc"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(440, 24)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(48, 24)
        Me.Label22.TabIndex = 52
        Me.Label22.Text = "Se"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListBoxJc
        '
        Me.ListBoxJc.ItemHeight = 12
        Me.ListBoxJc.Items.AddRange(New Object() {"追加", "上書", "なし"})
        Me.ListBoxJc.Location = New System.Drawing.Point(496, 48)
        Me.ListBoxJc.Name = "ListBoxJc"
        Me.ListBoxJc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxJc.Size = New System.Drawing.Size(48, 40)
        Me.ListBoxJc.TabIndex = 51
        '
        'ListBoxSe
        '
        Me.ListBoxSe.ItemHeight = 12
        Me.ListBoxSe.Items.AddRange(New Object() {"追加", "上書", "なし"})
        Me.ListBoxSe.Location = New System.Drawing.Point(440, 48)
        Me.ListBoxSe.Name = "ListBoxSe"
        Me.ListBoxSe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxSe.Size = New System.Drawing.Size(48, 40)
        Me.ListBoxSe.TabIndex = 50
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(384, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(48, 24)
        Me.Label21.TabIndex = 49
        Me.Label21.Text = "馬体重"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListBoxWh
        '
        Me.ListBoxWh.ItemHeight = 12
        Me.ListBoxWh.Items.AddRange(New Object() {"追加", "上書", "なし"})
        Me.ListBoxWh.Location = New System.Drawing.Point(384, 48)
        Me.ListBoxWh.Name = "ListBoxWh"
        Me.ListBoxWh.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxWh.Size = New System.Drawing.Size(48, 40)
        Me.ListBoxWh.TabIndex = 48
        '
        'ListBoxTan
        '
        Me.ListBoxTan.ItemHeight = 12
        Me.ListBoxTan.Items.AddRange(New Object() {"追加", "上書", "なし"})
        Me.ListBoxTan.Location = New System.Drawing.Point(168, 48)
        Me.ListBoxTan.Name = "ListBoxTan"
        Me.ListBoxTan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxTan.Size = New System.Drawing.Size(48, 40)
        Me.ListBoxTan.TabIndex = 45
        '
        'ListBoxWide
        '
        Me.ListBoxWide.ItemHeight = 12
        Me.ListBoxWide.Items.AddRange(New Object() {"追加", "上書", "なし"})
        Me.ListBoxWide.Location = New System.Drawing.Point(120, 48)
        Me.ListBoxWide.Name = "ListBoxWide"
        Me.ListBoxWide.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxWide.Size = New System.Drawing.Size(48, 40)
        Me.ListBoxWide.TabIndex = 44
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(24, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 24)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "単複連"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(168, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(48, 24)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "馬単"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(120, 24)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(48, 24)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "ワイド"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(216, 24)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(48, 24)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "３複連"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(72, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 24)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "馬連"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListBoxWak
        '
        Me.ListBoxWak.ItemHeight = 12
        Me.ListBoxWak.Items.AddRange(New Object() {"追加", "上書", "なし"})
        Me.ListBoxWak.Location = New System.Drawing.Point(24, 48)
        Me.ListBoxWak.Name = "ListBoxWak"
        Me.ListBoxWak.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxWak.Size = New System.Drawing.Size(48, 40)
        Me.ListBoxWak.TabIndex = 42
        '
        'ListBoxUma
        '
        Me.ListBoxUma.ItemHeight = 12
        Me.ListBoxUma.Items.AddRange(New Object() {"追加", "上書", "なし"})
        Me.ListBoxUma.Location = New System.Drawing.Point(72, 48)
        Me.ListBoxUma.Name = "ListBoxUma"
        Me.ListBoxUma.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxUma.Size = New System.Drawing.Size(48, 40)
        Me.ListBoxUma.TabIndex = 43
        '
        'ListBoxFuk3
        '
        Me.ListBoxFuk3.ItemHeight = 12
        Me.ListBoxFuk3.Items.AddRange(New Object() {"追加", "上書", "なし"})
        Me.ListBoxFuk3.Location = New System.Drawing.Point(216, 48)
        Me.ListBoxFuk3.Name = "ListBoxFuk3"
        Me.ListBoxFuk3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxFuk3.Size = New System.Drawing.Size(48, 40)
        Me.ListBoxFuk3.TabIndex = 46
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(272, 24)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(48, 24)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "払戻し"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListBoxPay
        '
        Me.ListBoxPay.ItemHeight = 12
        Me.ListBoxPay.Items.AddRange(New Object() {"追加", "上書", "なし"})
        Me.ListBoxPay.Location = New System.Drawing.Point(272, 48)
        Me.ListBoxPay.Name = "ListBoxPay"
        Me.ListBoxPay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxPay.Size = New System.Drawing.Size(48, 40)
        Me.ListBoxPay.TabIndex = 47
        '
        'ListBoxTc
        '
        Me.ListBoxTc.ItemHeight = 12
        Me.ListBoxTc.Items.AddRange(New Object() {"追加", "上書", "なし"})
        Me.ListBoxTc.Location = New System.Drawing.Point(328, 48)
        Me.ListBoxTc.Name = "ListBoxTc"
        Me.ListBoxTc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxTc.Size = New System.Drawing.Size(48, 40)
        Me.ListBoxTc.TabIndex = 47
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(328, 24)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(48, 24)
        Me.Label19.TabIndex = 14
        Me.Label19.Text = "時刻変"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBoxFtpFolder
        '
        Me.TextBoxFtpFolder.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxFtpFolder.Location = New System.Drawing.Point(320, 32)
        Me.TextBoxFtpFolder.Name = "TextBoxFtpFolder"
        Me.TextBoxFtpFolder.ReadOnly = True
        Me.TextBoxFtpFolder.Size = New System.Drawing.Size(248, 19)
        Me.TextBoxFtpFolder.TabIndex = 25
        Me.TextBoxFtpFolder.Text = ""
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.TextBoxPass)
        Me.GroupBox3.Controls.Add(Me.TextBoxFtpFolder)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.TextBoxUser)
        Me.GroupBox3.Controls.Add(Me.TextBoxDomain)
        Me.GroupBox3.Controls.Add(Me.Label15)
        Me.GroupBox3.Controls.Add(Me.TextBoxPort)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 224)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(584, 64)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Ftpサーバー設定　(管理者モードでのみ見えます)"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(240, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(72, 16)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "パスワード"
        '
        'TextBoxPass
        '
        Me.TextBoxPass.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxPass.Location = New System.Drawing.Point(240, 32)
        Me.TextBoxPass.Name = "TextBoxPass"
        Me.TextBoxPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TextBoxPass.ReadOnly = True
        Me.TextBoxPass.Size = New System.Drawing.Size(72, 19)
        Me.TextBoxPass.TabIndex = 24
        Me.TextBoxPass.Text = ""
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(160, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(72, 16)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "ユーザー名"
        '
        'TextBoxUser
        '
        Me.TextBoxUser.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxUser.Location = New System.Drawing.Point(160, 32)
        Me.TextBoxUser.Name = "TextBoxUser"
        Me.TextBoxUser.ReadOnly = True
        Me.TextBoxUser.Size = New System.Drawing.Size(72, 19)
        Me.TextBoxUser.TabIndex = 23
        Me.TextBoxUser.Text = ""
        '
        'TextBoxDomain
        '
        Me.TextBoxDomain.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxDomain.Location = New System.Drawing.Point(16, 32)
        Me.TextBoxDomain.Name = "TextBoxDomain"
        Me.TextBoxDomain.ReadOnly = True
        Me.TextBoxDomain.Size = New System.Drawing.Size(96, 19)
        Me.TextBoxDomain.TabIndex = 21
        Me.TextBoxDomain.Text = ""
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(16, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(96, 16)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "ドメイン名"
        '
        'TextBoxPort
        '
        Me.TextBoxPort.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxPort.Location = New System.Drawing.Point(120, 32)
        Me.TextBoxPort.Name = "TextBoxPort"
        Me.TextBoxPort.ReadOnly = True
        Me.TextBoxPort.Size = New System.Drawing.Size(32, 19)
        Me.TextBoxPort.TabIndex = 22
        Me.TextBoxPort.Text = ""
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(120, 16)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(40, 16)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "ポート"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(320, 16)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(72, 16)
        Me.Label17.TabIndex = 7
        Me.Label17.Text = "フォルダー"
        '
        'CheckBoxModeFtpUp
        '
        Me.CheckBoxModeFtpUp.Location = New System.Drawing.Point(40, 40)
        Me.CheckBoxModeFtpUp.Name = "CheckBoxModeFtpUp"
        Me.CheckBoxModeFtpUp.Size = New System.Drawing.Size(128, 24)
        Me.CheckBoxModeFtpUp.TabIndex = 31
        Me.CheckBoxModeFtpUp.Text = "Ftpサーバーへアップ"
        '
        'RadioButtonC
        '
        Me.RadioButtonC.Location = New System.Drawing.Point(40, 24)
        Me.RadioButtonC.Name = "RadioButtonC"
        Me.RadioButtonC.Size = New System.Drawing.Size(80, 24)
        Me.RadioButtonC.TabIndex = 14
        Me.RadioButtonC.Text = "Ｃ：ドライブ"
        '
        'RadioButtonD
        '
        Me.RadioButtonD.Location = New System.Drawing.Point(168, 24)
        Me.RadioButtonD.Name = "RadioButtonD"
        Me.RadioButtonD.Size = New System.Drawing.Size(80, 24)
        Me.RadioButtonD.TabIndex = 15
        Me.RadioButtonD.Text = "Ｄ：ドライブ"
        '
        'RadioButtonE
        '
        Me.RadioButtonE.Location = New System.Drawing.Point(296, 24)
        Me.RadioButtonE.Name = "RadioButtonE"
        Me.RadioButtonE.Size = New System.Drawing.Size(80, 24)
        Me.RadioButtonE.TabIndex = 16
        Me.RadioButtonE.Text = "Ｅ：ドライブ"
        '
        'RadioButtonF
        '
        Me.RadioButtonF.Location = New System.Drawing.Point(424, 24)
        Me.RadioButtonF.Name = "RadioButtonF"
        Me.RadioButtonF.Size = New System.Drawing.Size(80, 24)
        Me.RadioButtonF.TabIndex = 17
        Me.RadioButtonF.Text = "Ｆ：ドライブ"
        '
        'TextBoxLocFolder
        '
        Me.TextBoxLocFolder.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxLocFolder.Location = New System.Drawing.Point(120, 128)
        Me.TextBoxLocFolder.Name = "TextBoxLocFolder"
        Me.TextBoxLocFolder.ReadOnly = True
        Me.TextBoxLocFolder.Size = New System.Drawing.Size(240, 23)
        Me.TextBoxLocFolder.TabIndex = 36
        Me.TextBoxLocFolder.TabStop = False
        Me.TextBoxLocFolder.Text = ""
        '
        'ButtonFtpTmpFolder
        '
        Me.ButtonFtpTmpFolder.Location = New System.Drawing.Point(16, 128)
        Me.ButtonFtpTmpFolder.Name = "ButtonFtpTmpFolder"
        Me.ButtonFtpTmpFolder.Size = New System.Drawing.Size(96, 24)
        Me.ButtonFtpTmpFolder.TabIndex = 35
        Me.ButtonFtpTmpFolder.Text = "Ftp用保存先"
        '
        'RadioButtonJVD
        '
        Me.RadioButtonJVD.Location = New System.Drawing.Point(72, 48)
        Me.RadioButtonJVD.Name = "RadioButtonJVD"
        Me.RadioButtonJVD.Size = New System.Drawing.Size(120, 24)
        Me.RadioButtonJVD.TabIndex = 11
        Me.RadioButtonJVD.Text = "データラボ使用"
        '
        'RadioButtonFtpDown
        '
        Me.RadioButtonFtpDown.Location = New System.Drawing.Point(72, 104)
        Me.RadioButtonFtpDown.Name = "RadioButtonFtpDown"
        Me.RadioButtonFtpDown.Size = New System.Drawing.Size(120, 24)
        Me.RadioButtonFtpDown.TabIndex = 12
        Me.RadioButtonFtpDown.Text = "サーバー使用"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.RadioButtonC)
        Me.GroupBox5.Controls.Add(Me.RadioButtonD)
        Me.GroupBox5.Controls.Add(Me.RadioButtonE)
        Me.GroupBox5.Controls.Add(Me.RadioButtonF)
        Me.GroupBox5.Location = New System.Drawing.Point(24, 192)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(552, 64)
        Me.GroupBox5.TabIndex = 18
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "データドライブ設定"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(16, 24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(608, 320)
        Me.TabControl1.TabIndex = 19
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ButtonJVLink)
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.RadioButtonFtpDown)
        Me.TabPage1.Controls.Add(Me.RadioButtonJVD)
        Me.TabPage1.Location = New System.Drawing.Point(4, 21)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(600, 295)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "基本設定"
        '
        'ButtonJVLink
        '
        Me.ButtonJVLink.Location = New System.Drawing.Point(200, 48)
        Me.ButtonJVLink.Name = "ButtonJVLink"
        Me.ButtonJVLink.Size = New System.Drawing.Size(112, 23)
        Me.ButtonJVLink.TabIndex = 13
        Me.ButtonJVLink.Text = "JV-Link設定"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label11)
        Me.TabPage3.Controls.Add(Me.ListBoxTan3)
        Me.TabPage3.Controls.Add(Me.RadioButtonServer5)
        Me.TabPage3.Controls.Add(Me.TextBox5)
        Me.TabPage3.Controls.Add(Me.RadioButtonServer4)
        Me.TabPage3.Controls.Add(Me.TextBox4)
        Me.TabPage3.Controls.Add(Me.Label20)
        Me.TabPage3.Controls.Add(Me.RadioButtonServerAuto)
        Me.TabPage3.Controls.Add(Me.TextBox1)
        Me.TabPage3.Controls.Add(Me.ButtonServerTest)
        Me.TabPage3.Controls.Add(Me.GroupBox3)
        Me.TabPage3.Controls.Add(Me.RadioButtonServer1)
        Me.TabPage3.Controls.Add(Me.RadioButtonServer2)
        Me.TabPage3.Controls.Add(Me.RadioButtonServer3)
        Me.TabPage3.Controls.Add(Me.TextBox2)
        Me.TabPage3.Controls.Add(Me.TextBox3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 21)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(600, 295)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "サーバー設定"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(544, 128)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 24)
        Me.Label11.TabIndex = 48
        Me.Label11.Text = "３連単"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListBoxTan3
        '
        Me.ListBoxTan3.ItemHeight = 12
        Me.ListBoxTan3.Items.AddRange(New Object() {"追加", "上書", "なし"})
        Me.ListBoxTan3.Location = New System.Drawing.Point(544, 152)
        Me.ListBoxTan3.Name = "ListBoxTan3"
        Me.ListBoxTan3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ListBoxTan3.Size = New System.Drawing.Size(48, 40)
        Me.ListBoxTan3.TabIndex = 49
        '
        'RadioButtonServer5
        '
        Me.RadioButtonServer5.Location = New System.Drawing.Point(64, 176)
        Me.RadioButtonServer5.Name = "RadioButtonServer5"
        Me.RadioButtonServer5.Size = New System.Drawing.Size(88, 24)
        Me.RadioButtonServer5.TabIndex = 33
        Me.RadioButtonServer5.Text = "サーバー５"
        '
        'TextBox5
        '
        Me.TextBox5.BackColor = System.Drawing.Color.MidnightBlue
        Me.TextBox5.ForeColor = System.Drawing.Color.LightGoldenrodYellow
        Me.TextBox5.Location = New System.Drawing.Point(152, 176)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(304, 19)
        Me.TextBox5.TabIndex = 32
        Me.TextBox5.TabStop = False
        Me.TextBox5.Text = ""
        '
        'RadioButtonServer4
        '
        Me.RadioButtonServer4.Location = New System.Drawing.Point(64, 152)
        Me.RadioButtonServer4.Name = "RadioButtonServer4"
        Me.RadioButtonServer4.Size = New System.Drawing.Size(88, 24)
        Me.RadioButtonServer4.TabIndex = 31
        Me.RadioButtonServer4.Text = "サーバー４"
        '
        'TextBox4
        '
        Me.TextBox4.BackColor = System.Drawing.Color.MidnightBlue
        Me.TextBox4.ForeColor = System.Drawing.Color.LightGoldenrodYellow
        Me.TextBox4.Location = New System.Drawing.Point(152, 152)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(304, 19)
        Me.TextBox4.TabIndex = 30
        Me.TextBox4.TabStop = False
        Me.TextBox4.Text = ""
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(264, 48)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(280, 16)
        Me.Label20.TabIndex = 29
        Me.Label20.Text = "※日付をレース開催日に合わせてからテストして下さい"
        '
        'RadioButtonServerAuto
        '
        Me.RadioButtonServerAuto.Enabled = False
        Me.RadioButtonServerAuto.Location = New System.Drawing.Point(64, 40)
        Me.RadioButtonServerAuto.Name = "RadioButtonServerAuto"
        Me.RadioButtonServerAuto.Size = New System.Drawing.Size(88, 24)
        Me.RadioButtonServerAuto.TabIndex = 28
        Me.RadioButtonServerAuto.Text = "自動選択"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.MidnightBlue
        Me.TextBox1.ForeColor = System.Drawing.Color.LightGoldenrodYellow
        Me.TextBox1.Location = New System.Drawing.Point(152, 80)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(304, 19)
        Me.TextBox1.TabIndex = 27
        Me.TextBox1.TabStop = False
        Me.TextBox1.Text = ""
        '
        'ButtonServerTest
        '
        Me.ButtonServerTest.Location = New System.Drawing.Point(152, 40)
        Me.ButtonServerTest.Name = "ButtonServerTest"
        Me.ButtonServerTest.Size = New System.Drawing.Size(104, 23)
        Me.ButtonServerTest.TabIndex = 26
        Me.ButtonServerTest.Text = "接続テスト"
        '
        'RadioButtonServer1
        '
        Me.RadioButtonServer1.Location = New System.Drawing.Point(64, 80)
        Me.RadioButtonServer1.Name = "RadioButtonServer1"
        Me.RadioButtonServer1.Size = New System.Drawing.Size(88, 24)
        Me.RadioButtonServer1.TabIndex = 28
        Me.RadioButtonServer1.Text = "サーバー１"
        '
        'RadioButtonServer2
        '
        Me.RadioButtonServer2.Location = New System.Drawing.Point(64, 104)
        Me.RadioButtonServer2.Name = "RadioButtonServer2"
        Me.RadioButtonServer2.Size = New System.Drawing.Size(88, 24)
        Me.RadioButtonServer2.TabIndex = 28
        Me.RadioButtonServer2.Text = "サーバー２"
        '
        'RadioButtonServer3
        '
        Me.RadioButtonServer3.Location = New System.Drawing.Point(64, 128)
        Me.RadioButtonServer3.Name = "RadioButtonServer3"
        Me.RadioButtonServer3.Size = New System.Drawing.Size(88, 24)
        Me.RadioButtonServer3.TabIndex = 28
        Me.RadioButtonServer3.Text = "サーバー３"
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.Color.MidnightBlue
        Me.TextBox2.ForeColor = System.Drawing.Color.LightGoldenrodYellow
        Me.TextBox2.Location = New System.Drawing.Point(152, 104)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(304, 19)
        Me.TextBox2.TabIndex = 27
        Me.TextBox2.TabStop = False
        Me.TextBox2.Text = ""
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.MidnightBlue
        Me.TextBox3.ForeColor = System.Drawing.Color.LightGoldenrodYellow
        Me.TextBox3.Location = New System.Drawing.Point(152, 128)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(304, 19)
        Me.TextBox3.TabIndex = 27
        Me.TextBox3.TabStop = False
        Me.TextBox3.Text = ""
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel4)
        Me.TabPage4.Location = New System.Drawing.Point(4, 21)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(600, 295)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "その他"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Button1)
        Me.Panel4.Controls.Add(Me.GroupBox1)
        Me.Panel4.Controls.Add(Me.TextBoxLocFolder)
        Me.Panel4.Controls.Add(Me.TextBoxSaveFolder)
        Me.Panel4.Controls.Add(Me.ButtonFtpTmpFolder)
        Me.Panel4.Controls.Add(Me.GroupBox2)
        Me.Panel4.Controls.Add(Me.CheckBoxModeFtpUp)
        Me.Panel4.Controls.Add(Me.BtnSaveFolder)
        Me.Panel4.Location = New System.Drawing.Point(0, 8)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(600, 280)
        Me.Panel4.TabIndex = 13
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(200, 40)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 23)
        Me.Button1.TabIndex = 32
        Me.Button1.Text = "クライアントモード"
        '
        'Form3
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(640, 398)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Name = "Form3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "設定"
        CType(Me.NumericUpDownInvMinLong, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownInvMinShort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDownInvMinDiv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
