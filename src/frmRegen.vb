Option Strict Off
Option Explicit On
''' <summary>
''' Base of dlgRegen; its only code closes the window from its close button.
''' </summary>
Friend Class frmRegen
	Inherits System.Windows.Forms.Form
	
	Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
		Me.Close()
	End Sub
End Class
