' Decodes four-byte W800RF radio frames into X10 or X10 security device events, collects serial
' input, applies received X10 commands to the device list, and shows a device's details. A timer
' tick drains the comm port into W800RF_sBuffer through W800RF_WriteMessage and passes the text to
' ReadW800RFCommPort. Decode_W800RF writes its result into the shared gDevice and relies on the
' lookup tables that Set_Codes fills. X10_Received turns an address and a command number into
' device state, grid text, sounds, log lines and macro runs. Form-level state shared here includes
' gDevice, gLastDevice, the two code tables, W800RF_sBuffer and the Dev array.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices.Marshal
Imports System.Convert
Imports System.Text.UTF8Encoding
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class Form1
	Inherits System.Windows.Forms.Form
	
    ' What Decode_W800RF makes of a frame: an X10 address is House_Code & Device_Code ("B9").
    Private Structure W800RF_Device
        Dim Current_Command As String
        Dim Current_Command_Num As Short ' index into Commands (3 On, 4 Off, ...)
        Dim Device_Code As String
        Dim Device_Type As String
        Dim House_Code As String
    End Structure
    ''' <summary>
    ''' Holds the result of the latest decode; fields that a frame does not set keep their earlier
    ''' values.
    ''' </summary>
    Dim gDevice As W800RF_Device
    ''' <summary>
    ''' Read here only as the source of Device_Code for BRIGHT and DIM frames.
    ''' </summary>
    Dim gLastDevice As W800RF_Device

    ' House letter by X10 house code (A = 6, B = 14, ...) and unit number by unit - 1.
    Dim gHouseCodes(15) As String
    Dim gUnitCodes(15) As String

    ''' <summary>
    ''' Fills both tables and must run before Decode_W800RF, whose lookups would otherwise return
    ''' Nothing.
    ''' </summary>
    Private Sub Set_Codes()
        Dim i As Short
        For i = 0 To 15
            ' Index i takes the character at position i + 1, so index 6 gives "A" and index 14
            ' gives "B"; unit text is always index + 1.
            gHouseCodes(i) = Mid("MECKOGAINFDLPHBJ", i + 1, 1)
            gUnitCodes(i) = CStr(i + 1)
        Next i
    End Sub

    ''' <summary>
    ''' Uses the Integer &lt;&lt; operator, whose count is taken modulo 32; callers shift values
    ''' below 256 by at most 8, so no bits are lost.
    ''' </summary>
    Private Function LShiftLong(ByVal Value As Integer, ByVal Shift As Short) As Integer
        LShiftLong = Value << Shift
    End Function

    ''' <summary>
    ''' &gt;&gt; on Integer is arithmetic, which matches a plain right shift for the non-negative
    ''' byte values used here.
    ''' </summary>
    Private Function RShiftLong(ByVal Value As Integer, ByVal Shift As Short) As Integer
        RShiftLong = Value >> Shift
    End Function

    ''' <summary>
    ''' Returns True only after gDevice is filled. An empty sData, a failed check byte, an unknown
    ''' security code, or bytes matching neither XOR pattern return the default False. An exception
    ''' caught in the command step or the outer Try also returns False.
    ''' </summary>
    Private Function Decode_W800RF(ByRef sData As String) As Boolean

        Dim intByte() As Short
        Dim intByte1 As Short
        Dim intByte2 As Short
        Dim intByte3 As Short
        Dim intUnit As Integer
        Dim i As Short

        Try
            If sData = "" Then Exit Function

            ' Sized 0 to 4 so that bytes are indexed 1 to 4 like their frame positions; element 0
            ' is not read.
            ReDim intByte(4)

            Try
                For i = 1 To 4
                    intByte(i) = Asc(Mid(sData, i, 1))
                Next

                ' Byte 4 must be the bitwise complement of byte 3 (XOR gives 255), or the frame is
                ' rejected as corrupt. Four characters are read, so a shorter sData makes Asc fail
                ' and lands in the Catch below, which rejects it too.
                If (intByte(3) Xor intByte(4)) <> 255 Then
                    Decode_W800RF = False
                    Exit Function
                End If
            Catch ex As Exception
                WriteNoRefresh()
                WriteEvent(Red, "Decode_W800RF error 1. (Bytes(1) Xor Bytes(2)) errored:" & ex.Message & vbCrLf, False)
                WriteEvent(Red, "sData:  " & sData & " Length=" & Len(sData) & vbCrLf, False)
                WriteRefresh()
                Exit Function
            End Try

            ' Bytes 1 and 2 that differ only in the low four bits (XOR 15) mark a security frame.
            ' A full complement (XOR 255) marks a standard X10 frame.
            If (intByte(1) Xor intByte(2)) = 15 Then
                'x10 security
                Try
                    ' Reverses the bit order of bytes 1 to 3. Each pass moves the lowest remaining
                    ' source bit onto the right end of the result, so 0x01 becomes 0x80 and 0x06
                    ' becomes 0x60. The results start at 0 because locals are zero-initialised.
                    For i = 1 To 8
                        intByte1 = LShiftLong(intByte1, 1)
                        intByte1 = intByte1 Or (intByte(1) And 1)
                        intByte(1) = RShiftLong(intByte(1), 1)

                        intByte2 = LShiftLong(intByte2, 1)
                        intByte2 = intByte2 Or (intByte(2) And 1)
                        intByte(2) = RShiftLong(intByte(2), 1)

                        intByte3 = LShiftLong(intByte3, 1)
                        intByte3 = intByte3 Or (intByte(3) And 1)
                        intByte(3) = RShiftLong(intByte(3), 1)
                    Next
                Catch ex As Exception
                    WriteEvent(Red, "Decode_W800RF error 1. (Bytes(1) Xor Bytes(2)) errored:" & ex.Message & vbCrLf, True)
                End Try
                ' DS10 codes are matched here, before the Select; the Select lists them again only
                ' so that they do not reach Case Else.
                If intByte3 = 0 Or intByte3 = 32 Or intByte3 = 160 Then
                    'security ds10 transmitter on 
                    gDevice.Device_Type = "X10_SECURITY_DS10"
                    gDevice.Current_Command = "ON"
                    gDevice.Current_Command_Num = 3
                    ' The ID puts reversed byte 2 in the high byte and reversed byte 1 in the low
                    ' byte. For example, 0x12 and 0x34 give 0x1234, which is stored as "4660".
                    intUnit = intByte2
                    intUnit = LShiftLong(intUnit, 8)
                    intUnit = intUnit Or intByte1
                End If

                If intByte3 = 1 Or intByte3 = 33 Or intByte3 = 161 Then
                    'security ds10 transmitter off
                    gDevice.Device_Type = "X10_SECURITY_DS10"
                    gDevice.Current_Command = "OFF"
                    gDevice.Current_Command_Num = 4
                    intUnit = intByte2
                    intUnit = LShiftLong(intUnit, 8)
                    intUnit = intUnit Or intByte1

                End If

                Select Case intByte3
                    Case 48
                        'security ms10 motion sensor on
                        gDevice.Device_Type = "X10_SECURITY_MS10"
                        gDevice.Current_Command = "ON"
                        gDevice.Current_Command_Num = 3
                        intUnit = intByte2
                        intUnit = LShiftLong(intUnit, 8)
                        intUnit = intUnit Or intByte1
                    Case 49
                        'security ms10 motion sensor off
                        gDevice.Device_Type = "X10_SECURITY_MS10"
                        gDevice.Current_Command = "OFF"
                        gDevice.Current_Command_Num = 4
                        intUnit = intByte2
                        intUnit = LShiftLong(intUnit, 8)
                        intUnit = intUnit Or intByte1

                    Case 96  'kf574it
                        '4 button transmitter ON
                        gDevice.Device_Type = "X10_SECURITY_KF574"
                        gDevice.Current_Command = "ON"
                        gDevice.Current_Command_Num = 3
                        ' Keyfob frames use only reversed byte 1 as the unit.
                        intUnit = intByte1

                    Case 97  'kf574it
                        '4 button transmitter OFF
                        gDevice.Device_Type = "X10_SECURITY_KF574"
                        gDevice.Current_Command = "OFF"
                        gDevice.Current_Command_Num = 4
                        intUnit = intByte1

                    Case 98  'kf574it
                        '4 button transmitter BRIGHT
                        gDevice.Device_Type = "X10_SECURITY_KF574"
                        gDevice.Current_Command = "BRIGHT"
                        gDevice.Current_Command_Num = 6
                        intUnit = intByte1

                    Case 99 'kf574it
                        '4 button transmitter DIM
                        gDevice.Device_Type = "X10_SECURITY_KF574"
                        gDevice.Current_Command = "DIM"
                        gDevice.Current_Command_Num = 5
                        intUnit = intByte1

                    Case 0, 1, 32, 33, 160, 161 ' DS10, decoded above
                    Case Else
                        ' A code none of these sensors sends is not decoded.
                        Return False
                End Select

                ' Security devices have no house letter, so the address is the numeric ID alone.
                gDevice.House_Code = ""
                gDevice.Device_Code = CStr(intUnit)


                Return True

            ElseIf (intByte(1) Xor intByte(2)) = 255 Then

                gDevice.Device_Type = "X10"

                '---------------------------------- 
                Try
                    ' Same bit reversal as above, except that byte 3, the command byte, goes into
                    ' intByte2. Byte 2 is only the complement of byte 1 and is not decoded.
                    For i = 1 To 8
                        intByte1 = LShiftLong(intByte1, 1)
                        intByte1 = intByte1 Or (intByte(1) And 1)
                        intByte(1) = RShiftLong(intByte(1), 1)

                        intByte2 = LShiftLong(intByte2, 1)
                        intByte2 = intByte2 Or (intByte(3) And 1)
                        intByte(3) = RShiftLong(intByte(3), 1)
                    Next
                Catch ex As Exception
                    WriteEvent(Green, "Decode_W800RF error 4. Bit Shifting errored:" & Err.Description & vbCrLf, True)
                End Try

                'Decodes the integer to the correct HouseCode and UnitCode
                Try
                    ' The low four bits of the reversed first byte pick the house letter; for
                    ' example, 0x06 gives "A".
                    gDevice.House_Code = gHouseCodes(intByte1 And &HF)
                    ' The unit index 0-15 is built from four scattered bits: 0x20 of the first
                    ' byte adds 8, 0x02 of the command byte adds 4, 0x10 adds 2 and 0x08 adds 1.
                    ' For example, first byte 0x26 and command 0x10 give house A and index 10,
                    ' which is unit "11", ON.
                    intUnit = RShiftLong(intByte1 And &H20, 2)
                    ' fix unit code for 9-16
                    intUnit = intUnit Or LShiftLong(intByte2 And &H2, 1)
                    intUnit = intUnit Or RShiftLong(intByte2 And &H10, 3)
                    intUnit = intUnit Or RShiftLong(intByte2 And &H8, 3)

                    ' BRIGHT and DIM take the unit from gLastDevice. The all-lights and all-units
                    ' commands leave Device_Code as it already was in gDevice.
                    If intByte2 = 17 Then
                        gDevice.Current_Command = "BRIGHT"
                        gDevice.Current_Command_Num = 6
                        gDevice.Device_Code = gLastDevice.Device_Code
                    ElseIf intByte2 = 25 Then
                        gDevice.Current_Command = "DIM"
                        gDevice.Current_Command_Num = 5
                        gDevice.Device_Code = gLastDevice.Device_Code
                    ElseIf intByte2 = 9 Then 'X10_AllLightsOn
                        gDevice.Current_Command = "X10_AllLightsOn"
                        gDevice.Current_Command_Num = 2
                    ElseIf intByte2 = 1 Then 'X10_AllUnitsOff
                        gDevice.Current_Command = "X10_AllUnitsOff"
                        gDevice.Current_Command_Num = 1
                    Else
                        'ON/OFF command
                        gDevice.Current_Command = "ON"
                        gDevice.Current_Command_Num = 3

                        ' Bit 0x04 of the command byte turns ON into OFF. For example, 0x14 is OFF
                        ' for the same unit as 0x10, since 0x04 is not one of the unit bits.
                        If intByte2 And 4 Then
                            gDevice.Current_Command = "OFF"
                            gDevice.Current_Command_Num = 4
                        End If


                        gDevice.Device_Code = gUnitCodes(intUnit)

                    End If

                    Return True
                Catch ex As Exception
                    WriteEvent(Green, "Decode_W800RF error 5. Calculating Command errored:" & ex.Message & vbCrLf, True)
                End Try

            End If
        Catch ex As Exception
            WriteEvent(Green, "Decode_W800RF error:" & ex.Message & vbCrLf, True)
        End Try

    End Function

    ''' <summary>
    ''' The timer is stopped while the port is drained so that a second tick cannot start in the
    ''' middle. Finally restarts it even after an error.
    ''' </summary>
    Private Sub tmrReadCommPort_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrReadCommPort.Tick
        Dim BytesKept As Short
        ' W800RF
        ' X10Pro
        tmrReadCommPort.Enabled = False
        Try
            ' Reads one byte per call until Read returns -1. Only the first six bytes of a tick
            ' are kept; any later bytes are still read but dropped.
            While W800RF_CommPort.Read(1) <> -1
                If BytesKept < 6 Then
                    BytesKept += 1
                    W800RF_WriteMessage(Chr(W800RF_CommPort.InputStream(0)))
                End If
            End While
            ' Only a non-empty buffer is passed on, and it is cleared straight away so that the
            ' same text is not handed over twice.
            If W800RF_sBuffer <> "" Then
                ReadW800RFCommPort(W800RF_sBuffer)
                W800RF_sBuffer = ""
            End If
        Catch ex As Exception
        Finally
            ' A message left by a failed read is handled here, and clearing the buffer makes each
            ' tick start with an empty message.
            If W800RF_sBuffer <> "" Then
                ReadW800RFCommPort(W800RF_sBuffer)
                W800RF_sBuffer = ""
            End If
            tmrReadCommPort.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Appends to the shared W800RF_sBuffer; the tick handler does the clearing.
    ''' </summary>
    Private Sub W800RF_WriteMessage(ByVal message As String)
        W800RF_sBuffer = W800RF_sBuffer & message
    End Sub


    ''' <summary>
    ''' Applies command number x10command, which indexes Commands and HackCommands, to the device at
    ''' address. An unknown device is added first. level is the step used by DIM and BRIGHT.
    ''' </summary>
    Private Sub X10_Received(ByVal address As String, ByVal x10command As Short, Optional ByVal level As Short = 4)
        Dim DevNum As Short
        Dim DevName As String
        Dim ResortDevices As Boolean
        '--------------------------------------------------------------------------------
        ' Read via X10 CDM
        ' X10Pro

        ResortDevices = False

        DevNum = GetDeviceNumFromAddress(address)

        ' 0 means no device has this address. After AddDevice, the new device is taken to be the
        ' last entry, NumDevices.
        If DevNum = 0 Then
            ' New device detected
            AddDevice(address, "", Protocol.X10, 255, 255, 0, "X10", 0, 0)

            DevNum = NumDevices
            ' The re-sort waits until the end of the method, after every use of DevNum for this
            ' event.
            ResortDevices = True
        End If

        DevName = GetDeviceNameFromAddress(address)

        WriteNoRefresh()
        WriteEvent(COLOR_CMDTIME, VB6.Format(TimeOfDay) & " ", False)
        ' The hack log gets lines only for a logged-in user and a device that has a name.
        If LoggedIn And Len(Dev(DevNum).Name) > 0 Then frmHack.WriteHackLog(COLOR_CMDTIME, VB6.Format(TimeOfDay) & " ", 0, True)
        WriteEvent(COLOR_STATUS, DevName & " " & Commands(x10command) & vbCrLf, False)
        If LoggedIn And Len(Dev(DevNum).Name) > 0 Then frmHack.WriteHackLog(COLOR_STATUS, DevName & " " & HackCommands(x10command) & vbCrLf, 0, True)
        WriteRefresh()

        ' Commands 1 and 2 (all units off, all lights on) are only logged and have no case below.
        Select Case x10command
            Case 3
                ' An unnamed device plays the "Undefined" sound. State and grid row DevNum - 1
                ' change only when the device was off, but the macro runs on every ON.
                If Len(Dev(DevNum).Name) = 0 Then PlaySound("Undefined") Else PlaySound(Dev(DevNum).Name)
                If Dev(DevNum).Device_On = False Then
                    Dev(DevNum).Device_On = True
                    Dev(DevNum).Level = 100
                    grdDevices.set_TextMatrix(DevNum - 1, 2, "On")
                    grdDevices.set_TextMatrix(DevNum - 1, 3, CStr(Dev(DevNum).Level))
                End If
                RunMacro(DevName, 0, 0, "on")
            Case 4
                If Len(Dev(DevNum).Name) = 0 Then PlaySound("Undefined") Else PlaySound(Dev(DevNum).Name)
                ' Mirrors ON: the state changes only when the device was on, and the macro runs
                ' regardless.
                If Dev(DevNum).Device_On = True Then
                    Dev(DevNum).Device_On = False
                    Dev(DevNum).Level = 0
                    grdDevices.set_TextMatrix(DevNum - 1, 2, "Off")
                    grdDevices.set_TextMatrix(DevNum - 1, 3, CStr(Dev(DevNum).Level))
                End If
                RunMacro(DevName, 1, 0, "off")
            Case 5
                ' DIM on a device that is off turns it on at 100 instead of dimming. Otherwise
                ' level is subtracted and clamped at 0, so 2 - 4 gives 0.
                If Dev(DevNum).Device_On = False Then
                    Dev(DevNum).Device_On = True
                    Dev(DevNum).Level = 100
                    grdDevices.set_TextMatrix(DevNum - 1, 2, "On")
                Else
                    Dev(DevNum).Level = Dev(DevNum).Level - level
                    If Dev(DevNum).Level < 0 Then Dev(DevNum).Level = 0

                End If

                grdDevices.set_TextMatrix(DevNum - 1, 3, CStr(Dev(DevNum).Level))
                RunMacro(DevName, 2, 0, "dim")
            Case 6
                ' Mirrors DIM: a device that is off jumps to 100, and one that is on gains level,
                ' capped at 100, so 98 + 4 gives 100.
                If Dev(DevNum).Device_On = False Then
                    Dev(DevNum).Device_On = True
                    Dev(DevNum).Level = 100
                    grdDevices.set_TextMatrix(DevNum - 1, 2, "On")
                Else
                    Dev(DevNum).Level = Dev(DevNum).Level + level
                    If Dev(DevNum).Level > 100 Then Dev(DevNum).Level = 100
                End If

                grdDevices.set_TextMatrix(DevNum - 1, 3, CStr(Dev(DevNum).Level))
                RunMacro(DevName, 3, 0, "bright")
        End Select
        ' This x10 device has been addded
        If ResortDevices Then SortDevices()

    End Sub

    '--------------------------------------------------------------------------------

    Private Sub UpdateDeviceDetails(ByVal Num As Short)

        ' The address comes from the cmbAddress box, not from Dev(Num).
        lblName.Text = Dev(Num).Name
        lblAddress.Text = cmbAddress.Text

        lblType.Text = Dev(Num).DeviceType

        ' X10 and virtual devices have no category, firmware or IPK data to show.
        If Dev(Num).Protocol < Protocol.Insteon1 Then
            lblDevInfo.Text = "DevCat: ----  SubCat: ----  Firmware: ----  IPK: (none)"
        Else

            ' 255 in DevCat or SubCat, and 0 in Firmware or IPK, are shown as unknown.
            If Dev(Num).DevCat < 255 Then
                lblDevInfo.Text = "DevCat: 0x" & GetHex(Dev(Num).DevCat, 2)
            Else
                lblDevInfo.Text = "DevCat: 0x??"
            End If
            If Dev(Num).SubCat < 255 Then
                lblDevInfo.Text = lblDevInfo.Text & "  SubCat: 0x" & GetHex(Dev(Num).SubCat, 2)
            Else
                lblDevInfo.Text = lblDevInfo.Text & "  SubCat: 0x??"
            End If
            If Dev(Num).Firmware > 0 Then
                lblDevInfo.Text = lblDevInfo.Text & "  Firmware: 0x" & GetHex(Dev(Num).Firmware, 2)
            Else
                lblDevInfo.Text = lblDevInfo.Text & "  Firmware: 0x??"
            End If
            If Dev(Num).IPK > 0 Then
                ' IPK is printed with six hex digits, and the other values with two.
                lblDevInfo.Text = lblDevInfo.Text & "  IPK: 0x" & GetHex(Dev(Num).IPK, 6)
            Else
                lblDevInfo.Text = lblDevInfo.Text & "  IPK: (none)"
            End If
            ' Protocols with no case here add no engine text.
            Select Case Dev(Num).Protocol
                Case Protocol.Insteon1
                    lblDevInfo.Text = lblDevInfo.Text & "  Engine: i1"
                Case Protocol.Insteon1x2
                    lblDevInfo.Text = lblDevInfo.Text & "  Engine: i2"
                Case Protocol.Insteon2
                    lblDevInfo.Text = lblDevInfo.Text & "  Engine: i2cs"
            End Select
        End If

        ' Showing details also enables Save and sets NeedsSaving.
        mnuSave.Enabled = True
        NeedsSaving = True

    End Sub
    Public Delegate Sub mySerialDelegate()

End Class
