' Interprets a macro script one word at a time and turns each command into device actions, media
' player calls, raw serial frames for a PLM, and log lines. ParseMacro repeatedly takes the
' leading word off the remaining text with NextWord and dispatches on it; any word that is not a
' keyword is looked up as a device name or address. Conditions (if, and, or, else, endif) work by
' consuming or skipping words, and where a chain must go on, the joining word is pushed back onto
' the front of the text for the next pass. Serial frames are assembled in one local byte buffer
' that every command in the same call reuses. Many syntax errors log a message and empty the
' remaining text, which ends the loop, while others log and let parsing continue; ResetFlag stops
' both the loop and any running wait.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Imports System.IO.Ports
Imports System.Threading
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Macro is the script text and MacroLabel is written before each logged action. group and
    ''' command act as section filters: a "group N" or "command X" section runs only when Val(N)
    ''' equals group, X equals command, or the word is "all". With the defaults (group 0, command
    ''' empty), a named "command" section is skipped unless it says "all".
    ''' </summary>
    Public Sub ParseMacro(ByVal Macro As String, _
            ByVal MacroLabel As String, _
            Optional ByVal group As Short = 0, _
            Optional ByVal command As String = "")
        Dim bTest As Boolean
        ' sSpare first holds the joining word read after a condition ("then", "and" or "or"); the
        ' block after the condition Select depends on it, and later commands reuse it as scratch
        ' text.
        Dim sWord, sSpare, sTest As String
        ' Indexes 0 to 100, so 101 bytes fit. The same buffer serves every serial command in this
        ' call, so each command must set every byte it sends; stale bytes from an earlier command
        ' would otherwise go out.
        Dim bytBuffer(100) As Byte
        sTest = ""
        Dim sCommand, sCommand2, sCommand3, sCommand4 As String
        Dim sHackLine As String = ""
        Dim iDevNum As Short
        ' iDevNum is a device number from the lookup functions, where 0 means not found; iDevNum2
        ' is reused as a quote position, a byte count and a loop counter depending on the command.
        Dim iDevNum2 As Short
        ' Nesting depth used while skipping a block: it starts at 1 for the block being skipped,
        ' rises on each "if", falls on each "endif", and the skip ends when it reaches 0.
        Dim iIf As Short
        Dim obMedia As WMPLib.IWMPMedia
        ' Both hold seconds since midnight from VB.Timer; wait compares the clock against
        ' sngPauseTime, and sngStartTime is needed to detect the day rollover.
        Dim sngStartTime, sngPauseTime As Single
        ' Collects the result of checking every part of sendinsteon or sendextended, so one flag
        ' decides whether anything is sent.
        Dim bValid As Boolean
        Dim i As Short
        iIf = 0

        ' Leading and trailing white space is removed so that the empty-text test in the loop and
        ' the first NextWord see real content.
        Macro = TrimWhiteSpace(Macro)


        ' The loop relies on each NextWord call taking the leading word off Macro, so the text
        ' shrinks until it is empty. Setting Macro to "" is how an error ends the rest of the
        ' script; ResetFlag, tested on every pass and inside waits, stops it from outside.
        Do While (Macro <> "" And ResetFlag = False)

            sWord = NextWord(Macro)

            ' An "else" is only read as a command after a true condition whose branch has just
            ' run, because a false condition consumes its own "else" while skipping. So the else
            ' branch is skipped here up to the matching "endif"; nested if and endif pairs are
            ' counted so an inner endif does not end the skip early.
            If sWord = "else" Then
                iIf = 1
                Do
                    sCommand = NextWord(Macro)
                    If sCommand = "if" Then
                        iIf = iIf + 1
                    End If
                    If sCommand = "endif" Then
                        iIf = iIf - 1
                    End If
                Loop Until iIf = 0 Or Macro = ""
                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & "else - skipping to endif" & vbCrLf, True)

            ElseIf sWord = "endif" Then
                ' An "endif" read as a command only marks the end of a branch that ran, so nothing
                ' is done apart from the debug line.
                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & "endif" & vbCrLf, True)

            ElseIf sWord = "if" Or sWord = "and" Or sWord = "or" Then

                sCommand = NextWord(Macro)
                ' The word after "if" is either a device name or address, or one of the keywords
                ' random, a weekday name, weekend or weekday.
                iDevNum = GetDeviceNum(sCommand)
                sSpare = ""


                ' Keyword conditions take no operator, so the very next word must already be the
                ' joining word, as in "if weekend then".
                If iDevNum = 0 Then
                    ' must be random, weekday, weekend, monday (etc)
                    sSpare = NextWord(Macro)
                    If sSpare <> "then" And sSpare <> "and" And sSpare <> "or" Then
                        WriteEvent(Red, "Error in macro. Expected 'then' after 'if " & sCommand & "'. " & sWord & sCommand & sTest & sSpare & Macro & vbCrLf, True)
                        Macro = ""
                    Else
                        bTest = False
                        Select Case sCommand
                            Case "random"
                                ' Rnd returns a value from 0 up to but not including 1, so this
                                ' condition is true on roughly half the runs.
                                If Rnd() > 0.5# Then bTest = True
                                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " Random " & sSpare & ":" & VB6.Format(bTest) & vbCrLf, True)
                            Case "monday"
                                If Today.DayOfWeek = System.DayOfWeek.Monday Then bTest = True
                                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " Monday " & sSpare & ":" & VB6.Format(bTest) & vbCrLf, True)
                            Case "tuesday"
                                If Today.DayOfWeek = System.DayOfWeek.Tuesday Then bTest = True
                                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " Tuesday " & sSpare & ":" & VB6.Format(bTest) & vbCrLf, True)
                            Case "wednesday"
                                If Today.DayOfWeek = System.DayOfWeek.Wednesday Then bTest = True
                                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " Wednesday " & sSpare & ":" & VB6.Format(bTest) & vbCrLf, True)
                            Case "thursday"
                                If Today.DayOfWeek = System.DayOfWeek.Thursday Then bTest = True
                                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " Thursday " & sSpare & ":" & VB6.Format(bTest) & vbCrLf, True)
                            Case "friday"
                                If Today.DayOfWeek = System.DayOfWeek.Friday Then bTest = True
                                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " Friday " & sSpare & ":" & VB6.Format(bTest) & vbCrLf, True)
                            Case "saturday"
                                If Today.DayOfWeek = System.DayOfWeek.Saturday Then bTest = True
                                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " Saturday " & sSpare & ":" & VB6.Format(bTest) & vbCrLf, True)
                            Case "sunday"
                                If Today.DayOfWeek = System.DayOfWeek.Sunday Then bTest = True
                                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " Sunday " & sSpare & ":" & VB6.Format(bTest) & vbCrLf, True)
                            Case "weekend"
                                ' Saturday and Sunday count as the weekend; the weekday case below
                                ' is the exact complement.
                                If Today.DayOfWeek = System.DayOfWeek.Sunday Or Today.DayOfWeek = System.DayOfWeek.Saturday Then bTest = True
                                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " weekend " & sSpare & ":" & VB6.Format(bTest) & vbCrLf, True)
                            Case "weekday"
                                If Today.DayOfWeek <> System.DayOfWeek.Sunday And Today.DayOfWeek <> System.DayOfWeek.Saturday Then bTest = True
                                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " weekday " & sSpare & ":" & VB6.Format(bTest) & vbCrLf, True)
                            ' The keyword was not recognised even though a joining word followed,
                            ' for example "if sometimes then".
                            Case Else
                                WriteEvent(Red, "Error in macro. Expected a device code or name after 'if'. " & sWord & " " & sCommand & " " & sSpare & " " & Macro & vbCrLf, True)
                                Macro = ""
                        End Select
                    End If
                Else
                    ' For a device the next word is the test. "then", "and" or "or" on its own
                    ' means "is on", so "if porch then" behaves like "if porch on then".
                    sTest = NextWord(Macro)
                    bTest = False
                    Select Case sTest
                        Case "then"
                            ' sSpare is set to the joining word itself, because in this form no
                            ' separate word follows the device.
                            sSpare = "then"
                            If Dev(iDevNum).Device_On = True Then bTest = True
                            If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " " & sCommand & " " & sSpare & ": " & VB6.Format(bTest) & vbCrLf, True)
                        Case "and"
                            sSpare = "and"
                            If Dev(iDevNum).Device_On = True Then bTest = True
                            If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " " & sCommand & " " & sSpare & ": " & VB6.Format(bTest) & vbCrLf, True)
                        Case "or"
                            sSpare = "or"
                            If Dev(iDevNum).Device_On = True Then bTest = True
                            If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " " & sCommand & " " & sSpare & ": " & VB6.Format(bTest) & vbCrLf, True)
                        ' "on" and "off" need the joining word after them; "off" inverts the
                        ' Device_On test.
                        Case "on"
                            sSpare = NextWord(Macro)
                            If sSpare <> "then" And sSpare <> "and" And sSpare <> "or" Then
                                WriteEvent(Red, "Error in macro. Expected 'then' after 'if " & sCommand & "'. " & sWord & " " & sCommand & sTest & sSpare & Macro & vbCrLf, True)
                                Macro = ""
                            Else
                                If Dev(iDevNum).Device_On = True Then bTest = True
                                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " " & sCommand & " on " & sSpare & ": " & VB6.Format(bTest) & vbCrLf, True)
                            End If
                        Case "off"
                            sSpare = NextWord(Macro)
                            If sSpare <> "then" And sSpare <> "and" And sSpare <> "or" Then
                                WriteEvent(Red, "Error in macro. Expected 'then' after 'if " & sCommand & "'. " & sWord & " " & sCommand & sTest & sSpare & Macro & vbCrLf, True)
                                Macro = ""
                            Else
                                If Dev(iDevNum).Device_On = False Then bTest = True
                                If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " " & sCommand & " off " & sSpare & ": " & VB6.Format(bTest) & vbCrLf, True)
                            End If
                        ' Compares the device Level with a numeric threshold; for example Level 40
                        ' with "if lamp < 50 then" gives true.
                        Case "<"
                            sCommand2 = NextWord(Macro)
                            If IsNumeric(sCommand2) = False Then
                                WriteEvent(Red, "Error in macro. Expected a number after 'if " & sCommand & "'. " & sWord & " " & sCommand & sTest & sCommand2 & Macro & vbCrLf, True)
                                Macro = ""
                            Else
                                sSpare = NextWord(Macro)
                                If sSpare <> "then" And sSpare <> "and" And sSpare <> "or" Then
                                    WriteEvent(Red, "Error in macro. Expected 'then' after 'if " & sCommand & "'. " & sWord & " " & sCommand & sTest & sCommand2 & sSpare & Macro & vbCrLf, True)
                                    Macro = ""
                                Else
                                    ' The comparison is strict, so a Level equal to the threshold
                                    ' makes both "<" and ">" false.
                                    If Dev(iDevNum).Level < Val(sCommand2) Then bTest = True
                                    If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " " & sCommand & " < " & sCommand2 & " " & sSpare & ": " & VB6.Format(bTest) & vbCrLf, True)
                                End If
                            End If
                        Case ">"
                            sCommand2 = NextWord(Macro)
                            If IsNumeric(sCommand2) = False Then
                                WriteEvent(Red, "Error in macro. Expected a number after 'if " & sCommand & "'. " & sWord & " " & sCommand & sTest & sCommand2 & Macro & vbCrLf, True)
                                Macro = ""
                            Else
                                sSpare = NextWord(Macro)
                                If sSpare <> "then" And sSpare <> "and" And sSpare <> "or" Then
                                    WriteEvent(Red, "Error in macro. Expected 'then' after 'if " & sCommand & "'. " & sWord & " " & sCommand & sTest & sCommand2 & sSpare & Macro & vbCrLf, True)
                                    Macro = ""
                                Else
                                    If Dev(iDevNum).Level > Val(sCommand2) Then bTest = True
                                    If mnuDebug.Checked Then WriteEvent(Red, "Debug: " & MacroLabel & sWord & " " & sCommand & " > " & sCommand2 & " " & sSpare & ": " & VB6.Format(bTest) & vbCrLf, True)
                                End If
                            End If
                        ' Any other word after a device name is a syntax error and ends the
                        ' script.
                        Case Else
                            WriteEvent(Red, "Error in macro. Expected 'on', 'off', '>', '<' or 'then' after 'if " & sCommand & "'. if " & sCommand & sTest & Macro & vbCrLf, True)
                            Macro = ""
                    End Select
                End If
                ' When the condition is false and the chain continues with "or", "or" is put back
                ' so the next pass tests the next condition; for example "if a on or b on then X
                ' endif" with a off leaves "or b on then X endif". Any other joiner means the
                ' whole condition failed and the branch is skipped. An empty text after an error
                ' needs neither step.
                If bTest = False And Macro <> "" Then
                    If sSpare = "or" Then
                        Macro = "or " & Macro
                    Else
                        ' Words are skipped until the "else" or "endif" that closes this if. The
                        ' "else" is consumed here, so the else branch then runs as ordinary
                        ' commands.
                        Do
                            sCommand = NextWord(Macro)
                            If sCommand = "if" Then
                                ' this is a sub if, need to skip to end if
                                iIf = 1
                                Do
                                    sCommand = NextWord(Macro)
                                    If sCommand = "if" Then
                                        iIf = iIf + 1
                                    End If
                                    If sCommand = "endif" Then
                                        iIf = iIf - 1
                                    End If
                                Loop Until iIf = 0 Or Macro = ""
                                ' Reads the word after the inner endif so the outer loop condition
                                ' can test whether it closes the outer if.
                                sCommand = NextWord(Macro)
                            End If
                        Loop Until sCommand = "endif" Or sCommand = "else" Or Macro = ""
                    End If
                Else ' bTest or Macro = ""
                    ' When the condition is true but joined with "and", the next condition must
                    ' still be tested, so "and" is put back; for example "if a on and b on then X"
                    ' with a on leaves "and b on then X".
                    If sSpare = "and" Then
                        Macro = "and " & Macro
                    End If
                    If sSpare = "or" Then
                        ' skipped to the end of the false if conditions
                        ' now need to skip past the false or subconditions
                        Do
                            ' For example "if a on or b on then X" with a on consumes "b", "on"
                            ' and "then" and leaves "X". Stopping at "and" keeps a later term, so
                            ' in "a or b and c" a true a still depends on c.
                            sCommand = NextWord(Macro)
                        Loop Until sCommand = "then" Or sCommand = "and" Or Macro = ""
                        If sCommand = "and" Then Macro = "and " & Macro
                    End If
                End If

            ElseIf sWord = "macro" Then

                sCommand = NextWord(Macro)
                ' The word is looked up as an address first and only then as a name.
                iDevNum = GetDeviceNumFromAddress(sCommand)
                If iDevNum = 0 Then iDevNum = GetDeviceNumFromName(sCommand)
                If iDevNum = 0 Then
                    WriteEvent(Red, "Error in macro. Expected a device code or name after 'macro'. " & sWord & " " & sCommand & " " & Macro & vbCrLf, True)
                    Macro = ""
                Else
                    sSpare = NextWord(Macro)
                    ' The action word chooses the second RunMacro argument: on gives 0, off 1, dim
                    ' 2 and bright 3.
                    Select Case sSpare
                        Case "on"
                            If mnuDebug.Checked = True Then WriteEvent(Red, "Debug: " & MacroLabel & "Running macro " & sCommand & " on" & vbCrLf, True)
                            RunMacro(sCommand, 0, 0, "macro")
                        Case "off"
                            If mnuDebug.Checked = True Then WriteEvent(Red, "Debug: " & MacroLabel & "Running macro " & sCommand & " off" & vbCrLf, True)
                            RunMacro(sCommand, 1, 0, "macro")
                        Case "dim"
                            If mnuDebug.Checked = True Then WriteEvent(Red, "Debug: " & MacroLabel & "Running macro " & sCommand & " dim" & vbCrLf, True)
                            RunMacro(sCommand, 2, 0, "macro")
                        Case "bright"
                            If mnuDebug.Checked = True Then WriteEvent(Red, "Debug: " & MacroLabel & "Running macro " & sCommand & " bright" & vbCrLf, True)
                            RunMacro(sCommand, 3, 0, "macro")
                        Case Else
                            ' An unknown action logs an error but leaves the text in place, so
                            ' parsing carries on with the following word.
                            WriteEvent(Red, "Error in macro. Expected 'on', 'off', 'bright', or 'dim' after 'macro " & sCommand & "' in macro " & sCommand & sSpare & Macro & vbCrLf, True)
                    End Select
                End If

            ElseIf sWord = "flash" Then

                sCommand = NextWord(Macro)
                iDevNum = GetDeviceNum(sCommand)
                If iDevNum = 0 Then
                    WriteEvent(Red, "Error in macro. Expected a device code or name after 'flash'. " & sWord & " " & sCommand & " " & Macro & vbCrLf, True)
                    Macro = ""
                Else
                    ' Device numbers map to grid rows one lower, so device 1 is row 0; column 5
                    ' holds the status text that flash, noflash, pulse and nopulse set or clear.
                    Dev(iDevNum).Flashing = True
                    grdDevices.set_TextMatrix(iDevNum - 1, 5, "Flashing")
                    ' Both coloured parts of one log line, the green label and the yellow action,
                    ' are written between WriteNoRefresh and WriteRefresh.
                    WriteNoRefresh()
                    WriteEvent(Green, MacroLabel, True)
                    WriteEvent(Yellow, "flash " & sCommand & vbCrLf, True)
                    WriteRefresh()
                    ' The hack log is only written when LoggedIn, and it labels the line "Program
                    ' " in place of the macro label.
                    If LoggedIn Then
                        frmHack.WriteNoRefresh()
                        frmHack.WriteHackLog(Green, "Program ", 0, False)
                        frmHack.WriteHackLog(Yellow, "flash " & sCommand & vbCrLf, 0, False)
                        frmHack.WriteRefresh()
                    End If
                End If

            ElseIf sWord = "noflash" Then

                sCommand = NextWord(Macro)
                iDevNum = GetDeviceNum(sCommand)
                If iDevNum = 0 Then
                    WriteEvent(Red, "Error in macro. Expected a device code or name after 'noflash'. " & sWord & " " & sCommand & " " & Macro & vbCrLf, True)
                    Macro = ""
                Else
                    ' Clears the flag and the status text written by flash.
                    Dev(iDevNum).Flashing = False
                    grdDevices.set_TextMatrix(iDevNum - 1, 5, "")
                    WriteNoRefresh()
                    WriteEvent(Green, MacroLabel, True)
                    WriteEvent(Yellow, "noflash " & sCommand & vbCrLf, True)
                    WriteRefresh()
                    If LoggedIn Then
                        frmHack.WriteNoRefresh()
                        frmHack.WriteHackLog(Green, "Program ", 0, False)
                        frmHack.WriteHackLog(Yellow, "noflash " & sCommand & vbCrLf, 0, False)
                        frmHack.WriteRefresh()
                    End If
                End If

            ElseIf sWord = "nopulse" Then

                sCommand = NextWord(Macro)
                iDevNum = GetDeviceNum(sCommand)
                If iDevNum = 0 Then
                    WriteEvent(Red, "Error in macro. Expected a device code or name after 'nopulse'. " & sWord & " " & sCommand & " " & Macro & vbCrLf, True)
                    Macro = ""
                Else
                    ' Clears the flag and the status text written by pulse.
                    Dev(iDevNum).Pulsing = False
                    grdDevices.set_TextMatrix(iDevNum - 1, 5, "")
                    WriteNoRefresh()
                    WriteEvent(Green, MacroLabel, False)
                    WriteEvent(Yellow, "nopulse " & sCommand & vbCrLf, False)
                    WriteRefresh()
                    If LoggedIn Then
                        frmHack.WriteNoRefresh()
                        frmHack.WriteHackLog(Green, "Program ", 0, False)
                        frmHack.WriteHackLog(Yellow, "nopulse " & sCommand & vbCrLf, 0, False)
                        frmHack.WriteRefresh()
                    End If
                End If

            ElseIf sWord = "play" Then

                sCommand = NextWord(Macro)
                If mnuDebug.Checked = True Then WriteEvent(Red, "Debug: " & MacroLabel & "Playing " & sCommand & vbCrLf, True)
                ' PlaySound receives the next word exactly as NextWord returned it.
                PlaySound(sCommand)

            ElseIf sWord = "playlist" Then

                ' A quoted argument is a file path that may contain spaces. After the opening
                ' quote is dropped, InStr finds the closing quote; the text between is the path
                ' and the script continues after it. Example: the text "my song.mp3" lamp on gives
                ' the path my song.mp3 and leaves lamp on.
                If Microsoft.VisualBasic.Left(Macro, 1) = Quote Then
                    Macro = Microsoft.VisualBasic.Right(Macro, Len(Macro) - 1)
                    iDevNum2 = InStr(Macro, Quote)
                    If iDevNum2 > 0 Then
                        sCommand = Microsoft.VisualBasic.Left(Macro, iDevNum2 - 1)
                        Macro = Microsoft.VisualBasic.Right(Macro, Len(Macro) - iDevNum2)
                        Macro = TrimWhiteSpace(Macro)
                        ' A path with no backslash is taken as relative to the Sounds folder under
                        ' DataPath, so song.mp3 becomes DataPath & "Sounds\song.mp3".
                        If InStr(sCommand, "\") = 0 Then sCommand = DataPath & "Sounds\" & sCommand

                        ' A .wpl file is opened as a whole through URL; any other file is appended
                        ' to the current playlist, and playback starts only if it is not already
                        ' playing. This quoted form checks for wpl only, while the unquoted form
                        ' below also accepts m3u.
                        If Microsoft.VisualBasic.Right(sCommand, 3) = "wpl" Then
                            AxWindowsMediaPlayer1.URL = sCommand
                        Else
                            obMedia = AxWindowsMediaPlayer1.newMedia(sCommand)
                            AxWindowsMediaPlayer1.currentPlaylist.appendItem(obMedia)
                            If AxWindowsMediaPlayer1.playState <> WMPLib.WMPPlayState.wmppsPlaying Then AxWindowsMediaPlayer1.Ctlcontrols.play()
                        End If
                    Else
                        WriteEvent(Red, "Error in macro. Found start quote after playlist, but no end quote. playlist " & Macro & vbCrLf, True)
                        Macro = ""
                    End If
                Else
                    ' Without quotes the single next word is either a player keyword or a file
                    ' name handled by Case Else.
                    sCommand = NextWord(Macro)
                    Select Case sCommand
                        Case "stop"
                            AxWindowsMediaPlayer1.Ctlcontrols.stop()
                            WriteEvent(Yellow, "Media player stopped." & vbCrLf, True)
                        Case "pause"
                            AxWindowsMediaPlayer1.Ctlcontrols.pause()
                            WriteEvent(Yellow, "Media player paused." & vbCrLf, True)
                        Case "clear"
                            AxWindowsMediaPlayer1.currentPlaylist.clear()
                            WriteEvent(Yellow, "Media player playlist has been cleared." & vbCrLf, True)
                        Case "start", "play"
                            AxWindowsMediaPlayer1.Ctlcontrols.play()
                            WriteEvent(Yellow, "Media player started." & vbCrLf, True)
                        Case "next"
                            AxWindowsMediaPlayer1.Ctlcontrols.next()
                        Case "previous"
                            AxWindowsMediaPlayer1.Ctlcontrols.previous()
                        Case "shuffle"
                            AxWindowsMediaPlayer1.settings.setMode("shuffle", True)
                            WriteEvent(Yellow, "Media player shuffle mode on." & vbCrLf, True)
                            chkShuffle.Checked = True
                        Case "noshuffle"
                            AxWindowsMediaPlayer1.settings.setMode("shuffle", False)
                            WriteEvent(Yellow, "Media player shuffle mode off." & vbCrLf, True)
                            chkShuffle.Checked = False
                        Case "loop"
                            AxWindowsMediaPlayer1.settings.setMode("loop", True)
                            WriteEvent(Yellow, "Media player loop mode on." & vbCrLf, True)
                            chkLoop.Checked = True
                        Case "noloop"
                            AxWindowsMediaPlayer1.settings.setMode("loop", False)
                            WriteEvent(Yellow, "Media player loop mode off." & vbCrLf, True)
                            chkLoop.Checked = False
                        Case "remove"
                            ' Removal only happens while playing. The playlist name is read before
                            ' the current item is removed and written back after play restarts;
                            ' lstPlaylist is then rebuilt from the playlist, whose items are
                            ' indexed from 0, hence the counter minus one.
                            If AxWindowsMediaPlayer1.playState = WMPLib.WMPPlayState.wmppsPlaying Then
                                sSpare = AxWindowsMediaPlayer1.currentPlaylist.name
                                AxWindowsMediaPlayer1.currentPlaylist.removeItem(AxWindowsMediaPlayer1.currentMedia)
                                WriteEvent(Yellow, "Media player song removed from playlist." & vbCrLf, True)
                                AxWindowsMediaPlayer1.Ctlcontrols.play()
                                AxWindowsMediaPlayer1.currentPlaylist.name = sSpare
                                lstPlaylist.Items.Clear()
                                For iDevNum2 = 1 To AxWindowsMediaPlayer1.currentPlaylist.count
                                    lstPlaylist.Items.Add(AxWindowsMediaPlayer1.currentPlaylist.Item(iDevNum2 - 1).name)
                                Next iDevNum2
                            End If
                            Debug.Print("Playlist name now " & AxWindowsMediaPlayer1.currentPlaylist.name & vbCrLf)
                        ' Three forms are accepted: a device word copies that device's Level, "-n"
                        ' or "+n" changes the current volume by n, and a bare number sets it.
                        ' Example: a volume of 50 with "-10" becomes 40.
                        Case "volume"
                            sCommand = NextWord(Macro)
                            iDevNum = GetDeviceNum(sCommand)
                            If iDevNum = 0 Then
                                ' A sign followed by zero or by text that is not a positive number
                                ' changes nothing and logs nothing.
                                If Microsoft.VisualBasic.Left(sCommand, 1) = "-" And Len(sCommand) > 1 Then
                                    If Val(Microsoft.VisualBasic.Right(sCommand, Len(sCommand) - 1)) > 0 Then
                                        AxWindowsMediaPlayer1.settings.volume = AxWindowsMediaPlayer1.settings.volume - Val(Microsoft.VisualBasic.Right(sCommand, Len(sCommand) - 1))
                                    End If
                                ElseIf Microsoft.VisualBasic.Left(sCommand, 1) = "+" And Len(sCommand) > 1 Then
                                    If Val(Microsoft.VisualBasic.Right(sCommand, Len(sCommand) - 1)) > 0 Then
                                        AxWindowsMediaPlayer1.settings.volume = AxWindowsMediaPlayer1.settings.volume + Val(Microsoft.VisualBasic.Right(sCommand, Len(sCommand) - 1))
                                    End If
                                Else
                                    ' Val returns 0 for text that is not numeric, so the explicit
                                    ' "0" test is what lets volume 0 through while other zero
                                    ' results become errors.
                                    If Val(sCommand) > 0 Or sCommand = "0" Then
                                        AxWindowsMediaPlayer1.settings.volume = Val(sCommand)
                                    Else
                                        WriteEvent(Red, "Error in macro. Expected a device address, name, or number after 'playlist volume'. playlist volume " & sCommand & " " & Macro & vbCrLf, True)
                                        Macro = ""
                                    End If
                                End If
                            Else
                                AxWindowsMediaPlayer1.settings.volume = Dev(iDevNum).Level
                            End If
                        Case "save"
                            Debug.Print("Save " & AxWindowsMediaPlayer1.currentPlaylist.name & vbCrLf)
                            AxWindowsMediaPlayer1.playlistCollection.importPlaylist(AxWindowsMediaPlayer1.currentPlaylist)
                        Case Else
                            ' A file name without a backslash is resolved under DataPath Sounds,
                            ' as in the quoted form.
                            If InStr(sCommand, "\") = 0 Then sCommand = DataPath & "Sounds\" & sCommand

                            If (Microsoft.VisualBasic.Right(sCommand, 3) = "wpl") Or (Microsoft.VisualBasic.Right(sCommand, 3) = "m3u") Then
                                AxWindowsMediaPlayer1.URL = sCommand
                                ' The playlist name is the file name without folder or extension:
                                ' C:\Music\party.m3u loses four characters to give C:\Music\party,
                                ' and each loop pass drops text up to and including the first
                                ' backslash, leaving party.
                                sCommand = Microsoft.VisualBasic.Left(sCommand, Len(sCommand) - 4)
                                Do While InStr(sCommand, "\") <> 0
                                    sCommand = Microsoft.VisualBasic.Right(sCommand, Len(sCommand) - InStr(sCommand, "\"))
                                Loop
                                AxWindowsMediaPlayer1.currentPlaylist.name = sCommand
                            Else
                                ' Single media files are appended and playback starts only if
                                ' nothing is playing, the same as in the quoted form.
                                obMedia = AxWindowsMediaPlayer1.newMedia(sCommand)
                                AxWindowsMediaPlayer1.currentPlaylist.appendItem(obMedia)
                                If AxWindowsMediaPlayer1.playState <> WMPLib.WMPPlayState.wmppsPlaying Then AxWindowsMediaPlayer1.Ctlcontrols.play()
                            End If
                    End Select
                End If

            ElseIf sWord = "pulse" Then

                sCommand = NextWord(Macro)
                iDevNum = GetDeviceNum(sCommand)
                If iDevNum = 0 Then
                    WriteEvent(Red, "Error in macro. Expected a device address or name after 'pulse'. " & sWord & " " & sCommand & " " & Macro & vbCrLf, True)
                    Macro = ""
                Else
                    ' Sets the pulsing flag and the same status column that flash uses.
                    Dev(iDevNum).Pulsing = True
                    grdDevices.set_TextMatrix(iDevNum - 1, 5, "Pulsing")
                    WriteNoRefresh()
                    WriteEvent(Green, MacroLabel, False)
                    WriteEvent(Yellow, "pulse " & sCommand & vbCrLf, False)
                    WriteRefresh()
                    If LoggedIn Then
                        frmHack.WriteNoRefresh()
                        frmHack.WriteHackLog(Green, "Program ", 0, False)
                        frmHack.WriteHackLog(Yellow, "pulse " & sCommand & vbCrLf, 0, False)
                        frmHack.WriteRefresh()
                    End If
                End If

            ElseIf sWord = "toggle" Then

                ' toggle decides the action from the stored Device_On state, so a device believed
                ' on is sent off and vice versa. The hack log uses "/" for off and "*" for on, the
                ' same marks as the plain device commands below. An unknown device logs an error
                ' without stopping the script.
                sCommand = NextWord(Macro)
                iDevNum = GetDeviceNum(sCommand)
                If iDevNum = 0 Then
                    WriteEvent(Red, "Error in macro. Expected a device code or name after 'toggle'. " & sWord & " " & sCommand & " " & Macro & vbCrLf, True)
                Else
                    If Dev(iDevNum).Device_On = True Then
                        WriteNoRefresh()
                        WriteEvent(Green, MacroLabel, False)
                        WriteEvent(Yellow, sCommand & " off" & vbCrLf, False)
                        WriteRefresh()
                        If LoggedIn Then
                            frmHack.WriteNoRefresh()
                            frmHack.WriteHackLog(Green, "Program ", 0, False)
                            frmHack.WriteHackLog(Yellow, sCommand & "/" & vbCrLf, 0, False)
                            frmHack.WriteRefresh()
                        End If
                        CommandOff(iDevNum)
                    Else
                        WriteNoRefresh()
                        WriteEvent(Green, MacroLabel, False)
                        WriteEvent(Yellow, sCommand & " on" & vbCrLf, False)
                        WriteRefresh()
                        If LoggedIn Then
                            frmHack.WriteNoRefresh()
                            frmHack.WriteHackLog(Green, "Program ", 0, False)
                            frmHack.WriteHackLog(Yellow, sCommand & "*" & vbCrLf, 0, False)
                            frmHack.WriteRefresh()
                        End If
                        CommandOn(iDevNum)
                    End If
                End If

            ElseIf sWord = "wait" Or sWord = "waitrandom" Then

                sCommand = NextWord(Macro)
                ' wait and waitrandom both need a numeric count of seconds; anything else ends the
                ' script.
                If IsNumeric(sCommand) = True Then
                    ' waitrandom n picks a whole number from 1 to n: Rnd is below 1, so for a
                    ' whole n Int(Rnd * n + 1) ranges 1 to n, and n = 10 gives 1 to 10. Str adds a
                    ' leading space, which Val ignores.
                    If sWord = "waitrandom" Then sCommand = Str(Int(Rnd() * Val(sCommand) + 1))
                    If mnuDebug.Checked = True Then
                        WriteNoRefresh()
                        WriteEvent(Green, MacroLabel, False)
                        WriteEvent(Yellow, "Wait " & sCommand & vbCrLf, False)
                        WriteRefresh()
                    End If
                    ' VB.Timer counts seconds since midnight and returns to 0 at midnight, which
                    ' is why the end time may need to wrap.
                    sngStartTime = VB.Timer()
                    sngPauseTime = sngStartTime + Val(sCommand)
                    ' If the end falls after midnight it is wrapped into the next day, and the
                    ' loop waits for a clock that is both past the wrapped end and below the
                    ' start. Example: start 86390 with 20 seconds gives 10; at 86395 the clock is
                    ' not below the start, so waiting goes on until just after midnight reaches
                    ' 10.
                    If sngPauseTime >= 86400 Then
                        sngPauseTime = sngPauseTime - 86400
                        Do Until ((VB.Timer() >= sngPauseTime And VB.Timer() < sngStartTime) Or ResetFlag = True)
                            ' DoEvents keeps the form responsive during the wait and lets
                            ' ResetFlag be set so the wait and the script can stop early.
                            Application.DoEvents()
                        Loop
                    Else
                        Do Until (VB.Timer() >= sngPauseTime Or ResetFlag = True)
                            Application.DoEvents()
                        Loop
                    End If
                    If mnuDebug.Checked = True Then
                        WriteNoRefresh()
                        WriteEvent(Green, MacroLabel, False)
                        WriteEvent(Yellow, "Finished waiting" & vbCrLf, False)
                        WriteRefresh()
                    End If
                Else
                    WriteEvent(Red, "Error in macro. Expected a number (seconds) after 'wait'. " & sWord & " " & sCommand & " " & Macro & vbCrLf, True)
                    Macro = ""
                End If

            ElseIf sWord = "check" Then

                ' GetDeviceAddress turns the next word into an address; an empty result means the
                ' word matched no device.
                sCommand = GetDeviceAddress(NextWord(Macro))
                If sCommand = "" Then
                    WriteEvent(Red, "Error in macro. Expected an Insteon device address or name after 'check'. " & sWord & " " & sCommand & " " & Macro & vbCrLf, True)
                Else
                    ' Only the PowerLinc controller can send the check frame; every other
                    ' controller gets the error message.
                    Select Case Controller
                        Case Controllers.PowerLinc
                            ' The Checking flag is set on the device found by the address before
                            ' the frame goes out.
                            Dev(GetDeviceNumFromAddress(sCommand)).Checking = True
                            WriteNoRefresh()
                            WriteEvent(Green, MacroLabel, False)
                            WriteEvent(Yellow, "Checking " & sCommand & vbCrLf, False)
                            WriteRefresh()
                            If LoggedIn Then
                                frmHack.WriteNoRefresh()
                                frmHack.WriteHackLog(Green, "Program ", 0, False)
                                frmHack.WriteHackLog(Yellow, sCommand & "?" & vbCrLf, 0, False)
                                frmHack.WriteRefresh()
                            End If
                            picLEDtransmitOn.Visible = True
                            picLEDtransmitOn.Refresh()
                            ' The dotted address is split into three hex bytes: "1A.2B.3C" becomes
                            ' "1A 2B 3C", then 0x1A, 0x2B and 0x3C.
                            sSpare = Microsoft.VisualBasic.Replace(sCommand, ".", " ")
                            ' The frame is eight bytes: STX, 0x62, three address bytes, flags 15
                            ' (0x0F), then command bytes 25 and 0.
                            bytBuffer(0) = STX
                            bytBuffer(1) = &H62
                            bytBuffer(2) = Convert.ToInt32(NextWord(sSpare), 16)
                            bytBuffer(3) = Convert.ToInt32(NextWord(sSpare), 16)
                            bytBuffer(4) = Convert.ToInt32(NextWord(sSpare), 16)
                            bytBuffer(5) = 15
                            bytBuffer(6) = 25
                            bytBuffer(7) = 0
                            SerialPLM.Write(bytBuffer, 0, 8)
                            ' The transmit LED is shown during the send, hidden after Wait(10),
                            ' and Wait(190) follows before the next command.
                            Wait(10)
                            picLEDtransmitOn.Visible = False
                            Wait(190)
                        Case Else
                            WriteEvent(Red, "Error in macro. Can't use 'check' on X10 devices or with CM11A. " & sWord & " " & sCommand & " " & Macro & vbCrLf, True)
                    End Select

                End If

            ElseIf sWord = "sendbytes" Then

                ' The bytes must be quoted, as in sendbytes "02 60"; the closing quote splits them
                ' from the rest of the script in the same way as playlist and print.
                If Microsoft.VisualBasic.Left(Macro, 1) = Quote Then
                    Macro = Microsoft.VisualBasic.Right(Macro, Len(Macro) - 1)
                    iDevNum2 = InStr(Macro, Quote)
                    If iDevNum2 > 0 Then
                        sCommand = Microsoft.VisualBasic.Left(Macro, iDevNum2 - 1)
                        Macro = Microsoft.VisualBasic.Right(Macro, Len(Macro) - iDevNum2)
                        Macro = TrimWhiteSpace(Macro)
                        ' With no controller or a CM11A the error is logged but the script goes on
                        ' after the quoted bytes.
                        Select Case Controller
                            Case Controllers.None
                                WriteEvent(Red, "Error in macro. Sendbytes requires a PLM. Macro will continue execution after the sendbytes command. " & vbCrLf, True)
                            Case Controllers.CM11A
                                WriteEvent(Red, "Error in macro. Sendbytes not possible with CM11A controller. Macro will continue execution after the sendbytes command. " & vbCrLf, True)
                            Case Controllers.PowerLinc
                                picLEDtransmitOn.Visible = True
                                picLEDtransmitOn.Refresh()
                                iDevNum2 = 0
                                ' Each word must be a hex value from 0 to FF, and 101 words at
                                ' most fit the buffer. Otherwise nothing is sent.
                                Try
                                    Do While sCommand <> ""
                                        bytBuffer(iDevNum2) = Convert.ToInt32(NextWord(sCommand), 16)
                                        iDevNum2 = iDevNum2 + 1
                                    Loop
                                Catch ex As Exception
                                    WriteEvent(Red, "Error in macro. Sendbytes takes up to 101 hex bytes (00 to FF). Macro will continue execution after the sendbytes command. " & vbCrLf, True)
                                    iDevNum2 = 0
                                End Try
                                ' After a failed parse the count was reset to 0, so nothing is
                                ' written; otherwise exactly the parsed bytes go out, so "02 60"
                                ' writes two bytes.
                                If iDevNum2 > 0 Then SerialPLM.Write(bytBuffer, 0, iDevNum2)
                                Wait(10)
                                picLEDtransmitOn.Visible = False
                                Wait(190)
                            Case Else
                                WriteEvent(Red, "Error in macro. Sendbytes not implemented for your interface. " & Macro & vbCrLf, True)
                        End Select

                    Else
                        WriteEvent(Red, "Error in macro. Bytes for sendbytes should be enclosed with quotes. sendbytes " & Macro & vbCrLf, True)
                        Macro = ""
                    End If
                Else
                    WriteEvent(Red, "Error in macro. Bytes for sendbytes should be enclosed with quotes. sendbytes " & Macro & vbCrLf, True)
                    Macro = ""
                End If

            ElseIf sWord = "sendx10" Then

                ' The word is a house letter a to p followed by a unit number 1 to 16 or a command
                ' name. Example: "a3" gives 0x60 + 0x2 = 0x62 with byte 3 at 0, while "aon" gives
                ' 0x60 + 2 = 0x62 with byte 3 at 128, so byte 3 tells address and command apart.
                sSpare = NextWord(Macro)
                Select Case Microsoft.VisualBasic.Left(sSpare, 1)
                    Case "a" : bytBuffer(2) = &H60
                    Case "b" : bytBuffer(2) = &HE0
                    Case "c" : bytBuffer(2) = &H20
                    Case "d" : bytBuffer(2) = &HA0
                    Case "e" : bytBuffer(2) = &H10
                    Case "f" : bytBuffer(2) = &H90
                    Case "g" : bytBuffer(2) = &H50
                    Case "h" : bytBuffer(2) = &HD0
                    Case "i" : bytBuffer(2) = &H70
                    Case "j" : bytBuffer(2) = &HF0
                    Case "k" : bytBuffer(2) = &H30
                    Case "l" : bytBuffer(2) = &HB0
                    Case "m" : bytBuffer(2) = &H0
                    Case "n" : bytBuffer(2) = &H80
                    Case "o" : bytBuffer(2) = &H40
                    Case "p" : bytBuffer(2) = &HC0
                    Case Else
                        WriteEvent(Red, "Error in macro. Sendx10 requires an X10 address or X10 house code followed by a command (replace spaces with _). Macro will continue execution after the sendx10 command. " & vbCrLf, True)
                        ' 0xFF marks a bad house letter; every valid value here is at most 0xF0,
                        ' so the test below detects it. It also keeps an empty word away from
                        ' Right, which would be given a length of -1.
                        bytBuffer(2) = &HFF
                End Select
                ' Byte 3 is reset because the buffer is reused; unit numbers leave it at 0 and
                ' command names set it to 128.
                bytBuffer(3) = 0
                If bytBuffer(2) < &HFF Then
                    Select Case Microsoft.VisualBasic.Right(sSpare, Len(sSpare) - 1)
                        Case "1" : bytBuffer(2) = bytBuffer(2) + &H6
                        Case "2" : bytBuffer(2) = bytBuffer(2) + &HE
                        Case "3" : bytBuffer(2) = bytBuffer(2) + &H2
                        Case "4" : bytBuffer(2) = bytBuffer(2) + &HA
                        Case "5" : bytBuffer(2) = bytBuffer(2) + &H1
                        Case "6" : bytBuffer(2) = bytBuffer(2) + &H9
                        Case "7" : bytBuffer(2) = bytBuffer(2) + &H5
                        Case "8" : bytBuffer(2) = bytBuffer(2) + &HD
                        Case "9" : bytBuffer(2) = bytBuffer(2) + &H7
                        Case "10" : bytBuffer(2) = bytBuffer(2) + &HF
                        Case "11" : bytBuffer(2) = bytBuffer(2) + &H3
                        Case "12" : bytBuffer(2) = bytBuffer(2) + &HB
                        Case "13" : bytBuffer(2) = bytBuffer(2) + &H0
                        Case "14" : bytBuffer(2) = bytBuffer(2) + &H8
                        Case "15" : bytBuffer(2) = bytBuffer(2) + &H4
                        Case "16" : bytBuffer(2) = bytBuffer(2) + &HC
                        ' Command names add a low nibble to the house value and set byte 3 to 128.
                        Case "all_lights_off" : bytBuffer(2) = bytBuffer(2) + 6 : bytBuffer(3) = 128
                        Case "status=off" : bytBuffer(2) = bytBuffer(2) + 14 : bytBuffer(3) = 128
                        Case "on" : bytBuffer(2) = bytBuffer(2) + 2 : bytBuffer(3) = 128
                        Case "preset_dim" : bytBuffer(2) = bytBuffer(2) + &HA : bytBuffer(3) = 128
                        Case "all_lights_on" : bytBuffer(2) = bytBuffer(2) + 1 : bytBuffer(3) = 128
                        Case "hail_acknowledge" : bytBuffer(2) = bytBuffer(2) + 9 : bytBuffer(3) = 128
                        Case "bright" : bytBuffer(2) = bytBuffer(2) + 5 : bytBuffer(3) = 128
                        Case "status=on" : bytBuffer(2) = bytBuffer(2) + 13 : bytBuffer(3) = 128
                        Case "extended_code" : bytBuffer(2) = bytBuffer(2) + 7 : bytBuffer(3) = 128
                        Case "status_request" : bytBuffer(2) = bytBuffer(2) + 15 : bytBuffer(3) = 128
                        Case "off" : bytBuffer(2) = bytBuffer(2) + 3 : bytBuffer(3) = 128
                        Case "preset_dim2" : bytBuffer(2) = bytBuffer(2) + &HB : bytBuffer(3) = 128
                        Case "all_units_off" : bytBuffer(2) = bytBuffer(2) + 0 : bytBuffer(3) = 128
                        Case "hail_request" : bytBuffer(2) = bytBuffer(2) + 8 : bytBuffer(3) = 128
                        Case "dim" : bytBuffer(2) = bytBuffer(2) + 4 : bytBuffer(3) = 128
                        Case "extended_data" : bytBuffer(2) = bytBuffer(2) + &HC : bytBuffer(3) = 128
                        Case Else
                            WriteEvent(Red, "Error in macro. Sendx10 requires an X10 address or X10 house code followed by a command (replace spaces with _). Macro will continue execution after the sendx10 command. " & vbCrLf, True)
                            ' Byte 3 is only ever 0 or 128 when valid, so 0xFF marks an unknown
                            ' unit or command and suppresses the send.
                            bytBuffer(3) = &HFF
                    End Select
                    If bytBuffer(3) < &HFF Then
                        picLEDtransmitOn.Visible = True
                        picLEDtransmitOn.Refresh()
                        ' The X10 frame is four bytes: STX, 0x63, the house and unit or command
                        ' byte, and the flag byte.
                        bytBuffer(0) = STX
                        bytBuffer(1) = &H63
                        SerialPLM.Write(bytBuffer, 0, 4)
                        Wait(10)
                        picLEDtransmitOn.Visible = False
                        Wait(190)
                    End If
                End If

            ElseIf sWord = "sendinsteon" Then

                ' Every part is parsed before bValid is checked, so one bad part still lets the
                ' later parts be read and shown in the error message.
                bValid = True

                sSpare = NextWord(Macro)
                ' GetDeviceAddress accepts a name or an address; IsInsteonAddress then checks the
                ' result has the form of an address.
                sCommand2 = GetDeviceAddress(sSpare)
                If Not IsInsteonAddress(sCommand2) Then bValid = False
                ' Dots become spaces so NextWord can split the address into its three hex bytes.
                sCommand2 = StringReplace(sCommand2, ".", " ")
                ' sHackLine builds the hack-log line from the three address bytes, the flags, and
                ' both command bytes, for example "1A 2B 3C 0F 11 FF". A bad part is not converted.
                sHackLine = sCommand2 & " "
                If bValid Then
                    bytBuffer(2) = Convert.ToInt32(NextWord(sCommand2), 16)
                    bytBuffer(3) = Convert.ToInt32(NextWord(sCommand2), 16)
                    bytBuffer(4) = Convert.ToInt32(NextWord(sCommand2), 16)
                End If

                sCommand2 = NextWord(Macro)
                Select Case sCommand2
                    ' The words direct, broadcast and group stand for flag bytes 0F, 8F and CF;
                    ' any other word must be a one or two digit hex value.
                    Case "direct" : sHackLine = sHackLine & "0F " : bytBuffer(5) = &HF
                    Case "broadcast" : sHackLine = sHackLine & "8F " : bytBuffer(5) = &H8F
                    Case "group" : sHackLine = sHackLine & "CF " : bytBuffer(5) = &HCF
                    Case Else
                        ' The checks catch empty, over-long or non-hex words.
                        If Len(sCommand2) > 2 Or Len(sCommand2) = 0 Or Not IsHex(sCommand2) Then bValid = False
                        sHackLine = sHackLine & sCommand2 & " "
                        If bValid Then bytBuffer(5) = Convert.ToInt32(sCommand2, 16)
                End Select

                sCommand3 = NextWord(Macro)
                If Len(sCommand3) > 2 Or Len(sCommand3) = 0 Or Not IsHex(sCommand3) Then bValid = False
                sHackLine = sHackLine & sCommand3 & " "
                If bValid Then bytBuffer(6) = Convert.ToInt32(sCommand3, 16)

                sCommand4 = NextWord(Macro)
                If Len(sCommand4) > 2 Or Len(sCommand4) = 0 Or Not IsHex(sCommand4) Then bValid = False
                sHackLine = sHackLine & sCommand4
                If bValid Then bytBuffer(7) = Convert.ToInt32(sCommand4, 16)

                ' Invalid parts log the whole command as written and nothing is sent, but the
                ' script continues with the next word.
                If bValid = False Then
                    WriteEvent(Red, "Error in macro. 'sendinsteon' requires 4 parameters: [device name/address] [flags in hex] [command1 in hex] [command2 in hex]. Macro said: " & sWord & " " & sSpare & " " & sCommand2 & " " & sCommand3 & " " & sCommand4 & " " & Macro & vbCrLf, True)


                Else
                    ' Only the PowerLinc controller sends; a CM11A logs an error, and any other
                    ' controller value does nothing and logs nothing.
                    Select Case Controller

                        Case Controllers.PowerLinc
                            WriteNoRefresh()
                            WriteEvent(Green, MacroLabel, False)
                            WriteEvent(Yellow, "Sendinsteon " & sSpare & " " & sCommand2 & " " & sCommand3 & " " & sCommand4 & vbCrLf, False)
                            WriteRefresh()
                            If LoggedIn Then
                                frmHack.WriteNoRefresh()
                                frmHack.WriteHackLog(Green, "Program ", 0, False)
                                frmHack.WriteHackLog(Yellow, sHackLine & "-->" & vbCrLf, 0, False)
                                frmHack.WriteRefresh()
                            End If
                            picLEDtransmitOn.Visible = True
                            picLEDtransmitOn.Refresh()
                            bytBuffer(0) = STX
                            bytBuffer(1) = &H62
                            ' Eight bytes go out: STX, 0x62, three address bytes, flags and the
                            ' two command bytes parsed above.
                            SerialPLM.Write(bytBuffer, 0, 8)
                            Wait(10)
                            picLEDtransmitOn.Visible = False
                            Wait(190)
                        Case Controllers.CM11A
                            WriteEvent(Red, "Error in macro. Can't use 'sendinsteon' with CM11A. " & sWord & " " & sSpare & " " & sCommand2 & " " & sCommand3 & " " & sCommand4 & " " & Macro & vbCrLf, True)


                    End Select

                End If


            ElseIf sWord = "sendextended" Then

                bValid = True

                sCommand = NextWord(Macro)
                ' An empty address marks the command invalid, but the quoted data is still read so
                ' the rest of the script stays in step.
                sSpare = GetDeviceAddress(sCommand)
                If sSpare = "" Then bValid = False

                If Microsoft.VisualBasic.Left(Macro, 1) = Quote Then
                    Macro = Microsoft.VisualBasic.Right(Macro, Len(Macro) - 1)
                    iDevNum2 = InStr(Macro, Quote)
                    If iDevNum2 > 0 Then
                        sCommand2 = Microsoft.VisualBasic.Left(Macro, iDevNum2 - 1)
                        Macro = Microsoft.VisualBasic.Right(Macro, Len(Macro) - iDevNum2)
                        Macro = TrimWhiteSpace(Macro)
                        ' Short data is padded with "00" groups to 47 characters, which is 16
                        ' bytes written as two hex digits with single spaces. Example: "2E 00" is
                        ' 5 characters, so the last 42 pad characters (" 00 00 ...") are appended,
                        ' giving 16 bytes.
                        If Len(sCommand2) < 47 Then sCommand2 = sCommand2 & Microsoft.VisualBasic.Right("00 00 00 00 00 00 00 00 00 00 00 00 00 00 00 00", 47 - Len(sCommand2))
                        If bValid = False Then
                            WriteEvent(Red, "Error in macro. Sendextended requires a device name or address. Macro will continue execution after the sendextended command. sendextended " & sCommand & vbCrLf, True)
                        Else
                            ' For an Insteon2 device the last byte is dropped and replaced by the
                            ' two-digit hex result of GetChecksum over the padded data.
                            If Dev(GetDeviceNumFromAddress(sSpare)).Protocol = Protocol.Insteon2 Then sCommand2 = Microsoft.VisualBasic.Left(sCommand2, Len(sCommand2) - 2) & GetHex(GetChecksum(sCommand2), 2)
                            Select Case Controller

                                Case Controllers.None
                                    WriteEvent(Red, "Error in macro. Sendextended requires a PLM. Macro will continue execution after the sendextended command. " & vbCrLf, True)
                                Case Controllers.CM11A
                                    WriteEvent(Red, "Error in macro. Sendextended not possible with CM11A controller. Macro will continue execution after the sendextended command. " & vbCrLf, True)
                                Case Controllers.PowerLinc
                                    'Check binary protocol in Insteon manual
                                    sCommand2 = "02 62 " & StringReplace(sSpare, ".", " ") & " 1F " & sCommand2
                                    picLEDtransmitOn.Visible = True
                                    picLEDtransmitOn.Refresh()
                                    iDevNum2 = 0
                                    Try
                                        Do While sCommand2 <> ""
                                            bytBuffer(iDevNum2) = Convert.ToInt32(NextWord(sCommand2), 16)
                                            iDevNum2 = iDevNum2 + 1
                                        Loop
                                    Catch ex As Exception
                                        WriteEvent(Red, "Error in macro. Sendextended takes hex bytes (00 to FF). Macro will continue execution after the sendextended command. " & vbCrLf, True)
                                        iDevNum2 = 0
                                    End Try
                                    ' As in sendbytes, a hex parse failure leaves the count at 0
                                    ' and nothing is written.
                                    If iDevNum2 > 0 Then SerialPLM.Write(bytBuffer, 0, iDevNum2)
                                    Wait(10)
                                    picLEDtransmitOn.Visible = False
                                    Wait(190)
                                Case Else
                                    WriteEvent(Red, "Error in macro. Sendextended not implemented for your interface. " & Macro & vbCrLf, True)
                            End Select
                        End If


                    Else
                        WriteEvent(Red, "Error in macro. Bytes for sendextended should be enclosed with quotes. sendextended " & sCommand & " " & Macro & vbCrLf, True)
                        Macro = ""
                    End If
                Else
                    WriteEvent(Red, "Error in macro. Bytes for sendextended should be enclosed with quotes. sendextended " & sCommand & " " & Macro & vbCrLf, True)
                    Macro = ""
                End If


            ElseIf sWord = "group" Then
                ' If the section does not match, words are skipped until the remaining text starts
                ' with "group" in any case, leaving that word for the next pass. Example with
                ' group 2: "group 1 a on group 2 b on" skips "a on", then "group 2" matches and "b
                ' on" runs.
                sCommand = NextWord(Macro)
                If sCommand <> "all" And Val(sCommand) <> group Then
                    Do Until Len(Macro) = 0 Or LCase(Microsoft.VisualBasic.Left(Macro, 5)) = "group"
                        sCommand = NextWord(Macro)
                    Loop
                End If

            ElseIf sWord = "command" Then
                ' Works like the group filter, but compares the word with the command argument as
                ' text and looks for the next "command" word.
                sCommand = NextWord(Macro)
                If sCommand <> "all" And sCommand <> command Then
                    Do Until Len(Macro) = 0 Or LCase(Microsoft.VisualBasic.Left(Macro, 7)) = "command"
                        sCommand = NextWord(Macro)
                    Loop
                End If

            ElseIf sWord = "{" Then
                ' A standalone "{" skips everything up to and including the next "}", so "{ note }
                ' lamp on" continues with "lamp on".
                iDevNum2 = InStr(Macro, "}")
                If iDevNum2 > 0 Then
                    Macro = Microsoft.VisualBasic.Right(Macro, Len(Macro) - iDevNum2)
                    Macro = TrimWhiteSpace(Macro)
                Else
                    WriteEvent(Red, "Error in macro. Comments should be closed with }. { " & Macro & vbCrLf, True)
                    Macro = ""
                End If

            ElseIf sWord = "print" Then
                ' Only quoted text is printed, to the event log and, when LoggedIn, to the hack
                ' log.
                If Microsoft.VisualBasic.Left(Macro, 1) = Quote Then
                    Macro = Microsoft.VisualBasic.Right(Macro, Len(Macro) - 1)
                    iDevNum2 = InStr(Macro, Quote)
                    If iDevNum2 > 0 Then
                        sCommand = Microsoft.VisualBasic.Left(Macro, iDevNum2 - 1)
                        Macro = Microsoft.VisualBasic.Right(Macro, Len(Macro) - iDevNum2)
                        Macro = TrimWhiteSpace(Macro)
                        WriteEvent(Yellow, sCommand & vbCrLf, True)
                        If LoggedIn Then frmHack.WriteHackLog(Yellow, sCommand & vbCrLf, 0, True)
                    Else
                        WriteEvent(Red, "Error in macro. Text to be printed should be enclosed with quotes. Print " & Macro & vbCrLf, True)
                        Macro = ""
                    End If
                Else
                    ' With no quote a blank line is printed, and any unquoted words after print
                    ' stay in the text to be read as the next command.
                    WriteEvent(Yellow, vbCrLf, True)
                    If LoggedIn Then frmHack.WriteHackLog(Yellow, vbCrLf, 0, True)
                End If


            ElseIf sWord = "security" Then

                ' The first character picks the form: "+5" passes 5 with True, "-5" passes -5 with
                ' True, and "5" passes 5 with False. Security_Modify is only called while frmHack
                ' is visible; otherwise the word is still consumed and nothing happens.
                sCommand = NextWord(Macro)

                Select Case Microsoft.VisualBasic.Left(sCommand, 1)

                    Case "+"
                        ' The plus sign is stripped so IsNumeric and Val see only the number.
                        sCommand = Microsoft.VisualBasic.Right(sCommand, Len(sCommand) - 1)
                        If IsNumeric(sCommand) Then
                            iDevNum2 = Val(sCommand)
                            If frmHack.Visible Then frmHack.Security_Modify(iDevNum2, True)
                        Else
                            WriteEvent(Red, "Error in macro. Security must be followed by a number (may begin with + or -). Security +" & sCommand & " " & Macro & vbCrLf, True)
                            Macro = ""
                        End If
                    Case "-"
                        ' The minus sign is kept, so Val gives a negative number.
                        If IsNumeric(sCommand) Then
                            iDevNum2 = Val(sCommand)
                            If frmHack.Visible Then frmHack.Security_Modify(iDevNum2, True)
                        Else
                            WriteEvent(Red, "Error in macro. Security must be followed by a number (may begin with + or -). Security -" & sCommand & " " & Macro & vbCrLf, True)
                            Macro = ""
                        End If
                    Case Else
                        If IsNumeric(sCommand) Then
                            iDevNum2 = Val(sCommand)
                            If frmHack.Visible Then frmHack.Security_Modify(iDevNum2, False)
                        Else
                            WriteEvent(Red, "Error in macro. Security must be followed by a number (may begin with + or -). Security " & sCommand & " " & Macro & vbCrLf, True)
                            Macro = ""
                        End If
                End Select
            ElseIf sWord = "securitytrigger" Then
                ' securitytrigger takes no argument and only acts when LoggedIn.
                If LoggedIn Then
                    frmHack.SecurityEvent()
                End If
            ElseIf sWord = "locknode" Then
                ' The node word is consumed even when not logged in, so the next word is still
                ' read as a command.
                sCommand = NextWord(Macro)
                If LoggedIn Then frmHack.LockNode(sCommand)
            ElseIf sWord = "link" _
                Or sWord = "scene" Then
                ' Both the group and the action are read before any check, so the error messages
                ' can show them.
                sCommand = NextWord(Macro)
                sSpare = NextWord(Macro)
                If IsHex(sCommand) Then
                    Select Case Controller

                        Case Controllers.PowerLinc
                            ' The scene frame is five bytes: STX, 0x61, the hex group, a command
                            ' byte, and 0xFF for on or faston or 0 for off or fastoff.
                            bytBuffer(0) = STX
                            bytBuffer(1) = &H61
                            bytBuffer(2) = Convert.ToInt32(sCommand, 16)
                            picLEDtransmitOn.Visible = True
                            picLEDtransmitOn.Refresh()
                            Select Case sSpare
                                Case "on"
                                    bytBuffer(3) = CMD_ON
                                    bytBuffer(4) = &HFF
                                    SerialPLM.Write(bytBuffer, 0, 5)
                                    WriteNoRefresh()
                                    WriteEvent(Green, MacroLabel, False)
                                    WriteEvent(Yellow, "Scene " & sCommand & " on" & vbCrLf, False)
                                    WriteRefresh()
                                Case "off"
                                    bytBuffer(3) = CMD_OFF
                                    bytBuffer(4) = 0
                                    SerialPLM.Write(bytBuffer, 0, 5)
                                    WriteNoRefresh()
                                    WriteEvent(Green, MacroLabel, False)
                                    WriteEvent(Yellow, "Scene " & sCommand & " off" & vbCrLf, False)
                                    WriteRefresh()
                                Case "faston"
                                    bytBuffer(3) = CMD_ON_FAST
                                    bytBuffer(4) = &HFF
                                    SerialPLM.Write(bytBuffer, 0, 5)
                                    WriteNoRefresh()
                                    WriteEvent(Green, MacroLabel, False)
                                    WriteEvent(Yellow, "Scene " & sCommand & " faston" & vbCrLf, False)
                                    WriteRefresh()
                                Case "fastoff"
                                    bytBuffer(3) = CMD_OFF_FAST
                                    bytBuffer(4) = 0
                                    SerialPLM.Write(bytBuffer, 0, 5)
                                    WriteNoRefresh()
                                    WriteEvent(Green, MacroLabel, False)
                                    WriteEvent(Yellow, "Scene " & sCommand & " fastoff" & vbCrLf, False)
                                    WriteRefresh()
                                Case Else
                                    WriteEvent(Red, "Error in macro. Scene (or Link) should be followed by a group number (in hex) and a command (on, off, faston, fastoff). " & sWord & " " & sCommand & " " & sSpare & " " & Macro & vbCrLf, True)
                                    Macro = ""
                            End Select
                            ' The LED is hidden after the short Wait(10) only; no longer wait
                            ' follows, unlike the other serial sends.
                            Wait(10)
                            picLEDtransmitOn.Visible = False
                        Case Else
                            ' Any controller other than PowerLinc ends the script here.
                            WriteEvent(Red, "Error in macro. Link only supported by PLM. link " & sCommand & " " & sSpare & " " & Macro & vbCrLf, True)
                            Macro = ""
                    End Select

                Else
                    WriteEvent(Red, "Error in macro. Link or Scene should be followed by a group number (in hex) and a command (on, off, faston, fastoff). " & sWord & " " & sCommand & " " & sSpare & " " & Macro & vbCrLf, True)
                    Macro = ""
                End If
            Else
                ' must be a device
                iDevNum2 = GetDeviceNum(sWord)
                ' A word that is not a device may be a comment that starts with "{" without a
                ' space, such as "{note}". Unless the word ends with "}" itself, it runs to the
                ' next "}" in the remaining text.
                If iDevNum2 = 0 Then ' maybe a comment?
                    If Microsoft.VisualBasic.Left(sWord, 1) = "{" Then
                        iDevNum2 = InStr(Macro, "}")
                        ' Example: the word "{note" with remaining text "more} lamp on" skips to
                        ' "lamp on", while a word such as "{note}" that closes itself is simply
                        ' dropped.
                        If iDevNum2 > 0 And Microsoft.VisualBasic.Right(sWord, 1) <> "}" Then
                            Macro = Microsoft.VisualBasic.Right(Macro, Len(Macro) - iDevNum2)
                            Macro = TrimWhiteSpace(Macro)
                        ElseIf Microsoft.VisualBasic.Right(sWord, 1) <> "}" Then
                            WriteEvent(Red, "Error in macro. Comments should be closed with }. { " & Macro & vbCrLf, True)
                            Macro = ""
                        End If

                    Else
                        ' Any other unknown word ends the script.
                        WriteEvent(Red, "Error in macro. Didn't understand: " & sWord & " " & Macro & vbCrLf, True)
                        Macro = ""
                    End If
                Else
                    ' Hack-log marks follow a fixed scheme: "*" on, "/" off, "**" faston, "//"
                    ' fastoff, "..." slowon, "/..." slowoff, "+" brighten and "-" dim.
                    sCommand = NextWord(Macro)
                    Select Case sCommand
                        Case "on"
                            WriteNoRefresh()
                            WriteEvent(Green, MacroLabel, False)
                            WriteEvent(Yellow, sWord & " on" & vbCrLf, False)
                            WriteRefresh()
                            If LoggedIn Then
                                frmHack.WriteNoRefresh()
                                frmHack.WriteHackLog(Green, "Program ", 0, False)
                                frmHack.WriteHackLog(Yellow, sWord & "*" & vbCrLf, 0, False)
                                frmHack.WriteRefresh()
                            End If
                            CommandOn(iDevNum2)
                        Case "off"
                            WriteNoRefresh()
                            WriteEvent(Green, MacroLabel, False)
                            WriteEvent(Yellow, sWord & " off" & vbCrLf, False)
                            WriteRefresh()
                            If LoggedIn Then
                                frmHack.WriteNoRefresh()
                                frmHack.WriteHackLog(Green, "Program ", 0, False)
                                frmHack.WriteHackLog(Yellow, sWord & "/" & vbCrLf, 0, False)
                                frmHack.WriteRefresh()
                            End If
                            CommandOff(iDevNum2)
                        Case "faston"
                            WriteNoRefresh()
                            WriteEvent(Green, MacroLabel, False)
                            WriteEvent(Yellow, sWord & " faston" & vbCrLf, False)
                            WriteRefresh()
                            If LoggedIn Then
                                frmHack.WriteNoRefresh()
                                frmHack.WriteHackLog(Green, "Program ", 0, False)
                                frmHack.WriteHackLog(Yellow, sWord & "**" & vbCrLf, 0, False)
                                frmHack.WriteRefresh()
                            End If
                            ' Protocol values at or above Insteon1 use CommandInsteonOn with the
                            ' device address and True; lower values fall back to plain CommandOn.
                            If Dev(iDevNum2).Protocol >= Protocol.Insteon1 Then
                                CommandInsteonOn(Dev(iDevNum2).Address, True)
                            Else
                                CommandOn(iDevNum2)
                            End If
                        Case "fastoff"
                            WriteNoRefresh()
                            WriteEvent(Green, MacroLabel, False)
                            WriteEvent(Yellow, sWord & " fastoff" & vbCrLf, False)
                            WriteRefresh()
                            If LoggedIn Then
                                frmHack.WriteNoRefresh()
                                frmHack.WriteHackLog(Green, "Program ", 0, False)
                                frmHack.WriteHackLog(Yellow, sWord & "//" & vbCrLf, 0, False)
                                frmHack.WriteRefresh()
                            End If
                            ' Same split as faston: Insteon protocols use CommandInsteonOff, the
                            ' rest plain CommandOff.
                            If Dev(iDevNum2).Protocol >= Protocol.Insteon1 Then
                                CommandInsteonOff(Dev(iDevNum2).Address, True)
                            Else
                                CommandOff(iDevNum2)
                            End If
                        Case "slowon"
                            WriteNoRefresh()
                            WriteEvent(Green, MacroLabel, False)
                            WriteEvent(Yellow, sWord & " slowon" & vbCrLf, False)
                            WriteRefresh()
                            If LoggedIn Then
                                frmHack.WriteNoRefresh()
                                frmHack.WriteHackLog(Green, "Program ", 0, False)
                                frmHack.WriteHackLog(Yellow, sWord & "..." & vbCrLf, 0, False)
                                frmHack.WriteRefresh()
                            End If
                            ' Protocols below Insteon1 just switch on. An Insteon device on a
                            ' PowerLinc gets a direct frame; with any other controller nothing is
                            ' sent, though the log lines above were already written.
                            If Dev(iDevNum2).Protocol < Protocol.Insteon1 Then
                                CommandOn(iDevNum2)
                            Else
                                Select Case Controller
                                    Case Controllers.PowerLinc
                                        picLEDtransmitOn.Visible = True
                                        picLEDtransmitOn.Refresh()
                                        bytBuffer(0) = STX
                                        bytBuffer(1) = &H62
                                        ' The address is split into three hex bytes the same way
                                        ' as for check.
                                        sSpare = Microsoft.VisualBasic.Replace(Dev(iDevNum2).Address, ".", " ")
                                        bytBuffer(2) = Convert.ToInt32(NextWord(sSpare), 16)
                                        bytBuffer(3) = Convert.ToInt32(NextWord(sSpare), 16)
                                        bytBuffer(4) = Convert.ToInt32(NextWord(sSpare), 16)
                                        ' Eight bytes go out: STX, 0x62, the address, flags 15,
                                        ' CMD_ONATRATE and a second command byte of 0xFB; slowoff
                                        ' below uses CMD_OFFATRATE with 0x0B.
                                        bytBuffer(5) = 15
                                        bytBuffer(6) = CMD_ONATRATE
                                        bytBuffer(7) = &HFB
                                        SerialPLM.Write(bytBuffer, 0, 8)
                                        Wait(10)
                                        picLEDtransmitOn.Visible = False
                                        Wait(190)
                                End Select
                            End If
                        Case "slowoff"
                            WriteNoRefresh()
                            WriteEvent(Green, MacroLabel, False)
                            WriteEvent(Yellow, sWord & " slowoff" & vbCrLf, False)
                            WriteRefresh()
                            If LoggedIn Then
                                frmHack.WriteNoRefresh()
                                frmHack.WriteHackLog(Green, "Program ", 0, False)
                                frmHack.WriteHackLog(Yellow, sWord & "/..." & vbCrLf, 0, False)
                                frmHack.WriteRefresh()
                            End If
                            If Dev(iDevNum2).Protocol < Protocol.Insteon1 Then
                                CommandOff(iDevNum2)
                            Else
                                Select Case Controller
                                    Case Controllers.PowerLinc
                                        picLEDtransmitOn.Visible = True
                                        picLEDtransmitOn.Refresh()
                                        bytBuffer(0) = STX
                                        bytBuffer(1) = &H62
                                        sSpare = Microsoft.VisualBasic.Replace(Dev(iDevNum2).Address, ".", " ")
                                        bytBuffer(2) = Convert.ToInt32(NextWord(sSpare), 16)
                                        bytBuffer(3) = Convert.ToInt32(NextWord(sSpare), 16)
                                        bytBuffer(4) = Convert.ToInt32(NextWord(sSpare), 16)
                                        bytBuffer(5) = 15
                                        bytBuffer(6) = CMD_OFFATRATE
                                        bytBuffer(7) = &HB
                                        SerialPLM.Write(bytBuffer, 0, 8)
                                        Wait(10)
                                        picLEDtransmitOn.Visible = False
                                        Wait(190)
                                End Select
                            End If
                        ' bright and dim take an amount as the next word; a non-numeric amount
                        ' logs an error but the script continues.
                        Case "bright"
                            sCommand = NextWord(Macro)
                            If IsNumeric(sCommand) Then
                                WriteNoRefresh()
                                WriteEvent(Green, MacroLabel, False)
                                WriteEvent(Yellow, sWord & " bright " & sCommand & vbCrLf, False)
                                WriteRefresh()
                                If LoggedIn Then
                                    frmHack.WriteNoRefresh()
                                    frmHack.WriteHackLog(Green, "Program ", 0, False)
                                    frmHack.WriteHackLog(Yellow, sWord & "+" & vbCrLf, 0, False)
                                    frmHack.WriteRefresh()
                                End If
                                CommandBright(iDevNum2, Val(sCommand))
                            Else
                                WriteEvent(Red, "Error in macro. Expected a number (0 to 100) after 'bright': " & sWord & " bright " & sCommand & " " & Macro & vbCrLf, True)
                            End If
                        Case "dim"
                            sCommand = NextWord(Macro)
                            If IsNumeric(sCommand) Then
                                WriteNoRefresh()
                                WriteEvent(Green, MacroLabel, False)
                                WriteEvent(Yellow, sWord & " dim " & sCommand & vbCrLf, False)
                                WriteRefresh()
                                If LoggedIn Then
                                    frmHack.WriteNoRefresh()
                                    frmHack.WriteHackLog(Green, "Program ", 0, False)
                                    frmHack.WriteHackLog(Yellow, sWord & "-" & vbCrLf, 0, False)
                                    frmHack.WriteRefresh()
                                End If
                                CommandDim(iDevNum2, Val(sCommand))
                            Else
                                WriteEvent(Red, "Error in macro. Expected a number (0 to 100) after 'dim': " & sWord & " dim " & sCommand & " " & Macro & vbCrLf, True)
                            End If
                        Case Else
                            ' A signed number is relative: "-n" dims by n and "+n" brightens by n,
                            ' so "lamp -20" calls CommandDim with 20. A sign without a positive
                            ' number after it does nothing and logs nothing.
                            If Microsoft.VisualBasic.Left(sCommand, 1) = "-" And Len(sCommand) > 1 Then
                                If Val(VB.Right(sCommand, Len(sCommand) - 1)) > 0 Then
                                    sCommand = VB.Right(sCommand, Len(sCommand) - 1)
                                    WriteNoRefresh()
                                    WriteEvent(Green, MacroLabel, False)
                                    WriteEvent(Yellow, sWord & " -" & sCommand & vbCrLf, False)
                                    WriteRefresh()
                                    If LoggedIn Then
                                        frmHack.WriteNoRefresh()
                                        frmHack.WriteHackLog(Green, "Program ", 0, False)
                                        frmHack.WriteHackLog(Yellow, sWord & "-" & vbCrLf, 0, False)
                                        frmHack.WriteRefresh()
                                    End If
                                    CommandDim(iDevNum2, Val(sCommand))
                                End If
                            ElseIf Microsoft.VisualBasic.Left(sCommand, 1) = "+" And Len(sCommand) > 1 Then
                                If Val(VB.Right(sCommand, Len(sCommand) - 1)) > 0 Then
                                    sCommand = VB.Right(sCommand, Len(sCommand) - 1)
                                    WriteNoRefresh()
                                    WriteEvent(Green, MacroLabel, False)
                                    WriteEvent(Yellow, sWord & " +" & sCommand & vbCrLf, False)
                                    WriteRefresh()
                                    If LoggedIn Then
                                        frmHack.WriteNoRefresh()
                                        frmHack.WriteHackLog(Green, "Program ", 0, False)
                                        frmHack.WriteHackLog(Yellow, sWord & "+" & vbCrLf, 0, False)
                                        frmHack.WriteRefresh()
                                    End If
                                    CommandBright(iDevNum2, Val(sCommand))
                                End If
                            ElseIf Val(sCommand) > 0 Or sCommand = "0" Then
                                WriteNoRefresh()
                                WriteEvent(Green, MacroLabel, False)
                                WriteEvent(Yellow, sWord & " " & sCommand & vbCrLf, False)
                                WriteRefresh()
                                i = Val(sCommand)
                                If i > Dev(iDevNum2).Level Then
                                    CommandBright(iDevNum2, i - Dev(iDevNum2).Level)
                                    If LoggedIn Then
                                        frmHack.WriteNoRefresh()
                                        frmHack.WriteHackLog(Green, "Program ", 0, False)
                                        frmHack.WriteHackLog(Yellow, sWord & "+" & vbCrLf, 0, False)
                                        frmHack.WriteRefresh()
                                    End If

                                ElseIf i < Dev(iDevNum2).Level Then
                                    CommandDim(iDevNum2, Dev(iDevNum2).Level - i)
                                    If LoggedIn Then
                                        frmHack.WriteNoRefresh()
                                        frmHack.WriteHackLog(Green, "Program ", 0, False)
                                        frmHack.WriteHackLog(Yellow, sWord & "-" & vbCrLf, 0, False)
                                        frmHack.WriteRefresh()
                                    End If
                                End If
                            Else
                                ' Any other action word logs an error, but the script carries on
                                ' with the next word.
                                WriteEvent(Red, "Error in macro: " & sWord & " " & sCommand & " " & Macro & vbCrLf, True)
                            End If
                    End Select
                End If 'if not a comment
            End If
        Loop

    End Sub

End Class
