''' <summary>
''' Checks the lookup, parsing and numbering functions that work on the program's shared global
''' arrays (devices, nodes, node links and the X10 house table). Each test instance snapshots those
''' arrays in its field initializers. Dispose copies the snapshots back, so one test's fixtures do
''' not leak into the next. SetDevices and SetNodes blank the arrays and fill them from slot 1,
''' leaving slot 0 as the "not found" entry.
''' </summary>
Public Class Module1Tests
    Implements IDisposable

    ' The program's own state, put back after each test for the tests of the running window.
    Private ReadOnly savedDev() As DeviceData = CType(Dev.Clone(), DeviceData())
    Private ReadOnly savedNumDevices As Short = NumDevices
    Private ReadOnly savedNode() As NodeInfo = CType(Node.Clone(), NodeInfo())
    Private ReadOnly savedNodeLinks(,) As String = CType(NodeLinks.Clone(), String(,))
    Private ReadOnly savedHouse() As Byte = CType(PLM_X10_House.Clone(), Byte())

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Copies back into the existing arrays instead of reassigning them; Array.Copy treats the
        ' two-dimensional NodeLinks as one flat run of elements.
        Array.Copy(savedDev, Dev, savedDev.Length)
        NumDevices = savedNumDevices
        Array.Copy(savedNode, Node, savedNode.Length)
        Array.Copy(savedNodeLinks, NodeLinks, savedNodeLinks.Length)
        Array.Copy(savedHouse, PLM_X10_House, savedHouse.Length)
    End Sub

    ''' <summary>
    ''' Entries come in address/name pairs: six strings fill slots 1 to 3 and set NumDevices to 3.
    ''' </summary>
    Private Sub SetDevices(ByVal ParamArray entries() As String)
        For i As Integer = 0 To 500
            Dev(i) = New DeviceData
        Next
        For i As Integer = 0 To entries.Length - 1 Step 2
            Dev(i \ 2 + 1).Address = entries(i)
            Dev(i \ 2 + 1).Name = entries(i + 1)
        Next
        NumDevices = entries.Length \ 2
    End Sub

    <Fact>
    Public Sub DeviceLookupsIgnoreCaseTryTheAddressFirstAndGiveDevZeroWhenUnknown()
        SetDevices("A1", "B2", "B2", "Lamp", "1A.2B.3C", "Kitchen")
        ' Slot 0 is what an unknown name resolves to, so the last assert can tell it apart.
        Dev(0).Address = "none"
        Assert.Equal(3S, GetDeviceNumFromAddress("1a.2b.3c"))
        Assert.Equal(2S, GetDeviceNumFromName("LAMP"))
        Assert.Equal("Kitchen", GetDeviceNameFromAddress("1A.2B.3C"))
        Assert.Equal("B2", GetDeviceAddress("lamp"))
        Assert.Equal("11.22.33", GetDeviceAddress("11.22.33"))
        ' "B2" is device 1's name and device 2's address; getting 2 shows the address is matched
        ' first.
        Assert.Equal(2S, GetDeviceNum("b2"))
        Assert.Equal(2S, GetDeviceNum("lamp"))
        Assert.Equal(0S, GetDeviceNum("C3"))
        Assert.Equal(0S, GetDeviceNumFromName(""))
        Assert.Equal(0S, GetDeviceNumFromAddress(""))
        ' An unknown address comes back as its own name.
        Assert.Equal("C3", GetDeviceNameFromAddress("C3"))
        ' An unknown name yields slot 0's address, "none" here.
        Assert.Equal("none", GetDeviceAddress("Garage"))
    End Sub

    <Fact>
    Public Sub AddressChecks()
        ' Three dot-separated pairs of hex digits in either case; other separators, short groups
        ' or non-hex letters fail.
        Assert.True(IsInsteonAddress("1A.2b.3C"))
        Assert.False(IsInsteonAddress("1A.2B.3"))
        Assert.False(IsInsteonAddress("1A-2B-3C"))
        Assert.False(IsInsteonAddress("1G.2B.3C"))
        ' A house letter A to P, in either case, then a unit from 1 to 16.
        Assert.True(IsX10Address("A1"))
        Assert.True(IsX10Address("p16"))
        Assert.False(IsX10Address("Q1"))
        Assert.False(IsX10Address("A17"))
        Assert.False(IsX10Address("A0"))
        Assert.False(IsX10Address("A100"))
    End Sub

    <Fact>
    Public Sub X10Numbering()
        ' House letters count from A as 0, so P gives 15; the unit number is returned as written.
        Assert.Equal(0S, X10HouseNum("a5"))
        Assert.Equal(15S, X10HouseNum("P1"))
        Assert.Equal(12S, X10DeviceNum("C12"))
        Dim codes() As Byte = {6, 14, 2, 10, 1, 9, 5, 13, 7, 15, 3, 11, 0, 8, 4, 12}
        For i As Integer = 0 To 15
            PLM_X10_House(i + 1) = codes(i)
        Next
        ' The lookup returns the matching slot minus one: 6 sits in slot 1, so 0.
        Assert.Equal(0S, X10House_from_PLM(6))
        Assert.Equal(1S, X10House_from_PLM(14))
        Assert.Equal(15S, X10House_from_PLM(12))
        ' With 12 gone from the table, its lookup finds nothing and returns -1.
        PLM_X10_House(16) = 99
        Assert.Equal(-1S, X10House_from_PLM(12))
    End Sub

    <Fact>
    Public Sub NextWordTakesTheFirstWordLowercasedAndNextLineSplitsOnCrOrLf()
        Dim text As String = "ON  Porch" & vbTab & "now"
        ' The array is built left to right, so text is read after NextWord has cut the lowercased
        ' first word and the spaces after it.
        Assert.Equal({"on", "Porch" & vbTab & "now"}, {NextWord(text), text})
        ' Once text is empty, NextWord returns "" again.
        Assert.Equal({"porch", "now", "", ""}, {NextWord(text), NextWord(text), text, NextWord(text)})
        text = "porch on" & vbCrLf & vbCrLf & "wait 5" & vbLf & "  last  "
        ' The empty line between the two CrLf pairs is skipped and each line is trimmed.
        Assert.Equal({"porch on", "wait 5", "last", "", ""}, {NextLine(text), NextLine(text), NextLine(text), text, NextLine(text)})
    End Sub

    <Fact>
    Public Sub WhiteSpaceFindsTheFirstBlankOfAnyKind()
        ' The result is the 1-based place of the first space, tab, CR or LF, or 0 if there is
        ' none.
        Assert.Equal(0S, WhiteSpace("word"))
        Assert.Equal(3S, WhiteSpace("ab cd" & vbTab))
        Assert.Equal(2S, WhiteSpace("a" & vbTab & "b c"))
        Assert.Equal(4S, WhiteSpace("abc" & vbLf & " "))
        Assert.Equal(2S, WhiteSpace("a" & vbCr & "b"))
        Assert.Equal("x y", TrimWhiteSpace(vbTab & " x y" & vbCrLf & " "))
    End Sub

    <Fact>
    Public Sub HexAndChecksum()
        ' Two digits by default, or the width asked for.
        Assert.Equal("0A", GetHex(10))
        Assert.Equal("00FF", GetHex(255, 4))
        Assert.Equal("FFFF", GetHex(-1))
        ' 2F plus fourteen zero bytes: the fifteen bytes and the checksum add to 256.
        Assert.Equal(&HD1UI, GetChecksum("2F 00 00 00 00 00 00 00 00 00 00 00 00 00 00"))
        ' A zero sum gives 0, not 256.
        Assert.Equal(0UI, GetChecksum("00 00 00 00 00 00 00 00 00 00 00 00 00 00 00"))
        Assert.Equal(&H1UI, GetChecksum("FF 00 00 00 00 00 00 00 00 00 00 00 00 00 00"))
    End Sub

    <Fact>
    Public Sub InsteonTypesAndGroups()
        ' Arguments are category then subcategory; an unknown subcategory and an unknown category
        ' give different fallback names.
        Assert.Equal("RemoteLinc", InsteonDeviceType(0, 5))
        Assert.Equal("Unknown Controller", InsteonDeviceType(0, 200))
        Assert.Equal("LampLinc (3-pin)", InsteonDeviceType(1, 0))
        Assert.Equal("Unknown", InsteonDeviceType(250, 0))
        Assert.Equal(6, CInt(InsteonGroups(0, 5)))
        Assert.Equal(8, CInt(InsteonGroups(1, 28)))
        Assert.Equal(3, CInt(InsteonGroups(16, 1)))
        Assert.Equal(1, CInt(InsteonGroups(2, 1)))
    End Sub

    Private Sub SetNodes(ByVal ParamArray names() As String)
        For i As Integer = 0 To 200
            Node(i) = New NodeInfo
            For j As Integer = 0 To 4
                NodeLinks(i, j) = ""
            Next
        Next
        For i As Integer = 0 To names.Length - 1
            Node(i + 1).Name = names(i)
            Node(i + 1).Address = "10.0.0." & (i + 1)
        Next
    End Sub

    <Fact>
    Public Sub NodeRules()
        SetNodes("Gate", "Vault", "Lab")
        ' Node names match in any case; 0 means not found.
        Assert.Equal(2S, NodeIndex("VAULT"))
        Assert.Equal(0S, NodeIndex("Attic"))
        ' Vault is reached through Gate or Lab; Lab directly.
        NodeLinks(2, 1) = "Gate"
        NodeLinks(2, 3) = "Lab"
        ' A node with no links is reachable and gives 0; Vault's links with none unlocked give -1.
        Assert.Equal(0S, NodeAccessible(3))
        Assert.Equal(-1S, NodeAccessible(2))
        Node(3).Unlocked = True
        Assert.Equal(3S, NodeAccessible(2))
        Node(1).Unlocked = True
        ' With both linked nodes unlocked, Gate's index is returned, as it sits in the earlier
        ' link column.
        Assert.Equal(1S, NodeAccessible(2))
        NodeLinks(3, 2) = "Gate"
        ' Lists, joined by ", ", every node that names node 1 among its links.
        Assert.Equal("Vault, Lab", NodeGivesAccess(1))
        Assert.Equal("", NodeGivesAccess(2))
        ' The names in links are matched exactly here.
        NodeLinks(3, 2) = "gate"
        Assert.Equal("Vault", NodeGivesAccess(1))
    End Sub

End Class
