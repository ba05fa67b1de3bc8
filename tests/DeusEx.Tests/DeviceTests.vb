Imports System.IO
Imports System.Reflection

''' <summary>
''' Commands to the PLM, the PLM and X10 receivers, device queries, PLM links and sounds, with the
''' PLM and W800RF stand-in (stubs/modem) on COM3 and COM4 of the data folder: each test starts one, opens
''' the PLM port as the INI's PLM line does and reads what the stand-in received.
''' </summary>
Public Class DeviceTests
    Implements IDisposable

    ''' <summary>
    ''' The form comes from Main() and is shared with the other test classes, so every read or write
    ''' of its controls goes through OnUI, and Dispose hands it back unchanged.
    ''' </summary>
    Private ReadOnly f As Form1 = Main()
    ''' <summary>
    ''' One modem process is started per test in New and killed in Dispose. Send writes commands to
    ''' its standard input, and each line of its standard output lands in lines.
    ''' </summary>
    Private ReadOnly modem As Process
    ''' <summary>
    ''' OutputDataReceived adds to this list on a thread-pool thread while Heard and Received read
    ''' it on the test thread, so every access holds SyncLock lines.
    ''' </summary>
    Private ReadOnly lines As New List(Of String)
    ' What the other tests find in place (Main's devices, log and controller), put back by Dispose.
    Private saved() As Object

    ''' <summary>
    ''' The order matters here. The modem must report COM4 before the PLM port is opened, the form's
    ''' state is saved before its devices are reset, and lines is cleared only after the PLM
    ''' handshake, so Received returns just the test's own messages.
    ''' </summary>
    Public Sub New()
        ' The test assembly sits in tests/DeusEx.Tests/bin/Debug/net48. Five levels up (net48,
        ' Debug, bin, DeusEx.Tests, tests) reaches the root that holds stubs/modem.
        Dim root As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(DeviceTests).Assembly.Location), "../../../../.."))
        ' Both paths are wrapped in quotes so spaces survive. Redirecting standard input and
        ' output requires UseShellExecute to be False.
        modem = Process.Start(New ProcessStartInfo("mono", """" & Path.Combine(root, "stubs/modem/bin/Debug/net48/Modem.exe") & """ """ & DataFolder() & """") With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        ' e.Data is Nothing once the output stream ends, so no Nothing entry ever reaches lines.
        AddHandler modem.OutputDataReceived, Sub(sender, e)
                                                 SyncLock lines
                                                     If e.Data IsNot Nothing Then lines.Add(e.Data)
                                                 End SyncLock
                                             End Sub
        ' OutputDataReceived never fires until asynchronous reading has begun.
        modem.BeginOutputReadLine()
        ' Nothing may open a port until the modem process has printed its COM4 line.
        Await(Function() Heard("COM4 ->"))
        OnUI(Sub()
                 saved = SaveState(f)
                 ' Emptying the table and both combo boxes numbers the four devices below 1 to 4
                 ' in order. The DevMacro indices (1 for Lamp, 4 for Porch) and the grid rows
                 ' (device number minus one) rely on this.
                 NumDevices = 0
                 f.cmbAddress.Items.Clear()
                 f.cmbName.Items.Clear()
                 f.AddDevice("1A.2B.3C", "Lamp", Protocol.Insteon1, 255, 255, 0, "", 0, 0) ' as the PLM's link list adds it
                 f.AddDevice("2B.3C.4D", "Fan", Protocol.Insteon2, 2, 9, 1, "ApplianceLinc", &H39, 0)
                 f.AddDevice("3C.4D.5E", "Hall", Protocol.Insteon2, 1, 32, 1, "SwitchLinc Dimmer Dual-Band (600W)", &H45, 0)
                 f.AddDevice("A1", "Porch", Protocol.X10, 255, 255, 0, "X10", 0, 0)
                 ' DevMacro(n, 0) runs when device n turns on and DevMacro(n, 1) when it turns
                 ' off. Porch's pair is checked in W800rfAndCm11aReportsReachX10Received.
                 DevMacro(1, 0) = "print ""Lamp went on"""
                 DevMacro(4, 0) = "Lamp on"
                 DevMacro(4, 1) = "print ""Porch went off"""
                 ' Clearing the event log makes LogText assertions see only what this test
                 ' produced.
                 f.rtbEvent.Clear()
                 ' Resetting Controller to zero means the wait after opening the port passes only
                 ' once the PLM's reply sets it to PowerLinc.
                 Field("Controller").SetValue(f, 0S)
                 ' The form's relative file names then resolve inside the data folder, which also
                 ' holds the COM3 and COM4 the modem process serves.
                 ChDir(DataFolder())
                 ' PLM_OpenPort is private, so it is called through reflection by the Invoke
                 ' helper.
                 Invoke("PLM_OpenPort", "COM3")
             End Sub)
        Await(Function() Field("Controller").GetValue(f) = Controllers.PowerLinc)
        SyncLock lines
            lines.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Ports are closed and the read timer is stopped on the UI thread before the state is
    ''' restored. After that, the modem process is killed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        OnUI(Sub()
                 f.SerialPLM.Close()
                 ' Only the W800RF test opens this port, so it is closed only when open.
                 Dim w800 As Rs232 = Field("W800RF_CommPort").GetValue(f)
                 If w800.IsOpen Then w800.Close()
                 f.tmrReadCommPort.Enabled = False
                 RestoreState(f, saved)
             End Sub)
        ' Killing the process leaves New free to start a fresh one for the next test.
        modem.Kill()
    End Sub

    ''' <summary>
    ''' Each click waits for the lamp's new state before the next one, so the PLM receives the four
    ''' Insteon messages in click order. The X10 On then follows as two 02 63 messages, making six
    ''' in all.
    ''' </summary>
    <Fact>
    Public Sub InsteonAndX10CommandsReachThePlmAsTheirBytes()
        Dim lamp As Short = GetDeviceNum("Lamp")
        ' X10 codes by house as Form1_Load sets them (Module1Tests change them).
        Array.Copy(New Byte() {0, &H60, &HE0, &H20, &HA0, &H10, &H90, &H50, &HD0, &H70, &HF0, &H30, &HB0, &H0, &H80, &H40, &HC0}, PLM_X10_House, 17)
        ' The selected address chooses which device the command buttons act on.
        OnUI(Sub() f.cmbAddress.SelectedIndex = f.cmbAddress.Items.IndexOf("1A.2B.3C"))
        Handler("cmdOn_Click")
        Await(Function() Dev(lamp).Device_On)
        Handler("cmdOff_Click")
        Await(Function() Not Dev(lamp).Device_On)
        OnUI(Sub() f.TxtDim.Text = "40")
        Handler("cmdBright_Click")
        Await(Function() Dev(lamp).Level = 40)
        OnUI(Sub() f.TxtDim.Text = "20")
        Handler("cmdDim_Click")
        Await(Function() Dev(lamp).Level = 20)
        OnUI(Sub() f.cmbAddress.SelectedIndex = f.cmbAddress.Items.IndexOf("A1"))
        Handler("cmdOn_Click")
        ' The X10 On sets no lamp state to wait for, so the test waits for the sixth message
        ' instead.
        Await(Function() Received().Length = 6)
        Assert.Equal({"02 62 1A 2B 3C 0F 11 FF", "02 62 1A 2B 3C 0F 13 00", "02 62 1A 2B 3C 0F 11 66", "02 62 1A 2B 3C 0F 11 33", "02 63 66 00", "02 63 62 80"}, Received())
        OnUI(Sub()
                 ' Column 3 of the grid shows the level and column 2 the On/Off state.
                 Assert.Equal("20", f.grdDevices.get_TextMatrix(lamp - 1, 3))
                 Assert.Equal("On", f.grdDevices.get_TextMatrix(GetDeviceNum("Porch") - 1, 2))
             End Sub)
        Assert.Contains("Sent Lamp Dim 20%", LogText())
        Assert.Contains("Sent Porch On", LogText())
    End Sub

    <Fact>
    Public Sub ImInfoMakesThePlmTheControllerAndDeviceMessagesUpdateAndRunMacros()
        ' The PLM's reply to the port opening in New already logged this line and enabled the PLM
        ' links menu.
        Assert.Contains("SmartHome PLM connected at 44.85.11", LogText())
        OnUI(Sub() Assert.True(f.mnuEditPLMLinks.Enabled))
        Dim lamp As Short = GetDeviceNum("Lamp")
        ' A "plm" line makes the modem process send these bytes to the form as if the PLM had sent
        ' them.
        Send("plm 02 50 1A 2B 3C 00 00 01 CB 11 00") ' group 1 on, as the lamp's button sends it
        Await(Function() Dev(lamp).Device_On)
        OnUI(Sub() Assert.Equal("On", f.grdDevices.get_TextMatrix(lamp - 1, 2)))
        ' An On from the device's button sets the full level of 100.
        Assert.Equal(100S, Dev(lamp).Level)
        Assert.Contains("Lamp On (Group 1)", LogText())
        ' This text comes from the lamp's DevMacro(1, 0).
        Assert.Contains("Lamp went on", LogText())
        Send("plm 02 50 1A 2B 3C 00 00 01 CB 13 00")
        Await(Function() Not Dev(lamp).Device_On)
        OnUI(Sub() Assert.Equal("Off", f.grdDevices.get_TextMatrix(lamp - 1, 2)))
        Assert.Contains("Lamp Off (Group 1)", LogText())
    End Sub

    <Fact>
    Public Sub W800rfAndCm11aReportsReachX10Received()
        OnUI(Sub()
                 ' The port number must be set before W800RF_Open_Port reads it.
                 Field("W800RF_CommPortNum").SetValue(f, 4S)
                 Invoke("W800RF_Open_Port")
             End Sub)
        Assert.Contains("W800RF found on COM4", LogText())
        Dim porch As Short = GetDeviceNum("Porch")
        Send("w800 A1 on")
        Await(Function() Dev(porch).Device_On)
        OnUI(Sub() Assert.Equal("On", f.grdDevices.get_TextMatrix(porch - 1, 2)))
        Assert.Contains("Porch On", LogText())
        ' Porch turning on runs DevMacro(4, 0) ("Lamp on"), which sends an Insteon message to the
        ' PLM.
        Await(Function() Heard("PLM < 02 62 1A 2B 3C 0F 11 FF")) ' its macro "Lamp on"
        ' A DS10 sensor's frame, whose address takes 16 bits.
        OnUI(Sub() Invoke("ReadW800RFCommPort", Chr(&HE) & Chr(1) & Chr(0) & Chr(&HFF)))
        ' The frame injected just above must decode without logging an error.
        Assert.DoesNotContain("Decode_W800RF error", LogText())
        Send("w800 C5 on")
        ' C5 is not in the device table, so the report adds it as a new device.
        Await(Function() GetDeviceNum("C5") > 0)
        Assert.Contains("C5 On", LogText())
        OnUI(Sub()
                 ' The menu item is enabled first because PerformClick does nothing on a disabled
                 ' item.
                 f.mnuInitializeCM11A.Enabled = True
                 f.mnuInitializeCM11A.PerformClick()
             End Sub)
        File.AppendAllText(Path.Combine(DataFolder(), "cm11a.in"), "A1 3" & vbLf) ' the CM11A's Off
        Await(Function() Not Dev(GetDeviceNum("Porch")).Device_On)
        ' Porch turning off runs DevMacro(4, 1).
        Assert.Contains("Porch went off", LogText())
    End Sub

    <Fact>
    Public Sub StatusInfoSettingsAndDeviceLinks()
        Dim lamp As Short = GetDeviceNum("Lamp")
        OnUI(Sub()
                 f.cmbAddress.SelectedIndex = f.cmbAddress.Items.IndexOf("1A.2B.3C")
                 ' Marking the lamp on makes the test check that the status reply turns it back
                 ' off.
                 Dev(lamp).Device_On = True ' the stand-in's lamp is off
                 f.btnCheckStatus.PerformClick()
                 f.btnGetInfo.PerformClick()
                 f.btnGetSettings.PerformClick()
             End Sub)
        Await(Function() f.rtbEvent.Text.Contains("Get Operating Flags from Lamp = 02")) ' the last reply
        Assert.Equal(Protocol.Insteon1x2, Dev(lamp).Protocol) ' engine i2
        ' The four requests appear in the order the buttons were clicked.
        Assert.Equal({"02 62 1A 2B 3C 0F 19 00", "02 62 1A 2B 3C 0F 03 00", "02 62 1A 2B 3C 0F 0D 00", "02 62 1A 2B 3C 0F 1F 00"}, Received())
        ' After the status reply, the lamp is neither on nor still being checked.
        Assert.False(Dev(lamp).Device_On Or Dev(lamp).Checking)
        Assert.Equal({1, &HE, &H41}, {CInt(Dev(lamp).DevCat), CInt(Dev(lamp).SubCat), CInt(Dev(lamp).Firmware)})

        ' The lamp's link list holds three records once the window has read them.
        Dim links As frmDevLinks = LinksWindow(Of frmDevLinks)(Sub() f.btnGetLinks.PerformClick(), 3)
        OnUI(Sub()
                 Assert.StartsWith("E2  01  44.85.11", links.lstLinks.Items(0))
                 links.lstLinks.SelectedIndex = 1
                 links.txtData1.Text = "FE"
                 links.btnUpdateLink.PerformClick()
             End Sub)
        ' Only the selected record (index 1) is rewritten, with FE as its first data byte.
        Await(Function() links.lstLinks.Items(1).ToString().EndsWith("FE 1F 01"))
        OnUI(Sub()
                 links.lstLinks.SelectedIndex = 0
                 links.btnDeleteLink.PerformClick()
                 links.btnRefresh.PerformClick()
             End Sub)
        ' After the delete and refresh, record 0 no longer shows the E2 record, while record 1
        ' keeps its update.
        Await(Function() links.lstLinks.Items(0).ToString().StartsWith("02  00  00.00.00"))
        OnUI(Sub()
                 Assert.EndsWith("FE 1F 01", links.lstLinks.Items(1))
                 ' With Dev_Links at zero, raising Activated again reloads the list and leaves it
                 ' empty.
                 Dev_Links = 0 ' a device with no links
                 Raise(links, "Activated", EventArgs.Empty)
                 Assert.Empty(links.lstLinks.Items)
                 links.Hide()
             End Sub)
    End Sub

    <Fact>
    Public Sub SendMacrosReachThePlmAsTheirBytesAndBadOnesOnlyLogAnError()
        OnUI(Sub()
                 For Each m As String In {"sendinsteon nosuch 0F 11 FF", "sendinsteon Porch 0F 11 FF", "sendinsteon Lamp 0F 1G FF",
                         "sendbytes ""02 6G""", "sendextended nosuch ""2E 00""", "sendinsteon Lamp direct 11 FF"}
                     f.ParseMacro(m, "T: ")
                 Next
             End Sub)
        Await(Function() Heard("PLM < 02 62 1A 2B 3C 0F 11 FF"))
        Assert.Equal({"02 62 1A 2B 3C 0F 11 FF"}, Received())
        Dim log As String = LogText()
        ' Splitting on the message and subtracting one counts its occurrences: three of the macros
        ' log it.
        Assert.Equal(3, log.Split({"'sendinsteon' requires 4 parameters"}, StringSplitOptions.None).Length - 1)
        Assert.Contains("Sendbytes takes up to 101 hex bytes", log)
        Assert.Contains("Sendextended requires a device name or address", log)
    End Sub

    <Fact>
    Public Sub EditPlmLinksListsUpdatesAndDeletesTheModemsRecords()
        ' The PLM's own link table holds six records once the window has read them.
        Dim links As frmPLMLinks = LinksWindow(Of frmPLMLinks)(Sub() f.mnuEditPLMLinks.PerformClick(), 6)
        OnUI(Sub()
                 ' The selected record's address picks the matching device name in cmbDevices.
                 Assert.Equal("E2  00  2B.3C.4D (Fan)  02 09 39", links.lstLinks.Items(2))
                 links.lstLinks.SelectedIndex = 2
                 Assert.Equal("Fan", links.cmbDevices.Text)
                 ' Only txtData3 changes, so just the last data byte of the Fan record becomes 40.
                 links.txtData3.Text = "40"
                 links.btnUpdateLink.PerformClick()
                 links.lstLinks.SelectedIndex = 5
                 Assert.Equal("Hall", links.cmbDevices.Text)
                 links.btnDeleteLink.PerformClick()
                 links.btnRefresh.PerformClick()
             End Sub)
        ' The deleted Hall record at index 5 leaves five records, and Hall's other record moves to
        ' index 4.
        Await(Function() links.lstLinks.Items.Count = 5)
        OnUI(Sub()
                 Assert.Equal("E2  00  2B.3C.4D (Fan)  02 09 40", links.lstLinks.Items(2))
                 Assert.Equal("E2  00  3C.4D.5E (Hall)  01 20 45", links.lstLinks.Items(4))
                 links.Hide()
             End Sub)
    End Sub

    <Fact>
    Public Sub DeviceEventsAndPlayPlayTheirSoundThroughMci()
        Directory.CreateDirectory(Path.Combine(DataFolder(), "Sounds"))
        ' An empty file is enough, because only whether Sounds\<device>.wav exists is under test
        ' here.
        File.WriteAllBytes(Path.Combine(DataFolder(), "Sounds", "Lamp.wav"), New Byte() {})
        OnUI(Sub() f.mnuSound.Checked = True)
        ' Counts are compared against this baseline because WinApi.MciPlayed may already hold
        ' entries from other tests.
        Dim played As Integer = WinApi.MciPlayed.Count
        Send("plm 02 50 1A 2B 3C 00 00 01 CB 11 00")
        Await(Function() WinApi.MciPlayed.Count > played)
        Assert.EndsWith("Sounds\Lamp.wav", WinApi.MciPlayed.Last())
        Assert.Equal(1, WinApi.MciOpen.Count)
        Send("plm 02 50 2B 3C 4D 00 00 01 CB 11 00") ' the fan has no sound file
        Await(Function() Dev(GetDeviceNum("Fan")).Device_On)
        Assert.Equal(played + 1, WinApi.MciPlayed.Count)
        ' Playing a new sound closes the previous one first, and the fan's missing file leaves
        ' nothing open.
        Assert.Empty(WinApi.MciOpen) ' the stopped lamp sound closed, the fan's open failed
        OnUI(Sub()
                 f.ParseMacro("play Lamp", "T: ") ' the name lower-cased
                 f.mnuSound.Checked = False
             End Sub)
        ' ParseMacro runs synchronously inside OnUI, so no wait is needed before counting.
        Assert.Equal(played + 2, WinApi.MciPlayed.Count)
        Assert.EndsWith("Lamp.wav", WinApi.MciPlayed.Last())
    End Sub

    ' Opens a links window and raises Activated, as a window manager does, until it lists count records.
    Private Function LinksWindow(Of T As Form)(ByVal open As Action, ByVal count As Integer) As T
        Dim links As T = Nothing
        OnUI(open)
        ' The window appears asynchronously after the click, so the test polls for a visible form
        ' of type T.
        Await(Function() Application.OpenForms.OfType(Of T)().Any(Function(w) w.Visible))
        OnUI(Sub()
                 links = Application.OpenForms.OfType(Of T)().First(Function(w) w.Visible)
                 ' The list is read on Activated, which does not happen by itself under test.
                 Raise(links, "Activated", EventArgs.Empty)
             End Sub)
        ' Controls.Find searches nested controls, so both window types need a ListBox named
        ' lstLinks.
        Await(Function() DirectCast(links.Controls.Find("lstLinks", True)(0), ListBox).Items.Count = count)
        Return links
    End Function

    ' Polls on the UI thread until done holds (10 s at most).
    Private Sub Await(ByVal done As Func(Of Boolean))
        ' The flag is assigned on the UI thread and read on the test thread after OnUI returns.
        Dim ok As Boolean
        ' 200 tries with 50 ms pauses give a 10 s limit.
        For i As Integer = 1 To 200
            ' done runs on the UI thread because most conditions read form controls or device
            ' state.
            OnUI(Sub() ok = done())
            If ok Then Exit Sub
            Threading.Thread.Sleep(50)
        Next
        Assert.True(ok, "timed out")
    End Sub

    Private Sub Send(ByVal line As String)
        ' Each line is one command for the modem process, such as "plm …" or "w800 …".
        modem.StandardInput.WriteLine(line)
    End Sub

    Private Function Heard(ByVal text As String) As Boolean
        SyncLock lines
            ' The match is on any substring of any output line received so far.
            Return lines.Any(Function(l) l.Contains(text))
        End SyncLock
    End Function

    ' The messages the stand-in PLM received, as hex bytes.
    Private Function Received() As String()
        SyncLock lines
            ' Substring(6) drops the six-character "PLM < " prefix and keeps the hex bytes.
            Return lines.Where(Function(l) l.StartsWith("PLM < ")).Select(Function(l) l.Substring(6)).ToArray()
        End SyncLock
    End Function

    Private Sub Invoke(ByVal name As String, ByVal ParamArray args() As Object)
        ' Only private instance methods are searched. An unknown name makes GetMethod return
        ' Nothing and this line throw, and an exception inside the method arrives wrapped in a
        ' TargetInvocationException.
        GetType(Form1).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, args)
    End Sub

End Class
