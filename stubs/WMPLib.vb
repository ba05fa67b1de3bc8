' Stand-in for Windows Media Player: AxWMPLib.AxWindowsMediaPlayer (the Windows Forms wrapper of
' the WMP ActiveX control, AxWindowsMediaPlayer1 in Form1) and the WMPLib types it hands out.
' Only the members Form1 calls. It keeps a real playlist, loaded from .m3u/.wpl files or built
' item by item, with a current item, play state, modes and volume, and plays no sound.
Namespace Global.AxWMPLib

    Public Class AxWindowsMediaPlayer
        Inherits System.Windows.Forms.Control

        Public ReadOnly Ctlcontrols As New WMPLib.IWMPControls(Me)
        Public ReadOnly settings As New WMPLib.IWMPSettings()
        Public ReadOnly playlistCollection As New WMPLib.IWMPPlaylistCollection()
        Public currentPlaylist As New WMPLib.IWMPPlaylist()
        Friend state As WMPLib.WMPPlayState = WMPLib.WMPPlayState.wmppsUndefined
        Private mURL As String = ""

        ' A playlist file (.m3u, .wpl) becomes the current playlist, any other file a playlist of
        ' that one item; playback starts, as with the player's autoStart.
        Public Property URL() As String
            Get
                Return mURL
            End Get
            Set(ByVal value As String)
                mURL = value
                currentPlaylist = New WMPLib.IWMPPlaylist()
                currentPlaylist.name = WMPLib.IWMPMedia.Title(value)
                Dim ext As String = LCase(System.IO.Path.GetExtension(value))
                If ext = ".m3u" Or ext = ".wpl" Then
                    If System.IO.File.Exists(value) Then
                        Dim folder As String = value.Substring(0, value.Replace("/"c, "\"c).LastIndexOf("\"c) + 1)
                        Dim entries As New List(Of String)
                        If ext = ".m3u" Then
                            For Each line As String In System.IO.File.ReadAllLines(value)
                                If Trim(line) <> "" And Not line.StartsWith("#") Then entries.Add(Trim(line))
                            Next
                        Else
                            For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(System.IO.File.ReadAllText(value), "<media\s+src=""([^""]*)""")
                                entries.Add(System.Net.WebUtility.HtmlDecode(m.Groups(1).Value))
                            Next
                        End If
                        For Each entry As String In entries
                            ' Relative entries are relative to the playlist's folder.
                            If Not (entry.Contains(":") Or entry.StartsWith("\") Or entry.StartsWith("/")) Then entry = folder & entry
                            currentPlaylist.appendItem(newMedia(entry))
                        Next
                    End If
                ElseIf value <> "" Then
                    currentPlaylist.appendItem(newMedia(value))
                End If
                If currentPlaylist.count > 0 Then Ctlcontrols.play()
            End Set
        End Property

        Public Function newMedia(ByVal url As String) As WMPLib.IWMPMedia
            Return New WMPLib.IWMPMedia(url)
        End Function

        Public ReadOnly Property currentMedia() As WMPLib.IWMPMedia
            Get
                If currentPlaylist.position < 0 Or currentPlaylist.position >= currentPlaylist.count Then Return Nothing
                Return currentPlaylist(currentPlaylist.position)
            End Get
        End Property

        ' Nothing plays once the current item is gone (playlist cleared or emptied).
        Public ReadOnly Property playState() As WMPLib.WMPPlayState
            Get
                If state = WMPLib.WMPPlayState.wmppsPlaying And currentMedia Is Nothing Then Return WMPLib.WMPPlayState.wmppsStopped
                Return state
            End Get
        End Property

    End Class

End Namespace

Namespace Global.WMPLib

    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPaused = 2
        wmppsPlaying = 3
    End Enum

    Public Class IWMPMedia
        Public name As String

        Public Sub New(ByVal url As String)
            name = Title(url)
        End Sub

        ' The file name without folder and extension, as the player names untagged files.
        Friend Shared Function Title(ByVal url As String) As String
            Dim f As String = url.Substring(url.Replace("/"c, "\"c).LastIndexOf("\"c) + 1)
            If f.Contains(".") Then f = f.Substring(0, f.LastIndexOf("."c))
            Return f
        End Function
    End Class

    Public Class IWMPPlaylist
        Public name As String = ""
        Friend ReadOnly items As New List(Of IWMPMedia)
        ' Index of the current item, -1 before any.
        Friend position As Integer = -1

        Public ReadOnly Property count() As Integer
            Get
                Return items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As IWMPMedia
            Get
                Return items(index)
            End Get
        End Property

        Public Sub appendItem(ByVal media As IWMPMedia)
            items.Add(media)
        End Sub

        ' Removing the current item makes the next one current.
        Public Sub removeItem(ByVal media As IWMPMedia)
            Dim i As Integer = items.IndexOf(media)
            If i < 0 Then Exit Sub
            items.RemoveAt(i)
            If i < position Or position >= items.Count Then position -= 1
        End Sub

        Public Sub clear()
            items.Clear()
            position = -1
        End Sub
    End Class

    Public Class IWMPControls
        Private ReadOnly player As AxWMPLib.AxWindowsMediaPlayer

        Friend Sub New(ByVal player As AxWMPLib.AxWindowsMediaPlayer)
            Me.player = player
        End Sub

        Public Sub play()
            Dim pl As IWMPPlaylist = player.currentPlaylist
            If pl.count = 0 Then Exit Sub
            If pl.position < 0 Then pl.position = 0
            player.state = WMPPlayState.wmppsPlaying
        End Sub

        Public Sub [stop]()
            player.state = WMPPlayState.wmppsStopped
        End Sub

        Public Sub pause()
            If player.playState = WMPPlayState.wmppsPlaying Then player.state = WMPPlayState.wmppsPaused
        End Sub

        ' Shuffle picks any item; past either end the list wraps round in loop mode, else stays.
        Public Sub [next]()
            MoveBy(1)
        End Sub

        Public Sub previous()
            MoveBy(-1)
        End Sub

        Private Sub MoveBy(ByVal stepBy As Integer)
            Dim pl As IWMPPlaylist = player.currentPlaylist
            If pl.count = 0 Then Exit Sub
            Dim i As Integer = pl.position + stepBy
            If player.settings.getMode("shuffle") Then
                i = Int(Rnd() * pl.count)
            ElseIf i < 0 Or i >= pl.count Then
                If Not player.settings.getMode("loop") Then Exit Sub
                i = (i + pl.count) Mod pl.count
            End If
            pl.position = i
        End Sub
    End Class

    Public Class IWMPSettings
        Private ReadOnly modes As New Dictionary(Of String, Boolean)
        Private mVolume As Integer = 50

        Public Sub setMode(ByVal mode As String, ByVal value As Boolean)
            modes(LCase(mode)) = value
        End Sub

        Public Function getMode(ByVal mode As String) As Boolean
            Return modes.ContainsKey(LCase(mode)) AndAlso modes(LCase(mode))
        End Function

        ' 0 to 100.
        Public Property volume() As Integer
            Get
                Return mVolume
            End Get
            Set(ByVal value As Integer)
                mVolume = Math.Min(Math.Max(value, 0), 100)
            End Set
        End Property
    End Class

    Public Class IWMPPlaylistCollection
        Public Function importPlaylist(ByVal playlist As IWMPPlaylist) As IWMPPlaylist
            Dim copy As New IWMPPlaylist()
            copy.name = playlist.name
            copy.items.AddRange(playlist.items)
            Return copy
        End Function
    End Class

End Namespace
