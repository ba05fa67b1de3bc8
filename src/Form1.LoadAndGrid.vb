' Handles form startup, the CM11A's X10 events, the exit prompt, the device grid and a few menu
' commands on the main form. Form1_Load sets defaults and fills the command and lookup tables. It
' then reads the INI file in the Documents data folder, where each line can override a default or
' open a serial port. Last, it loads the macro file and runs the "startup" macro. The X10 handlers
' share LastDevice, so an event without an address falls back to the last device seen, and the
' grid handlers map a grid row to a Dev entry through its address in column 0.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO.Ports
Partial Friend Class Form1
	Inherits System.Windows.Forms.Form
	
	
    ' dx 3.0.0 - added instead of using MseralPort1 object
    Sub CommandInsteonDim(ByRef Address As String, ByRef Level As Short)
        ' dx 3.0.0
        Dim Message(7) As Byte
        Dim DevNum As Short 'index into Dev array, used to retrieve dim level
        Dim s As String 'temp variable for conversion from hex
        'Send message
        DevNum = GetDeviceNumFromAddress(Address)
        ' An address that matches no device gives 0, and nothing is sent.
        If DevNum = 0 Then Exit Sub
        Level = Dev(DevNum).Level - Level 'Get the difference from current level to new level

        If Level < 0 Then Level = 0
        Level = Level * 2.55 ' Convert to Insteon percentage (PLM wants 0=off to 0xff=100%)
        If Level > 255 Then Level = 255

        ' Only the PowerLinc transmits; any other controller leaves without sending anything.
        Select Case Controller
            Case Controllers.CM11A
            Case 2
            Case Controllers.PowerLinc
                picLEDtransmitOn.Visible = True
                picLEDtransmitOn.Refresh()
                Message(0) = STX
                Message(1) = &H62
                ' "1A.2B.3C" becomes "1A 2B 3C", so each NextWord call yields one hex pair for the
                ' three address bytes of the 8-byte frame.
                s = Replace(Address, ".", " ")
                Message(2) = Convert.ToInt32(NextWord(s), 16)
                Message(3) = Convert.ToInt32(NextWord(s), 16)
                Message(4) = Convert.ToInt32(NextWord(s), 16)
                Message(5) = &HF
                Message(6) = CMD_ON
                Message(7) = Level
                SerialPLM.Write(Message, 0, 8)
                ' The transmit LED stays lit through this pause after the write and is hidden
                ' afterwards.
                Wait(200)
                picLEDtransmitOn.Visible = False
            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' Decodes one CM11A event that may name several addresses separated by spaces. Each word goes
    ''' to X10_Received with the command shifted up by one and the extra text turned into a number
    ''' by Val, which gives 0 for non-numeric text. The receive LED shows while this runs.
    ''' </summary>
    Private Sub controlcm1_X10Event(ByVal eventSender As System.Object, ByVal eventArgs As Axcm11a.__controlcm_X10EventEvent) Handles controlcm1.X10Event
		Dim devAddress As String
        picLEDon.Visible = True
        picLEDon.Refresh()

        ' Trimming first keeps a trailing space from leaving a non-empty remainder, which would
        ' make the loop go around again.
        eventArgs.devices = Trim(eventArgs.devices)

        Try
            Do 'loop until we decode all addresses in this event
                devAddress = UCase(NextWord(eventArgs.devices))

                ' if no device address, then we are processing the 'extras', and use the last device used
                If Not IsX10Address(devAddress) Then
                    devAddress = LastDevice
                Else
                    LastDevice = devAddress 'overwrite it with new one
                End If

                X10_Received(devAddress, eventArgs.command + 1, Val(eventArgs.extra))
            Loop Until eventArgs.devices = ""
        Catch ex As Exception
            ' Any failure in decoding ends the whole event. The remaining text is written in red
            ' so the bad input can be seen.
            WriteEvent(Red, "Error decoding X10 event: device " & eventArgs.devices & ", command " & VB6.Format(eventArgs.command) & ", extra " & eventArgs.extra & vbCrLf, True)
        End Try
        Wait(10)
        picLEDon.Visible = False
	End Sub
	
    ''' <summary>
    ''' Only records the address for later extended or extra data. A non-address in devices leaves
    ''' LastDevice as it was.
    ''' </summary>
    Private Sub controlcm1_X10SingleEvent(ByVal eventSender As System.Object, ByVal eventArgs As Axcm11a.__controlcm_X10SingleEventEvent) Handles controlcm1.X10SingleEvent
        eventArgs.devices = Trim(eventArgs.devices)

        If IsX10Address(eventArgs.devices) Then LastDevice = UCase(eventArgs.devices) 'remember last device for extended code
    End Sub

    Private Sub Form1_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The enabled state of tmrReadCommPort serves as the sign that the W800RF port was opened,
        ' so only then is it closed.
        If tmrReadCommPort.Enabled = True Then W800RF_CommPort.Close()
    End Sub
	
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Ask them if they want to save macros, if not, then only ask if they are sure they want to exit
        Dim ans As VB.MsgBoxResult
        ' With unsaved changes, Yes saves through the Save menu handler and then closes, No closes
        ' without saving, and Cancel keeps the form open. With no changes, only OK lets the form
        ' close.
        If NeedsSaving = True Then
            ans = MsgBox("Save changes before exiting?", MsgBoxStyle.YesNoCancel)
            Select Case ans
                Case VB.MsgBoxResult.Yes
                    mnuSave_Click(sender, New System.EventArgs)
                Case VB.MsgBoxResult.No
                Case VB.MsgBoxResult.Cancel
                    e.Cancel = True
            End Select
        Else
            ans = MsgBox("Are you sure you want to exit?", MsgBoxStyle.OkCancel)
            If ans = VB.MsgBoxResult.Cancel Then
                e.Cancel = True
            End If
        End If
    End Sub
	
    ''' <summary>
    ''' Sets up all state before any file or port is touched. The INI file then adjusts that state
    ''' line by line, keyed on the first three characters. Then come the macro file, the requested
    ''' start mode and, after a pause, the "startup" macro.
    ''' </summary>
    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim s, temp As String
        Dim n As Short 'Com port number
        Dim FileNum As Integer
        Dim i As Short

        Debug.WriteLine("Form1_Load")

        ' CurDir gives the working directory at launch, which may differ from the executable's
        ' folder. A trailing backslash is ensured so file names can be appended directly.
        AppPath = CurDir()
        If VB.Right(AppPath, 1) <> "\" Then AppPath = AppPath & "\"

        ' User data goes in a "Deus Ex Machina" subfolder of My Documents. The folder is not
        ' created here, so if it is absent ChDir below throws and the INI step is skipped.
        DataPath = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        If VB.Right(DataPath, 1) <> "\" Then DataPath = DataPath & "\"
        DataPath = DataPath & "Deus Ex Machina\"

        'Important initializations first
        Controller = Controllers.None
        InsteonControls = False
        NumDevices = 0
        ResetFlag = False
        ' Quote holds the double-quote character for building quoted text.
        Quote = Chr(&H22S)
        RxLastWrite = 0
        RxStart = 0


        Set_Codes()

        PLM_Links = 0
        NeedsSaving = False
        LARP = False
        UpdatingDevLink = 0

        'Initialize commands
        Commands(0) = "(No command)"
        Commands(1) = "All units off"
        Commands(2) = "All lights on"
        Commands(3) = "On"
        Commands(4) = "Off"
        Commands(5) = "Dim"
        Commands(6) = "Bright"
        Commands(7) = "All lights off"
        Commands(8) = "Extended code"
        Commands(9) = "Hail request"
        Commands(10) = "Hail acknowledge"
        Commands(11) = "Preset dim 1"
        Commands(12) = "Preset dim 2"
        Commands(13) = "X data transfer"
        Commands(14) = "Status on"
        Commands(15) = "Status off"
        Commands(16) = "Status request"

        ' Commands(0) is left out of the combo, so combo index k shows Commands(k + 1).
        For i = 1 To 16
            cmbCommandToSend.Items.Add(Commands(i))
        Next i
        ' The command list and the device labels follow the device picked in cmbAddress.
        CommandsLabels = True
        ' Index 3 selects Commands(4), "Off", as the initial command.
        cmbCommandToSend.SelectedIndex = 3

        ' Set up commands that don't require device address to the left
        HackCommands(0) = " "
        HackCommands(1) = "///"
        HackCommands(2) = "***"
        HackCommands(3) = "*"
        HackCommands(4) = "/"
        HackCommands(5) = "-"
        HackCommands(6) = "+"
        HackCommands(7) = "//"
        HackCommands(8) = "_"
        HackCommands(9) = "?"
        HackCommands(10) = "!"
        HackCommands(11) = "-x"
        HackCommands(12) = "-y"
        HackCommands(13) = "D"
        HackCommands(14) = "S*"
        HackCommands(15) = "S/"
        HackCommands(16) = "S?"

        ' Codes 0-80 are cleared first, so any code without a name below reads as an empty string,
        ' not Nothing.
        For i = 0 To 80
            CommandsInsteon(i) = ""
        Next i
        CommandsInsteon(&H1&) = "Assign to Group"
        CommandsInsteon(&H2&) = "Delete from Group"
        CommandsInsteon(&H3&) = "Product Data Request" 'get device category
        CommandsInsteon(&H9&) = "Enter Link Mode"
        CommandsInsteon(&HA&) = "Enter Unlink Mode"
        CommandsInsteon(&HD&) = "Get Insteon Engine Version"
        CommandsInsteon(&HF&) = "Ping"
        CommandsInsteon(&H10&) = "ID Request"
        CommandsInsteon(&H11&) = "On"
        CommandsInsteon(&H12&) = "Fast On"
        CommandsInsteon(&H13&) = "Off"
        CommandsInsteon(&H14&) = "Fast Off"
        CommandsInsteon(&H15&) = "Bright"
        CommandsInsteon(&H16&) = "Dim"
        CommandsInsteon(&H17&) = "Start Manual Change"
        CommandsInsteon(&H18&) = "Stop Manual Change"
        CommandsInsteon(&H19&) = "Status Request"
        CommandsInsteon(&H1F&) = "Get Operating Flags"
        CommandsInsteon(&H20&) = "Set Operating Flags"
        CommandsInsteon(&H21&) = "Light Instant Change"
        CommandsInsteon(&H22&) = "Light Manually Turned Off"
        CommandsInsteon(&H23&) = "Light Manually Turned On"
        CommandsInsteon(&H25&) = "Remote Set Button Tap"
        CommandsInsteon(&H28&) = "Set MSB for Peek/Poke"
        CommandsInsteon(&H29&) = "Poke EE"
        CommandsInsteon(&H2A&) = "Poke EE Extended"
        CommandsInsteon(&H2B&) = "Peek"
        CommandsInsteon(&H2E&) = "Light On at Rate"
        CommandsInsteon(&H2F&) = "Light Off at Rate"

        'extended commands for EZIO
        CommandsInsteon(&H45&) = "Output ON (EZIO)"
        CommandsInsteon(&H46&) = "Output OFF (EZIO)"
        CommandsInsteon(&H48&) = "Write Output Port (EZIO)"
        CommandsInsteon(&H49&) = "Read Output Port (EZIO)"
        CommandsInsteon(&H4A&) = "Get Sensor Value (EZIO)"
        CommandsInsteon(&H4B&) = "Set Sensor 1 OFF->ON Alarm"
        CommandsInsteon(&H4C&) = "Set Sensor 1 ON->OFF Alarm"
        CommandsInsteon(&H4D&) = "Write Configuration Port (EZIO)"
        CommandsInsteon(&H4E&) = "Read Configuration Port (EZIO)"
        CommandsInsteon(&H4F&) = "EZIO Control (EZIO)"

        ' Both tables are filled from index 1 to 16, one entry per house letter or unit number in
        ' order, and index 0 is left unset.
        PLM_X10_House(1) = &H60S
        PLM_X10_House(2) = &HE0S
        PLM_X10_House(3) = &H20S
        PLM_X10_House(4) = &HA0S
        PLM_X10_House(5) = &H10S
        PLM_X10_House(6) = &H90S
        PLM_X10_House(7) = &H50S
        PLM_X10_House(8) = &HD0S
        PLM_X10_House(9) = &H70S
        PLM_X10_House(10) = &HF0S
        PLM_X10_House(11) = &H30S
        PLM_X10_House(12) = &HB0S
        PLM_X10_House(13) = &H0S
        PLM_X10_House(14) = &H80S
        PLM_X10_House(15) = &H40S
        PLM_X10_House(16) = &HC0S

        PLM_X10_Device(1) = &H6S
        PLM_X10_Device(2) = &HES
        PLM_X10_Device(3) = &H2S
        PLM_X10_Device(4) = &HAS
        PLM_X10_Device(5) = &H1S
        PLM_X10_Device(6) = &H9S
        PLM_X10_Device(7) = &H5S
        PLM_X10_Device(8) = &HDS
        PLM_X10_Device(9) = &H7S
        PLM_X10_Device(10) = &HFS
        PLM_X10_Device(11) = &H3S
        PLM_X10_Device(12) = &HBS
        PLM_X10_Device(13) = &H0S
        PLM_X10_Device(14) = &H8S
        PLM_X10_Device(15) = &H4S
        PLM_X10_Device(16) = &HCS

        cmbCommand.SelectedIndex = 0 'default to no command
        ' Gives the X10 handlers a fallback before any event has named a device.
        LastDevice = "A1" 'default device

        Randomize()

        gotohack = False
        gotomedical = False

        SecurityDuration = 0

        retrying_nak = False

        'set column width for grdDevices so it can fit without scrollbars
        grdDevices.set_ColWidth(0, 800)
        grdDevices.set_ColWidth(1, 1700)
        grdDevices.set_ColWidth(2, 500)
        grdDevices.set_ColWidth(3, 500)
        grdDevices.set_ColWidth(4, 900)
        grdDevices.set_ColWidth(5, 900)

        'Initialize macros from settings file
        FileNum = FreeFile

        ' The macro file to open is "Default.dev" unless a "Macros:" line in the INI file names
        ' another.
        StartMacroFile = "Default.dev"
        Try
            ' After this ChDir, the relative INI name and any later relative paths resolve inside
            ' DataPath.
            ChDir(DataPath)
            FileOpen(FileNum, "Deus Ex Machina.ini", OpenMode.Input, OpenAccess.Default)
            ' A missing file throws, so every default set above stays in place.
            Do Until EOF(FileNum)
                s = LineInput(FileNum)
                temp = VB.Left(s, 3) ' See what type of data is in this line
                If temp = "Win" Then
                    If s = "Window:maximized" Then WindowState = System.Windows.Forms.FormWindowState.Maximized
                ElseIf temp = "CM1" Then
                    ' The port number follows a 9-character prefix. Only ports 1-16 are accepted,
                    ' and only then is the CM11A initialized. A line shorter than its prefix makes
                    ' VB.Right throw, and the outer Catch then stops reading the remaining lines.
                    n = Val(VB.Right(s, Len(s) - 9))
                    If n > 0 And n < 17 Then
                        controlcm1.comport = n
                        mnuInitializeCM11A_Click(eventSender, eventArgs)
                    End If
                ElseIf temp = "Sou" Then
                    If s = "Sound on" Then
                        mnuSound.Checked = True
                    Else
                        mnuSound.Checked = False
                    End If
                ElseIf temp = "Sho" Then
                    If s = "Show low level events" Then mnuShowDetail.Checked = True
                ElseIf temp = "Sta" Then
                    ' Only the exact texts "Start:Hack" and "Start:Medical" set a start mode. The
                    ' matching screen is opened near the end of load, after the macro file.
                    If s = "Start:Hack" Then
                        gotohack = True
                        If s = "FutureImperfect" Then
                            LARP = True
                            mnuHack.Visible = True
                            mnuRegen.Visible = True
                        End If
                    ElseIf s = "Start:Medical" Then
                        gotomedical = True
                        If s = "FutureImperfect" Then
                            LARP = True
                            mnuHack.Visible = True
                            mnuRegen.Visible = True
                        End If
                    End If
                ElseIf temp = "PLM" Then
                    ' Everything after the first 4 characters is passed to PLM_OpenPort as the
                    ' port name.
                    PLM_OpenPort(VB.Right(s, Len(s) - 4))
                ElseIf temp = "W80" Then
                    ' Same rule as the CM1 line, but with a 10-character prefix. The port number
                    ' is stored before W800RF_Open_Port is called.
                    n = Val(VB.Right(s, Len(s) - 10))
                    If n > 0 And n < 17 Then
                        W800RF_CommPortNum = n
                        W800RF_Open_Port()
                    End If
                ElseIf temp = "Mac" Then
                    If VB.Left(s, 7) = "Macros:" Then
                        StartMacroFile = VB.Right(s, Len(s) - 7)
                    End If
                ElseIf temp = "Sec" Then
                    If VB.Left(s, 18) = "Security Duration:" Then
                        SecurityDuration = Val(VB.Right(s, Len(s) - 18))
                    End If
                ElseIf temp = "Wid" Then
                    n = Val(VB.Right(s, Len(s) - 6))
                    ' Saved sizes at or below 628 by 464 are ignored, so the form keeps its
                    ' designer size.
                    If n > 628 Then Me.Width = n
                ElseIf temp = "Hei" Then
                    n = Val(VB.Right(s, Len(s) - 7))
                    If n > 464 Then Me.Height = n
                ElseIf temp = "Lef" Then
                    n = Val(VB.Right(s, Len(s) - 17))
                    ' A saved distance the splitter rejects throws. It is swallowed here, so the
                    ' splitter keeps its current position and reading continues.
                    Try
                        splMain.SplitterDistance = n
                    Catch ex As Exception
                        'do_nothing
                    End Try
                ElseIf temp = "Dev" Then
                    n = Val(VB.Right(s, Len(s) - 25))
                    Try
                        splDevMac.SplitterDistance = n
                    Catch ex As Exception
                        'do_nothing
                    End Try
                ElseIf temp = "Sor" Then
                    ' Only "Sort:name" changes the sort menus. Any other "Sor" line keeps the
                    ' designer's checks.
                    If s = "Sort:name" Then
                        mnuSortName.Checked = True
                        mnuSortAddress.Checked = False
                    End If
                ElseIf temp = "Fut" Then
                    ' This is the only INI line that makes the hack and regen menus visible and
                    ' sets LARP.
                    If s = "FutureImperfect" Then
                        LARP = True
                        mnuHack.Visible = True
                        mnuRegen.Visible = True
                    End If
                End If
            Loop
            FileClose(FileNum)
        Catch ex As Exception
            ' Closing here as well means a failed read or parse does not leave the file number
            ' open.
            FileClose(FileNum)
            Debug.Print("Error opening INI file. Err = " & ex.Message & vbCrLf)
        End Try

        ' The three time combos are reset to their first entries while MovingTime is True, and it
        ' is cleared right after.
        MovingTime = True
        cmbHour.SelectedIndex = 0
        cmbMinute.SelectedIndex = 0
        cmbAMPM.SelectedIndex = 0
        MovingTime = False

        ' Showing the form first makes it visible while the macro file loads.
        Me.Show()
        ' Opening holds StartMacroFile only for the duration of this mnuOpen_Click call and is
        ' emptied straight after.
        Opening = StartMacroFile
        mnuOpen_Click(mnuOpen, New System.EventArgs())
        Opening = ""

        ' Clears placeholder text in the name box if loading left it there.
        If cmbName.Text = "Loading Names...." Then cmbName.Text = ""

        picLEDon.Visible = False

        ' Cleared after the file loads, so loading itself never counts as an unsaved change.
        NeedsSaving = False
        mnuSave.Enabled = False 'no need to save, we've just loaded the file


        If gotohack Then mnuHack_Click(mnuHack, New System.EventArgs())
        If gotomedical Then mnuRegen_Click(mnuRegen, New System.EventArgs())

        ' The startup macro runs after this pause, once the ports from the INI file and the macro
        ' file are in place.
        Wait(5000)
        RunMacro("startup", 0, 0, "startup")
        Exit Sub

    End Sub
	
    ''' <summary>
    ''' Only a click in column 2 (status) sends a command. "On" sends Off and any other text sends
    ''' On. cmbAddress is updated first, so the logged name is the clicked device's.
    ''' </summary>
    Private Sub grdDevices_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grdDevices.ClickEvent
        Dim DevAddress As String
        Dim DevNum As Short
        DevAddress = grdDevices.get_TextMatrix(grdDevices.Row, 0)
        DevNum = GetDeviceNumFromAddress(DevAddress)
        If grdDevices.Col = 2 Then
            cmbAddress.Text = DevAddress
            cmbAddress_SelectedIndexChanged(cmbAddress, New System.EventArgs())
            If (grdDevices.Text = "On") Then
                CommandOff(DevNum)
                WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " Off" & vbCrLf, True)
            Else
                CommandOn(DevNum)
                WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " On" & vbCrLf, True)
            End If
        End If
    End Sub
	
    ''' <summary>
    ''' Keeps cmbAddress and its dependent controls matched to whichever row the grid cursor enters.
    ''' </summary>
    Private Sub grdDevices_EnterCell(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdDevices.EnterCell
        Dim daddress As String
        daddress = grdDevices.get_TextMatrix(grdDevices.Row, 0)
        cmbAddress.Text = daddress
        cmbAddress_SelectedIndexChanged(cmbAddress, New System.EventArgs())

    End Sub
	
    ''' <summary>
    ''' Enter on the name column moves focus to the name box. Enter on the status column toggles
    ''' like a click. The logged name comes from cmbAddress, which EnterCell has already set to this
    ''' row.
    ''' </summary>
    Private Sub grdDevices_KeyDownEvent(ByVal sender As System.Object, ByVal e As AxMSFlexGridLib.DMSFlexGridEvents_KeyDownEvent) Handles grdDevices.KeyDownEvent
        Dim DevAddress As String
        Dim DevNum As Short
        DevAddress = grdDevices.get_TextMatrix(grdDevices.Row, 0)
        DevNum = GetDeviceNumFromAddress(DevAddress)

        If e.keyCode = System.Windows.Forms.Keys.Enter Then
            Select Case grdDevices.Col
                Case 1 'Name column
                    cmbName.Focus()
                Case 2 'Status column
                    If (grdDevices.Text = "On") Then
                        CommandOff(DevNum)
                        WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " Off" & vbCrLf, True)
                    Else
                        CommandOn(DevNum)
                        WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " On" & vbCrLf, True)
                    End If
            End Select
        End If
    End Sub
    Private Sub grdDevices_KeyPressEvent(ByVal sender As System.Object, ByVal e As AxMSFlexGridLib.DMSFlexGridEvents_KeyPressEvent) Handles grdDevices.KeyPressEvent
        Dim DevAddress As String
        Dim ans As VB.MsgBoxResult
        Dim DevNum As Short

        DevAddress = grdDevices.get_TextMatrix(grdDevices.Row, 0)
        DevNum = GetDeviceNumFromAddress(DevAddress)

        ' ASCII 127 is Delete, and nothing happens while the list is empty. The device is renamed
        ' and readdressed to "zzzzzzz", so sorting pushes it past every real entry. Lowering
        ' NumDevices then drops it from the counted range.
        If e.keyAscii = 127 And NumDevices > 0 Then
            ans = MsgBox("Are you sure you want to delete this device?", MsgBoxStyle.OkCancel)
            If ans = VB.MsgBoxResult.Ok Then
                Dev(DevNum).Name = "zzzzzzz" 'to flag it for deletion
                Dev(DevNum).Address = "zzzzzzz"
                SortDevices()
                Debug.Print("grdDevices_KeyPressEvent")
                Debug.Print("grdDevices.rows = " & Format(grdDevices.Rows))
                NumDevices = NumDevices - 1
                grdDevices.RemoveItem(1)
                Debug.Print("grdDevices.rows = " & Format(grdDevices.Rows))
                SortDevices()
            End If
        End If
    End Sub

    ''' <summary>
    ''' After a removal the playlist indexes shift, so the whole list box is rebuilt. The playlist
    ''' is zero-based, so entry i - 1 fills line i.
    ''' </summary>
    Private Sub lstPlaylist_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Windows.Forms.Keys.Delete AndAlso lstPlaylist.SelectedIndex >= 0 Then
            AxWindowsMediaPlayer1.currentPlaylist.removeItem(AxWindowsMediaPlayer1.currentPlaylist(lstPlaylist.SelectedIndex))
            lstPlaylist.Items.Clear()
            For i As Short = 1 To AxWindowsMediaPlayer1.currentPlaylist.count
                lstPlaylist.Items.Add(AxWindowsMediaPlayer1.currentPlaylist(i - 1).name)
            Next
        End If
    End Sub
    Public Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        frmAbout.ShowDialog()
    End Sub

    ''' <summary>
    ''' Switches the tiled background image on both panels. Turning it off clears the image but
    ''' keeps the layout setting.
    ''' </summary>
    Public Sub mnuBackground_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuBackground.Click
        If mnuBackground.Checked Then
            mnuBackground.Checked = False
            splDevMac.Panel1.BackgroundImage = Nothing
            splMain.Panel2.BackgroundImage = Nothing
        Else
            mnuBackground.Checked = True
            splDevMac.Panel1.BackgroundImageLayout = ImageLayout.Tile
            splDevMac.Panel1.BackgroundImage = ImageList1.Images(1)
            splMain.Panel2.BackgroundImageLayout = ImageLayout.Tile
            splMain.Panel2.BackgroundImage = ImageList1.Images(1)
        End If
    End Sub

    ''' <summary>
    ''' Any answer other than OK (1) leaves everything unchanged. Names, the name list and all four
    ''' macro slots of each device are cleared, but addresses stay. Grid row i - 1 holds device i's
    ''' name in column 1.
    ''' </summary>
    Public Sub mnuClearAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClearAll.Click
        Dim ans As Short
        Dim i, j As Short

        ans = MsgBox("Are you sure you want to delete all macros and device names?", CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton2, MsgBoxStyle), "Clear Macros")
        If ans <> 1 Then Exit Sub
        mnuSave.Enabled = True
        NeedsSaving = True
        txtMacro.Text = ""
        cmbName.Items.Clear()
        For i = 1 To NumDevices
            Dev(i).Name = ""
            grdDevices.set_TextMatrix(i - 1, 1, "")
            For j = 0 To 3
                DevMacro(i, j) = ""
            Next j
        Next i
    End Sub

    Public Sub mnuClearCM11A_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClearCM11A.Click
        controlcm1.ClearMem()
    End Sub

    ''' <summary>
    ''' Like Clear All, but device names stay. Only the four macro slots of each device are emptied,
    ''' and the form is marked as needing a save.
    ''' </summary>
    Public Sub mnuClearMacros_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuClearMacros.Click
        Dim i, j, ans As Short

        ans = MsgBox("Are you sure you want to delete all macros?", CType(MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation, MsgBoxStyle), "Clear Macros")
        If ans <> 1 Then Exit Sub
        mnuSave.Enabled = True
        NeedsSaving = True
        txtMacro.Text = ""
        For i = 1 To NumDevices
            For j = 0 To 3
                DevMacro(i, j) = ""
            Next j
        Next i
    End Sub
End Class
