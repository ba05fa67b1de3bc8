Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPassword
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
	Public WithEvents txtAnswer As System.Windows.Forms.TextBox
	Public WithEvents tmrSeconds As System.Windows.Forms.Timer
	Public WithEvents prgTime As System.Windows.Forms.ProgressBar
	Public WithEvents lblErrors As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents lblPassword As System.Windows.Forms.Label
	Public WithEvents lblErrorText As System.Windows.Forms.Label
	Public WithEvents lblCharacters As System.Windows.Forms.Label
	Public WithEvents lblQuery As System.Windows.Forms.Label
	Public WithEvents lblQuestion As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPassword))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtAnswer = New System.Windows.Forms.TextBox
        Me.tmrSeconds = New System.Windows.Forms.Timer(Me.components)
        Me.prgTime = New System.Windows.Forms.ProgressBar
        Me.lblErrors = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblPassword = New System.Windows.Forms.Label
        Me.lblErrorText = New System.Windows.Forms.Label
        Me.lblCharacters = New System.Windows.Forms.Label
        Me.lblQuery = New System.Windows.Forms.Label
        Me.lblQuestion = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'txtAnswer
        '
        Me.txtAnswer.AcceptsReturn = True
        Me.txtAnswer.BackColor = System.Drawing.Color.Black
        Me.txtAnswer.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtAnswer.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAnswer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.txtAnswer.Location = New System.Drawing.Point(328, 96)
        Me.txtAnswer.MaxLength = 0
        Me.txtAnswer.Name = "txtAnswer"
        Me.txtAnswer.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtAnswer.Size = New System.Drawing.Size(113, 20)
        Me.txtAnswer.TabIndex = 2
        '
        'tmrSeconds
        '
        Me.tmrSeconds.Enabled = True
        Me.tmrSeconds.Interval = 1000
        '
        'prgTime
        '
        Me.prgTime.Location = New System.Drawing.Point(8, 128)
        Me.prgTime.Name = "prgTime"
        Me.prgTime.Size = New System.Drawing.Size(433, 17)
        Me.prgTime.TabIndex = 0
        '
        'lblErrors
        '
        Me.lblErrors.BackColor = System.Drawing.Color.Transparent
        Me.lblErrors.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblErrors.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrors.ForeColor = System.Drawing.Color.Lime
        Me.lblErrors.Location = New System.Drawing.Point(232, 48)
        Me.lblErrors.Name = "lblErrors"
        Me.lblErrors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblErrors.Size = New System.Drawing.Size(33, 17)
        Me.lblErrors.TabIndex = 9
        Me.lblErrors.Text = "5"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(264, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(65, 17)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "errors."
        '
        'lblPassword
        '
        Me.lblPassword.BackColor = System.Drawing.Color.Transparent
        Me.lblPassword.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPassword.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPassword.ForeColor = System.Drawing.Color.Lime
        Me.lblPassword.Location = New System.Drawing.Point(8, 96)
        Me.lblPassword.Name = "lblPassword"
        Me.lblPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPassword.Size = New System.Drawing.Size(225, 17)
        Me.lblPassword.TabIndex = 7
        Me.lblPassword.Text = "--------"
        '
        'lblErrorText
        '
        Me.lblErrorText.BackColor = System.Drawing.Color.Transparent
        Me.lblErrorText.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblErrorText.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblErrorText.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblErrorText.Location = New System.Drawing.Point(8, 48)
        Me.lblErrorText.Name = "lblErrorText"
        Me.lblErrorText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblErrorText.Size = New System.Drawing.Size(225, 17)
        Me.lblErrorText.TabIndex = 6
        Me.lblErrorText.Text = "Access will be locked after"
        '
        'lblCharacters
        '
        Me.lblCharacters.BackColor = System.Drawing.Color.Transparent
        Me.lblCharacters.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCharacters.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCharacters.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCharacters.Location = New System.Drawing.Point(8, 24)
        Me.lblCharacters.Name = "lblCharacters"
        Me.lblCharacters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCharacters.Size = New System.Drawing.Size(425, 17)
        Me.lblCharacters.TabIndex = 5
        Me.lblCharacters.Text = "ABCDEFGHIJKLMNOPQRSTUVWXYZ1234567890"
        '
        'lblQuery
        '
        Me.lblQuery.BackColor = System.Drawing.Color.Transparent
        Me.lblQuery.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblQuery.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuery.ForeColor = System.Drawing.Color.Lime
        Me.lblQuery.Location = New System.Drawing.Point(8, 8)
        Me.lblQuery.Name = "lblQuery"
        Me.lblQuery.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblQuery.Size = New System.Drawing.Size(433, 17)
        Me.lblQuery.TabIndex = 4
        Me.lblQuery.Text = "Authentication string may contain:"
        '
        'lblQuestion
        '
        Me.lblQuestion.BackColor = System.Drawing.Color.Transparent
        Me.lblQuestion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblQuestion.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblQuestion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblQuestion.Location = New System.Drawing.Point(8, 80)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblQuestion.Size = New System.Drawing.Size(217, 17)
        Me.lblQuestion.TabIndex = 1
        Me.lblQuestion.Text = "Enter Authentication Keys:"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(236, 99)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(99, 17)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Keys tried:"
        '
        'frmPassword
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(447, 153)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtAnswer)
        Me.Controls.Add(Me.prgTime)
        Me.Controls.Add(Me.lblErrors)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.lblErrorText)
        Me.Controls.Add(Me.lblCharacters)
        Me.Controls.Add(Me.lblQuery)
        Me.Controls.Add(Me.lblQuestion)
        Me.Controls.Add(Me.Label1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPassword"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Authenticating..."
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Label1 As System.Windows.Forms.Label
#End Region 
End Class
