Option Strict Off
Option Explicit On
''' <summary>
''' The regen dialog: only closed (File > Exit), never shown by the code; it is the regen window.
''' </summary>
Friend Class dlgRegen
	Inherits frmRegen
End Class
