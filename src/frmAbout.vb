Option Strict Off
Option Explicit On
''' <summary>
''' Shows the application's title and version in the caption and two labels, both read from the
''' assembly information as the form loads; the OK button closes the window.
''' </summary>
Friend Class frmAbout
	Inherits System.Windows.Forms.Form
	
	Private Sub frmAbout_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Me.Text = "About " & My.Application.Info.Title
		lblProduct.Text = My.Application.Info.Title
		lblVersion.Text = "Version " & My.Application.Info.Version.ToString
	End Sub
	
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		Me.Close()
	End Sub
End Class
