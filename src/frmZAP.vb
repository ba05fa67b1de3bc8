' Form that beeps whenever it is activated, and hides rather than closes when cmdAlive is clicked.
Option Strict Off
Option Explicit On
Friend Class frmZAP
	Inherits System.Windows.Forms.Form
	
    Private Sub cmdAlive_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAlive.Click
        ' Hiding keeps the instance for reuse.
        Me.Hide()
    End Sub
	
    Private Sub frmZAP_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Beep()
    End Sub
End Class
