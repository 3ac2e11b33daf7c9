' Builds or rebuilds the main window's display. InitDisplay reads display settings, sizes and
' places the form for the chosen monitor, rotation and windowed mode, and then creates the render
' context held in ScreenArray, which later drawing goes through. With ProgramParameters True it
' also does first-start work: plugins, startup image, registry upkeep, login state, hardware
' logging, fonts, logo scanning and the game list. With ProgramParameters False it acts as a
' re-initialization: it waits for ourThread, reloads the game list, skips most scanning and
' rebuilds media only if desktop mode changed. The order matters: the form must be shown and
' placed before the render context is built, and surfaces and refresh-rate values are read only
' after that context exists.
Imports System.IO
Imports System.Threading
Imports Headsoft
Imports SharpDX.Direct3D9

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ProgramParameters selects the mode: True for a full first start, False for a
    ''' re-initialization that reuses earlier state. StartFullScreen seeds the full-screen-windowed
    ''' choice for non-windowed displays. skipLightgunCheck bypasses the window-title scan.
    ''' PreviewMode silences most log lines. keepExitScreen leaves the exit screen visible. The
    ''' method can call itself from the render-context failure path, passing ProgramParameters
    ''' False.
    ''' </summary>
    Private Sub InitDisplay(StartFullScreen As Boolean, ProgramParameters As Boolean, ByVal skipLightgunCheck As Boolean, ByVal giveUpIfStartupProgramsDontLaunch As Boolean, ByVal PreviewMode As Boolean, ByVal noEndMessages As Boolean, ByVal keepExitScreen As Boolean)

        ' Cleared on every call, so missing-image reports start fresh after each initialization.
        ImagesNotFound = ""

        Dim MirrorMainDisplay As Boolean = False
        ' Both timer flags are re-armed on every call, including re-initializations.
        OkayTimerCanTick = True
        OkayTimerCanTick2 = True
        Dim countersw As Integer

        ' On a full start within 3 minutes of boot, blocks for 10 seconds, calling Pause every 20
        ' ms instead of sleeping once. The minute difference is taken as an absolute value, so its
        ' sign does not matter.
        If Math.Abs(DateDiff(DateInterval.Minute, Now, AppPaths.GetBootTime())) < 3 And ProgramParameters Then
            If Not PreviewMode Then WriteLog("Machine just booted so waiting 10 seconds for screens and startup programs. Boot Time = " & AppPaths.GetBootTime().ToString())
            Dim w As Integer = Environment.TickCount
            While Environment.TickCount < w + 10000
                Pause(20)
            End While
        End If
        If ProgramParameters Then
            AppState.CurrentForm = Me
            ' HideCursor defaults to on when the INI has no HideMouse value.
            HideCursor = IsSettingOn(IniReader.Read("Display", "HideMouse", "True"))

            ' The SWF engine is created at most once per process, and only when the expected .ocx
            ' file sits beside the executable. A nonzero Initialize result or any exception
            ' disposes it and leaves the field Nothing, which the check below turns into log
            ' guidance.
            If SWFEngine Is Nothing Then
                Try
                    WriteLog("Testing Flash engine.")
                    If File.Exists(Application.StartupPath & "\flash.ocx") Then
                        SWFEngine = New SWF()
                        If SWFEngine.Initialize() <> 0 Then
                            Try : SWFEngine.Dispose() : Catch : End Try
                            Try : SWFEngine = Nothing : Catch : End Try
                        End If
                    End If
                Catch
                    Try : SWFEngine.Dispose() : Catch : End Try
                    Try : SWFEngine = Nothing : Catch : End Try
                End Try
            End If
            ' Also reached when the .ocx file is absent, because the engine is then never created.
            If SWFEngine Is Nothing Then
                WriteLog("Error initializing flash engine.")
                WriteLog("Please try deleting flash.ocx in the installation folder and then reininstall PinballX.")
                WriteLog("You may need to change security properties on the file.")
                WriteLog("If PinballX does not initialize you should address this issue.")
            End If
        End If

        ' The game and status fields are reset to fixed values. GameStatus and GameStatusOld get
        ' the same value, so they compare equal right after initialization. GameEvent is set to -1
        ' and both signal times to 0.
        Game = "dsdsjoweiweaDFSdsdk"
        GameStatus = "ffdsdsjoweiweaDFSdsdk"
        GameStatusOld = "ffdsdsjoweiweaDFSdsdk"
        GameEvent = -1
        SignalStartTime = 0
        SignalEndTime = 0
        DisplayWN = True
        FullScreen = False
        PlaySignalTone = True
        SuccesfullyLoadedInFullScreen = False
        TurningOff = False
        ' DesktopMode read here can still be cleared further down by a nonzero rotation or a
        ' portrait full-screen monitor.
        DesktopMode = IsSettingOn(IniReader.Read("Interface", "DesktopModeEnabled", "False"))
        Table_ReadOnly2 = " "
        countersw = 0
        WheelOverlayTextLoadTime = 0
        If ProgramParameters Then
            UnderlayStretchToggle = IsSettingOn(IniReader.Read("Display", "StretchUnderlay", "False"))

            ' The temp subfolder and the wheel cache folder are created only when they cannot be
            ' opened, so existing contents are kept.
            Dim PinTemp As String = Path.GetTempPath() & "\PinballX"
            If Not TryOpenDirectory(PinTemp) Then EnsureDirectory(Path.GetTempPath() & "\PinballX")
            If Not TryOpenDirectory(WheelCache) Then EnsureDirectory(WheelCache)

            If ProgramParameters Then
                ' Physical and logical CPU counts are stored once on a full start and reused by
                ' the hardware log lines further down.
                AppPaths.CpuCorrectCountPhysical = SaveCpuInfo()
                AppPaths.CpuCorrectCountLogical = GetProcessorCount()
            End If
        End If

        ' On re-initialization, waits for ourThread to end, polling every 10 ms and giving up
        ' after 1400 polls (about 14 seconds or more). The startup form is disposed afterwards.
        If Not ProgramParameters Then
            If ourThread IsNot Nothing Then
                While ourThread.IsAlive
                    Thread.Sleep(10)
                    countersw = countersw + 1
                    If countersw > 1400 Then Exit While
                End While
            End If
            countersw = 0
            If StartupForm IsNot Nothing Then StartupForm.Dispose()
        End If

        ' WheelMonitor is reset to -1 on every call.
        DisplaySettings.WheelMonitor = -1
        If ProgramParameters Then
            ' The monitor index is read only on a full start. An index past the last entry of
            ' MonitorList.Monitors falls back to 0; for example 3 with two monitors (upper bound
            ' 1) becomes 0.
            DisplaySettings.Monitor = IniReader.Read("Display", "Monitor", 0)
            If DisplaySettings.Monitor > UBound(MonitorList.Monitors) Then DisplaySettings.Monitor = 0
        End If
        ' Rotate and Windowed are re-read on every call, so a re-initialization picks up edited
        ' INI values for these two settings.
        DisplaySettings.Rotation = IniReader.Read("Display", "Rotate", 0)
        DisplaySettings.Windowed = IniReader.Read("Display", "Windowed", True)

        ' A re-initialization reloads the simple game list here; a full start loads its list
        ' through AddSimpleFilter further down.
        If Not ProgramParameters Then LoadSimpleGameList()

        Me.BackColor = System.Drawing.Color.Black
        ' Full screen uses a borderless form and windowed mode a sizable one. Both keep
        ' WindowState Normal because size and position are set explicitly below.
        If Not DisplaySettings.Windowed Then
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.WindowState = FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Normal
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        End If

        ' Only 90 and 270 are kept; any other value, such as 180, becomes 0. Desktop mode then
        ' forces 0 as well.
        Select Case DisplaySettings.Rotation
            Case 90, 270
            Case Else
                DisplaySettings.Rotation = 0
        End Select
        'Horizontal
        If DesktopMode Then
            DisplaySettings.Rotation = 0
        End If

        ' Unless skipped, scans top-level window titles for one whose trimmed text exactly equals
        ' the lightgun title. The InStr = 1 test is a prefix filter before the exact comparison.
        ' LightgunFound stays True once set, so later calls skip the scan.
        If Not skipLightgunCheck Then
            If Not LightgunFound Then
                Dim WindowList As New ArrayList()
                AppPaths.FoundWindowHandle = IntPtr.Zero
                WindowList = AppPaths.GetWindowTitles()
                For Each WindowTitle As String In WindowList
                    If InStr(Trim(WindowTitle), "SindenLightgun") = 1 Then
                        If Trim(WindowTitle) = "SindenLightgun" Then
                            LightgunFound = True
                            Exit For
                        End If
                    End If
                Next
            End If
        End If

        ' Starts from the selected monitor's bounds. Windowed mode replaces these with the window
        ' size further down.
        DisplaySettings.ScreenWidth = MonitorList.Monitors(DisplaySettings.Monitor).Bounds.Width
        DisplaySettings.ScreenHeight = MonitorList.Monitors(DisplaySettings.Monitor).Bounds.Height

        DisplaySettings.VerticaliZed = False
        ' A portrait monitor in full screen is marked VerticaliZed and drawn unrotated, and
        ' desktop mode is switched off. In windowed mode this check is skipped.
        If DisplaySettings.ScreenWidth < DisplaySettings.ScreenHeight Then
            If Not DisplaySettings.Windowed Then
                DisplaySettings.Rotation = 0
                DisplaySettings.VerticaliZed = True
                DesktopMode = False
            End If
        End If

        ' Any rotation kept above (90 or 270) turns desktop mode off.
        If DisplaySettings.Rotation > 0 Then DesktopMode = False
        ' The windowed size comes from WindowWidth and WindowHeight, with defaults that depend on
        ' rotation.
        If DisplaySettings.Windowed Then
            Select Case DisplaySettings.Rotation
                Case 90, 270
                    Me.Width = IniReader.Read("Display", "WindowWidth", 640)
                    Me.Height = IniReader.Read("Display", "WindowHeight", 360)
                Case Else
                    Me.Width = IniReader.Read("Display", "WindowWidth", 360)
                    Me.Height = IniReader.Read("Display", "WindowHeight", 640)
            End Select

            ' One side is then recomputed from the other with the 1.77777777 ratio. For example, a
            ' height of 640 gives width Convert.ToInt32(640 / 1.77777777) = 360, and a rotated
            ' width of 640 gives height 360. ScreenWidth and ScreenHeight then hold the window
            ' size rather than the monitor size.
            Select Case DisplaySettings.Rotation
                Case 90, 270
                    Me.Height = Convert.ToInt32(Me.Width / 1.77777777)
                    DisplaySettings.ScreenWidth = Me.Width
                    DisplaySettings.ScreenHeight = Me.Height
                Case Else
                    If DesktopMode Then
                        Me.Height = Convert.ToInt32(Me.Width / 1.77777777)
                        DisplaySettings.ScreenWidth = Me.Width
                        DisplaySettings.ScreenHeight = Me.Height
                    Else
                        Me.Width = Convert.ToInt32(Me.Height / 1.77777777)
                        DisplaySettings.ScreenWidth = Me.Width
                        DisplaySettings.ScreenHeight = Me.Height
                    End If
            End Select

        Else
            ' In full screen the form covers the selected monitor exactly, including its offset
            ' within the virtual desktop.
            Me.Width = MonitorList.Monitors(DisplaySettings.Monitor).Bounds.Width
            Me.Height = MonitorList.Monitors(DisplaySettings.Monitor).Bounds.Height
            Me.Left = MonitorList.Monitors(DisplaySettings.Monitor).Bounds.Left
            Me.Top = MonitorList.Monitors(DisplaySettings.Monitor).Bounds.Top
        End If
        ' WheelSize and TableSize take the side that runs along each axis after rotation. With
        ' rotation 90 on a 1920x1080 screen, WheelSize is 1080 and TableSize 1920; unrotated they
        ' are 1920 and 1080.
        If DisplaySettings.Rotation > 0 Then
            DisplaySettings.WheelSize = DisplaySettings.ScreenHeight
            DisplaySettings.TableSize = DisplaySettings.ScreenWidth
        Else
            DisplaySettings.WheelSize = DisplaySettings.ScreenWidth
            DisplaySettings.TableSize = DisplaySettings.ScreenHeight
        End If
        ' InitScreenMultiplier is set only while no render context exists, which is the first
        ' call. On later calls the old context is released after ReleaseResources, so a new one
        ' can be built further down.
        If ScreenArray Is Nothing Then InitScreenMultiplier = DisplaySettings.WheelSize * 1.5
        If ScreenArray IsNot Nothing Then
            ReleaseResources()
            ScreenArray.Release()
            ScreenArray = Nothing
        End If

        ' Auxiliary display monitor indexes default to 1 for the backglass, 2 for DMD and topper,
        ' and 8 for the apron.
        AppPaths.Monitor_BackGlass = IniReader.Read("BackGlass", "Monitor", 1)
        AppPaths.Monitor_DMD = IniReader.Read("DMD", "Monitor", 2)
        AppPaths.Monitor_Topper = IniReader.Read("Topper", "Monitor", 2)
        AppPaths.Monitor_Apron = IniReader.Read("Apron", "Monitor", 8)

        AppClosingInProgress = False

        ' Plugins are loaded only on a full start.
        If ProgramParameters Then LoadPlugins()

        ' startTime marks the start of the timed startup work. The wait after AddSimpleFilter uses
        ' it to make this phase last at least one second.
        Dim startTime As Integer = Environment.TickCount

        If ProgramParameters Then
            WriteLog("Looking for startup images")
            ' Picks a random startup image. The folder listing is shuffled, non-image extensions
            ' are skipped, and the first file that loads becomes the form background. A file that
            ' throws while loading hits Continue For and the next one is tried; Exit For stops
            ' after the first success.
            Dim FileArray() As String = Directory.GetFiles(AppPaths.PinballXPath & "\Media\Startup Images")
            FileArray = ShuffleFiles(FileArray)
            For Each StartupFile As String In FileArray
                Dim Extention As String = LCase(Replace(Path.GetExtension(StartupFile), ".", ""))
                If Not (Extention = "bmp" OrElse Extention = "gif" OrElse Extention = "jpg" OrElse Extention = "jpeg" OrElse Extention = "png") Then Continue For
                Try
                    ' Any previous background bitmap is disposed before it is replaced, so
                    ' repeated attempts do not pile up image handles.
                    If Me.BackgroundImage IsNot Nothing Then
                        Me.BackgroundImage.Dispose()
                        Me.BackgroundImage = Nothing
                    End If

                    Dim newNintexOpen As Bitmap = New Bitmap(StartupFile)
                    Me.BackgroundImage = newNintexOpen
                    ' The image is rotated only in full screen, to match the rotated display.
                    If Not DisplaySettings.Windowed Then
                        If DisplaySettings.Rotation = 90 Then
                            Me.BackgroundImage.RotateFlip(RotateFlipType.Rotate90FlipNone)
                        Else
                            If DisplaySettings.Rotation = 270 Then Me.BackgroundImage.RotateFlip(RotateFlipType.Rotate270FlipNone)
                        End If
                    End If

                    ' The top-left pixel becomes the form colour around the image when it is fully
                    ' opaque (alpha 255). Otherwise mid grey 127,127,127 is used.
                    Dim PixelColor As Color = newNintexOpen.GetPixel(0, 0)
                    If PixelColor.A = 255 Then
                        Me.BackColor = PixelColor
                    Else
                        Me.BackColor = Color.FromArgb(255, 127, 127, 127)
                    End If
                Catch
                    Continue For
                End Try
                Exit For
            Next
            Try
                ' PMRomPath comes from the nvram_directory registry value and defaults to "c:". It
                ' is forced back to "c:" when the directory does not exist or when checking it
                ' throws.
                PMRomPath = RegistryAccess.ReadValue(GlobalData.RegistryContext.Root, "software\FreeWare\Visual PinMAME\Globals", "nvram_directory", "c:").ToString()
                Try
                    If Directory.Exists(PMRomPath) Then
                    Else
                        PMRomPath = "c:"
                    End If
                Catch
                    PMRomPath = "c:"
                End Try
            Catch
            End Try

            ' RomPath is cleared when it cannot be opened, which skips the per-ROM registry pass
            ' below.
            Dim RomPath As String = RegistryAccess.ReadValue(GlobalData.RegistryContext.Root, "software\FreeWare\Visual PinMAME\Globals", "RomPath", "").ToString()
            If RomPath <> "" Then
                If TryOpenDirectory(RomPath) Then
                Else
                    RomPath = ""
                End If
            End If

            ' For each .zip in the ROM folder whose lowercase base name has at most 8 characters,
            ' writes a default value of 1 and cabinet_mode 1 under a per-ROM registry key; for
            ' example abc.zip gives a key ending in \abc. Longer names are skipped, and any
            ' exception silently ends the whole pass.
            If RomPath <> "" Then
                Dim PMFiles(-1) As String
                Dim DirectB2S As Boolean = False
                If RegistryAccess.ReadValue(GlobalData.RegistryContext.Root, "Software\Visual Pinball\VP10\Player", "FullScreen", "").ToString() = "1" Then
                End If
                Try
                    PMFiles = Directory.GetFiles(RomPath, "*.zip")

                    If Not (UBound(PMFiles) < 0) Then
                        For Each PMRomFile As String In PMFiles
                            Dim TableName As String = LCase(Path.GetFileNameWithoutExtension(PMRomFile))
                            If Len(TableName) > 8 Then Continue For
                            If Not RegistryAccess.KeyExists(GlobalData.RegistryContext.Root, "software\freeware\visual pinmame\" & TableName) Then
                                Try
                                    RegistryAccess.DeleteKey(GlobalData.RegistryContext.Root, "software\freeware\visual pinmame\" & TableName)
                                Catch
                                End Try
                            End If
                            RegistryAccess.WriteValue(GlobalData.RegistryContext.Root, "software\freeware\visual pinmame\" & TableName, "", 1, True)
                            RegistryAccess.WriteValue(GlobalData.RegistryContext.Root, "software\freeware\visual pinmame\" & TableName, "cabinet_mode", 1, True)
                            If DirectB2S Then RegistryAccess.WriteValue(GlobalData.RegistryContext.Root, "software\freeware\visual pinmame\" & TableName, "ddraw", 0, True)
                        Next
                    End If
                Catch
                End Try
            End If
        End If

        ' Unless keepExitScreen is set, a visible exit screen is taken down. During a
        ' re-initialization the main form is first shown, raised and activated. If the shell
        ' window was visible, it is hidden around those steps and made visible again afterwards.
        If Not keepExitScreen Then
            If AppContext.Forms.ExitScreen.Visible Then
                If ReinitializingDisplay Then
                    UpdateStart()
                    Dim focusTest As Boolean = ShellWindow.IsVisible()
                    If focusTest Then
                        ShellWindow.SetVisible(False)
                        UpdateStart()
                    End If
                    Me.Show()
                    Me.Visible = True
                    UpdateStart()
                    Me.WindowState = FormWindowState.Normal
                    UpdateStart()
                    AppPaths.CreateRaisedFormsList(Me.Handle)
                    AppPaths.MainWinOnTop(Me.Handle)

                    UpdateStart()
                    Me.Activate()
                    UpdateStart()
                    If focusTest Then
                        ShellWindow.SetVisible(True)
                        UpdateStart()
                    End If
                End If

                ' Images are disposed before their references are cleared, and dispose errors are
                ' ignored, so the bitmaps give up their resources right away.
                If AppContext.Forms.ExitScreen.BackgroundImage IsNot Nothing Then
                    Try
                        AppContext.Forms.ExitScreen.BackgroundImage.Dispose()
                    Catch
                    End Try
                    AppContext.Forms.ExitScreen.BackgroundImage = Nothing
                End If

                If AppContext.Forms.ExitScreen.ExitScreen_PictureBox.Image IsNot Nothing Then
                    Try
                        AppContext.Forms.ExitScreen.ExitScreen_PictureBox.Image.Dispose()
                    Catch
                    End Try
                    AppContext.Forms.ExitScreen.ExitScreen_PictureBox.Image = Nothing
                End If

                AppContext.Forms.ExitScreen.Visible = False

                If AppContext.Forms.ExitScreen.ExitScreen_PictureBox.Visible Then
                    AppContext.Forms.ExitScreen.ExitScreen_PictureBox.Visible = False
                End If
            End If
        End If

        ' The exit screen can still be visible here only when keepExitScreen is set, because the
        ' block above hides it otherwise. Its images are freed either way while the form itself
        ' stays up.
        If AppContext.Forms.ExitScreen.Visible Then
            If AppContext.Forms.ExitScreen.BackgroundImage IsNot Nothing Then
                Try
                    AppContext.Forms.ExitScreen.BackgroundImage.Dispose()
                Catch
                End Try
                AppContext.Forms.ExitScreen.BackgroundImage = Nothing
            End If

            If AppContext.Forms.ExitScreen.ExitScreen_PictureBox.Image IsNot Nothing Then
                Try
                    AppContext.Forms.ExitScreen.ExitScreen_PictureBox.Image.Dispose()
                Catch
                End Try
                AppContext.Forms.ExitScreen.ExitScreen_PictureBox.Image = Nothing
            End If
        End If

        ' Cleared before the render context is built, so the failure handler below sees
        ' ReinitializingDisplay as False.
        ReinitializingDisplay = False

        ' The form must be shown and activated before it is positioned and handed to the render
        ' context. AppState.CurrentForm is set again for re-initializations.
        UpdateStart()
        Me.Show()
        UpdateStart()
        Me.Activate()
        AppState.CurrentForm = Me

        If DisplaySettings.Windowed Then
            ' The windowed position comes from WindowX and WindowY. The default centres the window
            ' within ScreenWidth x ScreenHeight, and because those were set to the window size
            ' above, it works out to 0,0.
            Me.Left = IniReader.Read("Display", "WindowX", Convert.ToInt32(DisplaySettings.ScreenWidth / 2 - Me.Width / 2))
            Me.Top = IniReader.Read("Display", "WindowY", Convert.ToInt32(DisplaySettings.ScreenHeight / 2 - Me.Height / 2))
        Else
            ' Left and Top are set twice: first to 0, then to the monitor's own origin, which is
            ' non-zero on a monitor placed away from the primary.
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            Me.Left = 0
            Me.Top = 0
            Me.Width = MonitorList.Monitors(DisplaySettings.Monitor).Bounds.Width
            Me.Height = MonitorList.Monitors(DisplaySettings.Monitor).Bounds.Height
            Me.Left = MonitorList.Monitors(DisplaySettings.Monitor).Bounds.Left
            Me.Top = MonitorList.Monitors(DisplaySettings.Monitor).Bounds.Top
            UpdateStart()
        End If
        If DisplaySettings.Windowed Then
            ' Windowed size is applied again after positioning, so the form ends at the computed
            ' window size.
            Me.Width = DisplaySettings.ScreenWidth
            Me.Height = DisplaySettings.ScreenHeight
        End If
        ' ComStream gets a video named No Table, or No Table_Horiz in horizontal desktop mode,
        ' from the videos folder. It falls back to an image of the same name when ResolvePath
        ' returns an empty string.
        Dim FileNameTemp As String = "No Table"
        If DesktopMode AndAlso Not DisplaySettings.VerticaliZed Then FileNameTemp = "No Table_Horiz"
        ComStream = ResolvePath(AppPaths.PinballXPath & "\MEDIA\VIDEOS\", FileNameTemp, FileNameTemp, ".mp4;.m4v;.avi;.mpeg;.mpg;.f4v;.flv")
        If ComStream = "" Then ComStream = ResolvePath(AppPaths.PinballXPath & "\MEDIA\IMAGES\", FileNameTemp, FileNameTemp, ".jpg;.apng;.png")

        If ProgramParameters Then
            AppsInMenuEnabled = False

            ' The apps menu is enabled when any of sections App_1 to App_8 is enabled and has a
            ' non-empty Name; the scan stops at the first match.
            For i As Integer = 1 To 8
                If IsSettingOn(IniReader.Read("App_" & i.ToString(), "Enabled", "False")) Then
                    If IniReader.Read("App_" & i.ToString(), "Name", "") <> "" Then
                        AppsInMenuEnabled = True
                        Exit For
                    End If
                End If
            Next

            ' Exit screen settings are loaded only on a full start.
            ExitScreenSettings()

            ' WelcomeText is overwritten only by a non-empty INI value, so an existing value
            ' survives an empty setting.
            If IniReader.Read("Text", "WelcomeText", "") <> "" Then
                WelcomeText = IniReader.Read("Text", "WelcomeText", "")
            End If

            DontShowUpdateMessage = IsSettingOn(IniReader.Read("Partner", "DontDisplayUpdateMessage", "False"))

            Dim Temp As String
            ' A non-empty stored pass value without the "|||EE" suffix is encrypted with
            ' PassCipher in mode 1 and written back with the suffix appended, so later starts
            ' recognise it and skip this step. Temp keeps the stored form for the login check
            ' below.
            Temp = RegistryAccess.ReadValue(GlobalData.RegistryContext.Root, "Software\PinballX", "pass", "").ToString()
            If Temp <> "" Then
                If Not (InStr(Temp, "|||EE") > 0) Then
                    Dim Cipher As PassCipher = New PassCipher()
                    Cipher.SetMode(1)
                    Temp = Cipher.Encrypt(Temp, "ENCRYPTION_KEY_PLACEHOLDER") & "|||EE"
                    RegistryAccess.WriteValue(GlobalData.RegistryContext.Root, "Software\PinballX", "pass", Temp, True)
                End If
            End If

            ' UserType becomes 4 when login is disabled, or when either the U registry value or
            ' the pass value is empty. Otherwise the session's display text is loaded and UserType
            ' becomes 1, unless it already holds 2.
            If IsSettingOn(IniReader.Read("Login", "Enabled", "True")) Then
                If RegistryAccess.ReadValue(GlobalData.RegistryContext.Root, "Software\PinballX", "U", "").ToString() <> "" And Temp <> "" Then
                    LoginDisplayText = CType(AppContext.CurrentSession(), Session2).DisplayText
                    If Not (UserType = 2) Then
                        UserType = 1
                    End If
                Else
                    UserType = 4
                End If
            Else
                UserType = 4
            End If

            LoadRomFindList()

            ' Config.IniSettings points at the Config folder's ini file. Its size and monitor
            ' fields are filled near the end of this method.
            Config.IniSettings.FilePath = AppPaths.PinballXPath & "\Config\PinballX.Ini"

            ' Windowed is read from the INI again here, not from DisplaySettings. In full screen
            ' the cursor and the taskbar are hidden.
            If Not IniReader.Read("Display", "Windowed", True) Then
                If Not PreviewMode Then WriteLog("Hiding Cursor")
                ToggleCursorHiding(False)

                If Not PreviewMode Then WriteLog("Hiding Taskbar")
                AppPaths.ShowTaskbar(False)
            End If
        End If

        If ProgramParameters Then
            ShowDateAndTime = IsSettingOn(IniReader.Read("Display", "ShowDateAndTime", "False"))
            LoginTabStreamQuality = IniReader.Read("Login", "StreamQuality", 0)

            ' The screensaver start audio list is rebuilt on each full start from wav, ogg, mp3,
            ' aif and aiff files. A missing folder leaves the list empty.
            ScreenSaverAudioList.Clear()

            Dim FileArray() As String
            If Directory.Exists(AppPaths.PinballXPath & "\Media\screensaver audio\Start") Then
                FileArray = Directory.GetFiles(AppPaths.PinballXPath & "\Media\screensaver audio\Start")
                For Each AudioFile As String In FileArray
                    Dim Extention As String = LCase(Replace(Path.GetExtension(AudioFile), ".", ""))
                    If Not (Extention = "wav" OrElse Extention = "ogg" OrElse Extention = "mp3" OrElse Extention = "aif" OrElse Extention = "aiff") Then Continue For
                    ScreenSaverAudioList.Add(AudioFile)
                Next
            End If

            ' CPUDetails starts with 31 slots (indexes 0 to 30) and, despite its name, receives
            ' GPU descriptions. Each adapter's DeviceId is recorded as ;id; in
            ' CurrentGPUDevicesFound, so two adapters both reporting DeviceId 1234 produce one
            ' entry. A failure while reading one adapter skips only that adapter.
            CPUInformation.CPUDetails = New String(30) {}
            Dim CPUInformationCounter As Integer = -1
            Try
                WriteLog("Getting GPU and CPU Information")
                Dim d3d As Direct3D = New Direct3D()
                Dim CurrentGPUDevicesFound As String = ""
                If d3d.Adapters IsNot Nothing Then
                    For Each graphicCardInfo As AdapterInformation In d3d.Adapters
                        Try
                            If Not (InStr(CurrentGPUDevicesFound, ";" & graphicCardInfo.Details.DeviceId.ToString() & ";") > 0) Then
                                CurrentGPUDevicesFound = CurrentGPUDevicesFound & ";" & graphicCardInfo.Details.DeviceId.ToString() & ";"
                                CPUInformationCounter += 1
                                CPUInformation.CPUDetails(CPUInformationCounter) = graphicCardInfo.Details.Description
                            End If
                        Catch
                        End Try
                    Next
                End If
            Catch
            End Try

            ' The array is trimmed to the entries filled. A counter of -1 leaves an empty array,
            ' so the GPU log loop writes nothing.
            ReDim Preserve CPUInformation.CPUDetails(CPUInformationCounter)

            ' DisplayCount is the monitor list's upper bound plus one, which is the number of
            ' entries.
            CPUInformation.DisplayCount = UBound(MonitorList.Monitors) + 1
            CPUInformation.CPUModel = GetProcessorName()
            If CPUInformation.CPUModel <> "" Then
                If Not PreviewMode Then WriteLog("CPU: " & CPUInformation.CPUModel)
                ' Uses singular wording for a count of one. For example, 4 physical and 8 logical
                ' processors log "4 cores, 8 threads", while 1 and 1 log "1 core, 1 thread".
                Dim Cores As String = AppPaths.CpuCorrectCountPhysical.ToString() & " cores"
                If AppPaths.CpuCorrectCountPhysical = 1 Then Cores = "1 core"
                Dim _Threads As String = AppPaths.CpuCorrectCountLogical.ToString() & " threads"
                If AppPaths.CpuCorrectCountLogical = 1 Then _Threads = "1 thread"
                If Not PreviewMode Then WriteLog(Cores & ", " & _Threads)
            End If
            For i As Integer = 0 To UBound(CPUInformation.CPUDetails)
                If Not PreviewMode Then WriteLog("GPU " & (i + 1).ToString() & ": " & CPUInformation.CPUDetails(i))
            Next
            If CPUInformation.DisplayCount > 0 Then If Not PreviewMode Then WriteLog("Displays: " & CPUInformation.DisplayCount.ToString())

            ' MemSize is divided by 1024 twice and converted to an integer.
            CPUInformation.SystemMemory = Convert.ToInt32(TextHelper.MemSize() / 1024 / 1024)

            ' Three mirroring slots (indexes 0 to 2) are created and cleared.
            ReDim ScreenMirroring(2)
            For i As Integer = 0 To UBound(ScreenMirroring)
                ScreenMirroring(i) = Nothing
            Next

            ' These behaviour switches and timings are read only on a full start; a
            ' re-initialization keeps the earlier values.
            AutoExitWhenIdle = IsSettingOn(IniReader.Read("AutoExit", "Enabled", "False"))
            AutoExitWhenIdleTimer_Length = IniReader.Read("AutoExit", "Minutes", 10)
            LaunchGameNow = IsSettingOn(IniReader.Read("Interface", "OneClickLaunch", "False"))
            ask_to_quit_game = IsSettingOn(IniReader.Read("ExitScreen", "ConfirmExitGameTimer ", "False"))
            ShowDefaultFilters = IsSettingOn(IniReader.Read("Interface", "EnableDefaultFilters", "True"))
            PlaySoundInVideo = IsSettingOn(IniReader.Read("Audio", "PlaySoundInVideos", "True"))
            inDepthDetails = IsSettingOn(IniReader.Read("Interface", "EnableAdditionalDetail", "True"))
            displaySystem = IsSettingOn(IniReader.Read("Interface", "ShowSystem", "True"))
            ShowRatings = IsSettingOn(IniReader.Read("Interface", "ShowRatings", "True"))
            AttractMode_Enabled = IsSettingOn(IniReader.Read("AttractMode", "Enabled", "True"))
            AttractModeHighScores = IsSettingOn(IniReader.Read("AttractMode", "EnableAttractModeHighScores", "True"))
            Attractmode_MuteSound = IsSettingOn(IniReader.Read("AttractMode", "MuteAudio", "False"))
            ' Attract mode timing values are numeric, with defaults 1.0 and 15.0.
            attractmode = IniReader.Read("AttractMode", "Timer", 1.0)
            GapBetweenImages = IniReader.Read("AttractMode", "ShowFor", 15.0)
            ' ParseHexColor takes the fallback colour when the INI value is empty.
            Default_Menu_Color = ParseHexColor(IniReader.Read("Display", "MenuColor", ""), Color.Orange)
            Default_FilterText_Color = ParseHexColor(IniReader.Read("Display", "FilterTextColor", ""), Color.White)
            Default_InfoText_Color = ParseHexColor(IniReader.Read("Display", "InfoTextColor", ""), Color.White)
            Default_WheelText_Color = ParseHexColor(IniReader.Read("Display", "WheelTextColor", ""), Color.White)
            Default_InfoText_OutlineColor = ParseHexColor(IniReader.Read("Display", "InfoTextOutlineColor", ""), Color.Black)
            Default_FilterText_OutlineColor = ParseHexColor(IniReader.Read("Display", "FilterTextOutlineColor", ""), Color.Black)
            Default_WheelText_OutlineColor = ParseHexColor(IniReader.Read("Display", "WheelTextOutlineColor", ""), Color.Black)
            GunColor = ParseHexColor(IniReader.Read("Display", "GunColor", ""), Color.Red)
            GunColorFire = ParseHexColor(IniReader.Read("Display", "GunColorFire", ""), Color.White)
            Playfield_Brightness = IniReader.Read("Display", "PlayFieldBrightness", 210)
            ' Values outside 50 to 255 revert to the default 210; for example 30 becomes 210 and
            ' 200 stays.
            If Playfield_Brightness < 50 Or Playfield_Brightness > 255 Then Playfield_Brightness = 210
            ' Font files are shuffled, and the first .ttf that loads is added. The
            ' PrivateFontCollection is created lazily, only when at least one font file exists. A
            ' file that fails to load is skipped, and MenuTextFontFound turns True on the first
            ' success.
            Dim font1() As String = Directory.GetFiles(AppPaths.PinballXPath & "\MEDIA\FONT", "*.ttf")
            font1 = ShuffleFiles(font1)
            For Each FontFile As String In font1
                If privateFontCollection1 Is Nothing Then
                    If Not PreviewMode Then WriteLog("Loading Font")
                    privateFontCollection1 = New System.Drawing.Text.PrivateFontCollection()
                End If
                Try
                    privateFontCollection1.AddFontFile(FontFile)
                    MenuTextFontFound = True
                Catch
                    Continue For
                End Try
                Exit For
            Next

            ' AnimatedImages is first sized to one slot per file in the logo folder, and each
            ' slot's DisplayName is set to the full path. The three passes below overwrite slots
            ' from index 0 upward, and the ReDim Preserve after them trims the array to the filled
            ' count.
            Dim AnimatedImagesCounter As Integer = -1
            FileArray = Directory.GetFiles(AppPaths.PinballXPath & "\MEDIA\Company Logos")
            AnimatedImages = New WheelEntry(UBound(FileArray)) {}

            For i As Integer = 0 To UBound(AnimatedImages)
                AnimatedImages(i).DisplayName = FileArray(i)
            Next

            Dim CheckImagesFast As String = ""

            ' Three passes register logos by lowercase base name: gif first, then apng, then png.
            ' CheckImagesFast holds each registered name as ||name||, so when a.gif and a.png both
            ' exist only the gif entry is kept.
            For Each LogoFile As String In FileArray
                If LCase(Replace(Path.GetExtension(LogoFile), ".", "")) = "gif" Then
                    If Not (InStr(CheckImagesFast, "||" & Path.GetFileNameWithoutExtension(LCase(LogoFile)) & "||") > 0) Then
                        CheckImagesFast = CheckImagesFast & "||" & Path.GetFileNameWithoutExtension(LCase(LogoFile)) & "||"
                        AnimatedImagesCounter += 1
                        ' DisplayName is the lowercase base name and Name the lowercase file name
                        ' with its extension. Rating 0 and Rating2 9999999 are the values kept
                        ' when the name carries no usable number.
                        AnimatedImages(AnimatedImagesCounter).DisplayName = LCase(Path.GetFileNameWithoutExtension(LogoFile))
                        AnimatedImages(AnimatedImagesCounter).Name = LCase(Path.GetFileName(LogoFile))
                        AnimatedImages(AnimatedImagesCounter).Rating = 0
                        AnimatedImages(AnimatedImagesCounter).Rating2 = 9999999

                        Dim TempAPNGName As String = Replace(AnimatedImages(AnimatedImagesCounter).DisplayName, " ", "")
                        Dim TempDisplayName As String = AnimatedImages(AnimatedImagesCounter).DisplayName
                        ' TableName is the trimmed text before the first "(", taken from the name
                        ' with its spaces kept. It is set only when "(" is not the first character
                        ' and a ")" follows it; for "some table (1985)" it is "some table".
                        If InStr(TempDisplayName, "(") > 1 And InStr(TempDisplayName, ")") > InStr(TempDisplayName, "(") Then
                            Dim positionOfStartParan As Integer = InStr(TempDisplayName, "(")
                            AnimatedImages(AnimatedImagesCounter).TableName = LCase(Trim(Mid(TempDisplayName, 1, positionOfStartParan - 1)))
                        End If
                        ' The bracket content is read from the name with all spaces removed, so
                        ' "some table ( 1980 - 1989 )" yields "1980-1989". A dash splits it into
                        ' two parts, each accepted only if it has exactly 4 numeric characters,
                        ' giving Rating 1980 and Rating2 1989. A single 4-digit value such as 1985
                        ' sets both. Any accepted value turns RatingFileMode on.
                        If InStr(TempAPNGName, "(") > 1 And InStr(TempAPNGName, ")") > InStr(TempAPNGName, "(") Then
                            Dim positionOfStartParan As Integer = InStr(TempAPNGName, "(")
                            Dim positionOfEndParan As Integer = InStr(TempAPNGName, ")")
                            positionOfStartParan = positionOfStartParan + 1
                            Dim ratingNumber As String = Mid(TempAPNGName, positionOfStartParan, positionOfEndParan - positionOfStartParan)
                            If InStr(ratingNumber, "-") > 0 Then
                                Dim t1() As String = Split(ratingNumber, "-")

                                If UBound(t1) = 1 Then
                                    If Len(t1(0)) = 4 Then
                                        If IsNumeric(t1(0)) Then
                                            Try
                                                AnimatedImages(AnimatedImagesCounter).Rating = Integer.Parse(t1(0))
                                                RatingFileMode = True
                                            Catch
                                            End Try
                                        End If
                                    End If
                                    If Len(t1(1)) = 4 Then
                                        If IsNumeric(t1(1)) Then
                                            Try
                                                AnimatedImages(AnimatedImagesCounter).Rating2 = Integer.Parse(t1(1))
                                                RatingFileMode = True
                                            Catch
                                            End Try
                                        End If
                                    End If
                                End If
                            Else
                                If Len(ratingNumber) = 4 Then
                                    If IsNumeric(ratingNumber) Then
                                        Try
                                            AnimatedImages(AnimatedImagesCounter).Rating = Integer.Parse(ratingNumber)
                                            AnimatedImages(AnimatedImagesCounter).Rating2 = Integer.Parse(ratingNumber)
                                            RatingFileMode = True
                                        Catch
                                        End Try
                                    End If
                                End If
                            End If
                        End If
                        ' Ends this pass once the counter reaches 1800. The apng and png passes
                        ' that follow still run.
                        If AnimatedImagesCounter >= 1800 Then Exit For
                    End If
                End If
            Next
            ' The apng pass parses names the same way as the gif pass and skips base names that a
            ' gif already registered.
            For Each LogoFile As String In FileArray
                If LCase(Replace(Path.GetExtension(LogoFile), ".", "")) = "apng" Then
                    If Not (InStr(CheckImagesFast, "||" & Path.GetFileNameWithoutExtension(LCase(LogoFile)) & "||") > 0) Then
                        CheckImagesFast = CheckImagesFast & "||" & Path.GetFileNameWithoutExtension(LCase(LogoFile)) & "||"
                        AnimatedImagesCounter += 1
                        AnimatedImages(AnimatedImagesCounter).DisplayName = LCase(Path.GetFileNameWithoutExtension(LogoFile))
                        AnimatedImages(AnimatedImagesCounter).Name = LCase(Path.GetFileName(LogoFile))
                        AnimatedImages(AnimatedImagesCounter).Rating = 0
                        AnimatedImages(AnimatedImagesCounter).Rating2 = 9999999

                        Dim TempAPNGName As String = Replace(AnimatedImages(AnimatedImagesCounter).DisplayName, " ", "")
                        Dim TempDisplayName As String = AnimatedImages(AnimatedImagesCounter).DisplayName
                        If InStr(TempDisplayName, "(") > 1 And InStr(TempDisplayName, ")") > InStr(TempDisplayName, "(") Then
                            Dim positionOfStartParan As Integer = InStr(TempDisplayName, "(")
                            AnimatedImages(AnimatedImagesCounter).TableName = LCase(Trim(Mid(TempDisplayName, 1, positionOfStartParan - 1)))
                        End If
                        If InStr(TempAPNGName, "(") > 1 And InStr(TempAPNGName, ")") > InStr(TempAPNGName, "(") Then
                            Dim positionOfStartParan As Integer = InStr(TempAPNGName, "(")
                            Dim positionOfEndParan As Integer = InStr(TempAPNGName, ")")
                            positionOfStartParan = positionOfStartParan + 1
                            Dim ratingNumber As String = Mid(TempAPNGName, positionOfStartParan, positionOfEndParan - positionOfStartParan)
                            If InStr(ratingNumber, "-") > 0 Then
                                Dim t1() As String = Split(ratingNumber, "-")

                                If UBound(t1) = 1 Then
                                    If Len(t1(0)) = 4 Then
                                        If IsNumeric(t1(0)) Then
                                            Try
                                                AnimatedImages(AnimatedImagesCounter).Rating = Integer.Parse(t1(0))
                                                RatingFileMode = True
                                            Catch
                                            End Try
                                        End If
                                    End If
                                    If Len(t1(1)) = 4 Then
                                        If IsNumeric(t1(1)) Then
                                            Try
                                                AnimatedImages(AnimatedImagesCounter).Rating2 = Integer.Parse(t1(1))
                                                RatingFileMode = True
                                            Catch
                                            End Try
                                        End If
                                    End If
                                End If
                            Else
                                If Len(ratingNumber) = 4 Then
                                    If IsNumeric(ratingNumber) Then
                                        Try
                                            AnimatedImages(AnimatedImagesCounter).Rating = Integer.Parse(ratingNumber)
                                            AnimatedImages(AnimatedImagesCounter).Rating2 = Integer.Parse(ratingNumber)
                                            RatingFileMode = True
                                        Catch
                                        End Try
                                    End If
                                End If
                            End If
                        End If
                        If AnimatedImagesCounter >= 1800 Then Exit For
                    End If
                End If
            Next
            ' The png pass skips base names already registered by a gif or an apng.
            For Each LogoFile As String In FileArray
                If LCase(Replace(Path.GetExtension(LogoFile), ".", "")) = "png" Then
                    If Not (InStr(CheckImagesFast, "||" & Path.GetFileNameWithoutExtension(LCase(LogoFile)) & "||") > 0) Then
                        CheckImagesFast = CheckImagesFast & "||" & Path.GetFileNameWithoutExtension(LCase(LogoFile)) & "||"
                        AnimatedImagesCounter += 1
                        AnimatedImages(AnimatedImagesCounter).DisplayName = LCase(Path.GetFileNameWithoutExtension(LogoFile))
                        AnimatedImages(AnimatedImagesCounter).Name = LCase(Path.GetFileName(LogoFile))
                        AnimatedImages(AnimatedImagesCounter).Rating = 0
                        AnimatedImages(AnimatedImagesCounter).Rating2 = 9999999

                        Dim TempAPNGName As String = Replace(AnimatedImages(AnimatedImagesCounter).DisplayName, " ", "")
                        Dim TempDisplayName As String = AnimatedImages(AnimatedImagesCounter).DisplayName
                        If InStr(TempDisplayName, "(") > 1 And InStr(TempDisplayName, ")") > InStr(TempDisplayName, "(") Then
                            Dim positionOfStartParan As Integer = InStr(TempDisplayName, "(")
                            AnimatedImages(AnimatedImagesCounter).TableName = LCase(Trim(Mid(TempDisplayName, 1, positionOfStartParan - 1)))
                        End If
                        If InStr(TempAPNGName, "(") > 1 And InStr(TempAPNGName, ")") > InStr(TempAPNGName, "(") Then
                            Dim positionOfStartParan As Integer = InStr(TempAPNGName, "(")
                            Dim positionOfEndParan As Integer = InStr(TempAPNGName, ")")
                            positionOfStartParan = positionOfStartParan + 1
                            Dim ratingNumber As String = Mid(TempAPNGName, positionOfStartParan, positionOfEndParan - positionOfStartParan)
                            If InStr(ratingNumber, "-") > 0 Then
                                Dim t1() As String = Split(ratingNumber, "-")

                                If UBound(t1) = 1 Then
                                    If Len(t1(0)) = 4 Then
                                        If IsNumeric(t1(0)) Then
                                            Try
                                                AnimatedImages(AnimatedImagesCounter).Rating = Integer.Parse(t1(0))
                                                RatingFileMode = True
                                            Catch
                                            End Try
                                        End If
                                    End If
                                    If Len(t1(1)) = 4 Then
                                        If IsNumeric(t1(1)) Then
                                            Try
                                                AnimatedImages(AnimatedImagesCounter).Rating2 = Integer.Parse(t1(1))
                                                RatingFileMode = True
                                            Catch
                                            End Try
                                        End If
                                    End If
                                End If
                            Else
                                If Len(ratingNumber) = 4 Then
                                    If IsNumeric(ratingNumber) Then
                                        Try
                                            AnimatedImages(AnimatedImagesCounter).Rating = Integer.Parse(ratingNumber)
                                            AnimatedImages(AnimatedImagesCounter).Rating2 = Integer.Parse(ratingNumber)
                                            RatingFileMode = True
                                        Catch
                                        End Try
                                    End If
                                End If
                            End If
                        End If
                        If AnimatedImagesCounter >= 1800 Then Exit For
                    End If
                End If
            Next

            ' Trims to the filled count; no matching logo files leaves an empty array.
            ReDim Preserve AnimatedImages(AnimatedImagesCounter)

            ' Turns off the Windows Forms check that throws when a control is used from a thread
            ' other than the one that created it.
            Control.CheckForIllegalCrossThreadCalls = False

            ' TwoLinerString is rebuilt from empty. Line1 and Line2 are appended only when
            ' non-empty, then a fixed last line is added, so it always holds one to three entries.
            TwoLinerString = New InfoLine(-1) {}
            Dim TwoLinedisplayText As String = ""
            TwoLinedisplayText = IniReader.Read("Text", "Line1", "")
            If TwoLinedisplayText <> "" Then
                ReDim Preserve TwoLinerString(UBound(TwoLinerString) + 1)
                TwoLinerString(UBound(TwoLinerString)).String1 = TwoLinedisplayText
            End If
            TwoLinedisplayText = IniReader.Read("Text", "Line2", "")
            If TwoLinedisplayText <> "" Then
                ReDim Preserve TwoLinerString(UBound(TwoLinerString) + 1)
                TwoLinerString(UBound(TwoLinerString)).String1 = TwoLinedisplayText
            End If
            ReDim Preserve TwoLinerString(UBound(TwoLinerString) + 1)
            TwoLinerString(UBound(TwoLinerString)).String1 = "PinballX"

            WheelAutoCrop = IsSettingOn(IniReader.Read("Display", "WheelAutoCrop", "True"))

            ' Both per-wheel arrays get one slot per entry of Orca, up to its upper bound.
            gameWheelOverlayText = New String(UBound(Orca)) {}
            PassWheelImage = New Bitmap(UBound(Orca)) {}
            ' Only WheelOverlay values 1, 2 and 3 are kept; anything else becomes 0.
            WheelOverlayWheelImagesLoaded = IniReader.Read("Interface", "WheelOverlay", 0)
            Dim CachedWheelSize As Long
            Select Case WheelOverlayWheelImagesLoaded
                Case 1, 2, 3
                Case Else
                    WheelOverlayWheelImagesLoaded = 0
            End Select

            ' Builds a cache signature. Convert.ToInt32 of True is 1, so auto-crop contributes
            ' 1123 or 0, and modes 2 and 3 add the byte sizes of every logo PNG. For example,
            ' auto-crop on, mode 2 and two PNGs of 1000 and 2000 bytes give 4123.
            CachedWheelSize = Convert.ToInt32(WheelAutoCrop) * 1123
            If WheelOverlayWheelImagesLoaded = 2 Or WheelOverlayWheelImagesLoaded = 3 Then
                Dim tempFileDae() As String = Directory.GetFiles(AppPaths.PinballXPath & "\MEDIA\Company Logos", "*.png")
                For i As Integer = 0 To UBound(tempFileDae)
                    Dim FileName As New System.IO.FileInfo(tempFileDae(i))
                    CachedWheelSize = CachedWheelSize + FileName.Length
                Next
            End If
            ' When the signature differs from the stored LastWheelCacheMatchSize, every file in
            ' the wheel cache is deleted, ignoring per-file errors. The new signature is then
            ' saved, so an unchanged setup keeps its cache on the next start.
            If Not CachedWheelSize = IniReader.Read("Internal", "LastWheelCacheMatchSize", 0L) Then
                Dim tempFileae() As String = Directory.GetFiles(WheelCache)
                For Each CacheFile As String In tempFileae
                    Try
                        System.IO.File.Delete(CacheFile)
                    Catch
                    End Try
                Next
                IniReader.Write("Internal", "LastWheelCacheMatchSize", CachedWheelSize)
            End If
            UpdateStart()

            If Not PreviewMode Then WriteLog("Load Game List")
            ' AddSimpleFilter with empty arguments loads the game list. The loop then waits until
            ' at least one second has passed since startTime. If TickCount drops below startTime,
            ' the wait ends at once.
            AddSimpleFilter("", "", "")
            While Environment.TickCount - startTime < 1000
                If Environment.TickCount < startTime Then Exit While
                Thread.Sleep(15)
            End While

            ' A full-screen form is kept above other windows.
            If Not DisplaySettings.Windowed Then
                Me.TopMost = True
            End If
            UpdateStart()
        End If

        ' On re-initialization, media is rebuilt only when desktop mode differs from the previous
        ' call. OldDesktopMode then records the current mode for the next comparison.
        If Not ProgramParameters AndAlso Not (OldDesktopMode = DesktopMode) Then RebuildMediaList(True)
        OldDesktopMode = DesktopMode

        If Not DisplaySettings.Windowed Then
            ToggleCursorHiding(False)
        End If

        ' The startup image is only kept during loading. Here it is disposed and the form returns
        ' to black.
        If ProgramParameters Then
            If Me.BackgroundImage IsNot Nothing Then
                Me.BackgroundImage.Dispose()
                Me.BackgroundImage = Nothing
            End If
            Me.BackColor = Color.Black

            Me.Invalidate()

            UpdateStart()
        End If

        ' UpdatingVPINMAME records whether the AutoConfigure setting was on at the full start, so
        ' a re-initialization repeats SyncPinballSettings only in that case.
        If ProgramParameters Then
            If IsSettingOn(IniReader.Read("VisualPinball", "AutoConfigure", "False")) Then
                WriteLog("Auto configure Visual Pinball")
                UpdatingVPINMAME = True
                SyncPinballSettings()
            Else
                UpdatingVPINMAME = False
            End If
        Else
            If UpdatingVPINMAME Then SyncPinballSettings()
        End If

        ' Windowed displays always build the render context with the full-screen-windowed flag
        ' True and the selected monitor.
        If DisplaySettings.Windowed Then
            ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, True, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
        Else
            ' InitFullScreen is True when any source asks for it: the StartFullScreen argument,
            ' the FullScreenWindowedNew INI flag, ForceFullScreen (set after an earlier failure
            ' below), AppPaths.StartWithWindowedFullScreen, or an active mirror display.
            ' FullScreen and SuccesfullyLoadedInFullScreen copy it, and FullScreenLoadTime records
            ' when the attempt started.
            Dim InitFullScreen As Boolean = StartFullScreen
            If IsSettingOn(IniReader.Read("Display", "FullScreenWindowedNew", "False")) Then
                InitFullScreen = True
            End If
            If ForceFullScreen Then InitFullScreen = True
            If AppPaths.StartWithWindowedFullScreen Then InitFullScreen = True
            If MirrorDisplayActive() Then InitFullScreen = True
            FullScreen = InitFullScreen
            FullScreenLoadTime = Environment.TickCount
            SuccesfullyLoadedInFullScreen = InitFullScreen

            Try
                Try
                    If InitFullScreen Then
                        If Not PreviewMode And ProgramParameters Then
                            WriteLog("Main display running full screen windowed.")
                        End If
                    End If

                    Try
                        ' Full screen windowed passes the selected monitor index. The other
                        ' full-screen path passes 0 in that argument and relies on the form
                        ' already being placed on the monitor.
                        If InitFullScreen Then
                            ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
                        Else
                            ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, 0, 0)
                        End If

                        If Not InitFullScreen Then
                            FirstTimeFalseFullScreen = True
                        End If
                    Catch ex As Exception
                        If InitFullScreen Then Throw ex
                        If ProgramParameters Then Throw ex
                        If Not ReinitializingDisplay Then Throw ex

                        Me.InitDisplay(False, False, skipLightgunCheck, giveUpIfStartupProgramsDontLaunch, False, True, False)

                        Exit Sub
                    End Try
                Catch ex1 As Exception
                    If Not PreviewMode Then
                        WriteLog(ex1.Message)
                    End If
                    If Not ProgramParameters And Not InitFullScreen Then Throw ex1
                    'Try different screen.
                    If DisplaySettings.Monitor = 1 Then
                        DisplaySettings.Monitor = 0
                        ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
                    Else
                        If DisplaySettings.Monitor = 0 Then
                            DisplaySettings.Monitor = 1
                            ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
                        Else
                            If DisplaySettings.Monitor < UBound(MonitorList.Monitors) Then
                                DisplaySettings.Monitor += 1
                                Try
                                    ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
                                Catch
                                    If DisplaySettings.Monitor + 1 < UBound(MonitorList.Monitors) Then
                                        DisplaySettings.Monitor += 1
                                        ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
                                    End If
                                End Try
                            Else
                                DisplaySettings.Monitor = 0
                                ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
                            End If
                        End If
                    End If
                End Try
            Catch ex2 As Exception
                If Not InitFullScreen Then
                    InitFullScreen = True
                    FullScreen = InitFullScreen
                    SuccesfullyLoadedInFullScreen = InitFullScreen
                    If Not PreviewMode Then
                        WriteLog("Exeption intializing display. Trying full screen windowed.")
                        ForceFullScreen = True
                    End If
                    FullScreenLoadTime = Environment.TickCount
                    Try
                        ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
                    Catch
                        If DisplaySettings.Monitor = 1 Then
                            DisplaySettings.Monitor = 0
                            ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
                        Else
                            If DisplaySettings.Monitor = 0 Then
                                DisplaySettings.Monitor = 1
                                ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
                            Else
                                If DisplaySettings.Monitor < UBound(MonitorList.Monitors) Then
                                    DisplaySettings.Monitor += 1
                                    Try
                                        ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
                                    Catch
                                        If DisplaySettings.Monitor + 1 < UBound(MonitorList.Monitors) Then
                                            DisplaySettings.Monitor += 1
                                            ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
                                        End If
                                    End Try
                                Else
                                    DisplaySettings.Monitor = 0
                                    ScreenArray = New RenderContext(Me, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight, InitFullScreen, Not MirrorMainDisplay, False, DisplaySettings.Monitor, 0)
                                End If
                            End If
                        End If
                    End Try
                Else
                    Throw ex2
                End If
            End Try
        End If

        ' Reported refresh rates below 49 are replaced with 60; for example 30 becomes 60, while
        ' 50 is kept.
        AppPaths.Max_Screen_Refresh = ScreenArray.GetRefreshRate()
        If AppPaths.Max_Screen_Refresh < 49 Then AppPaths.Max_Screen_Refresh = 60

        UpdateStart()

        ' Final hide of the exit screen once the render context exists, unless keepExitScreen asks
        ' to keep it.
        If Not keepExitScreen Then
            If AppContext.Forms.ExitScreen.Visible Then
                AppContext.Forms.ExitScreen.Visible = False
                UpdateStart()
            End If
        End If

        ' Once a size has been recorded (OldScreenHeight above 0), a change of screen size on a
        ' non-windowed display resets OneTimeRestartCheck and ExternalFadedOut and calls
        ' SelectLastPlayed. The current size is then stored for the next call.
        If DisplaySettings.OldScreenHeight > 0 And (Not (DisplaySettings.OldScreenHeight = DisplaySettings.ScreenHeight) Or Not (DisplaySettings.OldScreenWidth = DisplaySettings.ScreenWidth)) And Not DisplaySettings.Windowed Then
            OneTimeRestartCheck = 0
            ExternalFadedOut = 0
            SelectLastPlayed()
        End If

        DisplaySettings.OldScreenHeight = DisplaySettings.ScreenHeight
        DisplaySettings.OldScreenWidth = DisplaySettings.ScreenWidth

        If Not DisplaySettings.Windowed Then
            ToggleCursorHiding(False)
        End If

        ' The final display values, which may have changed through monitor fallback or rotation
        ' clamping, are copied into Config.IniSettings.
        Config.IniSettings.WheelSize = DisplaySettings.WheelSize
        Config.IniSettings.TableSize = DisplaySettings.TableSize
        Config.IniSettings.Rotation = DisplaySettings.Rotation
        Config.IniSettings.Windowed = DisplaySettings.Windowed
        Config.IniSettings.Monitor = DisplaySettings.Monitor
        Config.IniSettings.BackGlassMonitor = AppPaths.Monitor_BackGlass
        Config.IniSettings.DmdMonitor = AppPaths.Monitor_DMD
        Config.IniSettings.TopperMonitor = AppPaths.Monitor_Topper

        ' Only 90 and 270 reach the render context as rotations; anything else is passed as 0.
        Select Case DisplaySettings.Rotation
            Case 90
                ScreenArray.SetRotation(90)
            Case 270
                ScreenArray.SetRotation(270)
            Case Else
                ScreenArray.SetRotation(0)
        End Select

        If ProgramParameters Then
            If Not PreviewMode Then WriteLog("Loading Surfaces")
        End If
        ' Surfaces are loaded only after the render context exists and its rotation is set.
        LoadSurfaces()
        If ProgramParameters Then
            If Not PreviewMode Then WriteLog("Finished Loading Surfaces")
        End If

        ' The wheel text box is reset with an empty string, and WheelBoxStringOld is cleared so
        ' the next text counts as a change.
        WheelBoxFontSize("")
        WheelBoxStringOld = ""
        TestFormNowAtWheelScreen = False
        ' The condition reduces to desktop mode, or rotation 0 on a screen not marked
        ' VerticaliZed. In that case WheelType 0 or 2 sets TestFormNowAtWheelScreen. Otherwise
        ' only WheelType 2 does, so WheelType 0 on a rotated or portrait screen leaves it False.
        If DesktopMode OrElse (Not (DisplaySettings.Rotation = 0 AndAlso DisplaySettings.VerticaliZed) AndAlso DisplaySettings.Rotation = 0) Then
            If IniReader.Read("Display", "WheelType", 0) = 0 Then TestFormNowAtWheelScreen = True
            If IniReader.Read("Display", "WheelType", 0) = 2 Then TestFormNowAtWheelScreen = True
        Else
            If IniReader.Read("Display", "WheelType", 0) = 2 Then TestFormNowAtWheelScreen = True
        End If

        If ProgramParameters Then
            AudioVideoAgeCheckDateTime = Date.MinValue
            ' On a full start, AudioVideoAgeCheckDateTime is set to now only when the program's
            ' shortcut exists in the user's Startup folder and boot was at most 8 minutes ago.
            ' Otherwise it stays Date.MinValue.
            If IsValidFilePath(System.Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\PinballX.lnk") AndAlso Not (Math.Abs(DateDiff(DateInterval.Minute, Now, AppPaths.GetBootTime())) > 8) Then
                AudioVideoAgeCheckDateTime = Now
            End If
        End If

        Me.Activate()

        ' Tick counters are reset after all loading, so time spent initializing is not counted.
        ResetTickCounters()

        Dim CPUSpeed As Double
        ' CPUSpeed holds a refresh rate despite its name. It starts from the render context's
        ' value and stays 0 if that call throws.
        Try
            CPUSpeed = ScreenArray.GetRefreshRate()
        Catch
        End Try

        Dim CPUSpeed2 As UInteger

        Dim CPURefresh2 As UInteger

        CPUSpeed2 = GetFormInfo(Me.Handle).Monitor.RefreshRateNumerator

        CPURefresh2 = GetFormInfo(Me.Handle).Monitor.RefreshRateDenominator

        ' When the form's monitor reports a nonzero numerator, the rate becomes numerator divided
        ' by denominator, passed through ParseVersionNumber; for example 60000 / 1001 is about
        ' 59.94 before that call. ControlRefreshRate and ControlRefreshRateBackup both start from
        ' this value.
        If CPUSpeed2 > 0 Then CPUSpeed = Convert.ToSingle(ParseVersionNumber(CDbl(CPUSpeed2) / CDbl(CPURefresh2)))

        'Max framerates.
        ControlRefreshRate = CPUSpeed
        If Convert.ToInt32(ControlRefreshRate) = 60 Then ControlRefreshRate = 60
        ControlRefreshRateBackup = CPUSpeed
    End Sub
End Class
