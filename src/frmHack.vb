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
		NodesRead()
		NodesShow()
	End Sub
	
	Private Sub frmHack_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' frmHackAdmin may have changed Security meanwhile, and the nodes and their links.
		SecurityShow()
		NodesShow()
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
		frmZAP.Activate()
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
		NodesShow()
	End Sub
	
	Private Sub cmdAdmin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdmin.Click
		frmHackAdmin.Show()
		frmHackAdmin.Activate()
	End Sub
	
	''' <summary>
	''' Double-click on a listed node: its challenge is shown, frmPassword for a hangman node and
	''' frmQuestion for any other type. Passed, the node is unlocked and opened as frmHackAdmin's
	''' Test Activate and Test URL open it; failed, its failure message goes to the hack log.
	''' </summary>
	Private Sub lstNodes_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstNodes.DoubleClick
		Dim n As Short
		Dim Passed As Boolean
		If lstNodes.SelectedIndex = -1 Then Exit Sub
		n = NodeIndex(lstNodes.Text)
		If Node(n).Type = "hangman" Then
			Dim Password As New frmPassword
			Password.Tag = Node(n).HangmanPassword
			Password.lblErrors.Text = CStr(Node(n).HangmanErrors)
			Password.prgTime.Maximum = Node(n).HangmanTime
			Password.lblPassword.Text = New String("-", Len(Node(n).HangmanPassword))
			' frmPassword hides itself when the password is filled in, the errors run out or the
			' time is up; only the first leaves lblPassword equal to Tag.
			Password.ShowDialog()
			Passed = (LCase(Password.lblPassword.Text) = LCase(Password.Tag))
			Password.Dispose()
		Else
			Dim Question As New frmQuestion
			' frmQuestion hides itself on Enter or when prgTime is full; it checks no answer, so
			' the one given in time goes to the game master in the hack log.
			Question.ShowDialog()
			Passed = (Question.prgTime.Value < Question.prgTime.Maximum And Question.txtAnswer.Text <> "")
			If Passed Then WriteHackLog(Yellow, Node(n).Name & " answer: " & Question.txtAnswer.Text & vbCrLf, 0, True)
			Question.Dispose()
		End If
		' Mono gives back the windows ShowDialog disabled only when the dialog closes, and these
		' two hide.
		For Each Window As Form In Application.OpenForms
			Window.Enabled = True
		Next
		If Passed Then
			Node(n).Unlocked = True
			Form1.ParseMacro(Node(n).Open, "Node " & Node(n).Address & " Activate: ", 0, "")
			WriteHackLog(Green, Node(n).Message & vbCrLf, 0, True)
			If InStr(Node(n).URL, "\") > 0 Or InStr(Node(n).URL, "/") > 0 Then
				WebBrowser1.Navigate(Node(n).URL)
			ElseIf Node(n).URL <> "" Then
				WebBrowser1.Navigate(StringReplace("file:///" & DataPath & "HTML/" & Node(n).URL, "\", "/"))
			End If
		Else
			WriteHackLog(Red, Node(n).Failure & vbCrLf, 0, True)
		End If
		NodesShow()
	End Sub
	
	''' <summary>
	''' Lists the nodes NodeAccessible lets through: those with no links and those linked
	''' through an unlocked node.
	''' </summary>
	Private Sub NodesShow()
		Dim n As Short
		lstNodes.Items.Clear()
		For n = 1 To 200
			If Node(n).Address <> "" And NodeAccessible(n) >= 0 Then lstNodes.Items.Add(Node(n).Name)
		Next n
	End Sub
	
	''' <summary>
	''' Reads back the file frmHackAdmin.cmdSaveNodes writes, from where it writes it, into
	''' slots 1 on; without the file the nodes in memory stay.
	''' </summary>
	Private Sub NodesRead()
		Dim fnum As Integer
		Dim sLine As String
		Dim sValue As String
		Dim n As Short
		Dim l As Short
		If Dir("Hacking\Nodes.txt") = "" Then Exit Sub
		ReDim Node(200)
		ReDim NodeLinks(200, 4)
		fnum = FreeFile()
		FileOpen(fnum, "Hacking\Nodes.txt", OpenMode.Input)
		Do While Not EOF(fnum)
			sLine = LineInput(fnum)
			sValue = Mid(sLine, InStr(sLine, ":") + 1)
			If sLine = "START NODE" Then
				n = n + 1
				l = 0
			End If
			Select Case Microsoft.VisualBasic.Left(sLine, InStr(sLine, ":"))
				Case "ADDRESS:"
					Node(n).Address = sValue
				Case "NAME:"
					Node(n).Name = sValue
				Case "STEALTH LEVEL:"
					Node(n).Stealth = Val(sValue)
				Case "SECURITY LEVEL:"
					Node(n).Sec = Val(sValue)
				Case "ACTIVATE MACRO:"
					' These four fields are saved in this order, each up to the next one's label.
					Node(n).Open = NodeText(fnum, "DEACTIVATE MACRO:", sLine)
					Node(n).Close = NodeText(fnum, "OPEN MESSAGE:", sLine)
					Node(n).Message = NodeText(fnum, "FAILURE MESSAGE:", sLine)
					Node(n).Failure = NodeText(fnum, "URL:", sLine)
					Node(n).URL = Mid(sLine, 5)
				Case "ACCESS THROUGH:"
					l = l + 1
					NodeLinks(n, l) = sValue
				Case "TYPE:"
					Node(n).Type = sValue
				Case "HANGMAN ERRORS:"
					Node(n).HangmanErrors = Val(sValue)
				Case "HANGMAN TIME:"
					Node(n).HangmanTime = Val(sValue)
				Case "HANGMAN PASSWORD:"
					Node(n).HangmanPassword = sValue
			End Select
		Loop
		FileClose(fnum)
	End Sub
	
	''' <summary>
	''' The lines up to the one starting with EndLabel, joined as the text box held them (PrintLine
	''' wrote the text and one line end); that line is left in sLine.
	''' </summary>
	Private Function NodeText(ByVal fnum As Integer, ByVal EndLabel As String, ByRef sLine As String) As String
		NodeText = LineInput(fnum)
		sLine = LineInput(fnum)
		Do Until Microsoft.VisualBasic.Left(sLine, Len(EndLabel)) = EndLabel
			NodeText = NodeText & vbCrLf & sLine
			sLine = LineInput(fnum)
		Loop
	End Function
	
	Private Sub SecurityShow()
		lblSecurity.Text = "Security Level " & CStr(Security)
		lblSecurity.BackColor = SecurityColor(Security)
	End Sub
End Class
