Partial Class frmTimecode
    Inherits System.Windows.Forms.Form


    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTimecode))
        Me.rtbCurrentText = New System.Windows.Forms.TextBox()
        Me.rtbNextBurst = New System.Windows.Forms.TextBox()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FindAgainCtrlGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SendCaptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MOUSEMODEToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DemoModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowAdvancedInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrangeWindowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator()
        Me.OpenProjectorPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenMobilePageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenHybridPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReloadFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileSetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ccMuseWebHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegistrationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutMopixSQToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.WebStreamsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.FooToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateTemplateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripStatusBar = New System.Windows.Forms.StatusStrip()
        Me.sbStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.btnFoo = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbProgram = New System.Windows.Forms.TextBox()
        Me.frFile = New System.Windows.Forms.GroupBox()
        Me.tbExternalTCP = New System.Windows.Forms.TextBox()
        Me.tbLocalTCP = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.tbFile = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmdFgColorSet = New System.Windows.Forms.Button()
        Me.tbFgColorString = New System.Windows.Forms.TextBox()
        Me.tbFgColorView = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.tbBgColorView = New System.Windows.Forms.TextBox()
        Me.cmdBgColorSet = New System.Windows.Forms.Button()
        Me.tbBgColorString = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbMessages = New System.Windows.Forms.TextBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.btnFoo2 = New System.Windows.Forms.Button()
        Me.chkZoomMode = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tbChannelProgram = New System.Windows.Forms.TextBox()
        Me.btnDeleteStream = New System.Windows.Forms.Button()
        Me.lbStreams = New System.Windows.Forms.ListBox()
        Me.btnAddStream = New System.Windows.Forms.Button()
        Me.FileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.timerRWCout = New System.Windows.Forms.Timer(Me.components)
        Me.SerialRWC = New System.IO.Ports.SerialPort(Me.components)
        Me.timerDVS = New System.Windows.Forms.Timer(Me.components)
        Me.dlgFileOpen = New System.Windows.Forms.OpenFileDialog()
        Me.timerAutoStart = New System.Windows.Forms.Timer(Me.components)
        Me.TimerSleep = New System.Windows.Forms.Timer(Me.components)
        Me.TimerDemo = New System.Windows.Forms.Timer(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.panelAdvanced = New System.Windows.Forms.Panel()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.lblPreshowLoop = New System.Windows.Forms.Label()
        Me.btnSendCaption = New System.Windows.Forms.Button()
        Me.timerSetPrivateDir = New System.Windows.Forms.Timer(Me.components)
        Me.timerScroll = New System.Windows.Forms.Timer(Me.components)
        Me.TimerActivateCCTheater = New System.Windows.Forms.Timer(Me.components)
        Me.dgvGuideTrack = New System.Windows.Forms.DataGridView()
        Me.dgvToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStripStatusBar.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.frFile.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.panelAdvanced.SuspendLayout()
        CType(Me.dgvGuideTrack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'rtbCurrentText
        '
        Me.rtbCurrentText.AccessibleDescription = "current caption"
        Me.rtbCurrentText.AccessibleName = "current caption"
        Me.rtbCurrentText.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.rtbCurrentText.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbCurrentText.BackColor = System.Drawing.Color.Black
        Me.rtbCurrentText.Font = New System.Drawing.Font("Arial Narrow", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbCurrentText.ForeColor = System.Drawing.Color.Yellow
        Me.rtbCurrentText.Location = New System.Drawing.Point(6, 99)
        Me.rtbCurrentText.Multiline = True
        Me.rtbCurrentText.Name = "rtbCurrentText"
        Me.rtbCurrentText.ReadOnly = True
        Me.rtbCurrentText.Size = New System.Drawing.Size(408, 65)
        Me.rtbCurrentText.TabIndex = 4
        Me.rtbCurrentText.Text = "12345678901234567890123456789012"
        '
        'rtbNextBurst
        '
        Me.rtbNextBurst.BackColor = System.Drawing.SystemColors.ControlDark
        Me.rtbNextBurst.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbNextBurst.ForeColor = System.Drawing.Color.Black
        Me.rtbNextBurst.Location = New System.Drawing.Point(19, 18)
        Me.rtbNextBurst.Multiline = True
        Me.rtbNextBurst.Name = "rtbNextBurst"
        Me.rtbNextBurst.ReadOnly = True
        Me.rtbNextBurst.Size = New System.Drawing.Size(330, 78)
        Me.rtbNextBurst.TabIndex = 22
        Me.rtbNextBurst.Text = "12345678901234567890123456789012"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.AccessibleDescription = "edit"
        Me.EditToolStripMenuItem.AccessibleName = "edit"
        Me.EditToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuPopup
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FindToolStripMenuItem, Me.FindAgainCtrlGToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'FindToolStripMenuItem
        '
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        Me.FindToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.FindToolStripMenuItem.Text = "Find...       Ctrl-F"
        '
        'FindAgainCtrlGToolStripMenuItem
        '
        Me.FindAgainCtrlGToolStripMenuItem.Name = "FindAgainCtrlGToolStripMenuItem"
        Me.FindAgainCtrlGToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.FindAgainCtrlGToolStripMenuItem.Text = "Find Again  Ctrl-G"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.AccessibleDescription = "tools"
        Me.ToolsToolStripMenuItem.AccessibleName = "tools"
        Me.ToolsToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuPopup
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SendCaptionToolStripMenuItem, Me.MOUSEMODEToolStripMenuItem, Me.DemoModeToolStripMenuItem, Me.ToolStripMenuItem3, Me.ShowLogToolStripMenuItem, Me.ShowAdvancedInfoToolStripMenuItem, Me.ArrangeWindowsToolStripMenuItem, Me.ToolStripMenuItem5, Me.OpenProjectorPageToolStripMenuItem, Me.OpenMobilePageToolStripMenuItem, Me.OpenHybridPageToolStripMenuItem, Me.ToolStripMenuItem6, Me.OptionsToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'SendCaptionToolStripMenuItem
        '
        Me.SendCaptionToolStripMenuItem.AccessibleDescription = "send caption"
        Me.SendCaptionToolStripMenuItem.AccessibleName = "send caption"
        Me.SendCaptionToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.SendCaptionToolStripMenuItem.Name = "SendCaptionToolStripMenuItem"
        Me.SendCaptionToolStripMenuItem.ShortcutKeyDisplayString = "Space"
        Me.SendCaptionToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.SendCaptionToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.SendCaptionToolStripMenuItem.Text = "Send Caption"
        '
        'MOUSEMODEToolStripMenuItem
        '
        Me.MOUSEMODEToolStripMenuItem.AccessibleDescription = "mouse mode"
        Me.MOUSEMODEToolStripMenuItem.AccessibleName = "mouse mode"
        Me.MOUSEMODEToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.MOUSEMODEToolStripMenuItem.Name = "MOUSEMODEToolStripMenuItem"
        Me.MOUSEMODEToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.MOUSEMODEToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.MOUSEMODEToolStripMenuItem.Text = "MOUSE-MODE"
        '
        'DemoModeToolStripMenuItem
        '
        Me.DemoModeToolStripMenuItem.AccessibleDescription = "preshow"
        Me.DemoModeToolStripMenuItem.AccessibleName = "preshow"
        Me.DemoModeToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.DemoModeToolStripMenuItem.Name = "DemoModeToolStripMenuItem"
        Me.DemoModeToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.DemoModeToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.DemoModeToolStripMenuItem.Text = "Pre-Show"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(216, 6)
        '
        'ShowLogToolStripMenuItem
        '
        Me.ShowLogToolStripMenuItem.AccessibleDescription = "show log"
        Me.ShowLogToolStripMenuItem.AccessibleName = "show log"
        Me.ShowLogToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.ShowLogToolStripMenuItem.Name = "ShowLogToolStripMenuItem"
        Me.ShowLogToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.ShowLogToolStripMenuItem.Text = "Show Log"
        '
        'ShowAdvancedInfoToolStripMenuItem
        '
        Me.ShowAdvancedInfoToolStripMenuItem.AccessibleDescription = "show advanced info"
        Me.ShowAdvancedInfoToolStripMenuItem.AccessibleName = "show advanced info"
        Me.ShowAdvancedInfoToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.ShowAdvancedInfoToolStripMenuItem.Name = "ShowAdvancedInfoToolStripMenuItem"
        Me.ShowAdvancedInfoToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.ShowAdvancedInfoToolStripMenuItem.Text = "Show Advanced Info"
        '
        'ArrangeWindowsToolStripMenuItem
        '
        Me.ArrangeWindowsToolStripMenuItem.AccessibleDescription = "arrange windows"
        Me.ArrangeWindowsToolStripMenuItem.AccessibleName = "arrange windows"
        Me.ArrangeWindowsToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.ArrangeWindowsToolStripMenuItem.Name = "ArrangeWindowsToolStripMenuItem"
        Me.ArrangeWindowsToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.ArrangeWindowsToolStripMenuItem.Text = "Arrange Windows"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(216, 6)
        '
        'OpenProjectorPageToolStripMenuItem
        '
        Me.OpenProjectorPageToolStripMenuItem.AccessibleDescription = "open projector page (local)"
        Me.OpenProjectorPageToolStripMenuItem.AccessibleName = "open projector page (local)"
        Me.OpenProjectorPageToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.OpenProjectorPageToolStripMenuItem.Name = "OpenProjectorPageToolStripMenuItem"
        Me.OpenProjectorPageToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.OpenProjectorPageToolStripMenuItem.Text = "Open Projector Page (local)"
        '
        'OpenMobilePageToolStripMenuItem
        '
        Me.OpenMobilePageToolStripMenuItem.AccessibleDescription = "open mobile page (local)"
        Me.OpenMobilePageToolStripMenuItem.AccessibleName = "open mobile page (local)"
        Me.OpenMobilePageToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.OpenMobilePageToolStripMenuItem.Name = "OpenMobilePageToolStripMenuItem"
        Me.OpenMobilePageToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.OpenMobilePageToolStripMenuItem.Text = "Open Mobile Page (local)"
        '
        'OpenHybridPageToolStripMenuItem
        '
        Me.OpenHybridPageToolStripMenuItem.AccessibleDescription = "open hybrid page (local)"
        Me.OpenHybridPageToolStripMenuItem.AccessibleName = "open hybrid page (local)"
        Me.OpenHybridPageToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.OpenHybridPageToolStripMenuItem.Name = "OpenHybridPageToolStripMenuItem"
        Me.OpenHybridPageToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.OpenHybridPageToolStripMenuItem.Text = "Open Hybrid Page (local)"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(216, 6)
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.AccessibleDescription = "options..."
        Me.OptionsToolStripMenuItem.AccessibleName = "options..."
        Me.OptionsToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.OptionsToolStripMenuItem.Image = My.Resources.Resources.toolsoptions_32x32
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(219, 22)
        Me.OptionsToolStripMenuItem.Text = "Options..."
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.AccessibleDescription = "file"
        Me.FileToolStripMenuItem.AccessibleName = "file"
        Me.FileToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuPopup
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OpenFileToolStripMenuItem, Me.ReloadFileToolStripMenuItem, Me.SaveFileSetToolStripMenuItem, Me.ToolStripMenuItem1, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'OpenFileToolStripMenuItem
        '
        Me.OpenFileToolStripMenuItem.AccessibleDescription = "open file"
        Me.OpenFileToolStripMenuItem.AccessibleName = "open file"
        Me.OpenFileToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.OpenFileToolStripMenuItem.Name = "OpenFileToolStripMenuItem"
        Me.OpenFileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.OpenFileToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.OpenFileToolStripMenuItem.Text = "Open File..."
        '
        'ReloadFileToolStripMenuItem
        '
        Me.ReloadFileToolStripMenuItem.AccessibleDescription = "reload files"
        Me.ReloadFileToolStripMenuItem.AccessibleName = "reload files"
        Me.ReloadFileToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.ReloadFileToolStripMenuItem.Name = "ReloadFileToolStripMenuItem"
        Me.ReloadFileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.ReloadFileToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ReloadFileToolStripMenuItem.Text = "Reload Files"
        '
        'SaveFileSetToolStripMenuItem
        '
        Me.SaveFileSetToolStripMenuItem.AccessibleDescription = "save file set"
        Me.SaveFileSetToolStripMenuItem.AccessibleName = "save file set"
        Me.SaveFileSetToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.SaveFileSetToolStripMenuItem.Name = "SaveFileSetToolStripMenuItem"
        Me.SaveFileSetToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.SaveFileSetToolStripMenuItem.Text = "Save File Set..."
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(174, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.AccessibleDescription = "exit"
        Me.ExitToolStripMenuItem.AccessibleName = "exit"
        Me.ExitToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.AccessibleDescription = "help"
        Me.HelpToolStripMenuItem.AccessibleName = "help"
        Me.HelpToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuPopup
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ccMuseWebHelpToolStripMenuItem, Me.RegistrationToolStripMenuItem, Me.ToolStripMenuItem2, Me.AboutMopixSQToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'ccMuseWebHelpToolStripMenuItem
        '
        Me.ccMuseWebHelpToolStripMenuItem.AccessibleDescription = "cc theater help"
        Me.ccMuseWebHelpToolStripMenuItem.AccessibleName = "cc theater help"
        Me.ccMuseWebHelpToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.ccMuseWebHelpToolStripMenuItem.Name = "ccMuseWebHelpToolStripMenuItem"
        Me.ccMuseWebHelpToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.ccMuseWebHelpToolStripMenuItem.Text = "CCTheater Help             F1"
        '
        'RegistrationToolStripMenuItem
        '
        Me.RegistrationToolStripMenuItem.AccessibleDescription = "registration..."
        Me.RegistrationToolStripMenuItem.AccessibleName = "registration..."
        Me.RegistrationToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.RegistrationToolStripMenuItem.Image = My.Resources.Resources.key_32
        Me.RegistrationToolStripMenuItem.Name = "RegistrationToolStripMenuItem"
        Me.RegistrationToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.RegistrationToolStripMenuItem.Text = "Registration..."
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(205, 6)
        '
        'AboutMopixSQToolStripMenuItem
        '
        Me.AboutMopixSQToolStripMenuItem.AccessibleDescription = "about cc theater"
        Me.AboutMopixSQToolStripMenuItem.AccessibleName = "about cc theater"
        Me.AboutMopixSQToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.AboutMopixSQToolStripMenuItem.Name = "AboutMopixSQToolStripMenuItem"
        Me.AboutMopixSQToolStripMenuItem.Size = New System.Drawing.Size(208, 22)
        Me.AboutMopixSQToolStripMenuItem.Text = "About CCTheater"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.WebStreamsToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem, Me.FooToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(4, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(927, 24)
        Me.MenuStrip1.TabIndex = 2
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'WebStreamsToolStripMenuItem
        '
        Me.WebStreamsToolStripMenuItem.AccessibleDescription = "web streams"
        Me.WebStreamsToolStripMenuItem.AccessibleName = "web streams"
        Me.WebStreamsToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuPopup
        Me.WebStreamsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddToolStripMenuItem, Me.ToolStripMenuItem4})
        Me.WebStreamsToolStripMenuItem.Name = "WebStreamsToolStripMenuItem"
        Me.WebStreamsToolStripMenuItem.Size = New System.Drawing.Size(88, 20)
        Me.WebStreamsToolStripMenuItem.Text = "Web Streams"
        '
        'AddToolStripMenuItem
        '
        Me.AddToolStripMenuItem.AccessibleDescription = "add..."
        Me.AddToolStripMenuItem.AccessibleName = "add..."
        Me.AddToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuItem
        Me.AddToolStripMenuItem.Name = "AddToolStripMenuItem"
        Me.AddToolStripMenuItem.Size = New System.Drawing.Size(105, 22)
        Me.AddToolStripMenuItem.Text = "Add..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(102, 6)
        '
        'FooToolStripMenuItem
        '
        Me.FooToolStripMenuItem.AccessibleDescription = "hidden"
        Me.FooToolStripMenuItem.AccessibleName = "hidden"
        Me.FooToolStripMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuPopup
        Me.FooToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateTemplateToolStripMenuItem})
        Me.FooToolStripMenuItem.Name = "FooToolStripMenuItem"
        Me.FooToolStripMenuItem.Size = New System.Drawing.Size(58, 20)
        Me.FooToolStripMenuItem.Text = "Hidden"
        Me.FooToolStripMenuItem.Visible = False
        '
        'CreateTemplateToolStripMenuItem
        '
        Me.CreateTemplateToolStripMenuItem.Name = "CreateTemplateToolStripMenuItem"
        Me.CreateTemplateToolStripMenuItem.Size = New System.Drawing.Size(168, 22)
        Me.CreateTemplateToolStripMenuItem.Text = "Create Template..."
        '
        'ToolStripStatusBar
        '
        Me.ToolStripStatusBar.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStripStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbStatus})
        Me.ToolStripStatusBar.Location = New System.Drawing.Point(0, 516)
        Me.ToolStripStatusBar.Name = "ToolStripStatusBar"
        Me.ToolStripStatusBar.Size = New System.Drawing.Size(927, 22)
        Me.ToolStripStatusBar.TabIndex = 6
        Me.ToolStripStatusBar.Text = "StatusStrip1"
        '
        'sbStatus
        '
        Me.sbStatus.AccessibleDescription = "status bar"
        Me.sbStatus.AccessibleName = "status bar"
        Me.sbStatus.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Size = New System.Drawing.Size(912, 17)
        Me.sbStatus.Spring = True
        Me.sbStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.rtbNextBurst)
        Me.GroupBox7.Location = New System.Drawing.Point(17, 277)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(364, 106)
        Me.GroupBox7.TabIndex = 24
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Pending Caption"
        '
        'btnFoo
        '
        Me.btnFoo.Location = New System.Drawing.Point(186, 9)
        Me.btnFoo.Name = "btnFoo"
        Me.btnFoo.Size = New System.Drawing.Size(37, 23)
        Me.btnFoo.TabIndex = 36
        Me.btnFoo.Text = "Foo"
        Me.btnFoo.UseVisualStyleBackColor = True
        Me.btnFoo.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Program:"
        '
        'tbProgram
        '
        Me.tbProgram.AccessibleDescription = "guide track program name"
        Me.tbProgram.AccessibleName = "guide track program name"
        Me.tbProgram.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.tbProgram.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbProgram.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tbProgram.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbProgram.Location = New System.Drawing.Point(64, 24)
        Me.tbProgram.Multiline = True
        Me.tbProgram.Name = "tbProgram"
        Me.tbProgram.ReadOnly = True
        Me.tbProgram.Size = New System.Drawing.Size(129, 23)
        Me.tbProgram.TabIndex = 0
        Me.tbProgram.WordWrap = False
        '
        'frFile
        '
        Me.frFile.Controls.Add(Me.tbExternalTCP)
        Me.frFile.Controls.Add(Me.tbLocalTCP)
        Me.frFile.Controls.Add(Me.Label8)
        Me.frFile.Controls.Add(Me.tbFile)
        Me.frFile.Controls.Add(Me.Label7)
        Me.frFile.Controls.Add(Me.Label26)
        Me.frFile.Controls.Add(Me.GroupBox5)
        Me.frFile.Controls.Add(Me.Label6)
        Me.frFile.Controls.Add(Me.rtbCurrentText)
        Me.frFile.Controls.Add(Me.GroupBox7)
        Me.frFile.Controls.Add(Me.Label1)
        Me.frFile.Controls.Add(Me.tbProgram)
        Me.frFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frFile.Location = New System.Drawing.Point(10, 33)
        Me.frFile.Name = "frFile"
        Me.frFile.Size = New System.Drawing.Size(420, 257)
        Me.frFile.TabIndex = 3
        Me.frFile.TabStop = False
        Me.frFile.Text = "Guide Info"
        '
        'tbExternalTCP
        '
        Me.tbExternalTCP.AccessibleDescription = "external tcpip"
        Me.tbExternalTCP.AccessibleName = "external tcpip"
        Me.tbExternalTCP.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.tbExternalTCP.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tbExternalTCP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbExternalTCP.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbExternalTCP.ForeColor = System.Drawing.SystemColors.WindowText
        Me.tbExternalTCP.Location = New System.Drawing.Point(304, 34)
        Me.tbExternalTCP.Name = "tbExternalTCP"
        Me.tbExternalTCP.ReadOnly = True
        Me.tbExternalTCP.Size = New System.Drawing.Size(113, 13)
        Me.tbExternalTCP.TabIndex = 2
        Me.tbExternalTCP.Text = "xxx.xxx.xxx.xxx"
        '
        'tbLocalTCP
        '
        Me.tbLocalTCP.AccessibleDescription = "local tcpip"
        Me.tbLocalTCP.AccessibleName = "local tcpip"
        Me.tbLocalTCP.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.tbLocalTCP.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tbLocalTCP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbLocalTCP.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbLocalTCP.Location = New System.Drawing.Point(304, 17)
        Me.tbLocalTCP.Name = "tbLocalTCP"
        Me.tbLocalTCP.ReadOnly = True
        Me.tbLocalTCP.Size = New System.Drawing.Size(113, 13)
        Me.tbLocalTCP.TabIndex = 1
        Me.tbLocalTCP.Text = "xxx.xxx.xxx.xxx"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(1, 57)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(31, 13)
        Me.Label8.TabIndex = 56
        Me.Label8.Text = "File:"
        '
        'tbFile
        '
        Me.tbFile.AccessibleDescription = "guide track file name"
        Me.tbFile.AccessibleName = "guide track file name"
        Me.tbFile.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.tbFile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbFile.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tbFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFile.HideSelection = False
        Me.tbFile.Location = New System.Drawing.Point(32, 53)
        Me.tbFile.Multiline = True
        Me.tbFile.Name = "tbFile"
        Me.tbFile.ReadOnly = True
        Me.tbFile.Size = New System.Drawing.Size(382, 23)
        Me.tbFile.TabIndex = 3
        Me.tbFile.Text = "(No file selected)"
        Me.tbFile.WordWrap = False
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = "external tcp/ip number"
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Label7.Location = New System.Drawing.Point(199, 35)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 13)
        Me.Label7.TabIndex = 54
        Me.Label7.Text = "External TCP/IP:"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(214, 17)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(88, 13)
        Me.Label26.TabIndex = 51
        Me.Label26.Text = "Local TCP/IP:"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.cmdFgColorSet)
        Me.GroupBox5.Controls.Add(Me.tbFgColorString)
        Me.GroupBox5.Controls.Add(Me.tbFgColorView)
        Me.GroupBox5.Controls.Add(Me.Label25)
        Me.GroupBox5.Controls.Add(Me.Label20)
        Me.GroupBox5.Controls.Add(Me.tbBgColorView)
        Me.GroupBox5.Controls.Add(Me.cmdBgColorSet)
        Me.GroupBox5.Controls.Add(Me.tbBgColorString)
        Me.GroupBox5.Location = New System.Drawing.Point(7, 170)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(384, 69)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Colors"
        '
        'cmdFgColorSet
        '
        Me.cmdFgColorSet.AccessibleDescription = "set text color"
        Me.cmdFgColorSet.AccessibleName = "set text color"
        Me.cmdFgColorSet.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdFgColorSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFgColorSet.Location = New System.Drawing.Point(331, 15)
        Me.cmdFgColorSet.Name = "cmdFgColorSet"
        Me.cmdFgColorSet.Size = New System.Drawing.Size(39, 23)
        Me.cmdFgColorSet.TabIndex = 1
        Me.cmdFgColorSet.Text = "Set"
        Me.cmdFgColorSet.UseVisualStyleBackColor = True
        '
        'tbFgColorString
        '
        Me.tbFgColorString.AccessibleDescription = "text color"
        Me.tbFgColorString.AccessibleName = "text color"
        Me.tbFgColorString.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.tbFgColorString.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tbFgColorString.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbFgColorString.Location = New System.Drawing.Point(114, 17)
        Me.tbFgColorString.Name = "tbFgColorString"
        Me.tbFgColorString.ReadOnly = True
        Me.tbFgColorString.Size = New System.Drawing.Size(211, 20)
        Me.tbFgColorString.TabIndex = 0
        Me.tbFgColorString.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbFgColorView
        '
        Me.tbFgColorView.AccessibleDescription = "text color sample"
        Me.tbFgColorView.Location = New System.Drawing.Point(85, 17)
        Me.tbFgColorView.Name = "tbFgColorView"
        Me.tbFgColorView.Size = New System.Drawing.Size(23, 20)
        Me.tbFgColorView.TabIndex = 16
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(50, 20)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(32, 13)
        Me.Label25.TabIndex = 15
        Me.Label25.Text = "Text"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(8, 41)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(75, 13)
        Me.Label20.TabIndex = 14
        Me.Label20.Text = "Background"
        '
        'tbBgColorView
        '
        Me.tbBgColorView.AccessibleDescription = "background color sample"
        Me.tbBgColorView.Location = New System.Drawing.Point(85, 38)
        Me.tbBgColorView.Name = "tbBgColorView"
        Me.tbBgColorView.Size = New System.Drawing.Size(23, 20)
        Me.tbBgColorView.TabIndex = 2
        '
        'cmdBgColorSet
        '
        Me.cmdBgColorSet.AccessibleDescription = "set background color"
        Me.cmdBgColorSet.AccessibleName = "set background color"
        Me.cmdBgColorSet.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.cmdBgColorSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBgColorSet.Location = New System.Drawing.Point(331, 36)
        Me.cmdBgColorSet.Name = "cmdBgColorSet"
        Me.cmdBgColorSet.Size = New System.Drawing.Size(39, 23)
        Me.cmdBgColorSet.TabIndex = 3
        Me.cmdBgColorSet.Text = "Set"
        Me.cmdBgColorSet.UseVisualStyleBackColor = True
        '
        'tbBgColorString
        '
        Me.tbBgColorString.AccessibleDescription = "background color"
        Me.tbBgColorString.AccessibleName = "background color"
        Me.tbBgColorString.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.tbBgColorString.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tbBgColorString.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbBgColorString.Location = New System.Drawing.Point(114, 38)
        Me.tbBgColorString.Name = "tbBgColorString"
        Me.tbBgColorString.ReadOnly = True
        Me.tbBgColorString.Size = New System.Drawing.Size(211, 20)
        Me.tbBgColorString.TabIndex = 2
        Me.tbBgColorString.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 83)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(99, 13)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Current Caption:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(16, 176)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Messages:"
        Me.Label2.Visible = False
        '
        'tbMessages
        '
        Me.tbMessages.AccessibleDescription = "guide track messages"
        Me.tbMessages.AccessibleName = "guide track messages"
        Me.tbMessages.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.tbMessages.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMessages.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tbMessages.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbMessages.Location = New System.Drawing.Point(16, 192)
        Me.tbMessages.Multiline = True
        Me.tbMessages.Name = "tbMessages"
        Me.tbMessages.ReadOnly = True
        Me.tbMessages.Size = New System.Drawing.Size(324, 61)
        Me.tbMessages.TabIndex = 1
        Me.tbMessages.Visible = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox9.Controls.Add(Me.btnFoo2)
        Me.GroupBox9.Controls.Add(Me.chkZoomMode)
        Me.GroupBox9.Controls.Add(Me.Label5)
        Me.GroupBox9.Controls.Add(Me.tbChannelProgram)
        Me.GroupBox9.Controls.Add(Me.btnDeleteStream)
        Me.GroupBox9.Controls.Add(Me.btnFoo)
        Me.GroupBox9.Controls.Add(Me.lbStreams)
        Me.GroupBox9.Controls.Add(Me.btnAddStream)
        Me.GroupBox9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox9.Location = New System.Drawing.Point(17, 3)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(370, 4303)
        Me.GroupBox9.TabIndex = 0
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Web Streams"
        '
        'btnFoo2
        '
        Me.btnFoo2.Location = New System.Drawing.Point(229, 9)
        Me.btnFoo2.Name = "btnFoo2"
        Me.btnFoo2.Size = New System.Drawing.Size(46, 23)
        Me.btnFoo2.TabIndex = 51
        Me.btnFoo2.Text = "Foo2"
        Me.btnFoo2.UseVisualStyleBackColor = True
        Me.btnFoo2.Visible = False
        '
        'chkZoomMode
        '
        Me.chkZoomMode.AccessibleDescription = "zoom mode"
        Me.chkZoomMode.AccessibleRole = System.Windows.Forms.AccessibleRole.CheckButton
        Me.chkZoomMode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkZoomMode.AutoSize = True
        Me.chkZoomMode.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkZoomMode.Location = New System.Drawing.Point(272, 13)
        Me.chkZoomMode.Name = "chkZoomMode"
        Me.chkZoomMode.Size = New System.Drawing.Size(92, 17)
        Me.chkZoomMode.TabIndex = 0
        Me.chkZoomMode.Text = "Zoom Mode"
        Me.chkZoomMode.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 13)
        Me.Label5.TabIndex = 49
        Me.Label5.Text = "Progam:"
        '
        'tbChannelProgram
        '
        Me.tbChannelProgram.BackColor = System.Drawing.SystemColors.ControlDark
        Me.tbChannelProgram.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tbChannelProgram.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tbChannelProgram.Location = New System.Drawing.Point(63, 32)
        Me.tbChannelProgram.Name = "tbChannelProgram"
        Me.tbChannelProgram.ReadOnly = True
        Me.tbChannelProgram.Size = New System.Drawing.Size(300, 13)
        Me.tbChannelProgram.TabIndex = 48
        '
        'btnDeleteStream
        '
        Me.btnDeleteStream.AccessibleDescription = "delete stream"
        Me.btnDeleteStream.AccessibleName = "delete stream"
        Me.btnDeleteStream.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnDeleteStream.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDeleteStream.Location = New System.Drawing.Point(10, 84)
        Me.btnDeleteStream.Name = "btnDeleteStream"
        Me.btnDeleteStream.Size = New System.Drawing.Size(43, 23)
        Me.btnDeleteStream.TabIndex = 3
        Me.btnDeleteStream.Text = "Del"
        Me.btnDeleteStream.UseVisualStyleBackColor = True
        '
        'lbStreams
        '
        Me.lbStreams.AccessibleDescription = "current streams"
        Me.lbStreams.AccessibleName = "current streams"
        Me.lbStreams.AccessibleRole = System.Windows.Forms.AccessibleRole.List
        Me.lbStreams.AllowDrop = True
        Me.lbStreams.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lbStreams.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbStreams.FormattingEnabled = True
        Me.lbStreams.HorizontalExtent = 350
        Me.lbStreams.HorizontalScrollbar = True
        Me.lbStreams.Location = New System.Drawing.Point(59, 55)
        Me.lbStreams.Name = "lbStreams"
        Me.lbStreams.Size = New System.Drawing.Size(305, 69)
        Me.lbStreams.TabIndex = 0
        '
        'btnAddStream
        '
        Me.btnAddStream.AccessibleDescription = "add stream"
        Me.btnAddStream.AccessibleName = "add stream"
        Me.btnAddStream.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnAddStream.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddStream.Location = New System.Drawing.Point(10, 55)
        Me.btnAddStream.Name = "btnAddStream"
        Me.btnAddStream.Size = New System.Drawing.Size(43, 23)
        Me.btnAddStream.TabIndex = 2
        Me.btnAddStream.Text = "Add"
        Me.btnAddStream.UseVisualStyleBackColor = True
        '
        'FileDialog
        '
        Me.FileDialog.FileName = "OpenFileDialog1"
        '
        'timerRWCout
        '
        Me.timerRWCout.Enabled = True
        Me.timerRWCout.Interval = 35
        '
        'timerDVS
        '
        Me.timerDVS.Enabled = True
        Me.timerDVS.Interval = 1000
        '
        'dlgFileOpen
        '
        Me.dlgFileOpen.FileName = "OpenFileDialog1"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(435, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(81, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Guide Track:"
        '
        'btnEdit
        '
        Me.btnEdit.AccessibleDescription = ""
        Me.btnEdit.AccessibleName = "edit guide track by opening the editing form"
        Me.btnEdit.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdit.Location = New System.Drawing.Point(875, 27)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(40, 23)
        Me.btnEdit.TabIndex = 1
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'panelAdvanced
        '
        Me.panelAdvanced.AutoScroll = True
        Me.panelAdvanced.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panelAdvanced.Controls.Add(Me.GroupBox9)
        Me.panelAdvanced.Controls.Add(Me.tbMessages)
        Me.panelAdvanced.Controls.Add(Me.Label2)
        Me.panelAdvanced.Location = New System.Drawing.Point(10, 303)
        Me.panelAdvanced.Name = "panelAdvanced"
        Me.panelAdvanced.Size = New System.Drawing.Size(420, 148)
        Me.panelAdvanced.TabIndex = 4
        '
        'lblPreshowLoop
        '
        Me.lblPreshowLoop.BackColor = System.Drawing.Color.OrangeRed
        Me.lblPreshowLoop.Location = New System.Drawing.Point(662, 20)
        Me.lblPreshowLoop.Name = "lblPreshowLoop"
        Me.lblPreshowLoop.Size = New System.Drawing.Size(80, 26)
        Me.lblPreshowLoop.TabIndex = 6
        Me.lblPreshowLoop.Text = "Pre-Show Loop (ESC to stop)"
        Me.lblPreshowLoop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblPreshowLoop.Visible = False
        '
        'btnSendCaption
        '
        Me.btnSendCaption.AccessibleDescription = "send caption"
        Me.btnSendCaption.AccessibleName = "send caption"
        Me.btnSendCaption.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnSendCaption.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSendCaption.Location = New System.Drawing.Point(533, 16)
        Me.btnSendCaption.Name = "btnSendCaption"
        Me.btnSendCaption.Size = New System.Drawing.Size(91, 35)
        Me.btnSendCaption.TabIndex = 0
        Me.btnSendCaption.Text = "Send Caption (space bar)"
        Me.btnSendCaption.UseVisualStyleBackColor = True
        '
        'timerScroll
        '
        Me.timerScroll.Interval = 2000
        '
        'TimerActivateCCTheater
        '
        Me.TimerActivateCCTheater.Interval = 1000
        '
        'dgvGuideTrack
        '
        Me.dgvGuideTrack.AccessibleDescription = "guide track events"
        Me.dgvGuideTrack.AccessibleName = "guide track events"
        Me.dgvGuideTrack.AllowDrop = True
        Me.dgvGuideTrack.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dgvGuideTrack.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.dgvGuideTrack.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.ControlDark
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvGuideTrack.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.dgvGuideTrack.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvGuideTrack.Location = New System.Drawing.Point(438, 56)
        Me.dgvGuideTrack.MultiSelect = False
        Me.dgvGuideTrack.Name = "dgvGuideTrack"
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.ControlDark
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvGuideTrack.RowHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.dgvGuideTrack.ShowCellToolTips = False
        Me.dgvGuideTrack.Size = New System.Drawing.Size(482, 457)
        Me.dgvGuideTrack.TabIndex = 7
        '
        'dgvToolTip
        '
        Me.dgvToolTip.AutoPopDelay = 5000
        Me.dgvToolTip.InitialDelay = 500
        Me.dgvToolTip.ReshowDelay = 100
        Me.dgvToolTip.ToolTipTitle = "Comments:"
        '
        'frmTimecode
        '
        Me.AccessibleName = "cctheater"
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.TitleBar
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(927, 538)
        Me.Controls.Add(Me.dgvGuideTrack)
        Me.Controls.Add(Me.btnSendCaption)
        Me.Controls.Add(Me.lblPreshowLoop)
        Me.Controls.Add(Me.panelAdvanced)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.ToolStripStatusBar)
        Me.Controls.Add(Me.frFile)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimumSize = New System.Drawing.Size(845, 527)
        Me.Name = "frmTimecode"
        Me.Text = "CC Theater"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStripStatusBar.ResumeLayout(False)
        Me.ToolStripStatusBar.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.frFile.ResumeLayout(False)
        Me.frFile.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.panelAdvanced.ResumeLayout(False)
        Me.panelAdvanced.PerformLayout()
        CType(Me.dgvGuideTrack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
