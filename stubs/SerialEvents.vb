' Stand-in for the DataReceived event of System.IO.Ports.SerialPort, which Mono's SerialPort never
' raises on Linux (bytes arrive and BytesToRead counts them, the event stays silent): a watcher
' thread polls the port and, while bytes wait, raises the event as .NET does, on a worker thread,
' through Mono's internal SerialPort.OnDataReceived, so the program's handler runs as written.
Module SerialEvents

    ' Watches port from now on, whether it is open or not, for as long as the program runs.
    Sub Watch(ByVal port As IO.Ports.SerialPort)
        Dim raise As Reflection.MethodInfo = GetType(IO.Ports.SerialPort).GetMethod("OnDataReceived", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, New Type() {GetType(IO.Ports.SerialDataReceivedEventArgs)}, Nothing)
        Dim chars As Object = Activator.CreateInstance(GetType(IO.Ports.SerialDataReceivedEventArgs), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, New Object() {IO.Ports.SerialData.Chars}, Nothing)
        Dim watcher As New Threading.Thread(Sub()
                                                Do
                                                    Threading.Thread.Sleep(10)
                                                    Dim waiting As Integer
                                                    Try
                                                        waiting = If(port.IsOpen, port.BytesToRead, 0)
                                                    Catch ex As InvalidOperationException ' closed meanwhile
                                                        waiting = 0
                                                    End Try
                                                    ' Once per byte come in, as .NET raises it when characters arrive one by one
                                                    ' at a modem's low baud rate; the first handler call reads them all.
                                                    For i As Integer = 1 To waiting
                                                        raise.Invoke(port, New Object() {chars})
                                                    Next
                                                Loop
                                            End Sub)
        watcher.IsBackground = True
        watcher.Start()
    End Sub

End Module
