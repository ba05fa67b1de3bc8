Public Class frmDevLinks

    Public Sub frmDevLinks_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim i As Integer
        Me.Text = "Links for " & GetDeviceNameFromAddress(Dev_Link_Address)
        lstLinks.Items.Clear()
        For i = 1 To Dev_Links
            lstLinks.Items.Add(GetHex(Dev_Link(i).Flags, 2) & "  " & GetHex(Dev_Link(i).Group, 2) & "  " & Dev_Link(i).Address & " (" & GetDeviceNameFromAddress(Dev_Link(i).Address) & ")  " & GetHex(Dev_Link(i).Data1, 2) & " " & GetHex(Dev_Link(i).Data2, 2) & " " & GetHex(Dev_Link(i).Data3, 2))
        Next i
        cmbDevices.Items.Clear()
        ' Entries 0 and 1 are fixed, and the address mapping in the select and update handlers
        ' depends on this order.
        cmbDevices.Items.Add("00.00.00")
        cmbDevices.Items.Add("PLM")
        For i = 1 To NumDevices
            If Dev(i).Protocol >= Protocol.Insteon1 Then
                If Len(Dev(i).Name) > 0 Then
                    cmbDevices.Items.Add(Dev(i).Name)
                Else
                    cmbDevices.Items.Add(Dev(i).Address)
                End If
            End If
        Next i
        ' Items.Clear reset the index to -1, so this raises SelectedIndexChanged and fills the
        ' edit fields from the first record.
        If lstLinks.Items.Count > 0 Then lstLinks.SelectedIndex = 0
    End Sub

    Private Sub lstLinks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstLinks.SelectedIndexChanged
        If lstLinks.SelectedIndex > -1 Then
            ' The list is zero-based and Dev_Link is one-based. A flag byte outside these five
            ' leaves cmbFlags on its previous selection.
            Select Case Dev_Link(lstLinks.SelectedIndex + 1).Flags
                Case &H0 : cmbFlags.SelectedIndex = 0
                Case &H2 : cmbFlags.SelectedIndex = 1
                Case &H22 : cmbFlags.SelectedIndex = 2
                Case &HA2 : cmbFlags.SelectedIndex = 3
                Case &HE2 : cmbFlags.SelectedIndex = 4
            End Select
            txtGroup.Text = GetHex(Dev_Link(lstLinks.SelectedIndex + 1).Group, 2)
            txtData1.Text = GetHex(Dev_Link(lstLinks.SelectedIndex + 1).Data1, 2)
            txtData2.Text = GetHex(Dev_Link(lstLinks.SelectedIndex + 1).Data2, 2)
            txtData3.Text = GetHex(Dev_Link(lstLinks.SelectedIndex + 1).Data3, 2)
            If Dev_Link(lstLinks.SelectedIndex + 1).Address = "00.00.00" Then
                cmbDevices.SelectedIndex = 0
            ElseIf UCase(Dev_Link(lstLinks.SelectedIndex + 1).Address) = PLM_Address Then
                cmbDevices.SelectedIndex = 1
            Else
                ' FindStringExact returns -1 when no entry matches, which clears cmbDevices. An
                ' update then reaches a Nothing SelectedItem and ends in the error message.
                cmbDevices.SelectedIndex = cmbDevices.FindStringExact(GetDeviceNameFromAddress(Dev_Link(lstLinks.SelectedIndex + 1).Address))
            End If
        End If
    End Sub

    Private Sub btnUpdateLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateLink.Click
        Dim Addr As String
        Dim Checksum As UInt32
        Dim T(0 To 23) As Byte
        Dim X As Int16
        Dim i As Integer

        If lstLinks.SelectedIndex < 0 Then Exit Sub
        Try
            'prepare output command
            T(0) = STX
            T(1) = Asc("b")

            ' Dots become spaces so NextWord can return the three hex bytes in order.
            Addr = Replace(Dev_Link_Address, ".", " ")
            T(2) = Convert.ToInt32(NextWord(Addr), 16)
            T(3) = Convert.ToInt32(NextWord(Addr), 16)
            T(4) = Convert.ToInt32(NextWord(Addr), 16)

            'additional command specifics per model in case this works for those models
            T(5) = &H1F 'extended command flag
            T(6) = &H2F 'command 1
            T(7) = &H0 'link code
            T(8) = &H0 'link code

            T(9) = &H2 'commands following

            'retrieve info from listbox
            i = lstLinks.SelectedIndex + 1
            T(10) = Dev_Link(i).HByteAddress
            T(11) = Dev_Link(i).LByteAddress
            T(12) = 8 'number of bytes to follow
            ' With no flag selected, T(13) keeps the 0 it was created with.
            Select Case cmbFlags.SelectedIndex
                Case 0 : T(13) = &H0
                Case 1 : T(13) = &H2
                Case 2 : T(13) = &H22
                Case 3 : T(13) = &HA2
                Case 4 : T(13) = &HE2
            End Select
            ' Group and data must be hex 00-FF. Anything else throws on the Byte assignment before
            ' any write, and the catch shows the message.
            T(14) = Convert.ToInt32(txtGroup.Text, 16)
            Select Case cmbDevices.SelectedIndex
                Case 0 : Addr = "00 00 00"
                Case 1 : Addr = Replace(PLM_Address, ".", " ")
                Case Else : Addr = Replace(GetDeviceAddress(cmbDevices.SelectedItem.ToString), ".", " ")
            End Select
            T(15) = Convert.ToInt32(NextWord(Addr), 16)
            T(16) = Convert.ToInt32(NextWord(Addr), 16)
            T(17) = Convert.ToInt32(NextWord(Addr), 16)
            T(18) = Convert.ToInt32(txtData1.Text, 16)
            T(19) = Convert.ToInt32(txtData2.Text, 16)
            T(20) = Convert.ToInt32(txtData3.Text, 16)

            'calculate checksum for Insteon extended command
            If Dev(GetDeviceNumFromAddress(Dev_Link_Address)).Protocol = Protocol.Insteon2 Then
                Checksum = 0
                For X = 6 To 20
                    Checksum = Checksum + T(X)
                Next X
                Checksum = Not Checksum
                ' Two's-complement checksum of bytes 6-20, so those bytes plus the checksum sum to
                ' 0 mod 256. For example, a sum of 0x13E keeps 0x3E and gives 0xC2. T(6) is always
                ' 0x2F, so Checksum is never 0 and Checksum + 1 cannot overflow the UInt32.
                T(21) = ((Checksum + 1) And &HFF)
            Else
                T(21) = 0 'other SSL models, not sure if this byte is used
            End If

            'send to PLM
            Form1.picLEDtransmitOn.Visible = True : Form1.picLEDtransmitOn.Refresh()
            ' Only T(0)-T(21) are sent; T(22) and T(23) are never written.
            Form1.SerialPLM.Write(T, 0, 22)
            Wait(10)
            Form1.picLEDtransmitOn.Visible = False

            Wait(2000)

            ' Set only after the first write; an exception before this point keeps the earlier
            ' value.
            UpdatingDevLink = i

            Form1.picLEDtransmitOn.Visible = True : Form1.picLEDtransmitOn.Refresh()
            'update the ALDB record on the remote device (byte c=1, cn=0)
            T(9) = 0 'number of records following to 0
            T(12) = 1 'number of bytes to follow to 1
            For X = 13 To 20 'zero out last 8 data bytes
                T(X) = 0
            Next X

            'calculate checksum for Insteon extended command
            If Dev(GetDeviceNumFromAddress(Dev_Link_Address)).Protocol = Protocol.Insteon2 Then
                ' Recomputed because bytes 9, 12 and 13-20 changed since the first message.
                Checksum = 0
                For X = 6 To 20
                    Checksum = Checksum + T(X)
                Next X
                Checksum = Not Checksum
                T(21) = ((Checksum + 1) And &HFF)
            Else
                T(21) = 0 'other SSL models, not sure if this byte is used
            End If

            'send to PLM
            Form1.SerialPLM.Write(T, 0, 22)
            Wait(10)
            Form1.picLEDtransmitOn.Visible = False

        Catch ex As Exception
            MsgBox("Error updating link: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a single message with no transmit LED, wait or follow-up write, unlike the update.
    ''' </summary>
    Private Sub btnDeleteLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteLink.Click
        Dim Addr As String
        Dim Checksum As UInt32
        Dim T(0 To 23) As Byte
        Dim X As Int16

        If lstLinks.SelectedIndex < 0 Then Exit Sub
        Try
            'prepare output command
            T(0) = STX
            T(1) = Asc("b")

            Addr = Replace(Dev_Link_Address, ".", " ")
            T(2) = Convert.ToInt32(NextWord(Addr), 16)
            T(3) = Convert.ToInt32(NextWord(Addr), 16)
            T(4) = Convert.ToInt32(NextWord(Addr), 16)

            'additional command specifics per model in case this works for those models
            T(5) = &H1F 'extended command flag
            T(6) = &H2F 'command 1
            T(7) = &H0 'link code
            T(8) = &H0 'link code

            T(9) = 2 'commands following
            T(10) = Dev_Link(lstLinks.SelectedIndex + 1).HByteAddress
            T(11) = Dev_Link(lstLinks.SelectedIndex + 1).LByteAddress
            T(12) = 8 'number of bytes to follow
            T(13) = 2

            ' The last record is written as 00 rather than 02, matching the "Blank (no records
            ' follow)" entry in cmbFlags.
            If lstLinks.SelectedIndex + 1 = Dev_Links Then T(13) = 0
            T(14) = &H0
            T(15) = &H0
            T(16) = &H0
            T(17) = &H0
            T(18) = &H0
            T(19) = &H0
            T(20) = &H0

            'calculate checksum for Insteon extended command
            If Dev(GetDeviceNumFromAddress(Dev_Link_Address)).Protocol = Protocol.Insteon2 Then
                Checksum = 0
                For X = 6 To 20
                    Checksum = Checksum + T(X)
                Next X
                Checksum = Not Checksum
                T(21) = ((Checksum + 1) And &HFF)
            Else
                T(21) = 0 'other SSL models, not sure if this byte is used
            End If

            'send to PLM
            Form1.SerialPLM.Write(T, 0, 22)

        Catch ex As Exception
            MsgBox("Error updating link: " & ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Hide keeps the instance, so the next show raises Activated and rebuilds both lists.
        Me.Hide()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Form1.btnGetLinks_Click(sender, e)
    End Sub

    Private Sub frmDevLinks_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
End Class
