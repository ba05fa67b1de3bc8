' Parses modem traffic from the shared receive ring, handling one message per call to PLM. Each
' call skips stray bytes until it finds an STX and counts how many bytes have arrived after it. It
' then dispatches on the command byte. Most handlers wait until the whole message is present, move
' RxStart past it, and only then read its fields. Standard messages update the Dev table, the
' grid, the event log, sounds and macros. Extended messages fill in device details and the
' Dev_Link table. Link-table replies chain through SerialPLM writes, so PLM_Links changes as the
' &H69, &H6A and &H57 replies arrive in turn.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Decodes one modem message from the receive ring RxBuffer per call. RxStart is the position just
    ''' before the next unread byte and RxLastWrite is the last byte written, so the two are equal
    ''' when nothing waits. Positions above 1000 have 1000 subtracted, so they run 1 to 1000. A
    ''' message is consumed only once all its bytes are in, by moving RxStart past its last byte.
    ''' Until then the sub returns and the same STX is parsed again on the next call. Bytes after
    ''' the handled message wait for the next call.
    ''' </summary>
    Public Sub PLM()
        'decodes, displays, and takes action to PLM or CM11A messages

        Const PH_Address As Short = 2 'pointing to highest byte of address
        ' Offsets are counted from the STX at ptr, so offset 1 is the command byte and the fields
        ' of a standard message start at offset 2. The source address is read high to low: a
        ' source 1A.2B.3C has &H1A at ptr + 2, &H2B at ptr + 3 and &H3C at ptr + 4.
        Const PM_Address As Short = 3 'pointing to middle byte of address
        Const PL_Address As Short = 4 'pointing to lowest byte of address

        ' The three target bytes are not always an address. A set-button broadcast carries DevCat,
        ' SubCat and firmware in them, and a group broadcast carries the group number in the
        ' lowest one, as the branches below read them.
        Const PHt_Address As Short = 5 'pointing to highest byte of target address
        Const PMt_Address As Short = 6 'pointing to middle byte of target address
        Const PLt_Address As Short = 7 'pointing to lowest byte of target address

        ' Flags, cmd1 and cmd2 follow the two addresses. Cmd2 at offset 10 is the last byte of a
        ' standard message, which is why the &H50 case waits for ptr + 10.
        Const PFlags As Short = 8 'pointing to message flags
        Const PCmd1 As Short = 9 'pointing to command
        Const PCmd2 As Short = 10 'pointing to command 2 or other value

        ' Extended messages put fourteen user data bytes after cmd2, D1 at offset 11 through D14
        ' at offset 24. That is why the &H51 case waits for ptr + 24 and the display loops run
        ' from 11 to 24.
        Const PUserData1 As Short = 11 'pointing to user data1
        Const PUserData2 As Short = 12
        Const PUserData3 As Short = 13
        Const PUserData4 As Short = 14
        Const PUserData5 As Short = 15
        Const PUserData6 As Short = 16
        Const PUserData7 As Short = 17 'pointing to user data 7
        Const PUserData8 As Short = 18
        Const PUserData9 As Short = 19
        Const PUserData10 As Short = 20
        Const PUserData11 As Short = 21
        Const PUserData12 As Short = 22
        Const PUserData13 As Short = 23 'pointing to user data 13
        Const PUserData14 As Short = 24

        ' In the X10 echo and receive messages, the raw X10 byte sits at offset 2, the same place
        ' as the source address high byte in Insteon messages. The X10 flag byte follows at
        ' PX10House + 1.
        Const PX10House As Short = 2 'point to house code byte

        Dim cmd1 As Byte 'Cmd1 data byte
        Dim cmd2 As Byte 'Cmd2 data byte
        ' Compared by each handler with the offset of its message's last byte, so a handler runs
        ' only once that byte has arrived.
        Dim num_bytes As Short 'number of bytes available for processing
        Dim ptr As Short 'points to the beginning of the PLM message to be processed
        ' Holds the wrapped end position that becomes RxStart. After RxStart is set, the display
        ' loops reuse it as a loop counter.
        Dim ptr_t As Short 'points to next beginning of an unprocessed PLM message
        ' Outgoing frame for SerialPLM. Indexes 0 to 8 exist, but the writes below send only the
        ' first 8 bytes, or the first 2 for the next-record request.
        Dim myword(8) As Byte 'used to send commands to the PLM

        Dim flags As Byte

        ' Both addresses are built as dotted hex such as 1A.2B.3C, the same form as PLM_Address
        ' and cmbAddress.Text, so plain string equality matches them.
        Dim sourceaddress As String
        Dim targetaddress As String
        Dim IsShownDevice As Boolean

        ' Index into Dev returned by GetDeviceNumFromAddress. The checks below treat 0 as no
        ' matching device, and grid rows use devnum - 1.
        Dim devnum, groupcount As Short
        Dim devcat As Byte
        Dim subcat, firmware As Byte

        Dim msg As String
        ' Holds the trailing ACK/NAK byte of echo messages so it can be compared with both ACK and
        ' NAK.
        Dim ack_nak As Byte

        'Insteon
        Dim groupx As Short
        ' Address of the linked device in the &H53 and &H57 replies, used to add it to Dev when it
        ' is not already listed.
        Dim deviceaddress As String
        'X10
        Dim house As Byte
        ' For unit messages this is the converted unit number. For command messages it is the low
        ' nibble plus one, used as an index into Commands.
        Dim x10device As Byte
        Dim x10address As String
        ' The X10 flag byte: 0 marks a unit message, and &H3F or &H80 mark a command message.
        Dim cmd As Byte

        ' With nothing unread the sub returns before the LED or the event writer are touched.
        If RxStart = RxLastWrite Then Exit Sub

        ' The receive LED stays on while a message is decoded. The end of the sub turns it off,
        ' and it is also turned off earlier before macros run or X10 input is passed on.
        picLEDon.Visible = True
        picLEDon.Refresh()
        ' Output is held back with WriteNoRefresh while the message is written out. WriteRefresh
        ' runs at the end of the sub, and also inside the direct and group path before frmHack
        ' logging.
        WriteNoRefresh()

        ' Drops bytes that cannot start a message, one per pass, wrapping RxStart from 1001 back
        ' to 1. The loop stops on an STX, on an empty ring, or when only one unread byte is left.
        ' Example: RxStart 40, RxLastWrite 43, bytes 41 = &H00 and 42 = STX: one pass drops byte
        ' 41 and the loop stops with RxStart 41.
        Do Until (RxBuffer(RxStart + 1) = STX Or RxStart = RxLastWrite Or RxStart + 1 = RxLastWrite)
            Debug.WriteLine("PLM unrecognized byte " & GetHex(RxBuffer(RxStart + 1), 2))
            RxStart = RxStart + 1
            If RxStart > 1000 Then RxStart = RxStart - 1000
        Loop

        'if there's no STX then this is not a new command or it's not here yet
        ptr = RxStart + 1
        ' The scan can stop on a non-STX byte when it is the only unread one. It then stays unread
        ' until a later call, when more bytes have arrived.
        If RxBuffer(ptr) <> STX Then Exit Sub

        'proceed with next byte being looked at
        If RxStart <= RxLastWrite Then
            ' num_bytes counts the bytes after the STX. A message whose last byte sits at ptr + N
            ' is complete once num_bytes >= N. Example: RxStart 10, ptr 11 and RxLastWrite 21 give
            ' 10, which is enough for a standard message ending at ptr + 10.
            num_bytes = RxLastWrite - ptr
        Else
            ' Wrapped case: RxStart 995, ptr 996 and RxLastWrite 6 give 1000 + 6 - 996 = 10.
            num_bytes = 1000 + RxLastWrite - ptr
        End If

        'if there are fewer than two characters available,
        'get out now until more characters come in
        If num_bytes < 1 Then Exit Sub

        ' The command byte after STX selects the message layout. Each case sets ptr_t to ptr plus
        ' the offset of the message's last byte and wraps it like RxStart.
        Select Case RxBuffer(ptr + 1)

            ' The IM info reply is nine bytes: STX, &H60, three ID bytes, category, subcategory,
            ' firmware, then ACK/NAK at ptr + 8.
            Case &H60 'IM Info
                ptr_t = ptr + 8
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 8 Then
                    ' In every handler, RxStart moves before any output is written. Nothing later
                    ' in the case can then cause the same message to be parsed again.
                    RxStart = ptr_t
                    WriteEvent(COLOR_Label, "PLM response to Get IM Info: PLM ID: ")
                    ' PLM_Address keeps the modem ID in dotted form. Later messages compare their
                    ' source and target addresses with it to recognise traffic from or to the
                    ' modem itself.
                    PLM_Address = GetHex(RxBuffer(ptr + 2), 2) & "." & GetHex(RxBuffer(ptr + 3), 2) & "." & GetHex(RxBuffer(ptr + 4), 2)
                    WriteEvent(COLOR_AllText, PLM_Address)
                    WriteEvent(COLOR_Label, " Device Category: ")
                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 5), 2))
                    WriteEvent(COLOR_Label, " Subcategory: ")
                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 6), 2))
                    WriteEvent(COLOR_Label, " Firmware: ")
                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 7), 2))
                    WriteEvent(COLOR_Label, " ACK/NAK: ")
                    ' Only an exact ACK is printed in the normal color. Any other byte in that
                    ' position is printed in the NAK color.
                    If RxBuffer(ptr + 8) = ACK Then
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 8), 2) & vbCrLf)
                    Else
                        WriteEvent(COLOR_NAK, GetHex(RxBuffer(ptr + 8), 2) & vbCrLf)
                    End If
                    ' The first IM info reply switches Controller to PowerLinc, turns off the
                    ' CM11A menus and turns on the PLM menus. Later replies find Controller
                    ' already set, so the status line and menu changes are not repeated.
                    If Controller <> Controllers.PowerLinc Then
                        Controller = Controllers.PowerLinc
                        mnuInitializeCM11A.Enabled = False
                        mnuClearCM11A.Enabled = False
                        WriteEvent(COLOR_STATUS, "SmartHome PLM connected at " & PLM_Address & vbCrLf)
                        mnuSortAddress.Enabled = True
                        mnuSortName.Enabled = True
                        mnuShowDetail.Enabled = True
                        mnuFindInsteon.Enabled = True
                        mnuLinkPLM.Enabled = True
                        mnuLinkPLMCancel.Enabled = True
                        mnuEditPLMLinks.Enabled = True

                    End If
                End If

            ' The message is 11 bytes: STX, command, source (offsets 2-4), target
            ' (5-7), flags, cmd1 and cmd2. The last byte is at ptr + 10.
            Case &H50 'Std Len msg received pos 0
                ptr_t = ptr + 10
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                ' Until ten bytes follow the STX, nothing is consumed and the same STX is parsed
                ' again on the next call.
                If num_bytes >= 10 Then
                    RxStart = ptr_t
                    sourceaddress = GetHex(RxBuffer(ptr + PH_Address), 2) & "." & GetHex(RxBuffer(ptr + PM_Address), 2) & "." & GetHex(RxBuffer(ptr + PL_Address), 2)
                    targetaddress = GetHex(RxBuffer(ptr + PHt_Address), 2) & "." & GetHex(RxBuffer(ptr + PMt_Address), 2) & "." & GetHex(RxBuffer(ptr + PLt_Address), 2)
                    ' Flags keep all eight bits here. The branches below mask them with &HE0 for
                    ' the message type and test &H40 and &H80 on their own.
                    flags = RxBuffer(ptr + PFlags)
                    cmd1 = RxBuffer(ptr + PCmd1)
                    cmd2 = RxBuffer(ptr + PCmd2)
                    ' A source that is neither in Dev nor the modem itself gets no display or
                    ' state change. The message is still consumed, because RxStart was already
                    ' moved past it.
                    If GetDeviceNumFromAddress(sourceaddress) = 0 And sourceaddress <> PLM_Address Then
                        'skip the rest - we got a message from an unrecognized device that's not linked
                        'or might be a dup message
                    Else

                        ' Only the device shown in cmbAddress has its detail view refreshed.
                        If sourceaddress = cmbAddress.Text Then
                            IsShownDevice = True
                        Else
                            IsShownDevice = False
                        End If

                        ' The detailed dump of every standard message appears only while
                        ' mnuShowDetail is checked. Status lines further down are written either
                        ' way.
                        If mnuShowDetail.Checked Then
                            WriteEvent(COLOR_Label, "PLM: Insteon Received: From: ")
                            WriteEvent(COLOR_AllText, sourceaddress & " (" & GetDeviceNameFromAddress(sourceaddress) & ")")
                            WriteEvent(COLOR_Label, " To: ")
                            WriteEvent(COLOR_AllText, targetaddress)
                            If targetaddress = PLM_Address Then
                                WriteEvent(COLOR_AllText, " (PLM)")
                            Else
                                WriteEvent(COLOR_AllText, " (" & GetDeviceNameFromAddress(targetaddress) & ")")
                            End If
                            WriteEvent(COLOR_Label, " Flags: ")
                            WriteEvent(COLOR_AllText, GetHex(flags, 2))
                            ' Masking with &HE0 keeps the top three flag bits, and the result is
                            ' matched against the FLAG_ constants. A masked value that matches
                            ' none of them prints no label, but the hex flags have already been
                            ' shown.
                            Select Case flags And &HE0
                                Case FLAG_DIRECT
                                    WriteEvent(COLOR_AllText, " (direct) ")
                                Case FLAG_ACK
                                    WriteEvent(COLOR_AllText, " (ACK direct) ")
                                Case FLAG_GROUPCLEANUP
                                    WriteEvent(COLOR_AllText, " (Group cleanup direct) ")
                                Case FLAG_ACKGROUPCLEANUP
                                    WriteEvent(COLOR_AllText, " (ACK Group cleanup direct) ")
                                Case FLAG_BROADCAST
                                    WriteEvent(COLOR_AllText, " (Broadcast) ")
                                Case FLAG_NAK
                                    WriteEvent(COLOR_NAK, " (NAK direct) ")
                                Case FLAG_GROUPBROADCAST
                                    WriteEvent(COLOR_AllText, " (Group broadcast) ")
                                Case FLAG_NAKGROUPCLEANUP
                                    WriteEvent(COLOR_NAK, " (NAK Group cleanup direct) ")
                            End Select

                            WriteEvent(COLOR_Label, " Command1: ")
                            ' CommandsInsteon is indexed by the raw cmd1 byte, so every value from
                            ' 0 to 255 looks up a name.
                            WriteEvent(COLOR_AllText, GetHex(cmd1, 2) & " (" & CommandsInsteon(cmd1) & ")")

                            WriteEvent(COLOR_Label, " Command2: ")
                            WriteEvent(COLOR_AllText, GetHex(cmd2, 2) & vbCrLf)
                        End If


                        ' Dev is indexed from 1 and grid rows from 0, hence devnum - 1 in the grid
                        ' calls below.
                        devnum = GetDeviceNumFromAddress(sourceaddress)


                        ' The engine version reply is handled before the general state update and
                        ' does not stop it. The same message still passes through the on/off
                        ' handling and the flag dispatch below.
                        Select Case cmd1
                            Case &HD 'Insteon engine version response
                                WriteEvent(COLOR_Label, "Device ")
                                WriteEvent(COLOR_AllText, sourceaddress & " (" & GetDeviceNameFromAddress(sourceaddress) & ")")
                                WriteEvent(COLOR_Label, " using Insteon Engine ")
                                'control byte for Insteon engine
                                'hex 00 for version i1 device
                                'hex 01 for version I2 device
                                'hex 02 for I2Cs device
                                'hex ff - no answer (unless device already responded to hails)
                                Select Case cmd2
                                    ' Protocol is changed only for the four listed answers. A
                                    ' nonstandard cmd2 is printed and leaves the stored protocol
                                    ' as it was.
                                    Case 0
                                        WriteEvent(COLOR_AllText, "i1" & vbCrLf)
                                        Dev(devnum).Protocol = Protocol.Insteon1

                                    Case 1
                                        WriteEvent(COLOR_AllText, "i2" & vbCrLf)
                                        Dev(devnum).Protocol = Protocol.Insteon1x2

                                    Case 2
                                        WriteEvent(COLOR_AllText, "i2cs" & vbCrLf)
                                        Dev(devnum).Protocol = Protocol.Insteon2

                                    Case &HFF
                                        WriteEvent(COLOR_AllText, "no answer (probably i2cs device not linked to the PLM)" & vbCrLf)
                                        'assume this is an i2cs device
                                        Dev(devnum).Protocol = Protocol.Insteon2

                                    Case Else
                                        WriteEvent(COLOR_AllText, "(nonstandard response: " & GetHex(cmd2, 2) & ")" & vbCrLf)
                                End Select
                                ' Only the device shown in the detail panel has its detail view
                                ' refreshed. Other devices change only in Dev.
                                If IsShownDevice Then UpdateDeviceDetails(devnum)

                        End Select

                        'process command to device
                        msg = Dev(devnum).Name
                        ' From here msg holds the name, or the address when the name is blank. It
                        ' labels the log lines and selects the sound and macros, until the
                        ' stop-manual-change branch reuses it.
                        If msg = "" Then msg = Dev(devnum).Address

                        ' The on/off state is updated unless flags contain every bit of both
                        ' FLAG_ACK and FLAG_NAK. Messages that pass go on to the level rules
                        ' below, and then the grid is rewritten.
                        If (flags And (FLAG_ACK Or FLAG_NAK)) <> (FLAG_ACK Or FLAG_NAK) Then

                            Select Case cmd1

                                ' When flag bit &H40 is set, the level is taken as full. Otherwise
                                ' cmd2 is scaled from 0-255 to percent: cmd2 &HFF gives 100 and
                                ' &H80 gives about 50.
                                Case CMD_ON_FAST, CMD_ON
                                    Dev(devnum).Device_On = True
                                    If (flags And &H40) = &H40 Then
                                        Dev(devnum).Level = 100
                                    Else
                                        Dev(devnum).Level = cmd2 / 2.55
                                    End If

                                ' Forcing the low nibble to &HF keeps only the high nibble of cmd2
                                ' as the level. Example: cmd2 &HA0 becomes &HAF, which is 175, and
                                ' 175 / 2.55 is about 68.6.
                                Case CMD_ONATRATE

                                    Dev(devnum).Device_On = True
                                    If (flags And &H40) = &H40 Then
                                        Dev(devnum).Level = 100
                                    Else
                                        Dev(devnum).Level = (cmd2 Or &HF) / 2.55
                                    End If

                                ' Every off variant sets the level to 0, whatever cmd2 holds.
                                Case CMD_OFF_FAST, CMD_OFF, CMD_OFFATRATE
                                    Dev(devnum).Device_On = False
                                    Dev(devnum).Level = 0

                                ' Each bright step adds 3 and caps at 100. Example: 98 + 3 = 101,
                                ' which is stored as 100.
                                Case CMD_BRIGHT 'bright continue

                                    Dev(devnum).Device_On = True
                                    Dev(devnum).Level = Dev(devnum).Level + 3
                                    If Dev(devnum).Level > 100 Then
                                        Dev(devnum).Level = 100
                                    End If

                                ' Each dim step takes 3, with a floor of 0, and the device counts
                                ' as off only at 0. Example: a level of 2 becomes -1, is raised to
                                ' 0, and Device_On turns False.
                                Case CMD_DIM 'dim continue

                                    Dev(devnum).Level = Dev(devnum).Level - 3
                                    If Dev(devnum).Level < 0 Then
                                        Dev(devnum).Level = 0
                                    End If
                                    If Dev(devnum).Level = 0 Then
                                        Dev(devnum).Device_On = False
                                    End If

                            End Select

                            ' While a status check is pending, an ACK overrides the level worked
                            ' out above with cmd2 scaled to percent. Example: cmd2 &H80 gives
                            ' about 50 and On, while cmd2 0 gives 0 and Off.
                            If (flags And &HE0) = FLAG_ACK Then
                                If Dev(devnum).Checking Then
                                    'if link dump is active then don't assume device is off when
                                    'it's actually on
                                    Dev(devnum).Level = cmd2 / 2.55
                                    If Dev(devnum).Level > 0 Then
                                        Dev(devnum).Device_On = True
                                    Else
                                        Dev(devnum).Device_On = False
                                    End If
                                End If
                            End If

                            ' Grid rows start at 0 while Dev starts at 1, hence devnum - 1. Column
                            ' 2 holds On/Off, column 3 the level, and column 4 the device type
                            ' written further down.
                            If Dev(devnum).Device_On Then
                                grdDevices.set_TextMatrix(devnum - 1, 2, "On")
                            Else
                                grdDevices.set_TextMatrix(devnum - 1, 2, "Off")
                            End If

                            grdDevices.set_TextMatrix(devnum - 1, 3, VB6.Format(Dev(devnum).Level))

                        End If
                        ' The first message that arrives while Checking is set is taken as the
                        ' status answer. It clears the flag and resets the Last fields, and it
                        ' skips the logging, sounds and macros in the Else branch.
                        If Dev(devnum).Checking Then

                            Dev(devnum).Checking = False
                            Dev(devnum).LastCommand = 0
                            Dev(devnum).LastFlags = flags And &HE0
                            Dev(devnum).LastTime = Now
                            Dev(devnum).LastGroup = 0

                        Else

                            ' Every branch below records LastCommand, LastFlags, LastTime and
                            ' LastGroup, and the duplicate checks for group messages read these
                            ' fields back.
                            Select Case flags And &HE0
                                Case FLAG_BROADCAST
                                    WriteEvent(COLOR_CMDTIME, VB6.Format(TimeOfDay) & " ")
                                    ' For a set-button broadcast the target address bytes carry
                                    ' the device's own identity instead of a destination.
                                    If cmd1 = 1 Then 'set button pressed

                                        'get extra identifying data from the broadcast
                                        devcat = RxBuffer(ptr + PHt_Address)
                                        subcat = RxBuffer(ptr + PMt_Address)
                                        firmware = RxBuffer(ptr + PLt_Address)
                                        WriteEvent(COLOR_STATUS, msg & " broadcast 'Set Button Pressed' DevCat: " & GetHex(devcat, 2) & " SubCat: " & GetHex(subcat, 2) & " Firmware: " & GetHex(firmware, 2) & vbCrLf)

                                        'fill in properties of the device if they are not defined
                                        groupcount = Dev(devnum).Groups
                                        ' groupcount starts as the stored group count. It is zeroed
                                        ' when DevCat or SubCat was unknown (&HFF), so Groups is
                                        ' recomputed from the new category. A stored count of 0
                                        ' also triggers the recompute.
                                        If Dev(devnum).DevCat = &HFF Then
                                            Dev(devnum).DevCat = devcat
                                            groupcount = 0
                                        End If
                                        If Dev(devnum).SubCat = &HFF Then
                                            Dev(devnum).SubCat = subcat
                                            groupcount = 0
                                        End If
                                        ' Firmware counts as unset only when it is 0, whereas
                                        ' DevCat and SubCat count as unset at &HFF.
                                        If Dev(devnum).Firmware = 0 Then
                                            Dev(devnum).Firmware = firmware
                                        End If
                                        If groupcount = 0 Then
                                            Dev(devnum).Groups = InsteonGroups(devcat, subcat)
                                        End If
                                        ' A blank or "Unknown" type is filled in from the
                                        ' broadcast category and also written to grid column 4, so
                                        ' the grid matches Dev.
                                        If (Dev(devnum).DeviceType = "") Or (Dev(devnum).DeviceType = "Unknown") Then
                                            Dev(devnum).DeviceType = InsteonDeviceType(devcat, subcat)
                                            grdDevices.set_TextMatrix(devnum - 1, 4, Dev(devnum).DeviceType)
                                        End If

                                        If IsShownDevice Then UpdateDeviceDetails(devnum)
                                    Else
                                        ' Any other broadcast gets only a log line with its hex
                                        ' command. It changes no fields apart from the Last fields
                                        ' below.
                                        WriteEvent(COLOR_STATUS, msg & " broadcast command " & GetHex(cmd1, 2) & vbCrLf)

                                    End If
                                    ' Broadcasts are recorded with group 0.
                                    Dev(devnum).LastCommand = cmd1
                                    Dev(devnum).LastFlags = flags And &HE0
                                    Dev(devnum).LastTime = Now
                                    Dev(devnum).LastGroup = 0

                                ' Direct, cleanup and group broadcast messages share this branch.
                                ' Bits &H40 and &H80 of the raw flags decide where the group
                                ' number comes from and which duplicate rule applies.
                                Case FLAG_DIRECT, FLAG_GROUPCLEANUP, FLAG_GROUPBROADCAST

                                    ' With Option Strict Off, a nonzero And result counts as True.
                                    ' Bit &H40 set means a group message, and with &H80 also set
                                    ' the group comes from the target address.
                                    If flags And &H40 Then
                                        If flags And &H80 Then
                                            'group broadcast - the group is in the low byte of the target address
                                            groupx = RxBuffer(ptr + PLt_Address)
                                            'if dup, ignore, else process
                                            If cmd1 = Dev(devnum).LastCommand And groupx = Dev(devnum).LastGroup Then
                                                ' A repeated group broadcast is dropped when it has
                                                ' the same cmd1, group and masked flags as the last
                                                ' message from that device and less than one whole
                                                ' second has passed. Example: two ON broadcasts for
                                                ' group 1 within the same second produce only one
                                                ' action.
                                                If (flags And &HE0) = Dev(devnum).LastFlags Then
                                                    If DateDiff(DateInterval.Second, Dev(devnum).LastTime, Now) < 1 Then GoTo devprocessed
                                                End If
                                            End If
                                        Else
                                            '(ADDRESS), Cmd1 = Device Cmd, Cmd2 = Group #
                                            groupx = cmd2
                                            ' A cleanup message is dropped when a group broadcast
                                            ' with the same command and group came from the device
                                            ' less than three seconds earlier. Example: broadcast
                                            ' ON for group 1 at t and cleanup at t + 2 is skipped,
                                            ' while cleanup at t + 4 is handled again.
                                            If cmd1 = Dev(devnum).LastCommand And groupx = Dev(devnum).LastGroup Then
                                                If (Dev(devnum).LastFlags And &HE0) = FLAG_GROUPBROADCAST Then
                                                    If DateDiff(DateInterval.Second, Dev(devnum).LastTime, Now) < 3 Then GoTo devprocessed
                                                End If
                                            End If
                                        End If

                                    Else
                                        'Dev_Address Cmd1 = Device Cmd
                                        groupx = 0
                                    End If
                                    ' Only messages that get past the duplicate checks update the
                                    ' Last fields. A dropped repeat therefore does not move
                                    ' LastTime forward, so each later repeat is still timed from
                                    ' the first message.
                                    Dev(devnum).LastCommand = cmd1
                                    Dev(devnum).LastFlags = flags And &HE0
                                    Dev(devnum).LastTime = Now
                                    Dev(devnum).LastGroup = groupx

                                    WriteEvent(COLOR_CMDTIME, VB6.Format(TimeOfDay) & " ")
                                    ' Group 0 marks a direct message, so the group is printed only
                                    ' when it is above zero.
                                    If groupx > 0 Then
                                        WriteEvent(COLOR_STATUS, msg & " " & CommandsInsteon(cmd1) & " (Group " & VB6.Format(groupx) & ")" & vbCrLf)
                                    Else
                                        WriteEvent(COLOR_STATUS, msg & " " & CommandsInsteon(cmd1) & vbCrLf)
                                    End If


                                    ' The log is flushed before frmHack writes, so this status
                                    ' line shows before the sounds and macros run.
                                    WriteRefresh()

                                    ' The frmHack log is written only when LoggedIn is set and the
                                    ' device has a name. Each line is one symbol and the group: *
                                    ' for on, / for off, + for bright, - for dim, S? for status
                                    ' and ~ for anything else.
                                    If LoggedIn And Len(Dev(devnum).Name) > 0 Then
                                        frmHack.WriteNoRefresh()
                                        frmHack.WriteHackLog(COLOR_CMDTIME, VB6.Format(TimeOfDay) & " ", 0, True)
                                        Select Case cmd1

                                            Case CMD_ON, CMD_ON_FAST, CMD_ONATRATE
                                                frmHack.WriteHackLog(COLOR_STATUS, msg & " * " & groupx & vbCrLf, 0, False)
                                            Case CMD_OFF, CMD_OFF_FAST, CMD_OFFATRATE
                                                frmHack.WriteHackLog(COLOR_STATUS, msg & " / " & groupx & vbCrLf, 0, False)
                                            Case CMD_BRIGHT
                                                frmHack.WriteHackLog(COLOR_STATUS, msg & " + " & groupx & vbCrLf, 0, False)
                                            Case CMD_DIM
                                                frmHack.WriteHackLog(COLOR_STATUS, msg & " - " & groupx & vbCrLf, 0, False)
                                            Case &H19 'status request
                                                frmHack.WriteHackLog(COLOR_STATUS, msg & " S? " & groupx & vbCrLf, 0, False)
                                            Case Else
                                                frmHack.WriteHackLog(COLOR_STATUS, msg & " ~ " & groupx & vbCrLf, 0, False)
                                        End Select
                                        frmHack.WriteRefresh()

                                    End If

                                    ' The receive LED is switched off before sounds and macros
                                    ' run, so it does not stay lit while they take time.
                                    picLEDon.Visible = False

                                    Select Case cmd1

                                        ' On commands play the device's sound, or "Undefined" for
                                        ' an unnamed device. They then run one macro with code 0,
                                        ' keyed by the exact on variant.
                                        Case CMD_ON, CMD_ON_FAST, CMD_ONATRATE
                                            If Dev(devnum).Name = "" Then
                                                PlaySound("Undefined")
                                            Else
                                                PlaySound(msg)
                                            End If

                                            If cmd1 = CMD_ON Then
                                                RunMacro(msg, 0, groupx, "on")
                                            ElseIf cmd1 = CMD_ON_FAST Then
                                                RunMacro(msg, 0, groupx, "faston")
                                            ElseIf cmd1 = CMD_ONATRATE Then
                                                RunMacro(msg, 0, groupx, "onatrate")
                                            End If

                                        Case CMD_OFF_FAST, CMD_OFF, CMD_OFFATRATE
                                            If Dev(devnum).Name = "" Then
                                                PlaySound("Undefined")
                                            Else
                                                PlaySound(msg)
                                            End If

                                            ' Off commands run a macro with an empty name for any
                                            ' off, then a second one for the exact variant. Both
                                            ' use code 1.
                                            RunMacro(msg, 1, groupx, "")
                                            If cmd1 = CMD_OFF Then
                                                RunMacro(msg, 1, groupx, "off")
                                            ElseIf cmd1 = CMD_OFF_FAST Then
                                                RunMacro(msg, 1, groupx, "fastoff")
                                            ElseIf cmd1 = CMD_OFFATRATE Then
                                                RunMacro(msg, 1, groupx, "offatrate")
                                            End If


                                        ' Bright uses macro code 3 and dim uses code 2. These are
                                        ' the same numbers that the manual change branch stores as
                                        ' ManualChangeDirection.
                                        Case CMD_BRIGHT
                                            RunMacro(msg, 3, groupx, "bright")

                                        Case CMD_DIM
                                            RunMacro(msg, 2, groupx, "dim")

                                        ' A manual change records the device, group and direction
                                        ' and starts tmrManualChange. The direction is 2 when cmd2
                                        ' is 0 and 3 for any other value.
                                        Case CMD_LIGHT_MANUAL_CHANGE

                                            ManualChange = devnum
                                            ManualChangeGroup = groupx
                                            If cmd2 = 0 Then
                                                ManualChangeDirection = 2
                                            Else
                                                ManualChangeDirection = 3
                                            End If

                                            tmrManualChange.Enabled = True

                                        ' Stopping the timer ends the manual change. The branch
                                        ' then asks the device for its real level, because its
                                        ' level has changed without a level value arriving here.
                                        Case &H18 'stop manual change
                                            tmrManualChange.Enabled = False
                                            'the manual change is over, so ask the device
                                            'for its new status
                                            picLEDtransmitOn.Visible = True
                                            picLEDtransmitOn.Refresh()

                                            ' Checking is set before sending, so the device's
                                            ' answer is taken by the status path above and not
                                            ' logged as a new command.
                                            Dev(devnum).Checking = True

                                            'send an Insteon Standard command to the address of the device
                                            msg = Replace(Dev(devnum).Address, ".", " ")
                                            ' Example frame for address 1A.2B.3C: STX, &H62, &H1A,
                                            ' &H2B, &H3C, &HF, &H19, 0. The address parts are read
                                            ' with NextWord from the space-separated copy in msg
                                            ' and parsed as hex by Convert.ToInt32.
                                            myword(0) = STX
                                            myword(1) = &H62 'send Insteon standard message
                                            myword(2) = Convert.ToInt32(NextWord(msg), 16)
                                            myword(3) = Convert.ToInt32(NextWord(msg), 16)
                                            myword(4) = Convert.ToInt32(NextWord(msg), 16)
                                            myword(5) = &HF 'flags
                                            myword(6) = &H19 'status request
                                            myword(7) = 0
                                            ' Only indexes 0 to 7 are sent, because a standard
                                            ' send has exactly eight bytes. Index 8 of myword is
                                            ' not used.
                                            SerialPLM.Write(myword, 0, 8)

                                            ' The transmit LED stays visible for a short Wait
                                            ' before it is hidden again.
                                            Wait(10)
                                            picLEDtransmitOn.Visible = False


                                    End Select
                                ' For ACK replies the only command handled is get operating flags.
                                ' Every other ACK only updates the Last fields below.
                                Case FLAG_ACK, FLAG_ACKGROUPCLEANUP

                                    Select Case cmd1

                                        ' Bits &H1 (program lock) and &H2 (LED) are read for every
                                        ' device. The meaning of the higher bits depends on the
                                        ' DevCat and SubCat stored in Dev, so an unset &HFF
                                        ' category prints only these two lines.
                                        Case &H1F 'get operating flags
                                            WriteEvent(COLOR_STATUS, "Get Operating Flags from " & msg & " = " & GetHex(cmd2, 2) & vbCrLf)
                                            If cmd2 And &H1 Then
                                                WriteEvent(COLOR_STATUS, "Program Lock On (Set Operating Flag 01 to change)" & vbCrLf)
                                            Else
                                                WriteEvent(COLOR_STATUS, "Program Lock Off (Set Operating Flag 00 to change)" & vbCrLf)
                                            End If

                                            If cmd2 And &H2 Then
                                                WriteEvent(COLOR_STATUS, "LED Enabled (Set Operating Flag 03 to change)" & vbCrLf)
                                            Else
                                                WriteEvent(COLOR_STATUS, "LED Disabled (Set Operating Flag 02 to change)" & vbCrLf)
                                            End If

                                            ' Categories not listed here print nothing after the
                                            ' LED line. So do DevCat 0 subcategories other than 4,
                                            ' 5 and 6.
                                            Select Case Dev(devnum).DevCat

                                                Case 0 'controller

                                                    Select Case Dev(devnum).SubCat

                                                        ' Subcategories 4 and 6 report only the beeper bit
                                                        ' &H4.
                                                        Case 4, 6
                                                            If cmd2 And &H4 Then
                                                                WriteEvent(COLOR_STATUS, "Beeper Enabled (Set Operating Flag 05 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Beeper Disabled (Set Operating Flag 04 to change)" & vbCrLf)
                                                            End If

                                                        ' Subcategory 5 reports four bits, &H4, &H8, &H10
                                                        ' and &H20, each with the operating flag number that
                                                        ' changes it.
                                                        Case 5
                                                            If cmd2 And &H4 Then
                                                                WriteEvent(COLOR_STATUS, "Beeper Enabled (Set Operating Flag 05 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Beeper Disabled (Set Operating Flag 04 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H8 Then
                                                                WriteEvent(COLOR_STATUS, "Stay Awake (Set Operating Flag 07 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Allow Sleep (Set Operating Flag 06 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H10 Then
                                                                WriteEvent(COLOR_STATUS, "Receive Only (Set Operating Flag 09 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Allow Transmit (Set Operating Flag 08 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H20 Then
                                                                WriteEvent(COLOR_STATUS, "No Heartbeat (Set Operating Flag 11 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Allow Heartbeat (Set Operating Flag 10 to change)" & vbCrLf)
                                                            End If
                                                    End Select
                                                ' Every DevCat 1 device reports resume dim from bit
                                                ' &H4. The meaning of bits &H8 to &H20 then depends
                                                ' on the subcategory.
                                                Case 1 'dimmer
                                                    If cmd2 And &H4 Then
                                                        WriteEvent(COLOR_STATUS, "Resume Dim Enabled (Set Operating Flag 05 to change)" & vbCrLf)
                                                    Else
                                                        WriteEvent(COLOR_STATUS, "Resume Dim Disabled (Set Operating Flag 04 to change)" & vbCrLf)
                                                    End If

                                                    Select Case Dev(devnum).SubCat

                                                        ' For these subcategories bit &H8 is the key count,
                                                        ' &H10 the backlight and &H20 the key beep.
                                                        Case 9, 10, 12, &H1B, &H1C '8-button wall remote
                                                            If cmd2 And &H8 Then
                                                                WriteEvent(COLOR_STATUS, "8 Keys (Set Operating Flag 07 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "6 Keys (Set Operating Flag 06 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H10 Then
                                                                WriteEvent(COLOR_STATUS, "Backlight Off (Set Operating Flag 09 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Backlight On (Set Operating Flag 08 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H20 Then
                                                                WriteEvent(COLOR_STATUS, "Key Beep On (Set Operating Flag 11 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Key Beep Off (Set Operating Flag 10 to change)" & vbCrLf)
                                                            End If

                                                        ' Other dimmers read &H10 as the LED and &H20 as
                                                        ' load sense. Bit &H8 is not reported.
                                                        Case Else
                                                            If cmd2 And &H10 Then
                                                                WriteEvent(COLOR_STATUS, "LED Off (Set Operating Flag 09 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "LED Enabled (Set Operating Flag 08 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H20 Then
                                                                WriteEvent(COLOR_STATUS, "Load Sense On (Set Operating Flag 07 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Load Sense Off (Set Operating Flag 06 to change)" & vbCrLf)
                                                            End If

                                                    End Select
                                                ' For relay modules, the subcategory decides whether
                                                ' the flags are read as timer, keypad or
                                                ' plain-module settings.
                                                Case 2 'relay/appliance

                                                    Select Case Dev(devnum).SubCat
                                                        ' In timer mode a set bit &H4 or &H8 means disabled,
                                                        ' the reverse of the resume dim reading of &H4 used
                                                        ' elsewhere.
                                                        Case &HE 'On/Off module in timer mode
                                                            If cmd2 And &H4 Then
                                                                WriteEvent(COLOR_STATUS, "Countdown Timer Disabled (Set Operating Flag 05 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Countdown Timer Enabled (Set Operating Flag 04 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H8 Then
                                                                WriteEvent(COLOR_STATUS, "Trigger ALL-Link Command Disabled (Set Operating Flag 07 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Trigger ALL-Link Command Enabled (Set Operating Flag 06 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H10 Then
                                                                WriteEvent(COLOR_STATUS, "LED Off (Set Operating Flag 09 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "LED Enabled (Set Operating Flag 08 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H20 Then
                                                                WriteEvent(COLOR_STATUS, "Enable 1-Minute Warning (Flash) (Set Operating Flag 10 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Disable 1-Minute Warning (Set Operating Flag 11 to change)" & vbCrLf)
                                                            End If

                                                        ' Subcategories 5 and 15 share the keypad layout
                                                        ' used for dimmer keypads.
                                                        Case 5, 15

                                                            If cmd2 And &H4 Then
                                                                WriteEvent(COLOR_STATUS, "Resume Dim Enabled (Set Operating Flag 05 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Resume Dim Disabled (Set Operating Flag 04 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H8 Then
                                                                WriteEvent(COLOR_STATUS, "8 Keys (Set Operating Flag 07 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "6 Keys (Set Operating Flag 06 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H10 Then
                                                                WriteEvent(COLOR_STATUS, "Backlight Off (Set Operating Flag 09 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Backlight On (Set Operating Flag 08 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H20 Then
                                                                WriteEvent(COLOR_STATUS, "Key Beep On (Set Operating Flag 11 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Key Beep Off (Set Operating Flag 10 to change)" & vbCrLf)
                                                            End If

                                                        ' Other relay modules read the same three bits as
                                                        ' the plain dimmer case, plus resume dim from &H4.
                                                        Case Else
                                                            If cmd2 And &H4 Then
                                                                WriteEvent(COLOR_STATUS, "Resume Dim Enabled (Set Operating Flag 05 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Resume Dim Disabled (Set Operating Flag 04 to change)" & vbCrLf)
                                                            End If

                                                            If cmd2 And &H10 Then
                                                                WriteEvent(COLOR_STATUS, "LED Off (Set Operating Flag 09 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "LED Enabled (Set Operating Flag 08 to change)" & vbCrLf)
                                                            End If
                                                            If cmd2 And &H20 Then
                                                                WriteEvent(COLOR_STATUS, "Load Sense On (Set Operating Flag 07 to change)" & vbCrLf)
                                                            Else
                                                                WriteEvent(COLOR_STATUS, "Load Sense Off (Set Operating Flag 06 to change)" & vbCrLf)
                                                            End If
                                                    End Select
                                            End Select
                                    End Select


                                    ' ACK replies are recorded with group 0, so a later group
                                    ' message never counts as a duplicate of them.
                                    Dev(devnum).LastCommand = cmd1
                                    Dev(devnum).LastFlags = flags And &HE0
                                    Dev(devnum).LastTime = Now
                                    Dev(devnum).LastGroup = 0

                                ' NAK replies are logged in the NAK color with the command name.
                                ' They only update the Last fields, and Dev state is left alone.
                                Case FLAG_NAK, FLAG_NAKGROUPCLEANUP
                                    WriteEvent(COLOR_CMDTIME, VB6.Format(TimeOfDay) & " ")
                                    WriteEvent(COLOR_STATUS, GetDeviceNameFromAddress(sourceaddress))
                                    WriteEvent(COLOR_NAK, " NAK to command " & GetHex(cmd1, 2) & " (" & CommandsInsteon(cmd1) & ")" & vbCrLf)
                                    Dev(devnum).LastCommand = cmd1
                                    Dev(devnum).LastFlags = flags And &HE0
                                    Dev(devnum).LastTime = Now
                                    Dev(devnum).LastGroup = 0


                            End Select
                        End If
                    End If
' Duplicate group messages jump here and skip the state update, log, sound, macros and Last
' fields. The message was already consumed when RxStart was set.
devprocessed:
                End If

            ' The standard layout is followed by user data D1 to D14 at offsets 11 to
            ' 24, so the last byte is at ptr + 24.
            Case &H51 'Ext msg received pos 1
                ptr_t = ptr + 24
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                ' Extended messages wait for all 24 bytes after the STX before anything is read or
                ' consumed.
                If num_bytes >= 24 Then
                    RxStart = ptr_t
                    sourceaddress = GetHex(RxBuffer(ptr + PH_Address), 2) & "." & GetHex(RxBuffer(ptr + PM_Address), 2) & "." & GetHex(RxBuffer(ptr + PL_Address), 2)
                    targetaddress = GetHex(RxBuffer(ptr + PHt_Address), 2) & "." & GetHex(RxBuffer(ptr + PMt_Address), 2) & "." & GetHex(RxBuffer(ptr + PLt_Address), 2)
                    ' devnum is 0 for an unlisted source. Every device update below requires
                    ' devnum > 0.
                    devnum = GetDeviceNumFromAddress(sourceaddress)
                    ' An unknown source gives devnum 0. The updates below require devnum > 0, but
                    ' the display further down still runs for such a source.
                    flags = RxBuffer(ptr + PFlags)
                    cmd1 = RxBuffer(ptr + PCmd1)
                    cmd2 = RxBuffer(ptr + PCmd2)

                    ' A product data response is cmd1 &H3 with cmd2 0. It fills in only the Dev
                    ' fields that are still unset.
                    If cmd1 = &H3 And cmd2 = 0 And devnum > 0 Then
                        'product data response, update device if mapped
                        Debug.Print("PDR received, updating device." & vbCrLf)
                        'get iPK
                        If Dev(devnum).IPK = 0 Then
                            ' The product key is D2, D3 and D4 read as one 24-bit number. Example:
                            ' D2 &H00, D3 &H10 and D4 &H2A give 4096 + 42 = 4138.
                            Dev(devnum).IPK = 65536 * RxBuffer(ptr + PUserData2) + 256 * RxBuffer(ptr + PUserData3) + RxBuffer(ptr + PUserData4)
                        End If
                        'get devcat
                        If Dev(devnum).DevCat = &HFF Then Dev(devnum).DevCat = RxBuffer(ptr + PUserData5)
                        'check if subcat defined, and if not set other stuff
                        If Dev(devnum).SubCat = &HFF Then
                            ' Firmware, groups and type are set only in the same step that first
                            ' fills SubCat. Once SubCat is known, later product data leaves them
                            ' alone.
                            Dev(devnum).SubCat = RxBuffer(ptr + PUserData6)
                            Dev(devnum).Firmware = RxBuffer(ptr + PUserData7)
                            ' A group count of 2 or more is kept as it is. A count of 0 or 1 is
                            ' replaced by the value InsteonGroups gives for the reported DevCat
                            ' and SubCat.
                            If Dev(devnum).Groups < 2 Then
                                'Only set the number of groups if it's not already set
                                'Either the EDIT device number is set or by default this will be set to 1!!!
                                Dev(devnum).Groups = InsteonGroups((RxBuffer(ptr + PUserData5)), RxBuffer(ptr + PUserData6))
                            End If
                            ' Blank or "Unknown" types are filled in both in Dev and in grid
                            ' column 4.
                            If (Dev(devnum).DeviceType = "") Or (Dev(devnum).DeviceType = "Unknown") Then
                                Dev(devnum).DeviceType = InsteonDeviceType((RxBuffer(ptr + PUserData5)), RxBuffer(ptr + PUserData6))
                                grdDevices.set_TextMatrix(devnum - 1, 4, Dev(devnum).DeviceType)
                            End If
                        End If
                        ' The detail panel is refreshed only when this device is the one selected
                        ' in cmbAddress.
                        If sourceaddress = cmbAddress.Text Then
                            UpdateDeviceDetails(devnum)
                        End If


                    End If

                    ' For a link database message, D2 says whether it is a request (0), a record
                    ' (1) or a write (2). Only the first two change state here.
                    If cmd1 = &H2F And devnum > 0 Then
                        Select Case RxBuffer(ptr + PUserData2)
                            Case 0
                                ' A request starts a new dump into Dev_Link: it records whose
                                ' links they are and sets the count to 0. It is skipped while
                                ' UpdatingDevLink names a single record to change.
                                If UpdatingDevLink = 0 Then
                                    Dev_Link_Address = Dev(devnum).Address
                                    Dev_Links = 0
                                End If
                            Case 1
                                ' Each record takes the next slot, unless its low address byte
                                ' matches the previous slot, in which case it overwrites that
                                ' slot. Example: records &HFF, &HF7, &HF7 fill slots 1 and 2 only,
                                ' because the third goes 3 back to 2.
                                If UpdatingDevLink = 0 Then
                                    Dev_Links = Dev_Links + 1
                                    If Dev_Link(Dev_Links - 1).LByteAddress = RxBuffer(ptr + PUserData4) And Dev_Links > 1 Then
                                        Dev_Links = Dev_Links - 1
                                    End If
                                    ' From the record: D3 and D4 are its address in the device, D6
                                    ' its flags, D7 the group, D8 to D10 the linked address, and
                                    ' D11 to D13 the three data bytes.
                                    Dev_Link(Dev_Links).HByteAddress = RxBuffer(ptr + PUserData3)
                                    Dev_Link(Dev_Links).LByteAddress = RxBuffer(ptr + PUserData4)
                                    Dev_Link(Dev_Links).Flags = RxBuffer(ptr + PUserData6)
                                    Dev_Link(Dev_Links).Group = RxBuffer(ptr + PUserData7)
                                    Dev_Link(Dev_Links).Address = GetHex(RxBuffer(ptr + PUserData8), 2) & "." & GetHex(RxBuffer(ptr + PUserData9), 2) & "." & GetHex(RxBuffer(ptr + PUserData10), 2)
                                    Dev_Link(Dev_Links).Data1 = RxBuffer(ptr + PUserData11)
                                    Dev_Link(Dev_Links).Data2 = RxBuffer(ptr + PUserData12)
                                    Dev_Link(Dev_Links).Data3 = RxBuffer(ptr + PUserData13)
                                    ' A record with flags 0 marks the end of the dump. The LED
                                    ' goes off and frmDevLinks is refreshed or shown.
                                    If Dev_Link(Dev_Links).Flags = 0 Then
                                        'last one, return to auto-show
                                        picLEDon.Visible = False
                                        If frmDevLinks.Visible Then
                                            'refresh it
                                            frmDevLinks.frmDevLinks_Activated(Me, New System.EventArgs)
                                        Else
                                            'goes to auto-show
                                            frmDevLinks.Show()
                                        End If
                                    End If
                                Else
                                    'update the link
                                    Dev_Link(UpdatingDevLink).Flags = RxBuffer(ptr + PUserData6)
                                    ' While UpdatingDevLink is nonzero, the reply rewrites that
                                    ' one slot in place and also its list line. List items start
                                    ' at 0 and slots at 1, hence UpdatingDevLink - 1.
                                    Dev_Link(UpdatingDevLink).Group = RxBuffer(ptr + PUserData7)
                                    Dev_Link(UpdatingDevLink).Address = GetHex(RxBuffer(ptr + PUserData8), 2) & "." & GetHex(RxBuffer(ptr + PUserData9), 2) & "." & GetHex(RxBuffer(ptr + PUserData10), 2)
                                    Dev_Link(UpdatingDevLink).Data1 = RxBuffer(ptr + PUserData11)
                                    Dev_Link(UpdatingDevLink).Data2 = RxBuffer(ptr + PUserData12)
                                    Dev_Link(UpdatingDevLink).Data3 = RxBuffer(ptr + PUserData13)

                                    'update the text list
                                    frmDevLinks.lstLinks.Items.Item(UpdatingDevLink - 1) = GetHex(Dev_Link(UpdatingDevLink).Flags, 2) _
                                        & "  " & GetHex(Dev_Link(UpdatingDevLink).Group, 2) & "  " _
                                        & Dev_Link(UpdatingDevLink).Address & " (" & GetDeviceNameFromAddress(Dev_Link(UpdatingDevLink).Address) & ")  " _
                                        & GetHex(Dev_Link(UpdatingDevLink).Data1, 2) & " " _
                                        & GetHex(Dev_Link(UpdatingDevLink).Data2, 2) & " " _
                                        & GetHex(Dev_Link(UpdatingDevLink).Data3, 2)
                                    ' When the updated slot is the last one, a blank slot is
                                    ' appended eight address bytes lower, so there is always a
                                    ' free record to edit next.
                                    If UpdatingDevLink >= Dev_Links Then
                                        Dev_Links = Dev_Links + 1
                                        'new record
                                        Dev_Link(UpdatingDevLink + 1).Flags = 0
                                        Dev_Link(UpdatingDevLink + 1).Group = 0
                                        Dev_Link(UpdatingDevLink + 1).Address = "00.00.00"
                                        Dev_Link(UpdatingDevLink + 1).Data1 = 0
                                        Dev_Link(UpdatingDevLink + 1).Data2 = 0
                                        Dev_Link(UpdatingDevLink + 1).Data3 = 0
                                        frmDevLinks.lstLinks.Items.Add("00  00  00.00.00 (00.00.00) 00 00 00")
                                        ' Example: high &H0F, low &HF7 gives &H0F, &HEF for the
                                        ' new slot. High &H0F, low &H07 is below 8, so the low
                                        ' byte becomes 255 and the high byte drops to &H0E.
                                        If Dev_Link(UpdatingDevLink).LByteAddress < 8 Then
                                            Dev_Link(UpdatingDevLink + 1).LByteAddress = 255
                                            Dev_Link(UpdatingDevLink + 1).HByteAddress = CByte(Dev_Link(UpdatingDevLink).HByteAddress - 1)
                                        Else
                                            Dev_Link(UpdatingDevLink + 1).LByteAddress = CByte(Dev_Link(UpdatingDevLink).LByteAddress - 8)
                                            Dev_Link(UpdatingDevLink + 1).HByteAddress = Dev_Link(UpdatingDevLink).HByteAddress
                                        End If
                                    End If
                                    ' The update index goes back to 0, so the next record reply is
                                    ' read as part of a dump again.
                                    UpdatingDevLink = 0
                                End If
                            ' Write replies change nothing here. They appear only in the detail
                            ' display further down.
                            Case 2
                                'only used when review DB (bit2 b of Cmd2 is 0)
                                'in an I2Cs device
                                'otherwise ignored when the bit set and its an
                                'i2 device without an extended flag
                        End Select
                    End If

                    'display entire message if detail turned on, or if message not processed
                    If cmd1 <> &H2F Or mnuShowDetail.Checked Then
                        ' Link database traffic prints only while detail display is on. Every
                        ' other extended message is always printed.
                        WriteEvent(COLOR_Label, "PLM: Insteon Extended Received: From: ")
                        WriteEvent(COLOR_AllText, sourceaddress)
                        WriteEvent(COLOR_AllText, " (" & GetDeviceNameFromAddress(sourceaddress) & ")")
                        WriteEvent(COLOR_Label, " To: ")
                        WriteEvent(COLOR_AllText, targetaddress)
                        If targetaddress = PLM_Address Then
                            WriteEvent(COLOR_AllText, " (PLM)")
                        Else
                            WriteEvent(COLOR_AllText, " (" & GetDeviceNameFromAddress(targetaddress) & ")")
                        End If
                        WriteEvent(COLOR_Label, " Flags: ")
                        WriteEvent(COLOR_AllText, GetHex(flags, 2))
                        ' The message type label uses the same masking and FLAG_ matching as the
                        ' standard message display.
                        Select Case flags And &HE0
                            Case FLAG_DIRECT
                                WriteEvent(COLOR_AllText, " (direct) ")
                            Case FLAG_ACK
                                WriteEvent(COLOR_AllText, " (ACK direct) ")
                            Case FLAG_GROUPCLEANUP
                                WriteEvent(COLOR_AllText, " (Group cleanup direct) ")
                            Case FLAG_ACKGROUPCLEANUP
                                WriteEvent(COLOR_AllText, " (ACK Group cleanup direct) ")
                            Case FLAG_BROADCAST
                                WriteEvent(COLOR_AllText, " (Broadcast) ")
                            Case FLAG_NAK
                                WriteEvent(COLOR_NAK, " (NAK direct) ")
                            Case FLAG_GROUPBROADCAST
                                WriteEvent(COLOR_AllText, " (Group broadcast) ")
                            Case FLAG_NAKGROUPCLEANUP
                                WriteEvent(COLOR_NAK, " (NAK Group cleanup direct) ")
                        End Select

                        WriteEvent(COLOR_Label, " Command1: ")
                        ' A few extended commands are named here directly. The rest use
                        ' CommandsInsteon.
                        Select Case cmd1

                            Case &H2E
                                WriteEvent(COLOR_AllText, GetHex(cmd1, 2) & " (Extended Set/Get)")
                            Case &H2F
                                WriteEvent(COLOR_AllText, GetHex(cmd1, 2) & " (Read/Write ALL-Link Database)")
                            Case &H30
                                WriteEvent(COLOR_AllText, GetHex(cmd1, 2) & " (Trigger ALL-Link Command)")
                            Case &H4B
                                WriteEvent(COLOR_AllText, GetHex(cmd1, 2) & " (I/O Set Sensor Nominal)")
                            Case &H4C
                                WriteEvent(COLOR_AllText, GetHex(cmd1, 2) & " (I/O Alarm Data Response)")
                            Case &H50
                                WriteEvent(COLOR_AllText, GetHex(cmd1, 2) & " (Pool Set Device Temp/Hysteresis)")
                            Case &H68
                                WriteEvent(COLOR_AllText, GetHex(cmd1, 2) & " (Thermostat Zone Temp Up)")
                            Case &H69
                                WriteEvent(COLOR_AllText, GetHex(cmd1, 2) & " (Thermostat Zone Temp Down)")
                            Case &H6C, &H6D
                                WriteEvent(COLOR_AllText, GetHex(cmd1, 2) & " (Thermostat Set Zone Cool Setpoint)")
                            Case Else
                                WriteEvent(COLOR_AllText, GetHex(cmd1, 2) & " (" & CommandsInsteon(cmd1) & ")")

                        End Select

                        WriteEvent(COLOR_Label, " Command2: ")
                        WriteEvent(COLOR_AllText, GetHex(cmd2, 2) & " ")

                        ' For cmd1 &H3, cmd2 chooses how the fourteen data bytes are labelled.
                        ' Every case still prints the raw bytes.
                        If cmd1 = &H3 Then
                            Select Case cmd2

                                Case 0 'product data request
                                    Debug.Print("PDR received, displaying details." & vbCrLf)
                                    WriteEvent(COLOR_AllText, " Product Data Response")
                                    WriteEvent(COLOR_Label, " Data: ")
                                    ' D1 to D14 are offsets 11 to 24. ptr_t is free for use as a
                                    ' loop counter here, since RxStart was already set from it.
                                    For ptr_t = 11 To 24
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t
                                    ' The product key comes from D2 to D4, the same three bytes
                                    ' that fill IPK above.
                                    WriteEvent(COLOR_AllText, "--> Product Key " & GetHex(RxBuffer(ptr + 12), 2) & GetHex(RxBuffer(ptr + 13), 2) & GetHex(RxBuffer(ptr + 14), 2))

                                    'get devcat
                                    WriteEvent(COLOR_AllText, " DevCat: " & GetHex(RxBuffer(ptr + PUserData5), 2))
                                    WriteEvent(COLOR_AllText, " SubCat: " & GetHex(RxBuffer(ptr + PUserData6), 2))
                                    WriteEvent(COLOR_AllText, " Firmware: " & GetHex(RxBuffer(ptr + PUserData7), 2))


                                ' The data is split as D1 to D8, then D9 to D14.
                                Case 1   'fx username response
                                    WriteEvent(COLOR_AllText, " FX Username Response")
                                    WriteEvent(COLOR_Label, " D1-D8 FX Command Username: ")
                                    For ptr_t = 11 To 18
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t
                                    WriteEvent(COLOR_Label, " D9-D14: ")
                                    For ptr_t = 19 To 24
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t


                                ' Besides the hex dump, the bytes become text up to the first zero
                                ' byte or D14. Example: &H41 &H42 &H00 shows "AB".
                                Case 2 'device text string response
                                    WriteEvent(COLOR_AllText, " Device Text String Response")
                                    WriteEvent(COLOR_Label, " D1-D8 FX Command Username: ")
                                    msg = ""
                                    For ptr_t = 11 To 24
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t
                                    ' This second pass stops at the first zero byte. Data after it
                                    ' is shown only in the hex dump.
                                    For ptr_t = 11 To 24
                                        If RxBuffer(ptr + ptr_t) = &H0 Then
                                            Exit For
                                        Else
                                            msg = msg & Chr(RxBuffer(ptr + ptr_t))
                                        End If
                                    Next ptr_t
                                    WriteEvent(COLOR_AllText, Quote & msg & Quote)


                                ' Decoded the same way as the text string response.
                                Case 3 'set device text string
                                    WriteEvent(COLOR_AllText, " Set Device Text String")

                                    WriteEvent(COLOR_Label, " D1-D8 FX Command Username: ")
                                    msg = ""
                                    For ptr_t = 11 To 24
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t
                                    For ptr_t = 11 To 24
                                        If RxBuffer(ptr + ptr_t) = &H0 Then
                                            Exit For
                                        Else
                                            msg = msg & Chr(RxBuffer(ptr + ptr_t))
                                        End If
                                    Next ptr_t
                                    WriteEvent(COLOR_AllText, Quote & msg & Quote)

                                ' Only the raw data is shown. Case 5 below does the same.
                                Case 4 'set all-link command address
                                    WriteEvent(COLOR_AllText, " Set ALL-Link Command Alias")
                                    WriteEvent(COLOR_Label, " Data: ")
                                    For ptr_t = 11 To 24
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t

                                Case 5 'set all-link command extended data
                                    WriteEvent(COLOR_AllText, " Set ALL-Link Command Alias Extended Data")
                                    WriteEvent(COLOR_Label, " Data: ")
                                    For ptr_t = 11 To 24
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t

                                ' Any other cmd2 value with cmd1 &H3 is shown raw, with a generic
                                ' label.
                                Case Else
                                    WriteEvent(COLOR_AllText, " (unrecognized product data response)")
                                    WriteEvent(COLOR_Label, " Data: ")
                                    For ptr_t = 11 To 24
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t

                            End Select
                        ElseIf cmd1 = &H2E And RxBuffer(ptr + PUserData2) = 1 Then
                            ' An &H2E reply with D2 = 1 is laid out according to the DevCat and
                            ' SubCat stored in Dev for the sender, not the values in the message.
                            If Dev(devnum).DevCat = 0 And Dev(devnum).SubCat = 4 Then
                                'i2 keypadlinc
                                WriteEvent(COLOR_Label, "Button: ")
                                WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData1), 2) & " ")
                                ' Offsets 13, 15, 17, 19 and 21 start five byte pairs, D3/D4
                                ' through D11/D12. A first byte of &H20 prints None for that pair.
                                For ptr_t = 13 To 21 Step 2
                                    WriteEvent(COLOR_Label, "X10 house/unit: ")
                                    If RxBuffer(ptr + ptr_t) = &H20 Then
                                        WriteEvent(COLOR_AllText, "None ")
                                    Else
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " " & GetHex(RxBuffer(ptr + ptr_t + 1), 2) & " ")
                                    End If
                                Next ptr_t
                            ElseIf Dev(devnum).DevCat = 0 And Dev(devnum).SubCat = 5 Then
                                ' For SubCat 5 the fields are button, awake time, heartbeat
                                ' interval, heartbeat count and trigger bitmap, in D1 and D3 to
                                ' D6.
                                WriteEvent(COLOR_Label, "Button: ")
                                WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData1), 2) & " ")
                                WriteEvent(COLOR_Label, "Awake(sec): ")
                                WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData3), 2) & " ")
                                WriteEvent(COLOR_Label, "Heartbeat (x12.5min): ")
                                WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData4), 2) & " ")
                                WriteEvent(COLOR_Label, "Heartbeat messages: ")
                                WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData5), 2) & " ")
                                WriteEvent(COLOR_Label, "All-Link trigger bitmap: ")
                                WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData6), 2) & " ")

                            ElseIf Dev(devnum).DevCat = 1 Or Dev(devnum).DevCat = 2 Then
                                ' Keypad dimmers and keypad relays share this layout. D5 holds the
                                ' X10 code, with &H20 meaning none, and D7 to D14 hold the level
                                ' and bitmap fields.
                                If (Dev(devnum).DevCat = 2 And (Dev(devnum).SubCat = 5 Or Dev(devnum).SubCat = 15)) _
                                    Or (Dev(devnum).DevCat = 1 And (Dev(devnum).SubCat = 9 Or Dev(devnum).SubCat = 12 Or Dev(devnum).SubCat = &H1B Or Dev(devnum).SubCat = &H1C)) Then
                                    'keypadlinc dimmer, 6 or 8 button LED
                                    WriteEvent(COLOR_Label, "Button: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData1), 2) & " ")
                                    WriteEvent(COLOR_Label, "LED-follow mask: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData3), 2) & " ")
                                    WriteEvent(COLOR_Label, "LED-off mask: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData4), 2) & " ")
                                    WriteEvent(COLOR_Label, "X10: ")
                                    If RxBuffer(ptr + PUserData5) = &H20 Then
                                        WriteEvent(COLOR_AllText, "None ")
                                    Else
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData5), 2) & " " & GetHex(RxBuffer(ptr + PUserData6), 2) & " ")
                                    End If
                                    WriteEvent(COLOR_Label, "Ramp Rate: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData7), 2) & " ")
                                    WriteEvent(COLOR_Label, "On Level: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData8), 2) & " ")
                                    WriteEvent(COLOR_Label, "Global LED Brightness: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData9), 2) & " ")
                                    WriteEvent(COLOR_Label, "Non-Toggle Bitmap: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData10), 2) & " ")
                                    WriteEvent(COLOR_Label, "LED State Bitmap: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData11), 2) & " ")
                                    WriteEvent(COLOR_Label, "X10-All Bitmap: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData12), 2) & " ")
                                    WriteEvent(COLOR_Label, "Non-Toggle On/Off Bitmap: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData13), 2) & " ")
                                    WriteEvent(COLOR_Label, "Trigger All-Link Bitmap: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData14), 2) & " ")

                                Else
                                    ' Other dimmers and relays show D1, the X10 code from D5 and
                                    ' D6, then ramp rate, on level and D9.
                                    WriteEvent(COLOR_Label, "Button/Group: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData1), 2) & " ")

                                    WriteEvent(COLOR_Label, "X10: ")
                                    If RxBuffer(ptr + PUserData5) = &H20 Then
                                        WriteEvent(COLOR_AllText, "None ")
                                    Else
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData5), 2) & " " & GetHex(RxBuffer(ptr + PUserData6), 2) & " ")
                                    End If
                                    WriteEvent(COLOR_Label, "Ramp Rate: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData7), 2) & " ")
                                    WriteEvent(COLOR_Label, "On Level: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData8), 2) & " ")


                                    WriteEvent(COLOR_Label, "Signal-to-Noise: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData9), 2) & " ")

                                End If
                            End If
                            ' The full data dump follows the decoded fields, so every byte is
                            ' shown even when the layout guess is wrong.
                            WriteEvent(COLOR_Label, " Data: ")
                            For ptr_t = 11 To 24
                                WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                            Next ptr_t
                        ElseIf cmd1 = &H2F Then
                            ' The ALDB display uses the same D2 codes as the Dev_Link handling
                            ' above: 0 request, 1 record, 2 write.
                            Select Case RxBuffer(ptr + PUserData2)

                                Case 0
                                    WriteEvent(COLOR_AllText, " ALDB Record Request")
                                    WriteEvent(COLOR_Label, " Address: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData3), 2) & " " & GetHex(RxBuffer(ptr + PUserData4), 2) & " ")
                                    ' In a request, a D5 of 0 asks for all records and any other
                                    ' value for one record.
                                    If RxBuffer(ptr + PUserData5) = 0 Then
                                        WriteEvent(COLOR_Label, "Get: ")
                                        WriteEvent(COLOR_AllText, "All Records ")
                                    Else
                                        WriteEvent(COLOR_Label, "Get: ")
                                        WriteEvent(COLOR_AllText, "One Record ")
                                    End If
                                    WriteEvent(COLOR_Label, " Data: ")
                                    For ptr_t = 11 To 24
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t

                                Case 1

                                    WriteEvent(COLOR_AllText, " ALDB Record Response")
                                    WriteEvent(COLOR_Label, " Address: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData3), 2) & " " & GetHex(RxBuffer(ptr + PUserData4), 2) & " ")
                                    WriteEvent(COLOR_Label, " Record: ")
                                    ' Offsets 16 to 23 are D6 to D13, the same bytes that are
                                    ' copied into a Dev_Link slot.
                                    For ptr_t = 16 To 23
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t
                                    WriteEvent(COLOR_Label, " Data: ")
                                    For ptr_t = 11 To 24
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t

                                Case 2
                                    WriteEvent(COLOR_AllText, " ALDB Write Record")
                                    WriteEvent(COLOR_Label, " Address: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData3), 2) & " " & GetHex(RxBuffer(ptr + PUserData4), 2) & " ")
                                    WriteEvent(COLOR_Label, " #Bytes: ")
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + PUserData5), 2) & " ")
                                    WriteEvent(COLOR_Label, " Record: ")
                                    For ptr_t = 16 To 23
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t
                                    WriteEvent(COLOR_Label, " Data: ")
                                    For ptr_t = 11 To 24
                                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                    Next ptr_t

                            End Select
                        Else
                            ' Extended commands without a decoder show only the fourteen raw data
                            ' bytes.
                            WriteEvent(COLOR_Label, " Data: ")
                            For ptr_t = 11 To 24
                                WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                            Next ptr_t
                        End If

                        ' Ends the display line.
                        WriteEvent(COLOR_AllText, vbCrLf)
                    End If
                End If

            ' STX, command, raw X10 byte and X10 flag, with the last byte at ptr + 3.
            ' The high nibble of the raw byte is the house code. Flag 0 means the low nibble is a
            ' unit, and &H3F or &H80 means it is a command.
            Case &H52 'X10 message
                ptr_t = ptr + 3
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                ' The X10 message is four bytes, so it waits for three after the STX.
                If num_bytes >= 3 Then
                    RxStart = ptr_t
                    If mnuShowDetail.Checked Then WriteEvent(COLOR_Label, "PLM: X10 Received: ")
                    ' The house code comes from the high nibble and is used as a 0-based offset
                    ' from the letter A. A house value of 2 prints C.
                    house = X10House_from_PLM(RxBuffer(ptr + PX10House) And &HF0)
                    cmd = RxBuffer(ptr + PX10House + 1)
                    ' A unit message only prints and remembers the unit. It triggers no action on
                    ' its own.
                    If cmd = 0 Then
                        'unit # code
                        x10device = X10Device_from_PLM(RxBuffer(ptr + PX10House) And &HF)
                        ' The unit number is shown one higher than stored. Example: house 2 and
                        ' unit 4 print C5.
                        If mnuShowDetail.Checked Then WriteEvent(COLOR_AllText, Chr(Asc("A") + house) & x10device + 1 & vbCrLf)
                        ' The unit is kept in PLM_LastX10Device so the next command message can
                        ' name a full address.
                        PLM_LastX10Device = x10device
                    ElseIf cmd = &H3F Or cmd = &H80 Then
                        'address in this case is the x10device stored for this house code
                        x10device = (RxBuffer(ptr + PX10House) And &HF) + 1
                        ' The address pairs this message's house letter with the last unit seen.
                        ' Example: a unit message for C5 followed by an ON command for house C
                        ' gives "C5".
                        x10address = Chr(Asc("A") + house) & PLM_LastX10Device + 1
                        Debug.WriteLine("PLM X10 received: X10Address = " & x10address)
                        If mnuShowDetail.Checked Then WriteEvent(COLOR_AllText, Chr(Asc("A") + house) & " " & Commands(x10device) & vbCrLf)

                        'proceed as if all/applicable to all objects
                        picLEDon.Visible = False
                        ' The command goes to X10_Received along with the remembered address. The
                        ' LED has already been switched off first.
                        X10_Received(x10address, x10device, 4)
                    Else
                        ' Flag bytes other than 0, &H3F and &H80 are printed as unrecognized and
                        ' not acted on.
                        If mnuShowDetail.Checked Then WriteEvent(COLOR_AllText, "Unrecognized X10: " & GetHex(RxBuffer(ptr + PX10House), 2) & " " & GetHex(RxBuffer(ptr + PX10House + 1), 2) & vbCrLf)
                    End If
                End If

            ' A standard echo is 9 bytes: STX, &H62, three address bytes, flags at ptr
            ' + 5, cmd1, cmd2, and ACK/NAK at ptr + 8.
            Case &H62 'Send Insteon Message
                'This is the echo of a 0262 command, standard or extended length
                ptr_t = ptr + 8
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 8 Then
                    ' Bit &H10 of the echoed flags at ptr + 5 marks an extended send. Its echo
                    ' runs to ptr + 22 instead of ptr + 8.
                    If RxBuffer(ptr + 5) And &H10 Then
                        'extended message
                        ptr_t = ptr + 22
                        If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                        ' An extended echo that has not fully arrived is left unconsumed, and the
                        ' same STX is parsed again on the next call.
                        If num_bytes >= 22 Then
                            RxStart = ptr_t
                            If mnuShowDetail.Checked Then
                                WriteEvent(COLOR_Label, "PLM: Sent Insteon message (extended): ")
                                ' Dumps all 23 echo bytes, STX through the ACK/NAK byte.
                                For ptr_t = 0 To 22
                                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                                Next ptr_t
                                WriteEvent(COLOR_AllText, vbCrLf)
                            End If
                        End If
                    Else
                        ' The standard echo is consumed at ptr + 8. Its nine bytes are kept in msg
                        ' for the debug and detail lines.
                        RxStart = ptr_t
                        msg = ""
                        For ptr_t = 0 To 8
                            msg = msg & GetHex(RxBuffer(ptr + ptr_t), 2) & " "
                        Next ptr_t
                        If mnuShowDetail.Checked Then
                            WriteEvent(COLOR_Label, "PLM: Sent Insteon message (standard): ")
                            WriteEvent(COLOR_AllText, msg)
                            WriteEvent(COLOR_AllText, vbCrLf)
                        End If
                        ' The last byte of the echo is the modem's ACK or NAK for the send.
                        If RxBuffer(ptr + 8) = NAK Then
                            'resend - this should be handled here instead of in UpdateDevice
                            Debug.Print("NAK - resending Insteon Standard Message " & msg & " next byte " & GetHex(RxBuffer(ptr + 9), 2))
                            If Not retrying_nak Then
                                retrying_nak = True
                                ' On the first NAK, the eight sent bytes, STX through cmd2, are
                                ' copied back from the echo and written again. retrying_nak marks
                                ' that a retry is in progress.
                                For ptr_t = 0 To 7
                                    myword(ptr_t) = RxBuffer(ptr + ptr_t)
                                Next ptr_t
                                SerialPLM.Write(myword, 0, 8)
                            Else
                                ' A second NAK in a row clears the flag without resending. So each
                                ' send is retried at most once, and the next NAK can start a new
                                ' retry.
                                retrying_nak = False
                            End If
                        ElseIf RxBuffer(ptr + 8) = ACK Then
                            ' A successful send clears the retry flag.
                            Debug.Print("ACK - sent Insteon Standard Message OK " & msg & " next byte " & GetHex(RxBuffer(ptr + 9), 2))
                            retrying_nak = False
                        End If
                    End If
                End If

            Case &H63 'Send X10 - response to 0263 X10 command
                ptr_t = ptr + 4
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                ' The X10 send echo is five bytes, with ACK/NAK at ptr + 4.
                If num_bytes >= 4 Then
                    RxStart = ptr_t
                    If mnuShowDetail.Checked Then
                        ' All decoding and output for this echo happens only while detail display
                        ' is on. Otherwise the echo is consumed silently.
                        Debug.WriteLine("PLM: 02 63 " & GetHex(RxBuffer(ptr + 2), 2) & " " & GetHex(RxBuffer(ptr + 3), 2) & " " & GetHex(RxBuffer(ptr + 4), 2))
                        WriteEvent(COLOR_Label, "PLM: X10 Sent: ")
                        house = X10House_from_PLM(RxBuffer(ptr + PX10House) And &HF0)
                        cmd = RxBuffer(ptr + PX10House + 1)
                        If cmd = 0 Then
                            'unit # code
                            x10device = X10Device_from_PLM(RxBuffer(ptr + PX10House) And &HF)
                            WriteEvent(COLOR_AllText, Chr(Asc("A") + house) & x10device + 1)
                        ElseIf cmd = &H3F Or cmd = &H80 Then
                            'address in this case is the x10device stored for this house code
                            x10device = (RxBuffer(ptr + PX10House) And &HF) + 1
                            ' The command index is the low nibble plus one, so it is always
                            ' between 1 and 16. The range test lets any such value through to
                            ' Commands.
                            If x10device > -1 And x10device < 17 Then
                                WriteEvent(COLOR_AllText, Chr(Asc("A") + house) & " " & Commands(x10device))
                            Else
                                WriteEvent(COLOR_AllText, Chr(Asc("A") + house) & " unrecognized command " & GetHex(RxBuffer(ptr + PX10House) And &HF, 2))
                            End If
                        Else
                            WriteEvent(COLOR_AllText, "Unrecognized X10: " & GetHex(RxBuffer(ptr + PX10House), 2) & " " & GetHex(RxBuffer(ptr + PX10House + 1), 2))
                        End If

                        WriteEvent(COLOR_Label, " ACK/NAK: ")
                        ' ACK prints as sent and NAK as failed. Any other byte prints in hex with
                        ' a question mark.
                        ack_nak = RxBuffer(ptr + 4)
                        If ack_nak = ACK Then
                            WriteEvent(COLOR_AllText, "06 (sent)" & vbCrLf)
                        ElseIf ack_nak = NAK Then
                            WriteEvent(COLOR_NAK, "15 (failed)" & vbCrLf)
                        Else
                            WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 4), 2) & " (?)" & vbCrLf)
                        End If
                    End If
                End If

            Case &H53 'ALL-Linking Completed
                ptr_t = ptr + 9
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                ' The link-complete message is ten bytes: link code, group, three address bytes,
                ' DevCat, SubCat and firmware at ptr + 9.
                If num_bytes >= 9 Then
                    RxStart = ptr_t
                    deviceaddress = GetHex(RxBuffer(ptr + 4), 2) & "." & GetHex(RxBuffer(ptr + 5), 2) & "." & GetHex(RxBuffer(ptr + 6), 2)
                    devcat = RxBuffer(ptr + 7)
                    subcat = RxBuffer(ptr + 8)
                    If mnuShowDetail.Checked Then
                        WriteEvent(COLOR_Label, "PLM: ALL-Linking Complete: 0x53 Link Code: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 2), 2))
                        ' Link codes other than 0, 1 and &HF4 print only as hex.
                        Select Case RxBuffer(ptr + 2)
                            Case 0
                                WriteEvent(COLOR_AllText, " (responder)")
                            Case 1
                                WriteEvent(COLOR_AllText, " (controller)")
                            Case &HF4
                                WriteEvent(COLOR_AllText, " (deleted)")
                        End Select
                        WriteEvent(COLOR_Label, " Group: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 3), 2))
                        WriteEvent(COLOR_Label, " ID: ")
                        WriteEvent(COLOR_AllText, deviceaddress)
                        WriteEvent(COLOR_AllText, " (" & GetDeviceNameFromAddress(deviceaddress) & ")")
                        WriteEvent(COLOR_Label, " DevCat: ")
                        WriteEvent(COLOR_AllText, GetHex(devcat, 2))
                        WriteEvent(COLOR_Label, " SubCat: ")
                        WriteEvent(COLOR_AllText, GetHex(subcat, 2))
                        WriteEvent(COLOR_Label, " Firmware: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 9), 2))
                        ' A firmware byte of &HFF gets an extra note in the display.
                        If RxBuffer(ptr + 9) = &HFF Then WriteEvent(COLOR_AllText, " (all newer devices = FF)")
                        WriteEvent(COLOR_AllText, vbCrLf)
                    End If

                    'add to Dev database if it doesn't exist already
                    If GetDeviceNumFromAddress(deviceaddress) = 0 And deviceaddress <> PLM_Address Then
                        ' The modem's own address is never added.
                        AddDevice(deviceaddress, "", Protocol.Insteon1, devcat, subcat, InsteonGroups(devcat, subcat), "", RxBuffer(ptr + 9), 0)
                        ' The device list is sorted after each add.
                        SortDevices()
                    End If
                End If

            ' Each record reply is stored in PLM_Link at the current PLM_Links index. That count
            ' is set by the &H69 reply and raised by each ACK to &H6A, so the records fill
            ' consecutive slots.
            Case &H57 'ALL-Link Record response
                'OR for adding PLM links when user adds links
                ptr_t = ptr + 9
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 9 Then
                    RxStart = ptr_t

                    deviceaddress = GetHex(RxBuffer(ptr + 4), 2) & "." & GetHex(RxBuffer(ptr + 5), 2) & "." & GetHex(RxBuffer(ptr + 6), 2)
                    'add to Dev database if it doesn't exist already
                    If GetDeviceNumFromAddress(deviceaddress) = 0 Then
                        ' Unknown devices are added with DevCat and SubCat 255 and 0 groups. The
                        ' product data and set-button handlers treat 255 as unset and fill these
                        ' in later.
                        AddDevice(deviceaddress, "", Protocol.Insteon1, 255, 255, 0, "", 0, 0)
                        SortDevices()
                    End If

                    If mnuShowDetail.Checked Then
                        WriteEvent(COLOR_Label, "PLM: ALL-Link Record response: 0x57 Flags: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 2), 2))
                        WriteEvent(COLOR_Label, " Group: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 3), 2))
                        WriteEvent(COLOR_Label, " Address: ")
                        WriteEvent(COLOR_AllText, deviceaddress)
                        WriteEvent(COLOR_AllText, " (" & GetDeviceNameFromAddress(deviceaddress) & ")")
                        WriteEvent(COLOR_Label, " Data: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 7), 2) & " " & GetHex(RxBuffer(ptr + 8), 2) & " " & GetHex(RxBuffer(ptr + 9), 2) & vbCrLf)
                    End If

                    ' The record's flags, group and three data bytes are stored next to the
                    ' address, so frmPLMLinks can list them.
                    PLM_Link(PLM_Links).Address = deviceaddress
                    PLM_Link(PLM_Links).Flags = RxBuffer(ptr + 2)
                    PLM_Link(PLM_Links).Group = RxBuffer(ptr + 3)
                    PLM_Link(PLM_Links).Data1 = RxBuffer(ptr + 7)
                    PLM_Link(PLM_Links).Data2 = RxBuffer(ptr + 8)
                    PLM_Link(PLM_Links).Data3 = RxBuffer(ptr + 9)

                    'ask for next 0x57
                    myword(0) = STX
                    ' Each record reply requests the next one. The listing continues until an &H6A
                    ' reply comes back as NAK.
                    myword(1) = &H6A 'get next ALL-Link record
                    SerialPLM.Write(myword, 0, 2)
                    ' A fixed pause follows each request.
                    Wait(200)

                End If

            ' The reset report is just STX and &H55. The earlier num_bytes >= 1 check already
            ' guarantees both bytes are present, so it is consumed at once.
            Case &H55 'Reset received
                ptr_t = ptr + 1
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                RxStart = ptr_t
                WriteEvent(COLOR_Label, "PLM: User Reset 0x55" & vbCrLf)

            ' The cleanup failure report is seven bytes, with the failed device's address at ptr +
            ' 4 to ptr + 6.
            Case &H56 'ALL-Link (Group Broadcast) Cleanup Failure Report
                ptr_t = ptr + 6
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 6 Then
                    RxStart = ptr_t

                    targetaddress = GetHex(RxBuffer(ptr + 4), 2) & "." & GetHex(RxBuffer(ptr + 5), 2) & "." & GetHex(RxBuffer(ptr + 6), 2)
                    If mnuShowDetail.Checked Then
                        WriteEvent(COLOR_Label, "PLM: ALL-Link (Group Broadcast) Cleanup Failure Report 0x56 Data: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 2), 2))
                        WriteEvent(COLOR_Label, " Group: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 3), 2))
                        WriteEvent(COLOR_Label, " Address: ")
                        WriteEvent(COLOR_AllText, targetaddress & " (" & GetDeviceNameFromAddress(targetaddress) & ")" & vbCrLf)
                    End If
                End If

            ' The group send echo has the group, cmd1 and cmd2, then ACK/NAK at ptr + 5.
            Case &H61 'Send All-Link Command (group broadcast)
                ptr_t = ptr + 5
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 5 Then
                    RxStart = ptr_t
                    If mnuShowDetail.Checked Then

                        WriteEvent(COLOR_Label, "PLM: Sent Group Broadcast: 0x61 Group: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 2), 2))
                        WriteEvent(COLOR_Label, " Command1: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 3), 2))
                        WriteEvent(COLOR_Label, " Command2 (Group): ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 4), 2))
                        WriteEvent(COLOR_Label, " ACK/NAK: ")
                        ack_nak = RxBuffer(ptr + 5)
                        If ack_nak = ACK Then
                            WriteEvent(COLOR_AllText, "06 (sent)" & vbCrLf)
                        ElseIf ack_nak = NAK Then
                            WriteEvent(COLOR_NAK, "15 (failed)" & vbCrLf)
                        Else
                            WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 5), 2) & " (?)" & vbCrLf)
                        End If
                    End If
                End If

            ' The set host category echo has DevCat, SubCat and firmware, then ACK/NAK at ptr + 5.
            Case &H66 'Set Host Device Category
                ptr_t = ptr + 5
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 5 Then
                    RxStart = ptr_t
                    If mnuShowDetail.Checked Then

                        WriteEvent(COLOR_Label, "PLM: Set Host Device Category: 0x66 DevCat: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 2), 2))
                        WriteEvent(COLOR_Label, " SubCat: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 3), 2))
                        WriteEvent(COLOR_Label, " Firmware: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 4), 2))
                        If RxBuffer(ptr + 4) = &HFF Then WriteEvent(COLOR_AllText, " (all newer devices = FF)")
                        WriteEvent(COLOR_Label, " ACK/NAK: ")
                        ack_nak = RxBuffer(ptr + 5)
                        If ack_nak = ACK Then
                            WriteEvent(COLOR_AllText, "06 (executed correctly)" & vbCrLf)
                        ElseIf ack_nak = NAK Then
                            WriteEvent(COLOR_NAK, "15 (failed)" & vbCrLf)
                        Else
                            WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 5), 2) & " (?)" & vbCrLf)
                        End If
                    End If
                End If

            ' The configuration reply has flags at ptr + 2, two data bytes, then ACK at ptr + 5.
            ' Each of the four high flag bits prints its own label.
            Case &H73
                ptr_t = ptr + 5
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 5 Then
                    RxStart = ptr_t
                    WriteEvent(COLOR_Label, "PLM: Get IM Configuration: 0x73 Flags: ")
                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 2), 2))
                    If RxBuffer(ptr + 2) And &H80 Then WriteEvent(COLOR_AllText, " (no button linking)")
                    If RxBuffer(ptr + 2) And &H40 Then WriteEvent(COLOR_AllText, " (monitor mode)")
                    If RxBuffer(ptr + 2) And &H20 Then WriteEvent(COLOR_AllText, " (manual LED control)")
                    If RxBuffer(ptr + 2) And &H10 Then WriteEvent(COLOR_AllText, " (disable deadman comm feature)")
                    ' The default label appears only when all four of those bits are clear.
                    If (RxBuffer(ptr + 2) And &HF0) = 0 Then WriteEvent(COLOR_AllText, " (default)")

                    WriteEvent(COLOR_Label, " Data: ")
                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 3), 2) & " " & GetHex(RxBuffer(ptr + 4), 2))
                    WriteEvent(COLOR_Label, " ACK: ")
                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 5), 2) & vbCrLf)

                End If

            ' The start-linking echo has the link code and group, then ACK/NAK at ptr + 4.
            Case &H64 'Start ALL-Linking
                ptr_t = ptr + 4
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 4 Then
                    RxStart = ptr_t
                    WriteEvent(COLOR_Label, "PLM: Start ALL-Linking 0x64 Code: ")
                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 2), 2))
                    Select Case RxBuffer(ptr + 2)
                        Case 0
                            WriteEvent(COLOR_AllText, " (PLM is responder)")
                        Case 1
                            WriteEvent(COLOR_AllText, " (PLM is controller)")
                        Case 3
                            WriteEvent(COLOR_AllText, " (initiator is controller)")
                        Case &HF4
                            WriteEvent(COLOR_AllText, " (deleted)")
                    End Select
                    WriteEvent(COLOR_Label, " Group: ")
                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 3), 2))
                    WriteEvent(COLOR_Label, " ACK/NAK: ")
                    ack_nak = RxBuffer(ptr + 4)
                    If ack_nak = ACK Then
                        WriteEvent(COLOR_AllText, "06 (executed correctly)" & vbCrLf)
                    ElseIf ack_nak = NAK Then
                        WriteEvent(COLOR_NAK, "15 (failed)" & vbCrLf)
                    Else
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 4), 2) & " (?)" & vbCrLf)
                    End If

                End If

            ' The three bytes after the command byte are printed raw.
            Case &H71 'Set Insteon ACK message 2 bytes
                ptr_t = ptr + 4
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 4 Then
                    RxStart = ptr_t
                    WriteEvent(COLOR_Label, "PLM: Set Insteon ACK message 0x71 ")
                    For ptr_t = 2 To 4
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                    Next ptr_t
                    WriteEvent(COLOR_AllText, vbCrLf)
                End If

            ' These echoes are four bytes long, and all four are printed raw from the STX.
            Case &H68, &H6B, &H70 '3-Byte
                ptr_t = ptr + 3
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 3 Then
                    RxStart = ptr_t
                    WriteEvent(COLOR_Label, "PLM: ")
                    For ptr_t = 0 To 3
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                    Next ptr_t
                    WriteEvent(COLOR_AllText, vbCrLf)
                End If


            ' The cleanup status report is three bytes: its ACK means completed and its NAK means
            ' interrupted.
            Case &H58 'ALL-Link (Group Broadcast) Cleanup Status Report
                ptr_t = ptr + 2
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 2 Then
                    RxStart = ptr_t
                    If mnuShowDetail.Checked Then
                        WriteEvent(COLOR_Label, "PLM: ALL-Link (Group Broadcast) Cleanup Status Report 0x58 ACK/NAK: ")
                        If RxBuffer(ptr + 2) = ACK Then
                            WriteEvent(COLOR_AllText, "06 (completed)" & vbCrLf)
                        ElseIf RxBuffer(ptr + 2) = NAK Then
                            WriteEvent(COLOR_NAK, "15 (interrupted)" & vbCrLf)
                        Else
                            WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 2), 2) & " (?)" & vbCrLf)
                        End If
                    End If
                End If

            ' These replies are three bytes, STX, command and one status byte, and are printed
            ' raw.
            Case &H54, &H67, &H6C, &H6D, &H6E, &H72 'Response only
                ptr_t = ptr + 2
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 2 Then
                    RxStart = ptr_t
                    WriteEvent(COLOR_Label, "PLM: ")
                    For ptr_t = 0 To 2
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2) & " ")
                    Next ptr_t
                    WriteEvent(COLOR_AllText, vbCrLf)
                End If

            ' The cancel-linking reply is three bytes, ending in ACK or NAK.
            Case &H65 'Cancel ALL-Linking
                ptr_t = ptr + 2
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 2 Then
                    RxStart = ptr_t
                    WriteEvent(COLOR_Label, "PLM: Cancel ALL-Linking 0x65 ACK/NAK: ")
                    If RxBuffer(ptr + 2) = ACK Then
                        WriteEvent(COLOR_AllText, "06 (success)" & vbCrLf)
                    ElseIf RxBuffer(ptr + 2) = NAK Then
                        WriteEvent(COLOR_NAK, "15 (failed)" & vbCrLf)
                    Else
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 2), 2) & " (?)" & vbCrLf)
                    End If

                End If

            ' The first-record reply resets the link count: ACK sets PLM_Links to 1 for the record
            ' about to arrive, and NAK sets it to 0.
            Case &H69 'Get First ALL-Link Record
                ptr_t = ptr + 2
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 2 Then
                    RxStart = ptr_t
                    If RxBuffer(ptr + 2) = ACK Then
                        PLM_Links = 1
                    Else
                        PLM_Links = 0
                    End If
                    If mnuShowDetail.Checked Then
                        WriteEvent(COLOR_Label, "PLM: 0x69 Get First ALL-Link record: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 2), 2))
                        Select Case RxBuffer(ptr + 2)
                            Case ACK
                                WriteEvent(COLOR_AllText, " (ACK)")
                            Case NAK
                                WriteEvent(COLOR_AllText, " (NAK - no links in database)")
                        End Select
                        WriteEvent(COLOR_AllText, vbCrLf)
                    End If

                    ' A NAK ends the listing. If the link editor asked for it, frmPLMLinks is
                    ' refreshed or shown once and Open_EditPLM is cleared.
                    If RxBuffer(ptr + 2) = NAK And Open_EditPLM Then
                        Open_EditPLM = False
                        If frmPLMLinks.Visible Then
                            'refresh it
                            frmPLMLinks.frmPLMLinks_Activated(Me, New System.EventArgs)
                        Else
                            'goes to auto-show
                            frmPLMLinks.Show()
                        End If
                    End If
                End If

            ' Each ACK to a next-record request raises PLM_Links, so the &H57 reply that follows
            ' is stored in a new slot.
            Case &H6A 'Get Next ALL-Link Record
                ptr_t = ptr + 2
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 2 Then
                    RxStart = ptr_t
                    If RxBuffer(ptr + 2) = ACK Then PLM_Links = PLM_Links + 1
                    If mnuShowDetail.Checked Then
                        WriteEvent(COLOR_Label, "PLM: 0x6A Get Next ALL-Link record: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 2), 2))
                        Select Case RxBuffer(ptr + 2)
                            Case ACK
                                WriteEvent(COLOR_AllText, " (ACK)")
                            Case NAK
                                WriteEvent(COLOR_AllText, " (NAK - no more links in database)")
                        End Select
                        WriteEvent(COLOR_AllText, vbCrLf)
                    End If

                    If RxBuffer(ptr + 2) = NAK And Open_EditPLM Then
                        Open_EditPLM = False
                        If frmPLMLinks.Visible Then
                            'refresh it
                            frmPLMLinks.frmPLMLinks_Activated(Me, New System.EventArgs)
                        Else
                            'goes to auto-show
                            frmPLMLinks.Show()
                        End If
                    End If
                End If

            ' The manage-record echo is twelve bytes: code, link flags, group, address at ptr + 5
            ' to ptr + 7, three data bytes, then ACK/NAK at ptr + 11.
            Case &H6F
                ptr_t = ptr + 11
                If ptr_t > 1000 Then ptr_t = ptr_t - 1000
                If num_bytes >= 11 Then
                    RxStart = ptr_t
                    targetaddress = GetHex(RxBuffer(ptr + 5), 2) & "." & GetHex(RxBuffer(ptr + 6), 2) & "." & GetHex(RxBuffer(ptr + 7), 2)
                    If mnuShowDetail.Checked Then
                        WriteEvent(COLOR_Label, "PLM: Manage ALL-Link Record 0x6F: Code: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 2), 2))
                        ' Codes other than the six listed print a question mark after their hex
                        ' value.
                        Select Case RxBuffer(ptr + 2)
                            Case 0
                                WriteEvent(COLOR_AllText, " (Check for record)")
                            Case 1
                                WriteEvent(COLOR_AllText, " (Next record for...)")
                            Case &H20
                                WriteEvent(COLOR_AllText, " (Update or add)")
                            Case &H40
                                WriteEvent(COLOR_AllText, " (Update or add as controller)")
                            Case &H41
                                WriteEvent(COLOR_AllText, " (Update or add as responder)")
                            Case &H80
                                WriteEvent(COLOR_AllText, " (Delete)")
                            Case Else
                                WriteEvent(COLOR_AllText, " (?)")
                        End Select
                        WriteEvent(COLOR_Label, " Link Flags: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 3), 2))
                        WriteEvent(COLOR_Label, " Group: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 4), 2))
                        WriteEvent(COLOR_Label, " Address: ")
                        WriteEvent(COLOR_AllText, targetaddress & " (" & GetDeviceNameFromAddress(targetaddress) & ")")
                        WriteEvent(COLOR_Label, " Link Data: ")
                        WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 8), 2) & " " & GetHex(RxBuffer(ptr + 9), 2) & " " & GetHex(RxBuffer(ptr + 10), 2))
                        WriteEvent(COLOR_Label, " ACK/NAK: ")
                        Select Case RxBuffer(ptr + 11)
                            Case ACK
                                WriteEvent(COLOR_AllText, "06 (executed correctly)" & vbCrLf)
                            Case NAK
                                WriteEvent(COLOR_NAK, "15 (failed)" & vbCrLf)
                            Case Else
                                WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + 11), 2) & " (?)" & vbCrLf)
                        End Select
                    End If
                End If

            Case Else
                ' Only the STX is skipped. On the next call the scan loop discards the unknown
                ' command byte unless it is itself an STX.
                RxStart = RxStart + 1
                If RxStart > 1000 Then RxStart = RxStart - 1000
                WriteEvent(COLOR_Label, "PLM: Unrecognized command received: ")
                Debug.WriteLine("Unrecognized command received " & GetHex(RxBuffer(ptr), 2) & " " & GetHex(RxBuffer(ptr + 1), 2) & " " & GetHex(RxBuffer(ptr + 2), 2))

                ' Prints num_bytes + 1 bytes, from the STX through the last byte written so far.
                For ptr_t = 0 To num_bytes
                    WriteEvent(COLOR_AllText, GetHex(RxBuffer(ptr + ptr_t), 2))
                Next ptr_t

        End Select


        ' The event log is flushed, followed by a short Wait, and the receive LED is switched off.
        WriteRefresh()
        Wait(10)
        picLEDon.Visible = False


    End Sub
End Class
