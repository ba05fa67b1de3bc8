Imports System.IO

''' <summary>
''' Tests of the main window's menus and tools. Modal dialogs are answered through the shared driver
''' timer, which is armed before the handler that opens the dialog and stopped by Driven afterwards.
''' </summary>
Public Class MenuTests

    ''' <summary>
    ''' Holds the timer that Answer or AnswerFile returned for the dialog currently expected; only
    ''' one is armed at a time.
    ''' </summary>
    Private Shared driver As System.Windows.Forms.Timer

    ' Stops the last Answer once the handler has returned.
    Private Shared Sub Driven()
        OnUI(Sub() driver.Stop())
    End Sub

    Private Shared ReadOnly Property Ini As String
        Get
            Return Path.Combine(DataFolder(), "Deus Ex Machina.ini")
        End Get
    End Property

    ' Interface > Configuration, the dialog set up by setup before button is clicked.
    Private Shared Sub Configure(ByVal button As String, ByVal setup As Action(Of dlgConfiguration))
        ' The driver must be armed before Handler, because the dialog blocks until it is answered.
        driver = Answer(button, Sub(d) setup(DirectCast(d, dlgConfiguration)))
        Handler("mnuConfiguration_Click")
        Driven()
        ' Answered holds the form the driver dealt with, so this proves it was the configuration
        ' dialog and not some other modal window.
        Assert.IsType(Of dlgConfiguration)(Answered)
    End Sub

    <Fact>
    Public Sub ConfigurationAppliesOptionsAndRewritesTheIni()
        Dim f As Form1 = Main()
        Dim g As Form1 = Nothing
        Dim height, heightBack, comBack As Integer
        Dim soundBack, detailBack, regenBack As Boolean
        Dim controllerBack As Object = Nothing
        Dim security As Short = SecurityDuration, controller As Object = Nothing
        Try
            OnUI(Sub()
                     controller = Field("Controller").GetValue(f)
                     ' Regen windows already open are closed, so the visible one found at the
                     ' read-back can only have come from the second window's start-up.
                     For Each r As frmRegen In Application.OpenForms.OfType(Of frmRegen)().ToList()
                         r.Close()
                     Next
                     ' Controller, sound and detail are put in a known off state first, so each
                     ' change after OK can be seen.
                     Field("Controller").SetValue(f, 0S)
                     f.mnuSound.Checked = False
                     f.mnuShowDetail.Checked = False
                     ' The INI must record the current splitter position; with 150 the expected
                     ' line is "Device list panel height:150".
                     height = f.splDevMac.SplitterDistance
                 End Sub)
            ' Starting from 3 shows that the dialog's 7 was applied, not left over from before.
            SecurityDuration = 3
            Configure("OK_Button", Sub(c)
                                       c.rbCM11A.Checked = True
                                       c.numComInterface.Value = 4
                                       c.chkW800RF.Checked = False
                                       c.chkSound.Checked = True
                                       c.chkShowLowLevel.Checked = True
                                       c.txtFilename.Text = "Default.dev"
                                       c.numSecurity.Value = 7
                                       c.rbMedical.Checked = True
                                   End Sub)
            OnUI(Sub()
                     Assert.True(f.mnuSound.Checked)
                     Assert.True(f.mnuShowDetail.Checked)
                     Assert.Equal(1S, Field("Controller").GetValue(f))
                     Assert.Equal(4S, f.controlcm1.comport)
                 End Sub)
            Assert.Equal(7S, SecurityDuration)
            Dim lines() As String = File.ReadAllLines(Ini)
            ' ReadAllLines plus Contains matches whole lines; for example a COM interface of 4
            ' must give exactly "CM11A,COM4".
            For Each l As String In {"CM11A,COM4", "Show low level events", "Sound on", "Macros:Default.dev", "Start:Medical", "Security Duration:7", "Device list panel height:" & height}
                Assert.Contains(l, lines)
            Next

            ' Read back: a second main window starts from the rewritten INI as the program would.
            SecurityDuration = 0
            OnUI(Sub()
                     g = New Form1()
                     g.Show()
                     soundBack = g.mnuSound.Checked
                     detailBack = g.mnuShowDetail.Checked
                     controllerBack = Field("Controller").GetValue(g)
                     comBack = g.controlcm1.comport
                     heightBack = g.splDevMac.SplitterDistance
                     regenBack = Application.OpenForms.OfType(Of frmRegen)().Any(Function(r) r.Visible)
                 End Sub)
            Assert.True(soundBack)
            Assert.True(detailBack)
            Assert.Equal(1S, controllerBack)
            Assert.Equal(4, comBack)
            Assert.Equal(height, heightBack)
            Assert.Equal(7S, SecurityDuration)
            Assert.True(regenBack)
        Finally
            ' An OK driver is armed around the cleanup, so a dialog shown while windows close
            ' cannot block the test.
            driver = Answer("OK")
            OnUI(Sub()
                     If g IsNot Nothing Then g.Dispose()
                     Field("Controller").SetValue(f, controller)
                     f.mnuSound.Checked = False
                     f.mnuShowDetail.Checked = False
                     For Each r As frmRegen In Application.OpenForms.OfType(Of frmRegen)().ToList()
                         r.Close()
                     Next
                 End Sub)
            Driven()
            ' The starting INI is restored so that later tests, including the start-up test, read
            ' the starting settings.
            File.WriteAllText(Ini, StartIni)
            SecurityDuration = security
        End Try
    End Sub

    <Fact>
    Public Sub ConfigurationCancelKeepsSettingsAndIni()
        Dim f As Form1 = Main()
        ' The INI is reset first, so the final compare proves Cancel left the file unchanged to
        ' the character.
        File.WriteAllText(Ini, StartIni)
        OnUI(Sub()
                 Field("Controller").SetValue(f, 0S)
                 f.mnuSound.Checked = False
                 f.mnuShowDetail.Checked = False
             End Sub)
        SecurityDuration = 3
        Configure("Cancel", Sub(c)
                                c.rbCM11A.Checked = True
                                c.chkSound.Checked = True
                                c.chkShowLowLevel.Checked = True
                                c.numSecurity.Value = 9
                            End Sub)
        OnUI(Sub()
                 Assert.False(f.mnuSound.Checked)
                 Assert.False(f.mnuShowDetail.Checked)
                 Assert.Equal(0S, Field("Controller").GetValue(f))
             End Sub)
        Assert.Equal(3S, SecurityDuration)
        Assert.Equal(StartIni, File.ReadAllText(Ini))
    End Sub

    <Fact>
    Public Sub LogToolsDoWhatTheirHandlersSay()
        Dim f As Form1 = Main()
        ' The devices and the log are put back afterwards, for the start-up test.
        Dim keep() As DeviceData = DirectCast(Dev.Clone(), DeviceData()), keepNum As Short = NumDevices
        Dim keepLog As String = Nothing
        OnUI(Sub() keepLog = f.rtbEvent.Rtf)
        Try
            Dev(1) = New DeviceData With {.Address = "A1", .Name = "Porch"}
            Dev(2) = New DeviceData With {.Address = "B2"}
            NumDevices = 2
            ' The second index picks the command: (1, 0) reports "Porch On" and (2, 1) reports "B2
            ' Off", the address standing in for a device with no name.
            DevMacroRunning(1, 0) = True
            DevMacroRunning(2, 1) = True
            Handler("mnuShowMacros_Click")
            Dim log As String = LogText()
            Assert.Contains("Macro: Porch On is currently running.", log)
            Assert.Contains("Macro: B2 Off is currently running.", log)
            Assert.Contains("Total number of macros currently running: 2", log)

            ' The clipboard is seeded so the left click can be shown to copy nothing, while the
            ' right click replaces it with the log's RTF.
            OnUI(Sub() Clipboard.SetText("before"))
            Handler("rtbEvent_MouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
            OnUI(Sub() Assert.Equal("before", Clipboard.GetText()))
            Handler("rtbEvent_MouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
            OnUI(Sub()
                     Assert.Equal(f.rtbEvent.Rtf, Clipboard.GetText())
                     Assert.Contains("Total number of macros", Clipboard.GetText())
                 End Sub)

            Handler("cmdClear_Click")
            Assert.Equal("", LogText())

            ' Each of these items flips Checked on every click, so it is set False first and two
            ' clicks must give on, then off.
            For Each item As ToolStripMenuItem In {f.mnuShowDetail, f.mnuDebug, f.mnuSound}
                OnUI(Sub() item.Checked = False)
                Handler(item.Name & "_Click")
                OnUI(Sub() Assert.True(item.Checked, item.Name))
                Handler(item.Name & "_Click")
                OnUI(Sub() Assert.False(item.Checked, item.Name))
            Next

            OnUI(Sub() f.mnuBackground.Checked = False)
            Handler("mnuBackground_Click")
            OnUI(Sub()
                     Assert.True(f.mnuBackground.Checked)
                     For Each p As Panel In {f.splDevMac.Panel1, f.splMain.Panel2}
                         Assert.Equal(ImageLayout.Tile, p.BackgroundImageLayout)
                         ' Only the size is compared, since the image a panel holds need not be
                         ' the same object as the one ImageList1 returns.
                         Assert.Equal(f.ImageList1.Images(1).Size, p.BackgroundImage.Size)
                     Next
                 End Sub)
            Handler("mnuBackground_Click")
            OnUI(Sub()
                     Assert.False(f.mnuBackground.Checked)
                     Assert.Null(f.splDevMac.Panel1.BackgroundImage)
                     Assert.Null(f.splMain.Panel2.BackgroundImage)
                 End Sub)
        Finally
            ' The running flags are cleared before the devices are restored, so no cloned device
            ' is left marked as running.
            DevMacroRunning(1, 0) = False
            DevMacroRunning(2, 1) = False
            Dev = keep
            NumDevices = keepNum
            OnUI(Sub() f.rtbEvent.Rtf = keepLog)
        End Try
    End Sub

    <Fact>
    Public Sub StopMacrosHoldsEveryMacroForTenSeconds()
        Dim f As Form1 = Main()
        Dim flagDuring As Boolean
        ResetFlag = False
        OnUI(Sub()
                 ' The tick falls one second into the ten-second hold. It records ResetFlag and
                 ' tries a print, which must be dropped while macros are being stopped.
                 Dim t As New System.Windows.Forms.Timer With {.Interval = 1000}
                 AddHandler t.Tick, Sub()
                                        t.Stop()
                                        flagDuring = ResetFlag
                                        f.ParseMacro("print ""held-while-stopping""", "test ")
                                    End Sub
                 t.Start()
             End Sub)
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Handler("mnuStopMacros_Click")
        ' Handler returns only after the hold, so the elapsed time must lie between 9 and 12
        ' seconds.
        Assert.InRange(watch.ElapsedMilliseconds, 9000, 12000)
        Assert.True(flagDuring)
        Assert.False(ResetFlag)
        ' Once the hold is over, the same kind of print reaches the log again.
        OnUI(Sub() f.ParseMacro("print ""free-after-stopping""", "test "))
        Dim log As String = LogText()
        Assert.Contains("Stopping all macros...", log)
        Assert.Contains("All macros stopped. Returning to normal operation.", log)
        Assert.DoesNotContain("held-while-stopping", log)
        Assert.Contains("free-after-stopping", log)
    End Sub

    Private Shared Function Playlist(ByVal f As Form1) As String()
        Dim items() As String = Nothing
        OnUI(Sub() items = f.lstPlaylist.Items.Cast(Of Object)().Select(Function(o) CStr(o)).ToArray())
        Return items
    End Function

    <Fact>
    Public Sub AudioTabBuildsShowsAndClearsThePlaylist()
        Dim f As Form1 = Main()
        Dim m3u As String = Path.Combine(DataFolder(), "party.m3u")
        ' The m3u has a header line and two tracks; the third track is loaded as a single file, so
        ' one button handles both playlists and files.
        File.WriteAllText(m3u, "#EXTM3U" & vbCrLf & "one.mp3" & vbCrLf & "two.mp3" & vbCrLf)
        For Each n As String In {"one.mp3", "two.mp3", "three.mp3"}
            ' The files only need to exist for the player to list them; their sixteen bytes are
            ' never read by the test.
            File.WriteAllBytes(Path.Combine(DataFolder(), n), New Byte(15) {})
        Next
        OnUI(Sub()
                 f.AxWindowsMediaPlayer1.currentPlaylist.clear()
                 f.lstPlaylist.Items.Clear()
                 f.chkLoop.Checked = False
                 f.chkShuffle.Checked = False
                 f.tabMacro.SelectedTab = f.tabPageAudio
             End Sub)
        For Each file As String In {m3u, Path.Combine(DataFolder(), "three.mp3")}
            ' Each pass arms a driver that answers the Open dialog with that path before the
            ' button is clicked.
            driver = AnswerFile("Open", file)
            OnUI(Sub() f.btnPlaylistLoad.PerformClick())
            Driven()
            Assert.NotNull(Answered)
        Next
        ' The list shows names without extensions, in load order: the two playlist tracks first,
        ' then the single file.
        Assert.Equal({"one", "two", "three"}, Playlist(f))
        OnUI(Sub() Assert.Equal(WMPLib.WMPPlayState.wmppsPlaying, f.AxWindowsMediaPlayer1.playState))

        OnUI(Sub() f.lstPlaylist.SelectedIndex = 0)
        ' Delete on the selected item removes it both from the list and from the player's
        ' playlist, taking three entries down to two.
        OnUI(Sub() Raise(f.lstPlaylist, "KeyDown", New KeyEventArgs(Keys.Delete)))
        Assert.Equal({"two", "three"}, Playlist(f))
        OnUI(Sub() Assert.Equal(2, f.AxWindowsMediaPlayer1.currentPlaylist.count))

        OnUI(Sub()
                 ' The check boxes drive the player's modes in both directions, so turning them on
                 ' and then off must be mirrored by getMode each time.
                 f.chkLoop.Checked = True
                 f.chkShuffle.Checked = True
                 Assert.True(f.AxWindowsMediaPlayer1.settings.getMode("loop"))
                 Assert.True(f.AxWindowsMediaPlayer1.settings.getMode("shuffle"))
                 f.chkLoop.Checked = False
                 f.chkShuffle.Checked = False
                 Assert.False(f.AxWindowsMediaPlayer1.settings.getMode("loop"))
                 Assert.False(f.AxWindowsMediaPlayer1.settings.getMode("shuffle"))
             End Sub)

        Handler("btnPlaylistClear_Click")
        OnUI(Sub() Assert.Equal(0, f.AxWindowsMediaPlayer1.currentPlaylist.count))
        Assert.Empty(Playlist(f))
        Assert.Contains("Media player playlist has been cleared.", LogText())
    End Sub

    <Fact>
    Public Sub PlaylistMacrosLoadSetModesClearAndReportErrors()
        Dim f As Form1 = Main()
        Dim sounds As String = Path.Combine(DataFolder(), "Sounds")
        Directory.CreateDirectory(sounds)
        ' The macro is given only a bare name and still finds the file, which is written into the
        ' Sounds folder.
        File.WriteAllText(Path.Combine(sounds, "party.m3u"), "one.mp3" & vbCrLf & "two.mp3" & vbCrLf)
        ResetFlag = False
        OnUI(Sub()
                 f.AxWindowsMediaPlayer1.currentPlaylist.clear()
                 f.chkLoop.Checked = False
                 f.chkShuffle.Checked = False
                 f.ParseMacro("playlist party.m3u playlist loop playlist shuffle", "test ")
                 Dim pl As WMPLib.IWMPPlaylist = f.AxWindowsMediaPlayer1.currentPlaylist
                 Assert.Equal("party", pl.name)
                 Assert.Equal({"one", "two"}, {pl(0).name, pl(1).name})
                 Assert.True(f.chkLoop.Checked)
                 Assert.True(f.chkShuffle.Checked)
                 Assert.True(f.AxWindowsMediaPlayer1.settings.getMode("loop"))
                 Assert.True(f.AxWindowsMediaPlayer1.settings.getMode("shuffle"))
                 f.ParseMacro("playlist clear", "test ")
                 Assert.Equal(0, f.AxWindowsMediaPlayer1.currentPlaylist.count)
                 ' The unmatched opening quote makes the macro log an error instead of loading a
                 ' file.
                 f.ParseMacro("playlist ""party.mp3", "test ")
             End Sub)
        Dim log As String = LogText()
        Assert.Contains("Media player loop mode on.", log)
        Assert.Contains("Media player shuffle mode on.", log)
        Assert.Contains("Media player playlist has been cleared.", log)
        Assert.Contains("Found start quote after playlist, but no end quote.", log)
        ' The modes the macro switched on are turned off again for later tests.
        OnUI(Sub() f.chkLoop.Checked = False)
        OnUI(Sub() f.chkShuffle.Checked = False)
    End Sub

    <Fact>
    Public Sub InitializeAndClearTheCM11A()
        Dim f As Form1 = Main()
        OnUI(Sub()
                 ' Controller 0 with the menu enabled shows both changes: initializing sets
                 ' controller 1 and disables the menu, so it cannot be run twice.
                 Field("Controller").SetValue(f, 0S)
                 f.mnuInitializeCM11A.Enabled = True
             End Sub)
        Handler("mnuInitializeCM11A_Click")
        OnUI(Sub()
                 Assert.Equal(1S, Field("Controller").GetValue(f))
                 Assert.False(f.mnuInitializeCM11A.Enabled)
             End Sub)
        Assert.Contains("CM11A connected and initialized.", LogText())
        ' The number of commands already sent is taken first, so Skip(sent) leaves only what the
        ' Clear menu sent: exactly one ClearMem.
        Dim sent As Integer = Cm11aLog().Length
        Handler("mnuClearCM11A_Click")
        Assert.Equal({"ClearMem"}, Cm11aLog().Skip(sent))
    End Sub

    <Fact>
    Public Sub RegenMenuOpensTheRegenWindow()
        Main()
        Dim open As Boolean
        Handler("mnuRegen_Click")
        OnUI(Sub()
                 Dim r As frmRegen = Application.OpenForms.OfType(Of frmRegen)().FirstOrDefault()
                 open = r IsNot Nothing AndAlso r.Visible
                 If r IsNot Nothing Then r.Close()
             End Sub)
        Assert.True(open)
    End Sub

    Private Shared Function Closing(ByVal answer As String) As Boolean
        Dim e As New FormClosingEventArgs(CloseReason.UserClosing, False)
        ' Program.Answer is qualified because the parameter answer hides the Answer function
        ' within this method.
        driver = Program.Answer(answer)
        Handler("Form1_FormClosing", e)
        Driven()
        Assert.NotNull(Answered)
        ' e.Cancel starts False, so True here means the handler refused the close.
        Return e.Cancel
    End Function

    <Fact>
    Public Sub AboutBoxExitClosesTheOtherWindowsAndClosingSavesWhenAskedTo()
        Dim f As Form1 = Main()
        driver = Answer("OK")
        Handler("mnuAbout_Click")
        Driven()
        Assert.IsType(Of frmAbout)(Answered)
        OnUI(Sub() Assert.StartsWith("Version ", DirectCast(Answered, frmAbout).lblVersion.Text))

        ' The regen and hack windows are opened so that the exit can be shown to close them, even
        ' though the exit question is answered Cancel.
        Handler("mnuRegen_Click")
        Handler("mnuHack_Click")
        driver = Answer("Cancel") ' to "Are you sure you want to exit?"
        OnUI(Sub() f.mnuExit.PerformClick())
        Driven()
        OnUI(Sub()
                 Assert.Empty(Application.OpenForms.Cast(Of Form)().Where(Function(w) TypeOf w Is frmRegen Or TypeOf w Is frmHack))
                 f.WindowState = FormWindowState.Normal
             End Sub)

        Dim saved As String = Path.Combine(DataFolder(), "closing.dev")
        File.Delete(saved)
        OnUI(Sub()
                 ' Pointing the macro file at closing.dev and marking it unsaved makes the "Yes"
                 ' answer write a fresh file that the test can read.
                 Field("StartMacroFile").SetValue(f, "closing.dev")
                 Field("NeedsSaving").SetValue(f, True)
             End Sub)
        Try
            Assert.False(Closing("Yes"))
        Finally
            ' Default.dev is restored even if the close assertion fails, so later saves do not go
            ' to the test file.
            OnUI(Sub() Field("StartMacroFile").SetValue(f, "Default.dev"))
        End Try
        Assert.StartsWith("""DEVICES""", File.ReadAllText(saved))
        OnUI(Sub() Assert.False(Field("NeedsSaving").GetValue(f)))
    End Sub

    <Fact>
    Public Sub ClosingCancelKeepsTheWindowOpen()
        Dim f As Form1 = Main()
        OnUI(Sub() Field("NeedsSaving").SetValue(f, True))
        ' Both Cancel answers, to the save question and to the exit question, keep the window
        ' open; OK lets the close go ahead.
        Assert.True(Closing("Cancel"))
        OnUI(Sub() Field("NeedsSaving").SetValue(f, False))
        Assert.True(Closing("Cancel"))
        Assert.False(Closing("OK"))
        ' Only the handler is run, with the test's own arguments, so the window remains visible
        ' even after OK.
        OnUI(Sub() Assert.True(f.Visible))
    End Sub

End Class
