' Stand-in for Microsoft.VisualBasic.Compatibility.VB6, the VB6 compatibility library, which is
' not to be had here: only the members this program calls (Format, GetItemString, PixelsToTwipsY).
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    Public Module Support

        Public Function Format(ByVal Expression As Object, Optional ByVal Style As String = "") As String
            Return Microsoft.VisualBasic.Strings.Format(Expression, Style)
        End Function

        Public Function GetItemString(ByVal list As System.Windows.Forms.ListControl, ByVal index As Integer) As String
            Dim items As System.Collections.IList = Nothing
            If TypeOf list Is System.Windows.Forms.ListBox Then items = DirectCast(list, System.Windows.Forms.ListBox).Items
            If TypeOf list Is System.Windows.Forms.ComboBox Then items = DirectCast(list, System.Windows.Forms.ComboBox).Items
            If items Is Nothing OrElse index < 0 OrElse index >= items.Count Then Return ""
            Return list.GetItemText(items(index))
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * 15
        End Function

    End Module

End Namespace
