<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgConfiguration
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgConfiguration))
        Me.grpInterface = New System.Windows.Forms.GroupBox
        Me.picLEDtransmitOn = New System.Windows.Forms.PictureBox
        Me.picLEDon = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.numComInterface = New System.Windows.Forms.NumericUpDown
        Me.rbPLM = New System.Windows.Forms.RadioButton
        Me.rbNone = New System.Windows.Forms.RadioButton
        Me.rbCM11A = New System.Windows.Forms.RadioButton
        Me.grdW800RF = New System.Windows.Forms.GroupBox
        Me.picLEDrfOn = New System.Windows.Forms.PictureBox
        Me.chkW800RF = New System.Windows.Forms.CheckBox
        Me.numComW800RF = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.grpOptions = New System.Windows.Forms.GroupBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtFilename = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkSound = New System.Windows.Forms.CheckBox
        Me.chkShowLowLevel = New System.Windows.Forms.CheckBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.grpStartup = New System.Windows.Forms.GroupBox
        Me.numSecurity = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.rbMedical = New System.Windows.Forms.RadioButton
        Me.rbHacking = New System.Windows.Forms.RadioButton
        Me.rbStandard = New System.Windows.Forms.RadioButton
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.grpInterface.SuspendLayout()
        CType(Me.picLEDtransmitOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLEDon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numComInterface, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grdW800RF.SuspendLayout()
        CType(Me.picLEDrfOn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numComW800RF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOptions.SuspendLayout()
        Me.grpStartup.SuspendLayout()
        CType(Me.numSecurity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpInterface
        '
        Me.grpInterface.Controls.Add(Me.picLEDtransmitOn)
        Me.grpInterface.Controls.Add(Me.picLEDon)
        Me.grpInterface.Controls.Add(Me.Label1)
        Me.grpInterface.Controls.Add(Me.numComInterface)
        Me.grpInterface.Controls.Add(Me.rbPLM)
        Me.grpInterface.Controls.Add(Me.rbNone)
        Me.grpInterface.Controls.Add(Me.rbCM11A)
        Me.grpInterface.Location = New System.Drawing.Point(12, 12)
        Me.grpInterface.Name = "grpInterface"
        Me.grpInterface.Size = New System.Drawing.Size(169, 139)
        Me.grpInterface.TabIndex = 1
        Me.grpInterface.TabStop = False
        Me.grpInterface.Text = "Interface"
        '
        'picLEDtransmitOn
        '
        Me.picLEDtransmitOn.BackColor = System.Drawing.Color.Transparent
        Me.picLEDtransmitOn.Image = CType(resources.GetObject("picLEDtransmitOn.Image"), System.Drawing.Image)
        Me.picLEDtransmitOn.Location = New System.Drawing.Point(76, 0)
        Me.picLEDtransmitOn.Margin = New System.Windows.Forms.Padding(0)
        Me.picLEDtransmitOn.Name = "picLEDtransmitOn"
        Me.picLEDtransmitOn.Size = New System.Drawing.Size(16, 16)
        Me.picLEDtransmitOn.TabIndex = 35
        Me.picLEDtransmitOn.TabStop = False
        '
        'picLEDon
        '
        Me.picLEDon.BackColor = System.Drawing.Color.Transparent
        Me.picLEDon.Image = CType(resources.GetObject("picLEDon.Image"), System.Drawing.Image)
        Me.picLEDon.Location = New System.Drawing.Point(60, 0)
        Me.picLEDon.Margin = New System.Windows.Forms.Padding(0)
        Me.picLEDon.Name = "picLEDon"
        Me.picLEDon.Size = New System.Drawing.Size(16, 16)
        Me.picLEDon.TabIndex = 33
        Me.picLEDon.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "COM Port:"
        '
        'numComInterface
        '
        Me.numComInterface.Location = New System.Drawing.Point(69, 110)
        Me.numComInterface.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.numComInterface.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numComInterface.Name = "numComInterface"
        Me.numComInterface.Size = New System.Drawing.Size(89, 21)
        Me.numComInterface.TabIndex = 4
        Me.numComInterface.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'rbPLM
        '
        Me.rbPLM.AutoSize = True
        Me.rbPLM.Location = New System.Drawing.Point(6, 66)
        Me.rbPLM.Name = "rbPLM"
        Me.rbPLM.Size = New System.Drawing.Size(140, 17)
        Me.rbPLM.TabIndex = 3
        Me.rbPLM.TabStop = True
        Me.rbPLM.Text = "PowerLinc Modem (PLM)"
        Me.rbPLM.UseVisualStyleBackColor = True
        '
        'rbNone
        '
        Me.rbNone.AutoSize = True
        Me.rbNone.Location = New System.Drawing.Point(6, 20)
        Me.rbNone.Name = "rbNone"
        Me.rbNone.Size = New System.Drawing.Size(50, 17)
        Me.rbNone.TabIndex = 1
        Me.rbNone.TabStop = True
        Me.rbNone.Text = "None"
        Me.rbNone.UseVisualStyleBackColor = True
        '
        'rbCM11A
        '
        Me.rbCM11A.AutoSize = True
        Me.rbCM11A.Location = New System.Drawing.Point(6, 43)
        Me.rbCM11A.Name = "rbCM11A"
        Me.rbCM11A.Size = New System.Drawing.Size(111, 17)
        Me.rbCM11A.TabIndex = 0
        Me.rbCM11A.TabStop = True
        Me.rbCM11A.Text = "CM11A (X10 only)"
        Me.rbCM11A.UseVisualStyleBackColor = True
        '
        'grdW800RF
        '
        Me.grdW800RF.Controls.Add(Me.picLEDrfOn)
        Me.grdW800RF.Controls.Add(Me.chkW800RF)
        Me.grdW800RF.Controls.Add(Me.numComW800RF)
        Me.grdW800RF.Controls.Add(Me.Label2)
        Me.grdW800RF.Location = New System.Drawing.Point(12, 157)
        Me.grdW800RF.Name = "grdW800RF"
        Me.grdW800RF.Size = New System.Drawing.Size(169, 82)
        Me.grdW800RF.TabIndex = 2
        Me.grdW800RF.TabStop = False
        Me.grdW800RF.Text = "W800RF"
        '
        'picLEDrfOn
        '
        Me.picLEDrfOn.BackColor = System.Drawing.Color.Transparent
        Me.picLEDrfOn.Image = CType(resources.GetObject("picLEDrfOn.Image"), System.Drawing.Image)
        Me.picLEDrfOn.Location = New System.Drawing.Point(60, 0)
        Me.picLEDrfOn.Margin = New System.Windows.Forms.Padding(0)
        Me.picLEDrfOn.Name = "picLEDrfOn"
        Me.picLEDrfOn.Size = New System.Drawing.Size(16, 16)
        Me.picLEDrfOn.TabIndex = 37
        Me.picLEDrfOn.TabStop = False
        '
        'chkW800RF
        '
        Me.chkW800RF.AutoSize = True
        Me.chkW800RF.Location = New System.Drawing.Point(9, 21)
        Me.chkW800RF.Name = "chkW800RF"
        Me.chkW800RF.Size = New System.Drawing.Size(107, 17)
        Me.chkW800RF.TabIndex = 8
        Me.chkW800RF.Text = "Use the W800RF"
        Me.chkW800RF.UseVisualStyleBackColor = True
        '
        'numComW800RF
        '
        Me.numComW800RF.Location = New System.Drawing.Point(69, 47)
        Me.numComW800RF.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.numComW800RF.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numComW800RF.Name = "numComW800RF"
        Me.numComW800RF.Size = New System.Drawing.Size(89, 21)
        Me.numComW800RF.TabIndex = 7
        Me.numComW800RF.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "COM Port:"
        '
        'grpOptions
        '
        Me.grpOptions.Controls.Add(Me.btnBrowse)
        Me.grpOptions.Controls.Add(Me.txtFilename)
        Me.grpOptions.Controls.Add(Me.Label3)
        Me.grpOptions.Controls.Add(Me.chkSound)
        Me.grpOptions.Controls.Add(Me.chkShowLowLevel)
        Me.grpOptions.Location = New System.Drawing.Point(201, 12)
        Me.grpOptions.Name = "grpOptions"
        Me.grpOptions.Size = New System.Drawing.Size(218, 139)
        Me.grpOptions.TabIndex = 3
        Me.grpOptions.TabStop = False
        Me.grpOptions.Text = "Options"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(152, 112)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(60, 20)
        Me.btnBrowse.TabIndex = 4
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtFilename
        '
        Me.txtFilename.Location = New System.Drawing.Point(6, 85)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.Size = New System.Drawing.Size(206, 21)
        Me.txtFilename.TabIndex = 3
        Me.txtFilename.Text = "default.x10"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(173, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Name of default macro file to load:"
        '
        'chkSound
        '
        Me.chkSound.AutoSize = True
        Me.chkSound.Location = New System.Drawing.Point(6, 44)
        Me.chkSound.Name = "chkSound"
        Me.chkSound.Size = New System.Drawing.Size(83, 17)
        Me.chkSound.TabIndex = 1
        Me.chkSound.Text = "Play sounds"
        Me.chkSound.UseVisualStyleBackColor = True
        '
        'chkShowLowLevel
        '
        Me.chkShowLowLevel.AutoSize = True
        Me.chkShowLowLevel.Location = New System.Drawing.Point(6, 20)
        Me.chkShowLowLevel.Name = "chkShowLowLevel"
        Me.chkShowLowLevel.Size = New System.Drawing.Size(139, 17)
        Me.chkShowLowLevel.TabIndex = 0
        Me.chkShowLowLevel.Text = "Show Low-Level Events"
        Me.chkShowLowLevel.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        Me.OpenFileDialog1.Filter = "Macro files|*.x10"
        Me.OpenFileDialog1.RestoreDirectory = True
        Me.OpenFileDialog1.Title = "Default Macro File"
        '
        'grpStartup
        '
        Me.grpStartup.Controls.Add(Me.numSecurity)
        Me.grpStartup.Controls.Add(Me.Label4)
        Me.grpStartup.Controls.Add(Me.rbMedical)
        Me.grpStartup.Controls.Add(Me.rbHacking)
        Me.grpStartup.Controls.Add(Me.rbStandard)
        Me.grpStartup.Location = New System.Drawing.Point(201, 157)
        Me.grpStartup.Name = "grpStartup"
        Me.grpStartup.Size = New System.Drawing.Size(218, 82)
        Me.grpStartup.TabIndex = 4
        Me.grpStartup.TabStop = False
        Me.grpStartup.Text = "Start-Up Modes"
        Me.grpStartup.Visible = False
        '
        'numSecurity
        '
        Me.numSecurity.Location = New System.Drawing.Point(117, 50)
        Me.numSecurity.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numSecurity.Name = "numSecurity"
        Me.numSecurity.Size = New System.Drawing.Size(68, 21)
        Me.numSecurity.TabIndex = 8
        Me.numSecurity.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(17, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(94, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Security Duration:"
        '
        'rbMedical
        '
        Me.rbMedical.AutoSize = True
        Me.rbMedical.Location = New System.Drawing.Point(149, 20)
        Me.rbMedical.Name = "rbMedical"
        Me.rbMedical.Size = New System.Drawing.Size(60, 17)
        Me.rbMedical.TabIndex = 3
        Me.rbMedical.TabStop = True
        Me.rbMedical.Text = "Medical"
        Me.rbMedical.UseVisualStyleBackColor = True
        '
        'rbHacking
        '
        Me.rbHacking.AutoSize = True
        Me.rbHacking.Location = New System.Drawing.Point(81, 20)
        Me.rbHacking.Name = "rbHacking"
        Me.rbHacking.Size = New System.Drawing.Size(62, 17)
        Me.rbHacking.TabIndex = 2
        Me.rbHacking.TabStop = True
        Me.rbHacking.Text = "Hacking"
        Me.rbHacking.UseVisualStyleBackColor = True
        '
        'rbStandard
        '
        Me.rbStandard.AutoSize = True
        Me.rbStandard.Location = New System.Drawing.Point(6, 20)
        Me.rbStandard.Name = "rbStandard"
        Me.rbStandard.Size = New System.Drawing.Size(69, 17)
        Me.rbStandard.TabIndex = 1
        Me.rbStandard.TabStop = True
        Me.rbStandard.Text = "Standard"
        Me.rbStandard.UseVisualStyleBackColor = True
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(201, 249)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(111, 23)
        Me.OK_Button.TabIndex = 5
        Me.OK_Button.Text = "Save and Apply"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(318, 249)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(101, 23)
        Me.Cancel_Button.TabIndex = 6
        Me.Cancel_Button.Text = "Cancel"
        '
        'dlgConfiguration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(435, 281)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.grpStartup)
        Me.Controls.Add(Me.grpOptions)
        Me.Controls.Add(Me.grdW800RF)
        Me.Controls.Add(Me.grpInterface)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgConfiguration"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configuration Settings"
        Me.grpInterface.ResumeLayout(False)
        Me.grpInterface.PerformLayout()
        CType(Me.picLEDtransmitOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLEDon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numComInterface, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grdW800RF.ResumeLayout(False)
        Me.grdW800RF.PerformLayout()
        CType(Me.picLEDrfOn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numComW800RF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOptions.ResumeLayout(False)
        Me.grpOptions.PerformLayout()
        Me.grpStartup.ResumeLayout(False)
        Me.grpStartup.PerformLayout()
        CType(Me.numSecurity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpInterface As System.Windows.Forms.GroupBox
    Friend WithEvents rbPLM As System.Windows.Forms.RadioButton
    Friend WithEvents rbNone As System.Windows.Forms.RadioButton
    Friend WithEvents rbCM11A As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numComInterface As System.Windows.Forms.NumericUpDown
    Friend WithEvents grdW800RF As System.Windows.Forms.GroupBox
    Friend WithEvents chkW800RF As System.Windows.Forms.CheckBox
    Friend WithEvents numComW800RF As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpOptions As System.Windows.Forms.GroupBox
    Friend WithEvents chkSound As System.Windows.Forms.CheckBox
    Friend WithEvents chkShowLowLevel As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents grpStartup As System.Windows.Forms.GroupBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents rbStandard As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents rbMedical As System.Windows.Forms.RadioButton
    Friend WithEvents rbHacking As System.Windows.Forms.RadioButton
    Friend WithEvents numSecurity As System.Windows.Forms.NumericUpDown
    Friend WithEvents picLEDrfOn As System.Windows.Forms.PictureBox
    Friend WithEvents picLEDon As System.Windows.Forms.PictureBox
    Friend WithEvents picLEDtransmitOn As System.Windows.Forms.PictureBox
End Class
