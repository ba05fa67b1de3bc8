' Turns commands from the form's buttons and macro controls into device traffic, and moves the
' macro time controls to the next time slot that has a macro. The button handlers resolve the
' address combo to a device number and call CommandOn or CommandOff. Those methods branch on the
' device's Protocol: devices with no protocol only update Dev and the grid, X10 devices go through
' the CM11A control or as 4-byte serial frame pairs, and Insteon devices go to the CommandInsteon
' methods as 8-byte serial frames. Dev is indexed by device number and grid rows are zero-based,
' so row devnum - 1 shows device devnum. The macro handlers look up time and interval macros
' through TimeMacro and have empty bodies when GMA is 1.
Option Strict Off
Option Explicit On
Imports WMPLib
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Moves the time controls to the next slot that has a macro and shows that macro in txtMacro.
    ''' If no slot has a macro, the controls are left as they were.
    ''' </summary>
    Private Sub cmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
#If Not GMA = 1 Then
        Dim Found As Boolean
        Dim NextHour As Short
        Dim StartHour As Short
        Dim StartMinute As Short
        Dim i As Short

        ' Index 0 and 1 are AM and PM. Index 2 selects interval macros, which have no hour.
        If (cmbAMPM.SelectedIndex < 2) Then

            ' Builds a 0–23 hour: hour index 3 with PM (index 1) gives 15.
            StartHour = cmbHour.SelectedIndex + 12 * cmbAMPM.SelectedIndex
            ' Val returns 0 for text that is not numeric, so the search then starts after minute
            ' 0.
            StartMinute = Val(cmbMinute.Text)

            ' first find macro in remaining minutes

            If StartMinute < 59 Then
                For i = StartMinute + 1 To 59
                    ' The Switch pairs turn the 24-hour value back into a 12-hour index and an
                    ' AM/PM index, so hour 15 is looked up as TimeMacro(3, i, 1). An empty result
                    ' means no macro at that slot.
                    If TimeMacro(Interaction.Switch(StartHour > 11, StartHour - 12, True, StartHour), i, Interaction.Switch(StartHour > 11, 1, True, 0)) <> "" Then
                        Found = True
                        cmbMinute.Text = VB6.Format(i, "00")
                        ' Reading back through the combos is valid here because only the minute
                        ' changed, so the hour and AM/PM combos already hold the found slot.
                        txtMacro.Text = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
                        Exit For
                    End If
                Next i
            End If
            If Found Then
                Exit Sub
            End If

            ' then try remaining hours assuming am/pm switch

            If StartHour < 23 Then
                ' Searches every minute of each later hour up to 23 (11 PM) before wrapping.
                For NextHour = StartHour + 1 To 23
                    For i = 0 To 59
                        If TimeMacro(Interaction.Switch(NextHour > 11, NextHour - 12, True, NextHour), i, Interaction.Switch(NextHour > 11, 1, True, 0)) <> "" Then
                            Found = True
                            ' MovingTime is held True only while the minute, hour and AM/PM
                            ' selections are being changed.
                            MovingTime = True
                            cmbMinute.Text = VB6.Format(i, "00")
                            cmbHour.SelectedIndex = Interaction.Switch(NextHour > 11, NextHour - 12, True, NextHour)
                            cmbAMPM.SelectedIndex = Interaction.Switch(NextHour > 11, 1, True, 0)
                            MovingTime = False
                            txtMacro.Text = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
                            Exit For
                        End If
                    Next i
                    If Found Then Exit For
                Next NextHour
            End If
            If Found Then
                Exit Sub
            End If
            ' Wraps past midnight and includes StartHour itself. The current hour is rescanned
            ' from minute 0, so if the starting minute holds the only macro, that same slot is
            ' found again.
            For NextHour = 0 To StartHour
                For i = 0 To 59
                    If TimeMacro(Interaction.Switch(NextHour > 11, NextHour - 12, True, NextHour), i, Interaction.Switch(NextHour > 11, 1, True, 0)) <> "" Then
                        Found = True
                        MovingTime = True
                        cmbMinute.Text = VB6.Format(i, "00")
                        cmbHour.SelectedIndex = Interaction.Switch(NextHour > 11, NextHour - 12, True, NextHour)
                        cmbAMPM.SelectedIndex = Interaction.Switch(NextHour > 11, 1, True, 0)
                        txtMacro.Text = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
                        MovingTime = False
                        Exit For
                    End If
                Next i
                If Found Then
                    Exit For
                End If
            Next NextHour
        Else
            ' Interval search: there is no hour, so only minutes 0–59 are scanned, first after the
            ' current minute and then before it.
            StartMinute = Val(cmbMinute.Text)
            If StartMinute < 59 Then
                For i = StartMinute + 1 To 59
                    ' Interval macros are always looked up with hour 0 and AM/PM index 2, whatever
                    ' the hour combo shows.
                    If TimeMacro(0, i, 2) <> "" Then
                        Found = True
                        cmbMinute.Text = VB6.Format(i, "00")
                        txtMacro.Text = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
                        Exit For
                    End If
                Next i
            End If
            If Found Then
                Exit Sub
            End If
            ' The wrap stops at StartMinute - 1, so the starting minute is not rechecked. If it
            ' holds the only interval macro, the controls stay unchanged.
            If StartMinute > 0 Then
                For i = 0 To StartMinute - 1
                    If TimeMacro(0, i, 2) <> "" Then
                        Found = True
                        cmbMinute.Text = VB6.Format(i, "00")
                        txtMacro.Text = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
                        Exit For
                    End If
                Next i
            End If
        End If
#End If
    End Sub

    Private Sub cmdOff_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOff.Click
        ' The address combo text is resolved to a device number first. The log line names the
        ' device through the same text.
        CommandOff(GetDeviceNumFromAddress(cmbAddress.Text))
        WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " Off" & vbCrLf, True)
    End Sub

    Private Sub cmdOn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOn.Click
        CommandOn(GetDeviceNumFromAddress(cmbAddress.Text))
        WriteEvent(Yellow, "Sent " & GetDeviceNameFromAddress(cmbAddress.Text) & " On" & vbCrLf, True)
    End Sub

    ''' <summary>
    ''' Runs the macro for the selected tab: tab 1 runs the device macro for the chosen address and
    ''' command, tab 2 runs the time or interval macro shown by the combos, and tab 3 runs the free
    ''' text in txtMacro. Any other tab index does nothing.
    ''' </summary>
    Private Sub cmdRunMacro_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRunMacro.Click
#If Not GMA = 1 Then
        Dim Prefix As String
        Dim cmd As String
        Select Case tabMacro.SelectedIndex
            Case 1 'Device Macro
                RunMacro(cmbAddress.Text, cmbCommand.SelectedIndex, 0, "click")

            Case 2 ' Time
                If cmbAMPM.SelectedIndex < 2 Then
                    ' Prefix labels the source of the macro for ParseMacro, built from the
                    ' displayed combo text rather than the indexes.
                    Prefix = "Time " & cmbHour.Text & ":" & cmbMinute.Text & " " & cmbAMPM.Text & ": "
                    cmd = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
                Else
                    Prefix = "Interval " & cmbMinute.Text & ": "
                    cmd = TimeMacro(0, Val(cmbMinute.Text), 2)
                End If
                ParseMacro(cmd, Prefix, 0, "")

            Case 3
                Prefix = "Immediate: "
                cmd = txtMacro.Text
                ParseMacro(cmd, Prefix, 0, "")

        End Select
#End If
    End Sub

    Private Sub cmdSound_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSound.Click
        ' The sound is chosen by device name, not by address.
        PlaySound(GetDeviceNameFromAddress(cmbAddress.Text))
    End Sub

    ''' <summary>
    ''' Switches device devnum on. For no-protocol and X10 devices, Dev and the grid are set to On
    ''' at level 100 before anything is sent. They therefore show On even when no controller
    ''' transmits or when House is 16 or more.
    ''' </summary>
    Public Sub CommandOn(ByVal devnum As Short)
        Dim Message(3) As Byte
        Dim Device As Short
        Dim House As Short
        Debug.Print("CommandOn devnum = " & devnum & " (" & Dev(devnum).Name & " " & Dev(devnum).Address & ")")
        Select Case Dev(devnum).Protocol
            Case Protocol.None
                Dev(devnum).Device_On = True
                Dev(devnum).Level = 100
                grdDevices.set_TextMatrix(devnum - 1, 2, "On")
                grdDevices.set_TextMatrix(devnum - 1, 3, 100)

            Case Protocol.X10

                House = X10HouseNum(Dev(devnum).Address)
                Device = X10DeviceNum(Dev(devnum).Address)
                Dev(devnum).Device_On = True
                Dev(devnum).Level = 100
                grdDevices.set_TextMatrix(devnum - 1, 2, "On")
                grdDevices.set_TextMatrix(devnum - 1, 3, 100)
                ' Only house numbers 0–15 are transmitted. The letter is Chr(House + Asc("A")), so
                ' house 0 is A and house 15 is P.
                If House < 16 Then
                    Select Case Controller
                        Case Controllers.CM11A
                            picLEDtransmitOn.Visible = True
                            picLEDtransmitOn.Refresh()
                            ' The third argument is the function code. It is 2 here, 3 in
                            ' CommandOff, and 5 and 4 (with a level) in CommandBright and
                            ' CommandDim.
                            controlcm1.Exec(Chr(House + Asc("A")), VB6.Format(Device, ""), 2)
                            Wait(10)
                            picLEDtransmitOn.Visible = False
                        Case Controllers.PowerLinc
                            picLEDtransmitOn.Visible = True
                            picLEDtransmitOn.Refresh()
                            Debug.WriteLine("CommandOn for PLM")

                            ' Sends two frames 500 ms apart. The first selects the unit, using the
                            ' house code plus the device code with a last byte of 0. The second
                            ' carries the function for the whole house, using the house code plus
                            ' 2 with a last byte of &H80. PLM_X10_House is indexed with House + 1,
                            ' so house 0 uses entry 1.
                            Message(0) = STX
                            Message(1) = &H63
                            Message(2) = PLM_X10_House(House + 1) + PLM_X10_Device(Device)
                            Message(3) = &H0
                            SerialPLM.Write(Message, 0, 4)
                            Wait(500)
                            Message(0) = STX
                            Message(1) = &H63
                            Message(2) = PLM_X10_House(House + 1) + 2
                            Message(3) = &H80
                            SerialPLM.Write(Message, 0, 4)
                            picLEDtransmitOn.Visible = False
                            Wait(500)
                        ' Controllers other than CM11A and PowerLinc send nothing; the stored
                        ' state is already On.
                        Case Else
                            Debug.WriteLine("CommandOn: no controller")
                    End Select
                End If

            ' Insteon devices are only sent the command. Dev and the grid are not changed on this
            ' path.
            Case Protocol.Insteon1, Protocol.Insteon1x2, Protocol.Insteon2
                CommandInsteonOn(Dev(devnum).Address)
        End Select

    End Sub

    ''' <summary>
    ''' Mirrors CommandOn with level 0, the grid text "Off", CM11A code 3 and PowerLinc function
    ''' value 3. There is no Case Else, so other controllers skip silently.
    ''' </summary>
    Public Sub CommandOff(ByVal devnum As Short)
        Dim Message(3) As Byte
        Dim Device As Short
        Dim House As Short
        Debug.Print("CommandOff devnum = " & devnum & " (" & Dev(devnum).Name & " " & Dev(devnum).Address & ")")
        Select Case Dev(devnum).Protocol
            Case Protocol.None
                Dev(devnum).Device_On = False
                Dev(devnum).Level = 0
                grdDevices.set_TextMatrix(devnum - 1, 2, "Off")
                grdDevices.set_TextMatrix(devnum - 1, 3, 0)
            Case Protocol.X10
                House = X10HouseNum(Dev(devnum).Address)
                Device = X10DeviceNum(Dev(devnum).Address)
                Dev(devnum).Device_On = False
                Dev(devnum).Level = 0
                grdDevices.set_TextMatrix(devnum - 1, 2, "Off")
                grdDevices.set_TextMatrix(devnum - 1, 3, 0)
                If House < 16 Then
                    Select Case Controller
                        Case Controllers.CM11A
                            picLEDtransmitOn.Visible = True
                            picLEDtransmitOn.Refresh()
                            controlcm1.Exec(Chr(House + Asc("A")), VB6.Format(Device, ""), 3)
                            Wait(10)
                            picLEDtransmitOn.Visible = False
                        Case Controllers.PowerLinc
                            picLEDtransmitOn.Visible = True
                            picLEDtransmitOn.Refresh()
                            Debug.WriteLine("CommandOff for PLM")

                            Message(0) = STX
                            Message(1) = &H63
                            Message(2) = PLM_X10_House(House + 1) + PLM_X10_Device(Device)
                            Message(3) = &H0
                            SerialPLM.Write(Message, 0, 4)
                            Wait(500)
                            Message(0) = STX
                            Message(1) = &H63
                            Message(2) = PLM_X10_House(House + 1) + 3
                            Message(3) = &H80
                            SerialPLM.Write(Message, 0, 4)
                            picLEDtransmitOn.Visible = False
                            Wait(500)
                    End Select
                End If

            Case Protocol.Insteon1, Protocol.Insteon1x2, Protocol.Insteon2
                CommandInsteonOff(Dev(devnum).Address)
        End Select
    End Sub

    ''' <summary>
    ''' Raises device devnum's brightness by Level percentage points, capping the stored level at
    ''' 100.
    ''' </summary>
    Public Sub CommandBright(ByVal devnum As Short, ByVal Level As Short)
        Dim Message(3) As Byte
        Dim Device As Short
        Dim House As Short
        Dim i As Short
        Select Case Dev(devnum).Protocol
            Case Protocol.None
                Dev(devnum).Device_On = True
                ' A stored level of 40 plus a step of 30 gives 70. A level of 90 plus 30 is capped
                ' to 100.
                Dev(devnum).Level = Dev(devnum).Level + Level
                If Dev(devnum).Level > 100 Then
                    Dev(devnum).Level = 100
                End If
                grdDevices.set_TextMatrix(devnum - 1, 2, "On")
                grdDevices.set_TextMatrix(devnum - 1, 3, Dev(devnum).Level)

            Case Protocol.X10

                House = X10HouseNum(Dev(devnum).Address)
                Device = X10DeviceNum(Dev(devnum).Address)
                ' A device that is off is treated as a full step: Level becomes 100, the stored
                ' level ends at 100, and the full step of 100 is transmitted.
                If Not Dev(devnum).Device_On Then
                    Level = 100
                End If
                Dev(devnum).Device_On = True
                Dev(devnum).Level = Dev(devnum).Level + Level
                If Dev(devnum).Level > 100 Then
                    Dev(devnum).Level = 100
                End If
                grdDevices.set_TextMatrix(devnum - 1, 2, "On")
                grdDevices.set_TextMatrix(devnum - 1, 3, Dev(devnum).Level)

                If House < 16 Then
                    Select Case Controller
                        Case Controllers.CM11A
                            picLEDtransmitOn.Visible = True
                            picLEDtransmitOn.Refresh()
                            controlcm1.Exec(Chr(House + Asc("A")), VB6.Format(Device, ""), 5, Level, 0, 0)
                            Wait(10)
                            picLEDtransmitOn.Visible = False
                        Case Controllers.PowerLinc
                            picLEDtransmitOn.Visible = True
                            picLEDtransmitOn.Refresh()
                            Debug.WriteLine("CommandOn for PLM")

                            Message(0) = STX
                            Message(1) = &H63
                            Message(2) = PLM_X10_House(House + 1) + PLM_X10_Device(Device)
                            Message(3) = &H0
                            SerialPLM.Write(Message, 0, 4)
                            ' One bright frame is sent per step of Int(Level * 0.22), each after a
                            ' 500 ms wait. A step of 30 gives Int(6.6) = 6 frames and a step of
                            ' 100 gives 22. A step below 5 gives 0 frames, so only the address
                            ' frame goes out.
                            For i = 1 To Int(Level * 0.22)
                                Wait(500)
                                Message(0) = STX
                                Message(1) = &H63
                                Message(2) = PLM_X10_House(House + 1) + 5
                                Message(3) = &H80
                                SerialPLM.Write(Message, 0, 4)
                            Next
                            picLEDtransmitOn.Visible = False
                            Wait(500)
                    End Select
                End If

            Case Protocol.Insteon1, Protocol.Insteon1x2, Protocol.Insteon2
                ' Level is ByVal here, so CommandInsteonBright's ByRef change only alters this
                ' local copy. The X10 rule that raises an off device to 100 does not apply on this
                ' path.
                CommandInsteonBright(Dev(devnum).Address, Level)
        End Select
    End Sub

    ''' <summary>
    ''' Lowers device devnum's brightness by Level percentage points, clamping the stored level at
    ''' 0.
    ''' </summary>
    Public Sub CommandDim(ByVal devnum As Short, ByVal Level As Short)
        Dim Message(3) As Byte
        Dim Device As Short
        Dim House As Short
        Dim i As Short
        Select Case Dev(devnum).Protocol
            Case Protocol.None
                Dev(devnum).Device_On = True
                Dev(devnum).Level = Dev(devnum).Level - Level
                ' In the no-protocol case the device turns Off when the level reaches 0 or below.
                ' For example, 30 - 50 gives -20, which is stored as 0 and shown Off.
                If Dev(devnum).Level <= 0 Then
                    Dev(devnum).Level = 0
                    Dev(devnum).Device_On = False
                    grdDevices.set_TextMatrix(devnum - 1, 2, "Off")
                Else
                    grdDevices.set_TextMatrix(devnum - 1, 2, "On")
                End If
                grdDevices.set_TextMatrix(devnum - 1, 3, Dev(devnum).Level)

            Case Protocol.X10

                House = X10HouseNum(Dev(devnum).Address)
                Device = X10DeviceNum(Dev(devnum).Address)
                ' As in CommandBright, an off device gets a full step of 100, so its stored level
                ' ends at 0.
                If Not Dev(devnum).Device_On Then
                    Level = 100
                End If
                Dev(devnum).Device_On = True
                Dev(devnum).Level = Dev(devnum).Level - Level
                ' The X10 level is clamped at 0 but the status stays On, unlike the no-protocol
                ' case.
                If Dev(devnum).Level < 0 Then
                    Dev(devnum).Level = 0
                End If
                grdDevices.set_TextMatrix(devnum - 1, 2, "On")
                grdDevices.set_TextMatrix(devnum - 1, 3, Dev(devnum).Level)

                If House < 16 Then
                    Select Case Controller
                        Case Controllers.CM11A
                            picLEDtransmitOn.Visible = True
                            picLEDtransmitOn.Refresh()
                            controlcm1.Exec(Chr(House + Asc("A")), VB6.Format(Device, ""), 4, Level, 0, 0)
                            Wait(10)
                            picLEDtransmitOn.Visible = False
                        Case Controllers.PowerLinc
                            picLEDtransmitOn.Visible = True
                            picLEDtransmitOn.Refresh()
                            Debug.WriteLine("CommandOn for PLM")

                            Message(0) = STX
                            Message(1) = &H63
                            Message(2) = PLM_X10_House(House + 1) + PLM_X10_Device(Device)
                            Message(3) = &H0
                            SerialPLM.Write(Message, 0, 4)
                            ' Uses the same Int(Level * 0.22) step count as CommandBright, but
                            ' each pass waits 500 ms both before and after its frame. A step of 50
                            ' therefore sends 11 frames over about 11 seconds.
                            For i = 1 To Int(Level * 0.22)
                                Wait(500)
                                Message(0) = STX
                                Message(1) = &H63
                                Message(2) = PLM_X10_House(House + 1) + 4
                                Message(3) = &H80
                                SerialPLM.Write(Message, 0, 4)
                                picLEDtransmitOn.Visible = False
                                Wait(500)
                            Next
                            picLEDtransmitOn.Visible = False
                    End Select
                End If

            Case Protocol.Insteon1, Protocol.Insteon1x2, Protocol.Insteon2
                CommandInsteonDim(Dev(devnum).Address, Level)
        End Select

    End Sub

    ''' <summary>
    ''' Sends an on command to an Insteon address written as three dot-separated hex bytes.
    ''' Addresses shorter than 8 characters (the length of 1A.2B.3C) are ignored. Fast selects
    ''' CMD_ON_FAST instead of CMD_ON.
    ''' </summary>
    Public Sub CommandInsteonOn(ByRef Address As String, Optional ByVal Fast As Boolean = False)
        Dim s As String
        Dim Message(7) As Byte

        If Len(Address) < 8 Then
            Exit Sub
        End If

        Debug.Print("CommandInsteonOn address = " & Address)
        ' Only Controllers.PowerLinc sends anything here, and any other controller does nothing.
        ' Neither Dev nor the grid is updated by this method.
        Select Case Controller
            Case Controllers.PowerLinc
                picLEDtransmitOn.Visible = True
                picLEDtransmitOn.Refresh()

                Message(0) = STX : Message(1) = &H62
                ' Dots become spaces so that NextWord can take the byte fields, each parsed as
                ' base 16: 1A.2B.3C gives &H1A, &H2B and &H3C. Text that is not hex makes
                ' Convert.ToInt32 throw, and a value above 255 cannot be stored in a Byte.
                s = Replace(Address, ".", " ")
                Message(2) = Convert.ToInt32(NextWord(s), 16)
                Message(3) = Convert.ToInt32(NextWord(s), 16)
                Message(4) = Convert.ToInt32(NextWord(s), 16)
                ' The flag byte &HF is fixed for every command sent from this file.
                Message(5) = &HF

                If Fast Then
                    Message(6) = CMD_ON_FAST
                Else
                    Message(6) = CMD_ON
                End If

                ' The last byte &HFF asks for full level with the on command.
                Message(7) = &HFF

                SerialPLM.Write(Message, 0, 8)
                ' The 200 ms pause keeps the transmit LED visible and spaces out back-to-back
                ' writes.
                Wait(200)
                picLEDtransmitOn.Visible = False
        End Select
    End Sub

    ''' <summary>
    ''' Mirrors CommandInsteonOn, but sends CMD_OFF or CMD_OFF_FAST with a last byte of 0.
    ''' </summary>
    Public Sub CommandInsteonOff(ByRef Address As String, Optional ByVal Fast As Boolean = False)
        Dim s As String
        Dim Message(7) As Byte

        If Len(Address) < 8 Then
            Exit Sub
        End If
        Debug.Print("CommandInsteonOff address = " & Address)
        Select Case Controller
            Case Controllers.PowerLinc

                picLEDtransmitOn.Visible = True
                picLEDtransmitOn.Refresh()
                Message(0) = STX : Message(1) = &H62
                s = Replace(Address, ".", " ")
                Message(2) = Convert.ToInt32(NextWord(s), 16)
                Message(3) = Convert.ToInt32(NextWord(s), 16)
                Message(4) = Convert.ToInt32(NextWord(s), 16)
                Message(5) = &HF

                If Fast Then
                    Message(6) = CMD_OFF_FAST
                Else
                    Message(6) = CMD_OFF
                End If

                Message(7) = &H0

                SerialPLM.Write(Message, 0, 8)
                Wait(200)
                picLEDtransmitOn.Visible = False
        End Select
    End Sub

    Public Sub CommandInsteonBright(ByRef Address As String, ByRef Level As Short)
        Dim s As String
        Dim Message(7) As Byte
        Dim Devnum As Short

        ' Devnum 0 means the address matched no device, so nothing is sent.
        Devnum = GetDeviceNumFromAddress(Address)
        If Devnum = 0 Then
            Exit Sub
        End If

        ' Turns the relative step into an absolute target capped at 100: a current level of 40
        ' plus a step of 30 gives 70. Because Level is ByRef, the caller's variable receives the
        ' new value. Dev itself is not updated here.
        Level = Level + Dev(Devnum).Level
        If Level > 100 Then
            Level = 100
        End If

        ' Scales the percentage to the 0–255 range of the last byte. A level of 100 becomes 255,
        ' and 70 becomes about 178 after conversion to Short.
        Level = Level * 2.55
        If Level > 255 Then
            Level = 255
        End If

        Select Case Controller
            Case Controllers.PowerLinc
                picLEDtransmitOn.Visible = True
                picLEDtransmitOn.Refresh()

                Message(0) = STX : Message(1) = &H62
                s = Replace(Address, ".", " ")
                Message(2) = Convert.ToInt32(NextWord(s), 16)
                Message(3) = Convert.ToInt32(NextWord(s), 16)
                Message(4) = Convert.ToInt32(NextWord(s), 16)
                Message(5) = &HF
                ' The bright command is sent as an on command whose last byte carries the computed
                ' level instead of &HFF.
                Message(6) = CMD_ON

                Message(7) = Level

                SerialPLM.Write(Message, 0, 8)
                Wait(200)
                picLEDtransmitOn.Visible = False
        End Select
    End Sub

End Class
