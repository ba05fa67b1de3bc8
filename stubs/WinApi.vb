' Stand-in for the Windows API calls the program declared from user32, winmm and kernel32, whose
' DLLs are not to be had here: Visual Basic functions with the names and signatures of the
' Declare lines they replace.
Module WinApi

    ' Rich edit event masks by window handle (EM_SETEVENTMASK stores, EM_GETEVENTMASK reads).
    Private ReadOnly eventMasks As New Dictionary(Of IntPtr, Integer)

    ' user32 SendMessage. WM_SETREDRAW (11) needs nothing here: redraw stays on and callers refresh
    ' the control after. EM_GETEVENTMASK (1083) and EM_SETEVENTMASK (1093) keep the mask per
    ' handle and answer the old one. Any other message answers 0.
    Public Function SendMessage(ByVal handle As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
        Dim mask As Integer
        eventMasks.TryGetValue(handle, mask)
        Select Case wMsg
            Case EM_GETEVENTMASK
                Return mask
            Case EM_SETEVENTMASK
                eventMasks(handle) = lParam
                Return mask
        End Select
        Return 0
    End Function

    ' The MCI devices open, alias to file, and the files played, in order.
    Public ReadOnly MciOpen As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Public ReadOnly MciPlayed As New List(Of String)

    ' winmm mciSendString: answers open, status mode, play and close as MCI does, keeps the open aliases, plays nothing.
    Public Function mciSendString(ByVal lpszCommand As String, ByRef lpszReturnString As String, ByVal cchReturn As Integer, ByVal hwndCallback As Integer) As Integer
        Const MCIERR_UNRECOGNIZED_COMMAND As Integer = 261
        Const MCIERR_INVALID_DEVICE_NAME As Integer = 263
        Const MCIERR_FILE_NOT_FOUND As Integer = 275
        Const MCIERR_DUPLICATE_ALIAS As Integer = 289
        ' Words, a quoted file name counting as one.
        Dim words As New List(Of String)
        For Each m As System.Text.RegularExpressions.Match In System.Text.RegularExpressions.Regex.Matches(lpszCommand, """[^""]*""|\S+")
            words.Add(m.Value.Trim(""""c))
        Next
        If words.Count < 2 Then Return MCIERR_UNRECOGNIZED_COMMAND
        Dim device As String = words(1)
        Select Case LCase(words(0))
            Case "open"
                Dim aliasName As String = device
                Dim i As Integer = words.FindIndex(Function(w) LCase(w) = "alias")
                If i > 0 And i < words.Count - 1 Then aliasName = words(i + 1)
                If Not System.IO.File.Exists(device) Then device = FileAnyCase(device)
                If device = "" Then Return MCIERR_FILE_NOT_FOUND
                If MciOpen.ContainsKey(aliasName) Then Return MCIERR_DUPLICATE_ALIAS
                MciOpen(aliasName) = device
            Case "close"
                If LCase(device) = "all" Then
                    MciOpen.Clear()
                ElseIf Not MciOpen.Remove(device) Then
                    Return MCIERR_INVALID_DEVICE_NAME
                End If
            Case "play"
                If Not MciOpen.ContainsKey(device) Then Return MCIERR_INVALID_DEVICE_NAME
                MciPlayed.Add(MciOpen(device))
            Case "status"
                If Not MciOpen.ContainsKey(device) Then Return MCIERR_INVALID_DEVICE_NAME
                ' Nothing plays, so a device is always done: "stopped".
                If words.Count > 2 AndAlso LCase(words(2)) = "mode" Then lpszReturnString = "stopped"
            Case Else
                Return MCIERR_UNRECOGNIZED_COMMAND
        End Select
        Return 0
    End Function

    ' The file named, found whatever the case of its letters as Windows finds it; "" when there is none.
    Private Function FileAnyCase(ByVal name As String) As String
        Dim path As String = name.Replace("\"c, System.IO.Path.DirectorySeparatorChar)
        Dim folder As String = System.IO.Path.GetDirectoryName(path)
        If folder = "" Then folder = "."
        If Not System.IO.Directory.Exists(folder) Then Return ""
        For Each file As String In System.IO.Directory.GetFiles(folder)
            If String.Equals(System.IO.Path.GetFileName(file), System.IO.Path.GetFileName(path), StringComparison.OrdinalIgnoreCase) Then Return file
        Next
        Return ""
    End Function

    ' kernel32 GetSystemTimeAsFileTime: the current UTC time as a FILETIME, in 100 ns ticks since
    ' 1601-01-01.
    Public Sub GetSystemTimeAsFileTime(ByRef ticks As Long)
        ticks = DateTime.UtcNow.ToFileTimeUtc()
    End Sub

End Module
