Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmHack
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
	Public WithEvents rtbHack As System.Windows.Forms.RichTextBox
	Public WithEvents lblSecurity As System.Windows.Forms.Label
	Public WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
	Public WithEvents SecurityTimer As System.Windows.Forms.Timer
	Public WithEvents lstNodes As System.Windows.Forms.ListBox
	Public WithEvents cmdAdmin As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.rtbHack = New System.Windows.Forms.RichTextBox
        Me.lblSecurity = New System.Windows.Forms.Label
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.SecurityTimer = New System.Windows.Forms.Timer(Me.components)
        Me.lstNodes = New System.Windows.Forms.ListBox
        Me.cmdAdmin = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rtbHack
        '
        Me.rtbHack.BackColor = System.Drawing.Color.Black
        Me.rtbHack.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbHack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbHack.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtbHack.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.rtbHack.Location = New System.Drawing.Point(0, 25)
        Me.rtbHack.Name = "rtbHack"
        Me.rtbHack.ReadOnly = True
        Me.rtbHack.Size = New System.Drawing.Size(392, 425)
        Me.rtbHack.TabIndex = 0
        Me.rtbHack.Text = ""
        '
        'lblSecurity
        '
        Me.lblSecurity.BackColor = System.Drawing.Color.White
        Me.lblSecurity.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSecurity.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSecurity.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSecurity.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSecurity.ForeColor = System.Drawing.Color.Gray
        Me.lblSecurity.Location = New System.Drawing.Point(0, 0)
        Me.lblSecurity.Name = "lblSecurity"
        Me.lblSecurity.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSecurity.Size = New System.Drawing.Size(792, 25)
        Me.lblSecurity.TabIndex = 1
        Me.lblSecurity.Text = "Security Level 0"
        Me.lblSecurity.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Right
        Me.WebBrowser1.Location = New System.Drawing.Point(392, 25)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(400, 425)
        Me.WebBrowser1.TabIndex = 2
        '
        'lstNodes
        '
        Me.lstNodes.BackColor = System.Drawing.Color.Black
        Me.lstNodes.Dock = System.Windows.Forms.DockStyle.Left
        Me.lstNodes.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstNodes.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lstNodes.Name = "lstNodes"
        Me.lstNodes.Size = New System.Drawing.Size(150, 400)
        Me.lstNodes.TabIndex = 3
        '
        'cmdAdmin
        '
        Me.cmdAdmin.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdmin.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.cmdAdmin.Name = "cmdAdmin"
        Me.cmdAdmin.Size = New System.Drawing.Size(392, 25)
        Me.cmdAdmin.TabIndex = 4
        Me.cmdAdmin.Text = "Admin"
        '
        'SecurityTimer
        '
        Me.SecurityTimer.Enabled = False
        Me.SecurityTimer.Interval = 60000
        '
        'frmHack
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(792, 450)
        Me.Controls.Add(Me.rtbHack)
        Me.Controls.Add(Me.lstNodes)
        Me.Controls.Add(Me.cmdAdmin)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.lblSecurity)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "frmHack"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Terminal"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
