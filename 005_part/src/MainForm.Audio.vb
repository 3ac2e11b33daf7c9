''' <summary>
''' The AudioNative timer's steps: the table audio of the selected entry, and the startup queue with the menu music.
''' </summary>
Partial Public Class MainForm

    ''' <summary>
    ''' Every 130 ms once audio is ready: when the selection rests on an entry whose table audio file (f) is not the
    ''' one playing, the menu stream of the previous entry is freed and the new file plays, looped, as the menu
    ''' stream. An entry without table audio stays silent, and so does every entry while attract mode runs with
    ''' [AttractMode] MuteAudio (which sets suppressMusic).
    ''' </summary>
    Private Sub AudioNative_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles AudioNative.Tick
        If selectedIndex < 0 OrElse selectedIndex >= gameList.Length Then Return
        Dim file As String = If(screensaverActive AndAlso suppressMusic, "", gameList(selectedIndex).f)
        If file = menuStreamFile Then Return
        menuStreamFile = file
        AudioEngine.FreeStream(menuStream)
        If menuStreamFile <> "" Then
            menuStream = AudioEngine.BASS_StreamCreateFile(AudioEngine.FlagState.Off, menuStreamFile, 0, 0, AudioEngine.BASS_SAMPLE_LOOP)
            PlayStream(menuStream)
        End If
    End Sub

    ''' <summary>
    ''' The queue that the startup fills (aryAmbiance, "file||STARTUP" then "file||NORMAL"): once the stream before
    ''' it has ended, the startup sound plays once, and the ambiance track loops as the menu music (musicStream, its
    ''' file in musicTracks), which attract mode pauses and resumes and which stays paused while attract mode runs
    ''' with MuteAudio.
    ''' </summary>
    Private Sub AmbianceNative_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles AudioNative.Tick
        If aryAmbiance.Count > 0 AndAlso AudioEngine.ChannelState(musicStream) = AudioEngine.PlaybackState.Stopped Then
            Dim queued As String() = Split(aryAmbiance(0), "||")
            aryAmbiance.RemoveAt(0)
            AudioEngine.FreeStream(musicStream)
            musicStream = AudioEngine.BASS_StreamCreateFile(AudioEngine.FlagState.Off, queued(0), 0, 0, If(queued(1) = "NORMAL", AudioEngine.BASS_SAMPLE_LOOP, 0))
            If queued(1) = "NORMAL" Then musicTracks.Add(queued(0)) Else PlayStream(musicStream)
        End If
        If musicTracks.Count < 1 Then Return
        If screensaverActive AndAlso suppressMusic Then
            PauseStream(musicStream)
        ElseIf Not screensaverActive Then
            PlayStream(musicStream)
        End If
    End Sub

End Class
