' Handlers behind the main form's buttons and combo boxes that turn user input into device
' commands and keep the device-selection controls in step. Choosing or typing an address ends in
' cmbAddress_SelectedIndexChanged, which finds the device's index in Dev, moves grdDevices, syncs
' cmbName and the labels, and enables buttons by protocol; cmbName changes go back through it by
' address. The send handlers read cmbAddress and, with the PowerLinc controller, build byte frames
' that start with STX and write them to SerialPLM, showing picLEDtransmitOn during the write.
' Moving and MovingTime stop change handlers from reacting while code sets combo boxes itself, and
' IsInitializing stops them during start-up.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO.Ports
Imports Microsoft.Win32
Imports System.Math
Imports System.DateTime

Partial Friend Class Form1
	Inherits System.Windows.Forms.Form
	
	Public Sub btnGetLinks_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetLinks.Click
		Dim s As String
		Dim i As Short
		Dim cmd(21) As Byte
		
		' Extended request to read the whole link database of the selected device: cmd1 2F,
		' D2 00 (read), D3-D4 00 00 (from the start), D5 00 (all records), laid out as the
		' sendextended macro sends it. PLM stores the record replies in Dev_Link from index 1.
		If Controller = Controllers.PowerLinc Then
			' The address and the link counter are shared with the reply handling, so both are set
			' before the request goes out.
			Dev_Link_Address = cmbAddress.Text
			Dev_Links = 0
			s = "2F 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00"
			' For Insteon2 devices the last hex pair ("00") is dropped and replaced by GetChecksum
			' of the string, written as two hex digits, so the string still holds 16 pairs.
			If Dev(GetDeviceNumFromAddress(Dev_Link_Address)).Protocol = Protocol.Insteon2 Then s = VB.Left(s, Len(s) - 2) & GetHex(GetChecksum(s), 2)
			' The frame becomes 2 + 3 address bytes + 1 flags byte + 16 data bytes = 22 hex pairs,
			' which matches cmd(0..21); "AA.BB.CC" turns into "AA BB CC".
			s = "02 62 " & Replace(Dev_Link_Address, ".", " ") & " 1F " & s
			picLEDtransmitOn.Visible = True
			picLEDtransmitOn.Refresh()
			For i = 0 To 21
				' Each NextWord call takes the next space-separated hex pair from s, so the 22
				' calls consume the frame in order.
				cmd(i) = Convert.ToInt32(NextWord(s), 16)
			Next i
			SerialPLM.Write(cmd, 0, 22)
			' The LED stays on for Wait(10) and the handler then blocks for Wait(190) more, so
			' repeated sends are spaced apart.
			Wait(10)
			picLEDtransmitOn.Visible = False
			Wait(190)
		End If
	End Sub
	
	Private Sub btnCheckStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckStatus.Click
		SendInsteonToSelected(&H19) 'status request
	End Sub
	
	' The replies fill DevCat, SubCat and firmware (product data) and the engine (protocol).
	Private Sub btnGetInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetInfo.Click
		' Each call blocks for its own waits, so these two requests go out as separate frames one
		' after the other.
		SendInsteonToSelected(&H3) 'product data request
		SendInsteonToSelected(&HD) 'get Insteon engine version
	End Sub
	
	Private Sub btnGetSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetSettings.Click
		SendInsteonToSelected(&H1F) 'get operating flags
	End Sub
	
	' Sends 02 62, the address in cmbAddress, flags 0F, cmd1 and cmd2 00, as cmdExec does. A status
	' request marks the device Checking, so PLM takes the ACK's cmd2 as its level.
	Private Sub SendInsteonToSelected(ByVal cmd1 As Byte)
		Dim s As String
		' A new array on every call leaves cmd(7) at zero, which is the cmd2 value sent.
		Dim cmd(7) As Byte
		
		If Controller = Controllers.PowerLinc Then
			picLEDtransmitOn.Visible = True
			picLEDtransmitOn.Refresh()
			' Dots become spaces so NextWord yields the three address bytes high to low.
			s = Replace(cmbAddress.Text, ".", " ")
			cmd(0) = STX
			cmd(1) = &H62 'Insteon Send address with ACK message
			cmd(2) = Convert.ToInt32(NextWord(s), 16)
			cmd(3) = Convert.ToInt32(NextWord(s), 16)
			cmd(4) = Convert.ToInt32(NextWord(s), 16)
			cmd(5) = &HF
			cmd(6) = cmd1
			SerialPLM.Write(cmd, 0, 8)
			' The flag is set right after the write, before the waits, so it is already in place
			' when the reply can arrive.
			If cmd1 = &H19 Then Dev(GetDeviceNumFromAddress(cmbAddress.Text)).Checking = True
			Wait(10)
			picLEDtransmitOn.Visible = False
			Wait(190)
		End If
	End Sub
	
	''' <summary>
	''' Files whose names end in wpl or m3u replace the player's URL; any other file is appended to
	''' the current playlist as a media item.
	''' </summary>
	Private Sub btnPlaylistLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		'  Initialization
		
		CommonDialogOpen.ShowReadOnly = False
		CommonDialogOpen.RestoreDirectory = True
		CommonDialogOpen.Filter = "Playlists (*.wpl;*.m3u)|*.wpl;*.m3u|Music (*.mp3)|*.mp3|All Files (*.*)|*.*"
		CommonDialogOpen.FilterIndex = 1
		CommonDialogOpen.Multiselect = True
		If CommonDialogOpen.ShowDialog = DialogResult.OK Then
			
			Dim tempMedia As WMPLib.IWMPMedia
			Dim tempstring As String
			
			For Each FileName As String In CommonDialogOpen.FileNames
				
				' The test is case-sensitive, so a name ending in "WPL" takes the music branch.
				If VB.Right(FileName, 3) = "wpl" Or VB.Right(FileName, 3) = "m3u" Then
					
					' It's a playlist
					AxWindowsMediaPlayer1.URL = FileName
					' Drops the four-character extension, so "C:\Music\Party.wpl" becomes
					' "C:\Music\Party".
					tempstring = VB.Left(FileName, Len(FileName) - 4)
					
					' Each pass cuts through the first backslash: "C:\Music\Party" gives
					' "Music\Party", then "Party", which is used as the playlist name.
					Do Until InStr(tempstring, "\") = 0
						tempstring = VB.Right(tempstring, Len(tempstring) - InStr(tempstring, "\"))
					Loop 
					
					AxWindowsMediaPlayer1.currentPlaylist.name = tempstring
					Debug.Print("Playlist name " & AxWindowsMediaPlayer1.currentPlaylist.name & vbNewLine)
					
				Else
					
					' Music
					tempMedia = AxWindowsMediaPlayer1.newMedia(FileName)
					' When a playlist file came earlier in the same selection, the music files are
					' appended to that playlist.
					AxWindowsMediaPlayer1.currentPlaylist.appendItem(tempMedia)
					
					' Start playing if not already playing
					If AxWindowsMediaPlayer1.playState <> WMPLib.WMPPlayState.wmppsPlaying Then
						AxWindowsMediaPlayer1.Ctlcontrols.play()
					End If
					
				End If
				
				
			Next FileName
			
			' Update the list box
			lstPlaylist.Items.Clear()
			
			Dim i As Integer
			' Playlist items are zero-based, so item i - 1 is read for i running from 1 to count.
			For i = 1 To AxWindowsMediaPlayer1.currentPlaylist.count
				lstPlaylist.Items.Add(AxWindowsMediaPlayer1.currentPlaylist.Item(i - 1).name)
			Next 
			
			
			
		End If
		
		
	End Sub
	
	Private Sub btnPlaylistClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlaylistClear.Click
		' The player's playlist and the list box are cleared together so they stay aligned.
		AxWindowsMediaPlayer1.currentPlaylist.clear()
		lstPlaylist.Items.Clear()
		WriteEvent(Yellow, "Media player playlist has been cleared." & vbCrLf, True)
	End Sub
	
	Private Sub chkLoop_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If chkLoop.Checked = True Then
			AxWindowsMediaPlayer1.settings.setMode("loop", True)
		Else
			AxWindowsMediaPlayer1.settings.setMode("loop", False)
		End If
	End Sub
	
	Private Sub chkShuffle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
		If chkShuffle.Checked = True Then
			AxWindowsMediaPlayer1.settings.setMode("shuffle", True)
		Else
			AxWindowsMediaPlayer1.settings.setMode("shuffle", False)
		End If
	End Sub
	
	Private Sub cmbAddress_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAddress.SelectedIndexChanged
		Dim i As Short
		
		If IsInitializing Then Exit Sub
		
		' A pick from the drop-down is copied into Text because every step below reads
		' cmbAddress.Text.
		If cmbAddress.SelectedIndex > -1 Then
			cmbAddress.Text = VB6.GetItemString(cmbAddress, cmbAddress.SelectedIndex)
		End If
		
		' GetDeviceNumFromAddress gives a 1-based index into Dev, or 0 when the address is
		' unknown.
		Dim Addr As Short = GetDeviceNumFromAddress(cmbAddress.Text)
		
		If Addr = 0 Then
			WriteEvent(Red, "Error: selected device not found in database." & vbNewLine, True)
			Exit Sub
		End If
		
		' Moving stops cmbName_SelectedIndexChanged from calling back into this handler when
		' cmbName.SelectedIndex is set below.
		Moving = True
		
		' Grid rows are zero-based while Dev is one-based, hence Addr - 1.
		grdDevices.Row = Addr - 1
		If grdDevices.get_RowIsVisible(grdDevices.Row) = False Then
			' A hidden row is scrolled into view with up to five rows above it: row 12 gives
			' TopRow 7, and rows 0 to 4 give TopRow 0.
			If grdDevices.Row < 5 Then
				grdDevices.TopRow = 0
			Else
				grdDevices.TopRow = grdDevices.Row - 5
			End If
		End If
		
		' Only on tab 1 with a command chosen is the macro box reloaded with that device's macro
		' for the command.
		If tabMacro.SelectedIndex = 1 And cmbCommand.SelectedIndex > -1 Then
			txtMacro.Text = DevMacro(Addr, cmbCommand.SelectedIndex)
		End If
		
		' FindStringExact returns -1 for an unlisted name, and the name box is then blanked.
		Dim tmpIndex As Short = cmbName.FindStringExact(Dev(Addr).Name)
		
		If tmpIndex >= 0 Then
			cmbName.SelectedIndex = tmpIndex
		Else
			cmbName.Text = ""
		End If
		
		Moving = False
		
		If CommandsLabels Then
			lblMacro.Text = "Activate Macro " & cmbAddress.Text
			cmdOn.Text = UCase(cmbAddress.Text) & " On"
		End If
		
		lblName.Text = Dev(Addr).Name
		lblAddress.Text = cmbAddress.Text
		lblType.Text = Dev(Addr).DeviceType
		
		UpdateDeviceDetails(Addr)
		
		Select Case Dev(Addr).Protocol
			Case Protocol.None
				
				' cmdExec.Enabled stands for all five command buttons, so they are toggled only
				' when their state has to change.
				If cmdExec.Enabled Then
					cmdOn.Enabled = False
					cmdOff.Enabled = False
					cmdDim.Enabled = False
					cmdBright.Enabled = False
					cmdExec.Enabled = False
				End If
				
				btnCheckStatus.Enabled = False
				btnGetInfo.Enabled = False
				btnGetLinks.Enabled = False
				btnGetSettings.Enabled = False
				
			Case Protocol.X10
				
				' InsteonControls records which command list cmbCommandToSend holds, so the list
				' is rebuilt only when switching between X10 and Insteon devices.
				If InsteonControls = True Then
					
					InsteonControls = False
					
					' Without CommandsLabels the flag still flips, but the existing items stay in
					' the list.
					If CommandsLabels Then
						
						cmbCommandToSend.Items.Clear()
						
						' Item position p holds Commands(p + 1), the mapping cmdExec_Click relies
						' on with Commands(CommandNum + 1).
						For i = 1 To 16
							cmbCommandToSend.Items.Add(Commands(i))
						Next 
						
						' Called directly so lblDim matches the list just loaded.
						cmbCommandToSend_SelectedIndexChanged(cmbCommandToSend, New System.EventArgs())
					End If
					
				End If
				
				If cmdExec.Enabled = False Then
					cmdOn.Enabled = True
					cmdOff.Enabled = True
					cmdDim.Enabled = True
					cmdBright.Enabled = True
					cmdExec.Enabled = True
				End If
				
				btnCheckStatus.Enabled = False
				btnGetInfo.Enabled = False
				btnGetLinks.Enabled = False
				btnGetSettings.Enabled = False
				
			' All three Insteon protocols share the same list and buttons.
			Case Protocol.Insteon1, Protocol.Insteon1x2, Protocol.Insteon2
				
				If InsteonControls = False Then
					InsteonControls = True
					cmbCommandToSend.Items.Clear()
					' Empty entries are skipped, so list positions do not match CommandsInsteon
					' indexes; cmdExec_Click finds the entry by its text instead.
					For i = 1 To 79
						If CommandsInsteon(i) <> "" Then
							cmbCommandToSend.Items.Add(CommandsInsteon(i))
						End If
					Next 
					cmbCommandToSend_SelectedIndexChanged(cmbCommandToSend, New System.EventArgs())
				End If
				
				If cmdExec.Enabled = False Then
					cmdOn.Enabled = True
					cmdOff.Enabled = True
					cmdDim.Enabled = True
					cmdBright.Enabled = True
					cmdExec.Enabled = True
				End If
				
				btnCheckStatus.Enabled = True
				btnGetInfo.Enabled = True
				btnGetLinks.Enabled = True
				btnGetSettings.Enabled = True
				
		End Select
	End Sub
	
	Private Sub cmbAddress_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmbAddress.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter commits the typed address through the same path as leaving the box.
		If KeyAscii = 13 Then cmbAddress_Leave(cmbAddress, New System.EventArgs())
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	Private Sub cmbAddress_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAddress.Leave
		Dim NewAddress As String
		
		' The address is stored in upper case so it compares the same way as stored addresses.
		NewAddress = UCase(cmbAddress.Text)
		cmbAddress.Text = NewAddress
		
		' A result above zero means the address is already in the database.
		Dim AddressNum As Short = GetDeviceNum(NewAddress)
		
		If AddressNum > 0 Then
			grdDevices.Row = AddressNum - 1
			cmbAddress_SelectedIndexChanged(eventSender, eventArgs)
		Else
			' An unknown address is added with its protocol chosen by its form: Insteon, X10, or
			' None when it matches neither.
			If IsInsteonAddress(NewAddress) Then
				AddDevice(NewAddress, "", Protocol.Insteon1, 255, 255, 0, "", 0, 0)
			ElseIf IsX10Address(NewAddress) Then 
				AddDevice(NewAddress, "", Protocol.X10, 255, 255, 0, "", 0, 0)
			Else
				AddDevice(NewAddress, "", Protocol.None, 255, 255, 0, "", 0, 0)
			End If
			' The new device is at the end, so its row is NumDevices - 1 until SortDevices runs.
			grdDevices.Row = NumDevices - 1
			SortDevices()
			NeedsSaving = True
			mnuSave.Enabled = True 'Save button is enabled (red) meaning that there are unsaved changes
		End If
	End Sub
	
	Private Sub cmbAMPM_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbAMPM.SelectedIndexChanged
		If IsInitializing Then Exit Sub
		If MovingTime Then Exit Sub
		
		' Index 2 hides the hour box and resets it to 0; MovingTime stops the hour handler from
		' building a macro in between, so TimeMacro runs once, after the reset.
		If cmbAMPM.SelectedIndex = 2 Then
			cmbHour.Visible = False
			MovingTime = True
			cmbHour.SelectedIndex = 0
			MovingTime = False
			txtMacro.Text = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
		Else
			cmbHour.Visible = True
			txtMacro.Text = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
		End If
	End Sub
	
	Private Sub cmbCommand_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCommand.SelectedIndexChanged
		If IsInitializing Then Exit Sub
		' The selected position in cmbCommand is passed straight to DevMacro as the command index.
		txtMacro.Text = DevMacro(GetDeviceNumFromAddress(cmbAddress.Text), cmbCommand.SelectedIndex)
	End Sub
	
	Private Sub cmbCommandToSend_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbCommandToSend.SelectedIndexChanged
		If IsInitializing Then Exit Sub
		
		If InsteonControls = True Then
			' The positions are those in cmbCommandToSend, so which Insteon command shows "Group:"
			' depends on which CommandsInsteon entries are non-empty.
			Select Case cmbCommandToSend.SelectedIndex
				Case 0, 1 ' Group on and off
					lblDim.Text = "Group:"
				Case 8, 9, 10, 11 ' Level and Fade Start
					lblDim.Text = "Level (%):"
				Case Else
					lblDim.Text = "Cmd2:"
			End Select
		Else
			Select Case cmbCommandToSend.SelectedIndex
				Case 0, 1, 2, 3, 6
					lblDim.Text = "Bright/Dim:"
				Case 4
					lblDim.Text = "Dim (%):"
				Case 5
					lblDim.Text = "Bright (%):"
				Case Else
					lblDim.Text = "Data Value:"
			End Select
		End If
	End Sub
	
	Private Sub cmbHour_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbHour.SelectedIndexChanged
		If IsInitializing Then Exit Sub
		If MovingTime Then Exit Sub
		txtMacro.Text = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
	End Sub
	
	Private Sub cmbMinute_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMinute.SelectedIndexChanged
		If IsInitializing Then Exit Sub
		If MovingTime Then Exit Sub
		txtMacro.Text = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
	End Sub
	
	Private Sub cmbMinute_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMinute.Leave
		If IsInitializing Then Exit Sub
		If MovingTime Then Exit Sub
		
		' Values outside 1 to 59, including 0 and non-numeric text (Val gives 0), become "00".
		If Val(cmbMinute.Text) > 59 Or Val(cmbMinute.Text) < 1 Then
			cmbMinute.Text = "00"
		End If
		
		' A single digit is padded, so "7" becomes "07".
		If Len(Trim(cmbMinute.Text)) = 1 Then
			cmbMinute.Text = "0" & Trim(cmbMinute.Text)
		End If
		txtMacro.Text = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
	End Sub
	
	Private Sub cmbName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles cmbName.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' A space is turned into 0, and the Handled line below then discards the key.
		If KeyAscii = 32 Then ' No spaces in device names
			KeyAscii = 0
		End If
		' Enter commits the name as leaving the box would; the key itself is still passed on.
		If KeyAscii = 10 Or KeyAscii = 13 Then
			cmbName_Leave(cmbName, New System.EventArgs())
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then eventArgs.Handled = True
	End Sub
	
	Private Sub cmbName_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbName.Leave
		Dim Changed As Boolean
		Dim CurrentName As String
		Dim Addr As Short
		Dim i As Short
		
		' Only text that is not an item in the list is treated as a new name for a device.
		If cmbName.SelectedIndex = -1 Then
			Moving = True
			
			CurrentName = cmbName.Text
			Changed = False
			
			' The renamed device is the grid's current row, not the one found from cmbAddress.
			Addr = grdDevices.Row + 1
			
			Dev(Addr).Name = cmbName.Text
			' Column 1 of the grid holds the device name.
			grdDevices.set_TextMatrix(Addr - 1, 1, cmbName.Text)
			lblName.Text = cmbName.Text
			Changed = True
			
			' The list is rebuilt from every named device while Moving is set, so setting
			' SelectedIndex does not reselect a device.
			cmbName.Items.Clear()
			For i = 1 To NumDevices
				If Dev(i).Name <> "" Then
					cmbName.Items.Add(Dev(i).Name)
				End If
			Next 
			
			' With duplicate names the last matching item stays selected.
			For i = 0 To cmbName.Items.Count - 1
				If VB6.GetItemString(cmbName, i) = CurrentName Then
					cmbName.SelectedIndex = i
				End If
			Next 
			
			Moving = False
			
			If Changed Then
				SortDevices()
			End If
		End If
		
		
		' This runs on every leave of the box, whether or not a rename happened.
		NeedsSaving = True
		mnuSave.Enabled = True 'Save button is enabled (red) meaning that there are unsaved changes
	End Sub
	
	Private Sub cmbName_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbName.SelectedIndexChanged
		Dim DevNum As Short
		
		If IsInitializing Then Exit Sub
		
		If Moving = False Then
			
			' Linear search from device 1 that stops at a match or at NumDevices; the check below
			' tells a match from running out, and with duplicate names the first device wins.
			DevNum = 1
			Do While Dev(DevNum).Name <> cmbName.Text And DevNum < NumDevices
				DevNum = DevNum + 1
			Loop 
			
			If Dev(DevNum).Name = cmbName.Text Then
				cmbAddress.Text = Dev(DevNum).Address
				' Selection goes through the address handler so that all other controls update in
				' one place.
				cmbAddress_SelectedIndexChanged(cmbAddress, New System.EventArgs())
			End If
			
		End If
	End Sub
	
	Private Sub cmdBright_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdBright.Click
		' Val turns non-numeric text into 0; the log shows the text as typed.
		CommandBright(GetDeviceNumFromAddress(cmbAddress.Text), Val(TxtDim.Text))
		WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " Bright " & TxtDim.Text & "%" & vbNewLine, True)
	End Sub
	
	Private Sub cmdDim_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDim.Click
		CommandDim(GetDeviceNumFromAddress(cmbAddress.Text), Val(TxtDim.Text))
		WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " Dim " & TxtDim.Text & "%" & vbNewLine, True)
	End Sub
	
	Private Sub cmdExec_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExec.Click
		Dim PLMcmd As String
		Dim Addr As Short
		Dim CommandNum As Short
		Dim cmd(7) As Byte
		
		' Any protocol value at or above Insteon1 is treated as Insteon here.
		If Dev(GetDeviceNumFromAddress(cmbAddress.Text)).Protocol >= Protocol.Insteon1 Then
			'Insteon Commands
			If cmbAddress.Text = "" Then Exit Sub
			
			' The selected text is looked up in CommandsInsteon 1 to 79 and its index is sent as
			' cmd1; without a match the search stops at 80.
			CommandNum = 1
			Do While CommandsInsteon(CommandNum) <> VB6.GetItemString(cmbCommandToSend, cmbCommandToSend.SelectedIndex) And CommandNum <> 80
				CommandNum = CommandNum + 1
			Loop 
			
			' Indexes 17 to 20 give cases 0 to 3 (cmd2 scaled from percent), and 21 and 22 give
			' cases 4 and 5 (cmd2 sent as typed).
			Select Case CommandNum - 17
				Case 0, 1, 2, 3
					WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " " & VB6.GetItemString(cmbCommandToSend, cmbCommandToSend.SelectedIndex) & " " & txtCmd2.Text & vbNewLine, True)
					If Controller = Controllers.PowerLinc Then
						picLEDtransmitOn.Visible = True
						picLEDtransmitOn.Refresh()
						PLMcmd = Replace(cmbAddress.Text, ".", " ")
						cmd(0) = STX
						cmd(1) = &H62 'Insteon Send address with ACK message
						cmd(2) = Convert.ToInt32(NextWord(PLMcmd), 16)
						cmd(3) = Convert.ToInt32(NextWord(PLMcmd), 16)
						cmd(4) = Convert.ToInt32(NextWord(PLMcmd), 16)
						cmd(5) = &HF 'Standard message
						cmd(6) = CommandNum
						' 50% gives 127.5, which rounds to 128 when stored as a Byte; 100% gives
						' 255, and anything over 100 exceeds 255 and raises an overflow error.
						cmd(7) = Val(txtCmd2.Text) * 2.55 'Value from 0-100% converted to 0-255 (FF)
						
						SerialPLM.Write(cmd, 0, 8)
						Wait(10)
						picLEDtransmitOn.Visible = False
						Wait(190)
					End If
				Case 4, 5
					WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " " & VB6.GetItemString(cmbCommandToSend, cmbCommandToSend.SelectedIndex) & " (one step)" & vbNewLine, True)
					If Controller = Controllers.PowerLinc Then
						picLEDtransmitOn.Visible = True
						picLEDtransmitOn.Refresh()
						PLMcmd = Replace(cmbAddress.Text, ".", " ")
						cmd(0) = STX
						cmd(1) = &H62 'Insteon Send address with ACK message
						cmd(2) = Convert.ToInt32(NextWord(PLMcmd), 16)
						cmd(3) = Convert.ToInt32(NextWord(PLMcmd), 16)
						cmd(4) = Convert.ToInt32(NextWord(PLMcmd), 16)
						cmd(5) = &HF 'Standard message
						cmd(6) = CommandNum
						' The typed value goes out unchanged, so it has to lie between 0 and 255.
						cmd(7) = Val(txtCmd2.Text)
						
						SerialPLM.Write(cmd, 0, 8)
						Wait(10)
						picLEDtransmitOn.Visible = False
						Wait(190)
					End If
				Case Else
					WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " " & VB6.GetItemString(cmbCommandToSend, cmbCommandToSend.SelectedIndex) & " " & txtCmd2.Text & vbNewLine, True)
					If Controller = Controllers.PowerLinc Then
						picLEDtransmitOn.Visible = True
						picLEDtransmitOn.Refresh()
						PLMcmd = Replace(cmbAddress.Text, ".", " ")
						cmd(0) = STX
						cmd(1) = &H62 'Insteon Send address with ACK message
						cmd(2) = Convert.ToInt32(NextWord(PLMcmd), 16)
						cmd(3) = Convert.ToInt32(NextWord(PLMcmd), 16)
						cmd(4) = Convert.ToInt32(NextWord(PLMcmd), 16)
						cmd(5) = &HF 'Standard message
						cmd(6) = CommandNum
						cmd(7) = Val(txtCmd2.Text)
						
						SerialPLM.Write(cmd, 0, 8)
						' As in SendInsteonToSelected, a status request marks the device so its
						' reply is read as a level.
						If CommandNum = &H19 Then Dev(GetDeviceNumFromAddress(cmbAddress.Text)).Checking = True
						Wait(10)
						picLEDtransmitOn.Visible = False
						Wait(190)
					End If
			End Select
		ElseIf Dev(GetDeviceNumFromAddress(cmbAddress.Text)).Protocol = Protocol.X10 Then 
			' The X10 position is used as the command code, with Commands(CommandNum + 1) as its
			' log text.
			CommandNum = cmbCommandToSend.SelectedIndex
			If CommandNum = 16 Then CommandNum = -1
			Addr = GetDeviceNumFromAddress(cmbAddress.Text)
			Select Case CommandNum
				' Positions 2 to 5 go to the shared On, Off, Dim and Bright helpers; the remaining
				' positions are sent directly below.
				Case 2
					CommandOn(Addr)
					WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " " & Commands(CommandNum + 1) & vbNewLine, True)
				Case 3
					CommandOff(Addr)
					WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " " & Commands(CommandNum + 1) & vbNewLine, True)
				Case 4
					CommandDim(Addr, Val(txtCmd2.Text))
					WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " " & Commands(CommandNum + 1) & " " & txtCmd2.Text & "%" & vbNewLine, True)
				Case 5
					CommandBright(Addr, Val(txtCmd2.Text))
					WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " " & Commands(CommandNum + 1) & " " & txtCmd2.Text & "%" & vbNewLine, True)
				Case Else
					WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " " & Commands(CommandNum + 1) & " " & txtCmd2.Text & "%" & vbNewLine, True)
					
					Select Case Controller
						Case Controllers.CM11A
							picLEDtransmitOn.Visible = True
							picLEDtransmitOn.Refresh()
							' The house letter is the house number added to "A", so 0 gives "A"
							' and 2 gives "C"; the unit number is passed as text.
							controlcm1.Exec(Chr(X10HouseNum(Dev(Addr).Address) + Asc("A")), VB6.Format(X10DeviceNum(Dev(Addr).Address)), CommandNum)
							Wait(10)
							picLEDtransmitOn.Visible = False
						Case Controllers.PowerLinc
							picLEDtransmitOn.Visible = True
							picLEDtransmitOn.Refresh()
							cmd(0) = STX
							cmd(1) = &H63 'X10
							' X10 goes out as two frames: first house plus unit code with flag 00,
							' then house plus command with flag 80; PLM_X10_House is indexed from
							' 1, hence the + 1.
							cmd(2) = PLM_X10_House(X10HouseNum(Dev(Addr).Address) + 1) + PLM_X10_Device(X10DeviceNum(Dev(Addr).Address))
							cmd(3) = &H0
							SerialPLM.Write(cmd, 0, 4)
							Wait(500) 'Wait for PLM to transmit unit code
							cmd(0) = STX
							cmd(1) = &H63 'X10
							' The command position is added straight onto the house code to form
							' the second byte.
							cmd(2) = PLM_X10_House(X10HouseNum(Dev(Addr).Address) + 1) + CommandNum
							cmd(3) = &H80
							SerialPLM.Write(cmd, 0, 4)
							Wait(10)
							picLEDtransmitOn.Visible = False
							Wait(500) 'Wait for PLM to transmit command code
					End Select
			End Select
		Else
		End If
		
	End Sub
	
	Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClear.Click
		rtbEvent.Text = ""
	End Sub
	
	Private Sub cmdInsert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		' PasteMacro is cleared first, so if the dialog sets nothing, an empty string is inserted.
		PasteMacro = ""
		Try
			
			dlgPasteMacro.ShowDialog()

			txtMacro.Focus()
			' The text replaces any selection in txtMacro, or is inserted at the caret.
			txtMacro.SelectedText = PasteMacro
			' The form is marked as having unsaved changes even when the inserted text is empty.
			mnuSave.Enabled = True
			NeedsSaving = True
			
		Catch ex As Exception
			MsgBox("Error in dlgPasteMacro: " & ex.Message)
		End Try
	End Sub
End Class
