' Runs the whole life of the main window: the RunStartup routine loads settings, builds the form
' and input, queues startup media, restores the saved game-list filter, then drives the frame loop
' until the form is closed and tears everything down in order. Settings come from configIni, which
' is read at startup and written back on exit, so filter and selection state survives between
' runs. A background update thread starts early, and the online and worker threads are waited on
' before exit. The smaller helpers serve this routine: random ordering of media folders, scrolling
' the list to a stored entry, and releasing a display surface.
Imports System.IO
Imports System.Net
Imports System.Threading

Partial Public Class MainForm
    Inherits Form

    Public Sub RunStartup()
        ' Strips one trailing backslash so the many later joins of RootPath and "\" do not produce
        ' a doubled separator.
        If Strings.Right(AppPaths.RootPath, 1) = "\" Then AppPaths.RootPath = Mid(AppPaths.RootPath, 1, Len(AppPaths.RootPath) - 1)
        mediaSlots(0) = Nothing
        mediaSlots(1) = Nothing
        mediaSlots(2) = Nothing
        If Environment.OSVersion.Version.Major >= 6 And (Environment.OSVersion.Version.Minor > 1 Or Environment.OSVersion.Version.Major > 6) Then
            ffmpegExecutable = "ffmpeg.exe"
        Else
            ffmpegExecutable = "ffmpeg.exe"
        End If
        If Not IsValidFilePath(AppPaths.RootPath & "\" & ffmpegExecutable) Then ffmpegExecutable = "ffmpeg.exe"
        If Not Stopwatch.IsHighResolution Then ffmpegExecutable = "ffmpeg.exe"
        speedFactor1 = 2.0
        speedFactor2 = 3.1
        speedFactor3 = 2.6
        speedFactor4 = 2.6
        speedFactor5 = 3.5
        Dim factorA As Double = 2.11
        Dim factorB As Double = 1.55
        Dim factorC As Double = 1.3
        Dim scale As Double = 0.8
        scale = 1.0
        factorA *= scale
        factorB *= scale
        factorC *= scale
        Try
            ' If the first call reports failure it is tried once more; any exception is ignored,
            ' so startup goes on even if the timer resolution cannot be set.
            If Not SetTimerResolution(2) Then SetTimerResolution(2)
        Catch
        End Try
        Try
            ' Reads this executable's compatibility-layer string for the current user; a missing
            ' value comes back as an empty string.
            Dim dpiLayers As String = registry.GetValue(GlobalData.RegistryContext.CurrentUser, "Software\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers", Application.ExecutablePath, "").ToString()
            ' Adds HIGHDPIAWARE only when it is not already present, in any case. An empty value
            ' becomes "~ HIGHDPIAWARE"; an existing value such as "WIN7RTM " has its trailing
            ' space trimmed and becomes "WIN7RTM HIGHDPIAWARE".
            If Not (InStr(UCase(dpiLayers), "HIGHDPIAWARE") > 0) Then registry.SetValue(GlobalData.RegistryContext.CurrentUser, "Software\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers", Application.ExecutablePath, If(dpiLayers.Trim() = "", "~ HIGHDPIAWARE", dpiLayers.TrimEnd() & " HIGHDPIAWARE"), True)
        Catch
        End Try
        AppState.MainWindow = Me
        Try
            Dim archSuffix As String
            Dim files As String()
            Dim lastSelected As String
            Dim startTick As Integer
            If Not Directory.Exists(AppPaths.RootPath & "\log") Then
                Try
                    Me.EnsureDirectory(AppPaths.RootPath & "\log")
                Catch
                End Try
            End If
            ' The previous log is deleted so each run's log starts fresh; the log folder is
            ' created just above so WriteLog has somewhere to write.
            If File.Exists(AppPaths.RootPath & "\log\log.txt") Then File.Delete(AppPaths.RootPath & "\log\log.txt")
            archSuffix = ""
            ' IntPtr.Size is 8 only in a 64-bit process, so the version line in the log tells
            ' which build is running.
            If IntPtr.Size = 8 Then archSuffix = " x64"
            WriteLog("PinballX Core Lite - Version 7.23" & archSuffix)
            wheelCachePath = Path.GetTempPath() & "\PinballX\WheelCache\"
            configIni = New IniFile3(AppPaths.RootPath & "\config\PinballX.ini")
            WriteLog(GetOperatingSystemName(True))
            WriteLog("Loading Settings")
            partnerCode = configIni.GetString("Partner", "Code", "")
            ' One setting drives three flags. Normally Active follows it; on a legacy system
            ' Verbose takes the setting and Active is forced off; the exact value "2" overrides
            ' both cases with Active on, Verbose off and Changed on.
            AppState.Active = IsSettingOn(configIni.GetString("Display", "UseMediaFoundation", "False"))
            If AppPaths.IsLegacySystem() Then
                AppState.Verbose = IsSettingOn(configIni.GetString("Display", "UseMediaFoundation", "False"))
                AppState.Active = False
            End If
            If configIni.GetString("Display", "UseMediaFoundation", "False") = "2" Then
                AppState.Active = True
                AppState.Verbose = False
                AppState.Changed = True
            End If
            ' The update check runs on a background thread at lowest priority, so it does not hold
            ' up startup and does not keep the process alive once the main loop ends.
            updateThread = New Thread(New ThreadStart(AddressOf CheckForUpdate))
            updateThread.IsBackground = True
            updateThread.Priority = ThreadPriority.Lowest
            updateThread.Start()
            statsIni = New IniFile3(AppPaths.RootPath & "\Databases\Statistics.ini")
            Try
                If Not SetTimerResolution(2) Then SetTimerResolution(2)
            Catch
            End Try
            systemsListEnabled = IsSettingOn(configIni.GetString("Interface", "EnableSystemsList", "True"))
            useTableLoadingMedia = IsSettingOn(configIni.GetString("Interface", "UseTableLoadingMedia", "False"))
            gifBackgroundColor = ParseHexColor(configIni.GetString("Interface", "GIFbackgroundcolor", ""), Color.Black)
            exitScreenEnabled = False
            If IsSettingOn(configIni.GetString("ExitScreen", "Enabled", "True")) Then
                ' Not (Not A AndAlso Not B) is A OrElse B. The exit screen is on when any of
                ' EnableExit, EnableShutdown or EnableRestart passes IsSettingOn.
                If Not (Not IsSettingOn(configIni.GetString("ExitScreen", "EnableExit", "True")) AndAlso Not IsSettingOn(configIni.GetString("ExitScreen", "EnableShutdown", "True"))) OrElse IsSettingOn(configIni.GetString("ExitScreen", "EnableRestart", "True")) Then exitScreenEnabled = True
            End If
            If IsSettingOn(configIni.GetString("StartupProgram", "Enabled", "false")) Then
                WriteLog("Launching Startup Program: " & configIni.GetString("StartupProgram", "Executable", ""))
                ' Arguments are passed as working path, executable, hide-window flag, parameters
                ' and wait flag, with waiting on by default; this happens before
                ' InitializeComponent, so the window is not built yet.
                Me.StartProcessWithLog(configIni.GetString("StartupProgram", "WorkingPath", ""), configIni.GetString("StartupProgram", "Executable", ""), IsSettingOn(configIni.GetString("StartupProgram", "HideWindow", "False")), configIni.GetString("StartupProgram", "Parameters", ""), IsSettingOn(configIni.GetString("StartupProgram", "WaitForExit", "true")))
            End If
            basicMenuMode = IsSettingOn(configIni.GetString("Interface", "EnableBasicMenuMode", "False"))
            WriteLog("Initialize Component")
            Try
                ' The extracted icon is disposed at End Using, so a clone is what is assigned to
                ' the form and outlives the block.
                Using appIcon As System.Drawing.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
                    MyBase.Icon = CType(appIcon.Clone(), System.Drawing.Icon)
                End Using
            Catch
            End Try
            Me.InitializeComponent()
            ' Saved so the cursor can be put back where it was when the app exits in fullscreen
            ' mode.
            savedCursorPosition = System.Windows.Forms.Cursor.Position
            Randomize()
            If IsRunningAsAdministrator() Then WriteLog("Running as Administrator")
            fileMatchingEnabled = IsSettingOn(configIni.GetString("FileSystem", "EnableFileMatching", "True"))
            WriteLog("Initialize Display")
            Me.InitializeDisplay(False, True, False, False)
            WriteLog("Initialize Audio")
            Me.InitializeAudio(False)
            WriteLog("Set Keyboard Controls")
            InputState.LoadKeyBindings()
            WriteLog("Initialize Joystick")
            joystickManager.Initialize()
            joystickManager.Acquire()
            AppPaths.SteeringMode = IsSettingOn(configIni.GetString("Input", "EnableSteeringMode", "False"))
            AppPaths.DrawArrows = IsSettingOn(configIni.GetString("Input", "EnableDrawArrows", "True"))
            AppPaths.DrawQuit = IsSettingOn(configIni.GetString("Input", "EnableDrawQuit", "True"))
            AppPaths.GunEnabled = IsSettingOn(configIni.GetString("Input", "EnableGun", "True"))
            If AppPaths.IsTouchScreen() Then WriteLog("Touch screen detected")
            ' The quality value is clamped to 0..48; a configured 60 becomes 48 and -5 becomes 0.
            captureCrf = configIni.GetInt("VideoCapture", "crf", 20)
            If captureCrf > 48 Then captureCrf = 48
            If captureCrf < 0 Then captureCrf = 0
            If IsSettingOn(configIni.GetString("videocapture", "usegdigrabe", "false")) Then captureFrameBuffer = 200
            captureEncoder = configIni.GetString("VideoCapture", "Encoder", "Nvidia")
            ' Only the three listed encoders set codec arguments here; the default "Nvidia", or
            ' any other text, matches no case and leaves the existing values untouched.
            Select Case LCase(captureEncoder)
                Case "amd"
                    videoCodecArgs = "h264_amf -pix_fmt yuv420p"
                    EncoderRateArgs = "-cq:v 1 -b:v 0"
                    EncoderExtraArgs = " "
                Case "intel"
                    videoCodecArgs = "h264_qsv -pix_fmt yuv420p"
                    EncoderRateArgs = "-cq:v 1 -b:v 0"
                    EncoderExtraArgs = " "
                Case "software"
                    videoCodecArgs = "libx264 -pix_fmt yuv420p"
                    captureFrameBuffer = 20
                    EncoderRateArgs = "-cq:v 1 -b:v 0"
                    EncoderExtraArgs = " "
            End Select
            ' With H.265 on, "hevc_nvenc" is the default and the vendor cases replace it. A
            ' non-zero quality value is raised by 4 and re-capped, so 20 becomes 24 and 46 becomes
            ' 48, while 0 stays 0.
            If IsSettingOn(configIni.GetString("VideoCapture", "UseH265", "False")) Then
                videoCodecArgs = "hevc_nvenc"
                Select Case LCase(captureEncoder)
                    Case "amd"
                        videoCodecArgs = "hevc_amf -pix_fmt yuv420p"
                    Case "intel"
                        videoCodecArgs = "hevc_qsv -pix_fmt yuv420p"
                    Case "software"
                        videoCodecArgs = "libx265 -pix_fmt yuv420p"
                End Select
                softwareCodecArgs = "libx265 -pix_fmt yuv420p"
                If captureCrf <> 0 Then
                    captureCrf += 4
                    If captureCrf > 48 Then captureCrf = 48
                End If
            End If
            ' The secondary value sits 10 above the main one, capped at 49: a main value of 24
            ' gives 34, and 48 gives 49.
            secondaryCrf = captureCrf + 10
            If secondaryCrf > 49 Then secondaryCrf = 49
            ' UBound of an empty array is -1, so -1 means no devices, 0 means one, and otherwise
            ' the count is UBound plus 1.
            If UBound(joystickManager.Devices) < 0 Then
                WriteLog("No Joysticks Attached")
            ElseIf UBound(joystickManager.Devices) = 0 Then
                WriteLog("1 Joystick Attached")
            Else
                WriteLog((UBound(joystickManager.Devices) + 1).ToString() & " Joysticks Attached")
            End If
            WriteLog("Setting default net connection limit to 25")
            Try
                ' Raises the per-host limit on concurrent HTTP connections for the whole process
                ' to 25.
                ServicePointManager.DefaultConnectionLimit = 25
            Catch
            End Try
            If configIni.GetBool("Startup", "PlaySound", True) And Not AppPaths.LaunchOnExitMode And Not AppPaths.QuickLaunchMode Then
                ' GetFiles throws if the folder does not exist, and that lands in the outer Catch,
                ' which takes the error exit path instead of starting up.
                files = Directory.GetFiles(AppPaths.RootPath & "\Media\Startup Sounds")
                files = Me.ShuffleFiles(files)
                ' Only the first file with an audio extension in the shuffled list is queued, so
                ' one random sound plays, tagged STARTUP.
                For Each soundFile As String In files
                    Select Case LCase(Replace(Path.GetExtension(soundFile), ".", ""))
                        Case "mp3", "ogg", "wav", "aif", "aiff"
                            mediaQueue.Add(soundFile & "||STARTUP")
                            Exit For
                    End Select
                Next
            End If
            Dim savedPass As String
            Dim cipher As PassCipher
            ' The login check runs only when the media queue is empty at this point, for example
            ' when no startup sound was queued above.
            If mediaQueue.Count < 1 Then
                If IsSettingOn(configIni.GetString("Login", "Enabled", "True")) Then
                    savedPass = registry.GetValue(GlobalData.RegistryContext.CurrentUser, "Software\PinballX", "pass", "").ToString()
                    If savedPass <> "" Then
                        ' A stored password without the "|||EE" marker is encrypted once and
                        ' written back with the marker appended, so later runs skip this step.
                        If Not (InStr(savedPass, "|||EE") > 0) Then
                            cipher = New PassCipher()
                            cipher.Initialize(1)
                            savedPass = cipher.Encrypt(savedPass, "PASS_CIPHER_KEY_PLACEHOLDER") & "|||EE"
                            registry.SetValue(GlobalData.RegistryContext.CurrentUser, "Software\PinballX", "pass", savedPass, True)
                        End If
                        ' A session is restored only when a user value is stored alongside the
                        ' password; loginState 2 records that.
                        If registry.GetValue(GlobalData.RegistryContext.CurrentUser, "Software\PinballX", "U", "").ToString() <> "" And savedPass <> "" Then
                            sessionKey = CType(AppContext.GetCurrent(), Session2).UserKey
                            loginState = 2
                        End If
                    End If
                End If
            End If
            ' Ambiance is queued even in launch-on-exit and quick-launch modes, unlike the startup
            ' sound and video; again only the first audio file found is used.
            files = Directory.GetFiles(AppPaths.RootPath & "\Media\Ambiance")
            files = Me.ShuffleFiles(files)
            For Each ambianceFile As String In files
                Select Case LCase(Replace(Path.GetExtension(ambianceFile), ".", ""))
                    Case "mp3", "ogg", "wav", "aif", "aiff"
                        mediaQueue.Add(ambianceFile & "||NORMAL")
                        Exit For
                End Select
            Next
            If configIni.GetBool("Startup", "PlayVideo", True) And Not AppPaths.LaunchOnExitMode And Not AppPaths.QuickLaunchMode Then
                files = Directory.GetFiles(AppPaths.RootPath & "\Media\Startup Videos")
                files = Me.ShuffleFiles(files)
                For Each videoFile As String In files
                    Select Case LCase(Replace(Path.GetExtension(videoFile), ".", ""))
                        Case "avi", "mpg", "mpeg", "mp4", "m4v", "f4v", "flv"
                            ' Files whose names mark them as backglass, topper, DMD or real DMD
                            ' media are skipped, so only a main-screen video is played here.
                            If Not videoFile.ToLower().Contains("_backglass") And Not videoFile.ToLower().Contains("_topper") And Not videoFile.ToLower().Contains("_dmd") And Not videoFile.ToLower().Contains("_realdmd") Then
                                WriteLog("Load Startup Video: " & videoFile)
                                ' The requested flag is set before the attempt and stays set even
                                ' if every candidate fails; a failed play moves on to the next
                                ' matching file.
                                startupVideoRequested = True
                                If Me.PlayStartupVideo(videoFile) Then
                                    startupVideoPlaying = True
                                    screenMode = 4
                                    Exit For
                                End If
                            End If
                    End Select
                Next
            End If
            renderer.SetFadeSeconds(3.0)
            ' The frame delay is scaled to the frame rate: at 60 it is 5, and at 120 it is 2.5,
            ' which Convert.ToInt32 rounds to the even value 2.
            renderer.SetFrameDelay(Convert.ToInt32(5.0 * (60.0 / frameRate)), True)
            ' These saved filter values are the ones written back in the settings-save block near
            ' the end of this routine.
            filterYear = configIni.GetString("Internal", "Filter_Year", "")
            filterIniFile = configIni.GetString("Internal", "Filter_FilterINI", "")
            filterCompany = configIni.GetString("Internal", "Filter_Company", "")
            filterCustom = configIni.GetString("Internal", "Filter_Custom", "")
            filterFavorites = IsSettingOn(configIni.GetString("Internal", "Filter_Favorites", ""))
            filterMostPlayed = IsSettingOn(configIni.GetString("Internal", "Filter_MostPlayed", ""))
            filterLastPlayed = IsSettingOn(configIni.GetString("Internal", "Filter_LastPlayed", ""))
            filterRecentlyAdded = IsSettingOn(configIni.GetString("Internal", "Filter_RecentlyAdded", ""))
            filterSystem = configIni.GetString("Internal", "Filter_System", "")
            filterRating = configIni.GetInt("Internal", "Filter_Rating", 0)
            If configIni.GetString("Internal", "FilterName", "") <> "" Then currentFilterName = configIni.GetString("Internal", "FilterName", "")
            Me.ApplyInterfaceSettings()
            arcadeInterfaceVersion = configIni.GetInt("PinballArcade", "InterfaceVersion", 4)
            fx2WaitForTable = False
            ' A WaitFor of -1, or parameters containing "[TABLE" in any case, sets the wait flag.
            ' Otherwise the direct-launch flag is set; it is only ever set to True here, never
            ' cleared. The same check is repeated for the next section.
            If configIni.GetInt("PinballFX2", "WaitFor", 20) = -1 Then fx2WaitForTable = True
            If InStr(LCase(configIni.GetValueOrEmpty("PinballFX2", "Parameters")), LCase("[TABLE")) > 0 Then
                fx2WaitForTable = True
            ElseIf Not fx2WaitForTable Then
                fx2DirectLaunch = True
            End If
            fx3WaitForTable = False
            If configIni.GetInt("PinballFX3", "WaitFor", 20) = -1 Then fx3WaitForTable = True
            If InStr(LCase(configIni.GetValueOrEmpty("PinballFX3", "Parameters")), LCase("[TABLE")) > 0 Then
                fx3WaitForTable = True
            ElseIf Not fx3WaitForTable Then
                fx3DirectLaunch = True
            End If
            ' The Steam-launch flag needs all three: parameters without "[table", an executable
            ' without "TPAFreeCamMod", and an executable containing "steam" or "pinballarcade".
            ' For example, an executable ending in steam.exe with empty parameters sets it.
            If InStr(LCase(configIni.GetString("PinballArcade", "Parameters", "")), LCase("[table")) <= 0 AndAlso InStr(LCase(configIni.GetString("PinballArcade", "Executable", "")), LCase("TPAFreeCamMod")) <= 0 AndAlso (InStr(LCase(configIni.GetString("PinballArcade", "Executable", "")), LCase("steam")) > 0 OrElse InStr(LCase(configIni.GetString("PinballArcade", "Executable", "")), LCase("pinballarcade")) > 0) Then arcadeSteamLaunch = True
            ' Picks the first list to show, in this order: the systems list if it should show
            ' first and is enabled, then a filter INI file, then any stored filter criterion or
            ' system, and otherwise the unfiltered list.
            If IsSettingOn(configIni.GetValueOrEmpty("Interface", "SystemsListShowFirst")) And systemsListEnabled Then
                currentFilterName = languageText.SystemsTitle
                Me.AddFilterWithSort("", "", "", False, False, False, 0, "||ALLSYS||")
            ElseIf filterIniFile <> "" Then
                Me.LoadGameList("", "", "", False, False, False, 0, "", False, False, filterIniFile)
                currentFilterName = Path.GetFileNameWithoutExtension(filterIniFile) & " " & languageText.TablesWord
            ElseIf Not (filterCompany = "" AndAlso filterCustom = "" AndAlso filterYear = "" AndAlso Not filterFavorites AndAlso Not filterRecentlyAdded AndAlso Not filterLastPlayed AndAlso Not filterMostPlayed AndAlso filterRating = 0) OrElse filterSystem <> "" Then
                Me.AddFilterFull(filterYear, filterCompany, filterCustom, filterFavorites, filterMostPlayed, filterLastPlayed, filterRating, filterSystem, True, filterRecentlyAdded)
            Else
                Me.AddSimpleFilter("", "", "")
            End If
            ' If a saved filter leaves the list empty, every filter is cleared and the full list
            ' is loaded, so the user never starts on an empty list.
            If UBound(gameList) < 0 And (filterIniFile <> "" OrElse filterCompany <> "" OrElse filterCustom <> "" OrElse filterYear <> "" OrElse filterFavorites Or filterMostPlayed OrElse filterRecentlyAdded OrElse filterLastPlayed OrElse filterRating <> 0 Or filterSystem <> "") Then
                filterCompany = ""
                filterCustom = ""
                filterYear = ""
                filterIniFile = ""
                filterLastPlayed = False
                filterMostPlayed = False
                filterFavorites = False
                filterRecentlyAdded = False
                filterRating = 0
                filterSystem = ""
                currentFilterName = languageText.AllWord & " " & languageText.TablesWord
                Me.AddSimpleFilter("", "", "")
            End If
            ' The key is the lowercased concatenation of path, name and system, the same form
            ' SelectLastPlayed compares against.
            lastSelected = LCase(configIni.GetString("Internal", "LastSelected", ""))
            If lastSelected <> "" Then
                Dim row As Integer = -1
                ' Rows are counted from index TableOffset+5. A match at TableOffset+7 is row 2,
                ' giving a scroll position of 2 times rowHeight; with no match the position is
                ' left unchanged.
                For idx As Integer = TableOffset + 5 To UBound(gameList)
                    row += 1
                    If LCase(gameList(idx).Path & gameList(idx).Name & gameList(idx).SystemName) = lastSelected Then
                        scrollPosition = rowHeight * row
                        Exit For
                    End If
                Next
            End If
            WriteLog("Started")
            startTick = Environment.TickCount
            ' One frame, input reset and event pump per pass. The loop stops when the form is no
            ' longer created, which happens after Close below.
            While MyBase.Created
                Me.RunFrame()
                InputState.KeyHandled = False
                ProcessEvents()
                ' This is shutdown or exit or restart; any of them closes the form, and the
                ' closing flag is set first.
                If Not (Not shutdownRequested AndAlso Not exitRequested) OrElse restartRequested Then
                    closing = True
                    Try
                        MyBase.Close()
                    Catch
                    End Try
                End If
            End While
            AppPaths.IsExiting = True
            WriteLog("Exiting")
            ' Pending settings text starts a helper with the quoted process name and the quoted
            ' full executable path under RootPath; the same text is merged into the settings
            ' before the save further down.
            If pendingSettingsText <> "" Then
                Try
                    Dim restartProcess As New Process()
                    restartProcess.StartInfo.FileName = AppPaths.RootPath & "\WaitForExitThenRestart.exe"
                    restartProcess.StartInfo.WorkingDirectory = AppPaths.RootPath
                    restartProcess.StartInfo.Arguments = """" & Process.GetCurrentProcess().ProcessName & """ """ & AppPaths.RootPath & "\" & Process.GetCurrentProcess().ProcessName & ".exe"""
                    restartProcess.Start()
                Catch
                End Try
            End If
            Config.StopServices()
            ' The renderer and its resources are released before the taskbar and display mode are
            ' restored, and events are pumped once more afterwards.
            If renderer IsNot Nothing Then
                Try
                    Me.ReleaseResources()
                    renderer.Shutdown()
                    renderer = Nothing
                    ProcessEvents()
                Catch
                End Try
            End If
            ' Taskbar, cursor visibility and the saved cursor position are restored only when the
            ' app ran fullscreen.
            If Not displayConfig.Windowed Then
                WriteLog("Showing Taskbar")
                AppPaths.ShowTaskbar(True)
                WriteLog("Unhiding Mouse Cursor")
                ToggleCursorHiding(True)
                System.Windows.Forms.Cursor.Position = savedCursorPosition
            End If
            Config.Shutdown()
            WriteLog("Saving Settings")
            ' Selection and filter state is saved only in a normal run; launch-on-exit and
            ' quick-launch runs leave the stored state as it was.
            If Not AppPaths.LaunchOnExitMode And Not AppPaths.QuickLaunchMode Then
                configIni.SetValue("Internal", "LastSelected", lastSelectedKey)
                configIni.SetValue("Internal", "Filter_Year", filterYear)
                configIni.SetValue("Internal", "Filter_FilterINI", filterIniFile)
                configIni.SetValue("Internal", "Filter_Company", filterCompany)
                configIni.SetValue("Internal", "Filter_custom", filterCustom)
                configIni.SetValue("Internal", "Filter_Favorites", filterFavorites.ToString())
                configIni.SetValue("Internal", "Filter_LastPlayed", filterLastPlayed.ToString())
                configIni.SetValue("Internal", "Filter_RecentlyAdded", filterRecentlyAdded.ToString())
                configIni.SetValue("Internal", "Filter_MostPlayed", filterMostPlayed.ToString())
                configIni.SetValue("Internal", "Filter_Rating", filterRating.ToString())
                configIni.SetValue("Internal", "Filter_System", filterSystem)
                configIni.SetValue("Internal", "FilterName", currentFilterName)
            End If
            If pendingSettingsText <> "" Then configIni.ParseText(pendingSettingsText)
            ' The save happens even in the special modes, so pending settings text is still
            ' written.
            configIni.Save()
            AppPaths.IsExiting = True
            If onlineThread IsNot Nothing Then
                If onlineThread.IsAlive Then WriteLog("Waiting for Online Thread")
                ' This waits with no timeout, so exit stalls for as long as the online thread
                ' keeps running.
                While onlineThread.IsAlive
                    Thread.Sleep(100)
                End While
            End If
            If workerThread IsNot Nothing Then
                ' The stop flag is set again every 10 ms until the worker thread ends, so the
                ' worker must poll stopWorker to finish.
                While workerThread.IsAlive
                    stopWorker = True
                    Thread.Sleep(10)
                End While
            End If
            ' A display mode changed during the run is switched back to the stored mode before
            ' exit.
            If DisplayHelper.ModeChanged Then
                NativeMethods.ChangeDisplaySettings(DisplayHelper.CurrentMode, 1)
                DisplayHelper.ModeChanged = False
            End If
            If IsSettingOn(configIni.GetString("ExitProgram", "Enabled", "false")) Then
                WriteLog("Launching Exit Program: " & configIni.GetString("ExitProgram", "Executable", ""))
                ' A shutdown or restart runs the configured exit program; a plain exit instead
                ' starts pinballx.exe from the startup path with -launchonexit, hidden and without
                ' waiting.
                If shutdownRequested Or restartRequested Then
                    Me.StartProcessWithLog(configIni.GetString("ExitProgram", "WorkingPath", ""), configIni.GetString("ExitProgram", "Executable", ""), IsSettingOnStatic(configIni.GetString("ExitProgram", "HideWindow", "False")), configIni.GetString("ExitProgram", "Parameters", ""), IsSettingOnStatic(configIni.GetString("ExitProgram", "WaitForExit", "true")))
                Else
                    Me.StartProcessWithLog(Application.StartupPath, "pinballx.exe", True, "-launchonexit", False)
                End If
            End If
            WriteLog("Bye")
            ' The one-second pause comes before the power action; each branch returns, so shutdown
            ' takes priority over restart.
            If shutdownRequested Then
                WriteLog("Shutting Down PC....")
                Thread.Sleep(1000)
                PowerControl.Perform(StatusCode.First, True)
                Return
            End If
            If restartRequested Then
                WriteLog("Restarting PC....")
                Thread.Sleep(1000)
                PowerControl.Perform(StatusCode.Second, True)
                Return
            End If
        Catch ex As Exception
            ' The error path logs the last recorded operation, the message and the stack trace,
            ' then does a shorter cleanup: no settings save, no renderer release and no worker
            ' stop.
            WriteLog("Error. Exiting")
            WriteLog(AppPaths.LastOperation)
            WriteLog(ex.Message)
            WriteLog(ex.StackTrace)
            AppPaths.IsExiting = True
            If onlineThread IsNot Nothing Then
                If onlineThread.IsAlive Then WriteLog("Waiting for Online Thread")
                While onlineThread.IsAlive
                    Thread.Sleep(100)
                End While
            End If
            Config.Shutdown()
            If Not displayConfig.Windowed Then
                WriteLog("Showing Taskbar")
                AppPaths.ShowTaskbar(True)
                WriteLog("Unhiding Mouse Cursor")
                ToggleCursorHiding(True)
            End If
            If DisplayHelper.ModeChanged Then
                NativeMethods.ChangeDisplaySettings(DisplayHelper.CurrentMode, 1)
                DisplayHelper.ModeChanged = False
            End If
            WriteLog("Bye")
        End Try
    End Sub

    ''' <summary>
    ''' Shuffles the array in place and also returns it. Arrays with zero or one element come back
    ''' unchanged, since UBound is then -1 or 0.
    ''' </summary>
    Public Function ShuffleFiles(files As String()) As String()
        If Not UBound(files) > 0 Then
            Return files
        Else
            For idx As Integer = 0 To UBound(files)
                ' Rnd is below 1, so the scaled value stays under UBound+0.49 and rounds to a
                ' valid index. With three files the range is [0, 2.49), which gives 0, 1 or 2.
                Dim swapIndex As Integer = Convert.ToInt32(Math.Round(Rnd() * (UBound(files) + 0.49), 0))
                Dim swapValue As String = files(swapIndex)
                files(swapIndex) = files(idx)
                files(idx) = swapValue
            Next
            Return files
        End If
    End Function

    ''' <summary>
    ''' Uses the same search as the startup code, but with the key recorded during the session
    ''' instead of the saved setting.
    ''' </summary>
    Private Sub SelectLastPlayed()
        Dim selectedKey As String = LCase(lastSelectedKey)
        If selectedKey <> "" Then
            Dim row As Integer = -1
            For idx As Integer = TableOffset + 5 To UBound(gameList)
                row += 1
                If LCase(gameList(idx).Path & gameList(idx).Name & gameList(idx).SystemName) = selectedKey Then
                    scrollPosition = rowHeight * row
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' ByRef lets the caller's own variable be cleared. The reference is set to Nothing even when
    ''' Release throws, and a Nothing surface is ignored.
    ''' </summary>
    Private Sub DisposeReference(ByRef surface As DisplaySurface)
        If surface IsNot Nothing Then
            Try
                surface.Release()
                surface = Nothing
            Catch
                surface = Nothing
            End Try
        End If
    End Sub

End Class
