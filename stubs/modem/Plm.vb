' Stand-in for the Insteon PowerLinc modem (PLM) and the Insteon devices it reaches: answers the
' modem commands DeusEx sends as the modem does, with replies computed from the devices' state and
' from the ALL-Link databases (the modem's and each device's) kept while it runs.
Module Plm
    Public Port As Integer
    ReadOnly IM() As Byte = {&H44, &H85, &H11} ' the modem's address; DevCat 03, SubCat 15, firmware 9B
    ReadOnly Links As New List(Of Byte()) ' modem records: flags, group, address (3), data (3)
    ReadOnly Devices() As Device = {New Device("1A.2B.3C", 1, &HE, &H41, 1), New Device("2B.3C.4D", 2, 9, &H39, 2), New Device("3C.4D.5E", 1, &H20, &H45, 2)}
    Dim NextLink As Integer

    Class Device
        Public Address() As Byte, DevCat, SubCat, Firmware, Engine, Level, Delta As Byte
        Public OpFlags As Byte = 2 ' LED enabled
        Public Links As New List(Of Byte()) ' link database, 8-byte records from &H0FFF down

        ' Linked both ways with the modem: modem controls group 0, the device its group 1.
        Sub New(ByVal addr As String, ByVal cat As Byte, ByVal subcat As Byte, ByVal fw As Byte, ByVal eng As Byte)
            Address = addr.Split("."c).Select(Function(h) Convert.ToByte(h, 16)).ToArray()
            DevCat = cat : Me.SubCat = subcat : Firmware = fw : Engine = eng
            Links.Add(Bytes(&HE2, 1, IM, 3, &H1C, 1))
            Links.Add(Bytes(&HA2, 0, IM, &HFF, &H1F, 1))
            Plm.Links.Add(Bytes(&HE2, 0, Address, cat, subcat, fw))
            Plm.Links.Add(Bytes(&HA2, 1, Address, cat, subcat, fw))
        End Sub
    End Class

    Sub Run()
        Do
            If Receive(Port, 1)(0) <> 2 Then Continue Do
            Dim c As Byte = Receive(Port, 1)(0), n As Integer
            Select Case c
                Case &H60, &H65, &H69, &H6A : n = 0
                Case &H63, &H64 : n = 2
                Case &H61 : n = 3
                Case &H62 : n = 6
                Case &H6F : n = 9
                Case Else
                    Send(Port, &H15)
                    Continue Do
            End Select
            Dim m() As Byte = Bytes(2, c, Receive(Port, n))
            If c = &H62 AndAlso (m(5) And &H10) <> 0 Then m = Bytes(m, Receive(Port, 14)) ' extended
            Console.WriteLine("PLM < " & BitConverter.ToString(m).Replace("-", " "))
            Select Case c
                Case &H60 : Send(Port, Bytes(m, IM, 3, &H15, &H9B, 6))
                Case &H62 : Insteon(m)
                Case &H69, &H6A
                    If c = &H69 Then NextLink = 0
                    If NextLink < Links.Count Then
                        Send(Port, 2, c, 6)
                        Later(Bytes(2, &H57, Links(NextLink)))
                        NextLink += 1
                    Else
                        Send(Port, 2, c, &H15)
                    End If
                Case &H6F : ManageLink(m)
                Case Else : Send(Port, Bytes(m, 6))
            End Select
        Loop
    End Sub

    ' 02 62: echo with ACK; a known device answers with its ACK (and more, for some commands).
    Sub Insteon(ByVal m() As Byte)
        Send(Port, Bytes(m, 6))
        Dim d As Device = Devices.FirstOrDefault(Function(x) x.Address.SequenceEqual(m.Skip(2).Take(3)))
        If d Is Nothing Then Exit Sub
        Dim cmd1 As Byte = m(6), cmd2 As Byte = m(7)
        If m.Length > 8 Then
            Later(Bytes(2, &H50, d.Address, IM, &H2B, cmd1, cmd2))
            If cmd1 = &H2F Then LinkDatabase(d, m)
            Exit Sub
        End If
        Select Case cmd1
            Case &H11, &H12 : d.Level = cmd2
            Case &H13, &H14, &H2F : d.Level = 0
            Case &H2E : d.Level = cmd2 Or &HF
            Case &H15 : d.Level = Math.Min(255, d.Level + 8) : cmd2 = d.Level
            Case &H16 : d.Level = Math.Max(0, d.Level - 8) : cmd2 = d.Level
            Case &H19 : cmd1 = d.Delta : cmd2 = d.Level
            Case &HD : cmd2 = d.Engine
            Case &H1F : cmd2 = d.OpFlags
            Case &H20 ' even flag numbers set bit (n \ 2), odd ones clear it
                If cmd2 < 16 Then d.OpFlags = If(cmd2 Mod 2 = 0, d.OpFlags Or (1 << (cmd2 \ 2)), d.OpFlags And Not (1 << (cmd2 \ 2)))
        End Select
        Later(Bytes(2, &H50, d.Address, IM, &H2B, cmd1, cmd2))
        If m(6) = 3 Then Later(Extended(d, 3, 0, Bytes(0, 0, 0, 0, d.DevCat, d.SubCat, d.Firmware, New Byte(5) {})))
    End Sub

    ' Extended 2F: D2 = 0 reads records from address D3 D4 (0000 = the first; D5 = 1 one record,
    ' else up to the first with flags 00); D2 = 2 writes D6-D13 as the record at D3 D4.
    Sub LinkDatabase(ByVal d As Device, ByVal m() As Byte)
        Dim i As Integer = If(m(10) = 0 AndAlso m(11) = 0, 0, (&HFFF - (m(10) * 256 + m(11))) \ 8)
        If m(9) = 2 Then
            Do While d.Links.Count <= i
                d.Links.Add(New Byte(7) {})
            Loop
            d.Links(i) = m.Skip(13).Take(8).ToArray()
            d.Delta = (d.Delta + 1) And &HFF
        ElseIf m(9) = 0 Then
            Do
                Dim r() As Byte = If(i < d.Links.Count, d.Links(i), New Byte(7) {})
                Dim a As Integer = &HFFF - 8 * i
                Later(Extended(d, &H2F, 0, Bytes(0, 1, a >> 8, a And &HFF, 0, r)))
                i += 1
                If r(0) = 0 Or m(12) = 1 Then Exit Do
            Loop
        End If
    End Sub

    ' 02 6F: 00 finds, 20/40/41 change the matching record or add one, 80 deletes; else NAK.
    Sub ManageLink(ByVal m() As Byte)
        Dim i As Integer = Links.FindIndex(Function(r) r(1) = m(4) AndAlso r.Skip(2).Take(3).SequenceEqual(m.Skip(5).Take(3)) AndAlso (m(2) = 0 OrElse m(2) = &H80 OrElse ((r(0) Xor m(3)) And &H40) = 0))
        Dim ok As Boolean = i >= 0
        Select Case m(2)
            Case &H20, &H40, &H41
                If ok Then Links(i) = m.Skip(3).ToArray() Else Links.Add(m.Skip(3).ToArray())
                ok = True
            Case &H80
                If ok Then Links.RemoveAt(i)
            Case Is <> 0
                ok = False
        End Select
        Send(Port, Bytes(m, If(ok, 6, &H15)))
    End Sub

    ' An extended message from device d to the modem; D14 is the checksum of cmd1 to D13.
    Function Extended(ByVal d As Device, ByVal cmd1 As Byte, ByVal cmd2 As Byte, ByVal data() As Byte) As Byte()
        Dim m() As Byte = Bytes(2, &H51, d.Address, IM, &H1B, cmd1, cmd2, data, 0)
        m(24) = (256 - m.Skip(9).Sum(Function(b) CInt(b)) Mod 256) And &HFF
        Return m
    End Function

    ' A message sent a moment after the modem's own reply, as the Insteon network answers later.
    Sub Later(ByVal m() As Byte)
        Threading.Thread.Sleep(100)
        Send(Port, m)
    End Sub

    Function Bytes(ByVal ParamArray parts() As Object) As Byte()
        Dim b As New List(Of Byte)
        For Each p As Object In parts
            If TypeOf p Is Byte() Then b.AddRange(DirectCast(p, Byte())) Else b.Add(CByte(p))
        Next
        Return b.ToArray()
    End Function
End Module
