Public Class MainWindowTests

    <Fact>
    Public Sub StartReadsTheIniLoadsTheMacroFileAndRunsStartup()
        Main()
        ' A window of its own, started as the program starts its main window, so what other tests
        ' changed since the program started does not count.
        Dim f As Form1 = Nothing
        Dim shown As Boolean, height As Integer, log As String = ""
        OnUI(Sub()
                 f = New Form1()
                 f.Show()
                 shown = f.Visible
                 height = f.splDevMac.SplitterDistance
                 log = f.rtbEvent.Text
             End Sub)
        Try
            Assert.True(shown)
            Assert.Equal(150, height)
            Assert.Equal(3S, SecurityDuration)
            Assert.Equal(2S, GetDeviceNum("startup"))
            Assert.Equal("Porch", Dev(1).Name)
            Assert.Contains("started", log)
        Finally
            OnUI(Sub() f.Dispose())
        End Try
    End Sub

End Class
