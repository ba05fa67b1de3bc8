<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmQuestion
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
	Public WithEvents cmdAnswer As System.Windows.Forms.Button
	Public WithEvents txtAnswer As System.Windows.Forms.TextBox
	Public WithEvents tmrSeconds As System.Windows.Forms.Timer
	Public WithEvents prgTime As System.Windows.Forms.ProgressBar
	Public WithEvents lblQuestion As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQuestion))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
Me.cmdAnswer = New System.Windows.Forms.Button
Me.txtAnswer = New System.Windows.Forms.TextBox
Me.tmrSeconds = New System.Windows.Forms.Timer(Me.components)
Me.prgTime = New System.Windows.Forms.ProgressBar
Me.lblQuestion = New System.Windows.Forms.Label
Me.SuspendLayout()
Me.cmdAnswer.BackColor = System.Drawing.SystemColors.Control
Me.cmdAnswer.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdAnswer.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdAnswer.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdAnswer.Location = New System.Drawing.Point(344, 96)
Me.cmdAnswer.Name = "cmdAnswer"
Me.cmdAnswer.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdAnswer.Size = New System.Drawing.Size(97, 20)
Me.cmdAnswer.TabIndex = 3
Me.cmdAnswer.Text = "Enter"
Me.cmdAnswer.UseVisualStyleBackColor = false
Me.txtAnswer.AcceptsReturn = true
Me.txtAnswer.BackColor = System.Drawing.Color.Black
Me.txtAnswer.Cursor = System.Windows.Forms.Cursors.IBeam
Me.txtAnswer.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.txtAnswer.ForeColor = System.Drawing.Color.FromARGB(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
Me.txtAnswer.Location = New System.Drawing.Point(8, 96)
Me.txtAnswer.MaxLength = 0
Me.txtAnswer.Name = "txtAnswer"
Me.txtAnswer.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.txtAnswer.Size = New System.Drawing.Size(329, 20)
Me.txtAnswer.TabIndex = 2
Me.tmrSeconds.Enabled = true
Me.tmrSeconds.Interval = 1000
Me.prgTime.Location = New System.Drawing.Point(8, 128)
Me.prgTime.Name = "prgTime"
Me.prgTime.Size = New System.Drawing.Size(433, 17)
Me.prgTime.TabIndex = 0
Me.lblQuestion.BackColor = System.Drawing.Color.Transparent
Me.lblQuestion.Cursor = System.Windows.Forms.Cursors.Default
Me.lblQuestion.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblQuestion.ForeColor = System.Drawing.Color.FromARGB(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
Me.lblQuestion.Location = New System.Drawing.Point(16, 16)
Me.lblQuestion.Name = "lblQuestion"
Me.lblQuestion.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblQuestion.Size = New System.Drawing.Size(417, 73)
Me.lblQuestion.TabIndex = 1
Me.lblQuestion.Text = "What is 2+2?"
Me.AcceptButton = Me.cmdAnswer
Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 14!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.Color.Black
Me.ClientSize = New System.Drawing.Size(447, 153)
Me.ControlBox = false
Me.Controls.Add(cmdAnswer)
Me.Controls.Add(txtAnswer)
Me.Controls.Add(prgTime)
Me.Controls.Add(lblQuestion)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.Location = New System.Drawing.Point(3, 22)
Me.MaximizeBox = false
Me.MinimizeBox = false
Me.Name = "frmQuestion"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ShowInTaskbar = false
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "Synchronizing . . ."
Me.TopMost = true
Me.ResumeLayout(false)
Me.PerformLayout

End Sub
#End Region 
End Class
