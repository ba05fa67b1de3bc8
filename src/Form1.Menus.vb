' Menu handlers for the main form: the configuration dialog, file open and save, PLM link
' commands, the CM11A start-up, view toggles and the macro stop. The configuration handler fills
' the dialog from live state, shows it, opens any newly chosen controller or W800RF port, then
' rewrites the INI file from the dialog's values. The open handler reads a device-macro file in
' ordered sections: X10 or variable devices, Insteon devices, time macros and immediate macros.
' Macros are tied to devices through NumDevices, so each macro record must come after its device
' record. The PLM handlers write raw bytes to SerialPLM and then call Wait(200).
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class Form1
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the dialog from the current state, shows it modally, applies what was chosen and then
    ''' rewrites the INI file. A controller port is opened only when the chosen controller differs
    ''' from Controller, so choosing the same controller with a new port number only changes the
    ''' saved INI.
    ''' </summary>
    Private Sub mnuConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConfiguration.Click
        'Presets for dialog box
        Select Case Controller
            Case Controllers.None
                dlgConfiguration.rbNone.Checked = True
                dlgConfiguration.numComInterface.Enabled = False
            Case Controllers.CM11A
                dlgConfiguration.rbCM11A.Checked = True
                dlgConfiguration.numComInterface.Value = controlcm1.comport
                dlgConfiguration.numComInterface.Enabled = True
            Case Controllers.PowerLinc
                dlgConfiguration.rbPLM.Checked = True
                ' PortName such as "COM12" has its first three characters removed, so Val("12")
                ' gives 12 for the numeric box.
                dlgConfiguration.numComInterface.Value = Val(VB.Right(SerialPLM.PortName, Len(SerialPLM.PortName) - 3))
                dlgConfiguration.numComInterface.Enabled = True
        End Select
        ' Whether the W800RF box is ticked comes from whether its port is open now, not from a
        ' stored setting.
        If W800RF_CommPort.IsOpen = True Then 'W800RF enabled?
            dlgConfiguration.chkW800RF.Checked = True
            dlgConfiguration.numComW800RF.Value = W800RF_CommPortNum
            dlgConfiguration.numComW800RF.Enabled = True
        Else 'W800RF disabled
            dlgConfiguration.chkW800RF.Checked = False
            dlgConfiguration.numComW800RF.Enabled = False
        End If

	    dlgConfiguration.chkShowLowLevel.Checked = mnuShowDetail.Checked 'ShowLowLevelEvents
        dlgConfiguration.chkSound.Checked = mnuSound.Checked
        dlgConfiguration.txtFilename.Text = StartMacroFile
        ' gotohack wins over gotomedical; if neither is set, Standard is selected.
        If gotohack = True Then
            dlgConfiguration.rbHacking.Checked = True
        ElseIf gotomedical = True Then
            dlgConfiguration.rbMedical.Checked = True
        Else
            dlgConfiguration.rbStandard.Checked = True
        End If

        dlgConfiguration.numSecurity.Value = SecurityDuration

        'Show startup options only if LARP extensions are enabled in the INI file
        If LARP = True Then
            dlgConfiguration.grpStartup.Visible = True
        Else
            dlgConfiguration.grpStartup.Visible = False
        End If

        'Display Configuration Dialog
        dlgConfiguration.ShowDialog()

        ' Cancel keeps every setting as it was and leaves the INI file untouched.
        If dlgConfiguration.DialogResult = DialogResult.Cancel Then
            Exit Sub
        End If
        If dlgConfiguration.rbCM11A.Checked = True And Controller <> Controllers.CM11A Then
            controlcm1.comport = CShort(dlgConfiguration.numComInterface.Value)
            ' On success this sets Controller to CM11A and disables its menu item; on failure it
            ' logs the error code and Controller stays as it was.
            mnuInitializeCM11A_Click(sender, New System.EventArgs())
        End If
        If dlgConfiguration.rbPLM.Checked = True And Controller <> Controllers.PowerLinc Then
            ' Passes a name such as "COM4" built from the numeric box.
            PLM_OpenPort("COM" & dlgConfiguration.numComInterface.Value)
        End If
        ' Ticking the box opens the port only if it is closed. Unticking it only changes what goes
        ' into the INI; an open port stays open.
        If dlgConfiguration.chkW800RF.Checked = True Then 'W800RF enabled?
            If Not W800RF_CommPort.IsOpen Then 'Initialize, then
                W800RF_CommPortNum = CShort(dlgConfiguration.numComW800RF.Value)
                W800RF_Open_Port()
            End If
        End If

        mnuShowDetail.Checked = dlgConfiguration.chkShowLowLevel.Checked
        mnuSound.Checked = dlgConfiguration.chkSound.Checked
        SecurityDuration = CShort(dlgConfiguration.numSecurity.Value)

        'Save INI file
        Try
            ' OpenMode.Output recreates the file, so every line must be written here each time,
            ' including values the dialog does not show.
            Dim INI As Integer = FreeFile()
            FileOpen(INI, DataPath & "Deus Ex Machina.ini", OpenMode.Output)
            PrintLine(INI, "#   Deus Ex Machina initialization settings")
            PrintLine(INI, "#   Lines starting with # are comments and will be ignored")
            PrintLine(INI, "#   This file is now created from within the program")
            PrintLine(INI, "#   Use the menu option Interface/Configuration to edit these options")
            PrintLine(INI, "#")
            ' Choosing None writes no controller line.
            If dlgConfiguration.rbCM11A.Checked = True Then
                PrintLine(INI, "CM11A,COM" & dlgConfiguration.numComInterface.Value)
            ElseIf dlgConfiguration.rbPLM.Checked = True Then
                PrintLine(INI, "PLM,COM" & dlgConfiguration.numComInterface.Value)
            End If
            If dlgConfiguration.chkW800RF.Checked = True Then
                PrintLine(INI, "W800RF,COM" & dlgConfiguration.numComW800RF.Value)
            End If
            If dlgConfiguration.chkShowLowLevel.Checked = True Then
                PrintLine(INI, "Show low level events")
            End If
            If dlgConfiguration.chkSound.Checked = True Then
                PrintLine(INI, "Sound on")
            Else
                PrintLine(INI, "Sound off")
            End If
            PrintLine(INI, "Macros:" & dlgConfiguration.txtFilename.Text)
            ' Written whenever LARP is on, so the setting carries over to the next start-up.
            If LARP = True Then
                PrintLine(INI, "FutureImperfect")
            End If
            If dlgConfiguration.rbHacking.Checked = True Then
                PrintLine(INI, "Start:Hack")
            ElseIf dlgConfiguration.rbMedical.Checked = True Then
                PrintLine(INI, "Start:Medical")
            End If
            PrintLine(INI, "Security Duration:" & dlgConfiguration.numSecurity.Value)
            ' A maximized window stores only the maximized flag; otherwise the current Width and
            ' Height are stored.
            If Me.WindowState = FormWindowState.Maximized Then
                PrintLine(INI, "Window:maximized")
            Else
                PrintLine(INI, "Width:" & Me.Width)
                PrintLine(INI, "Height:" & Me.Height)
            End If
            If mnuSortName.Checked = True Then
                PrintLine(INI, "Sort:name")
            Else
                PrintLine(INI, "Sort:address")
            End If


            ' The inner Try means a failure here is only logged, and the rest of the file is still
            ' written and closed.
            Try
                PrintLine(INI, "Left panel width:" & splMain.SplitterDistance)
                PrintLine(INI, "Device list panel height:" & splDevMac.SplitterDistance)
            Catch ex As Exception
                WriteEvent(Red, "Error adjusting splitter position based on INI file. Try opening the configuration to save a new INI file.", True)
            End Try


            FileClose(INI)
        Catch ex As Exception
            MsgBox("Error saving INI file: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Flips the check mark; other code reads mnuDebug.Checked.
    ''' </summary>
    Public Sub mnuDebug_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDebug.Click
        If mnuDebug.Checked = True Then
            mnuDebug.Checked = False
        Else
            mnuDebug.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Closes the secondary forms before the main form.
    ''' </summary>
    Public Sub mnuExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuExit.Click
        frmHack.Close()
        dlgRegen.Close()
        frmRegen.Close()
        frmQuestion.Close()
        dlgRegenAdmin.Close()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Does something only when the PowerLinc is the controller. Two bytes, STX and &amp;H69, are
    ''' sent from the three-byte buffer. Responses are not read here.
    ''' </summary>
    Public Sub mnuFindInsteon_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFindInsteon.Click
        'v2.1.6.3 Add PLM option -- send PLM command to start links for any keypads/dimmers that are in link mode
        'PLM command = 02 69
        'PLM responds with 02 69 06 or 02 69 15
        'There follows a repeating set of messages starting with 02 50 ... <-- looks like packet format
        ' 02 50 for each keypad/dimmer that responds (within PLM range of course!)
        'There will be no response if nothing is in link mode, just the acknowledgment of 06.
        Dim Command(2) As Byte
        '-----------------------------------------------------------------------------------------
        'PLM added v2.1.6.3
        '-----------------------------------------------------------------------------------------
        Select Case Controller
            Case Controllers.PowerLinc
                Command(0) = STX 'write start link code...
                Command(1) = &H69 '69 = for IMEO link
                SerialPLM.Write(Command, 0, 2)
                Wait(200)
        End Select
    End Sub

    ''' <summary>
    ''' The main window is minimized so that frmHack fills the screen.
    ''' </summary>
    Public Sub mnuHack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHack.Click
        'frmHack shown maximized to avoid "mushroom bug" v1.6.10.4
        Me.WindowState = FormWindowState.Minimized
        frmHack.Show() 'do so
        frmHack.WindowState = FormWindowState.Maximized 'and maximize it
    End Sub

    ''' <summary>
    ''' Maps the Init return code to a message: 0 is success; 1 means the port opened but the CM11A
    ''' gave no answer; 8000, 8005, 8013 and 8002 have their own messages, and any other code is
    ''' reported as unknown.
    ''' </summary>
    Public Sub mnuInitializeCM11A_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuInitializeCM11A.Click
        Dim retval As Short
        retval = controlcm1.Init()
        Select Case retval
            Case 0 'No error
            Case 1 'COM initialized, but no response from CM11A
                WriteEvent(Red, "COM port initialized, but no response from CM11A." & vbNewLine, True)
            Case 8000, 8005, 8013 'COM port error (probably already open)
                WriteEvent(Red, "COM port error " & VB6.Format(retval) & " (COM port probably is already open)." & vbNewLine, True)
            Case 8002 'Invalid port number
                WriteEvent(Red, "COM port error " & VB6.Format(retval) & " (Invalid port number.)" & vbNewLine, True)
            Case Else
                WriteEvent(Red, "COM port error " & VB6.Format(retval) & " (unknown error)." & vbNewLine, True)
        End Select
        'Return if error
        If retval = 0 Then
            ' Only a return of 0 reaches Init_OK. Every other code has already been logged and
            ' leaves through Exit Sub.
            GoTo Init_OK
        End If
        Exit Sub
Init_OK:   'CM11A initialization complete
        ' Disabling the item blocks a second Init. The new Controller value makes the
        ' configuration handler skip re-initialising the CM11A.
        mnuInitializeCM11A.Enabled = False
        Controller = Controllers.CM11A
        WriteEvent(COLOR_STATUS, "CM11A connected and initialized." & vbNewLine, True)
    End Sub

	''' <summary>
	''' Sends four bytes (STX, &amp;H64, &amp;H00, &amp;H01) straight to SerialPLM. Controller is
	''' not checked, so the port must already be open.
	''' </summary>
	Private Sub mnuLinkPLM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLinkPLM.Click
        'Set PLM in link mode
        Dim command(3) As Byte
        command(0) = STX
        command(1) = &H64
        command(2) = &H0
        command(3) = &H1
        SerialPLM.Write(command, 0, 4)
        Wait(200)
	End Sub
	
	''' <summary>
	''' The buffer holds four bytes, but only the first two, STX and &amp;H65, are written.
	''' </summary>
	Private Sub mnuLinkPLMCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLinkPLMCancel.Click
        'Cancel PLM link mode
        Dim command(3) As Byte
        command(0) = STX
        command(1) = &H65
        SerialPLM.Write(command, 0, 2)
        Wait(200)
	End Sub
	
    ''' <summary>
    ''' An empty Opening means an interactive open: the user picks a file and the loaded devices are
    ''' cleared first. A non-empty Opening is a start-up load with no dialog and no clearing. Any
    ''' error jumps to a label that closes the file.
    ''' </summary>
    Public Sub mnuOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOpen.Click
        Dim a As String = ""
        Dim b_Name As String = ""
        Dim DeviceType As String
        Dim a_Type, a_Unit, a_Meaning As Short
        Dim Loc As Integer
        Dim DevProtocol, DevCat, SubCat, Groups, Firmware As Byte
        Dim IPK As Integer
        Dim Hr, Min, AMPM As Short

        If Opening = "" Then
            CommonDialogOpen.ShowReadOnly = False
            CommonDialogOpen.RestoreDirectory = True
            CommonDialogOpen.Filter = "Device-Macro Files (*.dev)|*.dev|All Files (*.*)|*.*"
            CommonDialogOpen.FilterIndex = 1
            If CommonDialogOpen.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub

            On Error GoTo OpenError
            Loc = FreeFile()
            FileOpen(Loc, CommonDialogOpen.FileName, OpenMode.Input)

        Else
            On Error GoTo OpenStartError
            Loc = FreeFile()
            FileOpen(Loc, Opening, OpenMode.Input)
        End If

        'Clear cmbName (Device->Name)
        cmbName.Items.Clear()
        'A file the user opens replaces the devices loaded
        If Opening = "" Then
            NumDevices = 0
            cmbAddress.Items.Clear()
            ' Removes the top row until the grid is empty.
            Do While grdDevices.Rows > 0 : grdDevices.RemoveItem(0) : Loop
        End If

        'Read File Until "TIME" Encountered (End of Device-Macro Data)
        Do
            ' The first field of each record is a tag that selects how many further fields follow.
            Input(Loc, a)
            Select Case a
                Case "Name" 'Name entry for the device
                    'Input Address
                    Input(Loc, a_Type)
                    Input(Loc, a_Unit)
                    'Input Name
                    Input(Loc, a)
                    'Add to Program
                    If a_Type > 15 Then 'Variable
                        AddDevice(Chr(65 + a_Type) & VB6.Format((a_Unit + 1)), a, Protocol.None, 255, 255, 0, "Variable", 0, 0)
                    Else 'x10
                        AddDevice(Chr(65 + a_Type) & VB6.Format((a_Unit + 1)), a, Protocol.X10, 255, 255, 0, "X10", 0, 0)
                    End If

                Case "Macro"
                    'Input Address
                    Input(Loc, a_Type)
                    Input(Loc, a_Unit)
                    Input(Loc, a_Meaning)
                    Input(Loc, a)
                    ' The macro goes to slot a_Meaning of device NumDevices, the device added
                    ' last. The address fields just read are not used to look it up.
                    DevMacro(NumDevices, a_Meaning) = StringReplace(a, "''", Quote)
                Case Else
                    'case else ignore this character
            End Select
            'Until End of device-macro section
        Loop Until a = "TIME" Or a = "INSTEON" Or a = "DEVICES"


        'Read device section from file
        If a = "INSTEON" Or a = "DEVICES" Then
            Do
                Input(Loc, a)
                Select Case a
                    Case "Name" 'Name entry for the device
                        'Input Address
                        Input(Loc, a)
                        'Input Name
                        Input(Loc, b_Name)
                        ' A Name record in this section becomes an Insteon1 device with 255 for
                        ' its category fields.
                        AddDevice(a, b_Name, Protocol.Insteon1, 255, 255, 0, "", 0, 0)
                    Case "Device"
                        'Input Address
                        Input(Loc, a)
                        Input(Loc, b_Name)
                        Input(Loc, DevProtocol)
                        Input(Loc, DevCat)
                        Input(Loc, SubCat)
                        Input(Loc, Groups)
                        DeviceType = ""
                        Input(Loc, DeviceType)
                        Input(Loc, Firmware)
                        Input(Loc, IPK)
                        'Add to Program
                        AddDevice(UCase(a), b_Name, DevProtocol, DevCat, SubCat, Groups, DeviceType, Firmware, IPK)

                    Case "Macro"
                        'Input Address
                        Input(Loc, a)
                        Input(Loc, a_Meaning)
                        Input(Loc, b_Name)
                        ' As in the first section, the macro attaches to the device added last;
                        ' the address read into a is discarded.
                        DevMacro(NumDevices, a_Meaning) = StringReplace(b_Name, "''", Quote)
                    Case Else
                        'case else ignore this character
                End Select
                'Until End of device section
            Loop Until a = "TIME"
            SortDevices()
        End If

        'Read Time-Macro Info From File
        Do
            Input(Loc, a)
            Select Case a
                Case "TimeMacro"
                    ' TimeMacro is indexed by hour, minute and mode, so 12:30 PM is stored at (0,
                    ' 30, 1).
                    Input(Loc, Hr) 'Hour 0-11 (Noon and Midnight = 0)
                    Input(Loc, Min) 'Minute 0-59
                    Input(Loc, AMPM) '0 AM, 1 PM, 2 interval
                    Input(Loc, a)
                    TimeMacro(Hr, Min, AMPM) = StringReplace(a, "''", Quote)
                Case Else
                    'case else ignore this character
            End Select
            'Until End of Time macro section
        Loop Until a = "EOF" Or a = "IMMEDIATE"

        'If last line is "IMMEDIATE" then read the immediate macros
        If a = "IMMEDIATE" Then
            ' Each of the four immediate macros follows one field that is read and thrown away, so
            ' the reads go in pairs.
            Input(Loc, a)
            Input(Loc, a) 'Macro A
            ImmediateA = StringReplace(a, "''", Quote)
            Input(Loc, a)
            Input(Loc, a) 'Macro B
            ImmediateB = StringReplace(a, "''", Quote)
            Input(Loc, a)
            Input(Loc, a) 'Macro C
            ImmediateC = StringReplace(a, "''", Quote)
            Input(Loc, a)
            Input(Loc, a) 'Macro D
            ImmediateD = StringReplace(a, "''", Quote)
        End If

        FileClose(Loc)
        SortDevices()
        ' Selecting index 0 needs at least one device in cmbAddress. The handler is called
        ' directly so that the detail views show that device.
        cmbAddress.SelectedIndex = 0
        cmbAddress_SelectedIndexChanged(cmbAddress, New System.EventArgs())
        Exit Sub

' The interactive path reports the failing file name. The start-up path below closes the file
' without a message.
OpenError:
        FileClose(Loc)
        MsgBox("Error opening file " & CommonDialogOpen.FileName)
        Exit Sub
OpenStartError:
        FileClose(Loc)
    End Sub

    ''' <summary>
    ''' Sets Open_EditPLM, then reuses the Insteon search handler to send the PLM start-link
    ''' command.
    ''' </summary>
    Public Sub mnuEditPLMLinks_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Open_EditPLM = True
        mnuFindInsteon_Click(sender, e) 'This is in case Insteon has been turned off, which would close the
        'serial port.  This way we will have a serial port!
    End Sub

    Public Sub mnuRegen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRegen.Click
        frmRegen.Show()
    End Sub

    Public Sub mnuSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSave.Click
        ' A name containing a backslash is taken as a full path; otherwise it is relative to
        ' DataPath, so "house.dev" becomes DataPath & "house.dev".
        If InStr(StartMacroFile, "\") > 0 Then
            Save(StartMacroFile)
        Else
            Save(DataPath & StartMacroFile)
        End If
    End Sub

	''' <summary>
	''' The save dialog asks before overwriting and adds the .dev extension if the user leaves it
	''' off. Cancelling leaves the file unwritten.
	''' </summary>
	Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
		CommonDialogSave.OverwritePrompt = True
		CommonDialogSave.RestoreDirectory = True
		CommonDialogSave.Filter = "Device-Macro Files (*.dev)|*.dev"
		CommonDialogSave.FilterIndex = 1
		CommonDialogSave.AddExtension = True
		If CommonDialogSave.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

		Save(CommonDialogSave.FileName)      
    End Sub

    ''' <summary>
    ''' Device indexes run from 1 to NumDevices, each with four macro slots (0 to 3). Slot c is
    ''' labelled with Commands(3 + c). The address is shown when the device has no name.
    ''' </summary>
    Public Sub mnuShowMacros_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuShowMacros.Click
        Dim i, numrunning As Short
        Dim c As Short
        numrunning = 0
        For i = 1 To NumDevices
            For c = 0 To 3
                If DevMacroRunning(i, c) = True Then
                    numrunning = numrunning + 1
                    If Dev(i).Name <> "" Then
                        WriteEvent(Red, "Macro: " & Dev(i).Name & " " & Commands(3 + c) & " is currently running." & vbNewLine, True)
                    Else
                        WriteEvent(Red, "Macro: " & Dev(i).Address & " " & Commands(3 + c) & " is currently running." & vbNewLine, True)
                    End If
                End If
            Next c
        Next i
        WriteEvent(Red, "Total number of macros currently running: " & CStr(numrunning) & vbNewLine, True)

    End Sub

    Public Sub mnuShowDetail_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuShowDetail.Click
        If mnuShowDetail.Checked = True Then
            mnuShowDetail.Checked = False
        Else
            mnuShowDetail.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Together with mnuSortName this forms an either-or pair. The configuration handler reads
    ''' mnuSortName.Checked to write the Sort line.
    ''' </summary>
    Public Sub mnuSortAddress_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSortAddress.Click
        mnuSortAddress.Checked = True
        mnuSortName.Checked = False
        SortDevices()
    End Sub

    Public Sub mnuSortName_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSortName.Click
        mnuSortAddress.Checked = False
        mnuSortName.Checked = True
        SortDevices()
    End Sub

    Public Sub mnuSound_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSound.Click
        If mnuSound.Checked = True Then
            mnuSound.Checked = False
        Else
            mnuSound.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Holds ResetFlag True for ten seconds while DoEvents keeps the form responsive, so code that
    ''' checks the flag can stop its macros, then clears it.
    ''' </summary>
    Public Sub mnuStopMacros_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuStopMacros.Click
        Dim starttime, stoptime As Single
        ResetFlag = True

        WriteEvent(Yellow, "Stopping all macros..." & vbNewLine, True)
        frmHack.WriteHackLog(Yellow, "Stopping all macros..." & vbNewLine, 0, True)

        starttime = VB.Timer
        stoptime = starttime + 10
        ' VB.Timer counts seconds since midnight and wraps at 86400. Starting at 86395 gives a
        ' stop time of 86405, which becomes 5. The loop then waits until Timer is at least 5 and
        ' below 86395, which is only true after midnight.
        If stoptime >= 86400 Then 'this prevents an endless loop at/after midnight
            stoptime = stoptime - 86400
            Do Until VB.Timer >= stoptime And VB.Timer < starttime
                System.Windows.Forms.Application.DoEvents()
            Loop
        Else
            ' With no wrap, this waits until Timer reaches starttime + 10.
            While VB.Timer < stoptime
                System.Windows.Forms.Application.DoEvents()
            End While
        End If
        ResetFlag = False
        WriteEvent(Yellow, "All macros stopped. Returning to normal operation." & vbNewLine, True)
        frmHack.WriteHackLog(Yellow, "All macros stopped. Returning to normal operation." & vbNewLine, 0, True)
    End Sub

End Class
