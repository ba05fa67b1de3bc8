' Edits an array of hacking nodes kept in shared state (Node, NodeLinks, Security,
' SecurityDuration), saves them to a text file and draws them as a tree. Choosing an entry in
' lstNodes finds the matching Node slot by name and stores its index in NodeSelected. Every Leave,
' CheckState and SelectedIndexChanged handler then writes straight into that slot, so edits take
' effect with no separate apply step. FillNodeList rebuilds the list and the four link combos from
' slots with a non-empty Address. NodeTreeRefresh rebuilds the tree from nodes whose
' NodeAccessible is 0, recursing through NodeAdd. cmdSaveNodes writes the used slots to
' Hacking\Nodes.txt as labelled blocks.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Friend Class frmHackAdmin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When True, the cmbNodeType and lstNodes selection handlers return at once; nothing in this
    ''' class assigns it.
    ''' </summary>
    Dim IsInitializing As Boolean
    ''' <summary>
    ''' Slot index into Node and NodeLinks for the node being edited, set only by
    ''' lstNodes_SelectedIndexChanged; it stays 0 until a selection has been processed, so earlier
    ''' edits land in slot 0.
    ''' </summary>
    Dim NodeSelected As Short
    ''' <summary>
    ''' True while FillNodeList clears and refills lstNodes, so the selection events raised by Clear
    ''' do not run the name lookup against a half-built list.
    ''' </summary>
    Dim FillingLst As Boolean

    ''' <summary>
    ''' Focus is set first so the pasted text lands at the caret in txtNodeOpen, replacing any
    ''' selection; if the dialog leaves PasteMacro empty, the selected text is simply removed, and
    ''' Node's Open field changes only when the box is left.
    ''' </summary>
    Private Sub btnInsertActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertActivate.Click
        PasteMacro = ""
        dlgPasteMacro.ShowDialog()
        txtNodeOpen.Focus()
        txtNodeOpen.SelectedText = PasteMacro
    End Sub

    ''' <summary>
    ''' Same sequence as the Activate button, aimed at txtNodeClose; Node's Close field takes the
    ''' new text when txtNodeClose loses focus.
    ''' </summary>
    Private Sub btnInsertDeactivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInsertDeactivate.Click
        PasteMacro = ""
        dlgPasteMacro.ShowDialog()
        txtNodeClose.Focus()
        txtNodeClose.SelectedText = PasteMacro
    End Sub

    ''' <summary>
    ''' Runs the stored Activate macro through Form1.ParseMacro, prefixing output with the node's
    ''' address as a label.
    ''' </summary>
    Private Sub btnTestActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestActivate.Click
        Form1.ParseMacro(Node(NodeSelected).Open, "Node " & Node(NodeSelected).Address & " Activate: ", 0, "")
    End Sub

    Private Sub btnTestDeactivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestDeactivate.Click
        Form1.ParseMacro(Node(NodeSelected).Close, "Node " & Node(NodeSelected).Address & " Deactivate: ", 0, "")
    End Sub

    Private Sub btnTestURL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTestURL.Click
        If InStr(Node(NodeSelected).URL, "\") > 0 Or InStr(Node(NodeSelected).URL, "/") > 0 Then
            frmHack.WebBrowser1.Navigate(Node(NodeSelected).URL)
        Else
            frmHack.WebBrowser1.Navigate(StringReplace("file:///" & DataPath & "HTML/" & Node(NodeSelected).URL, "\", "/"))
        End If
    End Sub

    ''' <summary>
    ''' Also fires when lstNodes_SelectedIndexChanged sets the box for a newly chosen node;
    ''' NodeSelected is already updated then, so it writes back the value just read.
    ''' </summary>
    Private Sub chkUnlocked_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUnlocked.CheckStateChanged
        If chkUnlocked.CheckState = System.Windows.Forms.CheckState.Checked Then
            Node(NodeSelected).Unlocked = True
        Else
            Node(NodeSelected).Unlocked = False
        End If
    End Sub

    Private Sub chkProbed_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkProbed.CheckStateChanged
        If chkProbed.CheckState = System.Windows.Forms.CheckState.Checked Then
            Node(NodeSelected).Probed = True
        Else
            Node(NodeSelected).Probed = False
        End If
    End Sub

    ''' <summary>
    ''' Uses CheckedChanged rather than CheckStateChanged; for a two-state box both fire on each
    ''' change, so behaviour matches the other flags.
    ''' </summary>
    Private Sub chkScanned_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkScanned.CheckedChanged
        If chkScanned.CheckState = System.Windows.Forms.CheckState.Checked Then
            Node(NodeSelected).Scanned = True
        Else
            Node(NodeSelected).Scanned = False
        End If
    End Sub

    ''' <summary>
    ''' "(None)" is stored as an empty string, which the save skips. Links are stored as the target
    ''' node's name, not its slot number, and the tree is rebuilt after every change, including when
    ''' selecting a node repositions this combo.
    ''' </summary>
    Private Sub cmbNodeLink1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNodeLink1.SelectedIndexChanged
        If cmbNodeLink1.SelectedItem = "(None)" Then
            NodeLinks(NodeSelected, 1) = ""
        Else
            NodeLinks(NodeSelected, 1) = cmbNodeLink1.SelectedItem
        End If
        NodeTreeRefresh()
    End Sub

    Private Sub cmbNodeLink2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNodeLink2.SelectedIndexChanged
        If cmbNodeLink2.SelectedItem = "(None)" Then
            NodeLinks(NodeSelected, 2) = ""
        Else
            NodeLinks(NodeSelected, 2) = cmbNodeLink2.SelectedItem
        End If
        NodeTreeRefresh()
    End Sub

    Private Sub cmbNodeLink3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNodeLink3.SelectedIndexChanged
        If cmbNodeLink3.SelectedItem = "(None)" Then
            NodeLinks(NodeSelected, 3) = ""
        Else
            NodeLinks(NodeSelected, 3) = cmbNodeLink3.SelectedItem
        End If
        NodeTreeRefresh()
    End Sub

    Private Sub cmbNodeLink4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbNodeLink4.SelectedIndexChanged
        If cmbNodeLink4.SelectedItem = "(None)" Then
            NodeLinks(NodeSelected, 4) = ""
        Else
            NodeLinks(NodeSelected, 4) = cmbNodeLink4.SelectedItem
        End If
        NodeTreeRefresh()
    End Sub

    ''' <summary>
    ''' Type is taken from the combo text, so it is always "hangman" or "question" here. Hidden
    ''' hangman fields keep their values in Node, so switching back to hangman shows the earlier
    ''' settings.
    ''' </summary>
    Private Sub cmbNodeType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbNodeType.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        Node(NodeSelected).Type = VB.Compatibility.VB6.GetItemString(cmbNodeType, cmbNodeType.SelectedIndex)
        If Node(NodeSelected).Type = "hangman" Then
            txtErrors.Visible = True
            txtErrors.Text = CStr(Node(NodeSelected).HangmanErrors)
            txtTime.Visible = True
            txtTime.Text = CStr(Node(NodeSelected).HangmanTime)
            txtPassword.Visible = True
            txtPassword.Text = Node(NodeSelected).HangmanPassword
            lblErrors.Visible = True
            lblTime.Visible = True
            lblPassword.Visible = True
        Else
            lblErrors.Visible = False
            lblTime.Visible = False
            lblPassword.Visible = False
            txtErrors.Visible = False
            txtTime.Visible = False
            txtPassword.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Scans upward from slot 1 for the first slot with an empty Address, so slot 0 is never handed
    ''' out; with slots 1 to 3 in use and 4 empty, NewNode is 4.
    ''' </summary>
    Private Sub cmdAddNode_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddNode.Click
        'Finds the next unused Node
        Dim NewNode As Short
        NewNode = 0
        Do
            NewNode = NewNode + 1
        Loop Until Node(NewNode).Address = ""
        'now set everything to the specified default
        'put in default values for new node
        Node(NewNode).Address = "New Node"
        Node(NewNode).Name = "New Node"
        Node(NewNode).Sec = 0
        Node(NewNode).Open = ""
        Node(NewNode).Close = ""
        Node(NewNode).Message = ""
        Node(NewNode).Failure = ""
        Node(NewNode).Type = "question"
        ' Hangman defaults are set even for the default question type, so switching the node to
        ' hangman later starts from 8 errors and 60 time.
        Node(NewNode).HangmanErrors = 8
        Node(NewNode).HangmanTime = 60
        Node(NewNode).HangmanPassword = ""
        Node(NewNode).URL = ""
        Node(NewNode).Probed = False
        Node(NewNode).Scanned = False
        Node(NewNode).Unlocked = False
        NodeLinks(NewNode, 1) = ""
        NodeLinks(NewNode, 2) = ""
        NodeLinks(NewNode, 3) = ""
        NodeLinks(NewNode, 4) = ""

        'display for adding node
        txtNodeAddress.Enabled = True
        ' Re-enables the edit boxes that deleting the last node disables.
        txtNodeName.Enabled = True
        txtNodeOpen.Enabled = True
        txtNodeClose.Enabled = True
        txtNodeMessage.Enabled = True
        txtNodeFailure.Enabled = True
        ' The entry is appended directly instead of via FillNodeList. Selecting it runs the name
        ' lookup, which takes the lowest slot named "New Node", so an earlier unrenamed new node
        ' would be selected instead of this one.
        lstNodes.Items.Add("New Node")
        lstNodes.SelectedIndex = lstNodes.Items.Count - 1
        cmbNodeLink1.Items.Add("New Node")
        cmbNodeLink2.Items.Add("New Node")
        cmbNodeLink3.Items.Add("New Node")
        cmbNodeLink4.Items.Add("New Node")
        NodeTreeRefresh()
    End Sub

    ''' <summary>
    ''' Deleting only clears Address and Name; the slot's other fields remain until cmdAddNode
    ''' reuses it and overwrites them, and other nodes' NodeLinks entries naming it are left as they
    ''' are.
    ''' </summary>
    Private Sub cmdDeleteNode_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteNode.Click
        'make sure something is selected
        If lstNodes.SelectedIndex = -1 Then Exit Sub
        ' An empty list is already caught by the -1 check above, since an empty ListBox has no
        ' selection.
        If lstNodes.Items.Count = 0 Then Exit Sub

        'Remove all node information from the node and update the lists
        If lstNodes.Items.Count = 1 Then
            'That was the last node
            Node(NodeSelected).Address = ""
            Node(NodeSelected).Name = ""
            lstNodes.Items.Clear()
            txtNodeAddress.Text = ""
            txtNodeName.Text = ""
            txtNodeAddress.Enabled = False
            txtNodeName.Enabled = False
            txtNodeOpen.Enabled = False
            txtNodeClose.Enabled = False
            txtNodeMessage.Enabled = False
            txtNodeFailure.Enabled = False
            lblGivesAccess.Text = ""
            txtNodeURL.Text = ""
            ' Rebuilds the combos so they hold only "(None)" once the last node is gone.
            FillNodeList()
        Else
            'Not lastnode
            Node(NodeSelected).Address = ""
            Node(NodeSelected).Name = ""
            'select the node above - unless the first is being removed
            If lstNodes.SelectedIndex > 0 Then
                ' Changing the selection runs the handler while the deleted name is still listed,
                ' so NodeSelected moves to the neighbour before the list is rebuilt.
                lstNodes.SelectedIndex = lstNodes.SelectedIndex - 1
            Else
                lstNodes.SelectedIndex = lstNodes.SelectedIndex + 1
            End If
            ' FillNodeList clears lstNodes and leaves it with no selection.
            FillNodeList()
            NodeTreeRefresh()
            ' With no selection left after FillNodeList, this call returns at its -1 check, so
            ' NodeSelected keeps the neighbour chosen above.
            lstNodes_SelectedIndexChanged(lstNodes, New System.EventArgs())
        End If

    End Sub

    ''' <summary>
    ''' Any runtime error in the file calls jumps to err_open and shows a message; the path is
    ''' relative to the current directory.
    ''' </summary>
    Private Sub cmdSaveNodes_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveNodes.Click
        On Error GoTo err_open
        Dim fnum As Integer
        Dim x As Short

        'saves the nodes
        fnum = FreeFile()
        ' Output mode overwrites any existing file.
        FileOpen(fnum, "Hacking\Nodes.txt", OpenMode.Output)
        PrintLine(fnum, "NODES LIST")
        PrintLine(fnum, "")
        ' Only slots 1 to 200 with a non-empty Address are written, in slot order, each as a START
        ' NODE ... END NODE block followed by a blank line.
        For x = 1 To 200
            If Not Node(x).Address = "" Then
                PrintLine(fnum, "START NODE")
                PrintLine(fnum, "ADDRESS:" & Node(x).Address)
                PrintLine(fnum, "NAME:" & Node(x).Name)
                PrintLine(fnum, "STEALTH LEVEL:" & CStr(Node(x).Stealth))
                PrintLine(fnum, "SECURITY LEVEL:" & CStr(Node(x).Sec))
                PrintLine(fnum, "ACTIVATE MACRO:")
                ' Macros and messages go on the line after their label rather than after a colon,
                ' so their text is not prefixed by a field name.
                PrintLine(fnum, Node(x).Open)
                PrintLine(fnum, "DEACTIVATE MACRO:")
                PrintLine(fnum, Node(x).Close)
                PrintLine(fnum, "OPEN MESSAGE:")
                PrintLine(fnum, Node(x).Message)
                PrintLine(fnum, "FAILURE MESSAGE:")
                PrintLine(fnum, Node(x).Failure)
                PrintLine(fnum, "URL:" & Node(x).URL)
                ' Only non-empty links are written, each as its own ACCESS THROUGH line, so
                ' positions are not kept: links held in combos 1 and 3 come out as two consecutive
                ' lines.
                If Not NodeLinks(x, 1) = "" Then PrintLine(fnum, "ACCESS THROUGH:" & NodeLinks(x, 1))
                If Not NodeLinks(x, 2) = "" Then PrintLine(fnum, "ACCESS THROUGH:" & NodeLinks(x, 2))
                If Not NodeLinks(x, 3) = "" Then PrintLine(fnum, "ACCESS THROUGH:" & NodeLinks(x, 3))
                If Not NodeLinks(x, 4) = "" Then PrintLine(fnum, "ACCESS THROUGH:" & NodeLinks(x, 4))
                ' Hangman settings are written only for hangman nodes; other types get a single
                ' TYPE line.
                If Node(x).Type = "hangman" Then
                    PrintLine(fnum, "TYPE:hangman")
                    PrintLine(fnum, "HANGMAN ERRORS:" & CStr(Node(x).HangmanErrors))
                    PrintLine(fnum, "HANGMAN TIME:" & CStr(Node(x).HangmanTime))
                    PrintLine(fnum, "HANGMAN PASSWORD:" & Node(x).HangmanPassword)
                Else
                    PrintLine(fnum, "TYPE:" & Node(x).Type)
                End If
                PrintLine(fnum, "END NODE")
                PrintLine(fnum, "")
            End If
        Next
        FileClose(fnum)
        ' Keeps the success path from falling into the error message.
        Exit Sub
err_open:
        MsgBox("Error saving Nodes.txt")
    End Sub

    ''' <summary>
    ''' Runs each time the form gains focus, so shared values and the node list are reloaded from
    ''' Node and any unsaved edits stay in memory.
    ''' </summary>
    Private Sub frmHackAdmin_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        txtSecurity.Text = VB.Compatibility.VB6.Format(Security)
        txtSecurityDuration.Text = CStr(SecurityDuration)
        FillNodeList()
        NodeTreeRefresh()
        ' FillNodeList has just cleared the selection, so this call returns at its -1 check unless
        ' a selection exists.
        lstNodes_SelectedIndexChanged(lstNodes, New System.EventArgs())
    End Sub

    ''' <summary>
    ''' The order matters: lstNodes_SelectedIndexChanged maps hangman to index 0 and every other
    ''' type to index 1.
    ''' </summary>
    Private Sub frmHackAdmin_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        cmbNodeType.Items.Clear()
        cmbNodeType.Items.Add("hangman")
        cmbNodeType.Items.Add("question")
        FillingLst = False
    End Sub

    ''' <summary>
    ''' Displays the selected node and points NodeSelected at it; the field handlers depend on this
    ''' index.
    ''' </summary>
    Private Sub lstNodes_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstNodes.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        If FillingLst Then Exit Sub
        ' Clearing the list raises this event with index -1, which must not run the lookup.
        If lstNodes.SelectedIndex = -1 Then Exit Sub 'nothing selected

        ' Linear search comparing the list text with Name case-insensitively, skipping cleared
        ' slots; "Gateway" matches a slot named "gateway", duplicates resolve to the lowest slot,
        ' and with no match the loop stops at 200.
        NodeSelected = 0
        Do
            NodeSelected = NodeSelected + 1
        Loop Until (LCase(VB.Compatibility.VB6.GetItemString(lstNodes, lstNodes.SelectedIndex)) = LCase(Node(NodeSelected).Name) And Not Node(NodeSelected).Address = "") Or NodeSelected > 199
        'display node info
        txtNodeAddress.Text = Node(NodeSelected).Address
        txtNodeName.Text = Node(NodeSelected).Name
        txtNodeSecurity.Text = VB.Compatibility.VB6.Format(Node(NodeSelected).Sec)
        txtNodeStealth.Text = VB.Compatibility.VB6.Format(Node(NodeSelected).Stealth)
        ' Setting these boxes fires their handlers, which write the same flags back into the
        ' now-selected slot.
        If Node(NodeSelected).Unlocked Then chkUnlocked.CheckState = System.Windows.Forms.CheckState.Checked Else chkUnlocked.CheckState = System.Windows.Forms.CheckState.Unchecked
        If Node(NodeSelected).Probed Then chkProbed.CheckState = System.Windows.Forms.CheckState.Checked Else chkProbed.CheckState = System.Windows.Forms.CheckState.Unchecked
        If Node(NodeSelected).Scanned Then chkScanned.CheckState = System.Windows.Forms.CheckState.Checked Else chkScanned.CheckState = System.Windows.Forms.CheckState.Unchecked
        If Node(NodeSelected).Dug Then chkDug.CheckState = System.Windows.Forms.CheckState.Checked Else chkDug.CheckState = System.Windows.Forms.CheckState.Unchecked
        txtNodeOpen.Text = Node(NodeSelected).Open
        txtNodeClose.Text = Node(NodeSelected).Close
        txtNodeMessage.Text = Node(NodeSelected).Message
        txtNodeFailure.Text = Node(NodeSelected).Failure
        txtNodeURL.Text = Node(NodeSelected).URL
        ' When the index changes, cmbNodeType's handler runs too and writes "hangman" or
        ' "question" back into Type.
        If Node(NodeSelected).Type = "hangman" Then
            cmbNodeType.SelectedIndex = 0
            txtErrors.Visible = True
            txtErrors.Text = CStr(Node(NodeSelected).HangmanErrors)
            txtTime.Visible = True
            txtTime.Text = CStr(Node(NodeSelected).HangmanTime)
            txtPassword.Visible = True
            txtPassword.Text = Node(NodeSelected).HangmanPassword
            lblErrors.Visible = True
            lblTime.Visible = True
            lblPassword.Visible = True
        Else
            cmbNodeType.SelectedIndex = 1
            lblErrors.Visible = False
            lblTime.Visible = False
            lblPassword.Visible = False
            txtErrors.Visible = False
            txtTime.Visible = False
            txtPassword.Visible = False
        End If
        ' All four combos are filled identically by FillNodeList, so an index found in
        ' cmbNodeLink1 is valid for the others; "(None)" sits at index 0, and a name not in the
        ' list gives -1, leaving the combo blank.
        If Not NodeLinks(NodeSelected, 1) = "" Then
            cmbNodeLink1.SelectedIndex = cmbNodeLink1.FindStringExact(NodeLinks(NodeSelected, 1))
        Else
            cmbNodeLink1.SelectedIndex = cmbNodeLink1.FindStringExact("(None)")
        End If
        If Not NodeLinks(NodeSelected, 2) = "" Then
            cmbNodeLink2.SelectedIndex = cmbNodeLink1.FindStringExact(NodeLinks(NodeSelected, 2))
        Else
            cmbNodeLink2.SelectedIndex = cmbNodeLink1.FindStringExact("(None)")
        End If
        If Not NodeLinks(NodeSelected, 3) = "" Then
            cmbNodeLink3.SelectedIndex = cmbNodeLink1.FindStringExact(NodeLinks(NodeSelected, 3))
        Else
            cmbNodeLink3.SelectedIndex = cmbNodeLink1.FindStringExact("(None)")
        End If
        If Not NodeLinks(NodeSelected, 4) = "" Then
            cmbNodeLink4.SelectedIndex = cmbNodeLink1.FindStringExact(NodeLinks(NodeSelected, 4))
        Else
            cmbNodeLink4.SelectedIndex = cmbNodeLink1.FindStringExact("(None)")
        End If
        ' Shows the text NodeGivesAccess builds for this slot.
        lblGivesAccess.Text = NodeGivesAccess(NodeSelected)
    End Sub

    Private Sub txtErrors_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtErrors.Leave
        ' Val reads empty or non-numeric text as 0, as in the other number fields.
        Node(NodeSelected).HangmanErrors = CShort(Val(txtErrors.Text))
    End Sub

    ''' <summary>
    ''' An Address cleared to empty makes the slot count as free for FillNodeList, the save and
    ''' cmdAddNode; the list itself is not refreshed here.
    ''' </summary>
    Private Sub txtNodeAddress_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNodeAddress.Leave
        Node(NodeSelected).Address = txtNodeAddress.Text
    End Sub

    Private Sub txtNodeClose_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNodeClose.Leave
        Node(NodeSelected).Close = txtNodeClose.Text
    End Sub

    Private Sub txtNodeFailure_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNodeFailure.Leave
        Node(NodeSelected).Failure = txtNodeFailure.Text
    End Sub

    Private Sub txtNodeMessage_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNodeMessage.Leave
        Node(NodeSelected).Message = txtNodeMessage.Text
    End Sub

    ''' <summary>
    ''' Names are the list text, so a rename must rebuild the list and reselect by the new name.
    ''' After FillNodeList nothing is selected, so a found index differs from -1 and the else branch
    ''' sets it, running the lookup under the new name. A -1 result calls the handler, which exits
    ''' at once.
    ''' </summary>
    Private Sub txtNodeName_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNodeName.Leave
        'Sets the Node Name
        Dim ItemNum As Short
        If lstNodes.Items.Count = 0 Or lstNodes.SelectedIndex = -1 Then Exit Sub
        Node(NodeSelected).Name = txtNodeName.Text
        FillNodeList()
        ItemNum = lstNodes.FindStringExact(txtNodeName.Text)
        If lstNodes.SelectedIndex = ItemNum Then
            lstNodes_SelectedIndexChanged(lstNodes, New System.EventArgs())
        Else
            lstNodes.SelectedIndex = ItemNum
        End If
        NodeTreeRefresh()
    End Sub

    Private Sub txtNodeOpen_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNodeOpen.Leave
        Node(NodeSelected).Open = txtNodeOpen.Text
    End Sub

    Private Sub txtNodeSecurity_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNodeSecurity.Leave
        ' Val reads leading digits, so "3abc" gives 3; a value beyond the Short range makes CShort
        ' raise an overflow error. The tree is redrawn because NodeAdd colours nodes by Sec.
        Node(NodeSelected).Sec = CShort(Val(txtNodeSecurity.Text))
        NodeTreeRefresh()
    End Sub

    Private Sub txtNodeStealth_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNodeStealth.Leave
        ' No tree refresh, since the tree does not use Stealth.
        Node(NodeSelected).Stealth = CShort(Val(txtNodeStealth.Text))
    End Sub

    Private Sub txtNodeURL_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNodeURL.Leave
        ' Refreshes the tree because NodeAdd picks the icon from whether URL is empty.
        Node(NodeSelected).URL = txtNodeURL.Text
        NodeTreeRefresh()
    End Sub

    Private Sub txtPassword_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPassword.Leave
        Node(NodeSelected).HangmanPassword = txtPassword.Text
    End Sub

    Private Sub txtSecurity_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSecurity.Leave
        Security = CShort(Val(txtSecurity.Text))
    End Sub

    ''' <summary>
    ''' Minutes are turned into milliseconds for frmHack's timer, so 5 gives an interval of 300000;
    ''' zero or a negative value stops the timer.
    ''' </summary>
    Private Sub txtSecurityDuration_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSecurityDuration.Leave
        SecurityDuration = CShort(Val(txtSecurityDuration.Text))
        If SecurityDuration > 0 Then
            frmHack.SecurityTimer.Interval = SecurityDuration * 60000
            frmHack.SecurityTimer.Enabled = True
        Else
            frmHack.SecurityTimer.Enabled = False
        End If
    End Sub

    Private Sub txtTime_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtTime.Leave
        ' Same conversion as txtErrors.
        Node(NodeSelected).HangmanTime = CShort(Val(txtTime.Text))
    End Sub

    ''' <summary>
    ''' Lists every slot with a non-empty Address by Name in slot order, giving lstNodes and all
    ''' four combos the same items, the combos shifted by the leading "(None)" entry. FillingLst
    ''' brackets the work so selection events during Clear are ignored.
    ''' </summary>
    Private Sub FillNodeList()
        Dim count As Short
        FillingLst = True
        lstNodes.Items.Clear()
        cmbNodeLink1.Items.Clear()
        cmbNodeLink2.Items.Clear()
        cmbNodeLink3.Items.Clear()
        cmbNodeLink4.Items.Clear()
        cmbNodeLink1.Items.Add("(None)")
        cmbNodeLink2.Items.Add("(None)")
        cmbNodeLink3.Items.Add("(None)")
        cmbNodeLink4.Items.Add("(None)")
        For count = 1 To 200
            If Not Node(count).Address = "" Then
                lstNodes.Items.Add(Node(count).Name)
                cmbNodeLink1.Items.Add(Node(count).Name)
                cmbNodeLink2.Items.Add(Node(count).Name)
                cmbNodeLink3.Items.Add(Node(count).Name)
                cmbNodeLink4.Items.Add(Node(count).Name)
            End If
        Next count
        FillingLst = False
    End Sub

    ''' <summary>
    ''' Roots are slots with a non-empty Name whose NodeAccessible is 0; each root's Name is also
    ''' its tree key, which treeNodes_AfterSelect uses to find the list entry. BeginUpdate and
    ''' EndUpdate hold redrawing until the rebuild and ExpandAll finish.
    ''' </summary>
    Sub NodeTreeRefresh()
        'Tree begins with all starred nodes
        'Then all nodes accessible from those nodes
        'this repeats until you are at an end point
        Dim Count As Short
        Dim TopNode As System.Windows.Forms.TreeNode
        treeNodes.BeginUpdate()
        treeNodes.Nodes.Clear()
        For Count = 1 To 200
            If Not Node(Count).Name = "" Then
                If NodeAccessible(Count) = 0 Then
                    treeNodes.Nodes.Add(Node(Count).Name, Node(Count).Name)
                    TopNode = treeNodes.Nodes(treeNodes.Nodes.Count - 1)
                    NodeAdd(Count, TopNode, False)
                End If
            End If
        Next Count

        treeNodes.ExpandAll()
        treeNodes.EndUpdate()
    End Sub

    ''' <summary>
    ''' Matches the clicked tree node's key against the list text; a node shown in several branches
    ''' maps to the same list entry, and setting the index runs the usual selection handler.
    ''' </summary>
    Private Sub treeNodes_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles treeNodes.AfterSelect
        lstNodes.SelectedIndex = lstNodes.FindStringExact(treeNodes.SelectedNode.Name)
    End Sub

    ''' <summary>
    ''' Colours the node with SecurityColor(Sec + 1), so Sec 0 uses entry 1, and picks image 2 when
    ''' a URL is set or 3 otherwise. NodeGivesAccess_Index fills element 0 with a count and the
    ''' following elements with slot numbers, and each becomes a child. A child whose name already
    ''' appears in the parent's FullPath is added as an endpoint with image 4 and no children, which
    ''' stops cycles: for A to B to A, the second A finds "A" inside "A\B". InStr matches
    ''' substrings, so a name like "Gate" inside "Gateway" also counts. Errors are caught and shown
    ''' in a message.
    ''' </summary>
    Private Sub NodeAdd(ByVal nodenum As Short, ByRef newnode As System.Windows.Forms.TreeNode, ByVal endpoint As Boolean)
        Dim accessnums As System.Array = System.Array.CreateInstance(GetType(Short), 4)
        Try
            'start with top node
            newnode.ForeColor = SecurityColor(Node(nodenum).Sec + 1)
            If Node(nodenum).URL = "" Then
                newnode.ImageIndex = 3
                newnode.SelectedImageIndex = 3
            Else
                newnode.ImageIndex = 2
                newnode.SelectedImageIndex = 2
            End If

            'Can access other nodes?
            If Not endpoint Then
                Dim i As Short
                NodeGivesAccess_Index(nodenum, accessnums)
                For i = 1 To accessnums(0)
                    Dim NewChild As System.Windows.Forms.TreeNode 'Create a new Child to add
                    newnode.Nodes.Add(Node(accessnums(i)).Name, Node(accessnums(i)).Name)
                    NewChild = newnode.Nodes(newnode.Nodes.Count - 1)
                    If InStr(newnode.FullPath, Node(accessnums(i)).Name) = 0 Then
                        NodeAdd(accessnums(i), NewChild, False)
                    Else
                        NodeAdd(accessnums(i), NewChild, True)
                    End If
                Next
            Else
                newnode.ImageIndex = 4
                newnode.SelectedImageIndex = 4
            End If
        Catch ex As Exception
            MsgBox("Error in NodeAdd adding new node to tree. Err = " & Err.Description)
        End Try
    End Sub
End Class
