Partial Class Form1
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    Public WithEvents mnuStopMacros As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuHack As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuRegen As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSep2 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuClearCM11A As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuInitializeCM11A As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuSep6 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents mnuFindInsteon As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuControls As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
#End Region
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClearMacros = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClearAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBackground = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSound = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDebug = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuShowDetail = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSortAddress = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSortName = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuShowMacros = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStopMacros = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuControls = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuConfiguration = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuInitializeCM11A = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClearCM11A = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSep6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuFindInsteon = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLinkPLM = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLinkPLMCancel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditPLMLinks = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHack = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRegen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.splMain = New System.Windows.Forms.SplitContainer
        Me.splDevMac = New System.Windows.Forms.SplitContainer
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmbAddress = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmbName = New System.Windows.Forms.ComboBox
        Me.grdDevices = New AxMSFlexGridLib.AxMSFlexGrid
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.lblAddress = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblType = New System.Windows.Forms.Label
        Me.lblDevInfo = New System.Windows.Forms.Label
        Me.btnCheckStatus = New System.Windows.Forms.Button
        Me.btnGetInfo = New System.Windows.Forms.Button
        Me.btnGetSettings = New System.Windows.Forms.Button
        Me.btnGetLinks = New System.Windows.Forms.Button
        Me.txtMacro = New System.Windows.Forms.TextBox
        Me.cmdRunMacro = New System.Windows.Forms.Button
        Me.cmdInsert = New System.Windows.Forms.Button
        Me.tabMacro = New System.Windows.Forms.TabControl
        Me.tabPageEvent = New System.Windows.Forms.TabPage
        Me.cmdOn = New System.Windows.Forms.Button
        Me.cmdOff = New System.Windows.Forms.Button
        Me.cmdBright = New System.Windows.Forms.Button
        Me.cmdDim = New System.Windows.Forms.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.TxtDim = New System.Windows.Forms.TextBox
        Me.cmdSound = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbCommandToSend = New System.Windows.Forms.ComboBox
        Me.lblDim = New System.Windows.Forms.Label
        Me.txtCmd2 = New System.Windows.Forms.TextBox
        Me.cmdExec = New System.Windows.Forms.Button
        Me.tabPageDevice = New System.Windows.Forms.TabPage
        Me.lblMacro = New System.Windows.Forms.Label
        Me.cmbCommand = New System.Windows.Forms.ComboBox
        Me.tabPageTime = New System.Windows.Forms.TabPage
        Me.cmbHour = New System.Windows.Forms.ComboBox
        Me.cmbMinute = New System.Windows.Forms.ComboBox
        Me.cmbAMPM = New System.Windows.Forms.ComboBox
        Me.cmdNext = New System.Windows.Forms.Button
        Me.tabPageImmediate = New System.Windows.Forms.TabPage
        Me.rdoImmediateA = New System.Windows.Forms.RadioButton
        Me.rdoImmediateB = New System.Windows.Forms.RadioButton
        Me.rdoImmediateC = New System.Windows.Forms.RadioButton
        Me.rdoImmediateD = New System.Windows.Forms.RadioButton
        Me.tabPageAudio = New System.Windows.Forms.TabPage
        Me.AxWindowsMediaPlayer1 = New AxWMPLib.AxWindowsMediaPlayer
        Me.lblSong = New System.Windows.Forms.Label
        Me.lstPlaylist = New System.Windows.Forms.ListBox
        Me.chkShuffle = New System.Windows.Forms.CheckBox
        Me.chkLoop = New System.Windows.Forms.CheckBox
        Me.btnPlaylistClear = New System.Windows.Forms.Button
        Me.btnPlaylistLoad = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.picLEDon = New System.Windows.Forms.PictureBox
        Me.picLEDoff = New System.Windows.Forms.PictureBox
        Me.picLEDrfOn = New System.Windows.Forms.PictureBox
        Me.picLEDrfOff = New System.Windows.Forms.PictureBox
        Me.picLEDtransmitOn = New System.Windows.Forms.PictureBox
        Me.picLEDtransmitOff = New System.Windows.Forms.PictureBox
        Me.cmdClear = New System.Windows.Forms.Button
        Me.rtbEvent = New System.Windows.Forms.RichTextBox
        Me.controlcm1 = New Axcm11a.Axcontrolcm
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrSeconds = New System.Windows.Forms.Timer(Me.components)
        Me.tmrTimer = New System.Windows.Forms.Timer(Me.components)
        Me.tmrManualChange = New System.Windows.Forms.Timer(Me.components)
        Me.tmrReadCommPort = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPLM = New System.IO.Ports.SerialPort(Me.components)
        Me.CommonDialogOpen = New System.Windows.Forms.OpenFileDialog
        Me.CommonDialogSave = New System.Windows.Forms.SaveFileDialog
        Me.MainMenu1.SuspendLayout()
        Me.splMain.Panel1.SuspendLayout()
        Me.splMain.Panel2.SuspendLayout()
        Me.splMain.SuspendLayout()
        Me.splDevMac.Panel1.SuspendLayout()
        Me.splDevMac.Panel2.SuspendLayout()
        Me.splDevMac.SuspendLayout()
        Me.tabMacro.SuspendLayout()
        Me.tabPageEvent.SuspendLayout()
        Me.tabPageDevice.SuspendLayout()
        Me.tabPageTime.SuspendLayout()
        Me.tabPageImmediate.SuspendLayout()
        Me.tabPageAudio.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuOptions, Me.mnuControls, Me.mnuHack, Me.mnuRegen, Me.mnuHelp})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(1000, 24)
        Me.MainMenu1.TabIndex = 0
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.mnuSep1, Me.mnuClearMacros, Me.mnuClearAll, Me.mnuSep2, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuOpen
        '
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.Size = New System.Drawing.Size(152, 22)
        Me.mnuOpen.Text = "&Open..."
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(152, 22)
        Me.mnuSave.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(152, 22)
        Me.mnuSaveAs.Text = "Save &As..."
        '
        'mnuSep1
        '
        Me.mnuSep1.Name = "mnuSep1"
        Me.mnuSep1.Size = New System.Drawing.Size(149, 6)
        '
        'mnuClearMacros
        '
        Me.mnuClearMacros.Name = "mnuClearMacros"
        Me.mnuClearMacros.Size = New System.Drawing.Size(152, 22)
        Me.mnuClearMacros.Text = "Clear &macros"
        '
        'mnuClearAll
        '
        Me.mnuClearAll.Name = "mnuClearAll"
        Me.mnuClearAll.Size = New System.Drawing.Size(152, 22)
        Me.mnuClearAll.Text = "Clear a&ll"
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        Me.mnuSep2.Size = New System.Drawing.Size(149, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(152, 22)
        Me.mnuExit.Text = "E&xit"
        '
        'mnuOptions
        '
        Me.mnuOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBackground, Me.mnuSound, Me.mnuSep3, Me.mnuDebug, Me.mnuShowDetail, Me.mnuSep4, Me.mnuSortAddress, Me.mnuSortName, Me.mnuSep5, Me.mnuShowMacros, Me.mnuStopMacros})
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(61, 20)
        Me.mnuOptions.Text = "&Options"
        '
        'mnuBackground
        '
        Me.mnuBackground.Name = "mnuBackground"
        Me.mnuBackground.Size = New System.Drawing.Size(160, 22)
        Me.mnuBackground.Text = "&Background"
        '
        'mnuSound
        '
        Me.mnuSound.Name = "mnuSound"
        Me.mnuSound.Size = New System.Drawing.Size(160, 22)
        Me.mnuSound.Text = "&Sound"
        '
        'mnuSep3
        '
        Me.mnuSep3.Name = "mnuSep3"
        Me.mnuSep3.Size = New System.Drawing.Size(157, 6)
        '
        'mnuDebug
        '
        Me.mnuDebug.Name = "mnuDebug"
        Me.mnuDebug.Size = New System.Drawing.Size(160, 22)
        Me.mnuDebug.Text = "&Debug"
        '
        'mnuShowDetail
        '
        Me.mnuShowDetail.Name = "mnuShowDetail"
        Me.mnuShowDetail.Size = New System.Drawing.Size(160, 22)
        Me.mnuShowDetail.Text = "Show &detail"
        '
        'mnuSep4
        '
        Me.mnuSep4.Name = "mnuSep4"
        Me.mnuSep4.Size = New System.Drawing.Size(157, 6)
        '
        'mnuSortAddress
        '
        Me.mnuSortAddress.Checked = True
        Me.mnuSortAddress.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuSortAddress.Name = "mnuSortAddress"
        Me.mnuSortAddress.Size = New System.Drawing.Size(160, 22)
        Me.mnuSortAddress.Text = "Sort by &address"
        '
        'mnuSortName
        '
        Me.mnuSortName.Name = "mnuSortName"
        Me.mnuSortName.Size = New System.Drawing.Size(160, 22)
        Me.mnuSortName.Text = "Sort by &name"
        '
        'mnuSep5
        '
        Me.mnuSep5.Name = "mnuSep5"
        Me.mnuSep5.Size = New System.Drawing.Size(157, 6)
        '
        'mnuShowMacros
        '
        Me.mnuShowMacros.Name = "mnuShowMacros"
        Me.mnuShowMacros.Size = New System.Drawing.Size(160, 22)
        Me.mnuShowMacros.Text = "Show &macros"
        '
        'mnuStopMacros
        '
        Me.mnuStopMacros.Name = "mnuStopMacros"
        Me.mnuStopMacros.Size = New System.Drawing.Size(160, 22)
        Me.mnuStopMacros.Text = "S&top macros"
        '
        'mnuControls
        '
        Me.mnuControls.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuConfiguration, Me.mnuInitializeCM11A, Me.mnuClearCM11A, Me.mnuSep6, Me.mnuFindInsteon, Me.mnuLinkPLM, Me.mnuLinkPLMCancel, Me.mnuEditPLMLinks})
        Me.mnuControls.Name = "mnuControls"
        Me.mnuControls.Size = New System.Drawing.Size(66, 20)
        Me.mnuControls.Text = "&Interface"
        '
        'mnuConfiguration
        '
        Me.mnuConfiguration.Name = "mnuConfiguration"
        Me.mnuConfiguration.Size = New System.Drawing.Size(170, 22)
        Me.mnuConfiguration.Text = "&Configuration..."
        '
        'mnuInitializeCM11A
        '
        Me.mnuInitializeCM11A.Name = "mnuInitializeCM11A"
        Me.mnuInitializeCM11A.Size = New System.Drawing.Size(170, 22)
        Me.mnuInitializeCM11A.Text = "&Initialize CM11A"
        '
        'mnuClearCM11A
        '
        Me.mnuClearCM11A.Name = "mnuClearCM11A"
        Me.mnuClearCM11A.Size = New System.Drawing.Size(170, 22)
        Me.mnuClearCM11A.Text = "C&lear CM11A"
        '
        'mnuSep6
        '
        Me.mnuSep6.Name = "mnuSep6"
        Me.mnuSep6.Size = New System.Drawing.Size(167, 6)
        '
        'mnuFindInsteon
        '
        Me.mnuFindInsteon.Name = "mnuFindInsteon"
        Me.mnuFindInsteon.Size = New System.Drawing.Size(170, 22)
        Me.mnuFindInsteon.Text = "&Find Insteon"
        '
        'mnuLinkPLM
        '
        Me.mnuLinkPLM.Name = "mnuLinkPLM"
        Me.mnuLinkPLM.Size = New System.Drawing.Size(170, 22)
        Me.mnuLinkPLM.Text = "&Link PLM"
        '
        'mnuLinkPLMCancel
        '
        Me.mnuLinkPLMCancel.Name = "mnuLinkPLMCancel"
        Me.mnuLinkPLMCancel.Size = New System.Drawing.Size(170, 22)
        Me.mnuLinkPLMCancel.Text = "C&ancel link"
        '
        'mnuEditPLMLinks
        '
        Me.mnuEditPLMLinks.Name = "mnuEditPLMLinks"
        Me.mnuEditPLMLinks.Size = New System.Drawing.Size(170, 22)
        Me.mnuEditPLMLinks.Text = "&Edit PLM links..."
        '
        'mnuHack
        '
        Me.mnuHack.Name = "mnuHack"
        Me.mnuHack.Size = New System.Drawing.Size(45, 20)
        Me.mnuHack.Text = "H&ack"
        Me.mnuHack.Visible = False
        '
        'mnuRegen
        '
        Me.mnuRegen.Name = "mnuRegen"
        Me.mnuRegen.Size = New System.Drawing.Size(51, 20)
        Me.mnuRegen.Text = "&Regen"
        Me.mnuRegen.Visible = False
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(152, 22)
        Me.mnuAbout.Text = "&About..."
        '
        'splMain
        '
        Me.splMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splMain.Location = New System.Drawing.Point(0, 24)
        Me.splMain.Name = "splMain"
        '
        'splMain.Panel1
        '
        Me.splMain.Panel1.Controls.Add(Me.splDevMac)
        '
        'splMain.Panel2
        '
        Me.splMain.Panel2.Controls.Add(Me.picLEDon)
        Me.splMain.Panel2.Controls.Add(Me.picLEDrfOn)
        Me.splMain.Panel2.Controls.Add(Me.picLEDtransmitOn)
        Me.splMain.Panel2.Controls.Add(Me.picLEDoff)
        Me.splMain.Panel2.Controls.Add(Me.picLEDrfOff)
        Me.splMain.Panel2.Controls.Add(Me.picLEDtransmitOff)
        Me.splMain.Panel2.Controls.Add(Me.Label2)
        Me.splMain.Panel2.Controls.Add(Me.cmdClear)
        Me.splMain.Panel2.Controls.Add(Me.rtbEvent)
        Me.splMain.Size = New System.Drawing.Size(1000, 676)
        Me.splMain.SplitterDistance = 392
        Me.splMain.TabIndex = 1
        '
        'splDevMac
        '
        Me.splDevMac.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splDevMac.Location = New System.Drawing.Point(0, 0)
        Me.splDevMac.Name = "splDevMac"
        Me.splDevMac.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'splDevMac.Panel1
        '
        Me.splDevMac.Panel1.Controls.Add(Me.Label1)
        Me.splDevMac.Panel1.Controls.Add(Me.cmbAddress)
        Me.splDevMac.Panel1.Controls.Add(Me.Label7)
        Me.splDevMac.Panel1.Controls.Add(Me.cmbName)
        Me.splDevMac.Panel1.Controls.Add(Me.grdDevices)
        '
        'splDevMac.Panel2
        '
        Me.splDevMac.Panel2.Controls.Add(Me.txtMacro)
        Me.splDevMac.Panel2.Controls.Add(Me.cmdRunMacro)
        Me.splDevMac.Panel2.Controls.Add(Me.cmdInsert)
        Me.splDevMac.Panel2.Controls.Add(Me.Label4)
        Me.splDevMac.Panel2.Controls.Add(Me.lblName)
        Me.splDevMac.Panel2.Controls.Add(Me.lblAddress)
        Me.splDevMac.Panel2.Controls.Add(Me.Label5)
        Me.splDevMac.Panel2.Controls.Add(Me.lblType)
        Me.splDevMac.Panel2.Controls.Add(Me.lblDevInfo)
        Me.splDevMac.Panel2.Controls.Add(Me.btnCheckStatus)
        Me.splDevMac.Panel2.Controls.Add(Me.btnGetInfo)
        Me.splDevMac.Panel2.Controls.Add(Me.btnGetSettings)
        Me.splDevMac.Panel2.Controls.Add(Me.btnGetLinks)
        Me.splDevMac.Panel2.Controls.Add(Me.tabMacro)
        Me.splDevMac.Size = New System.Drawing.Size(392, 676)
        Me.splDevMac.SplitterDistance = 260
        Me.splDevMac.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Address:"
        '
        'cmbAddress
        '
        Me.cmbAddress.Location = New System.Drawing.Point(3, 19)
        Me.cmbAddress.Name = "cmbAddress"
        Me.cmbAddress.Size = New System.Drawing.Size(110, 21)
        Me.cmbAddress.TabIndex = 1
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(119, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Name:"
        '
        'cmbName
        '
        Me.cmbName.Location = New System.Drawing.Point(119, 19)
        Me.cmbName.Name = "cmbName"
        Me.cmbName.Size = New System.Drawing.Size(180, 21)
        Me.cmbName.TabIndex = 3
        Me.cmbName.Text = "Loading Names...."
        '
        'grdDevices
        '
        Me.grdDevices.Location = New System.Drawing.Point(3, 46)
        Me.grdDevices.Name = "grdDevices"
        Me.grdDevices.Size = New System.Drawing.Size(377, 199)
        Me.grdDevices.TabIndex = 4
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Device:"
        '
        'lblName
        '
        Me.lblName.Location = New System.Drawing.Point(52, 4)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(200, 13)
        Me.lblName.TabIndex = 1
        '
        'lblAddress
        '
        Me.lblAddress.Location = New System.Drawing.Point(258, 4)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(100, 13)
        Me.lblAddress.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 22)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Type:"
        '
        'lblType
        '
        Me.lblType.Location = New System.Drawing.Point(52, 22)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(330, 13)
        Me.lblType.TabIndex = 4
        '
        'lblDevInfo
        '
        Me.lblDevInfo.Location = New System.Drawing.Point(3, 40)
        Me.lblDevInfo.Name = "lblDevInfo"
        Me.lblDevInfo.Size = New System.Drawing.Size(386, 13)
        Me.lblDevInfo.TabIndex = 5
        '
        'btnCheckStatus
        '
        Me.btnCheckStatus.Location = New System.Drawing.Point(3, 58)
        Me.btnCheckStatus.Name = "btnCheckStatus"
        Me.btnCheckStatus.Size = New System.Drawing.Size(90, 23)
        Me.btnCheckStatus.TabIndex = 6
        Me.btnCheckStatus.Text = "Check status"
        Me.btnCheckStatus.UseVisualStyleBackColor = True
        '
        'btnGetInfo
        '
        Me.btnGetInfo.Location = New System.Drawing.Point(99, 58)
        Me.btnGetInfo.Name = "btnGetInfo"
        Me.btnGetInfo.Size = New System.Drawing.Size(90, 23)
        Me.btnGetInfo.TabIndex = 7
        Me.btnGetInfo.Text = "Get info"
        Me.btnGetInfo.UseVisualStyleBackColor = True
        '
        'btnGetSettings
        '
        Me.btnGetSettings.Location = New System.Drawing.Point(195, 58)
        Me.btnGetSettings.Name = "btnGetSettings"
        Me.btnGetSettings.Size = New System.Drawing.Size(90, 23)
        Me.btnGetSettings.TabIndex = 8
        Me.btnGetSettings.Text = "Get settings"
        Me.btnGetSettings.UseVisualStyleBackColor = True
        '
        'btnGetLinks
        '
        Me.btnGetLinks.Location = New System.Drawing.Point(291, 58)
        Me.btnGetLinks.Name = "btnGetLinks"
        Me.btnGetLinks.Size = New System.Drawing.Size(90, 23)
        Me.btnGetLinks.TabIndex = 9
        Me.btnGetLinks.Text = "Get links"
        Me.btnGetLinks.UseVisualStyleBackColor = True
        '
        'txtMacro
        '
        Me.txtMacro.AcceptsReturn = True
        Me.txtMacro.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMacro.Location = New System.Drawing.Point(10, 145)
        Me.txtMacro.Multiline = True
        Me.txtMacro.Name = "txtMacro"
        Me.txtMacro.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtMacro.Size = New System.Drawing.Size(372, 228)
        Me.txtMacro.TabIndex = 11
        Me.txtMacro.Visible = False
        Me.txtMacro.WordWrap = False
        '
        'cmdRunMacro
        '
        Me.cmdRunMacro.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRunMacro.Location = New System.Drawing.Point(10, 379)
        Me.cmdRunMacro.Name = "cmdRunMacro"
        Me.cmdRunMacro.Size = New System.Drawing.Size(90, 23)
        Me.cmdRunMacro.TabIndex = 12
        Me.cmdRunMacro.Text = "Run macro"
        Me.cmdRunMacro.UseVisualStyleBackColor = True
        Me.cmdRunMacro.Visible = False
        '
        'cmdInsert
        '
        Me.cmdInsert.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdInsert.Location = New System.Drawing.Point(106, 379)
        Me.cmdInsert.Name = "cmdInsert"
        Me.cmdInsert.Size = New System.Drawing.Size(75, 23)
        Me.cmdInsert.TabIndex = 13
        Me.cmdInsert.Text = "Insert"
        Me.cmdInsert.UseVisualStyleBackColor = True
        Me.cmdInsert.Visible = False
        '
        'tabMacro
        '
        Me.tabMacro.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabMacro.Controls.Add(Me.tabPageEvent)
        Me.tabMacro.Controls.Add(Me.tabPageDevice)
        Me.tabMacro.Controls.Add(Me.tabPageTime)
        Me.tabMacro.Controls.Add(Me.tabPageImmediate)
        Me.tabMacro.Controls.Add(Me.tabPageAudio)
        Me.tabMacro.Location = New System.Drawing.Point(3, 86)
        Me.tabMacro.Name = "tabMacro"
        Me.tabMacro.SelectedIndex = 0
        Me.tabMacro.Size = New System.Drawing.Size(386, 323)
        Me.tabMacro.TabIndex = 10
        '
        'tabPageEvent
        '
        Me.tabPageEvent.Controls.Add(Me.cmdOn)
        Me.tabPageEvent.Controls.Add(Me.cmdOff)
        Me.tabPageEvent.Controls.Add(Me.cmdBright)
        Me.tabPageEvent.Controls.Add(Me.cmdDim)
        Me.tabPageEvent.Controls.Add(Me.Label6)
        Me.tabPageEvent.Controls.Add(Me.TxtDim)
        Me.tabPageEvent.Controls.Add(Me.cmdSound)
        Me.tabPageEvent.Controls.Add(Me.Label3)
        Me.tabPageEvent.Controls.Add(Me.cmbCommandToSend)
        Me.tabPageEvent.Controls.Add(Me.lblDim)
        Me.tabPageEvent.Controls.Add(Me.txtCmd2)
        Me.tabPageEvent.Controls.Add(Me.cmdExec)
        Me.tabPageEvent.Location = New System.Drawing.Point(4, 22)
        Me.tabPageEvent.Name = "tabPageEvent"
        Me.tabPageEvent.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPageEvent.Size = New System.Drawing.Size(378, 297)
        Me.tabPageEvent.TabIndex = 0
        Me.tabPageEvent.Text = "Event"
        Me.tabPageEvent.UseVisualStyleBackColor = True
        '
        'cmdOn
        '
        Me.cmdOn.Location = New System.Drawing.Point(6, 8)
        Me.cmdOn.Name = "cmdOn"
        Me.cmdOn.Size = New System.Drawing.Size(70, 23)
        Me.cmdOn.TabIndex = 0
        Me.cmdOn.Text = "On"
        Me.cmdOn.UseVisualStyleBackColor = True
        '
        'cmdOff
        '
        Me.cmdOff.Location = New System.Drawing.Point(80, 8)
        Me.cmdOff.Name = "cmdOff"
        Me.cmdOff.Size = New System.Drawing.Size(70, 23)
        Me.cmdOff.TabIndex = 1
        Me.cmdOff.Text = "Off"
        Me.cmdOff.UseVisualStyleBackColor = True
        '
        'cmdBright
        '
        Me.cmdBright.Location = New System.Drawing.Point(154, 8)
        Me.cmdBright.Name = "cmdBright"
        Me.cmdBright.Size = New System.Drawing.Size(70, 23)
        Me.cmdBright.TabIndex = 2
        Me.cmdBright.Text = "Bright"
        Me.cmdBright.UseVisualStyleBackColor = True
        '
        'cmdDim
        '
        Me.cmdDim.Location = New System.Drawing.Point(228, 8)
        Me.cmdDim.Name = "cmdDim"
        Me.cmdDim.Size = New System.Drawing.Size(70, 23)
        Me.cmdDim.TabIndex = 3
        Me.cmdDim.Text = "Dim"
        Me.cmdDim.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 43)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(81, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Bright/Dim (%):"
        '
        'TxtDim
        '
        Me.TxtDim.Location = New System.Drawing.Point(100, 40)
        Me.TxtDim.Name = "TxtDim"
        Me.TxtDim.Size = New System.Drawing.Size(40, 20)
        Me.TxtDim.TabIndex = 5
        Me.TxtDim.Text = "20"
        '
        'cmdSound
        '
        Me.cmdSound.Location = New System.Drawing.Point(228, 38)
        Me.cmdSound.Name = "cmdSound"
        Me.cmdSound.Size = New System.Drawing.Size(70, 23)
        Me.cmdSound.TabIndex = 6
        Me.cmdSound.Text = "Sound"
        Me.cmdSound.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Command:"
        '
        'cmbCommandToSend
        '
        Me.cmbCommandToSend.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCommandToSend.Location = New System.Drawing.Point(100, 72)
        Me.cmbCommandToSend.Name = "cmbCommandToSend"
        Me.cmbCommandToSend.Size = New System.Drawing.Size(198, 21)
        Me.cmbCommandToSend.TabIndex = 8
        '
        'lblDim
        '
        Me.lblDim.AutoSize = True
        Me.lblDim.Location = New System.Drawing.Point(6, 103)
        Me.lblDim.Name = "lblDim"
        Me.lblDim.Size = New System.Drawing.Size(61, 13)
        Me.lblDim.TabIndex = 9
        Me.lblDim.Text = "Bright/Dim:"
        '
        'txtCmd2
        '
        Me.txtCmd2.Location = New System.Drawing.Point(100, 100)
        Me.txtCmd2.Name = "txtCmd2"
        Me.txtCmd2.Size = New System.Drawing.Size(40, 20)
        Me.txtCmd2.TabIndex = 10
        Me.txtCmd2.Text = "0"
        '
        'cmdExec
        '
        Me.cmdExec.Location = New System.Drawing.Point(228, 98)
        Me.cmdExec.Name = "cmdExec"
        Me.cmdExec.Size = New System.Drawing.Size(70, 23)
        Me.cmdExec.TabIndex = 11
        Me.cmdExec.Text = "Exec"
        Me.cmdExec.UseVisualStyleBackColor = True
        '
        'tabPageDevice
        '
        Me.tabPageDevice.Controls.Add(Me.lblMacro)
        Me.tabPageDevice.Controls.Add(Me.cmbCommand)
        Me.tabPageDevice.Location = New System.Drawing.Point(4, 22)
        Me.tabPageDevice.Name = "tabPageDevice"
        Me.tabPageDevice.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPageDevice.Size = New System.Drawing.Size(378, 297)
        Me.tabPageDevice.TabIndex = 1
        Me.tabPageDevice.Text = "Device"
        Me.tabPageDevice.UseVisualStyleBackColor = True
        '
        'lblMacro
        '
        Me.lblMacro.AutoSize = True
        Me.lblMacro.Location = New System.Drawing.Point(6, 9)
        Me.lblMacro.Name = "lblMacro"
        Me.lblMacro.Size = New System.Drawing.Size(78, 13)
        Me.lblMacro.TabIndex = 0
        Me.lblMacro.Text = "Activate Macro"
        '
        'cmbCommand
        '
        Me.cmbCommand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCommand.Items.AddRange(New Object() {"On", "Off", "Dim", "Bright"})
        Me.cmbCommand.Location = New System.Drawing.Point(160, 6)
        Me.cmbCommand.Name = "cmbCommand"
        Me.cmbCommand.Size = New System.Drawing.Size(100, 21)
        Me.cmbCommand.TabIndex = 1
        '
        'tabPageTime
        '
        Me.tabPageTime.Controls.Add(Me.cmbHour)
        Me.tabPageTime.Controls.Add(Me.cmbMinute)
        Me.tabPageTime.Controls.Add(Me.cmbAMPM)
        Me.tabPageTime.Controls.Add(Me.cmdNext)
        Me.tabPageTime.Location = New System.Drawing.Point(4, 22)
        Me.tabPageTime.Name = "tabPageTime"
        Me.tabPageTime.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPageTime.Size = New System.Drawing.Size(378, 297)
        Me.tabPageTime.TabIndex = 2
        Me.tabPageTime.Text = "Time"
        Me.tabPageTime.UseVisualStyleBackColor = True
        '
        'cmbHour
        '
        Me.cmbHour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHour.Items.AddRange(New Object() {"12", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11"})
        Me.cmbHour.Location = New System.Drawing.Point(6, 6)
        Me.cmbHour.Name = "cmbHour"
        Me.cmbHour.Size = New System.Drawing.Size(45, 21)
        Me.cmbHour.TabIndex = 0
        '
        'cmbMinute
        '
        Me.cmbMinute.Items.AddRange(New Object() {"00", "01", "02", "03", "04", "05", "06", "07", "08", "09", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59"})
        Me.cmbMinute.Location = New System.Drawing.Point(57, 6)
        Me.cmbMinute.Name = "cmbMinute"
        Me.cmbMinute.Size = New System.Drawing.Size(45, 21)
        Me.cmbMinute.TabIndex = 1
        '
        'cmbAMPM
        '
        Me.cmbAMPM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAMPM.Items.AddRange(New Object() {"AM", "PM", "Interval"})
        Me.cmbAMPM.Location = New System.Drawing.Point(108, 6)
        Me.cmbAMPM.Name = "cmbAMPM"
        Me.cmbAMPM.Size = New System.Drawing.Size(70, 21)
        Me.cmbAMPM.TabIndex = 2
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(184, 5)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(60, 23)
        Me.cmdNext.TabIndex = 3
        Me.cmdNext.Text = "Next"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'tabPageImmediate
        '
        Me.tabPageImmediate.Controls.Add(Me.rdoImmediateA)
        Me.tabPageImmediate.Controls.Add(Me.rdoImmediateB)
        Me.tabPageImmediate.Controls.Add(Me.rdoImmediateC)
        Me.tabPageImmediate.Controls.Add(Me.rdoImmediateD)
        Me.tabPageImmediate.Location = New System.Drawing.Point(4, 22)
        Me.tabPageImmediate.Name = "tabPageImmediate"
        Me.tabPageImmediate.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPageImmediate.Size = New System.Drawing.Size(378, 297)
        Me.tabPageImmediate.TabIndex = 3
        Me.tabPageImmediate.Text = "Immediate"
        Me.tabPageImmediate.UseVisualStyleBackColor = True
        '
        'rdoImmediateA
        '
        Me.rdoImmediateA.AutoSize = True
        Me.rdoImmediateA.Checked = True
        Me.rdoImmediateA.Location = New System.Drawing.Point(6, 7)
        Me.rdoImmediateA.Name = "rdoImmediateA"
        Me.rdoImmediateA.Size = New System.Drawing.Size(32, 17)
        Me.rdoImmediateA.TabIndex = 0
        Me.rdoImmediateA.TabStop = True
        Me.rdoImmediateA.Text = "A"
        Me.rdoImmediateA.UseVisualStyleBackColor = True
        '
        'rdoImmediateB
        '
        Me.rdoImmediateB.AutoSize = True
        Me.rdoImmediateB.Location = New System.Drawing.Point(50, 7)
        Me.rdoImmediateB.Name = "rdoImmediateB"
        Me.rdoImmediateB.Size = New System.Drawing.Size(32, 17)
        Me.rdoImmediateB.TabIndex = 1
        Me.rdoImmediateB.Text = "B"
        Me.rdoImmediateB.UseVisualStyleBackColor = True
        '
        'rdoImmediateC
        '
        Me.rdoImmediateC.AutoSize = True
        Me.rdoImmediateC.Location = New System.Drawing.Point(94, 7)
        Me.rdoImmediateC.Name = "rdoImmediateC"
        Me.rdoImmediateC.Size = New System.Drawing.Size(32, 17)
        Me.rdoImmediateC.TabIndex = 2
        Me.rdoImmediateC.Text = "C"
        Me.rdoImmediateC.UseVisualStyleBackColor = True
        '
        'rdoImmediateD
        '
        Me.rdoImmediateD.AutoSize = True
        Me.rdoImmediateD.Location = New System.Drawing.Point(138, 7)
        Me.rdoImmediateD.Name = "rdoImmediateD"
        Me.rdoImmediateD.Size = New System.Drawing.Size(33, 17)
        Me.rdoImmediateD.TabIndex = 3
        Me.rdoImmediateD.Text = "D"
        Me.rdoImmediateD.UseVisualStyleBackColor = True
        '
        'tabPageAudio
        '
        Me.tabPageAudio.Controls.Add(Me.AxWindowsMediaPlayer1)
        Me.tabPageAudio.Controls.Add(Me.lblSong)
        Me.tabPageAudio.Controls.Add(Me.lstPlaylist)
        Me.tabPageAudio.Controls.Add(Me.chkShuffle)
        Me.tabPageAudio.Controls.Add(Me.chkLoop)
        Me.tabPageAudio.Controls.Add(Me.btnPlaylistClear)
        Me.tabPageAudio.Controls.Add(Me.btnPlaylistLoad)
        Me.tabPageAudio.Location = New System.Drawing.Point(4, 22)
        Me.tabPageAudio.Name = "tabPageAudio"
        Me.tabPageAudio.Padding = New System.Windows.Forms.Padding(3)
        Me.tabPageAudio.Size = New System.Drawing.Size(378, 297)
        Me.tabPageAudio.TabIndex = 4
        Me.tabPageAudio.Text = "Audio"
        Me.tabPageAudio.UseVisualStyleBackColor = True
        '
        'AxWindowsMediaPlayer1
        '
        Me.AxWindowsMediaPlayer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AxWindowsMediaPlayer1.Location = New System.Drawing.Point(6, 6)
        Me.AxWindowsMediaPlayer1.Name = "AxWindowsMediaPlayer1"
        Me.AxWindowsMediaPlayer1.Size = New System.Drawing.Size(366, 45)
        Me.AxWindowsMediaPlayer1.TabIndex = 0
        '
        'lblSong
        '
        Me.lblSong.AutoSize = True
        Me.lblSong.Location = New System.Drawing.Point(6, 56)
        Me.lblSong.Name = "lblSong"
        Me.lblSong.Size = New System.Drawing.Size(42, 13)
        Me.lblSong.TabIndex = 1
        Me.lblSong.Text = "Playlist:"
        '
        'lstPlaylist
        '
        Me.lstPlaylist.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstPlaylist.FormattingEnabled = True
        Me.lstPlaylist.Location = New System.Drawing.Point(6, 72)
        Me.lstPlaylist.Name = "lstPlaylist"
        Me.lstPlaylist.Size = New System.Drawing.Size(366, 186)
        Me.lstPlaylist.TabIndex = 2
        '
        'chkShuffle
        '
        Me.chkShuffle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkShuffle.AutoSize = True
        Me.chkShuffle.Location = New System.Drawing.Point(6, 270)
        Me.chkShuffle.Name = "chkShuffle"
        Me.chkShuffle.Size = New System.Drawing.Size(59, 17)
        Me.chkShuffle.TabIndex = 3
        Me.chkShuffle.Text = "Shuffle"
        Me.chkShuffle.UseVisualStyleBackColor = True
        '
        'chkLoop
        '
        Me.chkLoop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkLoop.AutoSize = True
        Me.chkLoop.Location = New System.Drawing.Point(80, 270)
        Me.chkLoop.Name = "chkLoop"
        Me.chkLoop.Size = New System.Drawing.Size(50, 17)
        Me.chkLoop.TabIndex = 4
        Me.chkLoop.Text = "Loop"
        Me.chkLoop.UseVisualStyleBackColor = True
        '
        'btnPlaylistClear
        '
        Me.btnPlaylistClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPlaylistClear.Location = New System.Drawing.Point(216, 266)
        Me.btnPlaylistClear.Name = "btnPlaylistClear"
        Me.btnPlaylistClear.Size = New System.Drawing.Size(75, 23)
        Me.btnPlaylistClear.TabIndex = 5
        Me.btnPlaylistClear.Text = "Clear"
        Me.btnPlaylistClear.UseVisualStyleBackColor = True
        '
        'btnPlaylistLoad
        '
        Me.btnPlaylistLoad.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnPlaylistLoad.Location = New System.Drawing.Point(297, 266)
        Me.btnPlaylistLoad.Name = "btnPlaylistLoad"
        Me.btnPlaylistLoad.Size = New System.Drawing.Size(75, 23)
        Me.btnPlaylistLoad.TabIndex = 6
        Me.btnPlaylistLoad.Text = "Load..."
        Me.btnPlaylistLoad.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Event log"
        '
        'picLEDon
        '
        Me.picLEDon.BackColor = System.Drawing.Color.Red
        Me.picLEDon.Image = CType(resources.GetObject("picLEDon.Image"), System.Drawing.Image)
        Me.picLEDon.Location = New System.Drawing.Point(90, 6)
        Me.picLEDon.Name = "picLEDon"
        Me.picLEDon.Size = New System.Drawing.Size(16, 16)
        Me.picLEDon.TabIndex = 1
        Me.picLEDon.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picLEDon, "Receive")
        Me.picLEDon.Visible = False
        '
        'picLEDoff
        '
        Me.picLEDoff.BackColor = System.Drawing.Color.Maroon
        Me.picLEDoff.Image = CType(resources.GetObject("picLEDoff.Image"), System.Drawing.Image)
        Me.picLEDoff.Location = New System.Drawing.Point(90, 6)
        Me.picLEDoff.Name = "picLEDoff"
        Me.picLEDoff.Size = New System.Drawing.Size(16, 16)
        Me.picLEDoff.TabIndex = 2
        Me.picLEDoff.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picLEDoff, "Receive")
        '
        'picLEDrfOn
        '
        Me.picLEDrfOn.BackColor = System.Drawing.Color.Lime
        Me.picLEDrfOn.Image = CType(resources.GetObject("picLEDrfOn.Image"), System.Drawing.Image)
        Me.picLEDrfOn.Location = New System.Drawing.Point(112, 6)
        Me.picLEDrfOn.Name = "picLEDrfOn"
        Me.picLEDrfOn.Size = New System.Drawing.Size(16, 16)
        Me.picLEDrfOn.TabIndex = 3
        Me.picLEDrfOn.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picLEDrfOn, "W800RF receive")
        Me.picLEDrfOn.Visible = False
        '
        'picLEDrfOff
        '
        Me.picLEDrfOff.BackColor = System.Drawing.Color.DarkGreen
        Me.picLEDrfOff.Image = CType(resources.GetObject("picLEDrfOff.Image"), System.Drawing.Image)
        Me.picLEDrfOff.Location = New System.Drawing.Point(112, 6)
        Me.picLEDrfOff.Name = "picLEDrfOff"
        Me.picLEDrfOff.Size = New System.Drawing.Size(16, 16)
        Me.picLEDrfOff.TabIndex = 4
        Me.picLEDrfOff.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picLEDrfOff, "W800RF receive")
        Me.picLEDrfOff.Visible = False
        '
        'picLEDtransmitOn
        '
        Me.picLEDtransmitOn.BackColor = System.Drawing.Color.Yellow
        Me.picLEDtransmitOn.Image = CType(resources.GetObject("picLEDtransmitOn.Image"), System.Drawing.Image)
        Me.picLEDtransmitOn.Location = New System.Drawing.Point(134, 6)
        Me.picLEDtransmitOn.Name = "picLEDtransmitOn"
        Me.picLEDtransmitOn.Size = New System.Drawing.Size(16, 16)
        Me.picLEDtransmitOn.TabIndex = 5
        Me.picLEDtransmitOn.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picLEDtransmitOn, "Transmit")
        Me.picLEDtransmitOn.Visible = False
        '
        'picLEDtransmitOff
        '
        Me.picLEDtransmitOff.BackColor = System.Drawing.Color.Olive
        Me.picLEDtransmitOff.Image = CType(resources.GetObject("picLEDtransmitOff.Image"), System.Drawing.Image)
        Me.picLEDtransmitOff.Location = New System.Drawing.Point(134, 6)
        Me.picLEDtransmitOff.Name = "picLEDtransmitOff"
        Me.picLEDtransmitOff.Size = New System.Drawing.Size(16, 16)
        Me.picLEDtransmitOff.TabIndex = 6
        Me.picLEDtransmitOff.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picLEDtransmitOff, "Transmit")
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.Location = New System.Drawing.Point(526, 3)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(75, 23)
        Me.cmdClear.TabIndex = 7
        Me.cmdClear.Text = "Clear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'rtbEvent
        '
        Me.rtbEvent.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbEvent.BackColor = System.Drawing.Color.Black
        Me.rtbEvent.ForeColor = System.Drawing.Color.White
        Me.rtbEvent.Location = New System.Drawing.Point(3, 32)
        Me.rtbEvent.Name = "rtbEvent"
        Me.rtbEvent.Size = New System.Drawing.Size(598, 641)
        Me.rtbEvent.TabIndex = 8
        Me.rtbEvent.Text = ""
        '
        'controlcm1
        '
        Me.controlcm1.Location = New System.Drawing.Point(0, 0)
        Me.controlcm1.Name = "controlcm1"
        Me.controlcm1.Size = New System.Drawing.Size(32, 32)
        Me.controlcm1.TabIndex = 2
        Me.controlcm1.Visible = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Image0"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("ImageList1.Image1"), System.Drawing.Image))
        '
        'tmrSeconds
        '
        Me.tmrSeconds.Enabled = True
        Me.tmrSeconds.Interval = 1000
        '
        'tmrTimer
        '
        Me.tmrTimer.Enabled = True
        Me.tmrTimer.Interval = 60000
        '
        'tmrManualChange
        '
        Me.tmrManualChange.Interval = 50
        '
        'SerialPLM
        '
        Me.SerialPLM.BaudRate = 19200
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 700)
        Me.Controls.Add(Me.controlcm1)
        Me.Controls.Add(Me.splMain)
        Me.Controls.Add(Me.MainMenu1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu1
        Me.Name = "Form1"
        Me.Text = "DeusEx"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.tabPageAudio.ResumeLayout(False)
        Me.tabPageAudio.PerformLayout()
        Me.tabPageImmediate.ResumeLayout(False)
        Me.tabPageImmediate.PerformLayout()
        Me.tabPageTime.ResumeLayout(False)
        Me.tabPageDevice.ResumeLayout(False)
        Me.tabPageDevice.PerformLayout()
        Me.tabPageEvent.ResumeLayout(False)
        Me.tabPageEvent.PerformLayout()
        Me.tabMacro.ResumeLayout(False)
        Me.splDevMac.Panel1.ResumeLayout(False)
        Me.splDevMac.Panel1.PerformLayout()
        Me.splDevMac.Panel2.ResumeLayout(False)
        Me.splDevMac.Panel2.PerformLayout()
        Me.splDevMac.ResumeLayout(False)
        Me.splMain.Panel1.ResumeLayout(False)
        Me.splMain.Panel2.ResumeLayout(False)
        Me.splMain.Panel2.PerformLayout()
        Me.splMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

        AddHandler Me.btnPlaylistLoad.Click, AddressOf Me.btnPlaylistLoad_Click
        AddHandler Me.chkLoop.CheckedChanged, AddressOf Me.chkLoop_CheckedChanged
        AddHandler Me.chkShuffle.CheckedChanged, AddressOf Me.chkShuffle_CheckedChanged
        AddHandler Me.cmdInsert.Click, AddressOf Me.cmdInsert_Click
        AddHandler Me.lstPlaylist.KeyDown, AddressOf Me.lstPlaylist_KeyDown
        AddHandler Me.mnuEditPLMLinks.Click, AddressOf Me.mnuEditPLMLinks_Click
        AddHandler Me.mnuSaveAs.Click, AddressOf Me.mnuSaveAs_Click
        AddHandler Me.rdoImmediateA.CheckedChanged, AddressOf Me.rdoImmediateA_CheckedChanged
        AddHandler Me.rdoImmediateB.CheckedChanged, AddressOf Me.rdoImmediateB_CheckedChanged
        AddHandler Me.rdoImmediateC.CheckedChanged, AddressOf Me.rdoImmediateC_CheckedChanged
        AddHandler Me.rdoImmediateD.CheckedChanged, AddressOf Me.rdoImmediateD_CheckedChanged
        AddHandler Me.tmrManualChange.Tick, AddressOf Me.tmrManualChange_Tick

    End Sub
End Class
