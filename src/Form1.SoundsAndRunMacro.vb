Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Friend Class Form1
    Inherits System.Windows.Forms.Form



    Sub PlaySound(ByVal SoundName As String)
        ' For Play Sounds
        Dim Count As Short, AliasTaken As Short, ErrorReturnValue As Integer
        Dim MciCommand As String, x As Short, WaveAlias As Short

        If Not mnuSound.Checked Then Exit Sub 'Sound disabled.

        ' if SoundName passed w/o path name or extension - insert them
        ' The extension is tested before the path is added, as the data path may hold a dot.
        If InStr(SoundName, ".") = 0 Then SoundName = SoundName & ".wav"
        If InStr(SoundName, "\") = 0 Then SoundName = DataPath & "Sounds\" & SoundName

        Debug.Print("Currently playing " & WaveFileCount & " sound files." & vbCrLf)

        ' clear any old files from the list
        For Count = 1 To WaveFileCount
            ' The bound is read once, so it is checked again as entries are removed.
            If Count > WaveFileCount Then Exit For
            MciCommand = "status " & WaveFiles(Count) & " mode"
            mciSendString(MciCommand, returnData, 128, 0)
            Debug.WriteLine(WaveFiles(Count) & " " & Trim(returnData) & "  " & vbCrLf)
            If Not Strings.Left(returnData, 7) = "playing" Then
                MciCommand = "close " & WaveFiles(Count)
                mciSendString(MciCommand, "", 0, 0)
                If Count < WaveFileCount Then
                    For x = Count + 1 To WaveFileCount
                        WaveFiles(x - 1) = WaveFiles(x)
                    Next x
                    ' Steps back so the entry that was just moved down is checked too.
                    Count = Count - 1
                End If
                WaveFileCount = WaveFileCount - 1
            End If
        Next

        Debug.Print("After clearing list, playing " & WaveFileCount & " sound files." & vbCrLf)
        ' WaveFiles must reach index 100 for the hundredth sound.
        If WaveFileCount > 99 Then    ' already 100 files loaded
            WriteEvent(Red, "Already playing 100 sounds, can't play " & SoundName & vbCrLf, True)
            Exit Sub
        ElseIf WaveFileCount < 1 Then
            WaveFileCount = 0
            ' With nothing listed as playing, every MCI device left open is closed.
            mciSendString("close all", "", 0, 0)
        End If

        'get an unused alias
        WaveAlias = 1
        ' The scan repeats until no entry matches, because the list is unordered; for aliases 2, 1
        ' this gives 3.
        Do
            AliasTaken = 0
            For Count = 1 To WaveFileCount
                If WaveFiles(Count) = WaveAlias Then
                    WaveAlias = WaveAlias + 1
                    AliasTaken = 1
                End If
            Next
        Loop While AliasTaken <> 0

        'load the wave file
        MciCommand = "open " & Quote & SoundName & Quote & " alias " & WaveAlias
        ErrorReturnValue = mciSendString(MciCommand, "", 0, 0)
        ' If the open fails, nothing is added to the list and no sound plays.
        If ErrorReturnValue = 0 Then
            WaveFileCount = WaveFileCount + 1
            WaveFiles(WaveFileCount) = WaveAlias
            MciCommand = "play " & WaveAlias
            mciSendString(MciCommand, "", 0, 0)
        End If
    End Sub

    Private Sub rdoImmediateA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtMacro.Text = ImmediateA
    End Sub

    Private Sub rdoImmediateB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtMacro.Text = ImmediateB
    End Sub

    Private Sub rdoImmediateC_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtMacro.Text = ImmediateC
    End Sub

    Private Sub rdoImmediateD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        txtMacro.Text = ImmediateD
    End Sub

    Private Sub rtbEvent_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles rtbEvent.MouseDown
        ' A right click copies the log as RTF, with its colours.
        If e.Button = Windows.Forms.MouseButtons.Right Then Clipboard.SetText(rtbEvent.Rtf)
    End Sub

    Private Sub rtbEvent_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rtbEvent.TextChanged
        Dim x As Short
        'limit max length of rtbevent.rtf
        If Len(rtbEvent.Rtf) > 30000 Then
            Do
                x = 0
                Do
                    x = x + 1
                    ' Finds the first character of the second line, so one pass removes exactly
                    ' the oldest line.
                    If rtbEvent.GetLineFromCharIndex(x) = 1 Then Exit Do
                Loop
                rtbEvent.SelectionStart = 0
                rtbEvent.SelectionLength = x
                rtbEvent.SelectedText = ""
            Loop While Len(rtbEvent.Rtf) >= 28000
        End If
        ' The RTF length is at least the text length, so the caret ends up at the end of the log.
        rtbEvent.SelectionStart = Len(rtbEvent.Rtf)
    End Sub


    Public Sub RunMacro(ByVal device As String, ByVal X10Event As Short, Optional ByVal group As Short = 0, Optional ByVal command As String = "")
        Dim DevNum As Short, macro As String, newevent As String
        If ResetFlag Then Exit Sub
        On Error GoTo RunMacro_error
        DevNum = GetDeviceNum(device) 'returns 0 if no match
        If DevNum > 0 Then
            ' Blocks a macro from starting again for the same device and event while it is
            ' running, such as when ParseMacro triggers the same event.
            If DevMacroRunning(DevNum, X10Event) Then Exit Sub
            If Dev(DevNum).Name <> "" Then
                newevent = "Macro " & Dev(DevNum).Name
            Else
                newevent = "Macro " & Dev(DevNum).Address
            End If
            Select Case X10Event
                Case 0 'on
                    ' Only devices with Protocol 2 or above show the group number in the event
                    ' text.
                    If Not Dev(DevNum).Protocol < Protocol.Insteon1 Then
                        newevent = newevent & " On " & "(" & VB6.Format(group) & "): "
                    Else
                        newevent = newevent & " On: "
                    End If
                Case 1 'off
                    If Not Dev(DevNum).Protocol < Protocol.Insteon1 Then
                        newevent = newevent & " Off " & "(" & VB6.Format(group) & "): "
                    Else
                        newevent = newevent & " Off: "
                    End If
                Case 2 'dim
                    newevent = newevent & " Dim: "
                Case 3 'bright
                    newevent = newevent & " Bright: "
                Case Else
                    newevent = newevent & ": "
            End Select
            DevMacroRunning(DevNum, X10Event) = True
            macro = DevMacro(DevNum, X10Event)
            ParseMacro(macro, newevent, group, command)
            DevMacroRunning(DevNum, X10Event) = False
        End If
        Exit Sub
RunMacro_error:
        ' A failure for the "startup" device is not logged.
        If device <> "startup" Then
            WriteEvent(Red, "Error identifying macro to run for " & device & " " & VB6.Format(X10Event) & vbCrLf, True)
        End If
    End Sub

    'INTERFACE TO X10 Powerline Interface Model (PLM)

    Private Sub PLM_OpenPort(ByVal portname As String)
        Dim writebuff(2) As Byte
        Try
            ' The port name can only be changed while the port is closed.
            If SerialPLM.PortName <> portname Then
                If SerialPLM.IsOpen Then SerialPLM.Close()
                SerialPLM.PortName = portname
            End If
            If Not SerialPLM.IsOpen Then SerialPLM.Open()
            writebuff(0) = STX
            writebuff(1) = &H60 'Get IM info
            SerialPLM.Write(writebuff, 0, 2)
            ' Gives the modem time to reply before the caller goes on.
            Wait(200)
        Catch ex As Exception
            MsgBox("Error accessing serial port: " & ex.ToString, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub SerialPLM_DataReceived(ByVal sender As Object, ByVal e As IO.Ports.SerialDataReceivedEventArgs) Handles SerialPLM.DataReceived
        Dim serialInvoker As mySerialDelegate = New mySerialDelegate(AddressOf PLM) 'use the delegate as the invoking object for delegate synchronization
        Do While SerialPLM.BytesToRead <> 0
            ' Runs on the serial port's worker thread; incoming bytes go into a ring at indexes 1
            ' to 1000, and RxBuffer must hold at least index 1030.
            RxBuffer(RxLastWrite + 1) = SerialPLM.ReadByte
            ' Zeroes a byte nine places ahead of the newest one, so a reader scanning forward
            ' meets a 0 past the fresh data.
            RxBuffer(RxLastWrite + 10) = 0
            ' Bytes at indexes 1 to 30 are also copied to 1001 to 1030, so a message that wraps
            ' past 1000 can still be read in one forward pass.
            If RxLastWrite < 30 Then RxBuffer(RxLastWrite + 1001) = RxBuffer(RxLastWrite + 1) 'put the first chars into the end of the array so that chars that "wrap around" can be interpreted
            RxLastWrite = RxLastWrite + 1
            If RxLastWrite > 1000 Then RxLastWrite = 1
        Loop
        ' Only the delegate call is queued here; PLM then runs on the form's thread, which may be
        ' after more bytes have arrived.
        Me.BeginInvoke(serialInvoker) 'call the mySerialDelegate (=PLM) to process the data on the main thread
    End Sub

    'END INTERFACE TO X10 Powerline Interface Model (PLM)

End Class
