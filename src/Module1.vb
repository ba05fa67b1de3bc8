' Holds the program's shared state: device, link, node and program tables, their counters,
' protocol constants, and the string, address and lookup helpers that read them. The table lookups
' scan from index 1 and return 0 when nothing matches, so slot 0 of Dev and Node is what a caller
' reads for a name or address that does not exist. Text parsing rests on WhiteSpace and
' TrimWhiteSpace: NextWord and NextLine each cut one piece off the front of their ByRef argument,
' so repeated calls walk through a string and GetChecksum reads its bytes that way. NumDevices
' bounds the device searches, so it must be kept in step with the filled part of Dev. Strict
' checking is off, which lets the code assign Integer, Object and Asc results to Byte and Short
' fields without explicit conversions.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Diagnostics
Imports System.Runtime.InteropServices
''' <summary>
''' Global state and shared helpers.
''' </summary>
Module Module1

    ' *** LEVEL 0 ***

    'API SendMessage definition
    Public Const WM_SETREDRAW As Integer = 11
    ''' <summary>
    ''' Rich edit messages are numbered from WM_USER, so EM_GETEVENTMASK is 1024 + 59 = 1083 and
    ''' EM_SETEVENTMASK is 1024 + 69 = 1093. WM_SETREDRAW is the standard Windows message that stops
    ''' a window repainting when sent with wParam 0 and lets it repaint again with a nonzero wParam.
    ''' </summary>
    Public Const WM_USER As Integer = 1024
    ''' <summary>
    ''' Sent with SendMessage, these read and set the event mask of a rich edit control.
    ''' </summary>
    Public Const EM_GETEVENTMASK As Integer = (WM_USER + 59)
    Public Const EM_SETEVENTMASK As Integer = (WM_USER + 69)

    ' OLE colors, for the SecurityColor function and the event and hack logs
    Public Const Green As Integer = &H80FF80
    ''' <summary>
    ''' OLE colors keep red in the low byte, then green, then blue. So Red is &amp;HFF and Yellow
    ''' &amp;HFFFF is red plus green. Blue &amp;HFF8080 is full blue with half red and green, a
    ''' light blue, and Green &amp;H80FF80 is likewise a light green. ColorTranslator.FromOle reads
    ''' the bytes in this order.
    ''' </summary>
    Public Const Gray As Integer = &H808080
    Public Const Black As Integer = &H0
    Public Const Red As Integer = &HFF
    Public Const Yellow As Integer = &HFFFF
    Public Const Blue As Integer = &HFF8080
    Public Const White As Integer = &HFFFFFF

    ' colors of the event log (OLE colors, as WriteEvent takes them)
    Public Const COLOR_Label As Integer = &H80FF80 ' field names, green like macro labels
    Public Const COLOR_AllText As Integer = &HFFFF ' field values, yellow
    Public Const COLOR_STATUS As Integer = &H80FF80 ' device events and interface status, green
    Public Const COLOR_NAK As Integer = &HFF ' NAKs, red like errors
    Public Const COLOR_CMDTIME As Integer = &HFF8080 ' time before a device event, light blue

    Public AppPath As String ' this app's path
    Public DataPath As String ' path of reports directory and log, etc.
    Public ResetFlag As Boolean ' flag used by HouseLinc optimizing engine, for doing a "full refresh" vs. quick update
    Public Mutations(100) As String
    ''' <summary>
    ''' Validate_FileName replaces this character with a single quote, so it must be set before file
    ''' names are built.
    ''' </summary>
    Public Quote As String ' character used for quote to facilitate excel export
    Public PasteMacro As String ' temp holding place for pasted lines
    Public LARP As Boolean ' live action role play mode; allow manual entry of program durability
    Public UpdatingDevLink As Integer

    ' Insteon definitions
    Public Commands(16) As String
    Public HackCommands(16) As String
    ''' <summary>
    ''' Bounds 0 to 255 give one slot for every possible command byte, so any cmd1 value can index
    ''' this array without a range check.
    ''' </summary>
    Public CommandsInsteon(255) As String
    ''' <summary>
    ''' Sets the upper bound of the scans in GetDeviceNumFromAddress and GetDeviceNumFromName, so
    ''' devices are expected in Dev(1) to Dev(NumDevices).
    ''' </summary>
    Public NumDevices As Short

    Public PLM_Links As Integer 'total PLM_Link records
    Public Dev_Links As Integer 'total device link records
    Public Dev_Link_Address As String
    Public PLM_Address As String

    ' Node stuff
    Public NodeNum As Short
    Public UserID As Integer
    Public Security As Short
    ' Duration of security clearance
    ' <0: infinite (for movie accuracy, actually unlimited until you log out)
    ' 0: limited (only for that level, i.e. Level 5 gives only Level 5 actions for a level 5 program)
    ' >0: number of minutes it's good for at each level (decreases by one each minute)
    Public SecurityDuration As Short
    Public HackerLevel As Short
    Public LoggedIn As Boolean
    ' program stuff
    Public ProgramSlotsTotal As Short
    Public ProgramSlotsUsed As Short
    Public USBSlotsTotal As Short
    Public USBSlotsUsed As Short

    'PowerLinc Modem variables
    Public PLM_LastX10Device As Short

    ' PowerLinc Modem framing
    Public Const STX As Byte = &H2
    ''' <summary>
    ''' These are the ASCII control codes STX (&amp;H2), ACK (&amp;H6) and NAK (&amp;H15), used here
    ''' to frame modem traffic.
    ''' </summary>
    Public Const ACK As Byte = &H6
    Public Const NAK As Byte = &H15

    ' Insteon message types: the top three bits of the flags byte
    Public Const FLAG_DIRECT As Byte = &H0
    ''' <summary>
    ''' Each value sets only bits 5 to 7, so a flags byte is classified after masking off its low
    ''' five bits. For example, &amp;H2B And &amp;HE0 gives &amp;H20, FLAG_ACK.
    ''' </summary>
    Public Const FLAG_ACK As Byte = &H20
    Public Const FLAG_GROUPCLEANUP As Byte = &H40
    Public Const FLAG_ACKGROUPCLEANUP As Byte = &H60
    Public Const FLAG_BROADCAST As Byte = &H80
    Public Const FLAG_NAK As Byte = &HA0
    Public Const FLAG_GROUPBROADCAST As Byte = &HC0
    Public Const FLAG_NAKGROUPCLEANUP As Byte = &HE0

    ' Insteon commands (cmd1), as CommandsInsteon names them
    Public Const CMD_ON As Byte = &H11
    ''' <summary>
    ''' These values double as indexes into CommandsInsteon, which has a slot for every byte value.
    ''' Each fast variant is its normal command plus one, e.g. CMD_ON &amp;H11 and CMD_ON_FAST
    ''' &amp;H12.
    ''' </summary>
    Public Const CMD_ON_FAST As Byte = &H12
    Public Const CMD_OFF As Byte = &H13
    Public Const CMD_OFF_FAST As Byte = &H14
    Public Const CMD_BRIGHT As Byte = &H15
    Public Const CMD_DIM As Byte = &H16
    Public Const CMD_LIGHT_MANUAL_CHANGE As Byte = &H17 ' start manual change, cmd2 0 = down
    Public Const CMD_ONATRATE As Byte = &H2E
    Public Const CMD_OFFATRATE As Byte = &H2F

    ' Interface that sends the commands (Form1.Controller)
    Public Enum Controllers As Short
        ''' <summary>
        ''' Only the values 0, 1 and 3 are named, so a stored code of 2 matches no member.
        ''' </summary>
        None = 0
        CM11A = 1
        PowerLinc = 3
    End Enum

    ' DeviceData.Protocol, also the protocol field of a Device line in a .dev file
    Public Enum Protocol As Byte
        None = 0 ' virtual device ("Variable")
        X10 = 1
        Insteon1 = 2 ' engine i1
        Insteon1x2 = 3 ' engine i2
        Insteon2 = 4 ' engine i2cs
    End Enum

    ''' <summary>
    ''' Each Dev row is located by Address in GetDeviceNumFromAddress and by Name in
    ''' GetDeviceNumFromName, both ignoring case. When Name is empty, GetDeviceNameFromAddress shows
    ''' the address instead.
    ''' </summary>
    Public Structure DeviceData
        Dim Address As String
        Dim Name As String
        Dim Device_On As Boolean ' attempting to change this to Status
        Dim Level As Short
        Dim Flashing As Boolean
        Dim Pulsing As Boolean
        Dim Checking As Boolean ' device currently being checked (for DevStat)
        ' used to stop annoying checking
        'Insteon Fields:
        Dim LastCommand As Byte
        Dim LastFlags As Byte
        Dim LastTime As Date
        Dim LastGroup As Byte
        ''' <summary>
        ''' Holds a Protocol enum value as a plain Byte, so it compares directly against the enum's
        ''' numeric values.
        ''' </summary>
        Dim Protocol As Byte
        ''' <summary>
        ''' InsteonDeviceType decodes the DevCat and SubCat pair into a label, and InsteonGroups
        ''' gives the group count for the same pair.
        ''' </summary>
        Dim DevCat As Byte
        Dim SubCat As Byte
        Dim Groups As Byte 'how many groups does it have
        Dim DeviceType As String
        Dim Firmware As Byte 'keep firmware in decimal
        Dim IPK As Integer  ' In order to use follow command in X10/IR, it needs an IPK address of some kind, using module
    End Structure

    ''' <summary>
    ''' Element type of PLM_Link and Dev_Link, whose filled lengths are kept in PLM_Links and
    ''' Dev_Links.
    ''' </summary>
    Public Structure LinkRecord
        Dim Flags As Byte
        Dim Group As Byte
        Dim Address As String
        Dim Data1 As Byte
        Dim Data2 As Byte
        Dim Data3 As Byte
        Dim HByteAddress As Byte
        Dim LByteAddress As Byte
    End Structure

    ''' <summary>
    ''' Each Node row is located by Name in NodeIndex and by Address in NodeIndexFromAddress, both
    ''' ignoring case. NodeAccessible reads Unlocked on the nodes a node is linked through.
    ''' </summary>
    Public Structure NodeInfo
        Dim Name As String 'defaults to A..Z
        Dim Address As String 'to be filled later
        ' *** LEVEL 1 *** (Conssore Monitor, Simple Monitor, Simple Hacking)
        Dim Sec As Short
        Dim Stealth As Short
        Dim Open As String
        Dim Close As String
        Dim Message As String
        Dim Failure As String
        ' *** LEVEL 2 *** (Command Interface)
        Dim Type As String 'arbitrary set of categories
        ' *** LEVEL 3 *** (Device Control)
        Dim HangmanErrors As Short
        Dim HangmanTime As Short
        Dim HangmanPassword As String
        Dim URL As String ' controls image/animation
        ' *** LEVEL 4 *** (Security)

        ' global security information
        Dim Unlocked As Boolean ' accessible
        Dim Probed As Boolean ' probe has been successfully run
        Dim Scanned As Boolean ' Can be location listed if scan is run at least once
        Dim Dug As Boolean ' recover data immediately after inhabiting a site
        ' A data dump from a local node allows you to get passwords at other nodes
        ' without even having to enter those locations
    End Structure

    ''' <summary>
    ''' Element type of Programs and ProgramsOnUSB, whose used counts are NumPrograms and
    ''' NumProgramsOnUSB.
    ''' </summary>
    Public Structure ProgramInfo
        Dim Name As String
        Dim Type As Short
        Dim FailureChance As Short
        Dim Level As Short
        Dim FailureEvent As Short
        Dim Slots As Short
        Dim Durability As Short
        Dim UsesPerEvent As Short
        Dim Created As Date
        Dim Creator As String
        Dim Block1 As Integer
        Dim Block2 As Integer
        Dim Block3 As Integer
        Dim Used As Boolean
    End Structure

    Public TimeMacro(12, 60, 2) As String
    ''' <summary>
    ''' Holds 501 slots, 0 to 500. The lookups start at 1 and return 0 for no match, so Dev(0) is
    ''' what a caller reads for an unknown device.
    ''' </summary>
    Public Dev(500) As DeviceData
    Public DevMacro(500, 3) As String 'that is 3 rows even though we're started at zero
    Public DevMacroRunning(500, 3) As Boolean 'that is 3 rows even though we're started at zero
    Public PLM_Link(2000) As LinkRecord
    Public Dev_Link(2000) As LinkRecord

    ''' <summary>
    ''' Slots 1 to 200 are scanned by the node functions. Index 0 is the not-found result of
    ''' NodeIndex and NodeIndexFromAddress.
    ''' </summary>
    Public Node(200) As NodeInfo
    ''' <summary>
    ''' Columns 1 to 4 hold names of nodes this node is reached through. NodeAccessible and the
    ''' NodeGivesAccess functions read only those four columns.
    ''' </summary>
    Public NodeLinks(200, 4) As String ' specifies access through other machines (0 means direct access allowed)
    Public ProgramTypes(8) As String ' serves to define program types, enumeration is:
    ' 0: Attack Program [level1,2,3 can start attacks on firewalls]
    ' 1: Defense Program [level4 security has 4 defense programs]
    ' 2: Scan Program [level4 can "run scan" on surrounding machines to see who is connected to the local node]
    ' 3: Bypass Program [level5 gain access to higher security levels]
    ' 4: Auto-Downloader (download level1, 2, 3, 4, or 5 security one at a time, according to how long files are left on node
    ' 5: Antivirus (prevent local node from being hacked)
    ' 6: Java/Script virus (propogates to other machines)
    ' 7: Super program (sub-level 5 bypass, invincible defense, attack, proxy, and even re-bound monitoring
    Public Programs(10) As ProgramInfo
    Public NumPrograms As Short = 0

    Public ProgramsOnUSB(20) As ProgramInfo
    Public NumProgramsOnUSB As Short = 0

    ''' <summary>
    ''' X10House_from_PLM and X10Device_from_PLM search entries 1 to 16 and return the position
    ''' minus one. So position n holds the modem code for house or unit number n - 1, and slot 0 is
    ''' not searched.
    ''' </summary>
    Public PLM_X10_House(16) As Byte
    Public PLM_X10_Device(16) As Byte

    ''' <summary>
    ''' Takes either a dotted address or a device name. An address passes through unchanged even if
    ''' no device has it. An unknown name resolves to slot 0, so the result is then Dev(0).Address.
    ''' </summary>
    Function GetDeviceAddress(ByVal Name As String) As String

        If IsInsteonAddress(Name) Then
            GetDeviceAddress = Name
        Else
            GetDeviceAddress = Dev(GetDeviceNumFromName(Name)).Address
        End If

    End Function

    Function GetChecksum(ByVal data As String) As UInteger
        ' A checksum is generated by summing all the bytes, complementing and adding 1 to the yield.
        ' The checksum is ignored by the I2 device's bootloader, but must zero-sum in order to be programmed into the flash.
        ' Only the low byte is returned; values are shown as zero-padded (00-FF) hex,
        ' the Hex$ function is not doing what is needed here.
        Dim cs As UInteger
        ' Slot 0 is never filled. The 15 words read fill d(1) to d(15), so data must hold at least
        ' 15 whitespace-separated hex words, each no larger than FF so it fits a Byte.
        Dim d(15) As Byte
        For i As Integer = 1 To 15
            ' NextWord removes each word from the front of data, so successive passes read
            ' successive bytes. For example, "02 62 1A" gives &H02, then &H62, then &H1A.
            d(i) = Convert.ToInt32(NextWord(data), 16)
            ' Debug.Print calls are compiled only when DEBUG is defined, so this trace appears in
            ' debug builds alone.
            Debug.Print(GetHex(d(i), 2))
        Next

        cs = 0
        For i As Integer = 1 To 15
            cs = cs + d(i)
        Next

        ' Not followed by +1 is two's complement, so the low byte is the value that brings the
        ' total up to a multiple of 256. For example, a sum of &H1F4 (500) gives (0 - 500) And
        ' &HFF = &H0C, and 500 + 12 = 512.
        cs = Not (cs)
        Return (cs + 1) And &HFF
    End Function

    ''' <summary>
    ''' An unknown address maps to slot 0. The address itself is returned whenever the slot found
    ''' has an empty Name, which also covers that not-found case when Dev(0).Name is empty.
    ''' </summary>
    Function GetDeviceNameFromAddress(ByVal Address As String) As String

        Dim RetVal As String

        RetVal = Dev(GetDeviceNumFromAddress(Address)).Name
        If RetVal = "" Then RetVal = Address

        GetDeviceNameFromAddress = RetVal

    End Function

    ''' <summary>
    ''' Tries the addresses first, so text that is both one device's address and another's name
    ''' resolves to the device with that address. Returns 0 only if neither search matches.
    ''' </summary>
    Function GetDeviceNum(ByVal device As String) As Short

        Dim RetVal As Short

        RetVal = GetDeviceNumFromAddress(device)
        If RetVal = 0 Then RetVal = GetDeviceNumFromName(device)

        GetDeviceNum = RetVal

    End Function

    ''' <summary>
    ''' Runs a linear, case-insensitive scan of Dev(1) to Dev(NumDevices), and slot 0 is never
    ''' examined. The loop stops on a match or at NumDevices, and the test after it tells which. For
    ''' example, with NumDevices = 3 and no match, the loop ends at 3, the final test fails and 0 is
    ''' returned.
    ''' </summary>
    Function GetDeviceNumFromAddress(ByVal Address As String) As Short

        Dim RetVal As Short

        ' Empty input returns 0 at once; otherwise it could match a slot whose Address is empty or
        ' unset.
        If Address = "" Then GetDeviceNumFromAddress = 0 : Exit Function

        Address = UCase(Address)

        RetVal = 1
        Do While (UCase(Dev(RetVal).Address) <> Address) And (RetVal < NumDevices)
            RetVal = RetVal + 1
        Loop
        If UCase(Dev(RetVal).Address) = Address Then
            GetDeviceNumFromAddress = RetVal
        Else
            GetDeviceNumFromAddress = 0
        End If

    End Function

    ''' <summary>
    ''' Uses the same scan as GetDeviceNumFromAddress, but on Name, with both sides lowercased.
    ''' </summary>
    Function GetDeviceNumFromName(ByVal Name As String) As Short

        Dim RetVal As Short

        If Name = "" Then GetDeviceNumFromName = 0 : Exit Function

        Name = LCase(Name)

        RetVal = 1
        Do While (LCase(Dev(RetVal).Name) <> Name) And (RetVal < NumDevices)
            RetVal = RetVal + 1
        Loop
        If LCase(Dev(RetVal).Name) = Name Then
            GetDeviceNumFromName = RetVal
        Else
            GetDeviceNumFromName = 0
        End If

    End Function

    ''' <summary>
    ''' Pads the result of Hex on the left with zeros to at least digits characters, e.g. 10 gives
    ''' "A", then "0A". Longer results are never cut. A negative Short prints as its 16-bit pattern,
    ''' so -1 gives "FFFF".
    ''' </summary>
    Function GetHex(ByVal num As Short, Optional ByVal digits As Short = 2) As String

        ' returns a string counting from 0 to hex FF
        ' Has to be used instead of Visual Basic's Hex$ function because of a bug
        ' when trying to pass MOD(16^x) (where x > 1) as a positive number
        ' Visual Basic handles this as a Long (32-bit) instead of Integer (16-bit)

        Dim RetVal As String

        RetVal = Hex(num)
        If Len(RetVal) < digits Then RetVal = Left("0000000000", digits - Len(RetVal)) + RetVal

        GetHex = RetVal

    End Function

    ''' <summary>
    ''' Performs a two-level lookup: DevCat picks the category and SubCat the model. An unlisted
    ''' SubCat yields "Unknown" plus the category name. Categories 6, 8, 10 to 13 and 17 to 22
    ''' ignore SubCat entirely, and any DevCat above 22 yields "Unknown". Some SubCat values share a
    ''' label, e.g. DevCat 2 with SubCat 11 or 22.
    ''' </summary>
    Function InsteonDeviceType(ByVal DevCat As Byte, ByVal subcat As Byte) As String

        Dim RetVal As String

        Select Case DevCat

            Case 0
                Select Case subcat
                    Case 4
                        RetVal = "ControlLinc"
                    Case 5
                        RetVal = "RemoteLinc"
                    Case 6
                        RetVal = "Icon Tabletop Controller"
                    Case 8
                        RetVal = "EZBridge/EZServer"
                    Case 9
                        RetVal = "SignaLinc RF Signal Enhancer"
                    Case 11
                        RetVal = "Access Point"
                    Case 12
                        RetVal = "IES Color Touchscreen"
                    Case 16
                        RetVal = "RemoteLinc2 4-scene"
                    Case Else
                        RetVal = "Unknown Controller"
                End Select

            Case 1
                Select Case subcat
                    Case 0
                        RetVal = "LampLinc (3-pin)"
                    Case 1
                        RetVal = "SwitchLinc Dimmer (600W)" ' Dimmable Light
                    Case 2
                        RetVal = "In-LineLinc Dimmer"
                    Case 3
                        RetVal = "Icon Switch Dimmer"
                    Case 4
                        RetVal = "SwitchLinc Dimmer (1000W)"
                    Case 5
                        RetVal = "KeypadLinc Dimmer Countdown Timer"
                    Case 6
                        RetVal = "LampLinc (2-pin)"
                    Case 7
                        RetVal = "Icon LampLinc (2-pin)"
                    Case 8
                        RetVal = "SwitchLinc Dimmer Count-down Timer"
                    Case 9
                        RetVal = "KeypadLinc Dimmer"
                    Case 10
                        RetVal = "Icon In-Wall Controller" ' Dimmable Light
                    Case 11
                        RetVal = "Access Point LampLinc"
                    Case 12
                        RetVal = "KeypadLinc Dimmer (8-button default)"
                    Case 13
                        RetVal = "SocketLinc Dimmer"
                    Case 14
                        RetVal = "LampLinc Dual-Band"
                    Case 19
                        RetVal = "Icon SwitchLinc Dimmer for Lixar/Bell Canada"
                    Case 23
                        RetVal = "ToggleLinc Dimmer" ' Dimmable Light???
                    Case 24
                        RetVal = "Icon SL Dimmer Inline Companion"
                    Case 25
                        RetVal = "SwitchLinc Dimmer (600W)"
                    Case 26
                        RetVal = "In-LineLinc Dimmer with Sense"
                    Case 27
                        RetVal = "KeypadLinc 6-button Dimmer"
                    Case 28
                        RetVal = "KeypadLinc 8-button Dimmer"
                    Case 29
                        RetVal = "SwitchLinc Dimmer (1200W)"
                    Case 30
                        RetVal = "Icon Switch Dimmer"
                    Case 31
                        RetVal = "ToggleLinc Dimmer"
                    Case 32
                        RetVal = "SwitchLinc Dimmer Dual-Band (600W)"
                    Case 33
                        RetVal = "OutletLinc Dimmer Dual-Band"
                    Case 34
                        RetVal = "LampLinc 2-pin (with buttons)"
                    Case 46
                        RetVal = "FanLinc"
                    Case 48
                        RetVal = "SwitchLinc Dimmer"
                    Case 49
                        RetVal = "SwitchLinc Dimmer (Dual-Band) 240V"
                    Case Else
                        RetVal = "Unknown Dimmer"
                End Select

            Case 2
                Select Case subcat
                    Case 5
                        RetVal = "KeypadLinc Relay (8-button default)" ' Switched Light
                    Case 6
                        RetVal = "Outdoor ApplianceLinc"
                    Case 7
                        RetVal = "TimerLinc"
                    Case 8
                        RetVal = "OutletLinc"
                    Case 9
                        RetVal = "ApplianceLinc"
                    Case 10
                        RetVal = "SwitchLinc Relay"
                    Case 11, 22
                        RetVal = "Icon On/Off Switch"
                    Case 12
                        RetVal = "Icon Appliance Module"
                    Case 13, 26
                        RetVal = "ToggleLinc Relay"
                    Case 14, 41
                        RetVal = "SwitchLinc Relay Countdown Timer"
                    Case 15
                        RetVal = "KeypadLinc Relay"
                    Case 16
                        RetVal = "In-LineLinc Relay"
                    Case 17
                        RetVal = "EZSwitch30 (240V, 30A load controller)"
                    Case 18
                        RetVal = "Icon SL Relay Inline Companion"
                    Case 19
                        RetVal = "Icon SwitchLinc Relay for Lixar/Bell Canada"
                    Case 20
                        RetVal = "In-LineLinc Relay with Sense"
                    Case 21
                        RetVal = "SwitchLinc Relay with Sense"
                    Case 30
                        RetVal = "KeypadLinc Relay Dual-Band"
                    Case Else
                        RetVal = "Unknown Relay"
                End Select

            Case 3
                Select Case subcat
                    Case 1
                        RetVal = "PowerLinc Controller (Serial)"
                    Case 2
                        RetVal = "PowerLinc Controller (USB)"
                    Case 3
                        RetVal = "Icon PowerLinc (Serial)"
                    Case 4
                        RetVal = "Icon PowerLinc (USB)"
                    Case 5
                        RetVal = "PowerLinc Modem (Serial)"
                    Case 6
                        RetVal = "IRLinc Receiver"
                    Case 7
                        RetVal = "IRLinc Transmitter"
                    Case 8
                        RetVal = "IRLinc Bi-directional"
                    Case 9
                        RetVal = "SmartLabs RF Developer's Board"
                    Case 10
                        RetVal = "SmartLabs PowerLinc Modem (Ethernet)"
                    Case 11
                        RetVal = "PowerLinc Modem (USB)"
                    Case 12
                        RetVal = "PowerLinc Modem Alert (Serial)"
                    Case 13
                        RetVal = "SimpleHomeNet EZX10RF"
                    Case 14
                        RetVal = "X10 TW-523/PSC05 Translator"
                    Case 15
                        RetVal = "SimpleHomeNet EZUIRT"
                    Case 16
                        RetVal = "SmartLinc"
                    Case 17
                        RetVal = "PLM (Serial) Dual-Band"
                    Case 18
                        RetVal = "RF Modem Card"
                    Case 19
                        RetVal = "PLM (USB) HouseLinc2-enabled"
                    Case 20
                        RetVal = "PLM (Serial) HouseLinc2-enabled"
                    Case 21
                        RetVal = "PLM (USB) Dual-Band"
                    Case 25
                        RetVal = "PLM (Serial) HouseLinc2-enabled Dual-band"
                    Case 26
                        RetVal = "PLM (USB) HouseLinc2-enabled Dual-band"
                    Case 31
                        RetVal = "PLM (USB) Portable Adapter (RF only)"
                    Case Else
                        RetVal = "Unknown Interface"
                End Select

            Case 4
                Select Case subcat
                    Case 0
                        RetVal = "EZRain"
                    Case Else
                        RetVal = "Unknown Sprinkler Control"
                End Select

            Case 5
                Select Case subcat
                    Case 0
                        RetVal = "Broan SMSC080 Exhaust Fan"
                    Case 1
                        RetVal = "SimpleHomeNet EZTherm"
                    Case 2
                        RetVal = "Broan SMSC110 Exhaust Fan"
                    Case 3
                        RetVal = "Insteon Thermostat Adapter (for Venstar)"
                    Case 4
                        RetVal = "EZThermx Thermostat"
                    Case 5
                        RetVal = "Broan, Venmar, BEST Rangehoods"
                    Case 6
                        RetVal = "Broan SmartSense Make-up Damper"
                    Case 11
                        RetVal = "Insteon Thermostat"
                    Case Else
                        RetVal = "Unknown Thermostat"
                End Select

            Case 6
                RetVal = "Unknown Pool Control"

            Case 7
                Select Case subcat
                    Case 0
                        RetVal = "IOLinc"
                    Case 1
                        RetVal = "EZSns1W Sensor Interface Module"
                    Case 2
                        RetVal = "SimpleHomeNet EZIO8T"
                    Case 3
                        RetVal = "SimpleHomeNet EZIO2x4"
                    Case 4
                        RetVal = "EZIO8SA I/O Module"
                    Case 5
                        RetVal = "SimpleHomeNet EZSnsRF"
                    Case 6
                        RetVal = "EZISnsRf Sensor Interface Module"
                    Case 7
                        RetVal = "EZIO6I (6 inputs)"
                    Case 8
                        RetVal = "EZIO4O (4 outputs)"
                    Case 9
                        RetVal = "SynchroLinc"
                    Case Else
                        RetVal = "Unknown IO Device"
                End Select

            Case 8
                RetVal = "Unknown Home Entertainment"

            Case 9
                Select Case subcat
                    Case 0
                        RetVal = "EZEnergy"
                    Case 1
                        RetVal = "OnSitePro Leak Detector"
                    Case 2
                        RetVal = "OnSitePro Control Valve"
                    Case 3
                        RetVal = "Energy Inc. TED 5000 Single Phase"
                    Case 4
                        RetVal = "Energy Inc. TED 5000 Gateway (USB)"
                    Case 5
                        RetVal = "Energy Inc. TED 5000 Gateway (Ethernet)"
                    Case 6
                        RetVal = "Energy Inc. TED 5000 Three Phase MTU"
                    Case 7
                        RetVal = "iMeter Solo Insteon Power Meter"
                    Case Else
                        RetVal = "Unknown Energy Management"
                End Select

            Case 10
                RetVal = "Unknown Built-In Appliance Control"

            Case 11
                RetVal = "Unknown Plumbing"

            Case 12
                RetVal = "Unknown Communication System"

            Case 13
                RetVal = "Unknown Computer Control"

            Case 14
                Select Case subcat
                    Case 0
                        RetVal = "Somfy Drape Controller RF Bridge"
                    Case Else
                        RetVal = "Unknown Window Coverings"
                End Select

            Case 15
                Select Case subcat
                    Case 0
                        RetVal = "Weiland Doors' Central Drive and Controller"
                    Case 1
                        RetVal = "Weiland Doors' Secondary Central Drive"
                    Case 2
                        RetVal = "Weiland Doors' Assist Drive"
                    Case 3
                        RetVal = "Weiland Doors' Elevation Drive"
                    Case 6
                        RetVal = "MorningLinc RF Lock Control"
                    Case Else
                        RetVal = "Unknown Access Control"
                End Select

            Case 16
                Select Case subcat
                    Case 0
                        RetVal = "First Alert ONELink RF to Insteon Bridge"
                    Case 1
                        RetVal = "Motion Sensor"
                    Case 2
                        RetVal = "TriggerLinc"
                    Case Else
                        RetVal = "Unknown Security Device"
                End Select

            Case 17
                RetVal = "Unknown Surveillance"

            Case 18
                RetVal = "Unknown Automotive"

            Case 19
                RetVal = "Unknown Pet Care"

            Case 20
                RetVal = "Unknown Toys"

            Case 21
                RetVal = "Unknown Timekeeping"

            Case 22
                RetVal = "Unknown Holiday Device"

            Case Else
                RetVal = "Unknown"

        End Select

        InsteonDeviceType = RetVal

    End Function

    ''' <summary>
    ''' Starts at 1 and raises the count only for the listed multi-button models. For example,
    ''' DevCat 1 with SubCat 27 or 28 gives 8, DevCat 0 with SubCat 5 gives 6, and DevCat 16 with
    ''' SubCat 1 gives 3. Every other pair, listed in InsteonDeviceType or not, gives 1.
    ''' </summary>
    Function InsteonGroups(ByVal DevCat As Byte, ByVal SubCat As Byte) As Byte
        Dim RetVal As Byte

        RetVal = 1

        Select Case DevCat

            Case 0 ' Controller
                Select Case SubCat
                    Case 4, 6
                        RetVal = 5
                    Case 5
                        RetVal = 6
                End Select

            Case 1 ' Dimmer
                Select Case SubCat
                    Case 9, 10, 12, 28
                        RetVal = 8
                    Case 27
                        RetVal = 8
                End Select

            Case 2 ' Relay
                Select Case SubCat
                    Case 5, 15
                        RetVal = 8
                End Select

            Case 16 ' Security
                Select Case SubCat
                    Case 1
                        RetVal = 3
                End Select

        End Select

        InsteonGroups = RetVal

    End Function

    ''' <summary>
    ''' Tests the first character's code against 48 to 57 ('0' to '9'), 97 to 102 ('a' to 'f') and
    ''' 65 to 70 ('A' to 'F'). Asc raises an error on an empty string, so callers must pass at least
    ''' one character.
    ''' </summary>
    Function IsHexDigit(ByVal character As String) As Boolean

        Dim charVal As Short

        charVal = Asc(character)

        If (((charVal > 47) And (charVal < 58)) Or ((charVal > 96) And (charVal < 103)) Or ((charVal > 64) And (charVal < 71))) Then IsHexDigit = True : Exit Function
        IsHexDigit = False

    End Function

    ''' <summary>
    ''' Returns True for an empty string, because the loop body never runs. Otherwise it returns
    ''' False at the first non-hex character.
    ''' </summary>
    Function IsHex(ByVal hexstring As String) As Boolean

        IsHex = True

        Dim digit As Short

        For digit = 1 To Len(hexstring)
            If Not IsHexDigit(Mid(hexstring, digit, 1)) Then IsHex = False : Exit For
        Next digit

    End Function

    ''' <summary>
    ''' Accepts only the form hh.hh.hh: eight characters, with dots at positions 3 and 6 and hex
    ''' digits of either case elsewhere, e.g. "1A.2b.3C". The length test comes first, so the
    ''' character checks never read past the end.
    ''' </summary>
    Function IsInsteonAddress(ByVal Text As String) As Boolean

        If Len(Text) <> 8 Then IsInsteonAddress = False : Exit Function
        If Not IsHexDigit(Left(Text, 1)) Then IsInsteonAddress = False : Exit Function
        If Not IsHexDigit(Mid(Text, 2, 1)) Then IsInsteonAddress = False : Exit Function
        If Not (Mid(Text, 3, 1) = ".") Then IsInsteonAddress = False : Exit Function
        If Not IsHexDigit(Mid(Text, 4, 1)) Then IsInsteonAddress = False : Exit Function
        If Not IsHexDigit(Mid(Text, 5, 1)) Then IsInsteonAddress = False : Exit Function
        If Not (Mid(Text, 6, 1) = ".") Then IsInsteonAddress = False : Exit Function
        If Not IsHexDigit(Mid(Text, 7, 1)) Then IsInsteonAddress = False : Exit Function
        If Not IsHexDigit(Right(Text, 1)) Then IsInsteonAddress = False : Exit Function

        IsInsteonAddress = True

    End Function

    ''' <summary>
    ''' Looks only at the first character and accepts ASCII A to Z, a to z and 0 to 9. Empty text
    ''' returns False before Asc is reached.
    ''' </summary>
    Function IsLetterOrDigit(ByVal Text As String) As Boolean

        IsLetterOrDigit = False

        If Len(Text) < 1 Then Exit Function

        If Len(Text) > 1 Then
            Text = Left(Text, 1)
        End If
        If (Asc(Text) > 64) And (Asc(Text) < 91) Then IsLetterOrDigit = True
        If (Asc(Text) > 96) And (Asc(Text) < 123) Then IsLetterOrDigit = True
        If (Asc(Text) > 47) And (Asc(Text) < 58) Then IsLetterOrDigit = True

    End Function

    ''' <summary>
    ''' Accepts a house letter from a to p, in either case, followed by a unit from 1 to 16, e.g.
    ''' "B7" or "p16". "A0", "Q1" and any text shorter than two or longer than three characters
    ''' return False.
    ''' </summary>
    Function IsX10Address(ByVal device As String) As Boolean
        Dim housecode As String
        Dim devicecode As String

        If Len(device) < 2 Or Len(device) > 3 Then IsX10Address = False : Exit Function

        housecode = LCase(Left(device, 1))
        devicecode = Right(device, Len(device) - 1)

        If ((Asc(housecode) >= 97) And (Asc(housecode) <= 112)) And (Val(devicecode) > 0) And (Val(devicecode) < 17) Then IsX10Address = True

    End Function

    ''' <summary>
    ''' Returns the text before the first CR or LF and leaves the rest in Text, trimmed of
    ''' surrounding whitespace. Trimming the rest drops the LF of a CRLF pair and any blank lines,
    ''' so "a" &amp; vbCrLf &amp; vbCrLf &amp; "b" returns "a" and leaves "b". Only the last line is
    ''' itself trimmed.
    ''' </summary>
    Function NextLine(ByRef Text As String) As String
        Dim crPosition As Integer
        Dim lfPosition As Integer

        Select Case True
            Case Text = ""
                NextLine = "" : Exit Function
            Case Else

                crPosition = InStr(Text, vbCr) ' vbCr = 13
                lfPosition = InStr(Text, vbLf) ' vbLf = 10
                ' Picks the earlier of the two positions, falling back to whichever one is
                ' nonzero. If both are 0 the value stays 0, and the whole text is treated as the
                ' last line.
                Select Case True 'InStr: will return first instance or zero if neither  found
                    Case lfPosition = 0
                        crPosition = crPosition
                    Case crPosition = 0
                        crPosition = lfPosition
                    Case crPosition < lfPosition
                        crPosition = crPosition
                    Case lfPosition < crPosition
                        crPosition = lfPosition
                    Case crPosition = lfPosition 'catches case of which one comes first doesn't matter
                        crPosition = crPosition
                End Select

                If crPosition > 0 Then
                    NextLine = Left(Text, crPosition - 1)
                    Text = TrimWhiteSpace(Right(Text, Len(Text) - crPosition))
                Else
                    NextLine = TrimWhiteSpace(Text)
                    Text = ""
                End If
        End Select

    End Function

    ''' <summary>
    ''' Splits at the first space, tab, CR or LF that WhiteSpace finds, returns that word in
    ''' lowercase and leaves the trimmed remainder in Text. For example, "On  A1" returns "on" and
    ''' leaves "A1". If the text starts with whitespace, the first call returns an empty word, since
    ''' the split position is then 1.
    ''' </summary>
    Function NextWord(ByRef Text As String) As String
        If Text = "" Then NextWord = "" : Exit Function

        If WhiteSpace(Text) > 0 Then
            NextWord = Left(Text, WhiteSpace(Text) - 1)
            Text = TrimWhiteSpace(Right(Text, Len(Text) - WhiteSpace(Text)))
        Else
            NextWord = TrimWhiteSpace(Text)
            Text = ""
        End If

        NextWord = LCase(NextWord) ' make lowercase

    End Function

    ''' <summary>
    ''' Returns 0 when the node has no links at all. Otherwise it returns the column, 1 to 4, of the
    ''' first link whose node is Unlocked, or -1 if none is. For example, links in columns 2 and 4
    ''' with only the column-4 node unlocked give 4.
    ''' </summary>
    Function NodeAccessible(ByVal num As Short) As Short
        Dim i As Short

        NodeAccessible = -1

        If NodeLinks(num, 1) = "" And NodeLinks(num, 2) = "" And NodeLinks(num, 3) = "" And NodeLinks(num, 4) = "" Then
            NodeAccessible = 0
            Exit Function
        End If

        For i = 1 To 4
            If NodeLinks(num, i) <> "" Then
                If Node(NodeIndex(NodeLinks(num, i))).Unlocked Then
                    NodeAccessible = i
                    Exit For
                End If
            End If
        Next i

    End Function

    ''' <summary>
    ''' Runs a case-insensitive scan of Node(1) to Node(200) and returns 0 when nothing matches. An
    ''' empty name matches the first slot whose Name is empty.
    ''' </summary>
    Function NodeIndex(ByVal Name As String) As Short

        Name = LCase(Name)

        NodeIndex = 1
        ' The bound of 200 is the last Node slot, so the loop stops there, and the test after it
        ' tells a match at 200 from no match.
        Do While (LCase(Node(NodeIndex).Name) <> Name) And (NodeIndex < 200)
            NodeIndex = NodeIndex + 1
        Loop
        If LCase(Node(NodeIndex).Name) = Name Then
            Exit Function
        Else
            NodeIndex = 0
        End If

    End Function

    ''' <summary>
    ''' Uses the same scan and not-found value as NodeIndex, but compares Address instead of Name.
    ''' </summary>
    Function NodeIndexFromAddress(ByVal Address As String) As Short

        Address = LCase(Address)

        NodeIndexFromAddress = 1
        Do While (LCase(Node(NodeIndexFromAddress).Address) <> Address) And (NodeIndexFromAddress < 200)
            NodeIndexFromAddress = NodeIndexFromAddress + 1
        Loop
        If LCase(Node(NodeIndexFromAddress).Address) = Address Then 'name may not be unique, but looks like address is
            Exit Function
        Else
            NodeIndexFromAddress = 0
        End If

    End Function

    ''' <summary>
    ''' Builds a comma-separated list, e.g. "A, C", of the names of every node that has a non-empty
    ''' Address and holds node num's Name in any of its four NodeLinks columns. Those are the nodes
    ''' reached through num. Names are compared exactly here, without the case folding NodeIndex
    ''' uses.
    ''' </summary>
    Function NodeGivesAccess(ByVal num As Short) As String
        Dim RetVal As String
        Dim counter As Short

        RetVal = ""

        For counter = 1 To 200
            If Node(counter).Address <> "" Then
                If NodeLinks(counter, 1) = Node(num).Name Or NodeLinks(counter, 2) = Node(num).Name Or NodeLinks(counter, 3) = Node(num).Name Or NodeLinks(counter, 4) = Node(num).Name Then
                    If RetVal = "" Then
                        RetVal = Node(counter).Name
                    Else
                        RetVal = RetVal & ", " & Node(counter).Name
                    End If
                End If
            End If
        Next counter

        NodeGivesAccess = RetVal

    End Function

    ''' <summary>
    ''' Applies the same test as NodeGivesAccess but joins the matching nodes' Addresses instead of
    ''' their names.
    ''' </summary>
    Function NodeGivesAccess_Addresses(ByVal num As Short) As String
        Dim RetVal As String
        Dim counter As Short

        RetVal = ""

        For counter = 1 To 200
            If Node(counter).Address <> "" Then
                If NodeLinks(counter, 1) = Node(num).Name Or NodeLinks(counter, 2) = Node(num).Name Or NodeLinks(counter, 3) = Node(num).Name Or NodeLinks(counter, 4) = Node(num).Name Then
                    If RetVal = "" Then
                        RetVal = Node(counter).Address
                    Else
                        RetVal = RetVal & ", " & Node(counter).Address
                    End If
                End If
            End If
        Next counter

        NodeGivesAccess_Addresses = RetVal

    End Function

    ''' <summary>
    ''' Writes the matching node indexes into na, with na(0) as the running count and na(1), na(2)
    ''' and so on as entries. So na must have room for every node that links through num.
    ''' </summary>
    Sub NodeGivesAccess_Index(ByVal num As Short, ByRef na As System.Array)
        Dim counter As Short

        For counter = 0 To 4
            na(0) = 0
        Next counter

        For counter = 1 To 200
            If Node(counter).Address <> "" Then
                If NodeLinks(counter, 1) = Node(num).Name Or NodeLinks(counter, 2) = Node(num).Name Or NodeLinks(counter, 3) = Node(num).Name Or NodeLinks(counter, 4) = Node(num).Name Then
                    ' Increments the count first and then stores at the new count, so the first
                    ' match lands in na(1).
                    na(0) = na(0) + 1
                    na(na(0)) = counter
                End If
            End If
        Next counter

    End Sub

    ''' <summary>
    ''' Shifts a digit or ASCII letter forward by Num within its own range, wrapping at the end. For
    ''' example, "y" with Num 3 gives 121 + 3 = 124, then 124 - 26 = 98, "b"; "8" with Num 5 gives
    ''' 61 - 10 = 51, "3". Any other character comes back unchanged.
    ''' </summary>
    Function RotateLetterOrDigit(ByVal LetterString As String, ByRef Num As Short) As String
        Dim CharVal As Short

        CharVal = Asc(LetterString)

        Select Case CharVal
            Case 48 To 57
                CharVal = CharVal + Num
                Do While CharVal >= 58
                    CharVal = CharVal - 10
                Loop
            Case 65 To 90
                CharVal = CharVal + Num
                Do While CharVal >= 91
                    CharVal = CharVal - 26
                Loop
            Case 97 To 122
                CharVal = CharVal + Num
                Do While CharVal >= 123
                    CharVal = CharVal - 26
                Loop
        End Select

        RotateLetterOrDigit = Chr(CharVal)
    End Function

    ''' <summary>
    ''' Maps levels 0 to 8 to a scale from white through red, orange, yellow, green, blue, purple
    ''' and dark purple to black. Any level outside 0 to 8 is also black. RGB builds the same
    ''' low-byte-red OLE value the constants use, so FromOle reads both kinds the same way.
    ''' </summary>
    Function SecurityColor(ByVal lvl As Short) As System.Drawing.Color
        Select Case lvl
            Case 0
                Return (System.Drawing.ColorTranslator.FromOle(White))
            Case 1
                Return (System.Drawing.ColorTranslator.FromOle(Red))
            Case 2
                Return (System.Drawing.ColorTranslator.FromOle(RGB(255, 128, 0)))
            Case 3
                Return (System.Drawing.ColorTranslator.FromOle(Yellow))
            Case 4 : Return (System.Drawing.ColorTranslator.FromOle(RGB(0, 196, 0)))
            Case 5
                Return (System.Drawing.ColorTranslator.FromOle(RGB(0, 0, 196)))
            Case 6
                Return (System.Drawing.ColorTranslator.FromOle(RGB(128, 0, 196)))
            Case 7
                Return (System.Drawing.ColorTranslator.FromOle(RGB(64, 0, 64)))
            Case 8
                Return (System.Drawing.ColorTranslator.FromOle(Black))
            Case Else
                Return (System.Drawing.ColorTranslator.FromOle(Black))
        End Select
    End Function

    ''' <summary>
    ''' Replace returns Nothing for an empty Original. The comparison with vbNullString catches that
    ''' case and substitutes "", so callers get a real empty string.
    ''' </summary>
    Function StringReplace(ByVal Original As String, ByVal FindText As String, ByVal ReplaceText As String) As String
        Dim RetVal As String

        RetVal = Replace(Original, FindText, ReplaceText)
        If RetVal = vbNullString Then RetVal = ""

        StringReplace = RetVal
    End Function

    ''' <summary>
    ''' Strips spaces, tabs, CR and LF one character at a time from both ends. The standard Trim
    ''' removes only spaces, so this is used wherever line breaks must go too. Input that is all
    ''' whitespace becomes "".
    ''' </summary>
    Function TrimWhiteSpace(ByVal Text As String) As String

        Do While (Left(Text, 1) = " ") Or (Left(Text, 1) = vbCrLf) Or (Left(Text, 1) = vbCr) Or (Left(Text, 1) = vbLf) Or (Left(Text, 1) = vbTab)
            Text = Right(Text, Len(Text) - 1)
        Loop

        Do While (Right(Text, 1) = " ") Or (Right(Text, 1) = vbCrLf) Or (Right(Text, 1) = vbCr) Or (Right(Text, 1) = vbLf) Or (Right(Text, 1) = vbTab)
            Text = Left(Text, Len(Text) - 1)
        Loop

        TrimWhiteSpace = Text

    End Function

    ''' <summary>
    ''' Maps each of the characters * ? / \ &lt; &gt; | to "-" and the Quote character to a single
    ''' quote, e.g. "a/b?c" becomes "a-b-c".
    ''' </summary>
    Function Validate_FileName(ByVal name As String) As String
        ' Disallow special characters for filenames and path names.
        name = Replace(name, "*", "-")
        name = Replace(name, "?", "-")
        name = Replace(name, Quote, "'")
        name = Replace(name, "/", "-")
        name = Replace(name, "\", "-")
        name = Replace(name, "<", "-")
        name = Replace(name, ">", "-")
        Validate_FileName = Replace(name, "|", "-")
    End Function

    ''' <summary>
    ''' Spins until the target time, calling DoEvents on each pass so the window keeps processing
    ''' messages. As a result, event handlers can run in the middle of the wait, including ones that
    ''' touch this module's shared state.
    ''' </summary>
    Sub Wait(ByVal Milliseconds As Integer)
        Dim WaitTime As Date

        WaitTime = Now.AddMilliseconds(Milliseconds)

        Do While WaitTime > Now
            System.Windows.Forms.Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Returns the 1-based position of the first space, CR, tab or LF, or 0 if there is none. Each
    ''' Switch keeps the smaller nonzero value of the running result and the next character's
    ''' position. For example, in "ab" &amp; vbTab &amp; "c d" the tab at 3 wins over the space at
    ''' 5, giving 3.
    ''' </summary>
    Function WhiteSpace(ByVal Text As String) As Short

        Dim PositionBlank As Short
        Dim PositionCR As Short

        PositionBlank = InStr(Text, " ")
        PositionCR = InStr(Text, vbCr)

        PositionBlank = VB.Switch(PositionCR = 0, PositionBlank, PositionBlank = 0, PositionCR, PositionBlank < PositionCR, PositionBlank, PositionCR < PositionBlank, PositionCR, PositionBlank = PositionCR, PositionBlank)

        PositionCR = InStr(Text, vbTab)
        PositionBlank = VB.Switch(PositionCR = 0, PositionBlank, PositionBlank = 0, PositionCR, PositionBlank < PositionCR, PositionBlank, PositionCR < PositionBlank, PositionCR, PositionBlank = PositionCR, PositionBlank)

        PositionCR = InStr(Text, vbLf)
        PositionBlank = VB.Switch(PositionCR = 0, PositionBlank, PositionBlank = 0, PositionCR, PositionBlank < PositionCR, PositionBlank, PositionCR < PositionBlank, PositionCR, PositionBlank = PositionCR, PositionBlank)

        WhiteSpace = PositionBlank
    End Function

    ''' <summary>
    ''' Reads the unit number from the text after the house letter, e.g. "A12" gives 12. Val returns
    ''' 0 when that text is not numeric.
    ''' </summary>
    Function X10DeviceNum(ByRef address As String) As Short
        X10DeviceNum = Val(Right(address, Len(address) - 1))
    End Function

    ''' <summary>
    ''' Returns the house letter as a 0-based number, A = 0 through P = 15. For example, "c5" is
    ''' uppercased to "C" and gives 67 - 65 = 2.
    ''' </summary>
    Function X10HouseNum(ByRef address As String) As Short
        X10HouseNum = Asc(UCase(Left(address, 1))) - 65
    End Function

    ''' <summary>
    ''' Finds Index in PLM_X10_House(1) to (16) and returns its position minus one, the same 0-based
    ''' house number X10HouseNum gives, or -1 if absent. For example, a code found at position 3
    ''' returns 2, house C. The loop stops at 16, and the test after it checks that last slot.
    ''' </summary>
    Function X10House_from_PLM(ByVal Index As Byte) As Short

        X10House_from_PLM = 1
        Do While (PLM_X10_House(X10House_from_PLM) <> Index) And (X10House_from_PLM <> 16)
            X10House_from_PLM = X10House_from_PLM + 1
        Loop
        If PLM_X10_House(X10House_from_PLM) = Index Then
            X10House_from_PLM = X10House_from_PLM - 1
            Exit Function
        End If

        X10House_from_PLM = -1
    End Function

    ''' <summary>
    ''' Uses the same search and minus-one result as X10House_from_PLM, on PLM_X10_Device, so it
    ''' returns 0 to 15, or -1 when the code is absent.
    ''' </summary>
    Function X10Device_from_PLM(ByVal Index As Byte) As Short

        X10Device_from_PLM = 1
        Do While (PLM_X10_Device(X10Device_from_PLM) <> Index) And (X10Device_from_PLM <> 16)
            X10Device_from_PLM = X10Device_from_PLM + 1
        Loop
        If PLM_X10_Device(X10Device_from_PLM) = Index Then
            X10Device_from_PLM = X10Device_from_PLM - 1
            Exit Function
        End If

        X10Device_from_PLM = -1
    End Function
End Module
