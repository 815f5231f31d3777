<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmThread
    Inherits System.Windows.Forms.Form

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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmThread))
        Me.lblTC = New System.Windows.Forms.Label()
        Me.btnTightLoop = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbOutputDeviceWeb = New System.Windows.Forms.RadioButton()
        Me.rbOutputDeviceRWC = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rbTcSystem = New System.Windows.Forms.RadioButton()
        Me.rbTcAdrienne = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.rtbLog = New System.Windows.Forms.RichTextBox()
        Me.btnDisconnect = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.rtbCurrentText = New System.Windows.Forms.RichTextBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.timerAutoStart = New System.Windows.Forms.Timer(Me.components)
        Me.rtbNextBurst = New System.Windows.Forms.RichTextBox()
        Me.lblPendingNum = New System.Windows.Forms.Label()
        Me.lblCurrentNum = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.sbStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.sbMessage = New System.Windows.Forms.ToolStripStatusLabel()
        Me.timerClearMessage = New System.Windows.Forms.Timer(Me.components)
        Me.timerInQueue = New System.Windows.Forms.Timer(Me.components)
        Me.timerAutoReconnectOut = New System.Windows.Forms.Timer(Me.components)
        Me.chkAutoReconnect = New System.Windows.Forms.CheckBox()
        Me.timerGetMainDeckStatus = New System.Windows.Forms.Timer(Me.components)
        Me.btnCaptionStyle = New System.Windows.Forms.Button()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.ledConnected = New Microsoft.VisualBasic.PowerPacks.OvalShape()
        Me.btnFoo = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTC
        '
        Me.lblTC.AutoSize = True
        Me.lblTC.Font = New System.Drawing.Font("Courier New", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTC.Location = New System.Drawing.Point(230, 34)
        Me.lblTC.Name = "lblTC"
        Me.lblTC.Size = New System.Drawing.Size(118, 18)
        Me.lblTC.TabIndex = 1
        Me.lblTC.Text = "--:--:--:--"
        Me.lblTC.Visible = False
        '
        'btnTightLoop
        '
        Me.btnTightLoop.Location = New System.Drawing.Point(9, 106)
        Me.btnTightLoop.Name = "btnTightLoop"
        Me.btnTightLoop.Size = New System.Drawing.Size(79, 23)
        Me.btnTightLoop.TabIndex = 23
        Me.btnTightLoop.TabStop = False
        Me.btnTightLoop.Text = "START"
        Me.btnTightLoop.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.rtbLog)
        Me.GroupBox1.Controls.Add(Me.btnTightLoop)
        Me.GroupBox1.Controls.Add(Me.btnDisconnect)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(676, 102)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(580, 232)
        Me.GroupBox1.TabIndex = 26
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "unused stuff"
        Me.GroupBox1.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rbOutputDeviceWeb)
        Me.GroupBox2.Controls.Add(Me.rbOutputDeviceRWC)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(219, 19)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(143, 47)
        Me.GroupBox2.TabIndex = 16
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Output Device"
        Me.GroupBox2.Visible = False
        '
        'rbOutputDeviceWeb
        '
        Me.rbOutputDeviceWeb.AutoSize = True
        Me.rbOutputDeviceWeb.Location = New System.Drawing.Point(89, 19)
        Me.rbOutputDeviceWeb.Name = "rbOutputDeviceWeb"
        Me.rbOutputDeviceWeb.Size = New System.Drawing.Size(51, 17)
        Me.rbOutputDeviceWeb.TabIndex = 1
        Me.rbOutputDeviceWeb.Text = "Web"
        Me.rbOutputDeviceWeb.UseVisualStyleBackColor = True
        '
        'rbOutputDeviceRWC
        '
        Me.rbOutputDeviceRWC.AutoSize = True
        Me.rbOutputDeviceRWC.Location = New System.Drawing.Point(6, 19)
        Me.rbOutputDeviceRWC.Name = "rbOutputDeviceRWC"
        Me.rbOutputDeviceRWC.Size = New System.Drawing.Size(54, 17)
        Me.rbOutputDeviceRWC.TabIndex = 0
        Me.rbOutputDeviceRWC.Text = "RWC"
        Me.rbOutputDeviceRWC.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rbTcSystem)
        Me.GroupBox3.Controls.Add(Me.rbTcAdrienne)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(225, 76)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(156, 62)
        Me.GroupBox3.TabIndex = 28
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Timecode Type"
        '
        'rbTcSystem
        '
        Me.rbTcSystem.AutoSize = True
        Me.rbTcSystem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbTcSystem.Location = New System.Drawing.Point(83, 30)
        Me.rbTcSystem.Name = "rbTcSystem"
        Me.rbTcSystem.Size = New System.Drawing.Size(59, 17)
        Me.rbTcSystem.TabIndex = 1
        Me.rbTcSystem.Text = "System"
        Me.rbTcSystem.UseVisualStyleBackColor = True
        '
        'rbTcAdrienne
        '
        Me.rbTcAdrienne.AutoSize = True
        Me.rbTcAdrienne.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbTcAdrienne.Location = New System.Drawing.Point(15, 30)
        Me.rbTcAdrienne.Name = "rbTcAdrienne"
        Me.rbTcAdrienne.Size = New System.Drawing.Size(54, 17)
        Me.rbTcAdrienne.TabIndex = 0
        Me.rbTcAdrienne.Text = "Media"
        Me.rbTcAdrienne.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 13)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "Server Messages:"
        '
        'rtbLog
        '
        Me.rtbLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbLog.Location = New System.Drawing.Point(6, 36)
        Me.rtbLog.Name = "rtbLog"
        Me.rtbLog.Size = New System.Drawing.Size(207, 62)
        Me.rtbLog.TabIndex = 31
        Me.rtbLog.TabStop = False
        Me.rtbLog.Text = "server response"
        '
        'btnDisconnect
        '
        Me.btnDisconnect.Location = New System.Drawing.Point(9, 135)
        Me.btnDisconnect.Name = "btnDisconnect"
        Me.btnDisconnect.Size = New System.Drawing.Size(58, 23)
        Me.btnDisconnect.TabIndex = 30
        Me.btnDisconnect.TabStop = False
        Me.btnDisconnect.Text = "Disconnect"
        Me.btnDisconnect.UseVisualStyleBackColor = True
        '
        'btnConnect
        '
        Me.btnConnect.AccessibleDescription = ""
        Me.btnConnect.AccessibleName = "connect toggle"
        Me.btnConnect.AccessibleRole = System.Windows.Forms.AccessibleRole.PushButton
        Me.btnConnect.Location = New System.Drawing.Point(620, 22)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(71, 21)
        Me.btnConnect.TabIndex = 0
        Me.btnConnect.TabStop = False
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'rtbCurrentText
        '
        Me.rtbCurrentText.AccessibleDescription = "current text"
        Me.rtbCurrentText.AccessibleName = "current text"
        Me.rtbCurrentText.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.rtbCurrentText.BackColor = System.Drawing.Color.Black
        Me.rtbCurrentText.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbCurrentText.ForeColor = System.Drawing.Color.Yellow
        Me.rtbCurrentText.Location = New System.Drawing.Point(354, 59)
        Me.rtbCurrentText.Name = "rtbCurrentText"
        Me.rtbCurrentText.Size = New System.Drawing.Size(337, 66)
        Me.rtbCurrentText.TabIndex = 3
        Me.rtbCurrentText.TabStop = False
        Me.rtbCurrentText.Text = "12345678901234567890123456789012"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.SystemColors.ControlDark
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(696, 24)
        Me.MenuStrip1.TabIndex = 5
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "Edit"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(46, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'timerAutoStart
        '
        Me.timerAutoStart.Interval = 1000
        '
        'rtbNextBurst
        '
        Me.rtbNextBurst.AccessibleDescription = "pending text"
        Me.rtbNextBurst.AccessibleName = "pending text"
        Me.rtbNextBurst.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.rtbNextBurst.BackColor = System.Drawing.SystemColors.ControlDark
        Me.rtbNextBurst.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbNextBurst.Location = New System.Drawing.Point(11, 59)
        Me.rtbNextBurst.Name = "rtbNextBurst"
        Me.rtbNextBurst.Size = New System.Drawing.Size(337, 66)
        Me.rtbNextBurst.TabIndex = 2
        Me.rtbNextBurst.TabStop = False
        Me.rtbNextBurst.Text = "12345678901234567890123456789012"
        '
        'lblPendingNum
        '
        Me.lblPendingNum.AutoSize = True
        Me.lblPendingNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPendingNum.Location = New System.Drawing.Point(11, 36)
        Me.lblPendingNum.Name = "lblPendingNum"
        Me.lblPendingNum.Size = New System.Drawing.Size(37, 13)
        Me.lblPendingNum.TabIndex = 33
        Me.lblPendingNum.Text = "Next:"
        '
        'lblCurrentNum
        '
        Me.lblCurrentNum.AutoSize = True
        Me.lblCurrentNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentNum.Location = New System.Drawing.Point(354, 36)
        Me.lblCurrentNum.Name = "lblCurrentNum"
        Me.lblCurrentNum.Size = New System.Drawing.Size(52, 13)
        Me.lblCurrentNum.TabIndex = 34
        Me.lblCurrentNum.Text = "Current:"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.sbStatus, Me.sbMessage})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 129)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(696, 22)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'sbStatus
        '
        Me.sbStatus.AccessibleDescription = "status"
        Me.sbStatus.AccessibleName = "status"
        Me.sbStatus.AccessibleRole = System.Windows.Forms.AccessibleRole.Text
        Me.sbStatus.Name = "sbStatus"
        Me.sbStatus.Size = New System.Drawing.Size(623, 17)
        Me.sbStatus.Spring = True
        Me.sbStatus.Text = "Status"
        Me.sbStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'sbMessage
        '
        Me.sbMessage.Name = "sbMessage"
        Me.sbMessage.Size = New System.Drawing.Size(58, 17)
        Me.sbMessage.Text = "Messages"
        Me.sbMessage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'timerClearMessage
        '
        Me.timerClearMessage.Enabled = True
        Me.timerClearMessage.Interval = 1000
        '
        'timerInQueue
        '
        Me.timerInQueue.Interval = 300
        '
        'timerAutoReconnectOut
        '
        Me.timerAutoReconnectOut.Interval = 2000
        '
        'chkAutoReconnect
        '
        Me.chkAutoReconnect.AccessibleDescription = "auto reconnect"
        Me.chkAutoReconnect.AccessibleName = "auto reconnect"
        Me.chkAutoReconnect.AccessibleRole = System.Windows.Forms.AccessibleRole.CheckButton
        Me.chkAutoReconnect.AutoSize = True
        Me.chkAutoReconnect.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkAutoReconnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoReconnect.Location = New System.Drawing.Point(568, 43)
        Me.chkAutoReconnect.Name = "chkAutoReconnect"
        Me.chkAutoReconnect.Size = New System.Drawing.Size(122, 17)
        Me.chkAutoReconnect.TabIndex = 1
        Me.chkAutoReconnect.Text = "Auto Reconnect:"
        Me.chkAutoReconnect.UseVisualStyleBackColor = True
        '
        'timerGetMainDeckStatus
        '
        Me.timerGetMainDeckStatus.Interval = 200
        '
        'btnCaptionStyle
        '
        Me.btnCaptionStyle.BackColor = System.Drawing.SystemColors.ControlDark
        Me.btnCaptionStyle.Location = New System.Drawing.Point(128, 31)
        Me.btnCaptionStyle.Name = "btnCaptionStyle"
        Me.btnCaptionStyle.Size = New System.Drawing.Size(96, 23)
        Me.btnCaptionStyle.TabIndex = 1
        Me.btnCaptionStyle.Text = "Style=default"
        Me.btnCaptionStyle.UseVisualStyleBackColor = False
        Me.btnCaptionStyle.Visible = False
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.ledConnected})
        Me.ShapeContainer1.Size = New System.Drawing.Size(696, 151)
        Me.ShapeContainer1.TabIndex = 40
        Me.ShapeContainer1.TabStop = False
        '
        'ledConnected
        '
        Me.ledConnected.FillColor = System.Drawing.Color.Red
        Me.ledConnected.FillStyle = Microsoft.VisualBasic.PowerPacks.FillStyle.Solid
        Me.ledConnected.Location = New System.Drawing.Point(607, 28)
        Me.ledConnected.Name = "ledConnected"
        Me.ledConnected.Size = New System.Drawing.Size(8, 8)
        '
        'btnFoo
        '
        Me.btnFoo.Location = New System.Drawing.Point(85, 30)
        Me.btnFoo.Name = "btnFoo"
        Me.btnFoo.Size = New System.Drawing.Size(41, 23)
        Me.btnFoo.TabIndex = 41
        Me.btnFoo.Text = "foo"
        Me.btnFoo.UseVisualStyleBackColor = True
        Me.btnFoo.Visible = False
        '
        'frmThread
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlDark
        Me.ClientSize = New System.Drawing.Size(696, 151)
        Me.Controls.Add(Me.btnFoo)
        Me.Controls.Add(Me.btnCaptionStyle)
        Me.Controls.Add(Me.chkAutoReconnect)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lblCurrentNum)
        Me.Controls.Add(Me.lblPendingNum)
        Me.Controls.Add(Me.rtbNextBurst)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.rtbCurrentText)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.lblTC)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmThread"
        Me.Text = "frmThread"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTC As System.Windows.Forms.Label
    Friend WithEvents btnTightLoop As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbOutputDeviceWeb As System.Windows.Forms.RadioButton
    Friend WithEvents rbOutputDeviceRWC As System.Windows.Forms.RadioButton
    Friend WithEvents rtbCurrentText As System.Windows.Forms.RichTextBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rbTcSystem As System.Windows.Forms.RadioButton
    Friend WithEvents rbTcAdrienne As System.Windows.Forms.RadioButton
    Friend WithEvents btnDisconnect As System.Windows.Forms.Button
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents rtbLog As System.Windows.Forms.RichTextBox
    Friend WithEvents timerAutoStart As System.Windows.Forms.Timer
    Friend WithEvents rtbNextBurst As System.Windows.Forms.RichTextBox
    Friend WithEvents lblPendingNum As System.Windows.Forms.Label
    Friend WithEvents lblCurrentNum As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents sbStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents sbMessage As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents timerClearMessage As System.Windows.Forms.Timer
    Friend WithEvents timerInQueue As System.Windows.Forms.Timer
    Friend WithEvents timerAutoReconnectOut As System.Windows.Forms.Timer
    Friend WithEvents chkAutoReconnect As System.Windows.Forms.CheckBox
    Friend WithEvents timerGetMainDeckStatus As System.Windows.Forms.Timer
    Friend WithEvents btnCaptionStyle As System.Windows.Forms.Button
    Friend WithEvents ShapeContainer1 As PowerPacks.ShapeContainer
    Friend WithEvents ledConnected As PowerPacks.OvalShape
    Friend WithEvents btnFoo As System.Windows.Forms.Button
End Class
