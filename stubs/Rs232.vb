' Stand-in for Rs232, the serial-port class the W800RF code was written against (W800RF_CommPort in
' Form1), over System.IO.Ports.SerialPort: only the members Form1 calls.
Namespace Global

    Public Class Rs232

        Public Enum DataParity
            Parity_None = System.IO.Ports.Parity.None
        End Enum

        Public Enum DataStopBit
            StopBit_1 = System.IO.Ports.StopBits.One
        End Enum

        Private serial As System.IO.Ports.SerialPort
        ' The bytes the last Read took.
        Public InputStream As Byte()

        ' Opens "COM" & Port (under Mono a file of that name in the current directory).
        Public Sub Open(ByVal Port As Integer, ByVal BaudRate As Integer, ByVal DataBit As Integer, ByVal Parity As DataParity, ByVal StopBit As DataStopBit, ByVal BufferSize As Integer)
            serial = New System.IO.Ports.SerialPort("COM" & Port, BaudRate, Parity, DataBit, StopBit)
            serial.ReadBufferSize = BufferSize
            serial.Open()
        End Sub

        ' Reads up to Bytes of what waits into InputStream and gives the count, or -1 when nothing waits.
        Public Function Read(ByVal Bytes As Integer) As Integer
            If serial.BytesToRead = 0 Then Return -1
            ReDim InputStream(Bytes - 1)
            Dim n As Integer = serial.Read(InputStream, 0, Bytes)
            ReDim Preserve InputStream(n - 1)
            Return n
        End Function

        Public ReadOnly Property IsOpen() As Boolean
            Get
                Return serial IsNot Nothing AndAlso serial.IsOpen
            End Get
        End Property

        Public Sub Close()
            serial.Close()
        End Sub

    End Class

End Namespace
