''' <summary>
''' The AudioNative timer's step: the table audio of the selected entry.
''' </summary>
Partial Public Class MainForm

    ''' <summary>
    ''' Every 130 ms once audio is ready: when the selection rests on an entry whose table audio file (f) is not the
    ''' one playing, the menu stream of the previous entry is freed and the new file plays, looped, as the menu
    ''' stream. An entry without table audio stays silent.
    ''' </summary>
    Private Sub AudioNative_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles AudioNative.Tick
        If selectedIndex < 0 OrElse selectedIndex >= gameList.Length OrElse gameList(selectedIndex).f = menuStreamFile Then Return
        menuStreamFile = gameList(selectedIndex).f
        AudioEngine.FreeStream(menuStream)
        If menuStreamFile <> "" Then
            menuStream = AudioEngine.BASS_StreamCreateFile(AudioEngine.FlagState.Off, menuStreamFile, 0, 0, AudioEngine.BASS_SAMPLE_LOOP)
            PlayStream(menuStream)
        End If
    End Sub

End Class
