Imports System.IO
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Test helpers: one UI thread where the program's windows live, the main window started once
''' the way the program starts it, and answers to the message boxes it asks.
''' </summary>
Module Program

    Private ui As SynchronizationContext

    ''' <summary>Runs code on the UI thread and hands back what it threw.</summary>
    Sub OnUI(ByVal action As Action)
        If ui Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    ui = New WindowsFormsSynchronizationContext()
                                    SynchronizationContext.SetSynchronizationContext(ui)
                                    ready.Set()
                                    ' An error in a handler is printed, not answered with Application.Exit, which
                                    ' would ask whether to exit; the runner's abort at the end just ends the thread.
                                    AddHandler Application.ThreadException, Sub(sender, e)
                                                                                If Not TypeOf e.Exception Is ThreadAbortException Then Console.WriteLine(e.Exception)
                                                                            End Sub
                                    Application.Run()
                                End Sub)
            t.SetApartmentState(ApartmentState.STA)
            t.IsBackground = True
            t.Start()
            ready.WaitOne()
        End If
        Dim failure As Exception = Nothing
        ui.Send(Sub(state)
                    Try
                        action()
                    Catch ex As Exception
                        failure = ex
                    End Try
                End Sub, Nothing)
        If failure IsNot Nothing Then Throw New TargetInvocationException(failure)
    End Sub

    ''' <summary>The data folder Form1_Load names: Documents (HOME under Mono) \ Deus Ex Machina.</summary>
    Function DataFolder() As String
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "Deus Ex Machina")
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Public Const StartIni As String = "Sound off" & vbCrLf & "Macros:Default.dev" & vbCrLf & "Security Duration:3" & vbCrLf & "Device list panel height:150" & vbCrLf

    ''' <summary>The main window, started once as the program starts it, with the shipped INI.</summary>
    Function Main() As Form1
        Static started As Boolean
        If Not started Then
            started = True
            File.WriteAllText(Path.Combine(DataFolder(), "Deus Ex Machina.ini"), StartIni)
            File.WriteAllText(Path.Combine(DataFolder(), "Default.dev"),
                """DEVICES""" & vbCrLf &
                """Device"",""A1"",""Porch"",1,255,255,0,""X10"",0,0" & vbCrLf &
                """Device"",""startup"",""startup"",0,255,255,0,""Variable"",0,0" & vbCrLf &
                """Macro"",""startup"",0,""print started""" & vbCrLf &
                """TIME""" & vbCrLf & """IMMEDIATE""" & vbCrLf &
                """Macro"",""""" & vbCrLf & """Macro"",""""" & vbCrLf & """Macro"",""""" & vbCrLf & """Macro"",""""" & vbCrLf &
                """EOF""" & vbCrLf)
            OnUI(Sub() DeusEx.My.MyProject.Forms.Form1.Show())
        End If
        ' The default instances are kept per thread: the program's are the UI thread's.
        Dim f As Form1 = Nothing
        OnUI(Sub() f = DeusEx.My.MyProject.Forms.Form1)
        Return f
    End Function

    ''' <summary>What the other tests find in place (devices, macros, lists, log, controller), for RestoreState.</summary>
    Function SaveState(ByVal f As Form1) As Object()
        Return {NumDevices, Dev.Clone(), DevMacro.Clone(), f.cmbAddress.Items.Cast(Of Object).ToArray(), f.cmbName.Items.Cast(Of Object).ToArray(), f.rtbEvent.Rtf, Field("Controller").GetValue(f)}
    End Function

    Sub RestoreState(ByVal f As Form1, ByVal saved As Object())
        NumDevices = saved(0) : Dev = saved(1) : DevMacro = saved(2)
        f.cmbAddress.Items.Clear() : f.cmbAddress.Items.AddRange(saved(3))
        f.cmbName.Items.Clear() : f.cmbName.Items.AddRange(saved(4))
        f.SortDevices()
        f.rtbEvent.Rtf = saved(5)
        Field("Controller").SetValue(f, saved(6))
    End Sub

    ''' <summary>Reads or sets one of Form1's private fields, as a user's action would leave it.</summary>
    Function Field(ByVal name As String) As FieldInfo
        Return GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
    End Function

    ''' <summary>Calls a handler of one of the program's windows, the window as sender, on this thread.</summary>
    Sub Fire(ByVal target As Object, ByVal name As String, Optional ByVal e As Object = Nothing)
        target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, New Object() {target, If(e, EventArgs.Empty)})
    End Sub

    ''' <summary>Calls one of the main window's private handlers on the UI thread, with empty event arguments by default.</summary>
    Sub Handler(ByVal name As String, Optional ByVal args As EventArgs = Nothing)
        Dim f As Form1 = Main()
        OnUI(Sub() Fire(f, name, args))
    End Sub

    ''' <summary>Raises a control's own event (Leave, KeyDown, Activated...) as the user's action or the window manager raises it.</summary>
    Sub Raise(ByVal c As Control, ByVal name As String, ByVal e As EventArgs)
        c.GetType().GetMethod("On" & name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>The modal window Answer last clicked a button in.</summary>
    Public Answered As Form

    ''' <summary>
    ''' On the next modal window (message box or dialog) the program opens, runs setup on it, then
    ''' clicks the button named or labelled button. Returns the waiting timer, to stop once the
    ''' handler has returned, so it cannot click a later window.
    ''' </summary>
    Function Answer(ByVal button As String, Optional ByVal setup As Action(Of Form) = Nothing) As System.Windows.Forms.Timer
        Dim t As System.Windows.Forms.Timer = Nothing
        Answered = Nothing
        OnUI(Sub()
                 t = New System.Windows.Forms.Timer With {.Interval = 100}
                 AddHandler t.Tick, Sub()
                                        For Each f As Form In Application.OpenForms
                                            If f.Modal Then
                                                For Each b As Button In Find(Of Button)(f)
                                                    If b.Name = button Or b.Text.Replace("&", "") = button Then
                                                        t.Stop()
                                                        Answered = f
                                                        If setup IsNot Nothing Then setup(f)
                                                        b.PerformClick()
                                                        Exit Sub
                                                    End If
                                                Next
                                            End If
                                        Next
                                    End Sub
                 t.Start()
             End Sub)
        Return t
    End Function

    ''' <summary>Answer for a file dialog: file typed as its file name.</summary>
    Function AnswerFile(ByVal button As String, ByVal file As String) As System.Windows.Forms.Timer
        Return Answer(button, Sub(d) Find(Of ComboBox)(d).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file)
    End Function

    ''' <summary>The controls of type T inside parent, at any depth.</summary>
    Iterator Function Find(Of T As Control)(ByVal parent As Control) As IEnumerable(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then Yield DirectCast(c, T)
            For Each x As T In Find(Of T)(c)
                Yield x
            Next
        Next
    End Function

    ''' <summary>What the CM11A stand-in sent, a line a command (cm11a.log in the data folder).</summary>
    Function Cm11aLog() As String()
        Dim file As String = Path.Combine(DataFolder(), "cm11a.log")
        Return If(IO.File.Exists(file), IO.File.ReadAllLines(file), New String() {})
    End Function

    ''' <summary>The text of the event log.</summary>
    Function LogText() As String
        Dim s As String = ""
        OnUI(Sub() s = Main().rtbEvent.Text)
        Return s
    End Function

End Module
