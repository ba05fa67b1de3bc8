Imports System.IO
Imports System.Threading

''' <summary>
''' Opening and saving, the device list, commands, macro editing and running, and timers through
''' Form1's handlers, the macro language, sorting, the CM11A stand-in and the PLM receive ring.
''' Each test starts from an empty device list (Fresh) with no controller.
''' </summary>
Public Class DeviceAndMacroTests
    Implements IDisposable

    ''' <summary>
    ''' The one form every test here drives; its private fields are read and set by name through
    ''' Field, its handlers raised through Fire and Handler, and its module arrays (Dev, DevMacro,
    ''' TimeMacro) reached directly.
    ''' </summary>
    Private ReadOnly f As Form1 = Main()
    ''' <summary>
    ''' Field names of the four immediate macros, in the order A to D; the four Macro lines after
    ''' `IMMEDIATE` in a .dev file land in them in that order, as the Insteon open test checks.
    ''' </summary>
    Private Shared ReadOnly Immediates As String() = {"ImmediateA", "ImmediateB", "ImmediateC", "ImmediateD"}

    ' Empties what the tests fill: devices, macros, the lists and grid, the log; no controller.
    Private Sub Fresh()
        ' Clears device slots 0 to 500 and the four macro slots of each, so a test that left
        ' devices anywhere in that range hands the next one none.
        For i As Integer = 0 To 500
            Dev(i) = New DeviceData
            For j As Integer = 0 To 3
                DevMacro(i, j) = ""
                DevMacroRunning(i, j) = False
            Next
        Next
        ' With the count at zero the next AddDevice fills Dev(1), which the tests rely on when
        ' they address Dev(1), Dev(2) by number.
        NumDevices = 0
        ' TimeMacro is indexed hour 0 to 11, minute 0 to 59 and a third index 0 to 2 (as Snapshot
        ' walks it): 0 AM, 1 PM, 2 the every-n-minutes interval, with 12 o'clock stored as hour 0.
        Array.Clear(TimeMacro, 0, TimeMacro.Length)
        For Each n As String In Immediates
            Field(n).SetValue(f, "")
        Next
        ' Controller is a Short, and reflection's SetValue will not widen an Integer, hence 0S; 0
        ' is no controller, where the CM11A test sees 1 and the PLM test 3.
        Field("Controller").SetValue(f, 0S)
        ' Enabled again because the X10 test clicks this item to start the CM11A.
        f.mnuInitializeCM11A.Enabled = True
        f.cmbAddress.Items.Clear()
        f.cmbName.Items.Clear()
        ' Removes the top row until none are left, whatever an earlier test put in the grid.
        Do While f.grdDevices.Rows > 0
            f.grdDevices.RemoveItem(0)
        Loop
        ' Address order is the start state; the typed-address test expects rows sorted by address.
        f.mnuSortAddress.Checked = True
        f.mnuSortName.Checked = False
        f.tabMacro.SelectedIndex = 0
        f.rtbEvent.Clear()
        ResetFlag = False
    End Sub

    ''' <summary>
    ''' Whatever SaveState returns is only kept here and handed back unread to RestoreState.
    ''' </summary>
    Private saved As Object()

    ' Keeps what other tests find at start (devices, lists, log, controller) to put back at the end.
    Public Sub New()
        ' xUnit builds a new instance of the class for each test, so this constructor and Dispose
        ' bracket every single test.
        OnUI(Sub() saved = SaveState(f))
    End Sub

    ''' <summary>
    ''' Fresh first drops what this test added, then RestoreState puts back what the constructor
    ''' saw, so other test classes find the form as before.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        OnUI(Sub()
            Fresh()
            RestoreState(f, saved)
        End Sub)
    End Sub

    ''' <summary>
    ''' Grid rows start at 0 for the first device row; columns used here are 0 address, 1 name, 2
    ''' On/Off, 3 level and 5 the flashing or pulsing note.
    ''' </summary>
    Private Function Cell(ByVal r As Integer, ByVal c As Integer) As String
        Return f.grdDevices.get_TextMatrix(r, c)
    End Function

    ''' <summary>
    ''' Each name becomes a virtual device: address the name in capitals, protocol None, DevCat and
    ''' SubCat 255, type Variable; e.g. "Flag" is added as FLAG. Commands to such devices change
    ''' only their state, never the CM11A log.
    ''' </summary>
    Private Sub Virtuals(ByVal ParamArray names() As String)
        For Each n As String In names
            f.AddDevice(n.ToUpper(), n, Protocol.None, 255, 255, 0, "Variable", 0, 0)
        Next
    End Sub

    ' The virtual devices among x, y, z that are on.
    Private Function Lit() As String
        ' Always in x, y, z order whatever their device numbers, e.g. "xz" when x and z are on and
        ' y off.
        Return String.Concat({"x", "y", "z"}.Where(Function(n) Dev(GetDeviceNum(n)).Device_On))
    End Function

    ' File > Open or Save As, the file named in its dialog.
    Private Sub ThroughDialog(ByVal item As ToolStripMenuItem, ByVal button As String, ByVal file As String)
        ' The answering timer is armed before the click because the dialog is modal and
        ' PerformClick returns only once it closes; the test fails if Answered stays Nothing.
        Dim t As System.Windows.Forms.Timer = AnswerFile(button, file)
        OnUI(Sub() item.PerformClick())
        OnUI(Sub() t.Stop())
        Assert.NotNull(Answered)
    End Sub

    ' Opens a .dev file written from text, with ` for " and | for a line break.
    Private Sub OpenText(ByVal name As String, ByVal text As String)
        ' Example: "`Name`,0,4,`Lamp`|" is written as "Name",0,4,"Lamp" and a line break; a pair
        ' of single quotes stays as is, and the open test shows the reader turning each pair into
        ' a double quote.
        Dim file As String = Path.Combine(DataFolder(), name)
        IO.File.WriteAllText(file, text.Replace("`", """").Replace("|", vbCrLf))
        ThroughDialog(f.mnuOpen, "Open", file)
    End Sub

    <Fact>
    Public Sub OpenReplacesTheDevicesWithTheOldNameFormatOrTheInsteonSection()
        ' Old-format addresses are numbers: house 0, unit 4 is A5, and house 16, unit 0 is Q1, a
        ' house letter past P that opens as protocol 0, type Variable; `TimeMacro`,0,30,1 fills
        ' TimeMacro(0, 30, 1), 12:30 PM.
        OpenText("old.dev", "`Name`,0,4,`Lamp`|`Macro`,0,4,0,`print ''lamp on''`|`Name`,16,0,`Flag`|`TIME`|`TimeMacro`,0,30,1,`print ''noon''`|`EOF`|")
        OnUI(Sub()
            Assert.Equal({2, 2, 2}, {NumDevices, f.grdDevices.Rows, f.cmbAddress.Items.Count})
            Dim lamp As Short = GetDeviceNum("A5"), flag As Short = GetDeviceNum("Q1")
            Assert.Equal({"Lamp", "Flag"}, {Dev(lamp).Name, Dev(flag).Name})
            Assert.Equal({"1 X10", "0 Variable"}, {Dev(lamp).Protocol & " " & Dev(lamp).DeviceType, Dev(flag).Protocol & " " & Dev(flag).DeviceType})
            Assert.Equal("print ""lamp on""", DevMacro(lamp, 0))
            Assert.Equal("print ""noon""", TimeMacro(0, 30, 1))
            ' Lamp sits in grid row lamp - 1, the row order here matching the device numbers.
            Assert.Equal({"A5", "Lamp"}, {Cell(lamp - 1, 0), Cell(lamp - 1, 1)})
            Assert.Contains("Q1", f.cmbAddress.Items.Cast(Of String))
            Assert.Contains("Flag", f.cmbName.Items.Cast(Of String))
        End Sub)
        ' The second file replaces the first's devices: the Insteon Hall needs only a Name line to
        ' get protocol Insteon1, lower-case `b2` is stored as B2, its Macro line fills slot 1, and
        ' the four IMMEDIATE Macro lines fill ImmediateA to D.
        OpenText("insteon.dev", "`INSTEON`|`Name`,`1A.2B.3C`,`Hall`|`Device`,`b2`,`Fan`,1,255,255,0,`X10`,0,0|`Macro`,`B2`,1,`Hall on`|`TIME`|" &
                 "`IMMEDIATE`|`Macro`,`print ''A''`|`Macro`,`b`|`Macro`,`c`|`Macro`,`d`|`EOF`|")
        OnUI(Sub()
            ' Sorted before comparing, so only membership of the address list is checked here; the
            ' grid order is checked below.
            Assert.Equal({"1A.2B.3C", "B2"}, f.cmbAddress.Items.Cast(Of String).OrderBy(Function(a) a))
            Assert.Equal({2, 2}, {NumDevices, f.grdDevices.Rows})
            Dim fan As Short = GetDeviceNum("Fan")
            ' In address order the Insteon address comes before B2.
            Assert.Equal({"1A.2B.3C", "B2"}, {Cell(0, 0), Cell(1, 0)})
            Assert.Equal(Protocol.Insteon1, Dev(GetDeviceNum("Hall")).Protocol)
            Assert.Equal({"B2", "Hall on"}, {Dev(fan).Address, DevMacro(fan, 1)})
            Assert.Equal({"print ""A""", "b", "c", "d"}, Immediates.Select(Function(n) CStr(Field(n).GetValue(f))))
        End Sub)
    End Sub

    ''' <summary>
    ''' Everything a .dev file carries, as text: one line per device with all its fields and four
    ''' macros, then each non-empty time macro as hour:minute:slot, then the four immediate macros,
    ''' so two states are equal exactly when their snapshots are.
    ''' </summary>
    Private Function Snapshot() As String
        Dim s As New Text.StringBuilder
        For i As Integer = 1 To NumDevices
            With Dev(i)
                s.AppendLine(String.Join("|", New Object() {.Address, .Name, .Protocol, .DevCat, .SubCat, .Groups, .DeviceType, .Firmware, .IPK, DevMacro(i, 0), DevMacro(i, 1), DevMacro(i, 2), DevMacro(i, 3)}))
            End With
        Next
        For h As Integer = 0 To 11
            For m As Integer = 0 To 59
                For p As Integer = 0 To 2
                    If TimeMacro(h, m, p) <> "" Then s.AppendLine(h & ":" & m & ":" & p & " " & TimeMacro(h, m, p))
                Next
            Next
        Next
        For Each n As String In Immediates
            s.AppendLine(Field(n).GetValue(f))
        Next
        Return s.ToString()
    End Function

    <Fact>
    Public Sub SaveAsWritesAFileThatOpenReadsBackTheSame()
        ' The macros hold quotes, braces and a CRLF, and the time macros sit at the first and last
        ' hour and in the interval slot, so the round trip covers each of these.
        Dim before As String = Nothing
        Dim file As String = Path.Combine(DataFolder(), "saved.dev")
        IO.File.Delete(file)
        OnUI(Sub()
            Fresh()
            f.AddDevice("1A.2B.3C", "Hall", Protocol.Insteon1x2, 1, 32, 2, "SwitchLinc", &H45, &H123)
            f.AddDevice("A1", "Porch", Protocol.X10, 255, 255, 0, "X10", 0, 0)
            f.AddDevice("FLAG", "Flag", Protocol.None, 255, 255, 0, "Variable", 0, 0)
            DevMacro(1, 3) = "print ""hi"" { a, b }"
            DevMacro(2, 0) = "Hall on" & vbCrLf & "flag off"
            TimeMacro(0, 30, 1) = "Porch on"
            TimeMacro(11, 59, 0) = "Porch off"
            TimeMacro(0, 0, 2) = "toggle flag"
            Field("ImmediateD").SetValue(f, "print ""d""")
            ' Set before saving so the assert after Save As can show it cleared and mnuSave
            ' disabled.
            Field("NeedsSaving").SetValue(f, True)
            before = Snapshot()
        End Sub)
        ThroughDialog(f.mnuSaveAs, "Save", file)
        OnUI(Sub()
            Assert.False(f.mnuSave.Enabled Or Field("NeedsSaving").GetValue(f))
            ' Emptied before reopening, so an equal snapshot can only have come from the file.
            Fresh()
        End Sub)
        ThroughDialog(f.mnuOpen, "Open", file)
        OnUI(Sub() Assert.Equal(before, Snapshot()))
    End Sub

    <Fact>
    Public Sub TypedAddressesAreAddedNamedPickedAndDeleted()
        OnUI(Sub()
            Fresh()
            ' Typed in lower case, addresses come back in capitals; sorted by address the Insteon
            ' one is first and A5 precedes A10 by unit number, not by text, with ZONE last. Dev(4)
            ' is ZONE, the fourth added.
            For Each entry As String() In {"a10 Ten", "a5 Five", "1a.2b.3c Hall", "zone Zone"}.Select(Function(e) e.Split(" "c))
                f.cmbAddress.Text = entry(0)
                Fire(f, "cmbAddress_Leave")
                ' The name box is emptied and deselected before each new name is typed, so its
                ' Leave handler sees only that name.
                f.cmbName.Text = ""
                f.cmbName.SelectedIndex = -1
                f.cmbName.Text = entry(1)
                Fire(f, "cmbName_Leave")
            Next
            Assert.Equal(4S, NumDevices)
            Assert.Equal({"1A.2B.3C", "A5", "A10", "ZONE"}, Enumerable.Range(0, 4).Select(Function(r) Cell(r, 0)))
            Assert.Equal({"Hall", "Five", "Ten", "Zone"}, Enumerable.Range(0, 4).Select(Function(r) Cell(r, 1)))
            Assert.Equal({Protocol.Insteon1, Protocol.X10, Protocol.None}, {Dev(1).Protocol, Dev(2).Protocol, Dev(4).Protocol})
            Assert.True(f.mnuSave.Enabled)

            f.cmbAddress.SelectedIndex = f.cmbAddress.Items.IndexOf("1A.2B.3C")
            Assert.Equal({"Hall", "1A.2B.3C", "Hall"}, {f.lblName.Text, f.lblAddress.Text, f.cmbName.Text})
            ' An Insteon device with nothing learned shows ?? for DevCat, SubCat and firmware, no
            ' IPK, and the engine taken from Insteon1.
            Assert.Equal("DevCat: 0x??  SubCat: 0x??  Firmware: 0x??  IPK: (none)  Engine: i1", f.lblDevInfo.Text)
            f.cmbName.SelectedIndex = f.cmbName.Items.IndexOf("Ten")
            ' Picking a name moves the grid to its row: A10 is row 2 after 1A.2B.3C and A5.
            Assert.Equal({"Ten", "A10", "2"}, {f.lblName.Text, f.lblAddress.Text, CStr(f.grdDevices.Row)})
            Assert.StartsWith("DevCat: ----", f.lblDevInfo.Text)
            ' Setting Row alone is not enough here; the EnterCell handler is raised to copy row 1,
            ' A5, into the address box and labels.
            f.grdDevices.Row = 1
            Fire(f, "grdDevices_EnterCell")
            Assert.Equal({"A5", "Five", "A5"}, {f.cmbAddress.Text, f.lblName.Text, f.lblAddress.Text})
        End Sub)
        ' The answer is queued before the key so the delete confirmation is met with OK; 127 is
        ' the ASCII DEL character, and the current row, A5, is deleted and the rows below move up.
        Answer("OK")
        OnUI(Sub()
            Fire(f, "grdDevices_KeyPressEvent", New AxMSFlexGridLib.DMSFlexGridEvents_KeyPressEvent(127))
            Assert.Equal(3S, NumDevices)
            Assert.Equal(0S, GetDeviceNum("A5"))
            Assert.Equal(3, f.grdDevices.Rows)
            Assert.Equal({"1A.2B.3C", "A10", "ZONE"}, Enumerable.Range(0, 3).Select(Function(r) Cell(r, 0)))
        End Sub)
    End Sub

    <Fact>
    Public Sub SortByAddressPutsA5BeforeA10AndByNameComparesBinary()
        OnUI(Sub()
            Fresh()
            ' Every device gets a macro naming it so the asserts can show macros moving with their
            ' device when the list is sorted.
            For Each a As String In {"B1 alpha", "A10 beta", "1A.2B.3C Zed", "A5 Alpha"}
                f.AddDevice(a.Split(" "c)(0), a.Split(" "c)(1), Protocol.X10, 255, 255, 0, "", 0, 0)
                DevMacro(NumDevices, 2) = "macro of " & a.Split(" "c)(1)
            Next
            f.mnuSortAddress_Click(f, EventArgs.Empty)
            Assert.Equal({"1A.2B.3C", "A5", "A10", "B1"}, Enumerable.Range(0, 4).Select(Function(r) Cell(r, 0)))
            ' After sorting by address Dev(2) is A5, named Alpha, and its macro came with it.
            Assert.Equal("macro of Alpha", DevMacro(2, 2))
            f.mnuSortName_Click(f, EventArgs.Empty)
            ' Name order is binary: capital letters sort before lower-case ones, so Alpha and Zed
            ' precede alpha and beta; the Dev array is reordered to match, leaving A10 (beta) as
            ' Dev(4).
            Assert.Equal({"Alpha", "Zed", "alpha", "beta"}, Enumerable.Range(0, 4).Select(Function(r) Cell(r, 1)))
            Assert.Equal({"A5", "1A.2B.3C", "B1", "A10"}, Enumerable.Range(1, 4).Select(Function(i) Dev(i).Address))
            Assert.Equal("macro of beta", DevMacro(4, 2))
        End Sub)
    End Sub

    <Fact>
    Public Sub ClearMacrosKeepsNamesAndClearAllDropsNamesAfterOK()
        OnUI(Sub()
            Fresh()
            f.AddDevice("A1", "Porch", Protocol.X10, 255, 255, 0, "X10", 0, 0)
            f.AddDevice("B1", "Fan", Protocol.X10, 255, 255, 0, "X10", 0, 0)
            DevMacro(1, 0) = "Fan on"
            DevMacro(2, 3) = "Porch off"
        End Sub)
        ' Each answer is queued before its handler runs, since the handler asks for confirmation:
        ' Clear Macros empties the macros and keeps names, Clear All after Cancel changes nothing,
        ' and after OK it empties the names in Dev, the grid and the name list and marks the file
        ' unsaved.
        Answer("OK")
        Handler("mnuClearMacros_Click")
        Assert.Equal({"", "", "Porch", "Fan"}, {DevMacro(1, 0), DevMacro(2, 3), Dev(1).Name, Dev(2).Name})
        Answer("Cancel")
        Handler("mnuClearAll_Click")
        Assert.Equal("Porch", Dev(1).Name)
        Answer("OK")
        Handler("mnuClearAll_Click")
        OnUI(Sub()
            Assert.Equal({"", "", "", ""}, {Dev(1).Name, Dev(2).Name, Cell(0, 1), Cell(1, 1)})
            Assert.Equal(0, f.cmbName.Items.Count)
            Assert.True(f.mnuSave.Enabled And Field("NeedsSaving").GetValue(f))
        End Sub)
    End Sub

    <Fact>
    Public Sub X10CommandsGoThroughTheCM11AAndVirtualDevicesOnlyChangeState()
        OnUI(Sub()
            Fresh()
            f.AddDevice("B3", "Lamp", Protocol.X10, 255, 255, 0, "X10", 0, 0)
            Virtuals("Flag")
            ' The CM11A count is taken after initializing so only this test's commands are
            ' compared below.
            f.mnuInitializeCM11A_Click(f, EventArgs.Empty)
            Assert.Equal(1S, Field("Controller").GetValue(f))
            Dim sent As Integer = Cm11aLog().Length
            f.cmbAddress.SelectedIndex = f.cmbAddress.Items.IndexOf("B3")
            Fire(f, "cmdOn_Click")
            ' A dim of 30 from 100 leaves level 70, and a bright of 20 from 70 gives 90.
            f.TxtDim.Text = "30"
            Fire(f, "cmdDim_Click")
            Assert.Equal({"On", "70"}, {Cell(0, 2), Cell(0, 3)})
            f.TxtDim.Text = "20"
            Fire(f, "cmdBright_Click")
            Assert.Equal(90S, Dev(1).Level)
            Fire(f, "cmdOff_Click")
            ' Item 6 of the command list is All lights off, logged as code 6 in the CM11A log.
            f.cmbCommandToSend.SelectedIndex = 6
            Fire(f, "cmdExec_Click")
            ' Clicking the On/Off cell (column 2, row 0) of the grid's inner DataGridView turns
            ' the off lamp on, and Enter on the grid turns it off again; these are the last two
            ' entries, codes 2 and 3.
            DirectCast(f.grdDevices.Controls(0), DataGridView).CurrentCell = DirectCast(f.grdDevices.Controls(0), DataGridView)(2, 0)
            Fire(f, "grdDevices_ClickEvent")
            Assert.True(Dev(1).Device_On)
            Fire(f, "grdDevices_KeyDownEvent", New AxMSFlexGridLib.DMSFlexGridEvents_KeyDownEvent(Keys.Enter))
            Assert.Equal({"Off", "0"}, {Cell(0, 2), Cell(0, 3)})
            ' Each CM11A entry reads address, command code (2 On, 3 Off, 4 Dim, 5 Bright, 6 All
            ' lights off) and the percentage, then two zeros.
            Assert.Equal({"B3 2 0 0 0", "B3 4 30 0 0", "B3 5 20 0 0", "B3 3 0 0 0", "B3 6 0 0 0", "B3 2 0 0 0", "B3 3 0 0 0"}, Cm11aLog().Skip(sent))
            f.cmbAddress.SelectedIndex = f.cmbAddress.Items.IndexOf("FLAG")
            Fire(f, "cmdOn_Click")
            Assert.Equal({"On", "100"}, {Cell(1, 2), Cell(1, 3)})
            ' Turning the virtual FLAG on shows On and 100 in its row but adds no CM11A entry: the
            ' count is still the seven above.
            Assert.Equal(sent + 7, Cm11aLog().Length)
            ' The command buttons, off for a virtual device, come back for an X10 one.
            Assert.False(f.cmdOn.Enabled)
            f.cmbAddress.SelectedIndex = f.cmbAddress.Items.IndexOf("B3")
            Assert.True(f.cmdOn.Enabled And f.cmdExec.Enabled)
        End Sub)
        Dim log As String = LogText()
        For Each s As String In {"CM11A connected", "Sent Lamp Dim 30%", "Sent Lamp Bright 20%", "Sent Lamp All lights off", "Sent Lamp Off", "Sent Flag On"}
            Assert.Contains(s, log)
        Next
    End Sub

    ' Picks list item `item` (Dev(item + 1)) in the Insert dialog and clicks OK once it is shown.
    Private Sub Paste(ByVal item As Integer)
        ' The timer is armed before the Insert button is clicked because the dialog is modal; it
        ' polls every 100 ms and stops once it has answered a visible dialog.
        OnUI(Sub()
            Dim t As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler t.Tick, Sub()
                                   ' Copied to a list first because clicking OK can close the
                                   ' dialog and change OpenForms while it is being walked.
                                   For Each d As dlgPasteMacro In Application.OpenForms.OfType(Of dlgPasteMacro)().ToList()
                                       If d.Visible Then
                                           t.Stop()
                                           d.lstDevices.SelectedIndex = item
                                           d.OKButton.PerformClick()
                                       End If
                                   Next
                               End Sub
            t.Start()
        End Sub)
    End Sub

    <Fact>
    Public Sub EditedMacrosAreStoredWhereTheTabSaysAndMarkedUnsaved()
        Dim n As Short
        OnUI(Sub()
            Fresh()
            f.AddDevice("A1", "Porch", Protocol.X10, 255, 255, 0, "X10", 0, 0)
            f.AddDevice("B1", "Fan", Protocol.X10, 255, 255, 0, "X10", 0, 0)
            n = GetDeviceNum("Fan")
            f.cmbAddress.SelectedIndex = f.cmbAddress.Items.IndexOf("B1")
            ' With tab 1 and command item 1 chosen, text typed into txtMacro is stored at once in
            ' DevMacro(n, 1); NeedsSaving and mnuSave are cleared first so the assert shows the
            ' edit setting them.
            f.tabMacro.SelectedIndex = 1
            f.cmbCommand.SelectedIndex = 1
            Field("NeedsSaving").SetValue(f, False)
            f.mnuSave.Enabled = False
            f.txtMacro.Text = "Porch off"
            Assert.Equal("Porch off", DevMacro(n, 1))
            Assert.True(f.mnuSave.Enabled And Field("NeedsSaving").GetValue(f))

            f.tabMacro.SelectedIndex = 2
            ' PM, hour item 0 (shown as 12) and minute 30 store the text as TimeMacro(0, 30, 1).
            f.cmbAMPM.SelectedIndex = 1
            f.cmbHour.SelectedIndex = 0
            f.cmbMinute.SelectedIndex = 30
            f.txtMacro.Text = "print ""noon"""
            Assert.Equal("print ""noon""", TimeMacro(0, 30, 1))
            ' From 11:00 AM (hour item 11), Next finds the next time with a macro, 12:30 PM, and
            ' loads it into the boxes.
            f.cmbAMPM.SelectedIndex = 0
            f.cmbHour.SelectedIndex = 11
            f.cmbMinute.SelectedIndex = 0
            Fire(f, "cmdNext_Click")
            Assert.Equal({"12", "30", "PM", "print ""noon"""}, {f.cmbHour.Text, f.cmbMinute.Text, f.cmbAMPM.Text, f.txtMacro.Text})
            ' Minutes typed are checked when the box is left.
            f.cmbAMPM.SelectedIndex = 2
            TimeMacro(0, 7, 2) = "print ""seven"""
            f.cmbMinute.SelectedIndex = -1
            f.cmbMinute.Text = "75"
            Raise(f.cmbMinute, "Leave", EventArgs.Empty)
            Assert.Equal("00", f.cmbMinute.Text)
            f.cmbMinute.Text = "7"
            Raise(f.cmbMinute, "Leave", EventArgs.Empty)
            Assert.Equal({"07", "print ""seven"""}, {f.cmbMinute.Text, f.txtMacro.Text})
            f.txtMacro.Text = "Fan on"
            Assert.Equal("Fan on", TimeMacro(0, 7, 2))

            ' A is checked first so checking C is a change that loads ImmediateC into the box.
            f.rdoImmediateA.Checked = True
            f.tabMacro.SelectedIndex = 3
            Field("ImmediateC").SetValue(f, "print ""C""")
            f.rdoImmediateC.Checked = True
            Assert.Equal("print ""C""", f.txtMacro.Text)
            f.txtMacro.Text = "Fan off"
            Assert.Equal("Fan off", Field("ImmediateC").GetValue(f))
            Field("ImmediateC").SetValue(f, "print ""stored""")
            Field("NeedsSaving").SetValue(f, False)
            ' Ctrl+F11 reloads the stored ImmediateC text into the box, replacing what was typed,
            ' and marks the file unsaved.
            Fire(f, "txtMacro_KeyDown", New KeyEventArgs(Keys.F11 Or Keys.Control))
            Assert.Equal("print ""stored""", f.txtMacro.Text)
            Assert.True(Field("NeedsSaving").GetValue(f))
            ' The caret is at the end of "flash ", so the inserted device name follows it; the
            ' Insert dialog's first list item is Dev(1), Porch.
            f.txtMacro.Text = "flash "
            f.txtMacro.SelectionStart = 6
        End Sub)
        Paste(0)
        OnUI(Sub() f.cmdInsert.PerformClick())
        Assert.Contains("Porch ", CStr(Field("ImmediateC").GetValue(f)))
    End Sub

    <Fact>
    Public Sub RunMacroRunsTheDeviceTabsMacroAndTheImmediateText()
        OnUI(Sub()
            Fresh()
            Virtuals("Gate", "Flag")
            ' Slot 1 is Gate's Off macro, as the log prefix "Macro Gate Off: " shows; toggle turns
            ' Flag on from off.
            DevMacro(1, 1) = "print ""ran"" toggle flag"
            f.cmbAddress.SelectedIndex = 0
            f.tabMacro.SelectedIndex = 1
            f.cmbCommand.SelectedIndex = 1
            Fire(f, "cmdRunMacro_Click")
            Assert.True(Dev(GetDeviceNum("Flag")).Device_On)
            ' Tab 3 runs the text in the box itself, logged with the prefix "Immediate: ".
            f.tabMacro.SelectedIndex = 3
            f.txtMacro.Text = "flag off"
            Fire(f, "cmdRunMacro_Click")
            Assert.False(Dev(GetDeviceNum("Flag")).Device_On)
        End Sub)
        Assert.Contains("ran", LogText())
        Assert.Contains("Macro Gate Off: flag on", LogText())
        Assert.Contains("Immediate: flag off", LogText())
    End Sub

    ''' <summary>
    ''' Turns x, y and z off, runs the macro with "T: " as its log prefix, the group number and
    ''' command word given, and answers which of the three it left on.
    ''' </summary>
    Private Function Parsed(ByVal macro As String, Optional ByVal group As Short = 0, Optional ByVal command As String = "") As String
        For Each n As String In {"x", "y", "z"}
            Dev(GetDeviceNum(n)).Device_On = False
        Next
        f.ParseMacro(macro, "T: ", group, command)
        Return Lit()
    End Function

    <Fact>
    Public Sub IfAndOrElseEndifTakeTheRightBranchesAtAnyDepth()
        OnUI(Sub()
            Fresh()
            Virtuals("a", "b", "c", "x", "y", "z")
            ' Dev(1) is a; only a is on, b and c stay off. "a > 50 and a < 101" being true shows
            ' On leaves a's level between 51 and 100.
            f.CommandOn(1)
            For Each t As String() In {"if a on and b off then x on else y on endif z on|xz",
                    "if a and b then x on else y on endif|y",
                    "if b or a then x on endif|x",
                    "if a or b then x on endif|x",
                    "if b or c then x on else y on endif|y",
                    "if a > 50 and a < 101 then x on endif|x",
                    "if weekday or weekend then x on endif|x",
                    "if a then if b then x on else y on endif z on endif|yz",
                    "if b then if a then x on endif y on else z on endif|z"}.Select(Function(e) e.Split("|"c))
                ' Each case is "macro|expected lit devices"; the nested cases show else and endif
                ' pairing with the innermost if.
                Assert.True(t(1) = Parsed(t(0)), t(0) & " lit " & Lit())
            Next
        End Sub)
    End Sub

    <Fact>
    Public Sub GroupAndCommandSectionsRunOnlyTheMatchingOnesAndCommentsAreSkipped()
        OnUI(Sub()
            Fresh()
            Virtuals("x", "y", "z")
            ' For group 2 the group 1 section is skipped and the group 2 and group all sections
            ' run, giving xz; with no group, as below, only the group all part runs.
            Assert.Equal("xz", Parsed("group 1 y on group 2 z on group all x on", 2))
            Assert.Equal("x", Parsed("group 1 y on group all x on"))
            Assert.Equal("yz", Parsed("command on x on command off y on command all z on", 0, "off"))
            ' Text between braces is skipped wherever it stands, so x on never runs.
            Assert.Equal("yz", Parsed("{ x on } y on {note} z on { later }"))
        End Sub)
    End Sub

    <Fact>
    Public Sub MacroWordsFlashPulseToggleLevelsPrintAndMacro()
        OnUI(Sub()
            Fresh()
            Virtuals("x", "y", "z", "m")
            ' Slot 0 of m is its On macro, which "macro m on" runs; its noflash leaves x not
            ' flashing.
            DevMacro(4, 0) = "noflash x print ""m ran"""
            ' z is toggled on, set to 40, dimmed by 10 to 30 and raised 5 to 35; y flashes, pulses
            ' and is then fastoff, so only z ends lit.
            f.ParseMacro("flash x flash y pulse y toggle z z 40 z dim 10 z +5 wait 0 print ""done"" macro m on y fastoff", "T: ")
            Assert.Equal({False, True, True}, {Dev(1).Flashing, Dev(2).Flashing, Dev(2).Pulsing})
            Assert.Equal({"", "Pulsing", "35"}, {Cell(0, 5), Cell(1, 5), Cell(2, 3)})
            Assert.Equal("z", Lit())
        End Sub)
        For Each s As String In {"T: flash x", "T: z 40", "T: z dim 10", "done", "m ran", "T: y fastoff"}
            Assert.Contains(s, LogText())
        Next
    End Sub

    <Fact>
    Public Sub MacroErrorsAreLoggedAndStopTheMacroOrSkipTheWord()
        OnUI(Sub()
            Fresh()
            Virtuals("x", "y", "z")
            For Each t As String() In {"frob x on|Didn't understand: frob",
                    "flash nosuch x on|Expected a device code or name after 'flash'",
                    "if nosuch then x on endif|Expected a device code or name after 'if'",
                    "macro nosuch on x on|Expected a device code or name after 'macro'",
                    "wait soon x on|Expected a number (seconds) after 'wait'",
                    "{ x on|Comments should be closed with }"}.Select(Function(e) e.Split("|"c))
                ' Each of these errors stops the whole macro, so the x on after it never runs and
                ' nothing is lit.
                Assert.True(Parsed(t(0)) = "", t(0))
                Assert.Contains(t(1), f.rtbEvent.Text)
            Next
            ' Here the macro goes on: the unknown word after x is logged and skipped, y on still
            ' runs, and check is refused.
            Assert.Equal("y", Parsed("x jump y on check z"))
            Assert.Contains("Error in macro: x jump", f.rtbEvent.Text)
            Assert.Contains("Can't use 'check'", f.rtbEvent.Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub TimeMacrosRunAtTheirMinuteNoonBeingHour0PMAndIntervalsWhenTheyDivide()
        Dim tz As String = Environment.GetEnvironmentVariable("TZ")
        ' Waits out the last seconds of a minute so reading Now.Minute and the tick fall in the
        ' same minute.
        Do While Date.UtcNow.Second > 55
            Thread.Sleep(500)
        Loop
        OnUI(Sub()
            Try
                ' A zone where it is now 12:xx.
                Dim off As Integer = 12 - Date.UtcNow.Hour
                Environment.SetEnvironmentVariable("TZ", If(off >= 0, "Etc/GMT-" & off, "Etc/GMT+" & -off))
                TimeZoneInfo.ClearCachedData()
                Assert.Equal(12, Now.Hour)
                Fresh()
                Dim m As Integer = Now.Minute
                ' 12:m PM is stored at hour 0, slot 1; the AM entry at the same minute must not
                ' run.
                TimeMacro(0, m, 1) = "print ""noon macro"""
                TimeMacro(0, m, 0) = "print ""midnight macro"""
                TimeMacro(0, 1, 2) = "print ""every minute"""
                ' The first minute count from 2 that does not divide the minutes since midnight,
                ' 720 + m; for m = 0 that is 7, since 720 divides by 2 to 6.
                TimeMacro(0, Enumerable.Range(2, 58).First(Function(i) (720 + m) Mod i <> 0), 2) = "print ""not now"""
                Fire(f, "tmrTimer_Tick")
                Assert.Contains("noon macro", f.rtbEvent.Text)
                Assert.Contains("every minute", f.rtbEvent.Text)
                Assert.DoesNotContain("midnight macro", f.rtbEvent.Text)
                Assert.DoesNotContain("not now", f.rtbEvent.Text)
            Finally
                Environment.SetEnvironmentVariable("TZ", tz)
                TimeZoneInfo.ClearCachedData()
                Array.Clear(TimeMacro, 0, TimeMacro.Length)
            End Try
        End Sub)
    End Sub

    <Fact>
    Public Sub SecondsTimerTogglesFlashingAndPulsingDevicesAndRunsTheTenSecondInterval()
        ' Waits until a ten-second mark with at least 300 ms of that second left, so the tick
        ' falls on the same second that is read below.
        Do Until Now.Second Mod 10 = 0 And Now.Millisecond < 700
            Thread.Sleep(50)
        Loop
        OnUI(Sub()
            Try
                Fresh()
                Virtuals("x", "y")
                Dev(1).Flashing = True
                Dev(2).Pulsing = True
                ' In the seconds timer the interval slot at minute 0 runs every ten seconds, so it
                ' runs at this mark.
                TimeMacro(0, 0, 2) = "print ""ten seconds"""
                ' A pulsing device comes out on only in the first two seconds of every four, so
                ' the expected state is worked out from the same second.
                Dim pulse As Boolean = Now.Second Mod 4 < 2
                Fire(f, "tmrSeconds_Tick")
                Assert.Equal({True, pulse}, {Dev(1).Device_On, Dev(2).Device_On})
                Assert.Contains("ten seconds", f.rtbEvent.Text)
                Fire(f, "tmrSeconds_Tick")
                Assert.Equal({False, False}, {Dev(1).Device_On, Dev(2).Device_On})
            Finally
                Fresh()
            End Try
        End Sub)
    End Sub

    ' Puts bytes into the receive ring exactly as SerialPLM_DataReceived does, then runs the decoder.
    Private Sub Feed(ByVal ParamArray bytes() As Byte)
        ' Writes each byte after RxLastWrite, clears the slot ten ahead, and for write positions
        ' under 30 copies the byte to the same index plus 1000; a byte written when RxLastWrite is
        ' 1000 lands at 1001 and RxLastWrite drops to 1, so a message running past 1000 also lies
        ' unbroken from 1000 up.
        For Each b As Byte In bytes
            f.RxBuffer(f.RxLastWrite + 1) = b
            f.RxBuffer(f.RxLastWrite + 10) = 0
            If f.RxLastWrite < 30 Then f.RxBuffer(f.RxLastWrite + 1001) = f.RxBuffer(f.RxLastWrite + 1)
            f.RxLastWrite = f.RxLastWrite + 1
            If f.RxLastWrite > 1000 Then f.RxLastWrite = 1
        Next
        f.PLM()
    End Sub

    <Fact>
    Public Sub PlmImInfoSelectsThePlmAndAStandardMessageAcrossTheRingEndUpdatesTheDevice()
        OnUI(Sub()
            Fresh()
            f.AddDevice("1A.2B.3C", "Hall", Protocol.Insteon1, 255, 255, 0, "", 0, 0)
            ' Starting at 990 puts the second message across the ring's end.
            f.RxStart = 990
            f.RxLastWrite = 990
            ' An IM info reply: modem address 44.85.11, DevCat 03, SubCat 15, firmware 9B, then
            ' ACK; it makes the PLM the controller, number 3.
            Feed(2, &H60, &H44, &H85, &H11, 3, &H15, &H9B, 6)
            Assert.Equal(3S, Field("Controller").GetValue(f))
            Assert.Equal("44.85.11", PLM_Address)
            ' A standard message from 1A.2B.3C to the modem, flags 0F, command 11 On with level
            ' &H80; 128 of 255 shows as 50 percent.
            Feed(2, &H50, &H1A, &H2B, &H3C, &H44, &H85, &H11, &HF, &H11, &H80) ' wraps past 1000
            Assert.True(Dev(1).Device_On)
            Assert.Equal({"On", "50"}, {Cell(0, 2), Cell(0, 3)})
            ' Command 13 is Off; afterwards RxStart has caught up with RxLastWrite, so every byte
            ' fed was consumed.
            Feed(2, &H50, &H1A, &H2B, &H3C, &H44, &H85, &H11, &HF, &H13, 0)
            Assert.Equal({False, True}, {Dev(1).Device_On, Dev(1).Level = 0})
            Assert.Equal({"Off", "0"}, {Cell(0, 2), Cell(0, 3)})
            Assert.Equal(f.RxLastWrite, f.RxStart)
            Feed(2, &H50, &H1A, &H2B, &H3C, &H44, &H85, &H11, &HF, &H17, 1) ' held up: the level ramps on tmrManualChange
            Dim detail As Boolean = f.mnuShowDetail.Checked
            f.mnuShowDetail.Checked = False
            ' An ALL-Link complete message for group 1 from 4D.5E.6F (DevCat 2, SubCat 9, firmware
            ' 39) adds that device as number 2.
            Feed(2, &H53, 1, 1, &H4D, &H5E, &H6F, 2, 9, &H39) ' a device linked: added, detail shown or not
            f.mnuShowDetail.Checked = detail
            Assert.Equal(2S, GetDeviceNum("4D.5E.6F"))
        End Sub)
        Dim level As Short
        ' Reads the level at most 100 times, 50 ms apart, outside OnUI so the form's timer can
        ' tick between reads.
        For i As Integer = 1 To 100
            Thread.Sleep(50)
            OnUI(Sub() level = Dev(1).Level)
            If level > 0 Then Exit For
        Next
        OnUI(Sub()
            ' Stops the ramp and drops the PLM as controller so later tests start with neither.
            f.tmrManualChange.Enabled = False
            Field("Controller").SetValue(f, 0S)
        End Sub)
        Assert.InRange(level, 1S, 100S)
        For Each s As String In {"SmartHome PLM connected at 44.85.11", "Hall On", "Hall Off"}
            Assert.Contains(s, LogText())
        Next
    End Sub

End Class
