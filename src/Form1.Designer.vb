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
End Class
