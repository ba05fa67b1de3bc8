Option Strict Off
Option Explicit On
Friend Class dlgPasteMacro
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' The callers clear PasteMacro before ShowDialog and insert it at the caret afterwards, so
	''' only OK sets it; Cancel or closing the window leaves it empty.
	''' </summary>
	Private Sub dlgPasteMacro_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
		Dim i As Short
		If Not Me.Visible Then Exit Sub
		' Rebuilt each time the dialog is shown, so devices added since the last time are listed.
		' Item i - 1 is Dev(i).
		lstDevices.Items.Clear()
		For i = 1 To NumDevices
			lstDevices.Items.Add(Dev(i).Address & "  " & Dev(i).Name)
		Next i
	End Sub
	
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		Dim i As Short
		If lstDevices.SelectedIndex > -1 Then
			i = lstDevices.SelectedIndex + 1
			' A macro names a device by one word, as ParseMacro reads it, so a device without a
			' name is inserted by its address.
			If Len(Dev(i).Name) > 0 Then
				PasteMacro = Dev(i).Name & " "
			Else
				PasteMacro = Dev(i).Address & " "
			End If
		End If
		Me.Close()
	End Sub
	
	Private Sub lstDevices_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstDevices.DoubleClick
		OKButton_Click(OKButton, New System.EventArgs())
	End Sub
	
	Private Sub Cancel_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel_Button.Click
		Me.Close()
	End Sub
End Class
