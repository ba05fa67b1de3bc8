Option Strict Off
Option Explicit On
Friend Class frmHack
	Inherits System.Windows.Forms.Form
	
	Private Sub frmHack_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Form1 writes to the hack log only while LoggedIn is set, that is while this window is open.
		LoggedIn = True
		' Same start as frmHackAdmin's Security Duration box, so the duration read from the INI
		' counts from the moment the terminal opens.
		If SecurityDuration > 0 Then
			SecurityTimer.Interval = SecurityDuration * 60000
			SecurityTimer.Enabled = True
		End If
		SecurityShow()
	End Sub
	
	Private Sub frmHack_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' frmHackAdmin may have changed Security meanwhile.
		SecurityShow()
	End Sub
	
	Private Sub frmHack_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		LoggedIn = False
	End Sub
	
	''' <summary>
	''' Appends NewText to the hack log in Color, an OLE colour, the way Form1.WriteEvent writes
	''' rtbEvent. The third argument is passed as 0 by every caller and is not used.
	''' </summary>
	Public Sub WriteHackLog(ByVal Color As Integer, ByVal NewText As String, ByVal Unused As Short, Optional ByVal OneLine As Boolean = False)
		
		If OneLine Then WriteNoRefresh()
		
		rtbHack.SelectionStart = Len(rtbHack.Text)
		rtbHack.SelectionColor = System.Drawing.ColorTranslator.FromOle(Color)
		rtbHack.SelectedText = NewText
		rtbHack.ScrollToCaret()
		
		If OneLine Then WriteRefresh()
		
	End Sub
	
	Public Sub WriteNoRefresh()
		rtbHack.SuspendLayout()
	End Sub
	
	Public Sub WriteRefresh()
		rtbHack.ResumeLayout()
		rtbHack.Refresh()
	End Sub
	
	''' <summary>
	''' Macro "security +N" and "security -N" pass Relative True and add N (negative for -N);
	''' "security N" passes Relative False and sets the level to N.
	''' </summary>
	Public Sub Security_Modify(ByVal Amount As Short, ByVal Relative As Boolean)
		If Relative Then
			Security = Security + Amount
		Else
			Security = Amount
		End If
		SecurityShow()
	End Sub
	
	Private Sub SecurityTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SecurityTimer.Tick
		' Each Security Duration minutes the clearance drops one level, down to 0.
		If Security > 0 Then Security = Security - 1
		SecurityShow()
	End Sub
	
	''' <summary>
	''' Macro "securitytrigger".
	''' </summary>
	Public Sub SecurityEvent()
		frmZAP.Show()
	End Sub
	
	''' <summary>
	''' Macro "locknode NAME": an unlocked node is locked and its deactivate macro runs. Unknown
	''' or already locked nodes are left alone.
	''' </summary>
	Public Sub LockNode(ByVal Name As String)
		Dim n As Short
		n = NodeIndex(Name)
		If n = 0 Then Exit Sub
		If Not Node(n).Unlocked Then Exit Sub
		' Locked before the macro runs, so a locknode of the same node inside it does nothing.
		Node(n).Unlocked = False
		Form1.ParseMacro(Node(n).Close, "Node " & Node(n).Address & " Deactivate: ", 0, "")
	End Sub
	
	Private Sub SecurityShow()
		lblSecurity.Text = "Security Level " & CStr(Security)
		lblSecurity.BackColor = SecurityColor(Security)
	End Sub
End Class
