' A dialog of four checkboxes, all cleared on every activation; OK hides it with the ticked boxes
' left as they are, while Cancel clears all four before hiding, so nothing stays selected.
Option Strict Off
Option Explicit On
Friend Class dlgRegenAdmin
    Inherits System.Windows.Forms.Form
    Private Sub Cancel_Button_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Cancel_Button.Click
        chkStrengthen.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkReset.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkInsurance.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkDeath.CheckState = System.Windows.Forms.CheckState.Unchecked
        Hide()
    End Sub
    ''' <summary>
    ''' Activated fires each time the form gains focus, not only when first shown, so any ticks are
    ''' wiped then too.
    ''' </summary>
    Private Sub dlgRegenAdmin_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        chkStrengthen.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkReset.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkInsurance.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkDeath.CheckState = System.Windows.Forms.CheckState.Unchecked
    End Sub
	
	
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		' Hiding instead of closing keeps the form and its checkbox states alive after it
		' disappears.
		Hide()
	End Sub
	
End Class
