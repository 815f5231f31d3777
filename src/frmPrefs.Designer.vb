Partial Class frmPrefs
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.General = New System.Windows.Forms.TabPage()
        Me.TextStyle = New System.Windows.Forms.TabPage()
        Me.TextServer = New System.Windows.Forms.TabPage()
        Me.Miscellany = New System.Windows.Forms.TabPage()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.sbStatusStrip = New System.Windows.Forms.StatusStrip()
        Me.sbStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.chkRWC = New System.Windows.Forms.CheckBox()
        Me.FrameRWC = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbPort = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbBaud = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbParity = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbDataBits = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbStopBits = New System.Windows.Forms.ComboBox()
        Me.cmdTestDisplay = New System.Windows.Forms.Button()
        Me.cmdClearDisplay = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkObfuscate = New System.Windows.Forms.CheckBox()
        Me.lbObfuscateType = New System.Windows.Forms.ListBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chkBeepOnMessage = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkStartupBarker = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.tbStartupBarker = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.tbBgImage = New System.Windows.Forms.TextBox()
        Me.frBarkerWhen = New System.Windows.Forms.Panel()
        Me.chkAfterLastCaption = New System.Windows.Forms.CheckBox()
        Me.pnlOnExit = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbExitDispNOP = New System.Windows.Forms.RadioButton()
        Me.rbExitDispSTB = New System.Windows.Forms.RadioButton()
        Me.rbExitDispCLS = New System.Windows.Forms.RadioButton()
        Me.cmdTestDisplay2 = New System.Windows.Forms.Button()
        Me.cmdClearDisplay2 = New System.Windows.Forms.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.rbStylePop = New System.Windows.Forms.RadioButton()
        Me.rbStyleRoll = New System.Windows.Forms.RadioButton()
        Me.rbStyleBlockRoll = New System.Windows.Forms.RadioButton()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.cmbTextAlignPop = New System.Windows.Forms.ComboBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.cmbTextAlignRoll = New System.Windows.Forms.ComboBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.cmbBlockAlignPop = New System.Windows.Forms.ComboBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.cmbBlockAlignRoll = New System.Windows.Forms.ComboBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.cmbMusicNote = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.tbBgColorView = New System.Windows.Forms.TextBox()
        Me.tbBgColorString = New System.Windows.Forms.TextBox()
        Me.cmdBgColorSet = New System.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.tbFgColorView = New System.Windows.Forms.TextBox()
        Me.tbFgColorString = New System.Windows.Forms.TextBox()
        Me.cmdFgColorSet = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cmbFontFamilyMobile = New System.Windows.Forms.ComboBox()
        Me.tbFontSizeMobile = New System.Windows.Forms.TextBox()
        Me.cbFontSizeUnitMobile = New System.Windows.Forms.ComboBox()
        Me.btnResetFontMobile = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cmbFontFamilyHybrid = New System.Windows.Forms.ComboBox()
        Me.tbFontSizeHybrid = New System.Windows.Forms.TextBox()
        Me.cbFontSizeUnitHybrid = New System.Windows.Forms.ComboBox()
        Me.btnResetFontHybrid = New System.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.cmbFontFamilyProjector = New System.Windows.Forms.ComboBox()
        Me.tbFontSizeProjector = New System.Windows.Forms.TextBox()
        Me.cbFontSizeUnitProjector = New System.Windows.Forms.ComboBox()
        Me.btnResetFontProjector = New System.Windows.Forms.Button()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.tbTopMobile = New System.Windows.Forms.TextBox()
        Me.cbTopUnitMobile = New System.Windows.Forms.ComboBox()
        Me.tbLeftMobile = New System.Windows.Forms.TextBox()
        Me.cbLeftUnitMobile = New System.Windows.Forms.ComboBox()
        Me.tbHeightMobile = New System.Windows.Forms.TextBox()
        Me.cbHeightUnitMobile = New System.Windows.Forms.ComboBox()
        Me.tbWidthMobile = New System.Windows.Forms.TextBox()
        Me.cbWidthUnitMobile = New System.Windows.Forms.ComboBox()
        Me.btnResetBoxMobile = New System.Windows.Forms.Button()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.tbTopHybrid = New System.Windows.Forms.TextBox()
        Me.cbTopUnitHybrid = New System.Windows.Forms.ComboBox()
        Me.tbLeftHybrid = New System.Windows.Forms.TextBox()
        Me.cbLeftUnitHybrid = New System.Windows.Forms.ComboBox()
        Me.tbHeightHybrid = New System.Windows.Forms.TextBox()
        Me.cbHeightUnitHybrid = New System.Windows.Forms.ComboBox()
        Me.tbWidthHybrid = New System.Windows.Forms.TextBox()
        Me.cbWidthUnitHybrid = New System.Windows.Forms.ComboBox()
        Me.btnResetBoxHybrid = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.tbTopProjector = New System.Windows.Forms.TextBox()
        Me.cbTopUnitProjector = New System.Windows.Forms.ComboBox()
        Me.tbLeftProjector = New System.Windows.Forms.TextBox()
        Me.cbLeftUnitProjector = New System.Windows.Forms.ComboBox()
        Me.tbHeightProjector = New System.Windows.Forms.TextBox()
        Me.cbHeightUnitProjector = New System.Windows.Forms.ComboBox()
        Me.tbWidthProjector = New System.Windows.Forms.TextBox()
        Me.cbWidthUnitProjector = New System.Windows.Forms.ComboBox()
        Me.btnResetBoxProjector = New System.Windows.Forms.Button()
        Me.chkRunNodeInternally = New System.Windows.Forms.CheckBox()
        Me.btnKillNode = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tbPathToTextServer = New System.Windows.Forms.TextBox()
        Me.btnSetPath = New System.Windows.Forms.Button()
        Me.btnResetPath = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.tbNodeTextServerHost = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tbNodeTextServerPort = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cmbDefRoute = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.tbNodeTcpHost = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.tbNodeTcpPort = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblLocalTCP = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tbChannelProg = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmbChannelType = New System.Windows.Forms.ComboBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.chkUseSsl = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.tbSslPort = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.tbCertDir = New System.Windows.Forms.TextBox()
        Me.btnSetCertPath = New System.Windows.Forms.Button()
        Me.btnResetCertPath = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.tbPrivateDir = New System.Windows.Forms.TextBox()
        Me.btnSetPrivate = New System.Windows.Forms.Button()
        Me.btnResetPrivate = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.tbLogoPath = New System.Windows.Forms.TextBox()
        Me.btnSetLogo = New System.Windows.Forms.Button()
        Me.btnResetLogo = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.tbLogoFile = New System.Windows.Forms.TextBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.tbGuideUIfont = New System.Windows.Forms.TextBox()
        Me.btnSetGuideUIFont = New System.Windows.Forms.Button()
        Me.chkShowTooltipGuideTrack = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.cmbADalertColor = New System.Windows.Forms.ComboBox()
        Me.lblADalertColor = New System.Windows.Forms.Label()
        Me.chkAutoArrangeWindows = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.udDemoDelay = New System.Windows.Forms.NumericUpDown()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.FolderBrowserPrivateDir = New System.Windows.Forms.FolderBrowserDialog()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1.SuspendLayout()
        Me.General.SuspendLayout()
        Me.TextStyle.SuspendLayout()
        Me.TextServer.SuspendLayout()
        Me.Miscellany.SuspendLayout()
        Me.sbStatusStrip.SuspendLayout()
        Me.FrameRWC.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.frBarkerWhen.SuspendLayout()
        Me.pnlOnExit.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        CType(Me.udDemoDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.General)
        Me.TabControl1.Controls.Add(Me.TextStyle)
        Me.TabControl1.Controls.Add(Me.TextServer)
        Me.TabControl1.Controls.Add(Me.Miscellany)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(596, 470)
        Me.TabControl1.TabIndex = 0
        '
        'General
        '
        Me.General.Controls.Add(Me.GroupBox1)
        Me.General.Controls.Add(Me.Panel1)
        Me.General.Controls.Add(Me.GroupBox2)
        Me.General.Controls.Add(Me.FrameRWC)
        Me.General.Controls.Add(Me.chkRWC)
        Me.General.Location = New System.Drawing.Point(4, 22)
        Me.General.Name = "General"
        Me.General.Padding = New System.Windows.Forms.Padding(3)
        Me.General.Size = New System.Drawing.Size(588, 444)
        Me.General.TabIndex = 0
        Me.General.Text = "General"
        Me.General.UseVisualStyleBackColor = True
        '
        'chkRWC
        '
        Me.chkRWC.AutoSize = True
        Me.chkRWC.Location = New System.Drawing.Point(8, 10)
        Me.chkRWC.Name = "chkRWC"
        Me.chkRWC.Size = New System.Drawing.Size(190, 17)
        Me.chkRWC.TabIndex = 0
        Me.chkRWC.Text = "RWC DataWall display attached"
        Me.chkRWC.UseVisualStyleBackColor = True
        '
        'FrameRWC
        '
        Me.FrameRWC.Controls.Add(Me.cmdClearDisplay)
        Me.FrameRWC.Controls.Add(Me.cmdTestDisplay)
        Me.FrameRWC.Controls.Add(Me.cmbStopBits)
        Me.FrameRWC.Controls.Add(Me.Label6)
        Me.FrameRWC.Controls.Add(Me.cmbDataBits)
        Me.FrameRWC.Controls.Add(Me.Label5)
        Me.FrameRWC.Controls.Add(Me.cmbParity)
        Me.FrameRWC.Controls.Add(Me.Label4)
        Me.FrameRWC.Controls.Add(Me.cmbBaud)
        Me.FrameRWC.Controls.Add(Me.Label3)
        Me.FrameRWC.Controls.Add(Me.cmbPort)
        Me.FrameRWC.Controls.Add(Me.Label2)
        Me.FrameRWC.Location = New System.Drawing.Point(8, 32)
        Me.FrameRWC.Name = "FrameRWC"
        Me.FrameRWC.Size = New System.Drawing.Size(280, 160)
        Me.FrameRWC.TabIndex = 1
        Me.FrameRWC.Text = "DataWall serial port"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 23)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(34, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Port:"
        '
        'cmbPort
        '
        Me.cmbPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPort.FormattingEnabled = True
        Me.cmbPort.Items.AddRange(New Object() {"COM1", "COM2", "COM3", "COM4", "COM5", "COM6", "COM7", "COM8", "COM9", "COM10", "COM11", "COM12", "COM13", "COM14", "COM15", "COM16"})
        Me.cmbPort.Location = New System.Drawing.Point(80, 20)
        Me.cmbPort.Name = "cmbPort"
        Me.cmbPort.Size = New System.Drawing.Size(100, 21)
        Me.cmbPort.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Baud rate:"
        '
        'cmbBaud
        '
        Me.cmbBaud.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaud.FormattingEnabled = True
        Me.cmbBaud.Items.AddRange(New Object() {"300", "600", "1200", "2400", "4800", "9600", "14400", "19200", "38400", "57600", "115200"})
        Me.cmbBaud.Location = New System.Drawing.Point(80, 47)
        Me.cmbBaud.Name = "cmbBaud"
        Me.cmbBaud.Size = New System.Drawing.Size(100, 21)
        Me.cmbBaud.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 77)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Parity:"
        '
        'cmbParity
        '
        Me.cmbParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParity.FormattingEnabled = True
        Me.cmbParity.Items.AddRange(New Object() {"None", "Odd", "Even", "Mark", "Space"})
        Me.cmbParity.Location = New System.Drawing.Point(80, 74)
        Me.cmbParity.Name = "cmbParity"
        Me.cmbParity.Size = New System.Drawing.Size(100, 21)
        Me.cmbParity.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Data bits:"
        '
        'cmbDataBits
        '
        Me.cmbDataBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDataBits.FormattingEnabled = True
        Me.cmbDataBits.Items.AddRange(New Object() {"5", "6", "7", "8"})
        Me.cmbDataBits.Location = New System.Drawing.Point(80, 101)
        Me.cmbDataBits.Name = "cmbDataBits"
        Me.cmbDataBits.Size = New System.Drawing.Size(100, 21)
        Me.cmbDataBits.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 131)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 13)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Stop bits:"
        '
        'cmbStopBits
        '
        Me.cmbStopBits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStopBits.FormattingEnabled = True
        Me.cmbStopBits.Items.AddRange(New Object() {"1", "2"})
        Me.cmbStopBits.Location = New System.Drawing.Point(80, 128)
        Me.cmbStopBits.Name = "cmbStopBits"
        Me.cmbStopBits.Size = New System.Drawing.Size(100, 21)
        Me.cmbStopBits.TabIndex = 9
        '
        'cmdTestDisplay
        '
        Me.cmdTestDisplay.Location = New System.Drawing.Point(195, 19)
        Me.cmdTestDisplay.Name = "cmdTestDisplay"
        Me.cmdTestDisplay.Size = New System.Drawing.Size(75, 23)
        Me.cmdTestDisplay.TabIndex = 10
        Me.cmdTestDisplay.Text = "Test"
        Me.cmdTestDisplay.UseVisualStyleBackColor = True
        '
        'cmdClearDisplay
        '
        Me.cmdClearDisplay.Location = New System.Drawing.Point(195, 48)
        Me.cmdClearDisplay.Name = "cmdClearDisplay"
        Me.cmdClearDisplay.Size = New System.Drawing.Size(75, 23)
        Me.cmdClearDisplay.TabIndex = 11
        Me.cmdClearDisplay.Text = "Clear"
        Me.cmdClearDisplay.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lbObfuscateType)
        Me.GroupBox2.Controls.Add(Me.chkObfuscate)
        Me.GroupBox2.Location = New System.Drawing.Point(300, 6)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(280, 100)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.Text = "Demo output"
        '
        'chkObfuscate
        '
        Me.chkObfuscate.AutoSize = True
        Me.chkObfuscate.Location = New System.Drawing.Point(10, 20)
        Me.chkObfuscate.Name = "chkObfuscate"
        Me.chkObfuscate.Size = New System.Drawing.Size(120, 17)
        Me.chkObfuscate.TabIndex = 0
        Me.chkObfuscate.Text = "Obfuscate captions"
        Me.chkObfuscate.UseVisualStyleBackColor = True
        '
        'lbObfuscateType
        '
        Me.lbObfuscateType.FormattingEnabled = True
        Me.lbObfuscateType.Items.AddRange(New Object() {"Elmer", "Pig"})
        Me.lbObfuscateType.Location = New System.Drawing.Point(10, 43)
        Me.lbObfuscateType.Name = "lbObfuscateType"
        Me.lbObfuscateType.Size = New System.Drawing.Size(150, 43)
        Me.lbObfuscateType.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.chkBeepOnMessage)
        Me.Panel1.Location = New System.Drawing.Point(300, 115)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(280, 30)
        Me.Panel1.TabIndex = 3
        '
        'chkBeepOnMessage
        '
        Me.chkBeepOnMessage.AutoSize = True
        Me.chkBeepOnMessage.Location = New System.Drawing.Point(3, 6)
        Me.chkBeepOnMessage.Name = "chkBeepOnMessage"
        Me.chkBeepOnMessage.Size = New System.Drawing.Size(110, 17)
        Me.chkBeepOnMessage.TabIndex = 0
        Me.chkBeepOnMessage.Text = "Beep on message"
        Me.chkBeepOnMessage.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdClearDisplay2)
        Me.GroupBox1.Controls.Add(Me.cmdTestDisplay2)
        Me.GroupBox1.Controls.Add(Me.pnlOnExit)
        Me.GroupBox1.Controls.Add(Me.frBarkerWhen)
        Me.GroupBox1.Controls.Add(Me.tbBgImage)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.tbStartupBarker)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.chkStartupBarker)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 200)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(572, 200)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.Text = "Startup barker"
        '
        'chkStartupBarker
        '
        Me.chkStartupBarker.AutoSize = True
        Me.chkStartupBarker.Location = New System.Drawing.Point(10, 20)
        Me.chkStartupBarker.Name = "chkStartupBarker"
        Me.chkStartupBarker.Size = New System.Drawing.Size(125, 17)
        Me.chkStartupBarker.TabIndex = 0
        Me.chkStartupBarker.Text = "Show startup barker"
        Me.chkStartupBarker.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(10, 45)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(76, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Barker text:"
        '
        'tbStartupBarker
        '
        Me.tbStartupBarker.Enabled = False
        Me.tbStartupBarker.Location = New System.Drawing.Point(120, 42)
        Me.tbStartupBarker.Multiline = True
        Me.tbStartupBarker.Name = "tbStartupBarker"
        Me.tbStartupBarker.Size = New System.Drawing.Size(440, 56)
        Me.tbStartupBarker.TabIndex = 2
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(10, 107)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(106, 13)
        Me.Label15.TabIndex = 3
        Me.Label15.Text = "Background image:"
        '
        'tbBgImage
        '
        Me.tbBgImage.Location = New System.Drawing.Point(120, 104)
        Me.tbBgImage.Name = "tbBgImage"
        Me.tbBgImage.Size = New System.Drawing.Size(440, 20)
        Me.tbBgImage.TabIndex = 4
        '
        'frBarkerWhen
        '
        Me.frBarkerWhen.Controls.Add(Me.chkAfterLastCaption)
        Me.frBarkerWhen.Location = New System.Drawing.Point(10, 130)
        Me.frBarkerWhen.Name = "frBarkerWhen"
        Me.frBarkerWhen.Size = New System.Drawing.Size(300, 25)
        Me.frBarkerWhen.TabIndex = 5
        '
        'chkAfterLastCaption
        '
        Me.chkAfterLastCaption.AutoSize = True
        Me.chkAfterLastCaption.Enabled = False
        Me.chkAfterLastCaption.Location = New System.Drawing.Point(0, 4)
        Me.chkAfterLastCaption.Name = "chkAfterLastCaption"
        Me.chkAfterLastCaption.Size = New System.Drawing.Size(200, 17)
        Me.chkAfterLastCaption.TabIndex = 0
        Me.chkAfterLastCaption.Text = "Show it again after the last caption"
        Me.chkAfterLastCaption.UseVisualStyleBackColor = True
        '
        'pnlOnExit
        '
        Me.pnlOnExit.Controls.Add(Me.rbExitDispCLS)
        Me.pnlOnExit.Controls.Add(Me.rbExitDispSTB)
        Me.pnlOnExit.Controls.Add(Me.rbExitDispNOP)
        Me.pnlOnExit.Controls.Add(Me.Label1)
        Me.pnlOnExit.Enabled = False
        Me.pnlOnExit.Location = New System.Drawing.Point(10, 160)
        Me.pnlOnExit.Name = "pnlOnExit"
        Me.pnlOnExit.Size = New System.Drawing.Size(380, 28)
        Me.pnlOnExit.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(0, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "On exit:"
        '
        'rbExitDispNOP
        '
        Me.rbExitDispNOP.AutoSize = True
        Me.rbExitDispNOP.Location = New System.Drawing.Point(60, 5)
        Me.rbExitDispNOP.Name = "rbExitDispNOP"
        Me.rbExitDispNOP.Size = New System.Drawing.Size(90, 17)
        Me.rbExitDispNOP.TabIndex = 1
        Me.rbExitDispNOP.TabStop = True
        Me.rbExitDispNOP.Text = "Leave display"
        Me.rbExitDispNOP.UseVisualStyleBackColor = True
        '
        'rbExitDispSTB
        '
        Me.rbExitDispSTB.AutoSize = True
        Me.rbExitDispSTB.Location = New System.Drawing.Point(160, 5)
        Me.rbExitDispSTB.Name = "rbExitDispSTB"
        Me.rbExitDispSTB.Size = New System.Drawing.Size(90, 17)
        Me.rbExitDispSTB.TabIndex = 2
        Me.rbExitDispSTB.TabStop = True
        Me.rbExitDispSTB.Text = "Show barker"
        Me.rbExitDispSTB.UseVisualStyleBackColor = True
        '
        'rbExitDispCLS
        '
        Me.rbExitDispCLS.AutoSize = True
        Me.rbExitDispCLS.Location = New System.Drawing.Point(265, 5)
        Me.rbExitDispCLS.Name = "rbExitDispCLS"
        Me.rbExitDispCLS.Size = New System.Drawing.Size(90, 17)
        Me.rbExitDispCLS.TabIndex = 3
        Me.rbExitDispCLS.TabStop = True
        Me.rbExitDispCLS.Text = "Clear display"
        Me.rbExitDispCLS.UseVisualStyleBackColor = True
        '
        'cmdTestDisplay2
        '
        Me.cmdTestDisplay2.Location = New System.Drawing.Point(460, 132)
        Me.cmdTestDisplay2.Name = "cmdTestDisplay2"
        Me.cmdTestDisplay2.Size = New System.Drawing.Size(100, 23)
        Me.cmdTestDisplay2.TabIndex = 7
        Me.cmdTestDisplay2.Text = "Send barker"
        Me.cmdTestDisplay2.UseVisualStyleBackColor = True
        '
        'cmdClearDisplay2
        '
        Me.cmdClearDisplay2.Location = New System.Drawing.Point(460, 163)
        Me.cmdClearDisplay2.Name = "cmdClearDisplay2"
        Me.cmdClearDisplay2.Size = New System.Drawing.Size(100, 23)
        Me.cmdClearDisplay2.TabIndex = 8
        Me.cmdClearDisplay2.Text = "Clear display"
        Me.cmdClearDisplay2.UseVisualStyleBackColor = True
        '
        'TextStyle
        '
        Me.TextStyle.Controls.Add(Me.GroupBox12)
        Me.TextStyle.Controls.Add(Me.GroupBox11)
        Me.TextStyle.Controls.Add(Me.GroupBox5)
        Me.TextStyle.Controls.Add(Me.GroupBox13)
        Me.TextStyle.Controls.Add(Me.GroupBox10)
        Me.TextStyle.Location = New System.Drawing.Point(4, 22)
        Me.TextStyle.Name = "TextStyle"
        Me.TextStyle.Padding = New System.Windows.Forms.Padding(3)
        Me.TextStyle.Size = New System.Drawing.Size(588, 444)
        Me.TextStyle.TabIndex = 1
        Me.TextStyle.Text = "Text Style"
        Me.TextStyle.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.rbStyleBlockRoll)
        Me.GroupBox10.Controls.Add(Me.rbStyleRoll)
        Me.GroupBox10.Controls.Add(Me.rbStylePop)
        Me.GroupBox10.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(180, 100)
        Me.GroupBox10.TabIndex = 0
        Me.GroupBox10.Text = "Default caption style"
        '
        'rbStylePop
        '
        Me.rbStylePop.AutoSize = True
        Me.rbStylePop.Location = New System.Drawing.Point(10, 22)
        Me.rbStylePop.Name = "rbStylePop"
        Me.rbStylePop.Size = New System.Drawing.Size(60, 17)
        Me.rbStylePop.TabIndex = 0
        Me.rbStylePop.TabStop = True
        Me.rbStylePop.Text = "Pop-on"
        Me.rbStylePop.UseVisualStyleBackColor = True
        '
        'rbStyleRoll
        '
        Me.rbStyleRoll.AutoSize = True
        Me.rbStyleRoll.Location = New System.Drawing.Point(10, 45)
        Me.rbStyleRoll.Name = "rbStyleRoll"
        Me.rbStyleRoll.Size = New System.Drawing.Size(60, 17)
        Me.rbStyleRoll.TabIndex = 1
        Me.rbStyleRoll.TabStop = True
        Me.rbStyleRoll.Text = "Roll-up"
        Me.rbStyleRoll.UseVisualStyleBackColor = True
        '
        'rbStyleBlockRoll
        '
        Me.rbStyleBlockRoll.AutoSize = True
        Me.rbStyleBlockRoll.Location = New System.Drawing.Point(10, 68)
        Me.rbStyleBlockRoll.Name = "rbStyleBlockRoll"
        Me.rbStyleBlockRoll.Size = New System.Drawing.Size(80, 17)
        Me.rbStyleBlockRoll.TabIndex = 2
        Me.rbStyleBlockRoll.TabStop = True
        Me.rbStyleBlockRoll.Text = "Block roll-up"
        Me.rbStyleBlockRoll.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.cmbMusicNote)
        Me.GroupBox13.Controls.Add(Me.Label53)
        Me.GroupBox13.Controls.Add(Me.cmbBlockAlignRoll)
        Me.GroupBox13.Controls.Add(Me.Label52)
        Me.GroupBox13.Controls.Add(Me.cmbBlockAlignPop)
        Me.GroupBox13.Controls.Add(Me.Label51)
        Me.GroupBox13.Controls.Add(Me.cmbTextAlignRoll)
        Me.GroupBox13.Controls.Add(Me.Label50)
        Me.GroupBox13.Controls.Add(Me.cmbTextAlignPop)
        Me.GroupBox13.Controls.Add(Me.Label49)
        Me.GroupBox13.Location = New System.Drawing.Point(196, 6)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(384, 100)
        Me.GroupBox13.TabIndex = 1
        Me.GroupBox13.Text = "Default alignment"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(10, 23)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(76, 13)
        Me.Label49.TabIndex = 0
        Me.Label49.Text = "Pop-on text:"
        '
        'cmbTextAlignPop
        '
        Me.cmbTextAlignPop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTextAlignPop.FormattingEnabled = True
        Me.cmbTextAlignPop.Items.AddRange(New Object() {"left", "center", "right"})
        Me.cmbTextAlignPop.Location = New System.Drawing.Point(95, 20)
        Me.cmbTextAlignPop.Name = "cmbTextAlignPop"
        Me.cmbTextAlignPop.Size = New System.Drawing.Size(80, 21)
        Me.cmbTextAlignPop.TabIndex = 1
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(10, 50)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(82, 13)
        Me.Label50.TabIndex = 2
        Me.Label50.Text = "Roll-up text:"
        '
        'cmbTextAlignRoll
        '
        Me.cmbTextAlignRoll.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTextAlignRoll.FormattingEnabled = True
        Me.cmbTextAlignRoll.Items.AddRange(New Object() {"left", "center", "right"})
        Me.cmbTextAlignRoll.Location = New System.Drawing.Point(95, 47)
        Me.cmbTextAlignRoll.Name = "cmbTextAlignRoll"
        Me.cmbTextAlignRoll.Size = New System.Drawing.Size(80, 21)
        Me.cmbTextAlignRoll.TabIndex = 3
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(195, 23)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(82, 13)
        Me.Label51.TabIndex = 4
        Me.Label51.Text = "Pop-on block:"
        '
        'cmbBlockAlignPop
        '
        Me.cmbBlockAlignPop.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBlockAlignPop.FormattingEnabled = True
        Me.cmbBlockAlignPop.Items.AddRange(New Object() {"left", "center", "right"})
        Me.cmbBlockAlignPop.Location = New System.Drawing.Point(285, 20)
        Me.cmbBlockAlignPop.Name = "cmbBlockAlignPop"
        Me.cmbBlockAlignPop.Size = New System.Drawing.Size(80, 21)
        Me.cmbBlockAlignPop.TabIndex = 5
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(195, 50)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(88, 13)
        Me.Label52.TabIndex = 6
        Me.Label52.Text = "Roll-up block:"
        '
        'cmbBlockAlignRoll
        '
        Me.cmbBlockAlignRoll.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBlockAlignRoll.FormattingEnabled = True
        Me.cmbBlockAlignRoll.Items.AddRange(New Object() {"left", "center", "right"})
        Me.cmbBlockAlignRoll.Location = New System.Drawing.Point(285, 47)
        Me.cmbBlockAlignRoll.Name = "cmbBlockAlignRoll"
        Me.cmbBlockAlignRoll.Size = New System.Drawing.Size(80, 21)
        Me.cmbBlockAlignRoll.TabIndex = 7
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(10, 77)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(70, 13)
        Me.Label53.TabIndex = 8
        Me.Label53.Text = "Music note:"
        '
        'cmbMusicNote
        '
        Me.cmbMusicNote.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMusicNote.FormattingEnabled = True
        Me.cmbMusicNote.Items.AddRange(New Object() {"♫", "♪"})
        Me.cmbMusicNote.Location = New System.Drawing.Point(95, 74)
        Me.cmbMusicNote.Name = "cmbMusicNote"
        Me.cmbMusicNote.Size = New System.Drawing.Size(80, 21)
        Me.cmbMusicNote.TabIndex = 9
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label37)
        Me.GroupBox5.Controls.Add(Me.cmdFgColorSet)
        Me.GroupBox5.Controls.Add(Me.tbFgColorString)
        Me.GroupBox5.Controls.Add(Me.tbFgColorView)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.cmdBgColorSet)
        Me.GroupBox5.Controls.Add(Me.tbBgColorString)
        Me.GroupBox5.Controls.Add(Me.tbBgColorView)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 110)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(572, 75)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.Text = "Default colours"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(10, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(70, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Background:"
        '
        'tbBgColorView
        '
        Me.tbBgColorView.Location = New System.Drawing.Point(90, 19)
        Me.tbBgColorView.Name = "tbBgColorView"
        Me.tbBgColorView.ReadOnly = True
        Me.tbBgColorView.Size = New System.Drawing.Size(30, 20)
        Me.tbBgColorView.TabIndex = 1
        Me.tbBgColorView.TabStop = False
        '
        'tbBgColorString
        '
        Me.tbBgColorString.Location = New System.Drawing.Point(125, 19)
        Me.tbBgColorString.Name = "tbBgColorString"
        Me.tbBgColorString.ReadOnly = True
        Me.tbBgColorString.Size = New System.Drawing.Size(170, 20)
        Me.tbBgColorString.TabIndex = 2
        '
        'cmdBgColorSet
        '
        Me.cmdBgColorSet.Location = New System.Drawing.Point(300, 17)
        Me.cmdBgColorSet.Name = "cmdBgColorSet"
        Me.cmdBgColorSet.Size = New System.Drawing.Size(60, 23)
        Me.cmdBgColorSet.TabIndex = 3
        Me.cmdBgColorSet.Text = "Set..."
        Me.cmdBgColorSet.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(10, 47)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(70, 13)
        Me.Label25.TabIndex = 4
        Me.Label25.Text = "Foreground:"
        '
        'tbFgColorView
        '
        Me.tbFgColorView.Location = New System.Drawing.Point(90, 44)
        Me.tbFgColorView.Name = "tbFgColorView"
        Me.tbFgColorView.ReadOnly = True
        Me.tbFgColorView.Size = New System.Drawing.Size(30, 20)
        Me.tbFgColorView.TabIndex = 5
        Me.tbFgColorView.TabStop = False
        '
        'tbFgColorString
        '
        Me.tbFgColorString.Location = New System.Drawing.Point(125, 44)
        Me.tbFgColorString.Name = "tbFgColorString"
        Me.tbFgColorString.ReadOnly = True
        Me.tbFgColorString.Size = New System.Drawing.Size(170, 20)
        Me.tbFgColorString.TabIndex = 6
        '
        'cmdFgColorSet
        '
        Me.cmdFgColorSet.Location = New System.Drawing.Point(300, 42)
        Me.cmdFgColorSet.Name = "cmdFgColorSet"
        Me.cmdFgColorSet.Size = New System.Drawing.Size(60, 23)
        Me.cmdFgColorSet.TabIndex = 7
        Me.cmdFgColorSet.Text = "Set..."
        Me.cmdFgColorSet.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(380, 22)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(180, 26)
        Me.Label37.TabIndex = 8
        Me.Label37.Text = "Used when a caption sets no colour of its own."
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.btnResetFontProjector)
        Me.GroupBox11.Controls.Add(Me.cbFontSizeUnitProjector)
        Me.GroupBox11.Controls.Add(Me.tbFontSizeProjector)
        Me.GroupBox11.Controls.Add(Me.cmbFontFamilyProjector)
        Me.GroupBox11.Controls.Add(Me.Label33)
        Me.GroupBox11.Controls.Add(Me.btnResetFontHybrid)
        Me.GroupBox11.Controls.Add(Me.cbFontSizeUnitHybrid)
        Me.GroupBox11.Controls.Add(Me.tbFontSizeHybrid)
        Me.GroupBox11.Controls.Add(Me.cmbFontFamilyHybrid)
        Me.GroupBox11.Controls.Add(Me.Label32)
        Me.GroupBox11.Controls.Add(Me.btnResetFontMobile)
        Me.GroupBox11.Controls.Add(Me.cbFontSizeUnitMobile)
        Me.GroupBox11.Controls.Add(Me.tbFontSizeMobile)
        Me.GroupBox11.Controls.Add(Me.cmbFontFamilyMobile)
        Me.GroupBox11.Controls.Add(Me.Label31)
        Me.GroupBox11.Controls.Add(Me.Label36)
        Me.GroupBox11.Controls.Add(Me.Label35)
        Me.GroupBox11.Location = New System.Drawing.Point(8, 190)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(572, 110)
        Me.GroupBox11.TabIndex = 3
        Me.GroupBox11.Text = "Caption font on each page"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(80, 16)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(70, 13)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "Font family"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(290, 16)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(28, 13)
        Me.Label36.TabIndex = 1
        Me.Label36.Text = "Size"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(10, 35)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(46, 13)
        Me.Label31.TabIndex = 2
        Me.Label31.Text = "Mobile:"
        '
        'cmbFontFamilyMobile
        '
        Me.cmbFontFamilyMobile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontFamilyMobile.FormattingEnabled = True
        Me.cmbFontFamilyMobile.Location = New System.Drawing.Point(80, 32)
        Me.cmbFontFamilyMobile.Name = "cmbFontFamilyMobile"
        Me.cmbFontFamilyMobile.Size = New System.Drawing.Size(200, 21)
        Me.cmbFontFamilyMobile.TabIndex = 3
        '
        'tbFontSizeMobile
        '
        Me.tbFontSizeMobile.Location = New System.Drawing.Point(290, 32)
        Me.tbFontSizeMobile.Name = "tbFontSizeMobile"
        Me.tbFontSizeMobile.Size = New System.Drawing.Size(50, 20)
        Me.tbFontSizeMobile.TabIndex = 4
        '
        'cbFontSizeUnitMobile
        '
        Me.cbFontSizeUnitMobile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFontSizeUnitMobile.FormattingEnabled = True
        Me.cbFontSizeUnitMobile.Items.AddRange(New Object() {"em", "px", "pt", "%"})
        Me.cbFontSizeUnitMobile.Location = New System.Drawing.Point(345, 32)
        Me.cbFontSizeUnitMobile.Name = "cbFontSizeUnitMobile"
        Me.cbFontSizeUnitMobile.Size = New System.Drawing.Size(55, 21)
        Me.cbFontSizeUnitMobile.TabIndex = 5
        '
        'btnResetFontMobile
        '
        Me.btnResetFontMobile.Location = New System.Drawing.Point(500, 31)
        Me.btnResetFontMobile.Name = "btnResetFontMobile"
        Me.btnResetFontMobile.Size = New System.Drawing.Size(60, 23)
        Me.btnResetFontMobile.TabIndex = 6
        Me.btnResetFontMobile.Text = "Reset"
        Me.btnResetFontMobile.UseVisualStyleBackColor = True
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(10, 60)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(46, 13)
        Me.Label32.TabIndex = 7
        Me.Label32.Text = "Hybrid:"
        '
        'cmbFontFamilyHybrid
        '
        Me.cmbFontFamilyHybrid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontFamilyHybrid.FormattingEnabled = True
        Me.cmbFontFamilyHybrid.Location = New System.Drawing.Point(80, 57)
        Me.cmbFontFamilyHybrid.Name = "cmbFontFamilyHybrid"
        Me.cmbFontFamilyHybrid.Size = New System.Drawing.Size(200, 21)
        Me.cmbFontFamilyHybrid.TabIndex = 8
        '
        'tbFontSizeHybrid
        '
        Me.tbFontSizeHybrid.Location = New System.Drawing.Point(290, 57)
        Me.tbFontSizeHybrid.Name = "tbFontSizeHybrid"
        Me.tbFontSizeHybrid.Size = New System.Drawing.Size(50, 20)
        Me.tbFontSizeHybrid.TabIndex = 9
        '
        'cbFontSizeUnitHybrid
        '
        Me.cbFontSizeUnitHybrid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFontSizeUnitHybrid.FormattingEnabled = True
        Me.cbFontSizeUnitHybrid.Items.AddRange(New Object() {"em", "px", "pt", "%"})
        Me.cbFontSizeUnitHybrid.Location = New System.Drawing.Point(345, 57)
        Me.cbFontSizeUnitHybrid.Name = "cbFontSizeUnitHybrid"
        Me.cbFontSizeUnitHybrid.Size = New System.Drawing.Size(55, 21)
        Me.cbFontSizeUnitHybrid.TabIndex = 10
        '
        'btnResetFontHybrid
        '
        Me.btnResetFontHybrid.Location = New System.Drawing.Point(500, 56)
        Me.btnResetFontHybrid.Name = "btnResetFontHybrid"
        Me.btnResetFontHybrid.Size = New System.Drawing.Size(60, 23)
        Me.btnResetFontHybrid.TabIndex = 11
        Me.btnResetFontHybrid.Text = "Reset"
        Me.btnResetFontHybrid.UseVisualStyleBackColor = True
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(10, 85)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(64, 13)
        Me.Label33.TabIndex = 12
        Me.Label33.Text = "Projector:"
        '
        'cmbFontFamilyProjector
        '
        Me.cmbFontFamilyProjector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontFamilyProjector.FormattingEnabled = True
        Me.cmbFontFamilyProjector.Location = New System.Drawing.Point(80, 82)
        Me.cmbFontFamilyProjector.Name = "cmbFontFamilyProjector"
        Me.cmbFontFamilyProjector.Size = New System.Drawing.Size(200, 21)
        Me.cmbFontFamilyProjector.TabIndex = 13
        '
        'tbFontSizeProjector
        '
        Me.tbFontSizeProjector.Location = New System.Drawing.Point(290, 82)
        Me.tbFontSizeProjector.Name = "tbFontSizeProjector"
        Me.tbFontSizeProjector.Size = New System.Drawing.Size(50, 20)
        Me.tbFontSizeProjector.TabIndex = 14
        '
        'cbFontSizeUnitProjector
        '
        Me.cbFontSizeUnitProjector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbFontSizeUnitProjector.FormattingEnabled = True
        Me.cbFontSizeUnitProjector.Items.AddRange(New Object() {"em", "px", "pt", "%"})
        Me.cbFontSizeUnitProjector.Location = New System.Drawing.Point(345, 82)
        Me.cbFontSizeUnitProjector.Name = "cbFontSizeUnitProjector"
        Me.cbFontSizeUnitProjector.Size = New System.Drawing.Size(55, 21)
        Me.cbFontSizeUnitProjector.TabIndex = 15
        '
        'btnResetFontProjector
        '
        Me.btnResetFontProjector.Location = New System.Drawing.Point(500, 81)
        Me.btnResetFontProjector.Name = "btnResetFontProjector"
        Me.btnResetFontProjector.Size = New System.Drawing.Size(60, 23)
        Me.btnResetFontProjector.TabIndex = 16
        Me.btnResetFontProjector.Text = "Reset"
        Me.btnResetFontProjector.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.btnResetBoxProjector)
        Me.GroupBox12.Controls.Add(Me.cbWidthUnitProjector)
        Me.GroupBox12.Controls.Add(Me.tbWidthProjector)
        Me.GroupBox12.Controls.Add(Me.cbHeightUnitProjector)
        Me.GroupBox12.Controls.Add(Me.tbHeightProjector)
        Me.GroupBox12.Controls.Add(Me.cbLeftUnitProjector)
        Me.GroupBox12.Controls.Add(Me.tbLeftProjector)
        Me.GroupBox12.Controls.Add(Me.cbTopUnitProjector)
        Me.GroupBox12.Controls.Add(Me.tbTopProjector)
        Me.GroupBox12.Controls.Add(Me.Label44)
        Me.GroupBox12.Controls.Add(Me.btnResetBoxHybrid)
        Me.GroupBox12.Controls.Add(Me.cbWidthUnitHybrid)
        Me.GroupBox12.Controls.Add(Me.tbWidthHybrid)
        Me.GroupBox12.Controls.Add(Me.cbHeightUnitHybrid)
        Me.GroupBox12.Controls.Add(Me.tbHeightHybrid)
        Me.GroupBox12.Controls.Add(Me.cbLeftUnitHybrid)
        Me.GroupBox12.Controls.Add(Me.tbLeftHybrid)
        Me.GroupBox12.Controls.Add(Me.cbTopUnitHybrid)
        Me.GroupBox12.Controls.Add(Me.tbTopHybrid)
        Me.GroupBox12.Controls.Add(Me.Label42)
        Me.GroupBox12.Controls.Add(Me.btnResetBoxMobile)
        Me.GroupBox12.Controls.Add(Me.cbWidthUnitMobile)
        Me.GroupBox12.Controls.Add(Me.tbWidthMobile)
        Me.GroupBox12.Controls.Add(Me.cbHeightUnitMobile)
        Me.GroupBox12.Controls.Add(Me.tbHeightMobile)
        Me.GroupBox12.Controls.Add(Me.cbLeftUnitMobile)
        Me.GroupBox12.Controls.Add(Me.tbLeftMobile)
        Me.GroupBox12.Controls.Add(Me.cbTopUnitMobile)
        Me.GroupBox12.Controls.Add(Me.tbTopMobile)
        Me.GroupBox12.Controls.Add(Me.Label43)
        Me.GroupBox12.Controls.Add(Me.Label48)
        Me.GroupBox12.Controls.Add(Me.Label47)
        Me.GroupBox12.Controls.Add(Me.Label46)
        Me.GroupBox12.Controls.Add(Me.Label40)
        Me.GroupBox12.Controls.Add(Me.Label39)
        Me.GroupBox12.Controls.Add(Me.Label38)
        Me.GroupBox12.Controls.Add(Me.Label45)
        Me.GroupBox12.Controls.Add(Me.Label41)
        Me.GroupBox12.Location = New System.Drawing.Point(8, 305)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(572, 110)
        Me.GroupBox12.TabIndex = 4
        Me.GroupBox12.Text = "Caption box on each page"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(80, 16)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(22, 13)
        Me.Label41.TabIndex = 0
        Me.Label41.Text = "Top"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(125, 16)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(28, 13)
        Me.Label45.TabIndex = 1
        Me.Label45.Text = "unit"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(185, 16)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(28, 13)
        Me.Label38.TabIndex = 2
        Me.Label38.Text = "Left"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(230, 16)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(28, 13)
        Me.Label39.TabIndex = 3
        Me.Label39.Text = "unit"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(290, 16)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(40, 13)
        Me.Label40.TabIndex = 4
        Me.Label40.Text = "Height"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(335, 16)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(28, 13)
        Me.Label46.TabIndex = 5
        Me.Label46.Text = "unit"
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(395, 16)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(34, 13)
        Me.Label47.TabIndex = 6
        Me.Label47.Text = "Width"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(440, 16)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(28, 13)
        Me.Label48.TabIndex = 7
        Me.Label48.Text = "unit"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(10, 35)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(46, 13)
        Me.Label43.TabIndex = 8
        Me.Label43.Text = "Mobile:"
        '
        'tbTopMobile
        '
        Me.tbTopMobile.Location = New System.Drawing.Point(80, 32)
        Me.tbTopMobile.Name = "tbTopMobile"
        Me.tbTopMobile.Size = New System.Drawing.Size(40, 20)
        Me.tbTopMobile.TabIndex = 9
        '
        'cbTopUnitMobile
        '
        Me.cbTopUnitMobile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTopUnitMobile.FormattingEnabled = True
        Me.cbTopUnitMobile.Items.AddRange(New Object() {"%"})
        Me.cbTopUnitMobile.Location = New System.Drawing.Point(125, 32)
        Me.cbTopUnitMobile.Name = "cbTopUnitMobile"
        Me.cbTopUnitMobile.Size = New System.Drawing.Size(50, 21)
        Me.cbTopUnitMobile.TabIndex = 10
        '
        'tbLeftMobile
        '
        Me.tbLeftMobile.Location = New System.Drawing.Point(185, 32)
        Me.tbLeftMobile.Name = "tbLeftMobile"
        Me.tbLeftMobile.Size = New System.Drawing.Size(40, 20)
        Me.tbLeftMobile.TabIndex = 11
        '
        'cbLeftUnitMobile
        '
        Me.cbLeftUnitMobile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLeftUnitMobile.FormattingEnabled = True
        Me.cbLeftUnitMobile.Items.AddRange(New Object() {"%"})
        Me.cbLeftUnitMobile.Location = New System.Drawing.Point(230, 32)
        Me.cbLeftUnitMobile.Name = "cbLeftUnitMobile"
        Me.cbLeftUnitMobile.Size = New System.Drawing.Size(50, 21)
        Me.cbLeftUnitMobile.TabIndex = 12
        '
        'tbHeightMobile
        '
        Me.tbHeightMobile.Location = New System.Drawing.Point(290, 32)
        Me.tbHeightMobile.Name = "tbHeightMobile"
        Me.tbHeightMobile.Size = New System.Drawing.Size(40, 20)
        Me.tbHeightMobile.TabIndex = 13
        '
        'cbHeightUnitMobile
        '
        Me.cbHeightUnitMobile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbHeightUnitMobile.FormattingEnabled = True
        Me.cbHeightUnitMobile.Items.AddRange(New Object() {"%"})
        Me.cbHeightUnitMobile.Location = New System.Drawing.Point(335, 32)
        Me.cbHeightUnitMobile.Name = "cbHeightUnitMobile"
        Me.cbHeightUnitMobile.Size = New System.Drawing.Size(50, 21)
        Me.cbHeightUnitMobile.TabIndex = 14
        '
        'tbWidthMobile
        '
        Me.tbWidthMobile.Location = New System.Drawing.Point(395, 32)
        Me.tbWidthMobile.Name = "tbWidthMobile"
        Me.tbWidthMobile.Size = New System.Drawing.Size(40, 20)
        Me.tbWidthMobile.TabIndex = 15
        '
        'cbWidthUnitMobile
        '
        Me.cbWidthUnitMobile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbWidthUnitMobile.FormattingEnabled = True
        Me.cbWidthUnitMobile.Items.AddRange(New Object() {"%"})
        Me.cbWidthUnitMobile.Location = New System.Drawing.Point(440, 32)
        Me.cbWidthUnitMobile.Name = "cbWidthUnitMobile"
        Me.cbWidthUnitMobile.Size = New System.Drawing.Size(50, 21)
        Me.cbWidthUnitMobile.TabIndex = 16
        '
        'btnResetBoxMobile
        '
        Me.btnResetBoxMobile.Location = New System.Drawing.Point(500, 31)
        Me.btnResetBoxMobile.Name = "btnResetBoxMobile"
        Me.btnResetBoxMobile.Size = New System.Drawing.Size(60, 23)
        Me.btnResetBoxMobile.TabIndex = 17
        Me.btnResetBoxMobile.Text = "Reset"
        Me.btnResetBoxMobile.UseVisualStyleBackColor = True
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(10, 60)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(46, 13)
        Me.Label42.TabIndex = 18
        Me.Label42.Text = "Hybrid:"
        '
        'tbTopHybrid
        '
        Me.tbTopHybrid.Location = New System.Drawing.Point(80, 57)
        Me.tbTopHybrid.Name = "tbTopHybrid"
        Me.tbTopHybrid.Size = New System.Drawing.Size(40, 20)
        Me.tbTopHybrid.TabIndex = 19
        '
        'cbTopUnitHybrid
        '
        Me.cbTopUnitHybrid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTopUnitHybrid.FormattingEnabled = True
        Me.cbTopUnitHybrid.Items.AddRange(New Object() {"%"})
        Me.cbTopUnitHybrid.Location = New System.Drawing.Point(125, 57)
        Me.cbTopUnitHybrid.Name = "cbTopUnitHybrid"
        Me.cbTopUnitHybrid.Size = New System.Drawing.Size(50, 21)
        Me.cbTopUnitHybrid.TabIndex = 20
        '
        'tbLeftHybrid
        '
        Me.tbLeftHybrid.Location = New System.Drawing.Point(185, 57)
        Me.tbLeftHybrid.Name = "tbLeftHybrid"
        Me.tbLeftHybrid.Size = New System.Drawing.Size(40, 20)
        Me.tbLeftHybrid.TabIndex = 21
        '
        'cbLeftUnitHybrid
        '
        Me.cbLeftUnitHybrid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLeftUnitHybrid.FormattingEnabled = True
        Me.cbLeftUnitHybrid.Items.AddRange(New Object() {"%"})
        Me.cbLeftUnitHybrid.Location = New System.Drawing.Point(230, 57)
        Me.cbLeftUnitHybrid.Name = "cbLeftUnitHybrid"
        Me.cbLeftUnitHybrid.Size = New System.Drawing.Size(50, 21)
        Me.cbLeftUnitHybrid.TabIndex = 22
        '
        'tbHeightHybrid
        '
        Me.tbHeightHybrid.Location = New System.Drawing.Point(290, 57)
        Me.tbHeightHybrid.Name = "tbHeightHybrid"
        Me.tbHeightHybrid.Size = New System.Drawing.Size(40, 20)
        Me.tbHeightHybrid.TabIndex = 23
        '
        'cbHeightUnitHybrid
        '
        Me.cbHeightUnitHybrid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbHeightUnitHybrid.FormattingEnabled = True
        Me.cbHeightUnitHybrid.Items.AddRange(New Object() {"%"})
        Me.cbHeightUnitHybrid.Location = New System.Drawing.Point(335, 57)
        Me.cbHeightUnitHybrid.Name = "cbHeightUnitHybrid"
        Me.cbHeightUnitHybrid.Size = New System.Drawing.Size(50, 21)
        Me.cbHeightUnitHybrid.TabIndex = 24
        '
        'tbWidthHybrid
        '
        Me.tbWidthHybrid.Location = New System.Drawing.Point(395, 57)
        Me.tbWidthHybrid.Name = "tbWidthHybrid"
        Me.tbWidthHybrid.Size = New System.Drawing.Size(40, 20)
        Me.tbWidthHybrid.TabIndex = 25
        '
        'cbWidthUnitHybrid
        '
        Me.cbWidthUnitHybrid.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbWidthUnitHybrid.FormattingEnabled = True
        Me.cbWidthUnitHybrid.Items.AddRange(New Object() {"%"})
        Me.cbWidthUnitHybrid.Location = New System.Drawing.Point(440, 57)
        Me.cbWidthUnitHybrid.Name = "cbWidthUnitHybrid"
        Me.cbWidthUnitHybrid.Size = New System.Drawing.Size(50, 21)
        Me.cbWidthUnitHybrid.TabIndex = 26
        '
        'btnResetBoxHybrid
        '
        Me.btnResetBoxHybrid.Location = New System.Drawing.Point(500, 56)
        Me.btnResetBoxHybrid.Name = "btnResetBoxHybrid"
        Me.btnResetBoxHybrid.Size = New System.Drawing.Size(60, 23)
        Me.btnResetBoxHybrid.TabIndex = 27
        Me.btnResetBoxHybrid.Text = "Reset"
        Me.btnResetBoxHybrid.UseVisualStyleBackColor = True
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(10, 85)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(64, 13)
        Me.Label44.TabIndex = 28
        Me.Label44.Text = "Projector:"
        '
        'tbTopProjector
        '
        Me.tbTopProjector.Location = New System.Drawing.Point(80, 82)
        Me.tbTopProjector.Name = "tbTopProjector"
        Me.tbTopProjector.Size = New System.Drawing.Size(40, 20)
        Me.tbTopProjector.TabIndex = 29
        '
        'cbTopUnitProjector
        '
        Me.cbTopUnitProjector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTopUnitProjector.FormattingEnabled = True
        Me.cbTopUnitProjector.Items.AddRange(New Object() {"%"})
        Me.cbTopUnitProjector.Location = New System.Drawing.Point(125, 82)
        Me.cbTopUnitProjector.Name = "cbTopUnitProjector"
        Me.cbTopUnitProjector.Size = New System.Drawing.Size(50, 21)
        Me.cbTopUnitProjector.TabIndex = 30
        '
        'tbLeftProjector
        '
        Me.tbLeftProjector.Location = New System.Drawing.Point(185, 82)
        Me.tbLeftProjector.Name = "tbLeftProjector"
        Me.tbLeftProjector.Size = New System.Drawing.Size(40, 20)
        Me.tbLeftProjector.TabIndex = 31
        '
        'cbLeftUnitProjector
        '
        Me.cbLeftUnitProjector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLeftUnitProjector.FormattingEnabled = True
        Me.cbLeftUnitProjector.Items.AddRange(New Object() {"%"})
        Me.cbLeftUnitProjector.Location = New System.Drawing.Point(230, 82)
        Me.cbLeftUnitProjector.Name = "cbLeftUnitProjector"
        Me.cbLeftUnitProjector.Size = New System.Drawing.Size(50, 21)
        Me.cbLeftUnitProjector.TabIndex = 32
        '
        'tbHeightProjector
        '
        Me.tbHeightProjector.Location = New System.Drawing.Point(290, 82)
        Me.tbHeightProjector.Name = "tbHeightProjector"
        Me.tbHeightProjector.Size = New System.Drawing.Size(40, 20)
        Me.tbHeightProjector.TabIndex = 33
        '
        'cbHeightUnitProjector
        '
        Me.cbHeightUnitProjector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbHeightUnitProjector.FormattingEnabled = True
        Me.cbHeightUnitProjector.Items.AddRange(New Object() {"%"})
        Me.cbHeightUnitProjector.Location = New System.Drawing.Point(335, 82)
        Me.cbHeightUnitProjector.Name = "cbHeightUnitProjector"
        Me.cbHeightUnitProjector.Size = New System.Drawing.Size(50, 21)
        Me.cbHeightUnitProjector.TabIndex = 34
        '
        'tbWidthProjector
        '
        Me.tbWidthProjector.Location = New System.Drawing.Point(395, 82)
        Me.tbWidthProjector.Name = "tbWidthProjector"
        Me.tbWidthProjector.Size = New System.Drawing.Size(40, 20)
        Me.tbWidthProjector.TabIndex = 35
        '
        'cbWidthUnitProjector
        '
        Me.cbWidthUnitProjector.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbWidthUnitProjector.FormattingEnabled = True
        Me.cbWidthUnitProjector.Items.AddRange(New Object() {"%"})
        Me.cbWidthUnitProjector.Location = New System.Drawing.Point(440, 82)
        Me.cbWidthUnitProjector.Name = "cbWidthUnitProjector"
        Me.cbWidthUnitProjector.Size = New System.Drawing.Size(50, 21)
        Me.cbWidthUnitProjector.TabIndex = 36
        '
        'btnResetBoxProjector
        '
        Me.btnResetBoxProjector.Location = New System.Drawing.Point(500, 81)
        Me.btnResetBoxProjector.Name = "btnResetBoxProjector"
        Me.btnResetBoxProjector.Size = New System.Drawing.Size(60, 23)
        Me.btnResetBoxProjector.TabIndex = 37
        Me.btnResetBoxProjector.Text = "Reset"
        Me.btnResetBoxProjector.UseVisualStyleBackColor = True
        '
        'TextServer
        '
        Me.TextServer.Controls.Add(Me.GroupBox8)
        Me.TextServer.Controls.Add(Me.cmbChannelType)
        Me.TextServer.Controls.Add(Me.Label12)
        Me.TextServer.Controls.Add(Me.tbChannelProg)
        Me.TextServer.Controls.Add(Me.Label11)
        Me.TextServer.Controls.Add(Me.GroupBox4)
        Me.TextServer.Controls.Add(Me.GroupBox3)
        Me.TextServer.Controls.Add(Me.btnResetPath)
        Me.TextServer.Controls.Add(Me.btnSetPath)
        Me.TextServer.Controls.Add(Me.tbPathToTextServer)
        Me.TextServer.Controls.Add(Me.Label14)
        Me.TextServer.Controls.Add(Me.btnKillNode)
        Me.TextServer.Controls.Add(Me.chkRunNodeInternally)
        Me.TextServer.Location = New System.Drawing.Point(4, 22)
        Me.TextServer.Name = "TextServer"
        Me.TextServer.Padding = New System.Windows.Forms.Padding(3)
        Me.TextServer.Size = New System.Drawing.Size(588, 444)
        Me.TextServer.TabIndex = 2
        Me.TextServer.Text = "Text Server"
        Me.TextServer.UseVisualStyleBackColor = True
        '
        'chkRunNodeInternally
        '
        Me.chkRunNodeInternally.AutoSize = True
        Me.chkRunNodeInternally.Location = New System.Drawing.Point(8, 10)
        Me.chkRunNodeInternally.Name = "chkRunNodeInternally"
        Me.chkRunNodeInternally.Size = New System.Drawing.Size(160, 17)
        Me.chkRunNodeInternally.TabIndex = 0
        Me.chkRunNodeInternally.Text = "Run Text Server internally"
        Me.chkRunNodeInternally.UseVisualStyleBackColor = True
        '
        'btnKillNode
        '
        Me.btnKillNode.Location = New System.Drawing.Point(460, 6)
        Me.btnKillNode.Name = "btnKillNode"
        Me.btnKillNode.Size = New System.Drawing.Size(120, 23)
        Me.btnKillNode.TabIndex = 1
        Me.btnKillNode.Text = "Kill Text Server"
        Me.btnKillNode.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 40)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(124, 13)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Path to Text Server:"
        '
        'tbPathToTextServer
        '
        Me.tbPathToTextServer.Location = New System.Drawing.Point(125, 37)
        Me.tbPathToTextServer.Name = "tbPathToTextServer"
        Me.tbPathToTextServer.Size = New System.Drawing.Size(300, 20)
        Me.tbPathToTextServer.TabIndex = 3
        '
        'btnSetPath
        '
        Me.btnSetPath.Location = New System.Drawing.Point(430, 35)
        Me.btnSetPath.Name = "btnSetPath"
        Me.btnSetPath.Size = New System.Drawing.Size(70, 23)
        Me.btnSetPath.TabIndex = 4
        Me.btnSetPath.Text = "Browse..."
        Me.btnSetPath.UseVisualStyleBackColor = True
        '
        'btnResetPath
        '
        Me.btnResetPath.Location = New System.Drawing.Point(505, 35)
        Me.btnResetPath.Name = "btnResetPath"
        Me.btnResetPath.Size = New System.Drawing.Size(75, 23)
        Me.btnResetPath.TabIndex = 5
        Me.btnResetPath.Text = "Default"
        Me.btnResetPath.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmbDefRoute)
        Me.GroupBox3.Controls.Add(Me.Label30)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.tbNodeTextServerPort)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.tbNodeTextServerHost)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 66)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(280, 105)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.Text = "Text Server"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 23)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(34, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Host:"
        '
        'tbNodeTextServerHost
        '
        Me.tbNodeTextServerHost.Location = New System.Drawing.Point(100, 20)
        Me.tbNodeTextServerHost.Name = "tbNodeTextServerHost"
        Me.tbNodeTextServerHost.Size = New System.Drawing.Size(110, 20)
        Me.tbNodeTextServerHost.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(215, 23)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "name or IP"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 50)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(34, 13)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Port:"
        '
        'tbNodeTextServerPort
        '
        Me.tbNodeTextServerPort.Location = New System.Drawing.Point(100, 47)
        Me.tbNodeTextServerPort.Name = "tbNodeTextServerPort"
        Me.tbNodeTextServerPort.Size = New System.Drawing.Size(60, 20)
        Me.tbNodeTextServerPort.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(165, 50)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(58, 13)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "1 - 65535"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(10, 77)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(88, 13)
        Me.Label30.TabIndex = 6
        Me.Label30.Text = "Default route:"
        '
        'cmbDefRoute
        '
        Me.cmbDefRoute.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDefRoute.FormattingEnabled = True
        Me.cmbDefRoute.Items.AddRange(New Object() {"mobile", "hybrid", "projector"})
        Me.cmbDefRoute.Location = New System.Drawing.Point(100, 74)
        Me.cmbDefRoute.Name = "cmbDefRoute"
        Me.cmbDefRoute.Size = New System.Drawing.Size(110, 21)
        Me.cmbDefRoute.TabIndex = 7
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.lblLocalTCP)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label22)
        Me.GroupBox4.Controls.Add(Me.tbNodeTcpPort)
        Me.GroupBox4.Controls.Add(Me.Label21)
        Me.GroupBox4.Controls.Add(Me.Label23)
        Me.GroupBox4.Controls.Add(Me.tbNodeTcpHost)
        Me.GroupBox4.Controls.Add(Me.Label24)
        Me.GroupBox4.Location = New System.Drawing.Point(296, 66)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(284, 105)
        Me.GroupBox4.TabIndex = 7
        Me.GroupBox4.Text = "Caption stream (TCP)"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(10, 23)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(34, 13)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Host:"
        '
        'tbNodeTcpHost
        '
        Me.tbNodeTcpHost.Location = New System.Drawing.Point(100, 20)
        Me.tbNodeTcpHost.Name = "tbNodeTcpHost"
        Me.tbNodeTcpHost.Size = New System.Drawing.Size(110, 20)
        Me.tbNodeTcpHost.TabIndex = 1
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(215, 23)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(64, 13)
        Me.Label23.TabIndex = 2
        Me.Label23.Text = "name or IP"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(10, 50)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(34, 13)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "Port:"
        '
        'tbNodeTcpPort
        '
        Me.tbNodeTcpPort.Location = New System.Drawing.Point(100, 47)
        Me.tbNodeTcpPort.Name = "tbNodeTcpPort"
        Me.tbNodeTcpPort.Size = New System.Drawing.Size(60, 20)
        Me.tbNodeTcpPort.TabIndex = 4
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(165, 50)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(58, 13)
        Me.Label22.TabIndex = 5
        Me.Label22.Text = "1 - 65535"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(10, 77)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(88, 13)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "This computer:"
        '
        'lblLocalTCP
        '
        Me.lblLocalTCP.AutoSize = True
        Me.lblLocalTCP.Location = New System.Drawing.Point(100, 77)
        Me.lblLocalTCP.Name = "lblLocalTCP"
        Me.lblLocalTCP.Size = New System.Drawing.Size(0, 13)
        Me.lblLocalTCP.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 183)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 13)
        Me.Label11.TabIndex = 8
        Me.Label11.Text = "Channel program:"
        '
        'tbChannelProg
        '
        Me.tbChannelProg.Location = New System.Drawing.Point(108, 180)
        Me.tbChannelProg.Name = "tbChannelProg"
        Me.tbChannelProg.Size = New System.Drawing.Size(180, 20)
        Me.tbChannelProg.TabIndex = 9
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(296, 183)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(82, 13)
        Me.Label12.TabIndex = 10
        Me.Label12.Text = "Channel type:"
        '
        'cmbChannelType
        '
        Me.cmbChannelType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbChannelType.FormattingEnabled = True
        Me.cmbChannelType.Items.AddRange(New Object() {"caption", "description.audio", "description.text"})
        Me.cmbChannelType.Location = New System.Drawing.Point(396, 180)
        Me.cmbChannelType.Name = "cmbChannelType"
        Me.cmbChannelType.Size = New System.Drawing.Size(130, 21)
        Me.cmbChannelType.TabIndex = 11
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.btnResetCertPath)
        Me.GroupBox8.Controls.Add(Me.btnSetCertPath)
        Me.GroupBox8.Controls.Add(Me.tbCertDir)
        Me.GroupBox8.Controls.Add(Me.Label28)
        Me.GroupBox8.Controls.Add(Me.Label27)
        Me.GroupBox8.Controls.Add(Me.tbSslPort)
        Me.GroupBox8.Controls.Add(Me.Label17)
        Me.GroupBox8.Controls.Add(Me.chkUseSsl)
        Me.GroupBox8.Location = New System.Drawing.Point(8, 212)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(572, 80)
        Me.GroupBox8.TabIndex = 12
        Me.GroupBox8.Text = "SSL"
        '
        'chkUseSsl
        '
        Me.chkUseSsl.AutoSize = True
        Me.chkUseSsl.Location = New System.Drawing.Point(10, 21)
        Me.chkUseSsl.Name = "chkUseSsl"
        Me.chkUseSsl.Size = New System.Drawing.Size(65, 17)
        Me.chkUseSsl.TabIndex = 0
        Me.chkUseSsl.Text = "Use SSL"
        Me.chkUseSsl.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(100, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(58, 13)
        Me.Label17.TabIndex = 1
        Me.Label17.Text = "SSL port:"
        '
        'tbSslPort
        '
        Me.tbSslPort.Enabled = False
        Me.tbSslPort.Location = New System.Drawing.Point(160, 19)
        Me.tbSslPort.Name = "tbSslPort"
        Me.tbSslPort.Size = New System.Drawing.Size(60, 20)
        Me.tbSslPort.TabIndex = 2
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(225, 22)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(58, 13)
        Me.Label27.TabIndex = 3
        Me.Label27.Text = "1 - 65535"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(10, 51)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(118, 13)
        Me.Label28.TabIndex = 4
        Me.Label28.Text = "Certificate folder:"
        '
        'tbCertDir
        '
        Me.tbCertDir.Location = New System.Drawing.Point(120, 48)
        Me.tbCertDir.Name = "tbCertDir"
        Me.tbCertDir.Size = New System.Drawing.Size(290, 20)
        Me.tbCertDir.TabIndex = 5
        '
        'btnSetCertPath
        '
        Me.btnSetCertPath.Location = New System.Drawing.Point(415, 46)
        Me.btnSetCertPath.Name = "btnSetCertPath"
        Me.btnSetCertPath.Size = New System.Drawing.Size(70, 23)
        Me.btnSetCertPath.TabIndex = 6
        Me.btnSetCertPath.Text = "Browse..."
        Me.btnSetCertPath.UseVisualStyleBackColor = True
        '
        'btnResetCertPath
        '
        Me.btnResetCertPath.Location = New System.Drawing.Point(490, 46)
        Me.btnResetCertPath.Name = "btnResetCertPath"
        Me.btnResetCertPath.Size = New System.Drawing.Size(70, 23)
        Me.btnResetCertPath.TabIndex = 7
        Me.btnResetCertPath.Text = "Default"
        Me.btnResetCertPath.UseVisualStyleBackColor = True
        '
        'Miscellany
        '
        Me.Miscellany.Controls.Add(Me.Label26)
        Me.Miscellany.Controls.Add(Me.udDemoDelay)
        Me.Miscellany.Controls.Add(Me.Label19)
        Me.Miscellany.Controls.Add(Me.chkAutoArrangeWindows)
        Me.Miscellany.Controls.Add(Me.GroupBox9)
        Me.Miscellany.Controls.Add(Me.GroupBox7)
        Me.Miscellany.Controls.Add(Me.GroupBox6)
        Me.Miscellany.Location = New System.Drawing.Point(4, 22)
        Me.Miscellany.Name = "Miscellany"
        Me.Miscellany.Padding = New System.Windows.Forms.Padding(3)
        Me.Miscellany.Size = New System.Drawing.Size(588, 444)
        Me.Miscellany.TabIndex = 3
        Me.Miscellany.Text = "Miscellany"
        Me.Miscellany.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.btnResetPrivate)
        Me.GroupBox6.Controls.Add(Me.btnSetPrivate)
        Me.GroupBox6.Controls.Add(Me.tbPrivateDir)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 6)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(572, 55)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.Text = "Private folder"
        '
        'tbPrivateDir
        '
        Me.tbPrivateDir.Location = New System.Drawing.Point(10, 22)
        Me.tbPrivateDir.Name = "tbPrivateDir"
        Me.tbPrivateDir.Size = New System.Drawing.Size(400, 20)
        Me.tbPrivateDir.TabIndex = 0
        '
        'btnSetPrivate
        '
        Me.btnSetPrivate.Location = New System.Drawing.Point(415, 20)
        Me.btnSetPrivate.Name = "btnSetPrivate"
        Me.btnSetPrivate.Size = New System.Drawing.Size(70, 23)
        Me.btnSetPrivate.TabIndex = 1
        Me.btnSetPrivate.Text = "Browse..."
        Me.btnSetPrivate.UseVisualStyleBackColor = True
        '
        'btnResetPrivate
        '
        Me.btnResetPrivate.Location = New System.Drawing.Point(490, 20)
        Me.btnResetPrivate.Name = "btnResetPrivate"
        Me.btnResetPrivate.Size = New System.Drawing.Size(70, 23)
        Me.btnResetPrivate.TabIndex = 2
        Me.btnResetPrivate.Text = "Default"
        Me.btnResetPrivate.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.tbLogoFile)
        Me.GroupBox7.Controls.Add(Me.Label18)
        Me.GroupBox7.Controls.Add(Me.btnResetLogo)
        Me.GroupBox7.Controls.Add(Me.btnSetLogo)
        Me.GroupBox7.Controls.Add(Me.tbLogoPath)
        Me.GroupBox7.Location = New System.Drawing.Point(8, 66)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(572, 80)
        Me.GroupBox7.TabIndex = 1
        Me.GroupBox7.Text = "Logo folder and file"
        '
        'tbLogoPath
        '
        Me.tbLogoPath.Location = New System.Drawing.Point(10, 22)
        Me.tbLogoPath.Name = "tbLogoPath"
        Me.tbLogoPath.Size = New System.Drawing.Size(400, 20)
        Me.tbLogoPath.TabIndex = 0
        '
        'btnSetLogo
        '
        Me.btnSetLogo.Location = New System.Drawing.Point(415, 20)
        Me.btnSetLogo.Name = "btnSetLogo"
        Me.btnSetLogo.Size = New System.Drawing.Size(70, 23)
        Me.btnSetLogo.TabIndex = 1
        Me.btnSetLogo.Text = "Browse..."
        Me.btnSetLogo.UseVisualStyleBackColor = True
        '
        'btnResetLogo
        '
        Me.btnResetLogo.Location = New System.Drawing.Point(490, 20)
        Me.btnResetLogo.Name = "btnResetLogo"
        Me.btnResetLogo.Size = New System.Drawing.Size(70, 23)
        Me.btnResetLogo.TabIndex = 2
        Me.btnResetLogo.Text = "Default"
        Me.btnResetLogo.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(10, 52)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(34, 13)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "File:"
        '
        'tbLogoFile
        '
        Me.tbLogoFile.Location = New System.Drawing.Point(50, 49)
        Me.tbLogoFile.Name = "tbLogoFile"
        Me.tbLogoFile.Size = New System.Drawing.Size(360, 20)
        Me.tbLogoFile.TabIndex = 4
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.lblADalertColor)
        Me.GroupBox9.Controls.Add(Me.cmbADalertColor)
        Me.GroupBox9.Controls.Add(Me.Label29)
        Me.GroupBox9.Controls.Add(Me.chkShowTooltipGuideTrack)
        Me.GroupBox9.Controls.Add(Me.btnSetGuideUIFont)
        Me.GroupBox9.Controls.Add(Me.tbGuideUIfont)
        Me.GroupBox9.Controls.Add(Me.Label34)
        Me.GroupBox9.Location = New System.Drawing.Point(8, 151)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(572, 105)
        Me.GroupBox9.TabIndex = 2
        Me.GroupBox9.Text = "Guide track"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(10, 23)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(70, 13)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Guide font:"
        '
        'tbGuideUIfont
        '
        Me.tbGuideUIfont.Location = New System.Drawing.Point(110, 20)
        Me.tbGuideUIfont.Name = "tbGuideUIfont"
        Me.tbGuideUIfont.ReadOnly = True
        Me.tbGuideUIfont.Size = New System.Drawing.Size(300, 20)
        Me.tbGuideUIfont.TabIndex = 1
        '
        'btnSetGuideUIFont
        '
        Me.btnSetGuideUIFont.Location = New System.Drawing.Point(415, 18)
        Me.btnSetGuideUIFont.Name = "btnSetGuideUIFont"
        Me.btnSetGuideUIFont.Size = New System.Drawing.Size(70, 23)
        Me.btnSetGuideUIFont.TabIndex = 2
        Me.btnSetGuideUIFont.Text = "Font..."
        Me.btnSetGuideUIFont.UseVisualStyleBackColor = True
        '
        'chkShowTooltipGuideTrack
        '
        Me.chkShowTooltipGuideTrack.AutoSize = True
        Me.chkShowTooltipGuideTrack.Location = New System.Drawing.Point(10, 48)
        Me.chkShowTooltipGuideTrack.Name = "chkShowTooltipGuideTrack"
        Me.chkShowTooltipGuideTrack.Size = New System.Drawing.Size(180, 17)
        Me.chkShowTooltipGuideTrack.TabIndex = 3
        Me.chkShowTooltipGuideTrack.Text = "Show tooltips on the guide track"
        Me.chkShowTooltipGuideTrack.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(10, 77)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(100, 13)
        Me.Label29.TabIndex = 4
        Me.Label29.Text = "AD alert colour:"
        '
        'cmbADalertColor
        '
        Me.cmbADalertColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbADalertColor.FormattingEnabled = True
        Me.cmbADalertColor.Location = New System.Drawing.Point(110, 74)
        Me.cmbADalertColor.Name = "cmbADalertColor"
        Me.cmbADalertColor.Size = New System.Drawing.Size(200, 21)
        Me.cmbADalertColor.TabIndex = 5
        '
        'lblADalertColor
        '
        Me.lblADalertColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblADalertColor.Location = New System.Drawing.Point(320, 74)
        Me.lblADalertColor.Name = "lblADalertColor"
        Me.lblADalertColor.Size = New System.Drawing.Size(40, 21)
        Me.lblADalertColor.TabIndex = 6
        '
        'chkAutoArrangeWindows
        '
        Me.chkAutoArrangeWindows.AutoSize = True
        Me.chkAutoArrangeWindows.Location = New System.Drawing.Point(8, 266)
        Me.chkAutoArrangeWindows.Name = "chkAutoArrangeWindows"
        Me.chkAutoArrangeWindows.Size = New System.Drawing.Size(200, 17)
        Me.chkAutoArrangeWindows.TabIndex = 3
        Me.chkAutoArrangeWindows.Text = "Arrange stream windows automatically"
        Me.chkAutoArrangeWindows.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 294)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(100, 13)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "Demo mode delay:"
        '
        'udDemoDelay
        '
        Me.udDemoDelay.DecimalPlaces = 1
        Me.udDemoDelay.Location = New System.Drawing.Point(115, 292)
        Me.udDemoDelay.Maximum = New Decimal(New Integer() {3600, 0, 0, 0})
        Me.udDemoDelay.Minimum = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.udDemoDelay.Name = "udDemoDelay"
        Me.udDemoDelay.Size = New System.Drawing.Size(60, 20)
        Me.udDemoDelay.TabIndex = 5
        Me.udDemoDelay.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(180, 294)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(46, 13)
        Me.Label26.TabIndex = 6
        Me.Label26.Text = "seconds"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(371, 490)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(452, 490)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(533, 490)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 3
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'sbStatusStrip
        '
        Me.sbStatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbStatus})
        Me.sbStatusStrip.Location = New System.Drawing.Point(0, 522)
        Me.sbStatusStrip.Name = "sbStatusStrip"
        Me.sbStatusStrip.Size = New System.Drawing.Size(620, 22)
        Me.sbStatusStrip.TabIndex = 4
        Me.sbStatusStrip.Text = "StatusStrip1"
        '
        'sbStatus
        '
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Size = New System.Drawing.Size(0, 17)
        '
        'frmPrefs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(620, 544)
        Me.Controls.Add(Me.sbStatusStrip)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.Name = "frmPrefs"
        Me.Text = "Options"
        Me.TabControl1.ResumeLayout(False)
        Me.General.ResumeLayout(False)
        Me.General.PerformLayout()
        Me.TextStyle.ResumeLayout(False)
        Me.TextStyle.PerformLayout()
        Me.TextServer.ResumeLayout(False)
        Me.TextServer.PerformLayout()
        Me.Miscellany.ResumeLayout(False)
        Me.Miscellany.PerformLayout()
        Me.sbStatusStrip.ResumeLayout(False)
        Me.sbStatusStrip.PerformLayout()
        Me.FrameRWC.ResumeLayout(False)
        Me.FrameRWC.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.frBarkerWhen.ResumeLayout(False)
        Me.frBarkerWhen.PerformLayout()
        Me.pnlOnExit.ResumeLayout(False)
        Me.pnlOnExit.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        CType(Me.udDemoDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents General As System.Windows.Forms.TabPage
    Friend WithEvents TextStyle As System.Windows.Forms.TabPage
    Friend WithEvents FrameRWC As System.Windows.Forms.GroupBox
    Friend WithEvents cmbBaud As System.Windows.Forms.ComboBox
    Friend WithEvents cmbPort As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents chkBeepOnMessage As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lbObfuscateType As System.Windows.Forms.ListBox
    Friend WithEvents chkObfuscate As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents frBarkerWhen As System.Windows.Forms.Panel
    Friend WithEvents pnlOnExit As System.Windows.Forms.Panel
    Friend WithEvents rbExitDispCLS As System.Windows.Forms.RadioButton
    Friend WithEvents rbExitDispSTB As System.Windows.Forms.RadioButton
    Friend WithEvents rbExitDispNOP As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkAfterLastCaption As System.Windows.Forms.CheckBox
    Friend WithEvents tbStartupBarker As System.Windows.Forms.TextBox
    Friend WithEvents chkStartupBarker As System.Windows.Forms.CheckBox
    Friend WithEvents cmdClearDisplay2 As System.Windows.Forms.Button
    Friend WithEvents cmdTestDisplay2 As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbStopBits As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDataBits As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbParity As System.Windows.Forms.ComboBox
    Friend WithEvents cmdTestDisplay As System.Windows.Forms.Button
    Friend WithEvents cmdClearDisplay As System.Windows.Forms.Button
    Friend WithEvents chkRWC As System.Windows.Forms.CheckBox
    Friend WithEvents TextServer As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents tbNodeTcpPort As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents tbNodeTcpHost As System.Windows.Forms.TextBox
    Friend WithEvents chkRunNodeInternally As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents tbNodeTextServerPort As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents tbNodeTextServerHost As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents cmbChannelType As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents tbChannelProg As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnKillNode As System.Windows.Forms.Button
    Friend WithEvents btnResetPath As System.Windows.Forms.Button
End Class
