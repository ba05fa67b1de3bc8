<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmZAP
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
	Public WithEvents cmdAlive As System.Windows.Forms.Button
	Public WithEvents lblDamage As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
Me.components = New System.ComponentModel.Container
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZAP))
Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
Me.cmdAlive = New System.Windows.Forms.Button
Me.lblDamage = New System.Windows.Forms.Label
Me.Label1 = New System.Windows.Forms.Label
Me.SuspendLayout()
Me.cmdAlive.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
Me.cmdAlive.Cursor = System.Windows.Forms.Cursors.Default
Me.cmdAlive.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.cmdAlive.ForeColor = System.Drawing.SystemColors.ControlText
Me.cmdAlive.Location = New System.Drawing.Point(72, 160)
Me.cmdAlive.Name = "cmdAlive"
Me.cmdAlive.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.cmdAlive.Size = New System.Drawing.Size(257, 49)
Me.cmdAlive.TabIndex = 1
Me.cmdAlive.Text = "Terminal ground fault protection activated. Click to resume use of terminal."
Me.cmdAlive.UseVisualStyleBackColor = False
Me.lblDamage.BackColor = System.Drawing.Color.Transparent
Me.lblDamage.Cursor = System.Windows.Forms.Cursors.Default
Me.lblDamage.Font = New System.Drawing.Font("OCR A Extended", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.lblDamage.ForeColor = System.Drawing.Color.Lime
Me.lblDamage.Location = New System.Drawing.Point(8, 48)
Me.lblDamage.Name = "lblDamage"
Me.lblDamage.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.lblDamage.Size = New System.Drawing.Size(361, 97)
Me.lblDamage.TabIndex = 2
Me.lblDamage.Text = "Pilot Electrocuted."
Me.Label1.BackColor = System.Drawing.Color.Transparent
Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
Me.Label1.Font = New System.Drawing.Font("OCR A Extended", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
Me.Label1.Location = New System.Drawing.Point(8, 8)
Me.Label1.Name = "Label1"
Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.Label1.Size = New System.Drawing.Size(377, 25)
Me.Label1.TabIndex = 0
Me.Label1.Text = "WARNING  *  WARNING  *  WARNING"
Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.BackColor = System.Drawing.Color.Black
Me.ClientSize = New System.Drawing.Size(392, 214)
Me.ControlBox = False
Me.Controls.Add(Me.cmdAlive)
Me.Controls.Add(Me.lblDamage)
Me.Controls.Add(Me.Label1)
Me.Cursor = System.Windows.Forms.Cursors.Default
Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
Me.Location = New System.Drawing.Point(3, 22)
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "frmZAP"
Me.RightToLeft = System.Windows.Forms.RightToLeft.No
Me.ShowInTaskbar = False
Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
Me.Text = "WARNING"
Me.TopMost = True
Me.ResumeLayout(False)
End Sub
#End Region 
End Class
