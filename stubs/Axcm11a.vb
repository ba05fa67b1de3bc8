' Stand-in for Axcm11a.Axcontrolcm, the Windows Forms wrapper of the CM11A X10 interface ActiveX
' control (controlcm1 in Form1): only the members Form1 calls. The interface is two files in the
' current folder (the data folder): once Init is called, each line appended to cm11a.in is X10 heard
' on the power line, "A1 A2 3" or "A1 5 40" (addresses, the interface's command number, extra),
' raised as X10SingleEvent for each address and then X10Event, on the thread that called Init; what
' Exec and ClearMem would send is appended to cm11a.log.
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
        Private WithEvents Listener As System.Windows.Forms.Timer
        Private InFile As String
        Private InRead As Long

        ' 0: initialised. Lines already in cm11a.in are not heard.
        Public Function Init() As Short
            InFile = IO.Path.GetFullPath("cm11a.in")
            InRead = If(IO.File.Exists(InFile), New IO.FileInfo(InFile).Length, 0)
            If Listener Is Nothing Then Listener = New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
            Return 0
        End Function

        ' One line a call: "A1 2 0 0 0" (house, unit, command, level, data).
        Public Sub Exec(ByVal house As String, ByVal unit As String, ByVal command As Short, Optional ByVal level As Short = 0, Optional ByVal data1 As Short = 0, Optional ByVal data2 As Short = 0)
            IO.File.AppendAllText("cm11a.log", house & unit & " " & command & " " & level & " " & data1 & " " & data2 & vbLf)
        End Sub

        Public Sub ClearMem()
            IO.File.AppendAllText("cm11a.log", "ClearMem" & vbLf)
        End Sub

        ' A disposed interface hears nothing more.
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing And Listener IsNot Nothing Then Listener.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Private Sub Listener_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Listener.Tick
            If Not IO.File.Exists(InFile) Then Exit Sub
            Dim heard As String
            Using stream As New IO.FileStream(InFile, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
                If stream.Length <= InRead Then Exit Sub
                stream.Position = InRead
                heard = New IO.StreamReader(stream).ReadToEnd()
            End Using
            ' A line still being written waits for its end.
            heard = heard.Substring(0, heard.LastIndexOf(vbLf) + 1)
            InRead += System.Text.Encoding.UTF8.GetByteCount(heard)
            For Each line As String In heard.Split(New Char() {vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
                Dim words As String() = line.Trim().Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim n As Integer = 0
                Do While n < words.Length AndAlso words(n).ToUpper() Like "[A-P]#*"
                    RaiseEvent X10SingleEvent(Me, New __controlcm_X10SingleEventEvent(words(n)))
                    n += 1
                Loop
                If n < words.Length Then
                    RaiseEvent X10Event(Me, New __controlcm_X10EventEvent(String.Join(" ", words, 0, n), CShort(Val(words(n))), String.Join(" ", words, n + 1, words.Length - n - 1)))
                End If
            Next
        End Sub

    End Class

End Namespace
