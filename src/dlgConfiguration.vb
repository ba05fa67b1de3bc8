''' <summary>
''' Settings dialog: OK and Cancel record a DialogResult and close, Browse copies a chosen file path
''' into the filename box, and the interface radio buttons and W800RF checkbox switch the matching
''' COM port number controls on or off.
''' </summary>
Public Class dlgConfiguration

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The filename box changes only when the picker returns OK, so cancelling it keeps any
        ' path already entered.
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtFilename.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' These radio handlers fire on both checking and unchecking and never read Checked, so
    ''' whichever fires last decides whether the port number is editable.
    ''' </summary>
    Private Sub rbNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbNone.CheckedChanged
        numComInterface.Enabled = False
    End Sub

    Private Sub rbCM11A_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbCM11A.CheckedChanged
        numComInterface.Enabled = True
    End Sub

    Private Sub rbPLM_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbPLM.CheckedChanged
        numComInterface.Enabled = True
    End Sub

    Private Sub chkW800RF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkW800RF.CheckedChanged
        ' Whether the port box can be edited follows the checkbox on every toggle.
        If chkW800RF.Checked Then
            numComW800RF.Enabled = True
        Else
            numComW800RF.Enabled = False
        End If

    End Sub

    Private Sub dlgConfiguration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
