Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームはコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents FBDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBoxMain As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents FGrid As AxVSFlex7DAO.AxVSFlexGrid
    Friend WithEvents CheckBoxTimer As System.Windows.Forms.CheckBox
    Friend WithEvents AxJVLink1 As AxJVDTLabLib.AxJVLink
    Friend WithEvents ButtonSetting As System.Windows.Forms.Button
    Friend WithEvents ButtonEnd As System.Windows.Forms.Button
    Friend WithEvents ButtonFtp As System.Windows.Forms.Button
    Friend WithEvents ButtonJVLink As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ButtonCyokuzen As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label

#Region " Windows フォーム デザイナで生成されたコード "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.FBDlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ButtonCyokuzen = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonFtp = New System.Windows.Forms.Button()
        Me.ButtonSetting = New System.Windows.Forms.Button()
        Me.CheckBoxTimer = New System.Windows.Forms.CheckBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.ButtonEnd = New System.Windows.Forms.Button()
        Me.ButtonJVLink = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TextBoxMain = New System.Windows.Forms.TextBox()
        Me.FGrid = New AxVSFlex7DAO.AxVSFlexGrid()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.AxJVLink1 = New AxJVDTLabLib.AxJVLink()
        Me.Panel1.SuspendLayout()
        CType(Me.FGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FBDlg
        '
        Me.FBDlg.Description = "時系列データの保存先選択"
        Me.FBDlg.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.ButtonCyokuzen)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ButtonFtp)
        Me.Panel1.Controls.Add(Me.ButtonSetting)
        Me.Panel1.Controls.Add(Me.CheckBoxTimer)
        Me.Panel1.Controls.Add(Me.DateTimePicker1)
        Me.Panel1.Controls.Add(Me.ButtonEnd)
        Me.Panel1.Controls.Add(Me.ButtonJVLink)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Location = New System.Drawing.Point(0, 496)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(704, 56)
        Me.Panel1.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Firebrick
        Me.Label3.Location = New System.Drawing.Point(616, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 16)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "R240501-01DL"
        '
        'ButtonCyokuzen
        '
        Me.ButtonCyokuzen.Enabled = False
        Me.ButtonCyokuzen.Location = New System.Drawing.Point(224, 16)
        Me.ButtonCyokuzen.Name = "ButtonCyokuzen"
        Me.ButtonCyokuzen.Size = New System.Drawing.Size(72, 23)
        Me.ButtonCyokuzen.TabIndex = 9
        Me.ButtonCyokuzen.Text = "直　前"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(312, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "データラボ"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonFtp
        '
        Me.ButtonFtp.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonFtp.Enabled = False
        Me.ButtonFtp.Location = New System.Drawing.Point(368, 24)
        Me.ButtonFtp.Name = "ButtonFtp"
        Me.ButtonFtp.Size = New System.Drawing.Size(32, 8)
        Me.ButtonFtp.TabIndex = 7
        Me.ButtonFtp.TabStop = False
        '
        'ButtonSetting
        '
        Me.ButtonSetting.Location = New System.Drawing.Point(424, 16)
        Me.ButtonSetting.Name = "ButtonSetting"
        Me.ButtonSetting.Size = New System.Drawing.Size(72, 23)
        Me.ButtonSetting.TabIndex = 3
        Me.ButtonSetting.Text = "設　定"
        '
        'CheckBoxTimer
        '
        Me.CheckBoxTimer.Appearance = System.Windows.Forms.Appearance.Button
        Me.CheckBoxTimer.Location = New System.Drawing.Point(144, 16)
        Me.CheckBoxTimer.Name = "CheckBoxTimer"
        Me.CheckBoxTimer.Size = New System.Drawing.Size(72, 24)
        Me.CheckBoxTimer.TabIndex = 1
        Me.CheckBoxTimer.Text = "実　行"
        Me.CheckBoxTimer.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CalendarFont = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.DateTimePicker1.Location = New System.Drawing.Point(16, 16)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(112, 19)
        Me.DateTimePicker1.TabIndex = 2
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Location = New System.Drawing.Point(504, 16)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(72, 23)
        Me.ButtonEnd.TabIndex = 4
        Me.ButtonEnd.Text = "終　了"
        '
        'ButtonJVLink
        '
        Me.ButtonJVLink.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonJVLink.Enabled = False
        Me.ButtonJVLink.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonJVLink.Location = New System.Drawing.Point(320, 24)
        Me.ButtonJVLink.Name = "ButtonJVLink"
        Me.ButtonJVLink.Size = New System.Drawing.Size(32, 8)
        Me.ButtonJVLink.TabIndex = 7
        Me.ButtonJVLink.TabStop = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(360, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Ftp"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBoxMain
        '
        Me.TextBoxMain.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBoxMain.BackColor = System.Drawing.Color.MidnightBlue
        Me.TextBoxMain.ForeColor = System.Drawing.Color.LightGoldenrodYellow
        Me.TextBoxMain.Location = New System.Drawing.Point(0, 440)
        Me.TextBoxMain.Multiline = True
        Me.TextBoxMain.Name = "TextBoxMain"
        Me.TextBoxMain.ReadOnly = True
        Me.TextBoxMain.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBoxMain.Size = New System.Drawing.Size(704, 56)
        Me.TextBoxMain.TabIndex = 7
        Me.TextBoxMain.TabStop = False
        Me.TextBoxMain.Text = ""
        '
        'FGrid
        '
        Me.FGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FGrid.Location = New System.Drawing.Point(0, 0)
        Me.FGrid.Name = "FGrid"
        Me.FGrid.OcxState = CType(resources.GetObject("FGrid.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FGrid.Size = New System.Drawing.Size(752, 440)
        Me.FGrid.TabIndex = 6
        Me.FGrid.TabStop = False
        '
        'Timer1
        '
        '
        'AxJVLink1
        '
        Me.AxJVLink1.Enabled = True
        Me.AxJVLink1.Location = New System.Drawing.Point(352, 264)
        Me.AxJVLink1.Name = "AxJVLink1"
        Me.AxJVLink1.OcxState = CType(resources.GetObject("AxJVLink1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AxJVLink1.Size = New System.Drawing.Size(192, 192)
        Me.AxJVLink1.TabIndex = 10
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(704, 550)
        Me.Controls.Add(Me.FGrid)
        Me.Controls.Add(Me.TextBoxMain)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.AxJVLink1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(600, 0)
        Me.Name = "Form1"
        Me.Text = "JVDataDown"
        Me.Panel1.ResumeLayout(False)
        CType(Me.FGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AxJVLink1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
