<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmHackAdmin
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		IsInitializing = True
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		IsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtNodeName As System.Windows.Forms.TextBox
    Public WithEvents chkUnlocked As System.Windows.Forms.CheckBox
	Public WithEvents cmdSaveNodes As System.Windows.Forms.Button
	Public WithEvents txtPassword As System.Windows.Forms.TextBox
	Public WithEvents txtTime As System.Windows.Forms.TextBox
	Public WithEvents txtErrors As System.Windows.Forms.TextBox
    Public WithEvents cmbNodeType As System.Windows.Forms.ComboBox
	Public WithEvents txtNodeMessage As System.Windows.Forms.TextBox
	Public WithEvents txtNodeFailure As System.Windows.Forms.TextBox
	Public WithEvents txtNodeClose As System.Windows.Forms.TextBox
	Public WithEvents txtNodeOpen As System.Windows.Forms.TextBox
	Public WithEvents txtNodeSecurity As System.Windows.Forms.TextBox
	Public WithEvents txtNodeAddress As System.Windows.Forms.TextBox
	Public WithEvents txtSecurity As System.Windows.Forms.TextBox
	Public WithEvents Label19 As System.Windows.Forms.Label
	Public WithEvents lblPassword As System.Windows.Forms.Label
	Public WithEvents lblTime As System.Windows.Forms.Label
	Public WithEvents lblErrors As System.Windows.Forms.Label
	Public WithEvents Label18 As System.Windows.Forms.Label
	Public WithEvents Label17 As System.Windows.Forms.Label
	Public WithEvents Label16 As System.Windows.Forms.Label
	Public WithEvents Label15 As System.Windows.Forms.Label
	Public WithEvents Label14 As System.Windows.Forms.Label
	Public WithEvents Label13 As System.Windows.Forms.Label
	Public WithEvents Label12 As System.Windows.Forms.Label
	Public WithEvents Label10 As System.Windows.Forms.Label
	Public WithEvents Label20 As System.Windows.Forms.Label
	Public WithEvents txtNodeURL As System.Windows.Forms.TextBox
	Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents cmbNodeLink1 As System.Windows.Forms.ComboBox
    Public WithEvents cmbNodeLink2 As System.Windows.Forms.ComboBox
    Public WithEvents cmbNodeLink4 As System.Windows.Forms.ComboBox
    Public WithEvents cmbNodeLink3 As System.Windows.Forms.ComboBox
	Public WithEvents Label22 As System.Windows.Forms.Label
	Public WithEvents lblGivesAccess As System.Windows.Forms.Label
	Public WithEvents chkProbed As System.Windows.Forms.CheckBox
	Public WithEvents chkScanned As System.Windows.Forms.CheckBox
	Public WithEvents btnTestActivate As System.Windows.Forms.Button
	Public WithEvents btnTestDeactivate As System.Windows.Forms.Button
	Public WithEvents btnTestURL As System.Windows.Forms.Button
	Public WithEvents txtSecurityDuration As System.Windows.Forms.TextBox
	Public WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents tabNodes As System.Windows.Forms.TabControl
    Friend WithEvents tabNodeList As System.Windows.Forms.TabPage
	Public WithEvents lstNodes As System.Windows.Forms.ListBox
	Public WithEvents cmdDeleteNode As System.Windows.Forms.Button
	Public WithEvents cmdAddNode As System.Windows.Forms.Button
    Friend WithEvents tabTree As System.Windows.Forms.TabPage
    Friend WithEvents treeNodes As System.Windows.Forms.TreeView
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents txtNodeStealth As System.Windows.Forms.TextBox
	Public WithEvents chkDug As System.Windows.Forms.CheckBox
    Friend WithEvents ImageListForTree As System.Windows.Forms.ImageList
	Public WithEvents btnInsertActivate As System.Windows.Forms.Button
	Public WithEvents btnInsertDeactivate As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHackAdmin))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtNodeMessage = New System.Windows.Forms.TextBox
        Me.txtNodeFailure = New System.Windows.Forms.TextBox
        Me.txtNodeClose = New System.Windows.Forms.TextBox
        Me.txtNodeOpen = New System.Windows.Forms.TextBox
        Me.txtNodeName = New System.Windows.Forms.TextBox
        Me.txtNodeSecurity = New System.Windows.Forms.TextBox
        Me.txtNodeAddress = New System.Windows.Forms.TextBox
        Me.txtSecurity = New System.Windows.Forms.TextBox
        Me.txtNodeURL = New System.Windows.Forms.TextBox
        Me.cmbNodeLink1 = New System.Windows.Forms.ComboBox
        Me.txtSecurityDuration = New System.Windows.Forms.TextBox
        Me.txtNodeStealth = New System.Windows.Forms.TextBox
        Me.chkUnlocked = New System.Windows.Forms.CheckBox
        Me.cmdSaveNodes = New System.Windows.Forms.Button
        Me.txtPassword = New System.Windows.Forms.TextBox
        Me.txtTime = New System.Windows.Forms.TextBox
        Me.txtErrors = New System.Windows.Forms.TextBox
        Me.cmbNodeType = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblErrors = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.cmbNodeLink2 = New System.Windows.Forms.ComboBox
        Me.cmbNodeLink4 = New System.Windows.Forms.ComboBox
        Me.cmbNodeLink3 = New System.Windows.Forms.ComboBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.lblGivesAccess = New System.Windows.Forms.Label
        Me.chkProbed = New System.Windows.Forms.CheckBox
        Me.chkScanned = New System.Windows.Forms.CheckBox
        Me.btnTestActivate = New System.Windows.Forms.Button
        Me.btnTestDeactivate = New System.Windows.Forms.Button
        Me.btnTestURL = New System.Windows.Forms.Button
        Me.Label23 = New System.Windows.Forms.Label
        Me.tabNodes = New System.Windows.Forms.TabControl
        Me.tabNodeList = New System.Windows.Forms.TabPage
        Me.lstNodes = New System.Windows.Forms.ListBox
        Me.cmdDeleteNode = New System.Windows.Forms.Button
        Me.cmdAddNode = New System.Windows.Forms.Button
        Me.tabTree = New System.Windows.Forms.TabPage
        Me.treeNodes = New System.Windows.Forms.TreeView
        Me.ImageListForTree = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkDug = New System.Windows.Forms.CheckBox
        Me.btnInsertActivate = New System.Windows.Forms.Button
        Me.btnInsertDeactivate = New System.Windows.Forms.Button
        Me.tabNodes.SuspendLayout()
        Me.tabNodeList.SuspendLayout()
        Me.tabTree.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtNodeMessage
        '
        Me.txtNodeMessage.AcceptsReturn = True
        Me.txtNodeMessage.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.txtNodeMessage.BackColor = System.Drawing.SystemColors.Window
        Me.txtNodeMessage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNodeMessage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNodeMessage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNodeMessage.Location = New System.Drawing.Point(189, 180)
        Me.txtNodeMessage.MaxLength = 0
        Me.txtNodeMessage.Multiline = True
        Me.txtNodeMessage.Name = "txtNodeMessage"
        Me.txtNodeMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNodeMessage.Size = New System.Drawing.Size(417, 35)
        Me.txtNodeMessage.TabIndex = 20
        Me.ToolTip1.SetToolTip(Me.txtNodeMessage, "This message is displayed when the node is activated")
        '
        'txtNodeFailure
        '
        Me.txtNodeFailure.AcceptsReturn = True
        Me.txtNodeFailure.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.txtNodeFailure.BackColor = System.Drawing.SystemColors.Window
        Me.txtNodeFailure.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNodeFailure.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNodeFailure.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNodeFailure.Location = New System.Drawing.Point(189, 230)
        Me.txtNodeFailure.MaxLength = 0
        Me.txtNodeFailure.Multiline = True
        Me.txtNodeFailure.Name = "txtNodeFailure"
        Me.txtNodeFailure.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNodeFailure.Size = New System.Drawing.Size(417, 35)
        Me.txtNodeFailure.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.txtNodeFailure, "This message is displayed if Turnkey fails to open the node")
        '
        'txtNodeClose
        '
        Me.txtNodeClose.AcceptsReturn = True
        Me.txtNodeClose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNodeClose.BackColor = System.Drawing.SystemColors.Window
        Me.txtNodeClose.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNodeClose.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNodeClose.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNodeClose.Location = New System.Drawing.Point(401, 85)
        Me.txtNodeClose.MaxLength = 0
        Me.txtNodeClose.Multiline = True
        Me.txtNodeClose.Name = "txtNodeClose"
        Me.txtNodeClose.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNodeClose.Size = New System.Drawing.Size(205, 81)
        Me.txtNodeClose.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.txtNodeClose, "This macro runs when the node is deactivated")
        '
        'txtNodeOpen
        '
        Me.txtNodeOpen.AcceptsReturn = True
        Me.txtNodeOpen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNodeOpen.BackColor = System.Drawing.SystemColors.Window
        Me.txtNodeOpen.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNodeOpen.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNodeOpen.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNodeOpen.Location = New System.Drawing.Point(187, 85)
        Me.txtNodeOpen.MaxLength = 0
        Me.txtNodeOpen.Multiline = True
        Me.txtNodeOpen.Name = "txtNodeOpen"
        Me.txtNodeOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNodeOpen.Size = New System.Drawing.Size(205, 81)
        Me.txtNodeOpen.TabIndex = 18
        Me.ToolTip1.SetToolTip(Me.txtNodeOpen, "This macro runs when the Node is activated")
        '
        'txtNodeName
        '
        Me.txtNodeName.AcceptsReturn = True
        Me.txtNodeName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNodeName.BackColor = System.Drawing.SystemColors.Window
        Me.txtNodeName.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNodeName.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNodeName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNodeName.Location = New System.Drawing.Point(280, 49)
        Me.txtNodeName.MaxLength = 0
        Me.txtNodeName.Name = "txtNodeName"
        Me.txtNodeName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNodeName.Size = New System.Drawing.Size(185, 20)
        Me.txtNodeName.TabIndex = 9
        Me.ToolTip1.SetToolTip(Me.txtNodeName, "Hacker will see Name only if they have a very good Scan")
        '
        'txtNodeSecurity
        '
        Me.txtNodeSecurity.AcceptsReturn = True
        Me.txtNodeSecurity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNodeSecurity.BackColor = System.Drawing.SystemColors.Window
        Me.txtNodeSecurity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNodeSecurity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNodeSecurity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNodeSecurity.Location = New System.Drawing.Point(512, 26)
        Me.txtNodeSecurity.MaxLength = 0
        Me.txtNodeSecurity.Name = "txtNodeSecurity"
        Me.txtNodeSecurity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNodeSecurity.Size = New System.Drawing.Size(25, 20)
        Me.txtNodeSecurity.TabIndex = 10
        Me.txtNodeSecurity.Text = "0"
        Me.ToolTip1.SetToolTip(Me.txtNodeSecurity, "0-7")
        '
        'txtNodeAddress
        '
        Me.txtNodeAddress.AcceptsReturn = True
        Me.txtNodeAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNodeAddress.BackColor = System.Drawing.SystemColors.Window
        Me.txtNodeAddress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNodeAddress.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNodeAddress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNodeAddress.Location = New System.Drawing.Point(280, 26)
        Me.txtNodeAddress.MaxLength = 0
        Me.txtNodeAddress.Name = "txtNodeAddress"
        Me.txtNodeAddress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNodeAddress.Size = New System.Drawing.Size(185, 20)
        Me.txtNodeAddress.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.txtNodeAddress, "Scan will give the Address")
        '
        'txtSecurity
        '
        Me.txtSecurity.AcceptsReturn = True
        Me.txtSecurity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSecurity.BackColor = System.Drawing.SystemColors.Window
        Me.txtSecurity.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSecurity.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSecurity.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSecurity.Location = New System.Drawing.Point(310, 1)
        Me.txtSecurity.MaxLength = 0
        Me.txtSecurity.Name = "txtSecurity"
        Me.txtSecurity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSecurity.Size = New System.Drawing.Size(25, 20)
        Me.txtSecurity.TabIndex = 5
        Me.txtSecurity.Text = "0"
        Me.ToolTip1.SetToolTip(Me.txtSecurity, "1-8")
        '
        'txtNodeURL
        '
        Me.txtNodeURL.AcceptsReturn = True
        Me.txtNodeURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNodeURL.BackColor = System.Drawing.SystemColors.Window
        Me.txtNodeURL.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNodeURL.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNodeURL.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNodeURL.Location = New System.Drawing.Point(253, 273)
        Me.txtNodeURL.MaxLength = 0
        Me.txtNodeURL.Name = "txtNodeURL"
        Me.txtNodeURL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNodeURL.Size = New System.Drawing.Size(284, 20)
        Me.txtNodeURL.TabIndex = 22
        Me.ToolTip1.SetToolTip(Me.txtNodeURL, "Either just the filename (include the extension) or copy the entire URL from your" & _
                " browser")
        '
        'cmbNodeLink1
        '
        Me.cmbNodeLink1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbNodeLink1.BackColor = System.Drawing.SystemColors.Window
        Me.cmbNodeLink1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbNodeLink1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNodeLink1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbNodeLink1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbNodeLink1.Items.AddRange(New Object() {"hangman"})
        Me.cmbNodeLink1.Location = New System.Drawing.Point(280, 300)
        Me.cmbNodeLink1.Name = "cmbNodeLink1"
        Me.cmbNodeLink1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbNodeLink1.Size = New System.Drawing.Size(160, 22)
        Me.cmbNodeLink1.Sorted = True
        Me.cmbNodeLink1.TabIndex = 24
        Me.ToolTip1.SetToolTip(Me.cmbNodeLink1, "Node cannot be detected or hacked unless one of these nodes has already been unloc" & _
                "ked")
        '
        'txtSecurityDuration
        '
        Me.txtSecurityDuration.AcceptsReturn = True
        Me.txtSecurityDuration.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSecurityDuration.BackColor = System.Drawing.SystemColors.Window
        Me.txtSecurityDuration.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSecurityDuration.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSecurityDuration.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSecurityDuration.Location = New System.Drawing.Point(426, 1)
        Me.txtSecurityDuration.MaxLength = 0
        Me.txtSecurityDuration.Name = "txtSecurityDuration"
        Me.txtSecurityDuration.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSecurityDuration.Size = New System.Drawing.Size(25, 20)
        Me.txtSecurityDuration.TabIndex = 6
        Me.txtSecurityDuration.Text = "0"
        Me.ToolTip1.SetToolTip(Me.txtSecurityDuration, "Security level will drop by one after this many minutes (0 = never drop)")
        '
        'txtNodeStealth
        '
        Me.txtNodeStealth.AcceptsReturn = True
        Me.txtNodeStealth.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtNodeStealth.BackColor = System.Drawing.SystemColors.Window
        Me.txtNodeStealth.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtNodeStealth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtNodeStealth.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtNodeStealth.Location = New System.Drawing.Point(512, 49)
        Me.txtNodeStealth.MaxLength = 0
        Me.txtNodeStealth.Name = "txtNodeStealth"
        Me.txtNodeStealth.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtNodeStealth.Size = New System.Drawing.Size(25, 20)
        Me.txtNodeStealth.TabIndex = 11
        Me.txtNodeStealth.Text = "0"
        Me.ToolTip1.SetToolTip(Me.txtNodeStealth, "0-7")
        '
        'chkUnlocked
        '
        Me.chkUnlocked.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUnlocked.BackColor = System.Drawing.Color.Transparent
        Me.chkUnlocked.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkUnlocked.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUnlocked.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUnlocked.Location = New System.Drawing.Point(543, 53)
        Me.chkUnlocked.Name = "chkUnlocked"
        Me.chkUnlocked.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkUnlocked.Size = New System.Drawing.Size(74, 15)
        Me.chkUnlocked.TabIndex = 14
        Me.chkUnlocked.Text = "Unlocked"
        Me.chkUnlocked.UseVisualStyleBackColor = False
        '
        'cmdSaveNodes
        '
        Me.cmdSaveNodes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSaveNodes.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSaveNodes.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSaveNodes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSaveNodes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSaveNodes.Location = New System.Drawing.Point(467, 4)
        Me.cmdSaveNodes.Name = "cmdSaveNodes"
        Me.cmdSaveNodes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSaveNodes.Size = New System.Drawing.Size(139, 17)
        Me.cmdSaveNodes.TabIndex = 7
        Me.cmdSaveNodes.Text = "Save Nodes to Nodes.txt"
        Me.cmdSaveNodes.UseVisualStyleBackColor = False
        '
        'txtPassword
        '
        Me.txtPassword.AcceptsReturn = True
        Me.txtPassword.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
        Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPassword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPassword.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPassword.Location = New System.Drawing.Point(501, 407)
        Me.txtPassword.MaxLength = 0
        Me.txtPassword.Name = "txtPassword"
        Me.txtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPassword.Size = New System.Drawing.Size(105, 20)
        Me.txtPassword.TabIndex = 31
        Me.txtPassword.Text = "0"
        '
        'txtTime
        '
        Me.txtTime.AcceptsReturn = True
        Me.txtTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTime.BackColor = System.Drawing.SystemColors.Window
        Me.txtTime.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTime.Location = New System.Drawing.Point(382, 407)
        Me.txtTime.MaxLength = 0
        Me.txtTime.Name = "txtTime"
        Me.txtTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTime.Size = New System.Drawing.Size(49, 20)
        Me.txtTime.TabIndex = 30
        Me.txtTime.Text = "0"
        '
        'txtErrors
        '
        Me.txtErrors.AcceptsReturn = True
        Me.txtErrors.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtErrors.BackColor = System.Drawing.SystemColors.Window
        Me.txtErrors.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtErrors.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtErrors.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtErrors.Location = New System.Drawing.Point(302, 407)
        Me.txtErrors.MaxLength = 0
        Me.txtErrors.Name = "txtErrors"
        Me.txtErrors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtErrors.Size = New System.Drawing.Size(33, 20)
        Me.txtErrors.TabIndex = 29
        Me.txtErrors.Text = "0"
        '
        'cmbNodeType
        '
        Me.cmbNodeType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbNodeType.BackColor = System.Drawing.SystemColors.Window
        Me.cmbNodeType.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbNodeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNodeType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbNodeType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbNodeType.Items.AddRange(New Object() {"hangman"})
        Me.cmbNodeType.Location = New System.Drawing.Point(280, 383)
        Me.cmbNodeType.Name = "cmbNodeType"
        Me.cmbNodeType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbNodeType.Size = New System.Drawing.Size(326, 22)
        Me.cmbNodeType.TabIndex = 28
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.BackColor = System.Drawing.SystemColors.Control
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(187, 52)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(73, 17)
        Me.Label19.TabIndex = 53
        Me.Label19.Text = "Node Name:"
        '
        'lblPassword
        '
        Me.lblPassword.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPassword.BackColor = System.Drawing.SystemColors.Control
        Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPassword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPassword.Location = New System.Drawing.Point(437, 410)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPassword.Size = New System.Drawing.Size(67, 17)
        Me.lblPassword.TabIndex = 40
        Me.lblPassword.Text = "Password:"
        '
        'lblTime
        '
        Me.lblTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTime.BackColor = System.Drawing.SystemColors.Control
        Me.lblTime.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTime.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTime.Location = New System.Drawing.Point(345, 410)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTime.Size = New System.Drawing.Size(41, 17)
        Me.lblTime.TabIndex = 39
        Me.lblTime.Text = "Time:"
        '
        'lblErrors
        '
        Me.lblErrors.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblErrors.BackColor = System.Drawing.SystemColors.Control
        Me.lblErrors.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblErrors.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblErrors.Location = New System.Drawing.Point(258, 410)
        Me.lblErrors.Name = "lblErrors"
        Me.lblErrors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblErrors.Size = New System.Drawing.Size(41, 17)
        Me.lblErrors.TabIndex = 38
        Me.lblErrors.Text = "Errors:"
        '
        'Label18
        '
        Me.Label18.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label18.BackColor = System.Drawing.SystemColors.Control
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(187, 386)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(73, 17)
        Me.Label18.TabIndex = 37
        Me.Label18.Text = "Node Type:"
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.BackColor = System.Drawing.SystemColors.Control
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(187, 166)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(220, 17)
        Me.Label17.TabIndex = 36
        Me.Label17.Text = "Node Open Message (Access Granted):"
        '
        'Label16
        '
        Me.Label16.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(187, 216)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(369, 17)
        Me.Label16.TabIndex = 35
        Me.Label16.Text = "Node Failure Message (Turnkey attempt failed):"
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(406, 72)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(67, 17)
        Me.Label15.TabIndex = 34
        Me.Label15.Text = "Deactivate:"
        '
        'Label14
        '
        Me.Label14.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(187, 72)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(121, 17)
        Me.Label14.TabIndex = 33
        Me.Label14.Text = "Node Activate Macro:"
        '
        'Label13
        '
        Me.Label13.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label13.BackColor = System.Drawing.SystemColors.Control
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(464, 29)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(53, 17)
        Me.Label13.TabIndex = 32
        Me.Label13.Text = "Security:"
        '
        'Label12
        '
        Me.Label12.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(187, 29)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(97, 17)
        Me.Label12.TabIndex = 31
        Me.Label12.Text = "Node Address:"
        '
        'Label10
        '
        Me.Label10.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label10.BackColor = System.Drawing.Color.Silver
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(173, 4)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(144, 17)
        Me.Label10.TabIndex = 29
        Me.Label10.Text = "Current Security Level:"
        '
        'Label20
        '
        Me.Label20.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label20.BackColor = System.Drawing.SystemColors.Control
        Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(187, 276)
        Me.Label20.Name = "Label20"
        Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label20.Size = New System.Drawing.Size(73, 17)
        Me.Label20.TabIndex = 55
        Me.Label20.Text = "Node URL:"
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(187, 303)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(112, 17)
        Me.Label21.TabIndex = 57
        Me.Label21.Text = "Access Through:"
        '
        'cmbNodeLink2
        '
        Me.cmbNodeLink2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbNodeLink2.BackColor = System.Drawing.SystemColors.Window
        Me.cmbNodeLink2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbNodeLink2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNodeLink2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbNodeLink2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbNodeLink2.Items.AddRange(New Object() {"hangman"})
        Me.cmbNodeLink2.Location = New System.Drawing.Point(280, 323)
        Me.cmbNodeLink2.Name = "cmbNodeLink2"
        Me.cmbNodeLink2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbNodeLink2.Size = New System.Drawing.Size(160, 22)
        Me.cmbNodeLink2.Sorted = True
        Me.cmbNodeLink2.TabIndex = 26
        '
        'cmbNodeLink4
        '
        Me.cmbNodeLink4.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbNodeLink4.BackColor = System.Drawing.SystemColors.Window
        Me.cmbNodeLink4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbNodeLink4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNodeLink4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbNodeLink4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbNodeLink4.Items.AddRange(New Object() {"hangman"})
        Me.cmbNodeLink4.Location = New System.Drawing.Point(446, 323)
        Me.cmbNodeLink4.Name = "cmbNodeLink4"
        Me.cmbNodeLink4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbNodeLink4.Size = New System.Drawing.Size(160, 22)
        Me.cmbNodeLink4.Sorted = True
        Me.cmbNodeLink4.TabIndex = 27
        '
        'cmbNodeLink3
        '
        Me.cmbNodeLink3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbNodeLink3.BackColor = System.Drawing.SystemColors.Window
        Me.cmbNodeLink3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbNodeLink3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbNodeLink3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbNodeLink3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbNodeLink3.Items.AddRange(New Object() {"hangman"})
        Me.cmbNodeLink3.Location = New System.Drawing.Point(446, 300)
        Me.cmbNodeLink3.Name = "cmbNodeLink3"
        Me.cmbNodeLink3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbNodeLink3.Size = New System.Drawing.Size(160, 22)
        Me.cmbNodeLink3.Sorted = True
        Me.cmbNodeLink3.TabIndex = 25
        '
        'Label22
        '
        Me.Label22.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label22.BackColor = System.Drawing.SystemColors.Control
        Me.Label22.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label22.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(187, 346)
        Me.Label22.Name = "Label22"
        Me.Label22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label22.Size = New System.Drawing.Size(97, 17)
        Me.Label22.TabIndex = 62
        Me.Label22.Text = "Gives Access To:"
        '
        'lblGivesAccess
        '
        Me.lblGivesAccess.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblGivesAccess.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.lblGivesAccess.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblGivesAccess.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGivesAccess.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGivesAccess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGivesAccess.Location = New System.Drawing.Point(280, 346)
        Me.lblGivesAccess.Name = "lblGivesAccess"
        Me.lblGivesAccess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGivesAccess.Size = New System.Drawing.Size(326, 31)
        Me.lblGivesAccess.TabIndex = 63
        '
        'chkProbed
        '
        Me.chkProbed.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkProbed.BackColor = System.Drawing.SystemColors.Control
        Me.chkProbed.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkProbed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkProbed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkProbed.Location = New System.Drawing.Point(543, 38)
        Me.chkProbed.Name = "chkProbed"
        Me.chkProbed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkProbed.Size = New System.Drawing.Size(62, 15)
        Me.chkProbed.TabIndex = 13
        Me.chkProbed.Text = "Probed"
        Me.chkProbed.UseVisualStyleBackColor = False
        '
        'chkScanned
        '
        Me.chkScanned.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkScanned.BackColor = System.Drawing.SystemColors.Control
        Me.chkScanned.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkScanned.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkScanned.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkScanned.Location = New System.Drawing.Point(543, 23)
        Me.chkScanned.Name = "chkScanned"
        Me.chkScanned.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkScanned.Size = New System.Drawing.Size(74, 15)
        Me.chkScanned.TabIndex = 12
        Me.chkScanned.Text = "Scanned"
        Me.chkScanned.UseVisualStyleBackColor = False
        '
        'btnTestActivate
        '
        Me.btnTestActivate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTestActivate.BackColor = System.Drawing.SystemColors.Control
        Me.btnTestActivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnTestActivate.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestActivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTestActivate.Location = New System.Drawing.Point(302, 70)
        Me.btnTestActivate.Name = "btnTestActivate"
        Me.btnTestActivate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnTestActivate.Size = New System.Drawing.Size(33, 16)
        Me.btnTestActivate.TabIndex = 16
        Me.btnTestActivate.Text = "Test"
        Me.btnTestActivate.UseVisualStyleBackColor = False
        '
        'btnTestDeactivate
        '
        Me.btnTestDeactivate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTestDeactivate.BackColor = System.Drawing.SystemColors.Control
        Me.btnTestDeactivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnTestDeactivate.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestDeactivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTestDeactivate.Location = New System.Drawing.Point(485, 70)
        Me.btnTestDeactivate.Name = "btnTestDeactivate"
        Me.btnTestDeactivate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnTestDeactivate.Size = New System.Drawing.Size(33, 16)
        Me.btnTestDeactivate.TabIndex = 17
        Me.btnTestDeactivate.Text = "Test"
        Me.btnTestDeactivate.UseVisualStyleBackColor = False
        '
        'btnTestURL
        '
        Me.btnTestURL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTestURL.BackColor = System.Drawing.SystemColors.Control
        Me.btnTestURL.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnTestURL.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestURL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnTestURL.Location = New System.Drawing.Point(543, 273)
        Me.btnTestURL.Name = "btnTestURL"
        Me.btnTestURL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnTestURL.Size = New System.Drawing.Size(62, 16)
        Me.btnTestURL.TabIndex = 23
        Me.btnTestURL.Text = "Load in Viewer"
        Me.btnTestURL.UseVisualStyleBackColor = False
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.BackColor = System.Drawing.Color.Silver
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(334, 4)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(96, 17)
        Me.Label23.TabIndex = 69
        Me.Label23.Text = "Lasts for (min):"
        '
        'tabNodes
        '
        Me.tabNodes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabNodes.Controls.Add(Me.tabNodeList)
        Me.tabNodes.Controls.Add(Me.tabTree)
        Me.tabNodes.Location = New System.Drawing.Point(3, 4)
        Me.tabNodes.Name = "tabNodes"
        Me.tabNodes.SelectedIndex = 0
        Me.tabNodes.Size = New System.Drawing.Size(178, 423)
        Me.tabNodes.TabIndex = 1
        '
        'tabNodeList
        '
        Me.tabNodeList.Controls.Add(Me.lstNodes)
        Me.tabNodeList.Controls.Add(Me.cmdDeleteNode)
        Me.tabNodeList.Controls.Add(Me.cmdAddNode)
        Me.tabNodeList.Location = New System.Drawing.Point(4, 23)
        Me.tabNodeList.Name = "tabNodeList"
        Me.tabNodeList.Padding = New System.Windows.Forms.Padding(3)
        Me.tabNodeList.Size = New System.Drawing.Size(170, 396)
        Me.tabNodeList.TabIndex = 0
        Me.tabNodeList.Text = "Node List"
        Me.tabNodeList.UseVisualStyleBackColor = True
        '
        'lstNodes
        '
        Me.lstNodes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstNodes.BackColor = System.Drawing.SystemColors.Window
        Me.lstNodes.Cursor = System.Windows.Forms.Cursors.Default
        Me.lstNodes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstNodes.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lstNodes.ItemHeight = 14
        Me.lstNodes.Items.AddRange(New Object() {"lstNodes"})
        Me.lstNodes.Location = New System.Drawing.Point(3, 3)
        Me.lstNodes.Name = "lstNodes"
        Me.lstNodes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lstNodes.Size = New System.Drawing.Size(164, 368)
        Me.lstNodes.TabIndex = 2
        '
        'cmdDeleteNode
        '
        Me.cmdDeleteNode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDeleteNode.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteNode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteNode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteNode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteNode.Location = New System.Drawing.Point(94, 376)
        Me.cmdDeleteNode.Name = "cmdDeleteNode"
        Me.cmdDeleteNode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteNode.Size = New System.Drawing.Size(73, 17)
        Me.cmdDeleteNode.TabIndex = 4
        Me.cmdDeleteNode.Text = "Delete Node"
        Me.cmdDeleteNode.UseVisualStyleBackColor = False
        '
        'cmdAddNode
        '
        Me.cmdAddNode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAddNode.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddNode.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddNode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddNode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddNode.Location = New System.Drawing.Point(3, 376)
        Me.cmdAddNode.Name = "cmdAddNode"
        Me.cmdAddNode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddNode.Size = New System.Drawing.Size(73, 17)
        Me.cmdAddNode.TabIndex = 3
        Me.cmdAddNode.Text = "Add Node"
        Me.cmdAddNode.UseVisualStyleBackColor = False
        '
        'tabTree
        '
        Me.tabTree.Controls.Add(Me.treeNodes)
        Me.tabTree.Location = New System.Drawing.Point(4, 23)
        Me.tabTree.Name = "tabTree"
        Me.tabTree.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTree.Size = New System.Drawing.Size(170, 396)
        Me.tabTree.TabIndex = 1
        Me.tabTree.Text = "Node Tree"
        Me.tabTree.UseVisualStyleBackColor = True
        '
        'treeNodes
        '
        Me.treeNodes.BackColor = System.Drawing.Color.Black
        Me.treeNodes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.treeNodes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeNodes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.treeNodes.ImageIndex = 0
        Me.treeNodes.ImageList = Me.ImageListForTree
        Me.treeNodes.LineColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.treeNodes.Location = New System.Drawing.Point(3, 3)
        Me.treeNodes.Name = "treeNodes"
        Me.treeNodes.SelectedImageIndex = 0
        Me.treeNodes.Size = New System.Drawing.Size(164, 390)
        Me.treeNodes.TabIndex = 1
        '
        'ImageListForTree
        '
        Me.ImageListForTree.ImageStream = CType(resources.GetObject("ImageListForTree.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListForTree.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListForTree.Images.SetKeyName(0, "lock_new.bmp")
        Me.ImageListForTree.Images.SetKeyName(1, "unlock_new.bmp")
        Me.ImageListForTree.Images.SetKeyName(2, "page_white_text.bmp")
        Me.ImageListForTree.Images.SetKeyName(3, "page_white.bmp")
        Me.ImageListForTree.Images.SetKeyName(4, "loop_green.bmp")
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(464, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(53, 17)
        Me.Label1.TabIndex = 72
        Me.Label1.Text = "Stealth:"
        '
        'chkDug
        '
        Me.chkDug.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkDug.BackColor = System.Drawing.Color.Transparent
        Me.chkDug.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDug.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDug.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDug.Location = New System.Drawing.Point(543, 67)
        Me.chkDug.Name = "chkDug"
        Me.chkDug.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDug.Size = New System.Drawing.Size(74, 17)
        Me.chkDug.TabIndex = 15
        Me.chkDug.Text = "Dug"
        Me.chkDug.UseVisualStyleBackColor = False
        '
        'btnInsertActivate
        '
        Me.btnInsertActivate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInsertActivate.BackColor = System.Drawing.SystemColors.Control
        Me.btnInsertActivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnInsertActivate.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInsertActivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInsertActivate.Location = New System.Drawing.Point(337, 70)
        Me.btnInsertActivate.Name = "btnInsertActivate"
        Me.btnInsertActivate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnInsertActivate.Size = New System.Drawing.Size(17, 16)
        Me.btnInsertActivate.TabIndex = 73
        Me.btnInsertActivate.Text = "+"
        Me.btnInsertActivate.UseVisualStyleBackColor = False
        '
        'btnInsertDeactivate
        '
        Me.btnInsertDeactivate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInsertDeactivate.BackColor = System.Drawing.SystemColors.Control
        Me.btnInsertDeactivate.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnInsertDeactivate.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnInsertDeactivate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnInsertDeactivate.Location = New System.Drawing.Point(520, 70)
        Me.btnInsertDeactivate.Name = "btnInsertDeactivate"
        Me.btnInsertDeactivate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnInsertDeactivate.Size = New System.Drawing.Size(17, 16)
        Me.btnInsertDeactivate.TabIndex = 74
        Me.btnInsertDeactivate.Text = "+"
        Me.btnInsertDeactivate.UseVisualStyleBackColor = False
        '
        'frmHackAdmin
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(612, 429)
        Me.Controls.Add(Me.btnInsertDeactivate)
        Me.Controls.Add(Me.btnInsertActivate)
        Me.Controls.Add(Me.chkDug)
        Me.Controls.Add(Me.txtNodeStealth)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSecurity)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.tabNodes)
        Me.Controls.Add(Me.txtSecurityDuration)
        Me.Controls.Add(Me.btnTestURL)
        Me.Controls.Add(Me.btnTestDeactivate)
        Me.Controls.Add(Me.btnTestActivate)
        Me.Controls.Add(Me.txtNodeClose)
        Me.Controls.Add(Me.chkScanned)
        Me.Controls.Add(Me.lblGivesAccess)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.cmbNodeLink3)
        Me.Controls.Add(Me.cmbNodeLink4)
        Me.Controls.Add(Me.cmbNodeLink2)
        Me.Controls.Add(Me.cmbNodeLink1)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.txtNodeURL)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.txtNodeName)
        Me.Controls.Add(Me.cmdSaveNodes)
        Me.Controls.Add(Me.txtPassword)
        Me.Controls.Add(Me.txtTime)
        Me.Controls.Add(Me.txtErrors)
        Me.Controls.Add(Me.cmbNodeType)
        Me.Controls.Add(Me.txtNodeMessage)
        Me.Controls.Add(Me.txtNodeFailure)
        Me.Controls.Add(Me.txtNodeOpen)
        Me.Controls.Add(Me.txtNodeSecurity)
        Me.Controls.Add(Me.txtNodeAddress)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.lblErrors)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.chkUnlocked)
        Me.Controls.Add(Me.chkProbed)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label23)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 30)
        Me.Name = "frmHackAdmin"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "Admin"
        Me.TopMost = True
        Me.tabNodes.ResumeLayout(False)
        Me.tabNodeList.ResumeLayout(False)
        Me.tabTree.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
