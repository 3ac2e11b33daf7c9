' Runs the whole life of the main form, from startup to shutdown, inside one method. Startup
' normalises the working path, deletes the old log and opens the config INI, which every later
' step reads. It then starts the INI filter thread, initialises display, audio and input, and
' chooses the video-capture encoder, startup sound, ambiance track and startup videos. Next it
' restores the last session's filters and selection and loops on RunGameLoop and PumpMessages
' until the form is destroyed. Shutdown stops media and threads, releases devices, saves settings
' and may restart or power off the PC. Any exception jumps to a smaller cleanup path after the
' Catch.
#Region " Imports "

Imports System.Threading

#End Region ' Imports

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Public Sub RunFrontend()
        ' Strips one trailing backslash so that every later concatenation of the form path &
        ' "\..." yields a single separator, e.g. "C:\App\" becomes "C:\App". Only one character is
        ' removed.
        If Strings.Right(AppState.strWorkingPath, 1) = "\" Then
            AppState.strWorkingPath = Mid(AppState.strWorkingPath, 1, Len(AppState.strWorkingPath) - 1)
        End If

        ' All three PauseDuration slots are reset at the start of every run.
        PauseDuration(0) = Nothing
        PauseDuration(1) = Nothing
        PauseDuration(2) = Nothing

        If System.Environment.OSVersion.Version.Major >= 6 And _
        (System.Environment.OSVersion.Version.Minor > 1 Or System.Environment.OSVersion.Version.Major > 6) Then
            strFFMPEG = "ffmpeg.exe"
        Else
            strFFMPEG = "ffmpeg.exe"
        End If

        If Not File.Exists(AppState.strWorkingPath & "\" & strFFMPEG) Then strFFMPEG = "ffmpeg.exe"

        If Not Stopwatch.IsHighResolution Then strFFMPEG = "ffmpeg.exe"

        ' The scale ratio and the four font sizes are fixed here and are not read from the config.
        dScaleRatio = 2.0
        MediumFont = 3.1
        TinyFont = 2.6
        SuperTinyFont = 2.6
        LargeFont = 3.5

        Dim bz As Double = 2.11
        Dim tz As Double = 1.55
        Dim ot As Double = 1.3
        Dim oh As Double = 0.8
        oh = 1

        bz = bz * oh ' BOTTOM text font sized - For WMP
        tz = tz * oh ' TITLE text font sized - For WMP

        'ADDED WORKAROUND FOR MULTIPLE HW VIDEO RENDERS
        Try
            If Not HWMultipleVideo(2) Then
                HWMultipleVideo(2)
            End If
        Catch
        End Try

        Try
            ' The compatibility layer value is keyed by the full executable path and matched
            ' case-insensitively. When the flag is absent, it is appended, keeping the other layer
            ' flags stored for this path, or the value becomes "~ HIGHDPIAWARE". Writing under
            ' LocalMachine normally needs elevation, and a failure here is ignored.
            Dim layers As String = RegistryTool.GetRegValue(RegistryAccess2.RegistryRoots.LocalMachine, "Software\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers", Application.ExecutablePath, "").ToString
            If InStr(UCase(layers), "HIGHDPIAWARE") <= 0 Then
                RegistryTool.SetRegValue(RegistryAccess2.RegistryRoots.LocalMachine, "Software\Microsoft\Windows NT\CurrentVersion\AppCompatFlags\Layers", Application.ExecutablePath, If(layers.Trim = "", "~ HIGHDPIAWARE", layers.TrimEnd & " HIGHDPIAWARE"), True)
            End If
        Catch
        End Try

        ' DisplayOptions gets its form reference before any display setting is read or initialised
        ' below.
        DisplayOptions.frmMain = Me

        Try

            ' A failure to create the log folder is swallowed here, so the code below still runs.
            If Not System.IO.Directory.Exists(AppState.strWorkingPath & "\log") Then
                Try
                    EnsureDirectory(AppState.strWorkingPath & "\log")
                Catch
                End Try
            End If

            ' Deletes the previous run's log.txt before the first WriteLog of this run.
            If System.IO.File.Exists(AppState.strWorkingPath & "\log\log.txt") Then
                System.IO.File.Delete(AppState.strWorkingPath & "\log\log.txt")
            End If

            Dim versionNumberStr As String = ""
            ' IntPtr.Size is 8 only in a 64-bit process, so the logged version gets the " x64"
            ' suffix only there.
            If IntPtr.Size = 8 Then
                versionNumberStr = " x64"
            End If

            WriteLog("PinballX Core - Version 7.23" & versionNumberStr)

            ' Get the temp path
            akt = System.IO.Path.GetTempPath() & "\PinballX\WheelCache\"

            ' configIni is opened once here and is the source for every setting read in this
            ' method; it is reloaded and saved again at shutdown.
            configIni = New IniFile3(AppState.strWorkingPath & "\config\PinballX.ini")

            WriteLog(PrintStartupSettings(True))
            WriteLog("Loading Settings")

            strPartner = configIni.GetString("Partner", "Code", "")

            ' Chooses the media backend from one key. On ARM, the key's value goes to bUseMcis
            ' instead, and Media Foundation is forced off. The check for the literal "2" runs
            ' last, so it wins even on ARM: Media Foundation and Mpc on, Mcis off.
            DisplayOptions.bUseMediaFoundation = IsSettingOn(configIni.GetString("Display", "UseMediaFoundation", "False"))
            If AppState.PlatformIsArm() Then
                DisplayOptions.bUseMcis = IsSettingOn(configIni.GetString("Display", "UseMediaFoundation", "False"))
                DisplayOptions.bUseMediaFoundation = False
            End If

            If configIni.GetString("Display", "UseMediaFoundation", "False") = "2" Then
                DisplayOptions.bUseMediaFoundation = True
                DisplayOptions.bUseMcis = False
                DisplayOptions.bUseMpc = True
            End If

            ' FilterINIs runs on a lowest-priority background thread at the same time as the rest
            ' of startup. As a background thread, it does not keep the process alive at exit.
            ThreadFilterINIs = New Thread(AddressOf FilterINIs)
            ThreadFilterINIs.IsBackground = True
            ThreadFilterINIs.Priority = ThreadPriority.Lowest
            ThreadFilterINIs.Start()

            iniStatistics = New IniFile3(AppState.strWorkingPath & "\Databases\Statistics.ini")

            Try
                'ADDED WORKAROUND FOR MULTIPLE HW VIDEO RENDERS
                If Not HWMultipleVideo(2) Then
                    HWMultipleVideo(2)
                End If
            Catch
            End Try

            booSystemsListEnable = IsSettingOn(configIni.GetString("Interface", "EnableSystemsList", "True"))

            UseIntroThemeAsVideoLoadingMedia = IsSettingOn(configIni.GetString("Interface", "UseTableLoadingMedia", "False"))

            gifBackgroundColor = de(configIni.GetString("Interface", "GIFbackgroundcolor", ""), Color.Black)

            DisplayExitScreen = False
            ' The exit screen is shown only when its section is enabled and at least one of the
            ' exit, shutdown or restart options is on. All four keys default to True when missing.
            If IsSettingOn(configIni.GetString("ExitScreen", "Enabled", "True")) Then
                If IsSettingOn(configIni.GetString("ExitScreen", "EnableExit", "True")) _
                OrElse IsSettingOn(configIni.GetString("ExitScreen", "EnableShutdown", "True")) _
                OrElse IsSettingOn(configIni.GetString("ExitScreen", "EnableRestart", "True")) Then
                    DisplayExitScreen = True
                End If
            End If

            ' The startup program runs only when its section is enabled. WorkingPath, Executable,
            ' HideWindow, Parameters and WaitForExit are passed in that order, and WaitForExit
            ' defaults to true.
            If IsSettingOn(configIni.GetString("StartupProgram", "Enabled", "false")) Then
                WriteLog("Launching Startup Program: " & configIni.GetString("StartupProgram", "Executable", ""))
                LaunchProcess(configIni.GetString("StartupProgram", "WorkingPath", ""), _
                              configIni.GetString("StartupProgram", "Executable", ""), _
                              IsSettingOn(configIni.GetString("StartupProgram", "HideWindow", "False")), _
                              configIni.GetString("StartupProgram", "Parameters", ""), _
                              IsSettingOn(configIni.GetString("StartupProgram", "WaitForExit", "true")))
            End If

            bBasicMenuMode = IsSettingOn(configIni.GetString("Interface", "EnableBasicMenuMode", "False"))

            WriteLog("Initialize Component")

            Try
                ' The extracted icon is cloned because the Using block disposes the original. The
                ' form keeps the clone. If extraction fails, the form keeps its current icon.
                Using appIcon As System.Drawing.Icon = System.Drawing.Icon.ExtractAssociatedIcon(Application.ExecutablePath)
                    Me.Icon = DirectCast(appIcon.Clone(), System.Drawing.Icon)
                End Using
            Catch
            End Try

            InitializeComponents()

            ' The cursor position is captured here so that the shutdown path can put the cursor
            ' back where it started.
            InitCursorPosition = System.Windows.Forms.Cursor.Position

            ' Seeds the VB random generator before any random choice is made.
            Randomize()

            If IsAdministrator() = True Then
                WriteLog("Running as Administrator")
            End If

            bEnableFileMatching = IsSettingOn(configIni.GetString("FileSystem", "EnableFileMatching", "True"))

            WriteLog("Initialize Display")

            ' Display, audio, keyboard defaults and joystick setup run in this order after
            ' InitializeComponents.
            InitializeDisplay(False, True, False, False, False, False, False)

            WriteLog("Initialize Audio")

            InitializeAudio(False)

            WriteLog("Set Keyboard Controls")

            ' Reset keyboard control to defaults
            InputState.SetKeyboardControls()

            WriteLog("Initialize Joystick")

            Call JoystickInput.joyShowList()
            Call JoystickInput.InitJoy()

            AppState.blnCursorMode = IsSettingOn(configIni.GetString("Input", "EnableSteeringMode", "False"))

            AppState.bDrawArrows = IsSettingOn(configIni.GetString("Input", "EnableDrawArrows", "True"))
            AppState.bDrawQuit = IsSettingOn(configIni.GetString("Input", "EnableDrawQuit", "True"))
            AppState.bEnableGun = IsSettingOn(configIni.GetString("Input", "EnableGun", "True"))

            If AppState.IsTouchScreen() Then
                WriteLog("Touch screen detected")
            End If

            ' The constant-rate-factor value is clamped to 0..48: 60 becomes 48 and -3 becomes 0.
            VideoCaptureCRF = configIni.GetString("VideoCapture", "crf", 20)

            If VideoCaptureCRF > 48 Then VideoCaptureCRF = 48
            If VideoCaptureCRF < 0 Then VideoCaptureCRF = 0

            ' Setting this flag sets RECORDINGQUALITY to 200. The "software" encoder case below
            ' runs later and sets it to 20, so the software case takes priority.
            If IsSettingOn(configIni.GetString("videocapture", "usegdigrabe", "false")) Then
                RECORDINGQUALITY = 200
            End If

            RecorderEncoder = configIni.GetString("VideoCapture", "Encoder", "Nvidia")

            ' The encoder name is compared case-insensitively. Any other value, including the
            ' default "Nvidia", falls through Case Else and leaves VideoCaptureCodec, CRFExtension
            ' and NoAudiox as they already were.
            Select Case LCase(RecorderEncoder)
                Case "amd"
                    VideoCaptureCodec = "h264_amf -pix_fmt yuv420p"
                    CRFExtension = "-cq:v 1 -b:v 0"
                    NoAudiox = " "
                Case "intel"
                    VideoCaptureCodec = "h264_qsv -pix_fmt yuv420p"
                    CRFExtension = "-cq:v 1 -b:v 0"
                    NoAudiox = " "
                Case "software"
                    VideoCaptureCodec = "libx264 -pix_fmt yuv420p"
                    RECORDINGQUALITY = 20
                    CRFExtension = "-cq:v 1 -b:v 0"
                    NoAudiox = " "
                Case Else

            End Select

            ' With H.265 enabled, the codec first becomes hevc_nvenc and is then replaced for amd,
            ' intel and software. Every other encoder name keeps hevc_nvenc. The backup codec is
            ' always libx265.
            If IsSettingOn(configIni.GetString("VideoCapture", "UseH265", "False")) Then

                VideoCaptureCodec = "hevc_nvenc"

                Select Case LCase(RecorderEncoder)
                    Case "amd"
                        VideoCaptureCodec = "hevc_amf -pix_fmt yuv420p"

                    Case "intel"
                        VideoCaptureCodec = "hevc_qsv -pix_fmt yuv420p"

                    Case "software"
                        VideoCaptureCodec = "libx265 -pix_fmt yuv420p"

                End Select

                VideoCaptureCodecBackup = "libx265 -pix_fmt yuv420p"

                ' The +4 applies only when the CRF is nonzero, because the Integer is tested as a
                ' Boolean. For example, 20 becomes 24 and 46 becomes 50, which is then capped at
                ' 48.
                If VideoCaptureCRF Then
                    VideoCaptureCRF += 4
                    If VideoCaptureCRF > 48 Then VideoCaptureCRF = 48
                End If

            End If

            ' The low-quality CRF is 10 above the main one, capped at 49. For example, 20 gives
            ' 30, and 45 gives 55, which becomes 49.
            VideoCaptureCRFLow = VideoCaptureCRF + 10
            If VideoCaptureCRFLow > 49 Then VideoCaptureCRFLow = 49

            Dim joystickCount As Integer
            ' UBound is -1 for an empty device array and 0 for one device. Only the last branch
            ' computes a count, e.g. UBound 2 gives "3 Joysticks Attached".
            If UBound(JoystickInput.Devices) < 0 Then
                WriteLog("No Joysticks Attached")
            ElseIf UBound(JoystickInput.Devices) = 0 Then
                WriteLog("1 Joystick Attached")
            Else
                joystickCount = UBound(JoystickInput.Devices) + 1
                WriteLog(joystickCount.ToString & " Joysticks Attached")
            End If

            WriteLog("Setting default net connection limit to 25")
            Try
                ' Raises the default number of concurrent connections per host that
                ' ServicePointManager allows, so several downloads can run in parallel. A failure
                ' is ignored.
                System.Net.ServicePointManager.DefaultConnectionLimit = 25
            Catch
            End Try

            ' Partner launches and exits skip the startup sound. The files are shuffled, and the
            ' first one with an audio extension is queued with the "||STARTUP" tag. Exit For means
            ' at most one sound is queued.
            If configIni.GetString("Startup", "PlaySound", True) And Not AppState.bPARTNERLAUNCH And Not AppState.bPARTNEREXIT Then
                Dim arrFiles() As String
                ' The folder must exist. Directory.GetFiles throws otherwise, and the outer Catch
                ' then ends startup. The same applies to the Ambiance and Startup Videos folders
                ' below.
                arrFiles = System.IO.Directory.GetFiles(AppState.strWorkingPath & "\Media\Startup Sounds")

                arrFiles = Shuffle(arrFiles)

                For Each sN As String In arrFiles

                    Dim aryString As String = LCase(Replace(System.IO.Path.GetExtension(sN), ".", ""))
                    Select Case aryString
                        Case "mp3", "ogg", "wav", "aif", "aiff"
                            aryAmbiance.Add(sN & "||STARTUP")
                            Exit For
                    End Select

                Next sN

            End If

            ' The login form is considered only when no startup sound was queued above.
            If aryAmbiance.Count < 1 Then

                If IsSettingOn(configIni.GetString("Login", "Enabled", "True")) Then

                    Dim loginPass As String = RegistryTool.GetRegValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "pass", "").ToString

                    If loginPass <> "" Then

                        ' A stored value without the "|||EE" marker is encrypted and written back
                        ' with the marker appended. The marker keeps later runs from encrypting an
                        ' already converted value again.
                        If InStr(loginPass, "|||EE") <= 0 Then
                            Dim ep As New PasswordCipher
                            ep.DecryptMethod(1)

                            loginPass = ep.EncryptString(loginPass, "2468") & "|||EE"

                            RegistryTool.SetRegValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "pass", loginPass, True)

                        End If

                        ' The login form is created only when both the stored user value and the
                        ' password are non-empty.
                        If RegistryTool.GetRegValue(RegistryAccess2.RegistryRoots.CurrentUser, "Software\PinballX", "U", "").ToString <> "" And loginPass <> "" Then

                            frmLogin = New MediaPlayer().LoginInput
                            statusState = 2

                        End If

                    End If

                End If

            End If

            Dim arrFilesA() As String
            arrFilesA = System.IO.Directory.GetFiles(AppState.strWorkingPath & "\Media\Ambiance")

            arrFilesA = Shuffle(arrFilesA)

            ' Picks one random ambiance track with a supported audio extension and queues it with
            ' the "||NORMAL" tag after any startup sound.
            For Each sN As String In arrFilesA
                Dim ext As String = LCase(Replace(System.IO.Path.GetExtension(sN), ".", ""))
                Select Case ext
                    Case "mp3", "ogg", "wav", "aif", "aiff"

                        aryAmbiance.Add(sN & "||NORMAL")
                        Exit For
                End Select

            Next sN

            ' ********************************************************
            ' Are there any videos in the startup Videos directory?
            ' ********************************************************

            If configIni.GetString("Startup", "PlayVideo", True) And Not AppState.bPARTNERLAUNCH And Not AppState.bPARTNEREXIT Then

                Dim arrFilesS() As String, FileName As String
                arrFilesS = System.IO.Directory.GetFiles(AppState.strWorkingPath & "\Media\Startup Videos")
                arrFilesS = Shuffle(arrFilesS)
                ' Tries the shuffled files in order and skips names that carry a per-screen
                ' suffix. If BindVideo rejects a file, the next candidate is tried. The first
                ' success sets gameState to 4 and stops the search.
                For Each FileName In arrFilesS
                    Dim ext As String = LCase(Replace(System.IO.Path.GetExtension(FileName), ".", ""))
                    Select Case ext
                        Case "avi", "mpg", "mpeg", "mp4", "m4v", "f4v", "flv"
                            If Not FileName.ToLower.Contains("_backglass") And Not FileName.ToLower.Contains("_topper") And Not FileName.ToLower.Contains("_dmd") And Not FileName.ToLower.Contains("_realdmd") Then
                                WriteLog("Load Startup Video: " & FileName)
                                bPlayStartupVideoTry = True

                                If BindVideo(FileName) Then
                                    booStartUpMediaLoading = True
                                    gameState = 4
                                    Exit For
                                End If
                            End If
                    End Select
                Next FileName

                ' Companion videos for the other screens are looked up only when a main startup
                ' video was bound. Each screen independently takes the first matching file in the
                ' same shuffled order.
                If booStartUpMediaLoading = True Then

                    If IsRealDMDEnabled() Then

                        For Each FileName In arrFilesS

                            Dim ext As String = LCase(Replace(System.IO.Path.GetExtension(FileName), ".", ""))
                            Select Case ext
                                Case "avi", "mpg", "mpeg", "mp4", "m4v", "f4v", "flv"
                                    If FileName.ToLower.Contains("_realdmd") Then
                                        WriteLog("Load Startup Video Real DMD: " & FileName)

                                        ' A real-DMD playback thread is started only when no
                                        ' thread object exists yet. The movie name and start tick
                                        ' are stored even when an earlier thread is reused.
                                        If PlayMovieRealDMD Is Nothing And IsRealDMDEnabled() Then
                                            PlayMovieRealDMD = Nothing
                                            PlayMovieRealDMD = New Thread(AddressOf PlayMovieInRealDMDThread)
                                            PlayMovieRealDMD.IsBackground = True
                                            PlayMovieRealDMD.Priority = ThreadPriority.Lowest
                                            PlayMovieRealDMD.Start()
                                        End If

                                        AppState.RealDMDStartTickCount = Environment.TickCount
                                        RealDMDMovie = FileName
                                        Exit For

                                    End If
                            End Select
                        Next FileName
                    End If

                    ' The backglass, topper and DMD forms each get a looping video only when the
                    ' form exists and is visible. A file qualifies by containing that screen's
                    ' suffix.
                    If My.Forms.BackGlassForm IsNot Nothing Then
                        If My.Forms.BackGlassForm.Visible = True Then
                            For Each FileName In arrFilesS
                                Dim ext As String = LCase(Replace(System.IO.Path.GetExtension(FileName), ".", ""))
                                Select Case ext
                                    Case "avi", "mpg", "mpeg", "mp4", "m4v", "f4v", "flv"
                                        If InStr(FileName.ToLower, "_backglass") > 0 Then
                                            WriteLog("Load Startup Video Backglass: " & FileName)
                                            My.Forms.BackGlassForm.Play(FileName)
                                            My.Forms.BackGlassForm.IsVideoLoop = True
                                            Exit For
                                        End If
                                End Select
                            Next FileName
                        End If
                    End If

                    If My.Forms.TopperForm IsNot Nothing Then
                        If My.Forms.TopperForm.Visible = True Then
                            For Each FileName In arrFilesS
                                Dim ext As String = LCase(Replace(System.IO.Path.GetExtension(FileName), ".", ""))
                                Select Case ext
                                    Case "avi", "mpg", "mpeg", "mp4", "m4v", "f4v", "flv"

                                        If InStr(FileName.ToLower, "_topper") > 0 Then
                                            WriteLog("Load Startup Video Topper: " & FileName)
                                            My.Forms.TopperForm.PlayFile(FileName)
                                            My.Forms.TopperForm.IsVideoLoop = True
                                            Exit For
                                        End If
                                End Select
                            Next FileName
                        End If
                    End If

                    If My.Forms.DmdForm IsNot Nothing Then

                        If My.Forms.DmdForm.Visible = True Then
                            For Each FileName In arrFilesS
                                Dim ext As String = LCase(Replace(System.IO.Path.GetExtension(FileName), ".", ""))
                                Select Case ext
                                    Case "avi", "mpg", "mpeg", "mp4", "m4v", "f4v", "flv"

                                        ' The DMD form matches names containing "_dmd" and rejects
                                        ' names containing "_realdmd", so that real-DMD files go
                                        ' only to the thread above.
                                        If InStr(FileName.ToLower, "_DMD".ToLower) > 0 And InStr(FileName.ToLower, "_realdmd".ToLower) <= 0 Then
                                            WriteLog("Load Startup Video DMD: " & FileName)
                                            My.Forms.DmdForm.PlayFile(FileName)
                                            My.Forms.DmdForm.IsVideoLoop = True
                                            Exit For
                                        End If

                                End Select

                            Next FileName
                        End If
                    End If

                End If
            End If

            renderer.Enable(3)
            ' The timeout scales inversely with the refresh rate. At 60 Hz, 5*(60/60) gives 5; at
            ' 120 Hz, 2.5 rounds to 2 under CInt's banker's rounding; at 30 Hz, it gives 10.
            renderer.SetTimeoutSpeed(CInt(5 * (60 / refreshRate)), True)

            ' Reload filters from last session.

            strVPx_Filter_Year = configIni.GetString("Internal", "Filter_Year", "")
            ' The filters saved by the shutdown path of the previous session are restored from the
            ' Internal section. The same keys are written back before configIni.Save.
            strVPx_Filter_FilterINI = configIni.GetString("Internal", "Filter_FilterINI", "")
            strVPx_Filter_Company = configIni.GetString("Internal", "Filter_Company", "")
            strVPx_Filter_Custom = configIni.GetString("Internal", "Filter_Custom", "")
            blnVPx_Filter_Favorites = IsSettingOn(configIni.GetString("Internal", "Filter_Favorites", ""))
            blnVPx_Filter_MostPlayed = IsSettingOn(configIni.GetString("Internal", "Filter_MostPlayed", ""))
            blnVPx_Filter_LastPlayed = IsSettingOn(configIni.GetString("Internal", "Filter_LastPlayed", ""))
            blnVPx_Filter_RecentlyAdded = IsSettingOn(configIni.GetString("Internal", "Filter_RecentlyAdded", ""))
            strVPx_Filter_System = configIni.GetString("Internal", "Filter_System", "")
            intVPx_Filter_Rating = configIni.GetString("Internal", "Filter_Rating", 0)

            ' The stored filter name replaces the current one only when it is non-empty.
            If configIni.GetString("Internal", "FilterName", "") <> "" Then
                strVPx_Filter_Name = configIni.GetString("Internal", "FilterName", "")
            End If

            FilterCollectionWithParameters()

            PinballArcadeInterfaceX = configIni.GetString("PinballArcade", "InterfaceVersion", 4)

            bWaitForPinballFX2 = False

            ' For each of the two WaitFor sections, the wait flag is set when WaitFor is -1 or
            ' when Parameters contains "[TABLE" (compared case-insensitively). Otherwise the
            ' matching TABLE flag is set. Neither flag is cleared here.
            If configIni.GetString("PinballFX2", "WaitFor", 20) = -1 Then
                bWaitForPinballFX2 = True
            End If

            If InStr(LCase(configIni.GetValueOrEmpty("PinballFX2", "Parameters")), LCase("[TABLE")) > 0 Then
                bWaitForPinballFX2 = True
            Else
                If bWaitForPinballFX2 = False Then
                    bTABLEPinballFX2 = True
                End If
            End If

            bWaitForPinballFX3 = False

            If configIni.GetString("PinballFX3", "WaitFor", 20) = -1 Then
                bWaitForPinballFX3 = True
            End If

            If InStr(LCase(configIni.GetValueOrEmpty("PinballFX3", "Parameters")), LCase("[TABLE")) > 0 Then
                bWaitForPinballFX3 = True
            Else
                If bWaitForPinballFX3 = False Then
                    bTABLEPinballFX3 = True
                End If
            End If

            ' bSteamLauncher is set only when Parameters lacks a "[table" token, the executable
            ' path lacks the excluded mod name, and the path contains either of the two names
            ' tested.
            If InStr(LCase(configIni.GetString("PinballArcade", "Parameters", "")), LCase("[table")) <= 0 Then
                If InStr(LCase(configIni.GetString("PinballArcade", "Executable", "")), LCase("TPAFreeCamMod")) <= 0 Then
                    If InStr(LCase(configIni.GetString("PinballArcade", "Executable", "")), LCase("steam")) > 0 OrElse InStr(LCase(configIni.GetString("PinballArcade", "Executable", "")), LCase("pinballarcade")) > 0 Then
                        bSteamLauncher = True
                    End If
                End If
            End If

            ' Builds the first game list. The all-systems entry is used when systems-list-first is
            ' on and the systems list is enabled. Otherwise the saved filter INI is used, then any
            ' other saved filter, and finally an unfiltered list.
            If IsSettingOn(configIni.GetValueOrEmpty("Interface", "SystemsListShowFirst")) And booSystemsListEnable Then
                strVPx_Filter_Name = Labels.AllSystems
                AddNamedEntry("", "", "", False, False, False, 0, "||ALLSYS||")

            Else

                If strVPx_Filter_FilterINI <> "" Then
                    AppPaths("", "", "", False, False, False, 0, "", False, False, strVPx_Filter_FilterINI)
                    strVPx_Filter_Name = System.IO.Path.GetFileNameWithoutExtension(strVPx_Filter_FilterINI) & " " & Labels.FilterNameSuffix
                ElseIf strVPx_Filter_Company <> "" _
               OrElse strVPx_Filter_Custom <> "" _
               OrElse strVPx_Filter_Year <> "" _
               OrElse blnVPx_Filter_Favorites = True OrElse blnVPx_Filter_RecentlyAdded = True _
               OrElse blnVPx_Filter_LastPlayed = True OrElse blnVPx_Filter_MostPlayed = True _
               OrElse intVPx_Filter_Rating <> 0 OrElse strVPx_Filter_System <> "" Then
                    AddEntryWithOptions(strVPx_Filter_Year, strVPx_Filter_Company, strVPx_Filter_Custom, blnVPx_Filter_Favorites, blnVPx_Filter_MostPlayed, _
                                 blnVPx_Filter_LastPlayed, intVPx_Filter_Rating, strVPx_Filter_System, True, blnVPx_Filter_RecentlyAdded)
                Else
                    AddSimpleEntry("", "", "")
                End If

            End If

            ' If the restored filters leave GameList empty while any filter was active, every
            ' filter is cleared, the name becomes the "none" label, and the unfiltered list is
            ' loaded. This stops a stale filter from starting the session with no tables.
            If UBound(GameList) < 0 And ((strVPx_Filter_FilterINI <> "" _
           OrElse strVPx_Filter_Company <> "" _
           OrElse strVPx_Filter_Custom <> "" _
           OrElse strVPx_Filter_Year <> "" _
           OrElse blnVPx_Filter_Favorites) Or blnVPx_Filter_MostPlayed OrElse _
            blnVPx_Filter_RecentlyAdded OrElse blnVPx_Filter_LastPlayed OrElse intVPx_Filter_Rating <> 0 Or strVPx_Filter_System <> "") Then
                strVPx_Filter_Company = ""
                strVPx_Filter_Custom = ""
                strVPx_Filter_Year = ""
                strVPx_Filter_FilterINI = ""
                blnVPx_Filter_LastPlayed = False
                blnVPx_Filter_MostPlayed = False
                blnVPx_Filter_Favorites = False
                blnVPx_Filter_RecentlyAdded = False
                intVPx_Filter_Rating = 0
                strVPx_Filter_System = ""

                strVPx_Filter_Name = Labels.FilterNone & " " & Labels.FilterNameSuffix

                AddSimpleEntry("", "", "")
            End If

            Dim selectedTable As String = LCase(configIni.GetString("Internal", "LastSelected", ""))
            If selectedTable <> "" Then
                Dim SaveCount As Integer = -1
                ' Scans from lngGoto + 5 and counts how far each entry is from that start. A match
                ' at the third entry gives SaveCount 2, so the saved menu offset is 2 *
                ' MenuBarHeight.
                For x As Integer = lngGoto + 5 To UBound(ArrayMenuUI)
                    SaveCount += 1
                    ' The folder, base name and extension are joined and lower-cased before
                    ' comparison, because LastSelected was lower-cased when read.
                    If LCase(ArrayMenuUI(x).FolderName & ArrayMenuUI(x).BaseName & ArrayMenuUI(x).ExtensionName) = selectedTable Then
                        MenuBarSavedTableID = MenuBarHeight * SaveCount
                        Exit For
                    End If
                Next x

            End If

            WriteLog("Started")

            StartCommandLineRequest()

            Dim startedTime As Integer = Environment.TickCount

            ' Created stays true until Close destroys the form. Each pass runs one frame of game
            ' logic and pumps messages. A shutdown, exit or restart request closes the form, which
            ' ends the loop.
            While Me.Created

                RunGameLoop()

                InputState.bCheckstartTime = False

                PumpMessages()

                If bShutdownPC OrElse bExitProgram OrElse bRestartPC Then
                    bClosingMainForm = True

                    Try
                        Me.Close()
                    Catch
                    End Try

                End If
            End While

            ' Fade flags are raised on every open secondary form. After 150 ms, they are raised
            ' again on the backglass and DMD forms.
            AppState.bExitFadePoint = True

            If My.Forms.BackGlassForm IsNot Nothing Then
                My.Forms.BackGlassForm.bExitFadePoint = True
            End If

            If My.Forms.DmdForm IsNot Nothing Then
                My.Forms.DmdForm.bExitFadePoint = True
            End If

            If My.Forms.TopperForm IsNot Nothing Then
                My.Forms.TopperForm.bExitFadePoint = True
            End If

            If My.Forms.ApronForm IsNot Nothing Then
                My.Forms.ApronForm.bExitFadePoint = True
            End If

            Thread.Sleep(150)

            If My.Forms.BackGlassForm IsNot Nothing Then
                My.Forms.BackGlassForm.bExitFadePoint = True
            End If

            If My.Forms.DmdForm IsNot Nothing Then
                My.Forms.DmdForm.bExitFadePoint = True
            End If

            If frmMusic IsNot Nothing Then

                strPLAYSPECIFICMUSICTHEME = ""

                If Not PlayMovieRealDMD Is Nothing Then
                    If PlayMovieRealDMD.IsAlive Then

                        ' Asks the real-DMD thread to stop and polls every 20 ms. The wait ends
                        ' when the thread dies, when it clears bStopDMDVideo, when frmMusic
                        ' becomes Nothing, or after 15000 ms.
                        bStopDMDVideo = True

                        blnDMDStopGracefully = False

                        Dim temp1014 As Integer = 0
                        Dim time2014 As Integer = Environment.TickCount

                        Try
                            While PlayMovieRealDMD.IsAlive
                                If bStopDMDVideo = False Then Exit While

                                If frmMusic Is Nothing Then
                                    Exit While

                                End If
                                Thread.Sleep(20)
                                temp1014 += 20
                                'Graceful Exit ofstartup movie and game movie
                                If Environment.TickCount - time2014 > 15000 Then
                                    Exit While
                                End If

                            End While
                        Catch
                        End Try

                    End If
                End If

                If frmMusic IsNot Nothing Then
                    bStopMUSIC = True
                    StopMusic()

                End If

            End If

            WriteLog("Exiting")

            ' A pending self-restart launches the helper with two quoted arguments, the process
            ' name and the full exe path, e.g. "App" "C:\Dir\App.exe". The launch happens before
            ' settings are saved.
            If strSelfRestart <> "" Then

                Try
                    Dim proc As New Process
                    proc.StartInfo.FileName = AppState.strWorkingPath & "\WaitForExitThenRestart.exe"
                    proc.StartInfo.WorkingDirectory = AppState.strWorkingPath
                    proc.StartInfo.Arguments = Chr(34) & Process.GetCurrentProcess.ProcessName & Chr(34) & " " & Chr(34) & _
                  AppState.strWorkingPath & "\" & Process.GetCurrentProcess.ProcessName & ".exe" & Chr(34)
                    proc.Start()
                Catch
                End Try

            End If

            ' Input is cleaned up before the Direct3D device. ReleaseResources must run before
            ' renderer.Cleanup.
            Input.Cleanup()

            ' ReleaseResources and renderer cleanup share one Try block, so a failure in either
            ' one skips the rest of the block, including the final PumpMessages.
            If Not renderer Is Nothing Then
                Try
                    ReleaseResources()
                    renderer.Cleanup()
                    renderer = Nothing
                    PumpMessages()
                Catch
                End Try
            End If

            If frmVirtualArcade IsNot Nothing Then
                frmVirtualArcade.CloseArcade(False)
                frmVirtualArcade = Nothing
                intVirtualArcadeMultiplier = 0
            End If

            ' The taskbar and cursor are restored only when KeepTaskbarHidden is off. The cursor
            ' returns to the position captured at startup.
            If Keyboard.KeepTaskbarHidden = False Then

                WriteLog("Showing Taskbar")
                AppState.ShowTaskbar(True)

                WriteLog("Unhiding Mouse Cursor")
                bMouseShown(True)

                System.Windows.Forms.Cursor.Position = InitCursorPosition

            End If

            Input.Release()

            WriteLog("Saving Settings")
            ' The file as SettingStore's writes left it, so that this save keeps them.
            configIni.Load()

            ' Partner launches and exits do not overwrite the saved selection or filters.
            If Not AppState.bPARTNERLAUNCH And Not AppState.bPARTNEREXIT Then
                configIni.SetValue("Internal", "LastSelected", strLg)
                configIni.SetValue("Internal", "Filter_Year", strVPx_Filter_Year)
                configIni.SetValue("Internal", "Filter_FilterINI", strVPx_Filter_FilterINI)

                configIni.SetValue("Internal", "Filter_Company", strVPx_Filter_Company)
                ' This key is written with a lower-case "c", while startup reads it as
                ' "Filter_Custom".
                configIni.SetValue("Internal", "Filter_custom", strVPx_Filter_Custom)

                configIni.SetValue("Internal", "Filter_Favorites", blnVPx_Filter_Favorites.ToString)
                configIni.SetValue("Internal", "Filter_LastPlayed", blnVPx_Filter_LastPlayed.ToString)
                configIni.SetValue("Internal", "Filter_RecentlyAdded", blnVPx_Filter_RecentlyAdded.ToString)
                configIni.SetValue("Internal", "Filter_MostPlayed", blnVPx_Filter_MostPlayed.ToString)
                configIni.SetValue("Internal", "Filter_Rating", intVPx_Filter_Rating.ToString)
                configIni.SetValue("Internal", "Filter_System", strVPx_Filter_System)

                configIni.SetValue("Internal", "FilterName", strVPx_Filter_Name)

            End If
            If strSelfRestart <> "" Then

                ' The settings that an applysettings command received are merged before the
                ' single Save.
                configIni.ParseText(strSelfRestart)

            End If

            configIni.Save()

            AppState.bExitFadePoint = True

            ' Waits without any time limit until the online thread ends, checking every 100 ms.
            If ThreadAllowMultiple IsNot Nothing Then
                If ThreadAllowMultiple.IsAlive Then
                    WriteLog("Waiting for Online Thread")

                    While ThreadAllowMultiple.IsAlive

                        Thread.Sleep(100)
                    End While
                End If
            End If

            If Not ThreadRemoteDisk Is Nothing Then
                ' While the remote-disk thread is alive, UploadStatistics is set again every 10
                ' ms. The loop has no time limit.
                While ThreadRemoteDisk.IsAlive

                    UploadStatistics = True

                    Thread.Sleep(10)
                End While

            End If

            ' Puts back the display mode saved before startup changed it, and clears the flag so
            ' that the restore runs once.
            If MonitorLookup.DisplayModeChanged Then
                DisplayConstants.RestoreDisplayMode(MonitorLookup.OriginalDisplayMode, 1)
                MonitorLookup.DisplayModeChanged = False
            End If

            ' Five DelayForm1(200) calls are interleaved with message pumps, so the secondary
            ' forms can process messages before their renderers are torn down.
            Call PumpMessages()

            Call DelayForm1(200)

            Call PumpMessages()
            Call DelayForm1(200)

            Call PumpMessages()
            Call DelayForm1(200)

            Call PumpMessages()

            Call DelayForm1(200)

            Call PumpMessages()

            Call DelayForm1(200)

            Call PumpMessages()

            ' Each secondary form's renderer is cleaned up in its own Try block, so one failure
            ' does not stop the others from being released.
            If My.Forms.DmdForm IsNot Nothing Then

                If Not My.Forms.DmdForm.Renderer Is Nothing Then
                    Try
                        My.Forms.DmdForm.Renderer.Cleanup()
                        My.Forms.DmdForm.Renderer = Nothing
                    Catch
                    End Try
                End If

            End If

            If My.Forms.BackGlassForm IsNot Nothing Then

                ' The backglass active renderer is disposed before the backdrop is cleaned up.
                ' Both happen only when a backdrop exists.
                If Not My.Forms.BackGlassForm.backdrop Is Nothing Then
                    Try
                        DisposeQuietly(My.Forms.BackGlassForm.activeRenderer)
                    Catch
                    End Try
                    Try
                        My.Forms.BackGlassForm.backdrop.Cleanup()
                        My.Forms.BackGlassForm.backdrop = Nothing
                    Catch
                    End Try

                End If

            End If

            If My.Forms.TopperForm IsNot Nothing Then

                If Not My.Forms.TopperForm.m_movieB Is Nothing Then
                    Try
                        My.Forms.TopperForm.m_movieB.Cleanup()
                        My.Forms.TopperForm.m_movieB = Nothing
                    Catch
                    End Try

                End If

            End If

            If My.Forms.ApronForm IsNot Nothing Then

                If Not My.Forms.ApronForm.current_renderer Is Nothing Then
                    Try
                        My.Forms.ApronForm.current_renderer.Cleanup()
                        My.Forms.ApronForm.current_renderer = Nothing
                    Catch
                    End Try

                End If

            End If

            Call DelayForm1(50)
            Call PumpMessages()

            Call DelayForm1(50)
            Call PumpMessages()

            ' With the exit program enabled, a shutdown or restart launches the configured
            ' program. A plain exit instead relaunches the fixed executable name from the startup
            ' folder, hidden, with -launchonexit and without waiting.
            If IsSettingOn(configIni.GetString("ExitProgram", "Enabled", "false")) Then
                WriteLog("Launching Exit Program: " & configIni.GetString("ExitProgram", "Executable", ""))

                If bShutdownPC Or bRestartPC Then

                    LaunchProcess(configIni.GetString("ExitProgram", "WorkingPath", ""), _
                     configIni.GetString("ExitProgram", "Executable", ""), _
                     IsSettingOn(configIni.GetString("ExitProgram", "HideWindow", "False")), _
                     configIni.GetString("ExitProgram", "Parameters", ""), _
                     IsSettingOn(configIni.GetString("ExitProgram", "WaitForExit", "true")))

                Else

                    LaunchProcess(Application.StartupPath, _
                                 "pinballx.exe", True, "-launchonexit", False)

                End If
            End If

            WriteLog("Bye")

            ' After a one-second pause for the log, level One is used for shutdown and level Two
            ' for restart. Only one of them runs.
            If bShutdownPC = True Then
                WriteLog("Shutting Down PC....")
                Thread.Sleep(1000)
                PowerControl.ShutDown(Level.One, True)
            ElseIf bRestartPC = True Then
                WriteLog("Restarting PC....")
                Thread.Sleep(1000)
                PowerControl.ShutDown(Level.Two, True)
            End If

            ' Exit Sub skips the fallback cleanup below, which runs only after the Catch has
            ' handled an exception.
            Exit Sub
        Catch ex As Exception
            ' Logs the WaitForprocess value, the message and the stack trace of the exception that
            ' ended the method.
            WriteLog("Error. Exiting")
            WriteLog(AppState.WaitForprocess)
            WriteLog(ex.Message)
            WriteLog(ex.StackTrace)
        End Try

        ' Fallback cleanup after an exception. It stops music, waits for the online thread, closes
        ' the virtual arcade, raises the fade flags, releases input and restores the taskbar,
        ' cursor visibility and display mode. Settings are not saved here.
        AppState.bExitFadePoint = True

        If frmMusic IsNot Nothing Then
            strPLAYSPECIFICMUSICTHEME = ""
            bStopMUSIC = True
            StopMusic()
        End If

        If ThreadAllowMultiple IsNot Nothing Then
            If ThreadAllowMultiple.IsAlive Then
                WriteLog("Waiting for Online Thread")

                ' As on the normal path, this wait has no time limit.
                While ThreadAllowMultiple.IsAlive

                    Thread.Sleep(100)
                End While
            End If
        End If

        If frmVirtualArcade IsNot Nothing Then
            frmVirtualArcade.CloseArcade(False)
            frmVirtualArcade = Nothing
            intVirtualArcadeMultiplier = 0
        End If

        If My.Forms.BackGlassForm IsNot Nothing Then
            My.Forms.BackGlassForm.bExitFadePoint = True
        End If

        If My.Forms.DmdForm IsNot Nothing Then
            My.Forms.DmdForm.bExitFadePoint = True
        End If

        If My.Forms.ApronForm IsNot Nothing Then
            My.Forms.ApronForm.bExitFadePoint = True
        End If

        If My.Forms.TopperForm IsNot Nothing Then
            My.Forms.TopperForm.bExitFadePoint = True
        End If

        Input.Release()

        ' This path shows the cursor again but does not move it back to the position captured at
        ' startup.
        If Keyboard.KeepTaskbarHidden = False Then

            WriteLog("Showing Taskbar")
            AppState.ShowTaskbar(True)

            WriteLog("Unhiding Mouse Cursor")
            bMouseShown(True)

        End If

        If MonitorLookup.DisplayModeChanged Then
            DisplayConstants.RestoreDisplayMode(MonitorLookup.OriginalDisplayMode, 1)
            MonitorLookup.DisplayModeChanged = False
        End If

        WriteLog("Bye")

    End Sub

End Class
