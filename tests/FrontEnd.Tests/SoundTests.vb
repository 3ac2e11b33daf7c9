Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Sound through the audio library's stand-in (libbass.so beside the tests), whose reports on stderr are read back.
''' </summary>
Public Class SoundTests

    <DllImport("libc")>
    Private Shared Function dup(ByVal fd As Integer) As Integer
    End Function

    <DllImport("libc")>
    Private Shared Function dup2(ByVal fd As Integer, ByVal target As Integer) As Integer
    End Function

    <DllImport("libc")>
    Private Shared Function open(ByVal path As String, ByVal flags As Integer, ByVal mode As Integer) As Integer
    End Function

    <DllImport("libc")>
    Private Shared Function close(ByVal fd As Integer) As Integer
    End Function

    ''' <summary>Runs an action with stderr written to a file and gives what was written.</summary>
    Private Shared Function Reports(ByVal action As Action) As String
        Dim file As String = Path.GetTempFileName()
        Dim saved As Integer = dup(2)
        Dim target As Integer = open(file, 577, &H1B6)
        dup2(target, 2)
        close(target)
        Try
            action()
        Finally
            dup2(saved, 2)
            close(saved)
        End Try
        Dim text As String = IO.File.ReadAllText(file)
        IO.File.Delete(file)
        Return text
    End Function

    ''' <summary>The list's key step with the given key just pressed; gives the stand-in's reports.</summary>
    Private Shared Function Press(ByVal window As MainForm, ByVal key As Keys) As String
        InputState.Poll()
        InputState.Poll()
        InputState.Keys(key And &HFF) = True
        Return Reports(Sub() Invoke(window, "HandleNavigationKey"))
    End Function

    ''' <summary>A list window with a renderer, as the key step asks for.</summary>
    Private Shared Function ListWindow(ByVal games As GameEntry()) As MainForm
        Dim window As MainForm = NewWindow(games)
        SetField(window, "jk", Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(RenderContext)))
        SetField(window, "ItemHeight", 10)
        Return window
    End Function

    <Fact>
    Public Sub SteppingThroughTheList_PlaysTheNavigationSound()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "frontendtests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(folder, "media", "navigation sounds"))
        IO.File.WriteAllText(Path.Combine(folder, "media", "navigation sounds", "rflipper.wav"), "")
        Dim window As MainForm = ListWindow(New GameEntry() {Entry("A", "Visual Pinball", ""), Entry("B", "Visual Pinball", "")})
        ' The window gets what InitializeAudio uses: a handle (the base constructor) and the audio timer.
        GetType(Form).GetConstructor(Type.EmptyTypes).Invoke(window, Nothing)
        SetField(window, "_AudioNative", New Timer())
        Dim savedPath As String = AppState.AppPath
        AudioEngine.BASS_Free()
        Try
            AppState.AppPath = folder
            Assert.True(CBool(Invoke(window, "InitializeAudio", False)))
        Finally
            AppState.AppPath = savedPath
        End Try
        Dim channel As Integer = CInt(GetField(window, "NextSound"))

        Dim text As String = Press(window, InputState.KeyAction.MoveNext)

        Assert.NotEqual(0, channel)
        Assert.Contains("BASS_ChannelPlay " & channel & " " & folder & "/media/navigation sounds/rflipper.wav -> 1", text)
        Assert.Equal(10, GetField(window, "ScrollPosition"))
        window.Dispose()
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub VolumeKeys_StepByTenWithinTheRange()
        Dim window As MainForm = ListWindow(New GameEntry() {Entry("A", "Visual Pinball", "")})
        AudioEngine.BASS_SetVolume(250)

        Press(window, InputState.KeyAction.VolumeUp)
        Assert.Equal(255, AudioEngine.BASS_GetVolume())
        Press(window, InputState.KeyAction.VolumeDown)
        Assert.Equal(245, AudioEngine.BASS_GetVolume())
    End Sub

    ''' <summary>A list of two tables, the first with the given table audio file.</summary>
    Private Shared Function TableAudioWindow(ByVal file As String) As MainForm
        Dim games As GameEntry() = New GameEntry() {Entry("A", "Visual Pinball", ""), Entry("B", "Visual Pinball", "")}
        games(0).f = file
        Return ListWindow(games)
    End Function

    <Fact>
    Public Sub SelectedTable_PlaysItsTableAudioUntilTheSelectionMovesOn()
        Dim file As String = Path.GetTempFileName()
        Dim window As MainForm = TableAudioWindow(file)
        AudioEngine.BASS_Free()
        AudioEngine.BASS_Init(-1, 44100, 0, 0, 0)

        Invoke(window, "AudioNative_Tick", Nothing, EventArgs.Empty)
        Dim stream As Integer = CInt(GetField(window, "menuStream"))
        Assert.Equal(AudioEngine.PlaybackState.Playing, AudioEngine.ChannelState(stream))

        SetField(window, "SelectedIndex", 1)
        Invoke(window, "AudioNative_Tick", Nothing, EventArgs.Empty)
        Assert.Equal(AudioEngine.PlaybackState.Stopped, AudioEngine.ChannelState(stream))
        Assert.Equal(0, CInt(GetField(window, "menuStream")))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub AttractModeWithMuteAudio_PlaysNoTableAudio()
        Dim file As String = Path.GetTempFileName()
        Dim window As MainForm = TableAudioWindow(file)
        ' What attract mode sets for [AttractMode] MuteAudio=True.
        SetField(window, "screensaverActive", True)
        SetField(window, "suppressMusic", True)
        AudioEngine.BASS_Init(-1, 44100, 0, 0, 0)

        Dim text As String = Reports(Sub() Invoke(window, "AudioNative_Tick", Nothing, EventArgs.Empty))

        Assert.DoesNotContain("BASS_ChannelPlay", text)
        Assert.Equal(0, CInt(GetField(window, "menuStream")))
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub StartupQueue_PlaysTheStartupSoundThenTheAmbianceTrackAsTheMenuMusic()
        Dim sound As String = Path.GetTempFileName()
        Dim track As String = Path.GetTempFileName()
        Dim window As MainForm = ListWindow(New GameEntry() {Entry("A", "Visual Pinball", "")})
        ' The queue as the startup fills it.
        SetField(window, "aryAmbiance", New List(Of String) From {sound & "||STARTUP", track & "||NORMAL"})
        SetField(window, "musicTracks", New List(Of String)())
        AudioEngine.BASS_Init(-1, 44100, 0, 0, 0)

        Dim text As String = Reports(Sub()
                                         Invoke(window, "AmbianceNative_Tick", Nothing, EventArgs.Empty)
                                         Invoke(window, "AmbianceNative_Tick", Nothing, EventArgs.Empty)
                                     End Sub)

        Dim plays As String() = Filter(Split(text, vbLf), "BASS_ChannelPlay")
        Assert.Equal(2, plays.Length)
        Assert.EndsWith(sound & " -> 1", plays(0))
        Assert.EndsWith(track & " -> 1", plays(1))
        Assert.Equal(AudioEngine.PlaybackState.Playing, AudioEngine.ChannelState(CInt(GetField(window, "musicStream"))))
        IO.File.Delete(sound)
        IO.File.Delete(track)
    End Sub

End Class
