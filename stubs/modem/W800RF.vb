' Stand-in for the X10 W800RF receiver: the 4-byte frame it sends on hearing an X10 RF address and
' command. Bytes 1 and 3 go out bit-reversed, bytes 2 and 4 are their complements; reversed, byte 1
' holds the powerline house code in its low nibble and &H20 for units 9-16, and byte 3 the unit
' bits (&H08, &H10, &H02 for the values 1, 2, 4 of unit - 1), &H04 for Off, or &H11 Bright, &H19 Dim.
Module W800RF
    Const HouseCodes As String = "meckogainfdlphbj" ' position = powerline house code: A=6, B=14, ...

    Function Frame(ByVal address As String, ByVal command As String) As Byte()
        Dim unit As Integer = Math.Max(0, CInt(Val(address.Substring(1))) - 1)
        Dim house As Integer = HouseCodes.IndexOf(address(0)) Or ((unit And 8) << 2)
        Dim cmd As Integer = ((unit And 4) >> 1) Or ((unit And 2) << 3) Or ((unit And 1) << 3)
        Select Case command
            Case "off" : cmd = cmd Or 4
            Case "bright" : cmd = &H11
            Case "dim" : cmd = &H19
        End Select
        Return New Byte() {Reverse(house), Reverse(house) Xor &HFF, Reverse(cmd), Reverse(cmd) Xor &HFF}
    End Function

    Function Reverse(ByVal b As Integer) As Byte
        Dim r As Integer
        For i As Integer = 0 To 7
            r = (r << 1) Or ((b >> i) And 1)
        Next
        Return r
    End Function
End Module
