''' <summary>
''' Lets the user pick programs from ProgramsOnUSB, showing the first selected program's management
''' code and checking whether the combined slots of all selected programs fit beside
''' ProgramSlotsUsed within ProgramSlotsTotal; Load only hides the form, while Cancel also clears
''' the selection and sets the required count to 0.
''' </summary>
Friend Class frmLoadSpark

	Private Sub frmLoadSpark_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

	End Sub

	Private Sub btnLoadSpark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoadSpark.Click
		Me.Hide()
	End Sub

	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		lstSparks.SelectedItems.Clear()
		lblRequired.Text = "0"
		Me.Hide()
	End Sub

	Private Sub lstSparks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSparks.SelectedIndexChanged
		Dim i As Integer
		Dim lngRequired As Integer
		Dim strManagementCode As String

		lngRequired = 0
		If lstSparks.SelectedItems.Count > 0 Then
			' ProgramsOnUSB is indexed from 1, so list index 0 maps to entry 1.
			strManagementCode = Hex(ProgramsOnUSB(lstSparks.SelectedIndex + 1).Block3)
			' Block3 is zero-padded to 6 hex digits; e.g. Block1=2, Block2=1, Block3=&HAB gives
			' "1-0000AB", then "2-000001-0000AB", then "000002-000001-0000AB".
			strManagementCode = Hex(ProgramsOnUSB(lstSparks.SelectedIndex + 1).Block2) & "-" & Strings.Left("000000", 6 - Len(strManagementCode)) & strManagementCode
			strManagementCode = Hex(ProgramsOnUSB(lstSparks.SelectedIndex + 1).Block1) & "-" & Strings.Left("000000", 13 - Len(strManagementCode)) & strManagementCode
			strManagementCode = Strings.Left("000000", 20 - Len(strManagementCode)) & strManagementCode
			lblCode.Text = strManagementCode
			' Slots are totalled over every selected item, while the code shows only the first
			' one.
			For Each i In lstSparks.SelectedIndices
				lngRequired = lngRequired + ProgramsOnUSB(i + 1).Slots
			Next
		Else
			lblCode.Text = ""
		End If

		lblRequired.Text = lngRequired

		' A selection larger than the free slots shows a full red bar and blocks loading.
		If lngRequired + ProgramSlotsUsed > ProgramSlotsTotal Then
			prgSpace.Value = ProgramSlotsTotal
			prgSpace.ForeColor = System.Drawing.Color.Red
			btnLoadSpark.Enabled = False
		Else
			prgSpace.Value = lngRequired + ProgramSlotsUsed
			prgSpace.ForeColor = System.Drawing.Color.LimeGreen
			' Loading stays disabled when the selection needs no slots.
			If lngRequired > 0 Then
				btnLoadSpark.Enabled = True
			Else
				btnLoadSpark.Enabled = False
			End If
		End If
	End Sub

End Class
