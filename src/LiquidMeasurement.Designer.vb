Partial Class LiquidMeasurement
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LiquidMeasurement))
        Me.pctLogo = New System.Windows.Forms.PictureBox()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadSavedSettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SettingsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.COMPortToolStripMenuItems = New System.Windows.Forms.ToolStripMenuItem()
        Me.BaudRateToolStripMenuItems = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreFactoryDefaultsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeDistanceOffsetToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeInstrumentBaudRateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenusInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.btnSetupSettings = New System.Windows.Forms.Button()
        Me.grpLaserPointer = New System.Windows.Forms.GroupBox()
        Me.btnLaserPointer = New System.Windows.Forms.Button()
        Me.lblLaserButtonHide = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblTalmeRoSensor = New System.Windows.Forms.Label()
        Me.lblSerialNum = New System.Windows.Forms.Label()
        Me.lblFW_Vers = New System.Windows.Forms.Label()
        Me.lblLoopCurrent = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.rdoCmds = New System.Windows.Forms.RadioButton()
        Me.pnlUnit = New System.Windows.Forms.Panel()
        Me.lblComPort = New System.Windows.Forms.Label()
        Me.lblPictModel = New System.Windows.Forms.Label()
        Me.pctDevice = New System.Windows.Forms.PictureBox()
        Me.lblPCbaud = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbl4mADistance = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.lbl20mADistance = New System.Windows.Forms.Label()
        Me.lblRx = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblDiffSurface = New System.Windows.Forms.Label()
        Me.lblLiquidLevel = New System.Windows.Forms.Label()
        Me.lblPowerIntensity = New System.Windows.Forms.Label()
        Me.lblPercentLiquidLevel = New System.Windows.Forms.Label()
        Me.lblPowerIntensityVal = New System.Windows.Forms.Label()
        Me.lblPowerPeak = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.lblHide1 = New System.Windows.Forms.Label()
        Me.lblDash2 = New System.Windows.Forms.Label()
        Me.lblDash4 = New System.Windows.Forms.Label()
        Me.lblDash3 = New System.Windows.Forms.Label()
        Me.vpgbPeak = New Liquid_Measurement_Sensor.VerticalProgressBar()
        Me.vpbgLevel = New Liquid_Measurement_Sensor.VerticalProgressBar()
        CType(Me.pctLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.grpLaserPointer.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.pnlUnit.SuspendLayout()
        CType(Me.pctDevice, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pctLogo
        '
        Me.pctLogo.Image = CType(resources.GetObject("pctLogo.Image"), System.Drawing.Image)
        Me.pctLogo.Location = New System.Drawing.Point(0, 20)
        Me.pctLogo.Name = "pctLogo"
        Me.pctLogo.Size = New System.Drawing.Size(396, 76)
        Me.pctLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctLogo.TabIndex = 0
        Me.pctLogo.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(87, Byte), Integer))
        Me.MenuStrip1.ForeColor = System.Drawing.Color.Wheat
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.SettingsToolStripMenuItem, Me.ConfigurationToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.MenuStrip1.Size = New System.Drawing.Size(396, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveSettingsToolStripMenuItem, Me.UploadSavedSettingsToolStripMenuItem, Me.ToolStripMenuItem2, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'SaveSettingsToolStripMenuItem
        '
        Me.SaveSettingsToolStripMenuItem.Enabled = False
        Me.SaveSettingsToolStripMenuItem.Name = "SaveSettingsToolStripMenuItem"
        Me.SaveSettingsToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.SaveSettingsToolStripMenuItem.Text = "&Save Settings"
        Me.SaveSettingsToolStripMenuItem.ToolTipText = "Save TalmeRo Sensor settings to a file"
        '
        'UploadSavedSettingsToolStripMenuItem
        '
        Me.UploadSavedSettingsToolStripMenuItem.Enabled = False
        Me.UploadSavedSettingsToolStripMenuItem.Name = "UploadSavedSettingsToolStripMenuItem"
        Me.UploadSavedSettingsToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.UploadSavedSettingsToolStripMenuItem.Text = "&Upload Saved Settings"
        Me.UploadSavedSettingsToolStripMenuItem.ToolTipText = "Upload sensor settings to TalmeRo sensor"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(190, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(193, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'SettingsToolStripMenuItem
        '
        Me.SettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.COMPortToolStripMenuItems, Me.BaudRateToolStripMenuItems, Me.ToolStripMenuItem1})
        Me.SettingsToolStripMenuItem.Name = "SettingsToolStripMenuItem"
        Me.SettingsToolStripMenuItem.Size = New System.Drawing.Size(58, 20)
        Me.SettingsToolStripMenuItem.Text = "&Settings"
        '
        'COMPortToolStripMenuItems
        '
        Me.COMPortToolStripMenuItems.Name = "COMPortToolStripMenuItems"
        Me.COMPortToolStripMenuItems.Size = New System.Drawing.Size(135, 22)
        Me.COMPortToolStripMenuItems.Text = "COM &Port"
        Me.COMPortToolStripMenuItems.ToolTipText = "Select default COM port"
        '
        'BaudRateToolStripMenuItems
        '
        Me.BaudRateToolStripMenuItems.Name = "BaudRateToolStripMenuItems"
        Me.BaudRateToolStripMenuItems.Size = New System.Drawing.Size(135, 22)
        Me.BaudRateToolStripMenuItems.Text = "&Baud Rate"
        Me.BaudRateToolStripMenuItems.ToolTipText = "Select default serial baud rate"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(132, 6)
        '
        'ConfigurationToolStripMenuItem
        '
        Me.ConfigurationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RestoreFactoryDefaultsToolStripMenuItem, Me.ChangeDistanceOffsetToolStripMenuItem, Me.ChangeInstrumentBaudRateToolStripMenuItem})
        Me.ConfigurationToolStripMenuItem.Name = "ConfigurationToolStripMenuItem"
        Me.ConfigurationToolStripMenuItem.Size = New System.Drawing.Size(84, 20)
        Me.ConfigurationToolStripMenuItem.Text = "&Configuration"
        '
        'RestoreFactoryDefaultsToolStripMenuItem
        '
        Me.RestoreFactoryDefaultsToolStripMenuItem.Enabled = False
        Me.RestoreFactoryDefaultsToolStripMenuItem.Name = "RestoreFactoryDefaultsToolStripMenuItem"
        Me.RestoreFactoryDefaultsToolStripMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.RestoreFactoryDefaultsToolStripMenuItem.Text = "Restore &Factory Defaults"
        Me.RestoreFactoryDefaultsToolStripMenuItem.ToolTipText = "Restore factory default settings to TalmeRo sensor"
        '
        'ChangeDistanceOffsetToolStripMenuItem
        '
        Me.ChangeDistanceOffsetToolStripMenuItem.Enabled = False
        Me.ChangeDistanceOffsetToolStripMenuItem.Name = "ChangeDistanceOffsetToolStripMenuItem"
        Me.ChangeDistanceOffsetToolStripMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.ChangeDistanceOffsetToolStripMenuItem.Text = "&Change Distance Offset"
        Me.ChangeDistanceOffsetToolStripMenuItem.ToolTipText = "Change TalmeRo sensor's distance calibration offset"
        '
        'ChangeInstrumentBaudRateToolStripMenuItem
        '
        Me.ChangeInstrumentBaudRateToolStripMenuItem.Enabled = False
        Me.ChangeInstrumentBaudRateToolStripMenuItem.Name = "ChangeInstrumentBaudRateToolStripMenuItem"
        Me.ChangeInstrumentBaudRateToolStripMenuItem.Size = New System.Drawing.Size(231, 22)
        Me.ChangeInstrumentBaudRateToolStripMenuItem.Text = "Change Instrument &Baud Rate"
        Me.ChangeInstrumentBaudRateToolStripMenuItem.ToolTipText = "Change baud rate of TalmeRo sensor's baud rate"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenusInfoToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'MenusInfoToolStripMenuItem
        '
        Me.MenusInfoToolStripMenuItem.Name = "MenusInfoToolStripMenuItem"
        Me.MenusInfoToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.MenusInfoToolStripMenuItem.Text = "&Menus Info"
        Me.MenusInfoToolStripMenuItem.ToolTipText = "Show info on menu items' usage"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.AboutToolStripMenuItem.Text = "&About"
        Me.AboutToolStripMenuItem.ToolTipText = "Show information about Liquid Measurement Sensor tool"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Location = New System.Drawing.Point(2, 431)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(392, 4)
        Me.Label1.TabIndex = 20
        '
        'btnConnect
        '
        Me.btnConnect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnConnect.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConnect.Location = New System.Drawing.Point(61, 614)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(75, 50)
        Me.btnConnect.TabIndex = 22
        Me.btnConnect.Text = CONNECT_TEXT
        Me.ToolTip1.SetToolTip(Me.btnConnect, "Click to connect to attached TalmeRo instrument.")
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'btnSetupSettings
        '
        Me.btnSetupSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSetupSettings.Enabled = False
        Me.btnSetupSettings.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetupSettings.Location = New System.Drawing.Point(259, 614)
        Me.btnSetupSettings.Name = "btnSetupSettings"
        Me.btnSetupSettings.Size = New System.Drawing.Size(75, 50)
        Me.btnSetupSettings.TabIndex = 23
        Me.btnSetupSettings.Text = "Setup" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Settings"
        Me.btnSetupSettings.UseVisualStyleBackColor = True
        '
        'grpLaserPointer
        '
        Me.grpLaserPointer.Controls.Add(Me.btnLaserPointer)
        Me.grpLaserPointer.Controls.Add(Me.lblLaserButtonHide)
        Me.grpLaserPointer.Enabled = False
        Me.grpLaserPointer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpLaserPointer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(213, Byte), Integer))
        Me.grpLaserPointer.Location = New System.Drawing.Point(14, 367)
        Me.grpLaserPointer.Name = "grpLaserPointer"
        Me.grpLaserPointer.Size = New System.Drawing.Size(CMD_INDICATOR_TIMEOUT, 57)
        Me.grpLaserPointer.TabIndex = 18
        Me.grpLaserPointer.TabStop = False
        Me.grpLaserPointer.Text = " Laser Pointer "
        '
        'btnLaserPointer
        '
        Me.btnLaserPointer.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.btnLaserPointer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLaserPointer.Location = New System.Drawing.Point(24, 21)
        Me.btnLaserPointer.Name = "btnLaserPointer"
        Me.btnLaserPointer.Size = New System.Drawing.Size(51, 23)
        Me.btnLaserPointer.TabIndex = 0
        Me.btnLaserPointer.Text = "ON"
        Me.ToolTip1.SetToolTip(Me.btnLaserPointer, "Click to turn on or off TalmeRo instrument laser pointer.")
        Me.btnLaserPointer.UseVisualStyleBackColor = False
        '
        'lblLaserButtonHide
        '
        Me.lblLaserButtonHide.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLaserButtonHide.ForeColor = System.Drawing.Color.Silver
        Me.lblLaserButtonHide.Location = New System.Drawing.Point(23, 19)
        Me.lblLaserButtonHide.Name = "lblLaserButtonHide"
        Me.lblLaserButtonHide.Padding = New System.Windows.Forms.Padding(14, 6, 0, 0)
        Me.lblLaserButtonHide.Size = New System.Drawing.Size(54, 27)
        Me.lblLaserButtonHide.TabIndex = 39
        Me.lblLaserButtonHide.Text = "ON"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(128, 16)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "TalmeRo Sensor"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(33, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Serial Number"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(12, 98)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(128, 16)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Firmware Version"
        '
        'lblTalmeRoSensor
        '
        Me.lblTalmeRoSensor.BackColor = System.Drawing.Color.White
        Me.lblTalmeRoSensor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblTalmeRoSensor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTalmeRoSensor.Location = New System.Drawing.Point(151, 13)
        Me.lblTalmeRoSensor.Name = "lblTalmeRoSensor"
        Me.lblTalmeRoSensor.Size = New System.Drawing.Size(124, 29)
        Me.lblTalmeRoSensor.TabIndex = 1
        Me.lblTalmeRoSensor.Text = "S330"
        Me.lblTalmeRoSensor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSerialNum
        '
        Me.lblSerialNum.BackColor = System.Drawing.Color.White
        Me.lblSerialNum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSerialNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSerialNum.Location = New System.Drawing.Point(151, 51)
        Me.lblSerialNum.Name = "lblSerialNum"
        Me.lblSerialNum.Size = New System.Drawing.Size(124, 29)
        Me.lblSerialNum.TabIndex = 3
        Me.lblSerialNum.Text = "DS000xxx"
        Me.lblSerialNum.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFW_Vers
        '
        Me.lblFW_Vers.BackColor = System.Drawing.Color.White
        Me.lblFW_Vers.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFW_Vers.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFW_Vers.Location = New System.Drawing.Point(151, 92)
        Me.lblFW_Vers.Name = "lblFW_Vers"
        Me.lblFW_Vers.Size = New System.Drawing.Size(124, 29)
        Me.lblFW_Vers.TabIndex = 5
        Me.lblFW_Vers.Text = "1.14-113"
        Me.lblFW_Vers.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLoopCurrent
        '
        Me.lblLoopCurrent.BackColor = System.Drawing.Color.White
        Me.lblLoopCurrent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLoopCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoopCurrent.Location = New System.Drawing.Point(175, 333)
        Me.lblLoopCurrent.Name = "lblLoopCurrent"
        Me.lblLoopCurrent.Size = New System.Drawing.Size(97, 29)
        Me.lblLoopCurrent.TabIndex = 17
        Me.lblLoopCurrent.Text = "14.67mA"
        Me.lblLoopCurrent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(13, 339)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(151, 16)
        Me.Label15.TabIndex = 16
        Me.Label15.Text = "4-20mA Loop Current"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 674)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(396, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 24
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(111, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'rdoCmds
        '
        Me.rdoCmds.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rdoCmds.AutoSize = True
        Me.rdoCmds.Location = New System.Drawing.Point(377, 679)
        Me.rdoCmds.Name = "rdoCmds"
        Me.rdoCmds.Size = New System.Drawing.Size(14, 13)
        Me.rdoCmds.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.rdoCmds, "Communications activity")
        Me.rdoCmds.UseVisualStyleBackColor = False
        '
        'pnlUnit
        '
        Me.pnlUnit.BackColor = System.Drawing.Color.DodgerBlue
        Me.pnlUnit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlUnit.Controls.Add(Me.lblComPort)
        Me.pnlUnit.Controls.Add(Me.lblPictModel)
        Me.pnlUnit.Controls.Add(Me.pctDevice)
        Me.pnlUnit.Controls.Add(Me.lblPCbaud)
        Me.pnlUnit.Location = New System.Drawing.Point(294, 96)
        Me.pnlUnit.Name = "pnlUnit"
        Me.pnlUnit.Size = New System.Drawing.Size(103, 108)
        Me.pnlUnit.TabIndex = 1
        '
        'lblComPort
        '
        Me.lblComPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblComPort.AutoSize = True
        Me.lblComPort.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblComPort.ForeColor = System.Drawing.Color.AliceBlue
        Me.lblComPort.Location = New System.Drawing.Point(25, 77)
        Me.lblComPort.Name = "lblComPort"
        Me.lblComPort.Size = New System.Drawing.Size(67, 13)
        Me.lblComPort.TabIndex = 43
        Me.lblComPort.Text = "lblComPort"
        '
        'lblPictModel
        '
        Me.lblPictModel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPictModel.AutoSize = True
        Me.lblPictModel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPictModel.ForeColor = System.Drawing.Color.AliceBlue
        Me.lblPictModel.Location = New System.Drawing.Point(2, 4)
        Me.lblPictModel.Name = "lblPictModel"
        Me.lblPictModel.Size = New System.Drawing.Size(76, 13)
        Me.lblPictModel.TabIndex = 1
        Me.lblPictModel.Text = "lblPictModel"
        '
        'pctDevice
        '
        Me.pctDevice.Image = CType(resources.GetObject("pctDevice.Image"), System.Drawing.Image)
        Me.pctDevice.Location = New System.Drawing.Point(9, 2)
        Me.pctDevice.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.pctDevice.Name = "pctDevice"
        Me.pctDevice.Size = New System.Drawing.Size(84, 84)
        Me.pctDevice.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctDevice.TabIndex = 8
        Me.pctDevice.TabStop = False
        '
        'lblPCbaud
        '
        Me.lblPCbaud.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPCbaud.AutoSize = True
        Me.lblPCbaud.ForeColor = System.Drawing.Color.AliceBlue
        Me.lblPCbaud.Location = New System.Drawing.Point(25, 90)
        Me.lblPCbaud.Name = "lblPCbaud"
        Me.lblPCbaud.Size = New System.Drawing.Size(55, 13)
        Me.lblPCbaud.TabIndex = 44
        Me.lblPCbaud.Text = "lblPCbaud"
        '
        'Panel1
        '
        Me.Panel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.vpbgLevel)
        Me.Panel1.Location = New System.Drawing.Point(349, 213)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(27, 210)
        Me.Panel1.TabIndex = 12
        '
        'lbl4mADistance
        '
        Me.lbl4mADistance.BackColor = System.Drawing.Color.White
        Me.lbl4mADistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl4mADistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl4mADistance.Location = New System.Drawing.Point(58, 133)
        Me.lbl4mADistance.Name = "lbl4mADistance"
        Me.lbl4mADistance.Size = New System.Drawing.Size(84, 29)
        Me.lbl4mADistance.TabIndex = 7
        Me.lbl4mADistance.Text = "12.00 FT"
        Me.lbl4mADistance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(14, 139)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(38, 16)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "4mA"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(160, 139)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(46, 16)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "20mA"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(254, 381)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(CMD_INDICATOR_TIMEOUT, 32)
        Me.Label5.TabIndex = 19
        Me.Label5.Text = "Liquid Level" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Indicator ---->"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'lbl20mADistance
        '
        Me.lbl20mADistance.BackColor = System.Drawing.Color.White
        Me.lbl20mADistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbl20mADistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbl20mADistance.Location = New System.Drawing.Point(209, 133)
        Me.lbl20mADistance.Name = "lbl20mADistance"
        Me.lbl20mADistance.Size = New System.Drawing.Size(84, 29)
        Me.lbl20mADistance.TabIndex = 9
        Me.lbl20mADistance.Text = "2.00 FT"
        Me.lbl20mADistance.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRx
        '
        Me.lblRx.AutoSize = True
        Me.lblRx.Font = New System.Drawing.Font("Microsoft Sans Serif", 26.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRx.ForeColor = System.Drawing.Color.OrangeRed
        Me.lblRx.Location = New System.Drawing.Point(248, 176)
        Me.lblRx.Name = "lblRx"
        Me.lblRx.Size = New System.Drawing.Size(32, 39)
        Me.lblRx.TabIndex = 4
        Me.lblRx.Text = "*"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(12, 173)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(126, 32)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Sensor to " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Surface Distance"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(46, 218)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(92, 16)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Liquid Level"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(7, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 32)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Power" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Intensity"
        '
        'lblDiffSurface
        '
        Me.lblDiffSurface.BackColor = System.Drawing.Color.White
        Me.lblDiffSurface.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblDiffSurface.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDiffSurface.Location = New System.Drawing.Point(149, 174)
        Me.lblDiffSurface.Name = "lblDiffSurface"
        Me.lblDiffSurface.Size = New System.Drawing.Size(97, 29)
        Me.lblDiffSurface.TabIndex = 3
        Me.lblDiffSurface.Text = "6.00 FT"
        Me.lblDiffSurface.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLiquidLevel
        '
        Me.lblLiquidLevel.BackColor = System.Drawing.Color.White
        Me.lblLiquidLevel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLiquidLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLiquidLevel.Location = New System.Drawing.Point(149, 212)
        Me.lblLiquidLevel.Name = "lblLiquidLevel"
        Me.lblLiquidLevel.Size = New System.Drawing.Size(97, 29)
        Me.lblLiquidLevel.TabIndex = 6
        Me.lblLiquidLevel.Text = "12.00 FT"
        Me.lblLiquidLevel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPowerIntensity
        '
        Me.lblPowerIntensity.BackColor = System.Drawing.Color.White
        Me.lblPowerIntensity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPowerIntensity.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPowerIntensity.Location = New System.Drawing.Point(83, 13)
        Me.lblPowerIntensity.Name = "lblPowerIntensity"
        Me.lblPowerIntensity.Size = New System.Drawing.Size(97, 29)
        Me.lblPowerIntensity.TabIndex = 1
        Me.lblPowerIntensity.Text = "Excellent"
        Me.lblPowerIntensity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPercentLiquidLevel
        '
        Me.lblPercentLiquidLevel.BackColor = System.Drawing.Color.White
        Me.lblPercentLiquidLevel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPercentLiquidLevel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPercentLiquidLevel.Location = New System.Drawing.Point(259, 212)
        Me.lblPercentLiquidLevel.Name = "lblPercentLiquidLevel"
        Me.lblPercentLiquidLevel.Size = New System.Drawing.Size(65, 29)
        Me.lblPercentLiquidLevel.TabIndex = 7
        Me.lblPercentLiquidLevel.Text = "67%"
        Me.lblPercentLiquidLevel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPowerIntensityVal
        '
        Me.lblPowerIntensityVal.BackColor = System.Drawing.Color.White
        Me.lblPowerIntensityVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPowerIntensityVal.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPowerIntensityVal.Location = New System.Drawing.Point(193, 13)
        Me.lblPowerIntensityVal.Name = "lblPowerIntensityVal"
        Me.lblPowerIntensityVal.Size = New System.Drawing.Size(65, 29)
        Me.lblPowerIntensityVal.TabIndex = 2
        Me.lblPowerIntensityVal.Text = "1550"
        Me.lblPowerIntensityVal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPowerPeak
        '
        Me.lblPowerPeak.BackColor = System.Drawing.Color.Red
        Me.lblPowerPeak.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPowerPeak.ForeColor = System.Drawing.Color.White
        Me.lblPowerPeak.Location = New System.Drawing.Point(126, 0)
        Me.lblPowerPeak.Name = "lblPowerPeak"
        Me.lblPowerPeak.Size = New System.Drawing.Size(2, 20)
        Me.lblPowerPeak.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.lblPowerPeak)
        Me.Panel2.Controls.Add(Me.vpgbPeak)
        Me.Panel2.Location = New System.Drawing.Point(83, 49)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(174, 24)
        Me.Panel2.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lbl20mADistance)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.lblTalmeRoSensor)
        Me.GroupBox1.Controls.Add(Me.lbl4mADistance)
        Me.GroupBox1.Controls.Add(Me.lblSerialNum)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.lblFW_Vers)
        Me.GroupBox1.Location = New System.Drawing.Point(45, 438)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(307, 170)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lblPowerIntensity)
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Controls.Add(Me.lblPowerIntensityVal)
        Me.GroupBox2.Location = New System.Drawing.Point(66, 243)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(264, 81)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        '
        'TrackBar1
        '
        Me.TrackBar1.Enabled = False
        Me.TrackBar1.Location = New System.Drawing.Point(376, 201)
        Me.TrackBar1.Maximum = 40
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TrackBar1.Size = New System.Drawing.Size(45, 232)
        Me.TrackBar1.TabIndex = 9
        Me.TrackBar1.TickFrequency = 5
        Me.TrackBar1.TickStyle = System.Windows.Forms.TickStyle.TopLeft
        '
        'lblHide1
        '
        Me.lblHide1.ForeColor = System.Drawing.Color.Silver
        Me.lblHide1.Location = New System.Drawing.Point(387, 406)
        Me.lblHide1.Name = "lblHide1"
        Me.lblHide1.Padding = New System.Windows.Forms.Padding(14, 6, 0, 0)
        Me.lblHide1.Size = New System.Drawing.Size(20, 27)
        Me.lblHide1.TabIndex = 14
        '
        'lblDash2
        '
        Me.lblDash2.AutoSize = True
        Me.lblDash2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDash2.Location = New System.Drawing.Point(379, 411)
        Me.lblDash2.Name = "lblDash2"
        Me.lblDash2.Size = New System.Drawing.Size(17, 16)
        Me.lblDash2.TabIndex = 15
        Me.lblDash2.Text = "—"
        '
        'lblDash4
        '
        Me.lblDash4.AutoSize = True
        Me.lblDash4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDash4.Location = New System.Drawing.Point(379, 207)
        Me.lblDash4.Name = "lblDash4"
        Me.lblDash4.Size = New System.Drawing.Size(17, 16)
        Me.lblDash4.TabIndex = 10
        Me.lblDash4.Text = "—"
        '
        'lblDash3
        '
        Me.lblDash3.AutoSize = True
        Me.lblDash3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDash3.Location = New System.Drawing.Point(379, 310)
        Me.lblDash3.Name = "lblDash3"
        Me.lblDash3.Size = New System.Drawing.Size(17, 16)
        Me.lblDash3.TabIndex = 13
        Me.lblDash3.Text = "—"
        '
        'vpgbPeak
        '
        Me.vpgbPeak.BackColor = System.Drawing.Color.LightYellow
        Me.vpgbPeak.BorderStyle = Liquid_Measurement_Sensor.BorderStyles.None
        Me.vpgbPeak.Color = System.Drawing.Color.LimeGreen
        Me.vpgbPeak.Location = New System.Drawing.Point(0, 0)
        Me.vpgbPeak.Maximum = EXCELLENT_POWER_MAX
        Me.vpgbPeak.Minimum = 0
        Me.vpgbPeak.Name = "vpgbPeak"
        Me.vpgbPeak.Orientation = Liquid_Measurement_Sensor.OrientationStyles.Horizontal
        Me.vpgbPeak.Size = New System.Drawing.Size(169, 20)
        Me.vpgbPeak.Step = 10
        Me.vpgbPeak.Style = Liquid_Measurement_Sensor.Styles.Solid
        Me.vpgbPeak.TabIndex = 0
        Me.vpgbPeak.Value = EXCELLENT_POWER_MIN
        '
        'vpbgLevel
        '
        Me.vpbgLevel.BackColor = System.Drawing.Color.LightYellow
        Me.vpbgLevel.BorderStyle = Liquid_Measurement_Sensor.BorderStyles.None
        Me.vpbgLevel.Color = System.Drawing.Color.CornflowerBlue
        Me.vpbgLevel.Location = New System.Drawing.Point(0, 1)
        Me.vpbgLevel.Maximum = CMD_INDICATOR_TIMEOUT
        Me.vpbgLevel.Minimum = 0
        Me.vpbgLevel.Name = "vpbgLevel"
        Me.vpbgLevel.Orientation = Liquid_Measurement_Sensor.OrientationStyles.Vertical
        Me.vpbgLevel.Size = New System.Drawing.Size(22, 205)
        Me.vpbgLevel.Step = 10
        Me.vpbgLevel.Style = Liquid_Measurement_Sensor.Styles.Solid
        Me.vpbgLevel.TabIndex = 0
        Me.vpbgLevel.Value = 50
        '
        'LiquidMeasurement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(396, 696)
        Me.Controls.Add(Me.pctLogo)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblDash3)
        Me.Controls.Add(Me.lblDash4)
        Me.Controls.Add(Me.lblDash2)
        Me.Controls.Add(Me.lblHide1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.rdoCmds)
        Me.Controls.Add(Me.pnlUnit)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.lblPercentLiquidLevel)
        Me.Controls.Add(Me.lblLoopCurrent)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.lblLiquidLevel)
        Me.Controls.Add(Me.lblDiffSurface)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.grpLaserPointer)
        Me.Controls.Add(Me.btnSetupSettings)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblRx)
        Me.Controls.Add(Me.TrackBar1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "LiquidMeasurement"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Liquid Measurement"
        CType(Me.pctLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.grpLaserPointer.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.pnlUnit.ResumeLayout(False)
        Me.pnlUnit.PerformLayout()
        CType(Me.pctDevice, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
