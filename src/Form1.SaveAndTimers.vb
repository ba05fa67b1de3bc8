' Saves the device list, time macros and event macros to a text file, and runs the form's
' clock-driven and input-driven behaviour. Device data sits in the 1-based Dev array, with
' matching DevMacro and DevMacroRunning rows; grid row n-1 shows device n, so adding and sorting
' keep all of them in step. The minute and second timers read TimeMacro(hour, minute, AMPM) and
' pass non-empty entries to ParseMacro; AMPM index 2 holds interval macros. Editing txtMacro
' writes straight into those arrays and raises NeedsSaving, which Save clears. The W800RF serial
' routines log through WriteEvent and use a 0.3-second window to drop repeated RF frames.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports AxWMPLib
Imports WMPLib
Imports System.Threading
Imports System.IO.Ports

Partial Friend Class Form1
	Inherits System.Windows.Forms.Form
	
    ''' <summary>
    ''' Writes a DEVICES, TIME and IMMEDIATE section, ending with an EOF marker line; any exception
    ''' closes the file and shows a message, leaving NeedsSaving and mnuSave unchanged.
    ''' </summary>
    Public Sub Save(ByVal filename As String)

        Dim FileNumber As Integer
        Dim i As Short
        Dim Y As Short
        Dim z As Short

        Try
            FileNumber = FreeFile()

            FileOpen(FileNumber, filename, OpenMode.Output)

            WriteLine(FileNumber, "DEVICES")

            For i = 1 To NumDevices
                REM --- Write Device Info to File
                WriteLine(FileNumber, "Device", Dev(i).Address, Dev(i).Name, Dev(i).Protocol, Dev(i).DevCat, Dev(i).SubCat, Dev(i).Groups, Dev(i).DeviceType, Dev(i).Firmware, Dev(i).IPK)

                REM --- Write Macros for Device
                For Y = 0 To 3
                    ' WriteLine wraps each string in double quotes, so embedded double quotes
                    ' become two single quotes to keep each field one quoted token; only non-empty
                    ' macro slots are written.
                    If DevMacro(i, Y) <> "" Then WriteLine(FileNumber, "Macro", Dev(i).Address, Y, StringReplace(DevMacro(i, Y), Quote, "''"))
                Next Y
            Next i

            WriteLine(FileNumber, "TIME")

            ' Outer index is AMPM (0, 1, or 2 for intervals), then hour 0-11, then minute 0-59,
            ' giving 3 × 12 × 60 = 2160 slots, of which only the non-empty ones are written.
            For i = 0 To 2
                For Y = 0 To 11
                    For z = 0 To 59
                        If TimeMacro(Y, z, i) <> "" Then WriteLine(FileNumber, "TimeMacro", Y, z, i, StringReplace(TimeMacro(Y, z, i), Quote, "''"))
                    Next z
                Next Y
            Next i

            ' The four event macros have no key and are always written, even when empty, so a
            ' reader must take the A, B, C, D order from line position.
            WriteLine(FileNumber, "IMMEDIATE")
            WriteLine(FileNumber, "Macro", StringReplace(ImmediateA, Quote, "''"))
            WriteLine(FileNumber, "Macro", StringReplace(ImmediateB, Quote, "''"))
            WriteLine(FileNumber, "Macro", StringReplace(ImmediateC, Quote, "''"))
            WriteLine(FileNumber, "Macro", StringReplace(ImmediateD, Quote, "''"))

            WriteLine(FileNumber, "EOF")

            FileClose(FileNumber)

            ' Only reached after a complete write and close, so a failed save leaves the document
            ' marked as changed.
            mnuSave.Enabled = False
            NeedsSaving = False

        Catch exc As Exception
            FileClose(FileNumber)
            MsgBox("Error saving to " & filename)
        End Try

    End Sub

    ''' <summary>
    ''' Appends at index NumDevices + 1 with no duplicate-address check; Dev and DevMacro must
    ''' already have room for that index.
    ''' </summary>
    Public Sub AddDevice(ByVal Address As String, ByVal Name As String, ByVal DevProtocol As Byte, ByVal DevCat As Byte, ByVal SubCat As Byte, ByVal Groups As Byte, ByVal DeviceType As String, ByVal Firmware As Byte, ByVal IPK As Integer)

        Dim i As Short

        ' The new device goes after the last one, off, with no macros, in grid row NumDevices - 1.
        NumDevices = NumDevices + 1
        Dev(NumDevices) = New DeviceData
        Dev(NumDevices).Address = Address
        Dev(NumDevices).Name = Name
        Dev(NumDevices).Protocol = DevProtocol
        Dev(NumDevices).DevCat = DevCat
        Dev(NumDevices).SubCat = SubCat
        Dev(NumDevices).Groups = Groups
        Dev(NumDevices).DeviceType = DeviceType
        Dev(NumDevices).Firmware = Firmware
        Dev(NumDevices).IPK = IPK
        ' Clears all four macro slots so the new device inherits nothing from an earlier device at
        ' this index.
        For i = 0 To 3
            DevMacro(NumDevices, i) = ""
        Next i

        grdDevices.set_TextMatrix(NumDevices - 1, 0, Address)
        grdDevices.set_TextMatrix(NumDevices - 1, 1, Name)
        grdDevices.set_TextMatrix(NumDevices - 1, 2, "Off")
        grdDevices.set_TextMatrix(NumDevices - 1, 3, "0")
        grdDevices.set_TextMatrix(NumDevices - 1, 4, DeviceType)

        cmbAddress.Items.Add(Address)
        ' Blank names are kept out of cmbName but the address always goes into cmbAddress.
        If Name <> "" Then cmbName.Items.Add(Name)

    End Sub

    ''' <summary>
    ''' Selection sort over Dev(1..NumDevices) by address or by name, depending on mnuSortAddress,
    ''' followed by a rebuild of every grid row from Dev.
    ''' </summary>
    Public Sub SortDevices()

        Dim Y As Short
        Dim i As Short
        Dim X As Short
        Dim Z As Short
        Dim DeviceTemp As DeviceData
        Dim BooleanTemp As Boolean
        Dim StringTemp As String

        Dim SelectedAddress As String
        Dim tempDev1, tempDev2 As String

        ' With zero or one device there is nothing to reorder and the grid is left as is.
        If NumDevices < 2 Then Exit Sub

        ' The selection is remembered by address rather than by row, because the row number
        ' changes during the sort.
        SelectedAddress = grdDevices.TextMatrix(grdDevices.Row, 0)

        ' DevicesSorting stays True for the whole rebuild, so every grid change below happens
        ' while it is set.
        DevicesSorting = True

        If mnuSortAddress.Checked Then

            For i = 1 To NumDevices - 1
                Z = i
                tempDev1 = Dev(Z).Address

                ' Two-character X10 addresses get a zero inserted so plain string comparison
                ' orders units numerically: "A5" becomes "A05", which sorts before "A10", whereas
                ' "A5" > "A10" as text.
                If Len(tempDev1) = 2 Then If IsX10Address(tempDev1) Then tempDev1 = VB.Left(tempDev1, 1) & "0" & VB.Right(tempDev1, 1)


                For Y = i + 1 To NumDevices
                    tempDev2 = Dev(Y).Address

                    If Len(tempDev2) = 2 Then If IsX10Address(tempDev2) Then tempDev2 = VB.Left(tempDev2, 1) & "0" & VB.Right(tempDev2, 1)

                    ' Whenever a smaller key is found, tempDev1 is reloaded and padded from the
                    ' new minimum, so each later comparison is made against the current smallest
                    ' address.
                    If tempDev2 < tempDev1 Then
                        Z = Y
                        tempDev1 = Dev(Z).Address

                        If Len(tempDev1) = 2 Then If IsX10Address(tempDev1) Then tempDev1 = VB.Left(tempDev1, 1) & "0" & VB.Right(tempDev1, 1)
                    End If
                Next Y

                ' The macro text and running flags for all four slots are swapped along with the
                ' device, so each macro stays attached to its device.
                If i <> Z Then
                    DeviceTemp = Dev(i)
                    Dev(i) = Dev(Z)
                    Dev(Z) = DeviceTemp

                    For X = 0 To 3
                        StringTemp = DevMacro(i, X)
                        DevMacro(i, X) = DevMacro(Z, X)
                        DevMacro(Z, X) = StringTemp

                        BooleanTemp = DevMacroRunning(i, X)
                        DevMacroRunning(i, X) = DevMacroRunning(Z, X)
                        DevMacroRunning(Z, X) = BooleanTemp
                    Next X
                End If
            Next i
        Else
            ' The same selection sort is done on Name with an ordinary string comparison; names
            ' are not padded.
            For i = 1 To NumDevices - 1
                Z = i

                For Y = i + 1 To NumDevices
                    If Dev(Y).Name < Dev(Z).Name Then Z = Y
                Next Y

                If i <> Z Then
                    DeviceTemp = Dev(i)
                    Dev(i) = Dev(Z)
                    Dev(Z) = DeviceTemp

                    For X = 0 To 3
                        StringTemp = DevMacro(i, X)
                        DevMacro(i, X) = DevMacro(Z, X)
                        DevMacro(Z, X) = StringTemp

                        BooleanTemp = DevMacroRunning(i, X)
                        DevMacroRunning(i, X) = DevMacroRunning(Z, X)
                        DevMacroRunning(Z, X) = BooleanTemp
                    Next X
                End If
            Next i
        End If

        ' Every row is rewritten from Dev, including state, level, type and the Flashing/Pulsing
        ' column; Flashing wins when both flags are set.
        For i = 1 To NumDevices
            grdDevices.TextMatrix(i - 1, 0) = Dev(i).Address
            grdDevices.TextMatrix(i - 1, 1) = Dev(i).Name

            If Dev(i).Device_On Then
                grdDevices.TextMatrix(i - 1, 2) = "On"
            Else
                grdDevices.TextMatrix(i - 1, 2) = "Off"
            End If

            grdDevices.TextMatrix(i - 1, 3) = VB6.Format(Dev(i).Level)
            grdDevices.TextMatrix(i - 1, 4) = Dev(i).DeviceType

            If Dev(i).Flashing Then
                grdDevices.TextMatrix(i - 1, 5) = "Flashing"
            ElseIf Dev(i).Pulsing Then
                grdDevices.TextMatrix(i - 1, 5) = "Pulsing"
            Else
                grdDevices.TextMatrix(i - 1, 5) = ""
            End If

        Next i

        ' Reselects the remembered device; this relies on GetDeviceNumFromAddress returning its
        ' new 1-based index.
        grdDevices.Row = GetDeviceNumFromAddress(SelectedAddress) - 1
        If Not grdDevices.RowIsVisible(grdDevices.Row) Then
            ' X is the number of rows that fit in the grid, so TopRow is set half a screen above
            ' the selection and clamped at 0. For example, 20 visible rows and selected row 35
            ' give TopRow 25.
            X = (VB6.PixelsToTwipsY(grdDevices.Height) \ grdDevices.RowHeight(0))
            X = grdDevices.Row - (X \ 2)
            If X < 0 Then X = 0
            grdDevices.TopRow = X
        End If

        grdDevices.Refresh()

        DevicesSorting = False

    End Sub
	
	REM --- Adapt to form resize
    Private Sub splDevMac_Layout( _
    ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.LayoutEventArgs) _
    Handles splDevMac.Layout

        ' Layout fires while minimized, when the splitter sizes are not meaningful, so resizing is
        ' skipped.
        If WindowState = FormWindowState.Minimized Then Exit Sub

        ' The constant part works out to 199 - 260, so the grid height is SplitterDistance - 61.
        Me.grdDevices.Height = 199 + (splDevMac.SplitterDistance - (-71 - -331))
        Me.grdDevices.Width = 377 + (Me.splDevMac.Width - 392)
        ' Column 4 absorbs the extra width at 14 units per pixel: a grid 100 pixels wider than 377
        ' gives 900 + 1400 = 2300.
        grdDevices.ColWidth(4) = 900 + ((Me.grdDevices.Width - 377) * 14)

    End Sub

    Private Sub splDevMac_SplitterMoved( _
    ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.SplitterEventArgs) _
    Handles splDevMac.SplitterMoved

        Me.grdDevices.Height = 199 + (splDevMac.SplitterDistance - (-71 - -331))

    End Sub

    Private Sub splMain_SplitterMoved( _
    ByVal sender As System.Object, _
    ByVal e As System.Windows.Forms.SplitterEventArgs) _
    Handles splMain.SplitterMoved

        Debug.Print("splMain_SplitterMoved" & vbCrLf)

        ' Skipped during form initialization, when the grid width has not been settled yet.
        If IsInitializing Then Exit Sub

        grdDevices.ColWidth(4) = 900 + ((Me.grdDevices.Width - 377) * 14)


    End Sub
	
    REM --- Clean up tab and any hanging options
    Private Sub tabMacro_Deselecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles tabMacro.Deselecting
        ' SelectedIndex + 1 maps tab index 1 to case 2 (device macros), 2 to time, 3 to event and
        ' 4 to music; the first tab has no controls to hide.
        Select Case tabMacro.SelectedIndex + 1
            Case 0, 1

            Case 2
                REM Device Macro
                cmdRunMacro.Visible = False
                cmdInsert.Visible = False
                txtMacro.Visible = False

            Case 3
                REM Time Macro
                cmbAMPM.Visible = False
                cmdRunMacro.Visible = False
                cmdInsert.Visible = False
                txtMacro.Visible = False

            Case 4
                REM Event Macro
                cmdRunMacro.Visible = False
                cmdInsert.Visible = False
                txtMacro.Visible = False
                rdoImmediateA.Visible = False
                rdoImmediateB.Visible = False
                rdoImmediateC.Visible = False
                rdoImmediateD.Visible = False

            Case 5
                REM Music Macro
                AxWindowsMediaPlayer1.Visible = False
                lblSong.Visible = False
                lstPlaylist.Visible = False
                chkLoop.Visible = False
                chkShuffle.Visible = False
                btnPlaylistLoad.Visible = False
                btnPlaylistClear.Visible = False

        End Select
    End Sub
	
    REM --- Set up tab with options for the new tab
    REM --- Called by any control change which changes the selected tab
    Private Sub tabMacro_Selected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles tabMacro.Selected
        ' Uses the same index mapping as the Deselecting handler and shows exactly the controls
        ' that handler hides for each tab.
        Select Case tabMacro.SelectedIndex + 1
            Case 0, 1

            Case 2
                REM Device Macro
                cmdRunMacro.Visible = True
                cmdInsert.Visible = True
                txtMacro.Visible = True
                cmbAddress_SelectedIndexChanged(cmbAddress, New System.EventArgs())

            Case 3
                REM Time Macro
                cmbAMPM.Visible = True
                MovingTime = True
                ' AMPM index 2 is interval mode, where the hour is not used, so hour 0 is forced
                ' to match the TimeMacro(0, minute, 2) slot. MovingTime is True only while cmbHour
                ' changes here.
                If cmbAMPM.SelectedIndex = 2 Then
                    cmbHour.SelectedIndex = 0
                    cmbHour.Visible = False
                Else
                    cmbHour.Visible = True
                End If

                MovingTime = False
                cmdRunMacro.Visible = True
                cmdInsert.Visible = True
                ' The editor is loaded from the slot for the current hour, minute and AM/PM
                ' selection.
                txtMacro.Text = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
                txtMacro.Visible = True

            Case 4
                REM Event Macro
                cmdRunMacro.Visible = True
                cmdInsert.Visible = True
                rdoImmediateA.Visible = True
                rdoImmediateB.Visible = True
                rdoImmediateC.Visible = True
                rdoImmediateD.Visible = True

                ' Only one radio button is checked, so exactly one of these assignments takes
                ' effect.
                If rdoImmediateA.Checked Then txtMacro.Text = ImmediateA
                If rdoImmediateB.Checked Then txtMacro.Text = ImmediateB
                If rdoImmediateC.Checked Then txtMacro.Text = ImmediateC
                If rdoImmediateD.Checked Then txtMacro.Text = ImmediateD
                txtMacro.Visible = True

            Case 5
                REM Music Macro
                AxWindowsMediaPlayer1.Visible = True
                lblSong.Visible = True
                lstPlaylist.Visible = True
                chkLoop.Visible = True
                chkShuffle.Visible = True
                btnPlaylistLoad.Visible = True
                btnPlaylistClear.Visible = True

        End Select
    End Sub

    REM --- Timer that ramps the level of the manually changed device up or down
    Private Sub tmrManualChange_Tick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' ManualChange is the 1-based index of the device being ramped; 0 means nothing is
        ' ramping.
        If ManualChange > 0 Then

            ' Direction 2 steps down by one per tick and any other value steps up; the timer stops
            ' itself once the level is clamped at 0 or 100.
            If ManualChangeDirection = 2 Then
                Dev(ManualChange).Level = Dev(ManualChange).Level - 1
                If Dev(ManualChange).Level <= 0 Then
                    Dev(ManualChange).Level = 0
                    tmrManualChange.Enabled = False
                End If
            Else
                Dev(ManualChange).Level = Dev(ManualChange).Level + 1
                If Dev(ManualChange).Level >= 100 Then
                    Dev(ManualChange).Level = 100
                    tmrManualChange.Enabled = False
                End If
            End If

            ' The macro runs on every step, including the one that reaches the limit.
            RunMacro(Dev(ManualChange).Address, ManualChangeDirection, ManualChangeGroup, "manualchange")

        End If
    End Sub

    REM--- Interval and Scene Timers
    REM --- Occur on even minute/second intervals
    Private Sub tmrSeconds_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSeconds.Tick
        Dim i As Short
        Dim PulseNow As Boolean

        ' True in seconds whose value mod 4 is 0 or 1 (0, 1, 4, 5, 8, 9...), so pulsing devices
        ' toggle only during those seconds.
        PulseNow = Second(TimeOfDay) Mod 4 < 2

        For i = 1 To NumDevices
            If Dev(i).Flashing Then
                If Dev(i).Device_On Then
                    ' Flashing devices toggle on every tick; Insteon-class protocols are commanded
                    ' by address, and the rest by device index.
                    If Dev(i).Protocol >= Protocol.Insteon1 Then
                        CommandInsteonOff(Dev(i).Address, True)
                    Else
                        CommandOff(i)
                    End If
                Else
                    If Dev(i).Protocol >= Protocol.Insteon1 Then
                        CommandInsteonOn(Dev(i).Address, True)
                    Else
                        CommandOn(i)
                    End If
                End If
            ElseIf PulseNow And Dev(i).Pulsing Then
                ' Pulsing always uses the index-based CommandOn/CommandOff, whatever the protocol.
                If Dev(i).Device_On Then
                    CommandOff(i)
                Else
                    CommandOn(i)
                End If
            End If
        Next i

        ' TimeMacro(0, 0, 2) is the 10-second interval macro. It is run in seconds 0, 1, 10, 11
        ' and so on, whenever it is non-empty.
        If Second(TimeOfDay) Mod 10 < 2 Then
            If TimeMacro(0, 0, 2) <> "" Then ParseMacro(TimeMacro(0, 0, 2), "Interval 00 (10 sec): ", 0, "")
        End If

    End Sub

    REM--- Interval and Scene Timers
    REM --- Occur on even minute intervals
    Private Sub tmrTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrTimer.Tick
        Dim PrintString As String
        Dim I As Short
        ' Converts the 24-hour clock to the 0-11 hour index plus AMPM: 0 gives (0, AM), 12 gives
        ' (0, PM), and 13 gives (1, PM).
        Dim Hr As Short = Hour(TimeOfDay)
        Dim Min As Short
        Dim AMPM As Short
        Dim Interval As Short

        REM --- Determine the AM/PM part of the time (should be 0 or 1)
        REM --- For labeling, etc -- get a 12 hour and 24 hour value
        Select Case Hr
            Case 0 To 11
                AMPM = 0

            Case 12
                Hr = 0
                AMPM = 1

            Case Else
                Hr = Hr - 12
                AMPM = 1
        End Select

        Min = Minute(TimeOfDay)
        ' Interval is minutes since midnight and is computed from the unconverted hour, e.g. 13:30
        ' gives 810.
        Interval = Hour(TimeOfDay) * 60 + Min

        ' At exactly 00:00 a blank line and the long date are written to the log before any macros
        ' run.
        If Hr = 0 And Interval = 0 Then
            WriteEvent(Blue, vbCrLf, True)
            WriteEvent(Blue, Format(Today, "Long Date") & vbCrLf, True)
        End If

        REM --- Send it to ParseMacro,
        REM --- After setting up a string detailing what time of day this is,
        REM --- for display in the event log
        If TimeMacro(Hr, Min, AMPM) <> "" Then
            ' The label shows the 0-11 index, so noon and midnight print as "Time 0:00".
            PrintString = "Time " & Format$(Hr, "g") & ":" & Format$(Min, "00")

            If AMPM = 0 Then
                PrintString &= " AM: "
            Else
                PrintString &= " PM: "
            End If

            ParseMacro(TimeMacro(Hr, Min, AMPM), PrintString, 0, "")

        End If

        REM --- Check each interval every minute, and obviously see
        REM --- if something is to happen at each one

        For I = 1 To 59
            If Interval Mod I = 0 Then
                If Not TimeMacro(0, I, 2) = "" Then
                    PrintString = "Interval " + Format$(I, "00") & ": "
                    ParseMacro(TimeMacro(0, I, 2), PrintString, 0, "")
                End If
            End If
        Next I

    End Sub

    Private Sub txtMacro_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMacro.Leave
        ' Whitespace-only text is reduced to empty, which also clears the stored macro through
        ' TextChanged, so Save skips it.
        If TrimWhiteSpace(txtMacro.Text) = "" Then txtMacro.Text = ""

        mnuSave.Enabled = True
        NeedsSaving = True
    End Sub

    Private Sub txtMacro_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMacro.TextChanged
        If IsInitializing Then Exit Sub

        If Moving Then Exit Sub

        ' SelectedIndex - 1 gives 0 for the device tab (index 1), 1 for time and 2 for event,
        ' matching the tab handlers' mapping shifted by two.
        Select Case tabMacro.SelectedIndex - 1
            ' The stored macro follows every keystroke. The device slot is grid row + 1 (the Dev
            ' index) by cmbCommand's 0-3 index.
            Case 0
                REM Device Macro
                DevMacro(grdDevices.Row + 1, cmbCommand.SelectedIndex) = txtMacro.Text

            Case 1
                REM Time Macro
                TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex) = txtMacro.Text

            Case 2
                REM Event Macro
                If rdoImmediateA.Checked Then ImmediateA = txtMacro.Text
                If rdoImmediateB.Checked Then ImmediateB = txtMacro.Text
                If rdoImmediateC.Checked Then ImmediateC = txtMacro.Text
                If rdoImmediateD.Checked Then ImmediateD = txtMacro.Text

        End Select

        mnuSave.Enabled = True
        NeedsSaving = True

    End Sub

    REM --- Ctrl+F11 reloads the stored macro into the editor
    Private Sub txtMacro_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtMacro.KeyDown

        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData holds the modifier keys above bit 16, so 2 here is Control.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        ' Shift is 2 only for Ctrl alone: Ctrl+Shift gives 3 and does not match.
        If Shift = 2 And KeyCode = Keys.F11 Then
            Select Case tabMacro.SelectedIndex - 1
                Case 0
                    txtMacro.Text = DevMacro(grdDevices.Row + 1, cmbCommand.SelectedIndex)
                Case 1
                    txtMacro.Text = TimeMacro(cmbHour.SelectedIndex, Val(cmbMinute.Text), cmbAMPM.SelectedIndex)
                Case 2
                    If rdoImmediateA.Checked Then txtMacro.Text = ImmediateA
                    If rdoImmediateB.Checked Then txtMacro.Text = ImmediateB
                    If rdoImmediateC.Checked Then txtMacro.Text = ImmediateC
                    If rdoImmediateD.Checked Then txtMacro.Text = ImmediateD
            End Select

        End If
        ' These are set on every key press in the editor, not just on Ctrl+F11.
        mnuSave.Enabled = True
        NeedsSaving = True


    End Sub

    ''' <summary>
    ''' Appends text in one color at the end of the log and scrolls to it; with OneLine the write is
    ''' wrapped in a redraw suspend/resume pair.
    ''' </summary>
    Public Sub WriteEvent(ByRef Color As Integer, ByVal NewText As String, Optional ByVal OneLine As Boolean = False)
        ' Color is an OLE color

        If OneLine Then WriteNoRefresh()

        ' Putting the selection at the end makes SelectedText an append, whatever the user has
        ' selected in the log.
        rtbEvent.SelectionStart = Len(rtbEvent.Text)
        rtbEvent.SelectionColor = System.Drawing.ColorTranslator.FromOle(Color)
        rtbEvent.SelectedText = NewText
        rtbEvent.ScrollToCaret()


        If OneLine Then WriteRefresh()

    End Sub

    Public Sub WriteNoRefresh()
        ' WM_SETREDRAW with 0 stops the control repainting until WriteRefresh turns it back on;
        ' every call must be paired with one.
        SendMessage(rtbEvent.Handle, WM_SETREDRAW, 0, 0)

        rtbEvent.SuspendLayout()
        ' The current event mask goes into the shared eventmask field, which the next WriteRefresh
        ' writes back; a second call before that overwrites it.
        eventmask = SendMessage(rtbEvent.Handle, EM_GETEVENTMASK, 0, IntPtr.Zero)
    End Sub

    Public Sub WriteRefresh()
        ' A non-zero wParam turns redrawing back on; Refresh then repaints everything written
        ' while it was off.
        SendMessage(rtbEvent.Handle, WM_SETREDRAW, -1, 0)

        rtbEvent.ResumeLayout()
        SendMessage(rtbEvent.Handle, EM_SETEVENTMASK, 0, eventmask)
        rtbEvent.Refresh()


    End Sub

    ''' <summary>
    ''' Port numbers outside 1-16 return silently, with nothing logged and the read timer left as it
    ''' was.
    ''' </summary>
    Private Sub W800RF_Open_Port()

        ' Properly open the port
        If W800RF_CommPortNum < 1 Or W800RF_CommPortNum > 16 Then Exit Sub

        Try
            ' Passes port number, 4800 baud, 8 data bits, no parity, one stop bit and 4096 to the
            ' Rs232 open.
            W800RF_CommPort.Open(W800RF_CommPortNum, 4800, 8, Rs232.DataParity.Parity_None, Rs232.DataStopBit.StopBit_1, 4096)

            WriteNoRefresh()
            WriteEvent(COLOR_STATUS, "COM" & W800RF_CommPortNum & " opened." & vbCrLf)
            Console.Write("W800RF_Open_Port gave Com opened message.")
            WriteEvent(COLOR_STATUS, "W800RF found on COM" & W800RF_CommPortNum & vbCrLf)
            WriteRefresh()
            Console.Write("W800RF_Open_Port gave W800RF found message.")

            ' Polling starts only after a successful open; the failure path below turns the timer
            ' off and hides the RF indicator.
            tmrReadCommPort.Enabled = True
            Console.Write("W800RF_Open_Port enabled timer.")
            picLEDrfOff.Visible = True

        Catch ex As Exception

            Console.Write("W800RF_Open_Port caught exception " & ex.Message)
            WriteNoRefresh()
            WriteEvent(Red, "Can not open COM" & W800RF_CommPortNum & vbCrLf)
            WriteEvent(Red, ex.Message & vbCrLf)
            WriteEvent(Red, "No W800RF Detected on COM" & W800RF_CommPortNum & vbCrLf)
            WriteRefresh()


            tmrReadCommPort.Enabled = False
            picLEDrfOff.Visible = False
        End Try

    End Sub

    REM ------ Main Program to Read W800RF-2 Commande from COM port ----------
    Private Sub ReadW800RFCommPort(ByVal strData As String)
        ' Handles one received frame: it shows the RF indicator, drops a frame identical to the
        ' previous one inside the blocking window, and sends decoded X10 addresses to
        ' X10_Received.
        Dim lngTicksNow As Long
        Dim strAddress As String

        strAddress = "" ' address
        picLEDrfOn.Visible = True
        picLEDrfOn.Refresh()


        ' Move current codes to previous variables
        gLastDevice.Current_Command = gDevice.Current_Command
        ' gLastDevice is refreshed on every call, so the duplicate test always compares with the
        ' immediately previous frame, even one that was itself blocked.
        gLastDevice.Current_Command_Num = gDevice.Current_Command_Num
        gLastDevice.Device_Code = gDevice.Device_Code
        gLastDevice.Device_Type = gDevice.Device_Type
        gLastDevice.House_Code = gDevice.House_Code

        ' Clear current data
        gDevice.Current_Command = ""
        gDevice.Current_Command = 0
        gDevice.Device_Code = ""
        gDevice.Device_Type = ""
        gDevice.House_Code = ""

        ' Block duplicates until 0.3 seconds elapse since last device code
        If W800RF_BlockDuplicates Then

            ' GetSystemTimeAsFileTime counts in 100-nanosecond units, so the 3,000,000 added below
            ' is 0.3 seconds.
            GetSystemTimeAsFileTime(lngTicksNow)

            ' Once the window has passed, the flag is cleared so the next frame is accepted even
            ' if it repeats the last one.
            If lngTicksNow > W800RF_BlockUntil Then
                W800RF_BlockDuplicates = False
            End If

        End If

        ' Decode data codes 
        If Decode_W800RF(strData) Then

            If W800RF_BlockDuplicates Then
                ' A repeat inside the window pushes the window forward another 0.3 seconds, so a
                ' held button that keeps sending is ignored until it pauses.
                If gLastDevice.Current_Command = gDevice.Current_Command And gLastDevice.Device_Code = gDevice.Device_Code And gLastDevice.House_Code = gDevice.House_Code Then
                    GetSystemTimeAsFileTime(lngTicksNow)
                    W800RF_BlockUntil = lngTicksNow + 3000000
                    picLEDrfOn.Visible = False
                    Exit Sub
                End If
            End If

            ' Only X10 frames are dispatched, with the house code and unit code joined into one
            ' address; other types only build strAddress.
            If gDevice.Device_Type = "X10" Then
                strAddress = gDevice.House_Code & gDevice.Device_Code
                X10_Received(strAddress, gDevice.Current_Command_Num, 4)
            Else
                strAddress = gDevice.Device_Code
            End If

        End If

        ' Block duplicates for 0.3 seconds
        W800RF_BlockDuplicates = True

        ' Capture current time
        GetSystemTimeAsFileTime(lngTicksNow)

        ' Set time limit for duplicate button presses
        W800RF_BlockUntil = lngTicksNow + 3000000

        ' The window is re-armed after every frame, whether or not it decoded; Wait keeps the
        ' indicator visible briefly before hiding it.
        Wait(10)

        picLEDrfOn.Visible = False

    End Sub

End Class
