Imports System.IO

''' <summary>
''' Tests of the hacking terminal built on the two nodes SetNodes puts into the shared Node and
''' NodeLinks arrays; every test opens the terminal through the main window's Hack menu and ends
''' with CloseTerminal, so the next test starts logged out.
''' </summary>
Public Class HackTests

    ''' <summary>Two nodes: gate, a hangman node open to all, and vault, a question node behind it.</summary>
    Private Sub SetNodes()
        ' ReDim blanks every entry, so nodes 3 to 200 stay empty; the first test relies on that
        ' when it checks that only two nodes are read back.
        ReDim Node(200)
        ReDim NodeLinks(200, 4)
        Node(1).Address = "G1" : Node(1).Name = "gate" : Node(1).Type = "hangman" : Node(1).Sec = 2 : Node(1).Stealth = 1
        ' The three-letter password is why the challenge first shows "---", and HangmanTime 2 is
        ' the limit TimeOut runs out.
        Node(1).HangmanPassword = "ab1" : Node(1).HangmanErrors = 1 : Node(1).HangmanTime = 2
        ' The gate's Open script turns startup on; the tests see this as "Program startup*" in the
        ' terminal and as "Node G1 Activate: startup on" in the main log.
        Node(1).Open = "print ""gate-opened""" & vbCrLf & "startup on" : Node(1).Close = "print ""gate-closed"""
        Node(1).Message = "Welcome to the gate" & vbCrLf & "Mind the step" : Node(1).Failure = "Gate denied" : Node(1).URL = ""
        ' The link to gate makes vault depend on it: the terminal lists "gate,vault" while gate is
        ' unlocked and only "gate" while it is locked.
        Node(2).Address = "V1" : Node(2).Name = "vault" : Node(2).Type = "question" : NodeLinks(2, 1) = "gate"
        Node(2).Open = "print ""vault-opened""" : Node(2).Close = "" : Node(2).Message = "Vault open" : Node(2).Failure = "Vault denied"
        Node(2).URL = "http://vault/"
    End Sub

    ''' <summary>The Hack menu with SetNodes' nodes and no node file.</summary>
    Private Function Terminal(Optional ByVal gateOpen As Boolean = False) As frmHack
        Main()
        ' The menu reads Nodes.txt if it exists, so it is removed before the nodes are set, or a
        ' saved file could replace SetNodes' nodes; File.Delete throws if the Hacking folder is
        ' missing, so that folder must already exist.
        File.Delete(Path.Combine(DataFolder(), "Hacking", "Nodes.txt"))
        SetNodes()
        ' With gateOpen True, vault is listed at once and a test can reach it without first
        ' solving the gate.
        Node(1).Unlocked = gateOpen
        Handler("mnuHack_Click")
        Dim h As frmHack = Nothing
        OnUI(Sub() h = DeusEx.My.MyProject.Forms.frmHack)
        Return h
    End Function

    Private Sub CloseTerminal()
        OnUI(Sub()
                 DeusEx.My.MyProject.Forms.frmHack.Close()
                 Main().WindowState = FormWindowState.Normal
             End Sub)
        ' A terminal left disabled by a challenge would not close.
        Assert.False(LoggedIn)
    End Sub

    ''' <summary>Runs drive on the next modal T the program shows, and ends it if drive did not.</summary>
    Private Sub Drive(Of T As Form)(ByVal drive As Action(Of T))
        ' The timer is made on the UI thread because the modal dialog runs its own message loop
        ' there, and the timer's ticks keep arriving inside that loop every 100 ms.
        OnUI(Sub()
                 Dim tm As New System.Windows.Forms.Timer With {.Interval = 100}
                 AddHandler tm.Tick, Sub()
                                         For Each f As Form In Application.OpenForms
                                             ' Only a modal T counts, so a modeless window of the
                                             ' same type is passed over.
                                             If TypeOf f Is T AndAlso f.Modal Then
                                                 ' The timer stops before drive runs, so drive runs
                                                 ' once even if it takes longer than one interval.
                                                 tm.Stop()
                                                 Try
                                                     drive(DirectCast(f, T))
                                                 Finally
                                                     ' Hiding a modal form ends its ShowDialog, so the
                                                     ' call that opened it returns even when drive left
                                                     ' it open.
                                                     If f.Visible Then f.Hide()
                                                 End Try
                                                 Exit Sub
                                             End If
                                         Next
                                     End Sub
                 tm.Start()
             End Sub)
    End Sub

    Private Sub TypeKeys(ByVal p As frmPassword, ByVal text As String)
        For Each c As Char In text
            ' Each character is sent as its own KeyPress; the second test types "xab1", whose
            ' leading x is not in "ab1", and the gate still opens.
            Fire(p, "txtAnswer_KeyPress", New KeyPressEventArgs(c))
        Next
    End Sub

    ''' <summary>
    ''' Accesses locked node n, whose challenge (frmPassword, frmQuestion), once typing is done, is left
    ''' until its time is up: the challenge closes itself, the node stays locked, its failure is logged.
    ''' </summary>
    Private Sub TimeOut(Of T As Form)(ByVal h As frmHack, ByVal n As Integer, ByVal typing As Action(Of T))
        Dim closed As Boolean
        ' The node is locked again so that accessing it shows the challenge.
        Node(n).Unlocked = False
        Drive(Of T)(Sub(c)
                        typing(c)
                        ' The loop runs Maximum + 1 ticks, one more than the bar holds; with
                        ' Maximum 2 that is 3 ticks. CObj makes prgTime late-bound, because T is
                        ' only known to be a Form.
                        For i As Integer = 0 To CObj(c).prgTime.Maximum
                            Fire(c, "tmrSeconds_Tick", EventArgs.Empty)
                        Next
                        ' This is read inside drive, before Drive's Finally hides the form, so it
                        ' is true only if the challenge closed itself.
                        closed = Not c.Visible
                    End Sub)
        ' Drive is armed first because Access does not return until the modal challenge ends.
        Access(h, Node(n).Name)
        Assert.True(closed)
        Assert.False(Node(n).Unlocked)
        Assert.Contains(Node(n).Failure, HackLog(h))
    End Sub

    ''' <summary>Double-clicks a node in the terminal's list.</summary>
    Private Sub Access(ByVal h As frmHack, ByVal name As String)
        OnUI(Sub()
                 ' FindStringExact gives -1 for a name that is not listed, which leaves nothing
                 ' selected.
                 h.lstNodes.SelectedIndex = h.lstNodes.FindStringExact(name)
                 Fire(h, "lstNodes_DoubleClick", EventArgs.Empty)
             End Sub)
    End Sub

    Private Function Listed(ByVal h As frmHack) As String
        Dim s As String = ""
        OnUI(Sub() s = String.Join(",", h.lstNodes.Items.Cast(Of String)()))
        Return s
    End Function

    Private Function HackLog(ByVal h As frmHack) As String
        Dim s As String = ""
        OnUI(Sub() s = h.rtbHack.Text)
        Return s
    End Function

    <Fact>
    Public Sub HackMenuOpensTheTerminalWhoseAdminWindowSavesTheNodesItReadsBack()
        ' The folder is created so that Terminal's File.Delete and the admin window's save both
        ' have somewhere to work.
        Directory.CreateDirectory(Path.Combine(DataFolder(), "Hacking"))
        Dim h As frmHack = Terminal()
        ' The snapshot is taken before the admin edits. The save at cmdSaveNodes_Click comes
        ' before the errors and time are changed, so the file keeps errors 1 and time 2, and the
        ' read-back must equal this snapshot, not the edited values.
        Dim saved() As NodeInfo = CType(Node.Clone(), NodeInfo())
        OnUI(Sub()
                 h.cmdAdmin.PerformClick()
                 Dim admin As frmHackAdmin = DeusEx.My.MyProject.Forms.frmHackAdmin
                 Assert.True(admin.Visible)
                 Raise(admin, "Activated", EventArgs.Empty) ' as the window manager does
                 admin.lstNodes.SelectedIndex = admin.lstNodes.FindStringExact("gate")
                 admin.btnTestActivate.PerformClick()
                 Fire(admin, "cmdSaveNodes_Click", EventArgs.Empty)
                 admin.txtErrors.Text = ""
                 ' On Leave, an empty errors box is stored as 0 and "9s" as 9, as the assertion
                 ' below shows.
                 Raise(admin.txtErrors, "Leave", EventArgs.Empty)
                 admin.txtTime.Text = "9s"
                 Raise(admin.txtTime, "Leave", EventArgs.Empty)
                 Assert.Equal({0S, 9S}, {Node(1).HangmanErrors, Node(1).HangmanTime})
                 admin.Close()
             End Sub)
        Assert.Contains("Node G1 Activate: startup on", LogText())
        CloseTerminal()
        ' The arrays are cleared and the menu is opened directly, without Terminal, so the nodes
        ' can only come from Nodes.txt.
        ReDim Node(200)
        ReDim NodeLinks(200, 4)
        Handler("mnuHack_Click")
        OnUI(Sub() h = DeusEx.My.MyProject.Forms.frmHack)
        Assert.True(LoggedIn)
        Assert.Equal(saved(1), Node(1))
        Assert.Equal(saved(2), Node(2))
        Assert.True(Node(3).Address = "")
        Assert.Equal("gate", NodeLinks(2, 1))
        Assert.Equal("", NodeLinks(1, 1) & NodeLinks(2, 2))
        ' Gate is read back locked, so its dependent vault stays hidden.
        Assert.Equal("gate", Listed(h))
        CloseTerminal()
        ' The file is removed so that later tests start from SetNodes' nodes.
        File.Delete(Path.Combine(DataFolder(), "Hacking", "Nodes.txt"))
    End Sub

    <Fact>
    Public Sub HangmanNodeOpensWhenItsPasswordIsFilledInAndFailsWhenTimeRunsOut()
        Dim h As frmHack = Terminal()
        Dim blank As String = ""
        Drive(Of frmPassword)(Sub(p)
                                  blank = p.lblPassword.Text
                                  TypeKeys(p, "xab1")
                              End Sub)
        Access(h, "gate")
        ' The blank is captured before any key is typed: one dash for each letter of "ab1".
        Assert.Equal("---", blank)
        Assert.True(Node(1).Unlocked)
        Assert.Contains("Welcome to the gate", HackLog(h))
        Assert.Contains("Program startup*", HackLog(h))
        Assert.Contains("gate-opened", LogText())
        Assert.Equal("gate,vault", Listed(h))

        ' A single "a" leaves the password unfinished, so only the timer can end the challenge.
        TimeOut(Of frmPassword)(h, 1, Sub(p) TypeKeys(p, "a"))
        Assert.Equal("gate", Listed(h))
        CloseTerminal()
    End Sub

    <Fact>
    Public Sub QuestionNodeOpensOnAnAnswerInTimeAndFailsWithout()
        ' Gate is open here, so vault is listed and can be accessed directly.
        Dim h As frmHack = Terminal(True)
        Drive(Of frmQuestion)(Sub(q)
                                  q.txtAnswer.Text = "four"
                                  q.cmdAnswer.PerformClick()
                              End Sub)
        Access(h, "vault")
        Assert.True(Node(2).Unlocked)
        Assert.Contains("vault answer: four", HackLog(h))
        Assert.Contains("Vault open", HackLog(h))
        Assert.Contains("vault-opened", LogText())

        TimeOut(Of frmQuestion)(h, 2, Sub(q) q.txtAnswer.Text = "late")
        ' The answer typed after time ran out is never logged.
        Assert.DoesNotContain("late", HackLog(h))
        CloseTerminal()
    End Sub

    <Fact>
    Public Sub HackLogAndSecurityFollowMacrosWhileTheTerminalIsOpen()
        Dim h As frmHack = Terminal(True)
        Security = 0
        ' One macro line carries four commands: startup off shows as "Program startup/", locknode
        ' runs gate's Close script and relocks it, security +2 raises 0 to 2, and securitytrigger
        ' shows frmZAP.
        OnUI(Sub() Main().ParseMacro("startup off securitytrigger locknode gate security +2", "Test: "))
        Assert.Contains("Program startup/", HackLog(h))
        Assert.Contains("gate-closed", HackLog(h))
        Assert.False(Node(1).Unlocked)
        Assert.Equal("gate", Listed(h))
        Dim zap, level As Boolean
        Dim shown As String = ""
        OnUI(Sub()
                 zap = DeusEx.My.MyProject.Forms.frmZAP.Visible
                 DeusEx.My.MyProject.Forms.frmZAP.Hide()
                 level = (h.lblSecurity.Text = "Security Level 2")
                 Main().ParseMacro("security 5", "Test: ")
                 ' A single tick lowers the level by one, so "security 5" followed by one tick
                 ' gives 4.
                 Fire(h, "SecurityTimer_Tick", EventArgs.Empty)
                 shown = h.lblSecurity.Text
             End Sub)
        Assert.True(zap)
        Assert.True(level)
        Assert.Equal("Security Level 4", shown)
        Assert.Equal(4S, Security)
        CloseTerminal()
    End Sub

End Class
