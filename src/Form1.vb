Imports Microsoft.VisualBasic.Strings
Imports System
Imports System.Diagnostics
Imports System.Threading
Imports Microsoft.Win32
Imports System.Math
Imports System.IO.Ports
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.Compatibility.VB6


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class Form1
    Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' The error-text buffer must be pre-sized to at least cchErrorText characters before the
        ''' call, as with mciSendString.
        ''' </summary>
        Private Declare Function mciGetErrorString Lib "winmm.dll" Alias "mciGetErrorStringA" (ByVal fdwError As Integer, ByVal lpszErrorText As String, ByVal cchErrorText As Integer) As Boolean

        ''' <summary>
        ''' True only while InitializeComponent runs in the constructor. Handlers fired by the
        ''' designer setting control properties can test it to tell setup apart from user action.
        ''' </summary>
        Dim IsInitializing As Boolean
        Dim LastDevice As String
        Dim Moving As Boolean
        Dim MovingTime As Boolean
        Dim Opening As String
        Dim StartMacroFile As String
        Dim gotohack As Boolean
        Dim gotomedical As Boolean
        ''' <summary>
        ''' The array bound is 100, so it holds 101 Short slots, indexed 0 to 100; WaveFileCount is
        ''' a separate Short counter and is not tied to that bound by any shown code.
        ''' </summary>
        Dim WaveFiles(100) As Short
        Dim WaveFileCount As Short
        Dim Controller As Short
        Dim DevicesSorting As Boolean
        Dim InsteonControls As Boolean
        Dim CommandsLabels As Boolean
        Dim Open_EditPLM As Boolean


        Dim NeedsSaving As Boolean
        ''' <summary>
        ''' ManualChange is an Integer while its group and direction companions are Short, so only
        ''' it can hold values beyond 32767.
        ''' </summary>
        Dim ManualChange As Integer
        Dim ManualChangeGroup As Short
        Dim ManualChangeDirection As Short

        ''' <summary>
        ''' Public, like the receive fields below it, so code outside this form can read and change
        ''' the receive state directly.
        ''' </summary>
        Public PLM_running As Boolean
        ' PLM receive ring (see PLM): bytes at 1 to 1000, the first 30 repeated at 1001 to 1030
        Public RxBuffer(1030) As Byte
        ''' <summary>
        ''' With the first 30 bytes mirrored at 1001 to 1030, a message starting at 995 and 20 bytes
        ''' long can be read straight through 995 to 1014, because 1001 to 1014 hold copies of 1 to
        ''' 14.
        ''' </summary>
        Public RxLastWrite As Short
        Public RxStart As Short
        Public retrying_nak As Boolean

        Dim W800RF_BlockUntil As Decimal

        'W800RF Globals
        Dim W800RF_BlockDuplicates As Boolean
        ''' <summary>
        ''' A field initializer, so the Rs232 object is created when the constructor starts, before
        ''' InitializeComponent runs.
        ''' </summary>
        Dim W800RF_CommPort As New Rs232()
        Dim W800RF_CommPortNum As Short
        Dim W800RF_sBuffer As String

        Dim eventmask As IntPtr = 0
        ''' <summary>
        ''' Fixed 128-character reply buffer for mciSendString. Any cchReturn passed with it must
        ''' not exceed 128, or the API may write past the buffer.
        ''' </summary>
        Dim returnData As String = Space(128)

        Dim ImmediateA As String
        Dim ImmediateB As String
        Dim ImmediateC As String
        Dim ImmediateD As String

        ''' <summary>
        ''' Just My Code debugging steps over this constructor and does not stop in it.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Public Sub New()
            ' Field initializers such as the Rs232 instance and returnData run right after this
            ' base call, ahead of the remaining constructor body.
            MyBase.New()

            'This call is required by the Windows Form Designer.
            IsInitializing = True
            InitializeComponent()
            IsInitializing = False
            ' Runs only after InitializeComponent has returned and IsInitializing is back to
            ' False, so designer setup is finished before the watcher is attached.
            SerialEvents.Watch(SerialPLM) ' Mono raises no DataReceived: stubs/SerialEvents.vb
        End Sub

        'Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
            ' Disposing is True only for an explicit Dispose call, not from the finalizer, so only
            ' then is it right to touch other managed objects such as the component container.
            If Disposing Then
                ' The container can be Nothing when the designer placed no components that need
                ' it.
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
            ' Runs on both paths so the base Form always releases its window handle and its own
            ' resources.
            MyBase.Dispose(Disposing)
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        ''' <summary>
        ''' Not declared WithEvents, so no Handles clause can bind to it; the dialogs on the
        ''' following lines are the same.
        ''' </summary>
        Public ToolTip1 As System.Windows.Forms.ToolTip
        ''' <summary>
        ''' WithEvents wires any Handles clauses whenever the field is assigned, and reassigning it
        ''' moves them to the new timer; a Windows Forms Timer raises Tick on the UI thread, so
        ''' handlers can use controls and form fields without locking.
        ''' </summary>
        Public WithEvents tmrSeconds As System.Windows.Forms.Timer
        Public WithEvents tmrTimer As System.Windows.Forms.Timer
        Public CommonDialogOpen As System.Windows.Forms.OpenFileDialog
        Public CommonDialogSave As System.Windows.Forms.SaveFileDialog
        Public WithEvents controlcm1 As Axcm11a.Axcontrolcm
        Public WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuClearMacros As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuClearAll As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuSep1 As System.Windows.Forms.ToolStripSeparator
        Public WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuBackground As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuSound As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuSep4 As System.Windows.Forms.ToolStripSeparator
        Public WithEvents mnuDebug As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuShowDetail As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuSep5 As System.Windows.Forms.ToolStripSeparator
        Public WithEvents mnuSortAddress As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuSortName As System.Windows.Forms.ToolStripMenuItem
        Public WithEvents mnuSep3 As System.Windows.Forms.ToolStripSeparator
        ''' <summary>
        ''' Friend members can be reached only from inside this assembly, unlike the Public fields
        ''' above.
        ''' </summary>
        Friend WithEvents btnGetSettings As System.Windows.Forms.Button
        Friend WithEvents mnuEditPLMLinks As System.Windows.Forms.ToolStripMenuItem
        Friend WithEvents cmdInsert As System.Windows.Forms.Button
        Friend WithEvents picLEDoff As System.Windows.Forms.PictureBox
        Friend WithEvents picLEDon As System.Windows.Forms.PictureBox
        Friend WithEvents picLEDrfOff As System.Windows.Forms.PictureBox
        Friend WithEvents picLEDtransmitOn As System.Windows.Forms.PictureBox
        Friend WithEvents picLEDtransmitOff As System.Windows.Forms.PictureBox
        Friend WithEvents picLEDrfOn As System.Windows.Forms.PictureBox
        Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' An ActiveX wrapper around Windows Media Player; like every Ax control it depends on the
        ''' COM control being registered on the machine.
        ''' </summary>
        Friend WithEvents AxWindowsMediaPlayer1 As AxWMPLib.AxWindowsMediaPlayer
        Friend WithEvents tabPageImmediate As System.Windows.Forms.TabPage
        Friend WithEvents rdoImmediateA As System.Windows.Forms.RadioButton
        Friend WithEvents rdoImmediateD As System.Windows.Forms.RadioButton
        Friend WithEvents rdoImmediateC As System.Windows.Forms.RadioButton
        Friend WithEvents rdoImmediateB As System.Windows.Forms.RadioButton
        Friend WithEvents tabPageAudio As System.Windows.Forms.TabPage
        Friend WithEvents lblSong As System.Windows.Forms.Label
        Friend WithEvents lstPlaylist As System.Windows.Forms.ListBox
        Friend WithEvents chkShuffle As System.Windows.Forms.CheckBox
        Friend WithEvents chkLoop As System.Windows.Forms.CheckBox
        Friend WithEvents btnPlaylistClear As System.Windows.Forms.Button
        Friend WithEvents btnPlaylistLoad As System.Windows.Forms.Button
        ''' <summary>
        ''' Also a Windows Forms Timer, so its Tick runs on the UI thread between other handlers and
        ''' never overlaps them.
        ''' </summary>
        Friend WithEvents tmrManualChange As System.Windows.Forms.Timer

End Class
