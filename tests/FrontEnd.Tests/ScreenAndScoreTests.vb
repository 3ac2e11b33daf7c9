Imports System.IO
Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

Public Class ScreenAndScoreTests

    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Private appFolder As String

    ' An application folder with the settings file; the window's AppState paths point at it.
    Private Function NewAppFolder(ByVal settings As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "FrontEndScreens_" & Guid.NewGuid().ToString("N"))
        appFolder = folder
        Directory.CreateDirectory(Path.Combine(folder, "config"))
        File.WriteAllText(Path.Combine(folder, "config", "PinballX.ini"), settings.Replace("{folder}", folder).Replace(vbLf, vbCrLf))
        AppState.AppPath = folder
        Return folder
    End Function

    Private Sub Restore(ByVal savedPath As String)
        AppState.AppPath = savedPath
        Directory.Delete(appFolder, True)
    End Sub

    Private Function Window(ByVal games As GameEntry()) As MainForm
        Dim w As MainForm = NewWindow(games)
        SetField(w, "logLock", New Object())
        DisplayOptions.AppSettings = w
        Return w
    End Function

    ' The default instance of a sub-screen window (My.Forms), shown.
    Private Function SubWindow(ByVal name As String) As Form
        Dim project As Type = GetType(MainForm).Assembly.GetType("My.MyProject")
        Dim forms As Object = project.GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing)
        Dim form As Form = CType(forms.GetType().GetProperty(name).GetValue(forms), Form)
        If Not form.Visible Then form.Show()
        Return form
    End Function

    Private Function Table(ByVal name As String, ByVal rom As String) As GameEntry
        Dim e As GameEntry = Entry(name, "VisualPinball", "")
        e.Rom = rom
        Return e
    End Function

    <Fact>
    Public Sub SettlingOnATable_PlaysItsBackglassAndDmdMediaInThoseWindows()
        Dim savedPath As String = AppState.AppPath
        Try
            NewAppFolder("[BackGlass]" & vbLf)
            Dim second As GameEntry = Table("Twilight Zone", "")
            second.k = "/media/backglass images/twilight zone.png"
            second.m = "/media/dmd images/twilight zone.png"
            Dim w As MainForm = Window({Table("Attack from Mars", ""), second})
            Dim backglass As Form = SubWindow("BackGlassForm")
            Dim dmd As Form = SubWindow("DmdForm")
            SetField(w, "ItemHeight", 10)
            SetField(w, "ScrollPosition", 10)

            Invoke(w, "FinishFrame")

            Assert.Equal(1, CInt(GetField(w, "SelectedIndex")))
            Assert.Equal(second.k, GetType(BackGlassForm).GetField("mediaPath", Members).GetValue(backglass))
            Assert.Equal(second.m, CType(dmd, DmdForm).DMDImage)
        Finally
            Restore(savedPath)
        End Try
    End Sub

    <Fact>
    Public Sub Launch_ShowsALoadingImageOnTheBackglass()
        Dim savedPath As String = AppState.AppPath
        Try
            Dim folder As String = NewAppFolder("[BackGlass]" & vbLf)
            Directory.CreateDirectory(Path.Combine(folder, "Media", "Loading Images"))
            Dim image As String = Path.Combine(folder, "Media", "Loading Images", "loading.png")
            Using b As New Bitmap(4, 4)
                b.Save(image, Imaging.ImageFormat.Png)
            End Using
            Dim w As MainForm = Window({Table("Attack from Mars", "")})
            SetField(w, "_ScreenPicture", New PictureBox())
            Dim backglass As Form = SubWindow("BackGlassForm")

            Dim args As Object() = {False, True}
            Invoke(w, "ShowLoadingMedia", args)

            Assert.True(CBool(args(0)))
            Assert.True(AppState.LoadingScreenShown)
            Assert.EndsWith("loading.png", CStr(GetType(BackGlassForm).GetField("mediaPath", Members).GetValue(backglass)))
        Finally
            Restore(savedPath)
        End Try
    End Sub

    <Fact>
    Public Sub BackglassVideo_ReachesThePlayersOpen()
        Dim savedPath As String = AppState.AppPath
        Try
            Dim video As String = Path.Combine(NewAppFolder("[BackGlass]" & vbLf), "attack from mars.mp4")
            File.WriteAllText(video, "")
            Window({Table("Attack from Mars", "")})
            Dim backglass As BackGlassForm = CType(SubWindow("BackGlassForm"), BackGlassForm)
            backglass.renderSurface = New RenderContext(backglass, 64, 48, True, False, False, 0, 0)

            backglass.Play(video)
            Dim until As Integer = Environment.TickCount + 5000
            Do Until (backglass.mediaPlayer IsNot Nothing AndAlso backglass.mediaPlayer.FilePath = video) OrElse Environment.TickCount > until
                Threading.Thread.Sleep(10)
            Loop
            Dim opened As String = If(backglass.mediaPlayer Is Nothing, "", backglass.mediaPlayer.FilePath)
            backglass.Play(" ")

            Assert.Equal(video, opened)
        Finally
            Restore(savedPath)
        End Try
    End Sub

    <Fact>
    Public Sub GameplayRow_PlaysTheTablesVideoInTheVideoState()
        Dim savedPath As String = AppState.AppPath
        Try
            Dim entry As GameEntry = Table("Attack from Mars", "")
            entry.GameplayVideo = Path.Combine(NewAppFolder(""), "attack from mars.mp4")
            File.WriteAllText(entry.GameplayVideo, "")
            Dim w As MainForm = Window({entry})
            SetField(w, "jk", New RenderContext(New Form(), 64, 48, True, False, False, 0, 0))
            SetField(w, "MenuItems", New MenuEntry() {New MenuEntry With {.Command = "GAMEPLAY"}})
            SetField(w, "gameState", 20)
            InputState.Keys(Keys.Return) = True

            Invoke(w, "HandleSearchInput")

            Assert.Equal(13, CInt(GetField(w, "gameState")))
            Assert.Equal(entry.GameplayVideo, CType(GetField(w, "activeVideo"), MediaDecoder).FilePath)
        Finally
            InputState.Keys = New Boolean(255) {}
            Restore(savedPath)
        End Try
    End Sub

    ' Sub Main on a copy of the sample (as the command line tests run it) with 4 x 4 images under the
    ' given names in one of its media folders; watch gets the main window as soon as it exists.
    Private Sub RunSampleWith(ByVal mediaFolder As String, ByVal watch As Action(Of MainForm), ParamArray names As String())
        RunSample(Sub(folder)
                      For Each name As String In names
                          Using b As New Bitmap(4, 4)
                              b.Save(Path.Combine(folder, "Media", mediaFolder, name), Imaging.ImageFormat.Png)
                          End Using
                      Next
                  End Sub, watch)
    End Sub

    ' Sub Main on a copy of the sample into which prepare has put its files.
    Private Sub RunSample(ByVal prepare As Action(Of String), ByVal watch As Action(Of MainForm))
        Dim run As New CommandLineTests()
        run.NewAppFolder()
        prepare(run.folder)
        DisplayOptions.frmMain = Nothing
        Dim watcher As New Threading.Thread(Sub()
                                                Dim until As Integer = Environment.TickCount + 60000
                                                Do While DisplayOptions.frmMain Is Nothing AndAlso Environment.TickCount < until
                                                Loop
                                                If DisplayOptions.frmMain IsNot Nothing Then watch(DisplayOptions.frmMain)
                                            End Sub)
        watcher.Start()
        run.RunMain()
        watcher.Join()
        Directory.Delete(run.folder, True)
    End Sub

    <Fact>
    Public Sub StartupImage_IsTheMainWindowsBackgroundWhileItLoads()
        Dim width As Integer = 0
        RunSampleWith("Startup Images", Sub(w) AddHandler w.BackgroundImageChanged, Sub(sender, e)
                                                                                          If w.BackgroundImage IsNot Nothing Then width = w.BackgroundImage.Width
                                                                                          AppState.QuitRequested = True
                                                                                      End Sub, "startup.png")
        Assert.Equal(4, width)
    End Sub

    ' State 4 ends the intro (the decoder is let go) and then waits for the backglass's startup video.
    <Fact>
    Public Sub StartupVideo_IsPlayedInState4()
        Dim played As Boolean = False
        RunSampleWith("Startup Videos", Sub(w)
                                            Dim until As Integer = Environment.TickCount + 30000
                                            Do Until played OrElse Environment.TickCount > until
                                                played = CInt(GetField(w, "gameState")) = 4 AndAlso GetField(w, "activeVideo") Is Nothing AndAlso CBool(GetField(w, "booStartUpMediaLoading"))
                                                Threading.Thread.Sleep(1)
                                            Loop
                                            AppState.QuitRequested = True
                                        End Sub, "intro.mp4", "intro_backglass.mp4")
        Assert.True(played)
    End Sub

    ' A copy of the sample with [Interface] WheelOverlay, Attack from Mars' wheel (100 x 100, a 60 x 60
    ' red square on a transparent border) and a 70 x 30 system overlay logo: the entry's wheel once it
    ' is a file of the wheel cache.
    Private Function CachedWheel(ByVal overlay As Integer) As String
        Dim wheel As String = ""
        RunSample(Sub(folder)
                      File.AppendAllText(Path.Combine(folder, "config", "PinballX.ini"), "[Interface]" & vbCrLf & "WheelOverlay=" & overlay & vbCrLf)
                      Directory.CreateDirectory(Path.Combine(folder, "Media", "visual pinball", "wheel images"))
                      Using b As New Bitmap(100, 100), g As Graphics = Graphics.FromImage(b), logo As New Bitmap(70, 30), l As Graphics = Graphics.FromImage(logo)
                          g.FillRectangle(Brushes.Red, 20, 20, 60, 60)
                          b.Save(Path.Combine(folder, "Media", "visual pinball", "wheel images", "attack from mars.png"), Imaging.ImageFormat.Png)
                          l.Clear(Color.Blue)
                          logo.Save(Path.Combine(folder, "Media", "System Overlay Logos", "visual pinball.png"), Imaging.ImageFormat.Png)
                      End Using
                  End Sub, Sub(w)
                               Dim until As Integer = Environment.TickCount + 30000
                               Do Until wheel.Contains("WheelCache") OrElse Environment.TickCount > until
                                   Dim games As GameEntry() = CType(GetField(w, "gameList"), GameEntry())
                                   If games IsNot Nothing Then wheel = "" & Array.Find(games, Function(e) e.GameName = "Attack from Mars").i
                                   Threading.Thread.Sleep(10)
                               Loop
                               AppState.QuitRequested = True
                           End Sub)
        Return wheel
    End Function

    <Fact>
    Public Sub WheelAutoCrop_CachesTheCroppedWheelThatTheEntryShows()
        Dim wheel As String = CachedWheel(0)
        Assert.StartsWith(Path.GetTempPath() & "\PinballX\WheelCache\", wheel)
        Assert.Equal(New Size(70, 70), Image.FromStream(New MemoryStream(File.ReadAllBytes(wheel))).Size)
    End Sub

    ' The logo is drawn a quarter of the wheel wide (17.5 x 7.5), in a band of 4/3 its height.
    <Fact>
    Public Sub WheelOverlay1_PutsTheSystemLogoInABandAboveTheCachedWheel()
        Assert.Equal(New Size(70, 80), Image.FromStream(New MemoryStream(File.ReadAllBytes(CachedWheel(1)))).Size)
    End Sub

    <Fact>
    Public Sub AttractMode_EndsOnAKeyAndRestartsTheIdleTime()
        Dim w As MainForm = Window({Table("Attack from Mars", "")})
        SetField(w, "screensaverActive", True)
        SetField(w, "lastActivityTick", 0)
        Input.KeyDownPending = False

        Assert.False(CBool(Invoke(w, "UpdateIdleState", False)))
        Assert.True(CBool(GetField(w, "screensaverActive")))

        Input.KeyDownPending = True
        Try
            Assert.True(CBool(Invoke(w, "UpdateIdleState", False)))
        Finally
            Input.KeyDownPending = False
        End Try
        Assert.False(CBool(GetField(w, "screensaverActive")))
        Assert.NotEqual(0, CInt(GetField(w, "lastActivityTick")))
    End Sub

    ' A hand-made nvram of the ROM beachbms: rank 1 is "ABC" with 1,234,560 (see PINemHi's reader).
    Private Sub WriteNvram(ByVal folder As String)
        Directory.CreateDirectory(Path.Combine(folder, "VPinMAME", "nvram"))
        Dim nvram(511) As Byte
        Dim rank As Byte() = {4, 1, 4, 2, 4, 3, 0, 1, 2, 3, 4, 5, 6}
        Array.Copy(rank, 0, nvram, 177, rank.Length)
        File.WriteAllBytes(Path.Combine(folder, "VPinMAME", "nvram", "beachbms.nv"), nvram)
    End Sub

    Private Function PlayedWindow(ByVal folder As String, ByVal rom As String) As MainForm
        Dim w As MainForm = Window({Table("Attack from Mars", rom)})
        SetField(w, "SettingStore", New SettingsStore())
        SetField(w, "configIni", New IniFile3(Path.Combine(folder, "config", "PinballX.ini")))
        SetField(w, "iniStatistics", New IniFile3(Path.Combine(folder, "Databases", "Statistics.ini")))
        SetField(w, "hp", New GameEntry() {})
        SetField(w, "SelectedIndex", 0)
        Return w
    End Function

    <Fact>
    Public Sub Play_RunsPinemhiForTheRomAndItsScoresReachTheEntry()
        Dim savedPath As String = AppState.AppPath
        Dim savedDirectory As String = Environment.CurrentDirectory
        Try
            Dim folder As String = NewAppFolder("[VisualPinball]" & vbLf & "Executable=/bin/true" & vbLf & "WorkingPath={folder}" & vbLf)
            Directory.CreateDirectory(Path.Combine(folder, "Databases"))
            Directory.CreateDirectory(Path.Combine(folder, "High Scores", "Visual Pinball"))
            File.WriteAllText(Path.Combine(folder, "PinEmHi.ini"), "[romfind]" & vbCrLf & "[options]" & vbCrLf & "buyins=0" & vbCrLf)
            Process.Start("ln", "-s PinEmHi.ini " & Path.Combine(folder, "pinemhi.ini")).WaitForExit()
            WriteNvram(folder)
            ' The tests' build puts PINemHi beside them as pinemhi.exe; like the front end, it runs from
            ' the application folder as the current folder.
            File.Copy(Path.Combine(Path.GetDirectoryName(New Uri(GetType(ScreenAndScoreTests).Assembly.CodeBase).LocalPath), "pinemhi.exe"), Path.Combine(folder, "pinemhi.exe"))
            Environment.CurrentDirectory = folder
            Dim w As MainForm = PlayedWindow(folder, "beachbms")

            Invoke(w, "ReadXmlText")

            Dim played As GameEntry = CType(GetField(w, "gameList"), GameEntry())(0)
            Assert.Equal("ABC|1234560", played.HighScore1)
            Assert.Contains("ABC", File.ReadAllText(Path.Combine(folder, "High Scores", "Visual Pinball", "Attack from Mars.txt")))
        Finally
            Environment.CurrentDirectory = savedDirectory
            Restore(savedPath)
        End Try
    End Sub

    <Fact>
    Public Sub Play_CountsTheTableAndTheCountIsReadBackAfterARestart()
        Dim savedPath As String = AppState.AppPath
        Try
            Dim folder As String = NewAppFolder("[VisualPinball]" & vbLf & "Executable=/bin/true" & vbLf)
            Directory.CreateDirectory(Path.Combine(folder, "Databases"))
            Dim first As MainForm = PlayedWindow(folder, "")
            Invoke(first, "ReadXmlText")
            Invoke(first, "ReadXmlText")
            Assert.Equal(2L, CType(GetField(first, "gameList"), GameEntry())(0).PlayCount)

            Dim restarted As MainForm = PlayedWindow(folder, "")
            Invoke(restarted, "dv", 0, False, False)

            Dim entry As GameEntry = CType(GetField(restarted, "gameList"), GameEntry())(0)
            Assert.Equal(2L, entry.PlayCount)
            Assert.NotEqual(Date.MinValue, entry.al)
        Finally
            Restore(savedPath)
        End Try
    End Sub

End Class
