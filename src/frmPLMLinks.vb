''' <summary>
''' Shows the PLM link table from the 1-based PLM_Link array and lets the user edit or delete one
''' entry by building an 11-byte command written to Form1.SerialPLM. Activation refills the link
''' list and the device combo, then selects the first link, which fires the selection handler to
''' load that link's flags, group, device and three data bytes into the editors. The update and
''' delete handlers read those editors back, so both depend on the selection handler having run
''' first.
''' </summary>
Public Class frmPLMLinks

    Sub frmPLMLinks_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Dim i As Integer

        ' Both lists are rebuilt on every activation, so a form reopened after Hide shows the
        ' current link table and device list.
        lstLinks.Items.Clear()
        For i = 1 To PLM_Links
            lstLinks.Items.Add(GetHex(PLM_Link(i).Flags, 2) & "  " & GetHex(PLM_Link(i).Group, 2) & "  " & PLM_Link(i).Address & " (" & GetDeviceNameFromAddress(PLM_Link(i).Address) & ")  " & GetHex(PLM_Link(i).Data1, 2) & " " & GetHex(PLM_Link(i).Data2, 2) & " " & GetHex(PLM_Link(i).Data3, 2))
        Next i

        cmbDevices.Items.Clear()
        For i = 1 To NumDevices
            ' Only devices whose Protocol is Insteon1 or higher are offered, labelled by Name, or
            ' by Address when the name is empty.
            If Dev(i).Protocol >= Protocol.Insteon1 Then
                If Len(Dev(i).Name) > 0 Then
                    cmbDevices.Items.Add(Dev(i).Name)
                Else
                    cmbDevices.Items.Add(Dev(i).Address)
                End If
            End If
        Next i

        ' Setting the index raises SelectedIndexChanged, which fills the editors; with no links
        ' the editors keep their old contents.
        If lstLinks.Items.Count > 0 Then lstLinks.SelectedIndex = 0
    End Sub

    Private Sub lstLinks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstLinks.SelectedIndexChanged
        If lstLinks.SelectedIndex > -1 Then
            ' The list is 0-based and PLM_Link is 1-based, hence the +1. Flag values 0, 2, 34, 162
            ' and 226 map to combo entries 0 through 4; any other value leaves the previous combo
            ' selection in place.
            Select Case PLM_Link(lstLinks.SelectedIndex + 1).Flags
                Case 0
                    cmbFlags.SelectedIndex = 0
                Case 2
                    cmbFlags.SelectedIndex = 1
                Case 34
                    cmbFlags.SelectedIndex = 2
                Case 162
                    cmbFlags.SelectedIndex = 3
                Case 226
                    cmbFlags.SelectedIndex = 4
            End Select
            txtGroup.Text = GetHex(PLM_Link(lstLinks.SelectedIndex + 1).Group, 2)
            txtData1.Text = GetHex(PLM_Link(lstLinks.SelectedIndex + 1).Data1, 2)
            txtData2.Text = GetHex(PLM_Link(lstLinks.SelectedIndex + 1).Data2, 2)
            txtData3.Text = GetHex(PLM_Link(lstLinks.SelectedIndex + 1).Data3, 2)
            ' FindStringExact returns -1 when no combo entry matches, which clears the device
            ' selection.
            cmbDevices.SelectedIndex = cmbDevices.FindStringExact(GetDeviceNameFromAddress(PLM_Link(lstLinks.SelectedIndex + 1).Address))
        End If
    End Sub

    Private Sub btnUpdateLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdateLink.Click
        Dim OutCommand(0 To 12) As Byte
        Dim devAddr As String

        'construct individual Insteon command
        OutCommand(0) = STX
        OutCommand(1) = &H6F

        Try
            ' Flags entry 3, for example, writes &H41 then &HA2. With nothing selected (-1), no
            ' case matches and bytes 2 and 3 stay 0.
            Select Case cmbFlags.SelectedIndex
                Case 0
                    OutCommand(2) = &H80
                    OutCommand(3) = 0
                Case 1
                    OutCommand(2) = &H80
                    OutCommand(3) = 2
                Case 2
                    OutCommand(2) = &H80
                    OutCommand(3) = &H22
                Case 3
                    OutCommand(2) = &H41
                    OutCommand(3) = &HA2
                Case 4
                    OutCommand(2) = &H40
                    OutCommand(3) = &HE2
            End Select

            ' Editor text is read as hex, so "1F" becomes 31. Non-hex text or a value over 255
            ' throws, and so does having no selected device. The Catch then reports the error
            ' before anything is written.
            OutCommand(4) = CByte(Convert.ToInt32(txtGroup.Text, 16))
            ' Dots become spaces so NextWord can split an address like "1A.2B.3C" into the bytes
            ' &H1A, &H2B and &H3C.
            devAddr = Replace(GetDeviceAddress(cmbDevices.SelectedItem.ToString), ".", " ")
            OutCommand(5) = CByte(Convert.ToInt32(NextWord(devAddr), 16))
            OutCommand(6) = CByte(Convert.ToInt32(NextWord(devAddr), 16))
            OutCommand(7) = CByte(Convert.ToInt32(NextWord(devAddr), 16))
            OutCommand(8) = CByte(Convert.ToInt32(txtData1.Text, 16))
            OutCommand(9) = CByte(Convert.ToInt32(txtData2.Text, 16))
            OutCommand(10) = CByte(Convert.ToInt32(txtData3.Text, 16))
            ' Only bytes 0 to 10 are sent; the last two array elements are not written.
            Form1.SerialPLM.Write(OutCommand, 0, 11)

        Catch ex As Exception
            MsgBox("Error updating link: " & ex.Message)
        End Try
    End Sub

    Private Sub btnDeleteLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteLink.Click
        Dim OutCommand(0 To 12) As Byte
        Dim devAddr As String

        If lstLinks.SelectedIndex = -1 Then Exit Sub

        'construct individual Insteon command
        Try
            OutCommand(0) = STX
            OutCommand(1) = &H6F
            ' Unlike the update handler, byte 2 is &H80 for every flags choice; only byte 3
            ' follows the combo.
            OutCommand(2) = &H80

            Select Case cmbFlags.SelectedIndex
                Case 0
                    OutCommand(3) = 0
                Case 1
                    OutCommand(3) = 2
                Case 2
                    OutCommand(3) = &H22
                Case 3
                    OutCommand(3) = &HA2
                Case 4
                    OutCommand(3) = &HE2
            End Select

            OutCommand(4) = CByte(Convert.ToInt32(txtGroup.Text, 16))
            devAddr = Replace(GetDeviceAddress(cmbDevices.SelectedItem.ToString), ".", " ")
            OutCommand(5) = CByte(Convert.ToInt32(NextWord(devAddr), 16))
            OutCommand(6) = CByte(Convert.ToInt32(NextWord(devAddr), 16))
            OutCommand(7) = CByte(Convert.ToInt32(NextWord(devAddr), 16))
            OutCommand(8) = CByte(Convert.ToInt32(txtData1.Text, 16))
            OutCommand(9) = CByte(Convert.ToInt32(txtData2.Text, 16))
            OutCommand(10) = CByte(Convert.ToInt32(txtData3.Text, 16))
            Form1.SerialPLM.Write(OutCommand, 0, 11)

        Catch ex As Exception
            MsgBox("Error deleting link: " & ex.Message)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        ' Hiding keeps the form instance for reuse; the Activated handler repopulates it when it
        ' is shown again.
        Me.Hide()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Refresh hands off to Form1's PLM-links menu handler, passing this button's sender and
        ' event args through.
        Form1.mnuEditPLMLinks_Click(sender, e)
    End Sub
End Class
