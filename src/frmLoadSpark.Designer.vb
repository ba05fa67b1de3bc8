<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmLoadSpark
	Inherits System.Windows.Forms.Form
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
    Public WithEvents lblCode As System.Windows.Forms.Label
    Public WithEvents lblInstructions As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLoadSpark))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblCode = New System.Windows.Forms.Label
        Me.lblInstructions = New System.Windows.Forms.Label
        Me.lstSparks = New System.Windows.Forms.ListBox
        Me.btnLoadSpark = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblRequired = New System.Windows.Forms.Label
        Me.lblAvailable = New System.Windows.Forms.Label
        Me.prgSpace = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'lblCode
        '
        Me.lblCode.BackColor = System.Drawing.Color.Transparent
        Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCode.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblCode.Location = New System.Drawing.Point(210, 8)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCode.Size = New System.Drawing.Size(217, 17)
        Me.lblCode.TabIndex = 5
        '
        'lblInstructions
        '
        Me.lblInstructions.BackColor = System.Drawing.Color.Transparent
        Me.lblInstructions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInstructions.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstructions.ForeColor = System.Drawing.Color.Lime
        Me.lblInstructions.Location = New System.Drawing.Point(8, 8)
        Me.lblInstructions.Name = "lblInstructions"
        Me.lblInstructions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInstructions.Size = New System.Drawing.Size(196, 17)
        Me.lblInstructions.TabIndex = 4
        Me.lblInstructions.Text = "Select sparks to load:"
        '
        'lstSparks
        '
        Me.lstSparks.BackColor = System.Drawing.Color.Black
        Me.lstSparks.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lstSparks.FormattingEnabled = True
        Me.lstSparks.IntegralHeight = False
        Me.lstSparks.ItemHeight = 14
        Me.lstSparks.Location = New System.Drawing.Point(13, 28)
        Me.lstSparks.Name = "lstSparks"
        Me.lstSparks.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstSparks.Size = New System.Drawing.Size(313, 113)
        Me.lstSparks.TabIndex = 1
        '
        'btnLoadSpark
        '
        Me.btnLoadSpark.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnLoadSpark.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnLoadSpark.Enabled = False
        Me.btnLoadSpark.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadSpark.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnLoadSpark.Location = New System.Drawing.Point(332, 101)
        Me.btnLoadSpark.Name = "btnLoadSpark"
        Me.btnLoadSpark.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnLoadSpark.Size = New System.Drawing.Size(120, 17)
        Me.btnLoadSpark.TabIndex = 23
        Me.btnLoadSpark.Text = "Load"
        Me.btnLoadSpark.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(332, 124)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(120, 17)
        Me.btnCancel.TabIndex = 24
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(332, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(95, 17)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "Remaining:"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(332, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(95, 17)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "Total Size:"
        '
        'lblRequired
        '
        Me.lblRequired.BackColor = System.Drawing.Color.Transparent
        Me.lblRequired.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRequired.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRequired.ForeColor = System.Drawing.Color.Lime
        Me.lblRequired.Location = New System.Drawing.Point(433, 28)
        Me.lblRequired.Name = "lblRequired"
        Me.lblRequired.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRequired.Size = New System.Drawing.Size(38, 17)
        Me.lblRequired.TabIndex = 27
        Me.lblRequired.Text = "0"
        '
        'lblAvailable
        '
        Me.lblAvailable.BackColor = System.Drawing.Color.Transparent
        Me.lblAvailable.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAvailable.Font = New System.Drawing.Font("OCR A Extended", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAvailable.ForeColor = System.Drawing.Color.Lime
        Me.lblAvailable.Location = New System.Drawing.Point(433, 45)
        Me.lblAvailable.Name = "lblAvailable"
        Me.lblAvailable.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAvailable.Size = New System.Drawing.Size(38, 17)
        Me.lblAvailable.TabIndex = 28
        Me.lblAvailable.Text = "5"
        '
        'prgSpace
        '
        Me.prgSpace.ForeColor = System.Drawing.Color.LimeGreen
        Me.prgSpace.Location = New System.Drawing.Point(335, 65)
        Me.prgSpace.Maximum = 5
        Me.prgSpace.Name = "prgSpace"
        Me.prgSpace.Size = New System.Drawing.Size(115, 12)
        Me.prgSpace.Step = 1
        Me.prgSpace.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.prgSpace.TabIndex = 30
        Me.prgSpace.Value = 2
        '
        'frmLoadSpark
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(464, 153)
        Me.ControlBox = False
        Me.Controls.Add(Me.prgSpace)
        Me.Controls.Add(Me.lblAvailable)
        Me.Controls.Add(Me.lblRequired)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnLoadSpark)
        Me.Controls.Add(Me.lstSparks)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.lblInstructions)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLoadSpark"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Accessing External Memory Device"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstSparks As System.Windows.Forms.ListBox
    Public WithEvents btnLoadSpark As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents lblRequired As System.Windows.Forms.Label
    Public WithEvents lblAvailable As System.Windows.Forms.Label
    Friend WithEvents prgSpace As System.Windows.Forms.ProgressBar
#End Region 
End Class
