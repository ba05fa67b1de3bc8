' Stand-in for Axcm11a.Axcontrolcm, the Windows Forms wrapper of the CM11A X10 interface ActiveX
' control (controlcm1 in Form1): only the members Form1 calls. No device is driven; Exec and
' ClearMem record what would be sent in Sent, and RaiseX10Event / RaiseX10SingleEvent raise the
' events the interface raises when it reports X10 from the power line.
Namespace Global.Axcm11a

    Public Class __controlcm_X10EventEvent
        Public devices As String
        Public command As Short
        Public extra As String
        Public Sub New(ByVal devices As String, ByVal command As Short, ByVal extra As String)
            Me.devices = devices
            Me.command = command
            Me.extra = extra
        End Sub
    End Class

    Public Class __controlcm_X10SingleEventEvent
        Public devices As String
        Public Sub New(ByVal devices As String)
            Me.devices = devices
        End Sub
    End Class

    Public Class Axcontrolcm
        Inherits System.Windows.Forms.Control

        Public Event X10Event(ByVal sender As Object, ByVal e As __controlcm_X10EventEvent)
        Public Event X10SingleEvent(ByVal sender As Object, ByVal e As __controlcm_X10SingleEventEvent)

        Public comport As Short
        ' What would have gone to the interface, one entry a call: "A1 2 0 0 0" (house, unit, command, level, data), "ClearMem".
        Public ReadOnly Sent As New List(Of String)

        ' 0: initialised.
        Public Function Init() As Short
            Return 0
        End Function

        Public Sub Exec(ByVal house As String, ByVal unit As String, ByVal command As Short, Optional ByVal level As Short = 0, Optional ByVal data1 As Short = 0, Optional ByVal data2 As Short = 0)
            Sent.Add(house & unit & " " & command & " " & level & " " & data1 & " " & data2)
        End Sub

        Public Sub ClearMem()
            Sent.Add("ClearMem")
        End Sub

        Public Sub RaiseX10Event(ByVal devices As String, ByVal command As Short, ByVal extra As String)
            RaiseEvent X10Event(Me, New __controlcm_X10EventEvent(devices, command, extra))
        End Sub

        Public Sub RaiseX10SingleEvent(ByVal devices As String)
            RaiseEvent X10SingleEvent(Me, New __controlcm_X10SingleEventEvent(devices))
        End Sub

    End Class

End Namespace
