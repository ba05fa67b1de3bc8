' A timed question prompt: on activation the cursor goes to the answer box, and each timer tick
' advances the progress bar until it is full. It then flashes and hides, unless the answer button
' hides it first.
Option Strict Off
Option Explicit On
Friend Class frmQuestion
	Inherits System.Windows.Forms.Form
	
	Private Sub cmdAnswer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAnswer.Click
		Me.Hide()
	End Sub
	
	Private Sub frmQuestion_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		txtAnswer.Focus()
	End Sub
	
	Private Sub tmrSeconds_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSeconds.Tick
		' With Maximum 30 and a start of 0, the bar reaches 30 on tick 30, and tick 31 ends the
		' question.
		If prgTime.Value >= prgTime.Maximum Then
			' The form flashes red twice before hiding.
			Me.BackColor = System.Drawing.ColorTranslator.FromOle(Red)
			Wait(10)
			Me.BackColor = System.Drawing.ColorTranslator.FromOle(Black)
			Wait(10)
			Me.BackColor = System.Drawing.ColorTranslator.FromOle(Red)
			Wait(10)
			Me.BackColor = System.Drawing.ColorTranslator.FromOle(Black)
			Me.Hide()
		Else
			' Each tick adds exactly one step, so the time allowed is counted in ticks.
			prgTime.Value = prgTime.Value + 1
		End If
	End Sub
End Class
