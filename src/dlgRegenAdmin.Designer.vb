Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class dlgRegenAdmin
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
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
	Public WithEvents chkDeath As System.Windows.Forms.CheckBox
	Public WithEvents txtInstability As System.Windows.Forms.TextBox
    Public WithEvents txtMutation As System.Windows.Forms.TextBox
Public WithEvents Label3 As System.Windows.Forms.Label
Public WithEvents Label2 As System.Windows.Forms.Label
Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents chkInsurance As System.Windows.Forms.CheckBox
	Public WithEvents chkReset As System.Windows.Forms.CheckBox
	Public WithEvents chkStrengthen As System.Windows.Forms.CheckBox
	Public WithEvents Cancel_Button As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents lblChanceOfDeath As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(dlgRegenAdmin))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.chkDeath = New System.Windows.Forms.CheckBox()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.txtInstability = New System.Windows.Forms.TextBox()
        Me.txtMutation = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkInsurance = New System.Windows.Forms.CheckBox()
        Me.chkReset = New System.Windows.Forms.CheckBox()
        Me.chkStrengthen = New System.Windows.Forms.CheckBox()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.lblChanceOfDeath = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'chkDeath
        '
        Me.chkDeath.Text = "Add a death for this character (as if they had been Regen'ed)"
        Me.chkDeath.Size = New System.Drawing.Size(321, 33)
        Me.chkDeath.Location = New System.Drawing.Point(8, 152)
        Me.chkDeath.TabIndex = 11
        Me.chkDeath.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDeath.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkDeath.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.chkDeath.BackColor = System.Drawing.SystemColors.Control
        Me.chkDeath.CausesValidation = True
        Me.chkDeath.Enabled = True
        Me.chkDeath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDeath.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDeath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDeath.Appearance = System.Windows.Forms.Appearance.Normal
        Me.chkDeath.TabStop = True
        Me.chkDeath.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.chkDeath.Visible = True
        Me.chkDeath.Name = "chkDeath"
        '
        'Frame1
        '
        Me.Frame1.Text = "Universal Settings"
        Me.Frame1.Size = New System.Drawing.Size(385, 105)
        Me.Frame1.Location = New System.Drawing.Point(8, 184)
        Me.Frame1.TabIndex = 6
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Enabled = True
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Visible = True
        Me.Frame1.Name = "Frame1"
        '
        'txtInstability
        '
        Me.txtInstability.AutoSize = False
        Me.txtInstability.Size = New System.Drawing.Size(89, 19)
        Me.txtInstability.Location = New System.Drawing.Point(8, 72)
        Me.txtInstability.TabIndex = 10
        Me.txtInstability.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtInstability.AcceptsReturn = True
        Me.txtInstability.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtInstability.BackColor = System.Drawing.SystemColors.Window
        Me.txtInstability.CausesValidation = True
        Me.txtInstability.Enabled = True
        Me.txtInstability.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtInstability.HideSelection = True
        Me.txtInstability.ReadOnly = False
        Me.txtInstability.MaxLength = 0
        Me.txtInstability.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtInstability.MultiLine = False
        Me.txtInstability.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtInstability.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtInstability.TabStop = True
        Me.txtInstability.Visible = True
        Me.txtInstability.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtInstability.Name = "txtInstability"
        '
        'txtMutation
        '
        Me.txtMutation.AutoSize = False
        Me.txtMutation.Size = New System.Drawing.Size(89, 19)
        Me.txtMutation.Location = New System.Drawing.Point(8, 32)
        Me.txtMutation.TabIndex = 7
        Me.txtMutation.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMutation.AcceptsReturn = True
        Me.txtMutation.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtMutation.BackColor = System.Drawing.SystemColors.Window
        Me.txtMutation.CausesValidation = True
        Me.txtMutation.Enabled = True
        Me.txtMutation.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMutation.HideSelection = True
        Me.txtMutation.ReadOnly = False
        Me.txtMutation.MaxLength = 0
        Me.txtMutation.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMutation.MultiLine = False
        Me.txtMutation.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMutation.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtMutation.TabStop = True
        Me.txtMutation.Visible = True
        Me.txtMutation.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtMutation.Name = "txtMutation"
        '
        'Label3
        '
        Me.Label3.Text = "System Instability Level (increases everyone's chance of final death)"
        Me.Label3.Size = New System.Drawing.Size(353, 17)
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.TabIndex = 9
        Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Enabled = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.UseMnemonic = True
        Me.Label3.Visible = True
        Me.Label3.AutoSize = False
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        Me.Label2.Text = "Chance of mutation (base 1%)"
        Me.Label2.Size = New System.Drawing.Size(177, 17)
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Enabled = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.UseMnemonic = True
        Me.Label2.Visible = True
        Me.Label2.AutoSize = False
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label2.Name = "Label2"
        '
        'chkInsurance
        '
        Me.chkInsurance.Text = "Add insurance (regen becomes free for 21 days)"
        Me.chkInsurance.Size = New System.Drawing.Size(297, 33)
        Me.chkInsurance.Location = New System.Drawing.Point(8, 120)
        Me.chkInsurance.TabIndex = 5
        Me.chkInsurance.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkInsurance.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkInsurance.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.chkInsurance.BackColor = System.Drawing.SystemColors.Control
        Me.chkInsurance.CausesValidation = True
        Me.chkInsurance.Enabled = True
        Me.chkInsurance.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkInsurance.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkInsurance.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkInsurance.Appearance = System.Windows.Forms.Appearance.Normal
        Me.chkInsurance.TabStop = True
        Me.chkInsurance.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.chkInsurance.Visible = True
        Me.chkInsurance.Name = "chkInsurance"
        '
        'chkReset
        '
        Me.chkReset.Text = "Reset code (restore to 1% chance of final death)"
        Me.chkReset.Size = New System.Drawing.Size(297, 33)
        Me.chkReset.Location = New System.Drawing.Point(8, 88)
        Me.chkReset.TabIndex = 4
        Me.chkReset.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkReset.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkReset.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.chkReset.BackColor = System.Drawing.SystemColors.Control
        Me.chkReset.CausesValidation = True
        Me.chkReset.Enabled = True
        Me.chkReset.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkReset.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkReset.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkReset.Appearance = System.Windows.Forms.Appearance.Normal
        Me.chkReset.TabStop = True
        Me.chkReset.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.chkReset.Visible = True
        Me.chkReset.Name = "chkReset"
        '
        'chkStrengthen
        '
        Me.chkStrengthen.Text = "Strengthen code (-10% chance of final death, minimum 1%)"
        Me.chkStrengthen.Size = New System.Drawing.Size(297, 33)
        Me.chkStrengthen.Location = New System.Drawing.Point(8, 56)
        Me.chkStrengthen.TabIndex = 3
        Me.chkStrengthen.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStrengthen.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkStrengthen.FlatStyle = System.Windows.Forms.FlatStyle.Standard
        Me.chkStrengthen.BackColor = System.Drawing.SystemColors.Control
        Me.chkStrengthen.CausesValidation = True
        Me.chkStrengthen.Enabled = True
        Me.chkStrengthen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStrengthen.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkStrengthen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStrengthen.Appearance = System.Windows.Forms.Appearance.Normal
        Me.chkStrengthen.TabStop = True
        Me.chkStrengthen.CheckState = System.Windows.Forms.CheckState.Unchecked
        Me.chkStrengthen.Visible = True
        Me.chkStrengthen.Name = "chkStrengthen"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.Size = New System.Drawing.Size(81, 25)
        Me.Cancel_Button.Location = New System.Drawing.Point(312, 40)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Cancel_Button.BackColor = System.Drawing.SystemColors.Control
        Me.Cancel_Button.CausesValidation = True
        Me.Cancel_Button.Enabled = True
        Me.Cancel_Button.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Cancel_Button.Cursor = System.Windows.Forms.Cursors.Default
        Me.Cancel_Button.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Cancel_Button.TabStop = True
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'OKButton
        '
        Me.OKButton.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.OKButton.Text = "OK"
        Me.OKButton.Size = New System.Drawing.Size(81, 25)
        Me.OKButton.Location = New System.Drawing.Point(312, 8)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.CausesValidation = True
        Me.OKButton.Enabled = True
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.TabStop = True
        Me.OKButton.Name = "OKButton"
        '
        'lblChanceOfDeath
        '
        Me.lblChanceOfDeath.Text = "0"
        Me.lblChanceOfDeath.Size = New System.Drawing.Size(41, 17)
        Me.lblChanceOfDeath.Location = New System.Drawing.Point(352, 96)
        Me.lblChanceOfDeath.TabIndex = 12
        Me.lblChanceOfDeath.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChanceOfDeath.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblChanceOfDeath.BackColor = System.Drawing.SystemColors.Control
        Me.lblChanceOfDeath.Enabled = True
        Me.lblChanceOfDeath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblChanceOfDeath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblChanceOfDeath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblChanceOfDeath.UseMnemonic = True
        Me.lblChanceOfDeath.Visible = True
        Me.lblChanceOfDeath.AutoSize = False
        Me.lblChanceOfDeath.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblChanceOfDeath.Name = "lblChanceOfDeath"
        '
        'Label1
        '
        Me.Label1.Text = "These functions are to be used by game administrators only. This console is not " &
    "to be accessed by players at any time. All changes are logged."
        Me.Label1.Size = New System.Drawing.Size(297, 49)
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.TabIndex = 2
        Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Enabled = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.UseMnemonic = True
        Me.Label1.Visible = True
        Me.Label1.AutoSize = False
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Label1.Name = "Label1"
        '
        'dlgRegenAdmin
        '
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.ClientSize = New System.Drawing.Size(402, 301)
        Me.Location = New System.Drawing.Point(184, 250)
        Me.Text = "Admin Functions"
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "dlgRegenAdmin"
        Me.Controls.Add(chkDeath)
        Me.Controls.Add(Frame1)
        Me.Controls.Add(chkInsurance)
        Me.Controls.Add(chkReset)
        Me.Controls.Add(chkStrengthen)
        Me.Controls.Add(Cancel_Button)
        Me.Controls.Add(OKButton)
        Me.Controls.Add(lblChanceOfDeath)
        Me.Controls.Add(Label1)
        Me.Frame1.Controls.Add(txtInstability)
        Me.Frame1.Controls.Add(txtMutation)
        Me.Frame1.Controls.Add(Label3)
        Me.Frame1.Controls.Add(Label2)
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
