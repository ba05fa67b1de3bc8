Imports System.IO

Public Class MainWindowTests

    <Fact>
    Public Sub J1_StartReadsTheIniLoadsTheMacroFileAndRunsStartup()
        Dim f As Form1 = Main()
        Dim shown As Boolean, height As Integer
        OnUI(Sub()
                 shown = f.Visible
                 height = f.splDevMac.SplitterDistance
             End Sub)
        Assert.True(shown)
        Assert.Equal(150, height)
        Assert.Equal(3S, SecurityDuration)
        Assert.Equal(2S, GetDeviceNum("startup"))
        Assert.Equal("Porch", Dev(1).Name)
        Assert.Contains("started", LogText())
    End Sub

End Class
