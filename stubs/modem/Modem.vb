' Stand-in for the Insteon PowerLinc modem (PLM) and the X10 W800RF receiver, which this machine
' lacks: each device is a pseudo-terminal whose slave side is linked as a COM port file in the
' DeusEx data folder (Mono's SerialPort opens the port name as a path after ChDir(DataPath)).
'   mono Modem.exe DATAFOLDER [PLMPORT [W800PORT]]      ports default to COM3 and COM4
' Lines on standard input:
'   w800 B1 on       the W800RF sends the RF frame of B1 On (on, off, bright, dim; A-P, 1-16)
'   plm 02 50 ...    the PLM sends these hex bytes, e.g. a device's own broadcast
' DeusEx's Mono needs mono-config (next to this file) as $HOME/.mono/config to open a pty as a port.
Module Program
    Declare Function posix_openpt Lib "libc" (ByVal flags As Integer) As Integer
    Declare Function grantpt Lib "libc" (ByVal fd As Integer) As Integer
    Declare Function unlockpt Lib "libc" (ByVal fd As Integer) As Integer
    Declare Function ptsname Lib "libc" (ByVal fd As Integer) As IntPtr
    Declare Function tcgetattr Lib "libc" (ByVal fd As Integer, ByVal termios As Byte()) As Integer
    Declare Sub cfmakeraw Lib "libc" (ByVal termios As Byte())
    Declare Function tcsetattr Lib "libc" (ByVal fd As Integer, ByVal actions As Integer, ByVal termios As Byte()) As Integer
    Declare Function OpenPath Lib "libc" Alias "open" (ByVal path As String, ByVal flags As Integer) As Integer
    Declare Function unlink Lib "libc" (ByVal path As String) As Integer
    Declare Function symlink Lib "libc" (ByVal target As String, ByVal linkpath As String) As Integer
    Declare Function ReadFd Lib "libc" Alias "read" (ByVal fd As Integer, ByVal buf As Byte(), ByVal count As IntPtr) As IntPtr
    Declare Function WriteFd Lib "libc" Alias "write" (ByVal fd As Integer, ByVal buf As Byte(), ByVal count As IntPtr) As IntPtr

    Const O_RDWR_NOCTTY As Integer = &H102
    Dim W800 As Integer

    Sub Main(ByVal args() As String)
        Plm.Port = MakePty(IO.Path.Combine(args(0), If(args.Length > 1, args(1), "COM3")))
        W800 = MakePty(IO.Path.Combine(args(0), If(args.Length > 2, args(2), "COM4")))
        Dim modem As New Threading.Thread(AddressOf Plm.Run) With {.IsBackground = True} ' ends with the input
        modem.Start()
        Dim line As String = Console.ReadLine()
        Do While line IsNot Nothing
            Dim w() As String = LCase(line).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            Try
                If w.Length = 3 AndAlso w(0) = "w800" Then Send(W800, W800RF.Frame(w(1), w(2)))
                If w.Length > 1 AndAlso w(0) = "plm" Then Send(Plm.Port, w.Skip(1).Select(Function(h) Convert.ToByte(h, 16)).ToArray())
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
            line = Console.ReadLine()
        Loop
    End Sub

    ' Opens a pseudo-terminal in raw mode and links its slave side as the port file. The slave is
    ' kept open here too, so the master does not read a hang-up while DeusEx has the port closed.
    Function MakePty(ByVal link As String) As Integer
        Dim fd As Integer = posix_openpt(O_RDWR_NOCTTY)
        Dim termios(63) As Byte
        grantpt(fd)
        unlockpt(fd)
        tcgetattr(fd, termios)
        cfmakeraw(termios)
        tcsetattr(fd, 0, termios)
        Dim slave As String = Runtime.InteropServices.Marshal.PtrToStringAnsi(ptsname(fd))
        OpenPath(slave, O_RDWR_NOCTTY)
        unlink(link)
        symlink(slave, link)
        Console.WriteLine(link & " -> " & slave)
        Return fd
    End Function

    Sub Send(ByVal fd As Integer, ByVal ParamArray bytes() As Byte)
        WriteFd(fd, bytes, New IntPtr(bytes.Length))
        Console.WriteLine(If(fd = W800, "W800RF > ", "PLM > ") & BitConverter.ToString(bytes).Replace("-", " "))
    End Sub

    ' Reads n bytes from fd, waiting for each.
    Function Receive(ByVal fd As Integer, ByVal n As Integer) As Byte()
        Dim b(n - 1) As Byte, one(0) As Byte
        For i As Integer = 0 To n - 1
            Do While ReadFd(fd, one, New IntPtr(1)).ToInt32() <> 1
                Threading.Thread.Sleep(100)
            Loop
            b(i) = one(0)
        Next
        Return b
    End Function
End Module
