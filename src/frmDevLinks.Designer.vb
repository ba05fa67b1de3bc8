<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDevLinks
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDevLinks))
        Me.lstLinks = New System.Windows.Forms.ListBox()
        Me.cmbFlags = New System.Windows.Forms.ComboBox()
        Me.txtGroup = New System.Windows.Forms.TextBox()
        Me.cmbDevices = New System.Windows.Forms.ComboBox()
        Me.txtData1 = New System.Windows.Forms.TextBox()
        Me.txtData2 = New System.Windows.Forms.TextBox()
        Me.txtData3 = New System.Windows.Forms.TextBox()
        Me.btnUpdateLink = New System.Windows.Forms.Button()
        Me.btnDeleteLink = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'lstLinks
        '
        Me.lstLinks.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstLinks.FormattingEnabled = True
        Me.lstLinks.Location = New System.Drawing.Point(7, 9)
        Me.lstLinks.Name = "lstLinks"
        Me.lstLinks.Size = New System.Drawing.Size(302, 186)
        Me.lstLinks.TabIndex = 0
        '
        'cmbFlags
        '
        Me.cmbFlags.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbFlags.FormattingEnabled = True
        Me.cmbFlags.Items.AddRange(New Object() {"00 Blank (no records follow)", "02 Deleted", "22 Deleted", "A2 Responder", "E2 Controller"})
        Me.cmbFlags.Location = New System.Drawing.Point(7, 202)
        Me.cmbFlags.Name = "cmbFlags"
        Me.cmbFlags.Size = New System.Drawing.Size(93, 21)
        Me.cmbFlags.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.cmbFlags, "Flags")
        '
        'txtGroup
        '
        Me.txtGroup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtGroup.Location = New System.Drawing.Point(104, 202)
        Me.txtGroup.Name = "txtGroup"
        Me.txtGroup.Size = New System.Drawing.Size(25, 21)
        Me.txtGroup.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtGroup, "Group")
        '
        'cmbDevices
        '
        Me.cmbDevices.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDevices.FormattingEnabled = True
        Me.cmbDevices.Location = New System.Drawing.Point(133, 202)
        Me.cmbDevices.Name = "cmbDevices"
        Me.cmbDevices.Size = New System.Drawing.Size(95, 21)
        Me.cmbDevices.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.cmbDevices, "Device")
        '
        'txtData1
        '
        Me.txtData1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtData1.Location = New System.Drawing.Point(231, 202)
        Me.txtData1.Name = "txtData1"
        Me.txtData1.Size = New System.Drawing.Size(24, 21)
        Me.txtData1.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.txtData1, "Data (Brightness)")
        '
        'txtData2
        '
        Me.txtData2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtData2.Location = New System.Drawing.Point(258, 202)
        Me.txtData2.Name = "txtData2"
        Me.txtData2.Size = New System.Drawing.Size(24, 21)
        Me.txtData2.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtData2, "Data (Ramp Rate)")
        '
        'txtData3
        '
        Me.txtData3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtData3.Location = New System.Drawing.Point(285, 202)
        Me.txtData3.Name = "txtData3"
        Me.txtData3.Size = New System.Drawing.Size(24, 21)
        Me.txtData3.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.txtData3, "Data (Output Unit Number)")
        '
        'btnUpdateLink
        '
        Me.btnUpdateLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnUpdateLink.Location = New System.Drawing.Point(7, 229)
        Me.btnUpdateLink.Name = "btnUpdateLink"
        Me.btnUpdateLink.Size = New System.Drawing.Size(77, 22)
        Me.btnUpdateLink.TabIndex = 7
        Me.btnUpdateLink.Text = "Update"
        Me.btnUpdateLink.UseVisualStyleBackColor = True
        '
        'btnDeleteLink
        '
        Me.btnDeleteLink.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDeleteLink.Location = New System.Drawing.Point(90, 229)
        Me.btnDeleteLink.Name = "btnDeleteLink"
        Me.btnDeleteLink.Size = New System.Drawing.Size(62, 22)
        Me.btnDeleteLink.TabIndex = 8
        Me.btnDeleteLink.Text = "Delete"
        Me.btnDeleteLink.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(234, 229)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 22)
        Me.btnClose.TabIndex = 9
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnRefresh
        '
        Me.btnRefresh.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRefresh.Location = New System.Drawing.Point(158, 229)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(70, 22)
        Me.btnRefresh.TabIndex = 10
        Me.btnRefresh.Text = "Refresh"
        Me.btnRefresh.UseVisualStyleBackColor = True
        '
        'frmDevLinks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(315, 256)
        Me.Controls.Add(Me.btnRefresh)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnDeleteLink)
        Me.Controls.Add(Me.btnUpdateLink)
        Me.Controls.Add(Me.txtData3)
        Me.Controls.Add(Me.txtData2)
        Me.Controls.Add(Me.txtData1)
        Me.Controls.Add(Me.cmbDevices)
        Me.Controls.Add(Me.txtGroup)
        Me.Controls.Add(Me.cmbFlags)
        Me.Controls.Add(Me.lstLinks)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmDevLinks"
        Me.Text = "Device Links"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstLinks As System.Windows.Forms.ListBox
    Friend WithEvents cmbFlags As System.Windows.Forms.ComboBox
    Friend WithEvents txtGroup As System.Windows.Forms.TextBox
    Friend WithEvents cmbDevices As System.Windows.Forms.ComboBox
    Friend WithEvents txtData1 As System.Windows.Forms.TextBox
    Friend WithEvents txtData2 As System.Windows.Forms.TextBox
    Friend WithEvents txtData3 As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdateLink As System.Windows.Forms.Button
    Friend WithEvents btnDeleteLink As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnRefresh As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
