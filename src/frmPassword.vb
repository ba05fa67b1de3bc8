' A guessing form: each letter or digit keypress still offered in lblCharacters uncovers its
' positions in the hidden word kept in Tag, or else costs one error, and is then struck from the
' offered list. The first valid key starts a timer that fills prgTime, and activation stops it.
' The form hides on timeout, when errors drop below zero, or once the uncovered text equals Tag.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmPassword
	Inherits System.Windows.Forms.Form
	
	Private Sub frmPassword_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		
		tmrSeconds.Enabled = False
		txtAnswer.Focus()
		
	End Sub
	
	Private Sub tmrSeconds_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSeconds.Tick
		
		' When the bar is full, the form flashes and hides instead of advancing.
		If prgTime.Value >= prgTime.Maximum Then
			
			BackColor = System.Drawing.ColorTranslator.FromOle(Red)
			Wait(10)
			BackColor = System.Drawing.ColorTranslator.FromOle(Black)
			Wait(10)
			BackColor = System.Drawing.ColorTranslator.FromOle(Red)
			Wait(10)
			BackColor = System.Drawing.ColorTranslator.FromOle(Black)
			
			Me.Hide()
			
			Exit Sub
			
		End If
		
		prgTime.Value = prgTime.Value + 1
		
	End Sub
	
	Private Sub txtAnswer_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtAnswer.KeyPress
		
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Dim Message As String
		Dim startPos As Short
		Dim I As Short
		Dim inLengthPassword As Short
		
		If Not IsLetterOrDigit(Chr(KeyAscii)) Then GoTo EventExitSub
		' Characters already struck from lblCharacters are ignored, so each can be tried only
		' once.
		If InStr(1, LCase(lblCharacters.Text), LCase(Chr(KeyAscii)), 1) = 0 Then GoTo EventExitSub
		
		tmrSeconds.Enabled = True
		
		startPos = InStr(1, LCase(Me.Tag), LCase(Chr(KeyAscii)), 1)
		
		If startPos > 0 Then
			
			inLengthPassword = Len(Me.Tag)
			
			For I = 1 To inLengthPassword
				
				If LCase(Chr(KeyAscii)) = LCase(Mid(Me.Tag, I, 1)) Then
					
					Message = lblPassword.Text
					
					Mid(Message, I, 1) = Chr(KeyAscii)
					
					lblPassword.Text = UCase(Message)
					
				End If
				
			Next I
			
			
		Else
			
			lblErrors.Text = VB6.Format(Val(lblErrors.Text) - 1)
			
		End If
		
		startPos = InStr(1, LCase(lblCharacters.Text), LCase(Chr(KeyAscii)), 1)
		
		If startPos > 0 Then
			
			lblCharacters.Text = Microsoft.VisualBasic.Left(lblCharacters.Text, startPos - 1) & Microsoft.VisualBasic.Right(lblCharacters.Text, Len(lblCharacters.Text) - startPos)
			
		End If
		
		' With errors at 2, the third miss reaches -1 and hides the form.
		If Val(lblErrors.Text) < 0 Then
			
			Me.Hide()
			
		End If
		
		If LCase(lblPassword.Text) = LCase(Me.Tag) Then
			
			Me.Hide()
			
		End If
		
EventExitSub: 
		eventArgs.KeyChar = Chr(KeyAscii)
		
		If KeyAscii = 0 Then
			
			eventArgs.Handled = True
			
		End If
		
	End Sub
End Class
