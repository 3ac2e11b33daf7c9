' Builds, or tears down and rebuilds, the display surfaces of the main form and its four companion
' forms (backglass, DMD, topper, apron), plus the setup done once on the first call.
' InitializeDisplay runs from top to bottom. On later calls it first stops the companion forms'
' worker threads and releases their players and render contexts. It then works out the main
' window's size and rotation from SettingStore, places each enabled companion form on its
' configured monitor with its own RenderContext, and lastly creates the main RenderContext jk,
' falling back across monitors and to full-screen windowed mode. The resulting geometry is shared
' through DisplaySettings, AppState and Input.e for code that runs afterwards.
Imports System.IO
Imports System.Threading
Imports SharpDX.Direct3D9

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' firstRun chooses between the one-time loading (settings, media paths, hardware details,
    ''' fonts, logos) and tearing down what an earlier call built. silent suppresses most log lines,
    ''' skipGunCheck skips the process scan, and keepSplash leaves the media splash form on screen.
    ''' keepOption and skipGunCheck are passed through unchanged when the method calls itself after
    ''' a failed exclusive-mode context on a later run.
    ''' </summary>
    Private Sub InitializeDisplay(ByVal forceWindowed As Boolean, ByVal firstRun As Boolean, ByVal skipGunCheck As Boolean, ByVal keepOption As Boolean, ByVal silent As Boolean, ByVal unusedFlag As Boolean, ByVal keepSplash As Boolean)
        amt = ""
        Dim flipmode As Boolean = False
        ' flipmode is True for any major version below 6, and for 6.0 and 6.1. For example, a
        ' system reporting 6.1 gives flipmode True, while one reporting 10.0 or 6.2 gives False.
        ' Each companion RenderContext receives Not flipmode as its fifth argument, so this choice
        ' only affects the secondary windows and not jk.
        If Environment.OSVersion.Version.Major < 6 Or (Environment.OSVersion.Version.Major = 6 And Environment.OSVersion.Version.Minor = 1) Or (Environment.OSVersion.Version.Major = 6 And Environment.OSVersion.Version.Minor = 0) Then
            flipmode = True
        End If
        Dim nojit As Boolean = False
        ml = True
        ahv = True
        ' On the first call only, if the time returned by AppState.af() (logged as the boot time)
        ' is less than 3 minutes from Now in either direction, the method holds here for 10
        ' seconds before creating any windows.
        If System.Math.Abs(DateDiff(DateInterval.Minute, Now, AppState.af())) < 3 And firstRun = True Then
            If Not silent Then
                WriteLog("Machine just booted so waiting 10 seconds for screens and startup programs. Boot Time = " & AppState.af().ToString)
            End If
            Dim bootWaitStart As Integer = Environment.TickCount
            ' This is a busy wait made of repeated DelayForm1(20) calls that ends once 10000 ms of
            ' Environment.TickCount have passed. Because this only runs within minutes of boot,
            ' TickCount is still small, so the addition stays well inside the Integer range.
            While Environment.TickCount < bootWaitStart + 10000
                DelayForm1(20)
            End While
        End If
        If firstRun Then
            ' Publishes this form through DisplayOptions.AppSettings. The backglass placement code
            ' later reads its settings back through DisplayOptions.AppSettings.SettingStore, so
            ' this assignment has to come before that code runs.
            DisplayOptions.AppSettings = Me
            ahc = IsSettingOn(SettingStore.a("Display", "HideMouse", "True"))
            'If initial start up, Then start flash engine
            If IsNothing(amh) Then
                ' The engine is only created when flash.ocx exists next to the executable. A
                ' nonzero result from Initialize counts as failure. Dispose and the reset to
                ' Nothing each sit in their own Try, so a Dispose that throws still lets amh be
                ' cleared.
                Try
                    WriteLog("Testing Flash engine.")
                    If System.IO.File.Exists(Application.StartupPath & "\flash.ocx") Then
                        amh = New Headsoft.SWF
                        If amh.Initialize() <> 0 Then
                            Try
                                amh.Dispose()
                            Catch

                            End Try
                            Try
                                amh = Nothing
                            Catch

                            End Try
                        End If
                    End If
                Catch

                    ' This handler covers exceptions from construction or Initialize. amh may
                    ' still be Nothing here, in which case the Dispose call throws and is
                    ' swallowed, and the next Try clears the field anyway.
                    Try
                        amh.Dispose()
                    Catch

                    End Try
                    Try
                        amh = Nothing
                    Catch

                    End Try
                End Try
            End If
            ' amh is also Nothing when flash.ocx is simply missing, so these guidance lines are
            ' logged in that case as well as when initialization fails.
            If IsNothing(amh) Then
                WriteLog("Error initializing flash engine.")
                WriteLog("Please try deleting flash.ocx in the installation folder and then reininstall PinballX.")
                WriteLog("You may need to change security properties on the file.")
                WriteLog("If PinballX does not initialize you should address this issue.")
            End If
        End If

        'Set these to random numbers to make sure wheel picks up on startup
        mx = "dsdsjoweiweaDFSdsdk"
        GameStatus = "ffdsdsjoweiweaDFSdsdk"
        mz = "ffdsdsjoweiweaDFSdsdk"

        ' Per-call reset of selection and state fields. It runs on every call, so a
        ' re-initialization starts from the same values as the first start.
        mj = -1
        ni = 0
        nh = 0
        amf = True
        akm = False
        ame = True
        aks = False
        hm = False
        ' Desktop mode is read fresh on each call, but the portrait and rotation checks below can
        ' switch it off again for this call.
        anz = IsSettingOn(SettingStore.a("Interface", "DesktopModeEnabled", "False"))
        mp = " "
        mq = " "
        mw = " "
        mr = " "
        ' mv is only blanked when ahe is False. With ahe True it keeps its value across
        ' re-initialization; a later step can still clear it when alc exists.
        If ahe = False Then mv = " "
        lr = " "
        msText = " "
        mt = " "
        ne = " "

        Dim waitCount As Integer = 0


        ami = 0

        If firstRun Then
            aho = IsSettingOn(SettingStore.a("Display", "StretchUnderlay", "False"))

            ' Creates a PinballX folder under the system temp path and the folder held in akt,
            ' each only when cm reports False for it. akt is the folder whose files are deleted
            ' further down when the wheel cache signature changes.
            Dim tempFolder As String = System.IO.Path.GetTempPath & "\PinballX"
            If cm(tempFolder) = False Then
                EnsureDirectory(System.IO.Path.GetTempPath & "\PinballX")
            End If


            If cm(akt) = False Then
                EnsureDirectory(akt)
            End If
            Dim OSVersion As Integer = Environment.OSVersion.Version.Major

            ' alq flags an operating system with a major version below 6.
            alq = False
            If OSVersion < 6 Then alq = True

            If firstRun Then
                ' Caches the CPU counts in AppState.aqo and aqn. They are logged later as "cores"
                ' and "threads" next to the CPU name.
                AppState.aqo = DetectCpuInfo()
                AppState.aqn = GetProcessorCount()
            End If
        End If

        If ahe = False Then akw = False

        ' Teardown for a re-initialization. Each of the two waits below sleeps in 10 ms steps and
        ' gives up after 1400 passes, about 14 seconds, then carries on even if the thread is
        ' still alive.
        If firstRun = False Then
            If lq IsNot Nothing Then
                Do While lq.IsAlive
                    Thread.Sleep(10)
                    waitCount += 1
                    If waitCount > 1400 Then
                        Exit Do
                    End If
                Loop
            End If

            waitCount = 0
            If IsNothing(akq) = False Then
                If akq.q IsNot Nothing Then
                    Do While akq.q.IsAlive
                        Thread.Sleep(10)
                        waitCount += 1
                        If waitCount > 1400 Then
                            Exit Do
                        End If
                    Loop
                End If
                ' akq is shut down with a(False) and dropped only after its q thread has finished
                ' or the wait has timed out. akp is reset together with it.
                akq.a(False)
                akq = Nothing
                akp = 0
            End If

            msText = " "

            ' When alc exists, eu() runs with akx raised, and mv and nd are cleared first.
            If IsNothing(alc) = False Then
                mv = " "
                nd = ""
                akx = True
                eu()
                akx = False
            End If

            nd = ""

            ' The m_ fields are the backing fields behind My.Forms. Testing them instead of the
            ' My.Forms properties avoids creating a form just to check it, because reading a
            ' My.Forms property constructs the default instance on demand. The same pattern is
            ' used for the other companion forms.
            If IsNothing(My.Forms.m_DmdForm) = False Then
                My.Forms.DmdForm.ThreadStop = True
                If IsNothing(My.Forms.DmdForm.ImageThread) = False Then
                    ' Unlike the waits above, this loop has no timeout: it blocks until the image
                    ' thread has exited and ThreadActive is False. The stop flag is set again on
                    ' every pass, so it stays set for as long as the loop waits.
                    Do While My.Forms.DmdForm.ImageThread.IsAlive Or My.Forms.DmdForm.ThreadActive
                        My.Forms.DmdForm.ThreadStop = True
                        Thread.Sleep(10)
                    Loop
                End If
            End If
            If IsNothing(My.Forms.m_TopperForm) = False Then
                My.Forms.TopperForm.m_workqueued = True
                If IsNothing(My.Forms.TopperForm.m_workthread) = False Then
                    ' The topper worker is stopped by setting m_workqueued, and the loop waits for
                    ' both the thread and m_workbusy. Like the DMD wait, it has no upper limit.
                    Do While My.Forms.TopperForm.m_workthread.IsAlive Or My.Forms.TopperForm.m_workbusy
                        My.Forms.TopperForm.m_workqueued = True
                        Thread.Sleep(10)
                    Loop
                End If
            End If
            If IsNothing(My.Forms.m_ApronForm) = False Then
                My.Forms.ApronForm.stop_rebuild = True
                If IsNothing(My.Forms.ApronForm.t_fader) = False Then
                    ' The apron wait also covers handle_created, so it lasts until the fader
                    ' thread is gone and that flag is clear.
                    Do While My.Forms.ApronForm.t_fader.IsAlive Or My.Forms.ApronForm.handle_created 'k = getting ready to display
                        My.Forms.ApronForm.stop_rebuild = True
                        Thread.Sleep(10)
                    Loop
                End If
            End If
            If IsNothing(My.Forms.m_BackGlassForm) = False Then
                My.Forms.BackGlassForm.stopRequested = True
                If IsNothing(My.Forms.BackGlassForm.worker) = False Then
                    ' The backglass worker is asked to stop with stopRequested and waited on with
                    ' no timeout, in the same way as the other forms.
                    Do While My.Forms.BackGlassForm.worker.IsAlive Or My.Forms.BackGlassForm.threadBusy 'k = getting ready to display
                        My.Forms.BackGlassForm.stopRequested = True
                        Thread.Sleep(10)
                    Loop
                End If
            End If

            If IsNothing(kx) = False Then kx.Dispose()

            ' Each form's video player is disposed and cleared only after its worker has been
            ' stopped above, so no worker can still be running while its player is disposed.
            If IsNothing(My.Forms.m_BackGlassForm) = False Then
                If IsNothing(My.Forms.BackGlassForm.mediaPlayer) = False Then
                    My.Forms.BackGlassForm.mediaPlayer.Dispose()
                    My.Forms.BackGlassForm.mediaPlayer = Nothing
                End If
            End If
            If IsNothing(My.Forms.m_DmdForm) = False Then
                If IsNothing(My.Forms.DmdForm.VideoPlayer) = False Then
                    My.Forms.DmdForm.VideoPlayer.Dispose()
                    My.Forms.DmdForm.VideoPlayer = Nothing
                End If
            End If
            If IsNothing(My.Forms.m_TopperForm) = False Then
                If IsNothing(My.Forms.TopperForm.m_vid) = False Then
                    My.Forms.TopperForm.m_vid.Dispose()
                    My.Forms.TopperForm.m_vid = Nothing
                End If
            End If
            If IsNothing(My.Forms.m_ApronForm) = False Then
                If IsNothing(My.Forms.ApronForm.ap_sleep) = False Then
                    My.Forms.ApronForm.ap_sleep.Dispose()
                    My.Forms.ApronForm.ap_sleep = Nothing
                End If
            End If
        End If


        ' DisplaySettings.l = -1 means no backglass context has been created yet. It is set to the
        ' backglass monitor index only when that context is built, and the backglass geometry copy
        ' further down checks for it.
        DisplaySettings.l = -1
        If firstRun Then
            ' The main monitor index g is read from settings only on the first call; later calls
            ' keep the current value, which the fallback ladder near the end may have changed.
            ' Only the upper bound is checked here, and any index past the last display becomes 0.
            DisplaySettings.g = SettingStore.a("Display", "Monitor", 0)
            If DisplaySettings.g > UBound(DisplayInfo.a) Then DisplaySettings.g = 0
        End If
        DisplaySettings.h = SettingStore.a("Display", "Rotate", 0)
        DisplaySettings.i = SettingStore.a("Display", "Windowed", True)

        If firstRun = False Then al()


        ' Default backColor
        BackColor = Color.Black

        If Not DisplaySettings.i Then
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
            Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Else
            Me.WindowState = FormWindowState.Normal
            Me.FormBorderStyle = FormBorderStyle.Sizable
        End If

        ' Rotation h is limited to 90, 270 or 0. For example, a stored 180 or 45 becomes 0.
        Select Case DisplaySettings.h
            Case 90
            Case 270
            Case Else
                DisplaySettings.h = 0
        End Select

        If anz = True Then DisplaySettings.h = 0

        ' The process list is scanned only while aoa is still False. aoa is set when an entry,
        ' after trimming, equals the literal exactly; the InStr test checks it as a prefix first.
        ' Once aoa is set, later calls skip the scan.
        If skipGunCheck = False AndAlso aoa = False Then
            Dim list1 As New ArrayList

            AppState.by = IntPtr.Zero
            list1 = AppState.ag()

            For Each pid As String In list1
                If InStr(Trim(pid), "SindenLightgun") = 1 Then
                    If Trim(pid) = "SindenLightgun" Then
                        aoa = True
                        Exit For
                    End If
                End If
            Next
        End If

        If DisplaySettings.g = 0 And 0 = 1 Then
            DisplaySettings.a = DisplayInfo.a.a.Width
            DisplaySettings.b = DisplayInfo.a.a.Height
        Else
            ' Starts with the full pixel size of the selected monitor. The windowed branch further
            ' down overwrites both values with the window's size.
            DisplaySettings.a = DisplayInfo.a(DisplaySettings.g).a.Width
            DisplaySettings.b = DisplayInfo.a(DisplaySettings.g).a.Height
        End If

        DisplaySettings.k = False

        ' A full-screen monitor that is taller than it is wide, such as 1080×1920, is treated as
        ' portrait. Rotation is forced to 0, k is set, and desktop mode is turned off for this
        ' call.
        If DisplaySettings.a < DisplaySettings.b And DisplaySettings.i = False Then
            DisplaySettings.h = 0
            DisplaySettings.k = True
            anz = False
        End If

        If DisplaySettings.h > 0 Then
            anz = False
        End If



        ' Windowed size. The stored WindowWidth and WindowHeight are read with defaults that
        ' depend on rotation. Then one side is recomputed from the other at a 16:9 ratio, so that
        ' stored dimension is ignored.
        If DisplaySettings.i Then
            Select Case DisplaySettings.h
                Case 90, 270
                    Me.Width = SettingStore.a("Display", "WindowWidth", 640)
                    Me.Height = SettingStore.a("Display", "WindowHeight", 360)
                Case Else
                    Me.Width = SettingStore.a("Display", "WindowWidth", 360)
                    Me.Height = SettingStore.a("Display", "WindowHeight", 640)
            End Select

            Select Case DisplaySettings.h
                Case 90, 270
                    ' Rotated: a width of 640 gives Convert.ToInt32(640 / 1.77777777) = 360, so
                    ' the window is 640×360.
                    Me.Height = Convert.ToInt32(Me.Width / 1.77777777)
                    DisplaySettings.a = Me.Width
                    DisplaySettings.b = Me.Height
                Case Else
                    If anz Then
                        ' Desktop mode, unrotated: height is derived from width. With the default
                        ' width of 360 this gives a height of 203.
                        Me.Height = Convert.ToInt32(Me.Width / 1.77777777)
                        DisplaySettings.a = Me.Width
                        DisplaySettings.b = Me.Height
                    Else
                        ' Normal unrotated cabinet: width is derived from height. The default
                        ' height of 640 gives a width of 360, a tall 360×640 window.
                        Me.Width = Convert.ToInt32(Me.Height / 1.77777777)
                        DisplaySettings.a = Me.Width
                        DisplaySettings.b = Me.Height
                    End If
            End Select
        Else


            If DisplaySettings.g = 0 And 0 = 1 Then
                Me.Width = DisplayInfo.a.a.Width
                Me.Height = DisplayInfo.a.a.Height
            Else
                ' Full screen: the form covers the selected monitor's bounds, including its origin
                ' on the virtual desktop.
                Me.Width = DisplayInfo.a(DisplaySettings.g).a.Width
                Me.Height = DisplayInfo.a(DisplaySettings.g).a.Height
                Me.Left = DisplayInfo.a(DisplaySettings.g).a.Left
                Me.Top = DisplayInfo.a(DisplaySettings.g).a.Top
            End If

        End If

        ' e and f are the logical width and height used for drawing and handed to Input.e. They
        ' are swapped when rotated, so a 1920×1080 monitor at 90 degrees gives e=1080 and f=1920.
        If DisplaySettings.h > 0 Then
            DisplaySettings.e = DisplaySettings.b
            DisplaySettings.f = DisplaySettings.a
        Else
            DisplaySettings.e = DisplaySettings.a
            DisplaySettings.f = DisplaySettings.b
        End If

        ' ky is set only while no main context exists. On a re-initialization jk is still present
        ' at this point (it is released below), so ky keeps its earlier value.
        If IsNothing(jk) Then
            ky = (DisplaySettings.e * 1.5)
        End If

        If firstRun = False Then


            ' Each companion form releases the renderers and images it drew with before u() is
            ' called on its context. The overlay was created from the backglass renderSurface, so
            ' it is disposed first.
            If IsNothing(My.Forms.m_BackGlassForm) = False Then
                If IsNothing(My.Forms.BackGlassForm.renderSurface) = False Then
                    DisposeQuietly(My.Forms.BackGlassForm.overlay)
                    DisposeQuietly(My.Forms.BackGlassForm.backdrop)
                    My.Forms.BackGlassForm.renderSurface.u()
                    My.Forms.BackGlassForm.renderSurface = Nothing
                End If
            End If

            If IsNothing(My.Forms.m_DmdForm) = False Then
                If IsNothing(My.Forms.DmdForm.DisplayFX) = False Then
                    DisposeQuietly(My.Forms.DmdForm.Renderer)
                    DisposeQuietly(My.Forms.DmdForm.DisplayImage)
                    My.Forms.DmdForm.DisplayFX.u()
                    My.Forms.DmdForm.DisplayFX = Nothing
                End If
            End If

            If IsNothing(My.Forms.m_TopperForm) = False Then
                If IsNothing(My.Forms.TopperForm.m_game) = False Then
                    DisposeQuietly(My.Forms.TopperForm.m_small_img)
                    My.Forms.TopperForm.m_game.u()
                    My.Forms.TopperForm.m_game = Nothing
                End If
            End If

            If IsNothing(My.Forms.m_ApronForm) = False Then
                If IsNothing(My.Forms.ApronForm.ac) = False Then
                    DisposeQuietly(My.Forms.ApronForm.next_renderer)
                    My.Forms.ApronForm.ac.u()
                    My.Forms.ApronForm.ac = Nothing
                End If
            End If

        End If


        ' The main context is handled the same way: ReleaseResources runs before jk.u(). jk is
        ' cleared so the creation code near the end starts from Nothing.
        If IsNothing(jk) = False Then
            ReleaseResources()
            jk.u()
            jk = Nothing
        End If

        ' Monitor indices for the companion forms, with defaults 1, 2, 2 and 8. With fewer than
        ' nine displays, the apron default of 8 is beyond DisplayInfo.a, so the range check below
        ' leaves the apron off until it is configured.
        AppState.ars = SettingStore.a("BackGlass", "Monitor", 1)
        AppState.art = SettingStore.a("DMD", "Monitor", 2)
        AppState.aru = SettingStore.a("Topper", "Monitor", 2)
        AppState.arv = SettingStore.a("Apron", "Monitor", 8)

        aln = IsSettingOn(SettingStore.a("DMD", "AutoPositionPinMAME", "false"))
        alo = IsSettingOn(SettingStore.a("Backglass", "AutoPositionB2s", "true"))

        alp = IsSettingOn(SettingStore.a("DMD", "HidePinMAME", "false"))

        agy = False
        ' The DMD window is enabled by its setting, unless Input.b() returns True, which forces
        ' agy back off a few lines below.
        agy = IsSettingOn(SettingStore.a("DMD", "Enabled", "false"))
        Dim topperEnabled As Boolean = IsSettingOn(SettingStore.a("Topper", "Enabled", "false"))
        Dim apronEnabled As Boolean = IsSettingOn(SettingStore.a("Apron", "Enabled", "false"))

        If firstRun Then
            dg()
        End If

        If Input.b() Then
            agy = False
        End If

        Dim backglassEnabled As Boolean = True

        If firstRun Then
            ' The real-DMD color settings are read once. de receives the stored text and a
            ' fallback of opaque RGB(255,20,20).
            ala = SettingStore.a("RealDMD", "EnableColor", False)
            ald = de(SettingStore.a("RealDMD", "Color", ""), Color.FromArgb(255, 255, 20, 20))

        End If

        Dim xdmdThread As System.Threading.Thread = Nothing
        Dim xdmdStartTick As Integer
        ' gj runs on a background thread while both agz and alg are False. xdmdStartTick is
        ' compared later against a 3000 ms limit. When the limit is hit, alg is set, and later
        ' calls then do not start the thread at all.
        If agz = False And alg = False Then
            xdmdThread = New System.Threading.Thread(AddressOf gj)
            xdmdThread.IsBackground = True
            xdmdThread.Start()
            xdmdStartTick = Environment.TickCount
            DelayForm1(17)
        End If
        Dim files() As String, startTick As Integer, ext As String, windowedFullScreen As Boolean

        If firstRun Then
            Try
                ajo = SettingStore.a("BackGlass", "UseB2S", False)
                ' The ROM folder comes from the RomPath registry value. It is blanked when the
                ' folder is missing, when it holds neither .zip files nor subfolders, when reading
                ' fails, or when the DMD UsePinMAME setting is off. Later code treats an empty aqg
                ' as "no emulator ROM folder".
                AppState.aqg = (RegistryAccess.a(RegistryAccess2.RegistryRoots.a, "software\FreeWare\Visual PinMAME\Globals", "RomPath", "")).ToString

                If Directory.Exists(AppState.aqg) = False Then
                    AppState.aqg = ""
                Else
                    If UBound(Directory.GetFiles(AppState.aqg, "*.zip")) < 0 AndAlso UBound(Directory.GetDirectories(AppState.aqg)) < 0 Then
                        AppState.aqg = ""
                    End If
                End If

            Catch
                AppState.aqg = ""
            End Try

            If IsSettingOn(SettingStore.a("DMD", "UsePinMAME", "False")) = False Then
                AppState.aqg = ""
            End If

        End If

        ' Windowed layout. Each enabled companion form gets a fixed small test size along the top
        ' of display 0, ignoring its monitor settings.
        If DisplaySettings.i Then

            If backglassEnabled Then
                My.Forms.BackGlassForm.Show()
                My.Forms.BackGlassForm.Width = 500
                My.Forms.BackGlassForm.Height = 500
                My.Forms.BackGlassForm.Left = 0
                My.Forms.BackGlassForm.Top = 0
                ' The backglass always gets a 500×500 window at the top-left corner in this mode.
                My.Forms.BackGlassForm.renderSurface = New RenderContext(My.Forms.BackGlassForm, My.Forms.BackGlassForm.Width, My.Forms.BackGlassForm.Height, True, Not flipmode, False, 0, 0)

                ' The overlay is optional. It is created only when dr accepts the file path, and a
                ' failure only disposes whatever was partly built, leaving the backglass without
                ' an overlay.
                If dr(AppState.aqf & "\media\images\backglass_overlay.png") Then
                    Try
                        My.Forms.BackGlassForm.overlay = New FrameRenderer(AppState.aqf & "\media\images\backglass_overlay.png", My.Forms.BackGlassForm.renderSurface)
                    Catch
                        DisposeQuietly(My.Forms.BackGlassForm.overlay)
                    End Try
                End If
                If silent = False Then WriteLog("Created DirectX BackGlass Window")
            End If


            If agy Then
                PumpMessages()
                My.Forms.DmdForm.Show()
                My.Forms.DmdForm.Width = 320
                My.Forms.DmdForm.Height = 240
                ' The 320-wide windows are stacked leftward from the right edge of display 0. On a
                ' 1920-wide display the DMD sits at x=1600, the topper at x=1220 and the apron at
                ' x=900.
                My.Forms.DmdForm.Left = DisplayInfo.a(0).a.Width - 320
                My.Forms.DmdForm.Top = 0
                My.Forms.DmdForm.DisplayFX = New RenderContext(My.Forms.DmdForm, My.Forms.DmdForm.Width, My.Forms.DmdForm.Height, True, Not flipmode, False, 0, 0)
                If silent = False Then WriteLog("Created DirectX DMD Window")
            End If


            If topperEnabled Then
                PumpMessages()
                My.Forms.TopperForm.Show()
                My.Forms.TopperForm.Width = 320
                My.Forms.TopperForm.Height = 240
                My.Forms.TopperForm.Left = DisplayInfo.a(0).a.Width - 700
                My.Forms.TopperForm.Top = 0
                My.Forms.TopperForm.m_game = New RenderContext(My.Forms.TopperForm, My.Forms.TopperForm.Width, My.Forms.TopperForm.Height, True, Not flipmode, False, 0, 0)
                If silent = False Then WriteLog("Created DirectX Topper Window")
            End If

            If apronEnabled Then
                PumpMessages()
                My.Forms.ApronForm.Show()
                My.Forms.ApronForm.Width = 320
                My.Forms.ApronForm.Height = 240
                My.Forms.ApronForm.Left = DisplayInfo.a(0).a.Width - 1020
                My.Forms.ApronForm.Top = 0
                My.Forms.ApronForm.ac = New RenderContext(My.Forms.ApronForm, My.Forms.ApronForm.Width, My.Forms.ApronForm.Height, True, Not flipmode, False, 0, 0)
                If silent = False Then WriteLog("Created DirectX Apron Window")
            End If

        Else

            If backglassEnabled Then

                ' In full-screen mode the effective monitor indices, defaults included, are handed
                ' back to SettingStore.bcc before any window is placed.
                SettingStore.bcc("BackGlass", "Monitor", AppState.ars)
                SettingStore.bcc("DMD", "Monitor", AppState.art)
                SettingStore.bcc("Topper", "Monitor", AppState.aru)
                SettingStore.bcc("Apron", "Monitor", AppState.arv)


                ' An index that is negative or past the last display leaves the backglass off: no
                ' window and no context. DisplaySettings.l then stays -1.
                If AppState.ars > UBound(DisplayInfo.a) Or AppState.ars < 0 Then
                    'Backglass off, nothing happens
                Else

                    My.Forms.BackGlassForm.Show()
                    PumpMessages()

                    Try
                        ' Placement is the monitor origin plus the stored x and y offsets; a
                        ' stored width or height of 0 or less means "use the monitor's size". For
                        ' example, a second monitor at Left=1920 with x=100 puts the form at 2020.
                        My.Forms.BackGlassForm.Left = DisplayInfo.a(AppState.ars).a.Left + DisplayOptions.AppSettings.SettingStore.a("BackGlass", "x", 0)
                        My.Forms.BackGlassForm.Top = DisplayInfo.a(AppState.ars).a.Top + DisplayOptions.AppSettings.SettingStore.a("BackGlass", "y", 0)
                        If DisplayOptions.AppSettings.SettingStore.a("BackGlass", "width", 0) > 0 Then
                            My.Forms.BackGlassForm.Width = DisplayOptions.AppSettings.SettingStore.a("BackGlass", "width", 0)
                        Else
                            My.Forms.BackGlassForm.Width = DisplayInfo.a(AppState.ars).a.Width
                        End If
                        If DisplayOptions.AppSettings.SettingStore.a("BackGlass", "height", 0) > 0 Then
                            My.Forms.BackGlassForm.Height = DisplayOptions.AppSettings.SettingStore.a("BackGlass", "height", 0)
                        Else
                            My.Forms.BackGlassForm.Height = DisplayInfo.a(AppState.ars).a.Height
                        End If
                        PumpMessages()
                        My.Forms.BackGlassForm.renderSurface = New RenderContext(My.Forms.BackGlassForm, My.Forms.BackGlassForm.Width, My.Forms.BackGlassForm.Height, True, Not flipmode, False, 0, 0)


                        If dr(AppState.aqf & "\media\images\backglass_overlay.png") Then
                            Try
                                My.Forms.BackGlassForm.overlay = New FrameRenderer(AppState.aqf & "\media\images\backglass_overlay.png", My.Forms.BackGlassForm.renderSurface)
                            Catch
                                DisposeQuietly(My.Forms.BackGlassForm.overlay)
                            End Try
                        End If


                        If silent = False Then WriteLog("Created DirectX BackGlass Window")
                        ' l records the monitor that actually received a backglass context. The
                        ' retry below can set it to a different index.
                        DisplaySettings.l = AppState.ars

                    Catch

                        Try
                            If AppState.ars + 1 <= UBound(DisplayInfo.a) Then
                                AppState.ars += 1
                                My.Forms.BackGlassForm.Left = DisplayInfo.a(AppState.ars).a.Left + DisplayOptions.AppSettings.SettingStore.a("BackGlass", "x", 0)
                                My.Forms.BackGlassForm.Top = DisplayInfo.a(AppState.ars).a.Top + DisplayOptions.AppSettings.SettingStore.a("BackGlass", "y", 0)

                                If DisplayOptions.AppSettings.SettingStore.a("BackGlass", "width", 0) > 0 Then
                                    My.Forms.BackGlassForm.Width = DisplayOptions.AppSettings.SettingStore.a("BackGlass", "width", 0)
                                Else
                                    My.Forms.BackGlassForm.Width = DisplayInfo.a(AppState.ars).a.Width
                                End If
                                If DisplayOptions.AppSettings.SettingStore.a("BackGlass", "height", 0) > 0 Then
                                    My.Forms.BackGlassForm.Height = DisplayOptions.AppSettings.SettingStore.a("BackGlass", "height", 0)
                                Else
                                    My.Forms.BackGlassForm.Height = DisplayInfo.a(AppState.ars).a.Height
                                End If

                                PumpMessages()

                                My.Forms.BackGlassForm.renderSurface = New RenderContext(My.Forms.BackGlassForm, My.Forms.BackGlassForm.Width, My.Forms.BackGlassForm.Height, True, Not flipmode, False, 0, 0)
                                If dr(AppState.aqf & "\media\images\backglass_overlay.png") Then
                                    Try
                                        My.Forms.BackGlassForm.overlay = New FrameRenderer(AppState.aqf & "\media\images\backglass_overlay.png", My.Forms.BackGlassForm.renderSurface)
                                    Catch
                                        DisposeQuietly(My.Forms.BackGlassForm.overlay)
                                    End Try
                                End If

                                If silent = False Then WriteLog("Created DirectX BackGlass Window")
                                DisplaySettings.l = AppState.ars
                            Else

                                ' No next display exists: the overlay and surface are released and
                                ' l stays -1, so the backglass remains without a context.
                                Try
                                    DisposeQuietly(My.Forms.BackGlassForm.overlay)
                                Catch

                                End Try

                                Try
                                    My.Forms.BackGlassForm.renderSurface.u()
                                Catch

                                End Try

                                Try
                                    My.Forms.BackGlassForm.renderSurface = Nothing
                                Catch

                                End Try
                            End If


                        Catch

                            ' The retry itself failed. The form is sized from ars, which may
                            ' already have been advanced, and its overlay and surface are
                            ' released. l is left at its previous value.
                            My.Forms.BackGlassForm.Left = DisplayInfo.a(AppState.ars).a.Left + DisplayOptions.AppSettings.SettingStore.a("BackGlass", "x", 0)
                            My.Forms.BackGlassForm.Top = DisplayInfo.a(AppState.ars).a.Top + DisplayOptions.AppSettings.SettingStore.a("BackGlass", "y", 0)

                            If DisplayOptions.AppSettings.SettingStore.a("BackGlass", "width", 0) > 0 Then
                                My.Forms.BackGlassForm.Width = DisplayOptions.AppSettings.SettingStore.a("BackGlass", "width", 0)
                            Else
                                My.Forms.BackGlassForm.Width = DisplayInfo.a(AppState.ars).a.Width
                            End If
                            If DisplayOptions.AppSettings.SettingStore.a("BackGlass", "height", 0) > 0 Then
                                My.Forms.BackGlassForm.Height = DisplayOptions.AppSettings.SettingStore.a("BackGlass", "height", 0)
                            Else
                                My.Forms.BackGlassForm.Height = DisplayInfo.a(AppState.ars).a.Height
                            End If

                            Try
                                DisposeQuietly(My.Forms.BackGlassForm.overlay)
                            Catch

                            End Try

                            Try
                                My.Forms.BackGlassForm.renderSurface.u()
                            Catch

                            End Try

                            Try
                                My.Forms.BackGlassForm.renderSurface = Nothing
                            Catch

                            End Try
                        End Try

                    End Try

                End If
            End If


            ' Copies the backglass geometry only when a backglass context exists. o and p take the
            ' stored width and height or 1280×1024, not the actual form size chosen above.
            If DisplaySettings.l >= 0 Then
                DisplaySettings.m = SettingStore.a("BackGlass", "x", 0)
                DisplaySettings.n = SettingStore.a("BackGlass", "y", 0)
                DisplaySettings.o = SettingStore.a("BackGlass", "width", 1280)
                DisplaySettings.p = SettingStore.a("BackGlass", "height", 1024)
            End If


            If agy Then

                ' The DMD is off when its index is out of range. Otherwise it is placed at its
                ' monitor's origin plus stored X and Y, with a size of 900×300 unless configured.
                If AppState.art > UBound(DisplayInfo.a) Or AppState.art < 0 Then
                    'DMD off, nothing happens
                Else
                    PumpMessages()
                    My.Forms.DmdForm.Show()

                    PumpMessages()

                    My.Forms.DmdForm.Left = DisplayInfo.a(AppState.art).a.Left + SettingStore.a("DMD", "X", 0)
                    My.Forms.DmdForm.Top = DisplayInfo.a(AppState.art).a.Top + SettingStore.a("DMD", "Y", 0)
                    My.Forms.DmdForm.Width = SettingStore.a("DMD", "WIDTH", 900)
                    My.Forms.DmdForm.Height = SettingStore.a("DMD", "HEIGHT", 300)
                    My.Forms.DmdForm.DontStretch = IsSettingOn(SettingStore.a("DMD", "DontStretch", "False"))
                    PumpMessages()
                    ' When the DMD shares the backglass monitor, its handle is passed to
                    ' AppState.ao. The same call is used at the end to order the windows that
                    ' share the main monitor.
                    If AppState.art = AppState.ars Then
                        AppState.ao(My.Forms.DmdForm.Handle)
                    End If
                    ' If context creation fails, the partial context is released and cleared and
                    ' the DMD form is hidden. Each step sits in its own Try because DisplayFX may
                    ' already be Nothing.
                    Try
                        My.Forms.DmdForm.DisplayFX = New RenderContext(My.Forms.DmdForm, My.Forms.DmdForm.Width, My.Forms.DmdForm.Height, True, Not flipmode, False, 0, 0)
                        If silent = False Then WriteLog("Created DirectX DMD Window")
                    Catch
                        Try
                            My.Forms.DmdForm.DisplayFX.u()
                        Catch

                        End Try
                        Try
                            My.Forms.DmdForm.DisplayFX = Nothing
                        Catch

                        End Try
                        Try
                            My.Forms.DmdForm.Visible = False
                        Catch

                        End Try


                    End Try
                End If


            End If


            If topperEnabled Then

                ' Unlike the DMD and apron, the topper is also skipped when its index equals the
                ' main monitor g. There is no separate test for a negative index.
                If AppState.aru > UBound(DisplayInfo.a) Or AppState.aru = DisplaySettings.g Then
                    'topper off, nothing happens
                Else
                    PumpMessages()
                    My.Forms.TopperForm.Show()

                    PumpMessages()

                    My.Forms.TopperForm.Left = DisplayInfo.a(AppState.aru).a.Left + SettingStore.a("topper", "X", 0)
                    My.Forms.TopperForm.Top = DisplayInfo.a(AppState.aru).a.Top + SettingStore.a("topper", "Y", 0)
                    My.Forms.TopperForm.Width = SettingStore.a("topper", "WIDTH", 900)
                    My.Forms.TopperForm.Height = SettingStore.a("topper", "HEIGHT", 300)

                    PumpMessages()
                    If AppState.aru = AppState.ars Then
                        AppState.ao(My.Forms.TopperForm.Handle)
                    End If
                    ' Same failure handling as the DMD: the context is released and cleared and
                    ' the topper form is hidden.
                    Try
                        My.Forms.TopperForm.m_game = New RenderContext(My.Forms.TopperForm, My.Forms.TopperForm.Width, My.Forms.TopperForm.Height, True, Not flipmode, False, 0, 0)
                        If silent = False Then WriteLog("Created DirectX Topper Window")
                    Catch
                        Try
                            My.Forms.TopperForm.m_game.u()
                        Catch

                        End Try
                        Try
                            My.Forms.TopperForm.m_game = Nothing
                        Catch

                        End Try
                        Try
                            My.Forms.TopperForm.Visible = False
                        Catch

                        End Try

                    End Try



                End If


            End If
            If apronEnabled Then

                If AppState.arv > UBound(DisplayInfo.a) Or AppState.arv < 0 Then
                    'Apron off, nothing happens
                Else
                    ' The apron may share the main monitor. In that case the main form drops
                    ' TopMost here, and again at each later point where TopMost is set, so the
                    ' apron can sit above it.
                    If AppState.arv = DisplaySettings.g Then
                        Me.TopMost = False
                    End If
                    PumpMessages()
                    My.Forms.ApronForm.Show()

                    PumpMessages()

                    My.Forms.ApronForm.Left = DisplayInfo.a(AppState.arv).a.Left + SettingStore.a("Apron", "X", 0)
                    My.Forms.ApronForm.Top = DisplayInfo.a(AppState.arv).a.Top + SettingStore.a("Apron", "Y", 0)
                    My.Forms.ApronForm.Width = SettingStore.a("Apron", "WIDTH", 900)
                    My.Forms.ApronForm.Height = SettingStore.a("Apron", "HEIGHT", 300)
                    PumpMessages()
                    If AppState.arv = AppState.ars Then
                        AppState.ao(My.Forms.ApronForm.Handle)
                    End If

                    ' The apron follows the same failure path as the DMD and topper.
                    Try
                        My.Forms.ApronForm.ac = New RenderContext(My.Forms.ApronForm, My.Forms.ApronForm.Width, My.Forms.ApronForm.Height, True, Not flipmode, False, 0, 0)
                        If silent = False Then WriteLog("Created DirectX Apron Window")
                    Catch
                        Try
                            My.Forms.ApronForm.ac.u()
                        Catch

                        End Try
                        Try
                            My.Forms.ApronForm.ac = Nothing
                        Catch

                        End Try
                        Try
                            My.Forms.ApronForm.Visible = False
                        Catch

                        End Try
                    End Try


                End If
            End If


        End If

        ' startTick marks the start of the startup-image phase. On the first call the method waits
        ' until at least 1000 ms have passed since this point before continuing past game-list
        ' loading.
        startTick = Environment.TickCount

        If firstRun Then

            WriteLog("Looking for startup images")
            ' Startup images are tried in shuffled order. The first file with an allowed extension
            ' that loads without an exception becomes the background; any file that throws is
            ' skipped.
            files = Directory.GetFiles(AppState.aqf & "\Media\Startup Images")
            files = Shuffle(files)

            For Each imagePath As String In files


                ext = LCase(Replace(System.IO.Path.GetExtension(imagePath), ".", ""))
                If ext = "bmp" Or ext = "gif" Or ext = "jpg" Or ext = "jpeg" Or ext = "png" Then
                    Try
                        If Not IsNothing(BackgroundImage) Then
                            BackgroundImage.Dispose()
                            BackgroundImage = Nothing
                        End If
                        Dim s1 As Bitmap = BitmapFromFile(imagePath)
                        BackgroundImage = s1
                        ' s1 and BackgroundImage are the same bitmap, so RotateFlip also rotates
                        ' s1, and the corner pixel read next comes from the rotated image.
                        If DisplaySettings.i = False Then
                            If DisplaySettings.h = 90 Then
                                BackgroundImage.RotateFlip(RotateFlipType.Rotate90FlipNone)
                            ElseIf DisplaySettings.h = 270 Then
                                BackgroundImage.RotateFlip(RotateFlipType.Rotate270FlipNone)
                            End If
                        End If
                        Dim pixel As Color
                        pixel = s1.GetPixel(0, 0)
                        ' The back color matches the image corner only when that pixel is fully
                        ' opaque. For example, ARGB(255,10,20,30) becomes the back color, while an
                        ' alpha of 200 gives mid-grey RGB(127,127,127).
                        If pixel.A = 255 Then
                            BackColor = pixel
                        Else
                            BackColor = Color.FromArgb(255, 127, 127, 127)
                        End If
                        Exit For
                    Catch

                    End Try
                End If
            Next
            Try
                ' The nvram_directory registry value falls back to "c:" when the folder it names
                ' does not exist or the check throws.
                als = (RegistryAccess.a(RegistryAccess2.RegistryRoots.a, "software\FreeWare\Visual PinMAME\Globals", "nvram_directory", "c:")).ToString
                Try
                    If Directory.Exists(als) = False Then als = "c:"
                Catch
                    als = "c:"
                End Try
            Catch

            End Try


            ' The same RomPath value is read again and dropped when cm rejects the folder.
            Dim pinmamerompath As String = (RegistryAccess.a(RegistryAccess2.RegistryRoots.a, "software\FreeWare\Visual PinMAME\Globals", "RomPath", "")).ToString
            If pinmamerompath <> "" Then
                If cm(pinmamerompath) = False Then
                    pinmamerompath = ""
                End If
            End If

            If pinmamerompath <> "" Then


                Dim romFiles() As String = {}
                Dim pfs As Boolean = False
                Dim fullscreen As String
                fullscreen = (RegistryAccess.a(RegistryAccess2.RegistryRoots.a, "Software\Visual Pinball\VP10\Player", "FullScreen", "")).ToString
                Try
                    ' For each ROM zip whose lower-cased base name has at most 8 characters, a
                    ' per-ROM registry key is created if missing, and its default value and
                    ' cabinet_mode are set to 1. For example, "AFM.zip" produces the key name
                    ' "afm", and longer names are skipped. One Try covers the whole loop, so the
                    ' first write that throws ends it for the remaining files.
                    romFiles = Directory.GetFiles(pinmamerompath, "*.zip")
                    If UBound(romFiles) >= 0 Then
                        Dim romName As String
                        For Each romFile As String In romFiles
                            romName = LCase(Path.GetFileNameWithoutExtension(romFile))
                            If Len(romName) <= 8 Then
                                If RegistryAccess.bdh(RegistryAccess2.RegistryRoots.a, "software\freeware\visual pinmame\" & romName) = False Then
                                    Try
                                        RegistryAccess.b(RegistryAccess2.RegistryRoots.a, "software\freeware\visual pinmame\" & romName)
                                    Catch

                                    End Try
                                End If
                                RegistryAccess.a(RegistryAccess2.RegistryRoots.a, "software\freeware\visual pinmame\" & romName, "", 1, True)
                                RegistryAccess.a(RegistryAccess2.RegistryRoots.a, "software\freeware\visual pinmame\" & romName, "cabinet_mode", 1, True)
                                'fullscreen
                                If pfs Then
                                    RegistryAccess.a(RegistryAccess2.RegistryRoots.a, "software\freeware\visual pinmame\" & romName, "ddraw", 0, True)
                                End If
                            End If
                        Next
                    End If
                Catch

                End Try

            End If

        End If

        ' Unless keepSplash is set, a visible splash is swapped for the main form. When ahw is
        ' set, the main form is shown and activated first.
        If keepSplash = False Then
            If My.Forms.MediaSplash.Visible Then

                If ahw Then
                    PumpMessages()

                    ' The state read by aq.a() is switched off only while the main form is shown,
                    ' raised and activated, and is switched back on only if it was on before.
                    Dim wasEnabled As Boolean = aq.a()
                    If wasEnabled Then aq.a(False) : PumpMessages()

                    Me.Show()
                    Me.Visible = True

                    PumpMessages()
                    Me.WindowState = System.Windows.Forms.FormWindowState.Normal
                    PumpMessages()
                    AppState.at(Me.Handle)
                    AppState.aq(Me.Handle)
                    If AppState.arv = DisplaySettings.g And apronEnabled Then
                        Me.TopMost = False
                    Else
                        Me.TopMost = True
                    End If

                    PumpMessages()
                    Me.Activate()
                    PumpMessages()

                    If wasEnabled Then aq.a(True) : PumpMessages()

                End If


                ' The splash images are disposed and cleared before the splash is hidden, so their
                ' bitmaps are not held while the splash is out of view.
                If IsNothing(My.Forms.MediaSplash.BackgroundImage) = False Then
                    Try
                        My.Forms.MediaSplash.BackgroundImage.Dispose()
                    Catch

                    End Try
                    My.Forms.MediaSplash.BackgroundImage = Nothing
                End If

                If IsNothing(My.Forms.MediaSplash.PictureBox.Image) = False Then
                    Try
                        My.Forms.MediaSplash.PictureBox.Image.Dispose()
                    Catch

                    End Try
                    My.Forms.MediaSplash.PictureBox.Image = Nothing
                End If

                My.Forms.MediaSplash.Visible = False

                If My.Forms.MediaSplash.PictureBox.Visible Then
                    My.Forms.MediaSplash.PictureBox.Visible = False
                End If
            End If
        End If


        ' The splash can still be visible here only when keepSplash was set. Its images are
        ' released anyway, while the form itself stays up.
        If My.Forms.MediaSplash.Visible Then
            If IsNothing(My.Forms.MediaSplash.BackgroundImage) = False Then
                Try
                    My.Forms.MediaSplash.BackgroundImage.Dispose()
                Catch

                End Try
                My.Forms.MediaSplash.BackgroundImage = Nothing
            End If

            If IsNothing(My.Forms.MediaSplash.PictureBox.Image) = False Then
                Try
                    My.Forms.MediaSplash.PictureBox.Image.Dispose()
                Catch

                End Try
                My.Forms.MediaSplash.PictureBox.Image = Nothing
            End If
        End If

        ' ahw is cleared on every call before the main form is shown.
        ahw = False
        PumpMessages()
        Me.Show()

        ' In full screen, TopMost is left off only when an enabled apron shares the main monitor.
        ' In that case the apron's handle goes to AppState.ao so it can stay above.
        If DisplaySettings.i = False Then
            If AppState.arv = DisplaySettings.g And apronEnabled Then
                Me.TopMost = False
                AppState.ao(My.Forms.ApronForm.Handle)
                PumpMessages()
            Else
                Me.TopMost = True
            End If
        End If
        PumpMessages()
        Me.Activate()

        DisplayOptions.AppSettings = Me


        If DisplaySettings.i Then
            ' Windowed position comes from WindowX and WindowY. The default is derived from
            ' DisplaySettings.a and b and the form's current size.
            Me.Left = SettingStore.a("Display", "WindowX", Convert.ToInt32((DisplaySettings.a / 2) - (Me.Width / 2)))
            Me.Top = SettingStore.a("Display", "WindowY", Convert.ToInt32((DisplaySettings.b / 2) - (Me.Height / 2)))
        Else
            ' Full screen is applied again after Show: no border, and the form set to the selected
            ' monitor's bounds.
            Me.FormBorderStyle = FormBorderStyle.None
            Me.Left = 0
            Me.Top = 0
            If DisplaySettings.g = 0 And 0 = 1 Then
                Me.Width = DisplayInfo.a.a.Width
                Me.Height = DisplayInfo.a.a.Height
            Else
                Me.Width = DisplayInfo.a(DisplaySettings.g).a.Width
                Me.Height = DisplayInfo.a(DisplaySettings.g).a.Height
                Me.Left = DisplayInfo.a(DisplaySettings.g).a.Left
                Me.Top = DisplayInfo.a(DisplaySettings.g).a.Top
            End If
            PumpMessages()
        End If

        If DisplaySettings.i Then
            ' Windowed mode applies the a×b size worked out earlier.
            Me.Width = DisplaySettings.a
            Me.Height = DisplaySettings.b
        End If

        Dim filename As String = "No Table"
        ' Desktop mode on a non-portrait screen looks for "No Table_Horiz" instead of "No Table".
        ' Videos are searched first, and images are used only when ResolveMediaPath returns an
        ' empty string.
        If anz Then
            If DisplaySettings.k = False Then filename = "No Table_Horiz"
        End If
        anl = ResolveMediaPath(AppState.aqf & "\MEDIA\VIDEOS\", filename, filename, ".mp4;.m4v;.avi;.mpeg;.mpg;.f4v;.flv")

        If anl = "" Then
            anl = ResolveMediaPath(AppState.aqf & "\MEDIA\IMAGES\", filename, filename, ".jpg;.apng;.png")
        End If

        If firstRun Then

            ie = False

            ' ie is set when any of App_1 to App_8 is enabled and has a non-empty Name; the first
            ' match ends the search.
            For appIndex As Integer = 1 To 8
                If IsSettingOn(SettingStore.a("App_" & appIndex.ToString, "Enabled", "False")) AndAlso SettingStore.a("App_" & appIndex.ToString, "Name", "") <> "" Then
                    ie = True
                    Exit For
                End If
            Next

            bv()

            If SettingStore.a("Text", "WelcomeText", "") <> "" Then
                WelcomeText = SettingStore.a("Text", "WelcomeText", "")
            End If
            hideUpdateNotice = IsSettingOn(SettingStore.a("Partner", "DontDisplayUpdateMessage", "False"))

            ' Placeholder media for each companion window when a game has none. DMD, topper and
            ' backglass try videos and then images, while the apron looks only in images, where
            ' .swf is also accepted.
            anm = ResolveMediaPath(AppState.aqf & "\MEDIA\VIDEOS\", "no dmd", "no dmd", ".mp4;.m4v;.avi;.mpeg;.mpg;.f4v;.flv")
            If anm = "" Then
                anm = ResolveMediaPath(AppState.aqf & "\MEDIA\IMAGES\", "no dmd", "no dmd", ".jpg;.apng;.png")
            End If

            anp = ResolveMediaPath(AppState.aqf & "\MEDIA\VIDEOS\", "no topper", "no topper", ".mp4;.m4v;.avi;.mpeg;.mpg;.f4v;.flv")
            If anp = "" Then
                anp = ResolveMediaPath(AppState.aqf & "\MEDIA\IMAGES\", "no topper", "no topper", ".jpg;.apng;.png")
            End If

            anq = ResolveMediaPath(AppState.aqf & "\MEDIA\IMAGES\", "no apron", "no apron", ".jpg;.apng;.png;.swf")
            ano = ResolveMediaPath(AppState.aqf & "\MEDIA\VIDEOS\", "no back glass", "no back glass", ".mp4;.m4v;.avi;.mpeg;.mpg;.f4v;.flv")

            If ano = "" Then
                ano = ResolveMediaPath(AppState.aqf & "\MEDIA\IMAGES\", "no back glass", "no back glass", ".jpg;.apng;.png")
            End If

            Dim encr As String

            encr = RegistryAccess.a(RegistryAccess2.RegistryRoots.a, "Software\PinballX", "pass", "").ToString

            ' A stored pass value without the "|||EE" marker is enciphered, marked and written
            ' back. Because the marker is then present, this happens only once per stored value.
            If encr <> "" Then
                If InStr(encr, "|||EE") <= 0 Then
                    Dim tt As New PasswordCipher
                    tt.a(1)
                    encr = tt.a(encr, "<cipher-key>") & "|||EE"
                    RegistryAccess.a(RegistryAccess2.RegistryRoots.a, "Software\PinballX", "pass", encr, True)
                End If
            End If

            ' alz becomes 4 when login is disabled or no user or password is stored. Otherwise alu
            ' is filled and alz becomes 1, unless it already holds 2.
            If IsSettingOn(SettingStore.a("Login", "Enabled", "True")) Then
                If RegistryAccess.a(RegistryAccess2.RegistryRoots.a, "Software\PinballX", "U", "").ToString <> "" And encr <> "" Then
                    alu = New MediaPlayer().a
                    If alz <> 2 Then alz = 1
                Else
                    alz = 4
                End If
            Else
                alz = 4
            End If

            dp()

            Input.e.c = AppState.aqf & "\Config\PinballX.Ini"

            ' In full-screen mode, per the log lines, the cursor and then the taskbar are hidden.
            ' This uses the stored Windowed setting, not DisplaySettings.i.
            If SettingStore.a("Display", "Windowed", True) = False Then

                If silent = False Then WriteLog("Hiding Cursor")
                dj(False)
                If silent = False Then WriteLog("Hiding Taskbar")
                AppState.j(False)

            End If
        End If

        If ajo Then
            forceWindowed = True
        End If

        forceWindowed = True

        ' With an emulator ROM folder, AppState.arx holds the rectangle given to the emulator's
        ' DMD. t1 and t2 add up every display's width and height plus 1 each. Two 1920×1080
        ' displays give 3842 and 2162, a point past all screens.
        If AppState.aqg <> "" Then
            Dim t1 As Integer = 0
            Dim t2 As Integer = 0

            forceWindowed = True

            For screenIndex As Integer = 0 To UBound(DisplayInfo.a)
                t1 += DisplayInfo.a(screenIndex).a.Width + 1
                t2 += DisplayInfo.a(screenIndex).a.Height + 1
            Next

            If My.Forms.DmdForm.Visible Then

                AppState.arx.X = My.Forms.DmdForm.Left
                AppState.arx.Y = My.Forms.DmdForm.Top
                AppState.arx.Width = My.Forms.DmdForm.Width
                AppState.arx.Height = My.Forms.DmdForm.Height
                ' DontStretch keeps a 128:32 (4:1) shape centered vertically in the DMD form. For
                ' example, width 512 gives height 128, and in a 300-high form at Top 0 the
                ' rectangle's Y is 150−64 = 86.
                If My.Forms.DmdForm.DontStretch Then
                    AppState.arx.Height = Convert.ToInt32(32 * (AppState.arx.Width / 128))
                    AppState.arx.Y = Convert.ToInt32((My.Forms.DmdForm.Height / 2) - (AppState.arx.Height / 2)) + My.Forms.DmdForm.Top
                End If
                ' A hidden emulator DMD, or one with no visible DMD form, gets a 128×32 rectangle
                ' at (t1, t2), beyond every display, and ary records that it was placed
                ' off-screen.
                If alp Then
                    AppState.arx.X = t1
                    AppState.arx.Y = t2
                    AppState.arx.Width = 128
                    AppState.arx.Height = 32
                    AppState.ary = True
                End If

            Else
                AppState.arx.X = t1
                AppState.arx.Y = t2
                AppState.arx.Width = 128
                AppState.arx.Height = 32
                AppState.ary = True
            End If
        End If

        If firstRun Then
            ahp = IsSettingOn(SettingStore.a("Display", "ShowDateAndTime", "False"))

            StreamQuality = SettingStore.a("Login", "StreamQuality", 0)

            ajt.Clear()

            ' Collects startup audio for the screensaver; only .wav, .ogg, .mp3, .aif and .aiff
            ' files are added, compared case-insensitively.
            If Directory.Exists(AppState.aqf & "\Media\screensaver audio\Start") Then
                files = Directory.GetFiles(AppState.aqf & "\Media\screensaver audio\Start")
                For Each audioFile As String In files
                    ext = LCase(Replace(System.IO.Path.GetExtension(audioFile), ".", ""))
                    If ext = "wav" Or ext = "ogg" Or ext = "mp3" Or ext = "aif" Or ext = "aiff" Then
                        ajt.Add(audioFile)
                    End If
                Next
            End If

            ' GpuNames starts with 31 slots. Adapters are de-duplicated by DeviceId using a ";id;"
            ' string, so one GPU listed once per output is named once. The ReDim afterwards trims
            ' the array to the slots filled, and with no adapters it ends up empty, so the GPU log
            ' loop writes nothing.
            HardwareInfo.GpuNames = New String(30) {}
            Dim gpuIndex As Integer = -1

            Try
                WriteLog("Getting GPU and CPU Information")
                Dim dx As New Direct3D
                Dim adapterIds As String = ""
                If IsNothing(dx.Adapters) = False Then
                    For Each adapter As AdapterInformation In dx.Adapters
                        Try
                            If InStr(adapterIds, ";" & adapter.Details.DeviceId.ToString & ";") <= 0 Then
                                adapterIds = adapterIds & ";" & adapter.Details.DeviceId.ToString & ";"
                                gpuIndex += 1
                                HardwareInfo.GpuNames(gpuIndex) = adapter.Details.Description
                            End If
                        Catch

                        End Try
                    Next
                End If
            Catch

            End Try

            ReDim Preserve HardwareInfo.GpuNames(gpuIndex)

            HardwareInfo.DisplayCount = UBound(DisplayInfo.a) + 1

            HardwareInfo.CpuName = ff()
            If HardwareInfo.CpuName <> "" Then
                If silent = False Then WriteLog("CPU: " & HardwareInfo.CpuName)

                ' Word forms are picked by count: 1 gives "1 core" or "1 thread", while 4 gives "4
                ' cores".
                Dim coresText As String = AppState.aqo.ToString & " cores"

                If AppState.aqo = 1 Then coresText = "1 core"
                Dim threadsText As String = AppState.aqn.ToString & " threads"
                If AppState.aqn = 1 Then threadsText = "1 thread"
                If silent = False Then WriteLog(coresText & ", " & threadsText)
            End If


            For gpuNumber As Integer = 0 To UBound(HardwareInfo.GpuNames)
                If silent = False Then WriteLog("GPU " & (gpuNumber + 1).ToString & ": " & HardwareInfo.GpuNames(gpuNumber))
            Next

            If HardwareInfo.DisplayCount > 0 Then
                If silent = False Then WriteLog("Displays: " & HardwareInfo.DisplayCount.ToString)
            End If

            ' Dividing by 1024 twice turns bytes into megabytes. For example, 17179869184 becomes
            ' 16384.
            HardwareInfo.MemorySize = Convert.ToInt32(StringHelper.o() / 1024 / 1024)

            ReDim kj(2)

            For i As Integer = 0 To UBound(kj)
                kj(i) = Nothing
            Next

            amk = IsSettingOn(SettingStore.a("AutoExit", "Enabled", "False"))
            aml = SettingStore.a("AutoExit", "Minutes", 10)

            akr = IsSettingOn(SettingStore.a("Interface", "OneClickLaunch", "False"))
            ajy = IsSettingOn(SettingStore.a("ExitScreen", "ConfirmExitGameTimer ", "False"))
            akl = IsSettingOn(SettingStore.a("Interface", "EnableDefaultFilters", "True"))
            amn = IsSettingOn(SettingStore.a("Audio", "PlaySoundInVideos", "True"))
            amr = IsSettingOn(SettingStore.a("Interface", "EnableAdditionalDetail", "True"))
            amp = IsSettingOn(SettingStore.a("Interface", "ShowSystem", "True"))
            amq = IsSettingOn(SettingStore.a("Interface", "ShowRatings", "True"))

            screensaverEnabled = IsSettingOn(SettingStore.a("AttractMode", "Enabled", "True"))
            aih = IsSettingOn(SettingStore.a("AttractMode", "EnableAttractModeHighScores", "True"))
            muteMusicInScreensaver = IsSettingOn(SettingStore.a("AttractMode", "MuteAudio", "False"))
            screensaverDelay = SettingStore.a("AttractMode", "Timer", 1.0)
            jumpInterval = SettingStore.a("AttractMode", "ShowFor", 15.0)
            aoo = de(SettingStore.a("Display", "MenuColor", ""), Color.Orange)
            aov = de(SettingStore.a("Display", "FilterTextColor", ""), Color.White)
            aot = de(SettingStore.a("Display", "InfoTextColor", ""), Color.White)
            aor = de(SettingStore.a("Display", "WheelTextColor", ""), Color.White)

            aou = de(SettingStore.a("Display", "InfoTextOutlineColor", ""), Color.Black)
            aow = de(SettingStore.a("Display", "FilterTextOutlineColor", ""), Color.Black)
            aos = de(SettingStore.a("Display", "WheelTextOutlineColor", ""), Color.Black)

            aop = de(SettingStore.a("Display", "GunColor", ""), Color.Red)
            aoq = de(SettingStore.a("Display", "GunColorFire", ""), Color.White)

            ' Brightness outside 50 to 255 is replaced by 210. For example, 300 or 20 becomes 210,
            ' and 50 is kept.
            aox = SettingStore.a("Display", "PlayFieldBrightness", 210)
            If aox < 50 Or aox > 255 Then aox = 210

            Dim fontFiles() As String

            ' Fonts are tried in shuffled order. The collection is created once, and the first
            ' .ttf that AddFontFile accepts ends the loop and sets aok. If no file loads, aok is
            ' not set here.
            fontFiles = Directory.GetFiles(AppState.aqf & "\MEDIA\FONT", "*.ttf")
            fontFiles = Shuffle(fontFiles)

            For Each fontFile As String In fontFiles

                If IsNothing(iq) Then
                    If silent = False Then WriteLog("Loading Font")
                    iq = New System.Drawing.Text.PrivateFontCollection()
                End If

                Try
                    iq.AddFontFile(fontFile)
                    aok = True
                    Exit For
                Catch

                End Try


            Next

            Dim logoIndex As Integer = -1


            ' amv starts with one slot per file in the folder, holding full paths. The three
            ' passes below overwrite slots from index 0 with parsed names, and the ReDim after
            ' them trims the array to the slots used.
            Dim logoFiles() As String = Directory.GetFiles(AppState.aqf & "\MEDIA\Company Logos")
            ReDim amv(UBound(logoFiles))

            For i As Integer = 0 To UBound(amv)
                amv(i).a = logoFiles(i)
            Next

            Dim logoKeys As String = ""

            ' The gif pass comes first. logoKeys holds "||name||" for every name already taken, so
            ' a gif has priority over an apng or png with the same base name in the later passes.
            For i As Integer = 0 To UBound(logoFiles)
                If LCase(Replace(System.IO.Path.GetExtension(logoFiles(i)), ".", "")) = "gif" Then
                    If InStr(logoKeys, "||" & Path.GetFileNameWithoutExtension(LCase(logoFiles(i))) & "||") <= 0 Then
                        logoKeys = logoKeys & "||" & Path.GetFileNameWithoutExtension(LCase(logoFiles(i))) & "||"
                        logoIndex += 1
                        amv(logoIndex).a = LCase(Path.GetFileNameWithoutExtension(logoFiles(i)))
                        amv(logoIndex).e = LCase(Path.GetFileName(logoFiles(i)))
                        amv(logoIndex).c = 0
                        amv(logoIndex).d = 9999999
                        Dim strippedName As String, logoName As String = amv(logoIndex).a

                        strippedName = Replace(amv(logoIndex).a, " ", "")

                        Dim openPos As Integer, closePos As Integer

                        ' b is the lower-cased text before "(" when a ")" follows it. "(" as the
                        ' first character does not count, because InStr must be greater than 1.
                        If InStr(logoName, "(") > 1 And InStr(logoName, ")") > InStr(logoName, "(") Then
                            openPos = InStr(logoName, "(")
                            amv(logoIndex).b = LCase(Trim(Mid(logoName, 1, openPos - 1)))
                        End If
                        ' The year range is read from the name with spaces removed, so "williams (
                        ' 1985 - 1999 )" still gives c=1985 and d=1999. A single year such as
                        ' "(1977)" sets both c and d to 1977. Anything else keeps c=0 and
                        ' d=9999999. amw is set once any year parses.
                        If InStr(strippedName, "(") > 1 And InStr(strippedName, ")") > InStr(strippedName, "(") Then
                            openPos = InStr(strippedName, "(")
                            closePos = InStr(strippedName, ")")
                            Dim yearText As String
                            openPos += 1
                            yearText = Mid(strippedName, openPos, closePos - openPos)
                            If InStr(yearText, "-") > 0 Then
                                Dim years() As String = Split(yearText, "-")
                                If UBound(years) = 1 Then
                                    If Len(years(0)) = 4 AndAlso IsNumeric(years(0)) = True Then
                                        Try
                                            amv(logoIndex).c = Integer.Parse(years(0))
                                            amw = True
                                        Catch

                                        End Try
                                    End If

                                    If Len(years(1)) = 4 AndAlso IsNumeric(years(1)) = True Then
                                        Try
                                            amv(logoIndex).d = Integer.Parse(years(1))
                                            amw = True
                                        Catch

                                        End Try
                                    End If

                                End If
                            Else
                                If Len(yearText) = 4 AndAlso IsNumeric(yearText) = True Then
                                    Try
                                        amv(logoIndex).c = Integer.Parse(yearText)
                                        amv(logoIndex).d = Integer.Parse(yearText)
                                        amw = True
                                    Catch

                                    End Try
                                End If
                            End If
                        End If
                        ' A pass stops when logoIndex reaches 1800. The next pass still continues
                        ' from that index.
                        If logoIndex >= 1800 Then
                            Exit For
                        End If

                    End If
                End If
            Next

            ' The apng pass uses the same naming and year parsing as the gif pass. Names already
            ' taken by a gif are skipped.
            For i As Integer = 0 To UBound(logoFiles)
                If LCase(Replace(System.IO.Path.GetExtension(logoFiles(i)), ".", "")) = "apng" Then
                    If InStr(logoKeys, "||" & Path.GetFileNameWithoutExtension(LCase(logoFiles(i))) & "||") <= 0 Then
                        logoKeys = logoKeys & "||" & Path.GetFileNameWithoutExtension(LCase(logoFiles(i))) & "||"
                        logoIndex += 1
                        amv(logoIndex).a = LCase(Path.GetFileNameWithoutExtension(logoFiles(i)))
                        amv(logoIndex).e = LCase(Path.GetFileName(logoFiles(i)))
                        amv(logoIndex).c = 0
                        amv(logoIndex).d = 9999999
                        Dim strippedName As String, logoName As String = amv(logoIndex).a

                        strippedName = Replace(amv(logoIndex).a, " ", "")

                        Dim openPos As Integer, closePos As Integer

                        If InStr(logoName, "(") > 1 And InStr(logoName, ")") > InStr(logoName, "(") Then
                            openPos = InStr(logoName, "(")
                            amv(logoIndex).b = LCase(Trim(Mid(logoName, 1, openPos - 1)))
                        End If
                        If InStr(strippedName, "(") > 1 And InStr(strippedName, ")") > InStr(strippedName, "(") Then
                            openPos = InStr(strippedName, "(")
                            closePos = InStr(strippedName, ")")
                            Dim yearText As String
                            openPos += 1
                            yearText = Mid(strippedName, openPos, closePos - openPos)
                            If InStr(yearText, "-") > 0 Then
                                Dim years() As String = Split(yearText, "-")
                                If UBound(years) = 1 Then
                                    If Len(years(0)) = 4 AndAlso IsNumeric(years(0)) = True Then
                                        Try
                                            amv(logoIndex).c = Integer.Parse(years(0))
                                            amw = True
                                        Catch

                                        End Try
                                    End If

                                    If Len(years(1)) = 4 AndAlso IsNumeric(years(1)) = True Then
                                        Try
                                            amv(logoIndex).d = Integer.Parse(years(1))
                                            amw = True
                                        Catch

                                        End Try
                                    End If

                                End If
                            Else
                                If Len(yearText) = 4 AndAlso IsNumeric(yearText) = True Then
                                    Try
                                        amv(logoIndex).c = Integer.Parse(yearText)
                                        amv(logoIndex).d = Integer.Parse(yearText)
                                        amw = True
                                    Catch

                                    End Try
                                End If
                            End If
                        End If
                        If logoIndex >= 1800 Then
                            Exit For
                        End If

                    End If
                End If
            Next

            ' The png pass comes last, so a png is used only when neither a gif nor an apng with
            ' that base name exists.
            For i As Integer = 0 To UBound(logoFiles)
                If LCase(Replace(System.IO.Path.GetExtension(logoFiles(i)), ".", "")) = "png" Then
                    If InStr(logoKeys, "||" & Path.GetFileNameWithoutExtension(LCase(logoFiles(i))) & "||") <= 0 Then
                        logoKeys = logoKeys & "||" & Path.GetFileNameWithoutExtension(LCase(logoFiles(i))) & "||"
                        logoIndex += 1
                        amv(logoIndex).a = LCase(Path.GetFileNameWithoutExtension(logoFiles(i)))
                        amv(logoIndex).e = LCase(Path.GetFileName(logoFiles(i)))
                        amv(logoIndex).c = 0
                        amv(logoIndex).d = 9999999
                        Dim strippedName As String, logoName As String = amv(logoIndex).a

                        strippedName = Replace(amv(logoIndex).a, " ", "")

                        Dim openPos As Integer, closePos As Integer

                        If InStr(logoName, "(") > 1 And InStr(logoName, ")") > InStr(logoName, "(") Then
                            openPos = InStr(logoName, "(")
                            amv(logoIndex).b = LCase(Trim(Mid(logoName, 1, openPos - 1)))
                        End If
                        If InStr(strippedName, "(") > 1 And InStr(strippedName, ")") > InStr(strippedName, "(") Then
                            openPos = InStr(strippedName, "(")
                            closePos = InStr(strippedName, ")")
                            Dim yearText As String
                            openPos += 1
                            yearText = Mid(strippedName, openPos, closePos - openPos)
                            If InStr(yearText, "-") > 0 Then
                                Dim years() As String = Split(yearText, "-")
                                If UBound(years) = 1 Then
                                    If Len(years(0)) = 4 AndAlso IsNumeric(years(0)) = True Then
                                        Try
                                            amv(logoIndex).c = Integer.Parse(years(0))
                                            amw = True
                                        Catch

                                        End Try
                                    End If

                                    If Len(years(1)) = 4 AndAlso IsNumeric(years(1)) = True Then
                                        Try
                                            amv(logoIndex).d = Integer.Parse(years(1))
                                            amw = True
                                        Catch

                                        End Try
                                    End If

                                End If
                            Else
                                If Len(yearText) = 4 AndAlso IsNumeric(yearText) = True Then
                                    Try
                                        amv(logoIndex).c = Integer.Parse(yearText)
                                        amv(logoIndex).d = Integer.Parse(yearText)
                                        amw = True
                                    Catch

                                    End Try
                                End If
                            End If
                        End If
                        If logoIndex >= 1800 Then
                            Exit For
                        End If

                    End If
                End If
            Next

            ReDim Preserve amv(logoIndex)

            ' Turns off the WinForms check for calls to controls from threads other than their
            ' creator, for the whole process.
            Control.CheckForIllegalCrossThreadCalls = False
            ' la starts empty, then gets Line1 and Line2 when they are non-empty, then always the
            ' fixed name. With both lines empty, la has exactly one entry.
            ReDim la(-1)

            logoKeys = ""
            logoKeys = SettingStore.a("Text", "Line1", "")
            If logoKeys <> "" Then
                ReDim Preserve la(UBound(la) + 1)
                la(UBound(la)).a = logoKeys
            End If

            logoKeys = SettingStore.a("Text", "Line2", "")
            If logoKeys <> "" Then
                ReDim Preserve la(UBound(la) + 1)
                la(UBound(la)).a = logoKeys
            End If

            ReDim Preserve la(UBound(la) + 1)

            la(UBound(la)).a = "PinballX"

            anb = IsSettingOn(SettingStore.a("Display", "WheelAutoCrop", "True"))

            ReDim amz(UBound(ajq))
            ReDim jl(UBound(ajq))

            ana = SettingStore.a("Interface", "WheelOverlay", 0)

            ' Wheel overlay values other than 1, 2 or 3 become 0.
            If ana = 1 Or ana = 2 Or ana = 3 Then
            Else
                ana = 0
            End If

            Dim cacheSize As Long

            ' The cache signature is built from the crop flag and, for overlays 2 and 3, the total
            ' size of the logo PNGs. Convert.ToInt32(True) is 1, so crop on with overlay 2 and
            ' 50000 bytes of PNGs gives 1123 + 50000 = 51123.
            cacheSize = Convert.ToInt32(anb) * 1123

            If ana = 2 Or ana = 3 Then
                Dim logoPngs() As String

                logoPngs = Directory.GetFiles(AppState.aqf & "\MEDIA\Company Logos", "*.png")
                For Each logoPath As String In logoPngs
                    Dim info As New IO.FileInfo(logoPath)
                    cacheSize += info.Length
                Next
            End If

            ' A signature that differs from the stored one empties the akt folder and stores the
            ' new value, so cached wheel images are rebuilt under the changed settings. Each file
            ' delete that fails is skipped.
            If cacheSize <> SettingStore.a("Internal", "LastWheelCacheMatchSize", 0L) Then
                For Each cachedFile As String In System.IO.Directory.GetFiles(akt)
                    Try
                        File.Delete(cachedFile)
                    Catch

                    End Try
                Next
                SettingStore.bci("Internal", "LastWheelCacheMatchSize", cacheSize)
            End If
            PumpMessages()

            If silent = False Then WriteLog("Load Game List")
            AddSimpleEntry("", "", "")

            ' Waits until at least one second has passed since startTick. If TickCount wraps below
            ' startTick, the wait ends at once.
            While Environment.TickCount - startTick < 1000
                If Environment.TickCount < startTick Then Exit While
                Thread.Sleep(15)
            End While


            If Not DisplaySettings.i Then Me.TopMost = True
            PumpMessages()

        End If

        If firstRun = False Then
            ' Media is matched again only on a re-initialization in which desktop mode differs
            ' from the previous call. nx keeps the current value for the next comparison.
            If nx <> anz Then
                MatchMediaFiles(True)
            End If
        End If

        nx = anz

        ' Waits up to 3000 ms for the gj thread. On timeout, alg is set, the thread is
        ' interrupted, and alc is disposed and dropped.
        If IsNothing(xdmdThread) = False And alg = False Then
            Do While xdmdThread.IsAlive
                If Environment.TickCount - xdmdStartTick > 3000 Then
                    'XDMD not loaded, try again when an X table is loaded
                    alg = True
                    WriteLog("XDMD timeout - disabling")
                    Try
                        xdmdThread.Interrupt()
                    Catch
                    End Try
                    Try
                        alc.Dispose()
                    Catch

                    End Try
                    Try
                        alc = Nothing
                    Catch

                    End Try
                    alg = True
                    Exit Do
                End If
                Thread.Sleep(3)
            Loop
        End If

        Dim realDmdReady As Boolean = False
        ' realDmdReady is True only when nc has already finished; nc is then released.
        If IsNothing(nc) = False Then
            If nc.IsAlive = False Then
                nc = Nothing
                realDmdReady = True
            End If
        End If

        ' In silent mode, the real-DMD lines are logged only when nc has just finished.
        If IsRealDMDEnabled() And (Not silent OrElse realDmdReady) Then
            WriteLog("Real DMD Initialized")
            WriteLog("Device: " & alc.RealDMDDeviceInUse)
        End If

        If IsRealDMDEnabled() And firstRun Then
            ' Which placeholder is used for the real DMD depends on the color flag ala read on the
            ' first call. Videos are tried first, then images.
            If ala Then
                ann = ResolveMediaPath(AppState.aqf & "\MEDIA\VIDEOS\", "no real dmd color", "no real dmd color", ".mp4;.m4v;.avi;.mpeg;.mpg;.f4v;.flv")
                If ann = "" Then
                    ann = ResolveMediaPath(AppState.aqf & "\MEDIA\IMAGES\", "no real dmd color", "no real dmd color", ".jpg;.apng;.png")
                End If
            Else
                ann = ResolveMediaPath(AppState.aqf & "\MEDIA\VIDEOS\", "no real dmd", "no real dmd", ".mp4;.m4v;.avi;.mpeg;.mpg;.f4v;.flv")
                If ann = "" Then
                    ann = ResolveMediaPath(AppState.aqf & "\MEDIA\IMAGES\", "no real dmd", "no real dmd", ".jpg;.apng;.png")
                End If
            End If
        End If

        If DisplaySettings.i = False Then
            dj(False)
        End If

        ' The startup image is only needed until this point. It is disposed, and the form goes
        ' back to black and is repainted.
        If firstRun Then
            If IsNothing(BackgroundImage) = False Then
                BackgroundImage.Dispose()
                BackgroundImage = Nothing
            End If
            BackColor = Color.Black
            Invalidate()
            PumpMessages()
        End If

        If firstRun Then
            ' agx remembers the AutoConfigure choice made on the first call, so later calls write
            ' the defaults again without reading the setting.
            If IsSettingOn(SettingStore.a("VisualPinball", "AutoConfigure", "False")) Then
                WriteLog("Auto configure Visual Pinball")
                agx = True
                WriteDefaultSettings()
            Else
                agx = False
            End If
        Else
            If agx Then
                WriteDefaultSettings()
            End If
        End If


        If DisplaySettings.i Then
            ' The windowed main context uses monitor g and the computed a×b size.
            jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, True, Not nojit, False, DisplaySettings.g, 0)
        Else
            ' Full-screen windowed mode is chosen if any of these is set: the argument, the
            ' FullScreenWindowedNew setting, ako from an earlier failure, AppState.aqr, or gt().
            ' akm and aks mirror the choice, and akn records when it was made.
            windowedFullScreen = forceWindowed
            If IsSettingOn(SettingStore.a("Display", "FullScreenWindowedNew", "False")) Then windowedFullScreen = True
            If ako Then windowedFullScreen = True
            If AppState.aqr Then windowedFullScreen = True
            If gt() Then windowedFullScreen = True

            akm = windowedFullScreen
            akn = Environment.TickCount
            aks = windowedFullScreen
            Try
                Try
                    If windowedFullScreen Then
                        If silent = False And firstRun Then WriteLog("Main display running full screen windowed.")
                    End If
                    Try
                        If windowedFullScreen Then
                            ' In full-screen windowed mode the context gets monitor g. In
                            ' exclusive mode the seventh argument is 0, and aib records that the
                            ' exclusive context was created.
                            jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, DisplaySettings.g, 0)
                        Else
                            jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, 0, 0)
                            aib = True
                        End If
                    Catch ex As Exception
                        ' A failed full-screen windowed context goes straight to the monitor
                        ' fallback below. A failed exclusive context is rethrown on the first call
                        ' or when ahw is clear; otherwise the method calls itself as a later,
                        ' non-silent run and returns.
                        If windowedFullScreen Then
                            Throw ex
                        Else
                            If firstRun Then Throw ex
                            If ahw = False Then Throw ex
                            InitializeDisplay(False, False, skipGunCheck, keepOption, False, True, False)
                            Exit Sub
                        End If
                    End Try
                Catch ex As Exception
                    ' On a later run, a failed exclusive context is rethrown to the outer handler.
                    ' Otherwise the context is retried on another monitor: 1 goes to 0, 0 goes to
                    ' 1, a middle index moves up one, with one more step if that fails, and the
                    ' last index wraps to 0. For example, with three displays, g=2 goes to 0.
                    If silent = False Then WriteLog(ex.Message)
                    If firstRun = False And windowedFullScreen = False Then Throw ex

                    If DisplaySettings.g = 1 Then
                        DisplaySettings.g = 0
                        jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, DisplaySettings.g, 0)
                    Else
                        If DisplaySettings.g = 0 Then
                            DisplaySettings.g = 1
                            jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, DisplaySettings.g, 0)
                        Else
                            If DisplaySettings.g < UBound(DisplayInfo.a) Then
                                DisplaySettings.g += 1

                                Try
                                    jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, DisplaySettings.g, 0)
                                Catch

                                    If DisplaySettings.g + 1 < UBound(DisplayInfo.a) Then
                                        DisplaySettings.g += 1
                                        jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, DisplaySettings.g, 0)
                                    End If
                                End Try

                            Else
                                DisplaySettings.g = 0
                                jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, DisplaySettings.g, 0)
                            End If
                        End If
                    End If
                End Try
            Catch ex As Exception
                ' Last resort: if exclusive mode failed, the same monitor ladder is run in
                ' full-screen windowed mode. ako is set only when not silent, which makes later
                ' calls choose windowed mode at once. A failure that was already in windowed mode
                ' is rethrown.
                If windowedFullScreen = False Then
                    windowedFullScreen = True
                    akm = windowedFullScreen
                    aks = windowedFullScreen
                    If silent = False Then
                        WriteLog("Exeption intializing display. Trying full screen windowed.")
                        ako = True
                    End If
                    akn = Environment.TickCount
                    Try

                        jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, DisplaySettings.g, 0)
                    Catch

                        If DisplaySettings.g = 1 Then
                            DisplaySettings.g = 0
                            jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, DisplaySettings.g, 0)
                        Else
                            If DisplaySettings.g = 0 Then
                                DisplaySettings.g = 1
                                jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, DisplaySettings.g, 0)
                            Else
                                If DisplaySettings.g < UBound(DisplayInfo.a) Then
                                    DisplaySettings.g += 1

                                    Try
                                        jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, DisplaySettings.g, 0)
                                    Catch

                                        If DisplaySettings.g + 1 < UBound(DisplayInfo.a) Then
                                            DisplaySettings.g += 1
                                            jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, DisplaySettings.g, 0)
                                        End If

                                    End Try

                                Else
                                    DisplaySettings.g = 0
                                    jk = New RenderContext(Me, DisplaySettings.a, DisplaySettings.b, windowedFullScreen, Not nojit, False, DisplaySettings.g, 0)
                                End If
                            End If
                        End If
                    End Try
                Else
                    Throw ex
                End If
            End Try

        End If

        ' Refresh rates below 49 become 60. For example, 30 becomes 60, while 50 is kept.
        AppState.arg = jk.o()


        If AppState.arg < 49 Then
            AppState.arg = 60
        End If
        PumpMessages()

        If keepSplash = False Then
            If My.Forms.MediaSplash.Visible Then
                My.Forms.MediaSplash.Visible = False
                PumpMessages()
            End If
        End If

        ' c and d hold the a×b size from the previous call; d=0 means none has been recorded yet.
        ' When a full-screen size changes, for example 1920×1080 to 2560×1440, ll and lp are reset
        ' and FindMatchingEntry runs again.
        If DisplaySettings.d > 0 And (DisplaySettings.d <> DisplaySettings.b Or DisplaySettings.c <> DisplaySettings.a) Then
            If DisplaySettings.i = False Then
                ll = 0
                lp = 0
                FindMatchingEntry()
            End If
        End If
        DisplaySettings.d = DisplaySettings.b
        DisplaySettings.c = DisplaySettings.a

        If DisplaySettings.i = False Then
            dj(False)
        End If



        ' The final geometry and monitor choices are copied into Input.e. Width and height are the
        ' logical e and f, so they are already swapped for 90 and 270.
        Input.e.j = DisplaySettings.e
        Input.e.k = DisplaySettings.f
        Input.e.l = DisplaySettings.h
        Input.e.m = DisplaySettings.i
        Input.e.n = DisplaySettings.g
        Input.e.o = AppState.ars
        Input.e.p = AppState.art
        Input.e.ae = AppState.aru

        ' h is already limited to 0, 90 or 270, so the main context gets one of those three
        ' rotations.
        Select Case DisplaySettings.h
            Case 90
                jk.ae(90)
            Case 270
                jk.ae(270)
            Case Else
                jk.ae(0)
        End Select

        If firstRun Then
            If Not silent Then
                WriteLog("Loading Surfaces")
            End If
        End If
        bl()
        If firstRun Then
            If Not silent Then
                WriteLog("Finished Loading Surfaces")
            End If
        End If

        bn("")


        ls = ""
        agu = False

        ' In desktop mode, wheel types 0 and 2 set agu. Otherwise the condition reduces to h=0 and
        ' k=False, which allows types 0 and 2; rotated or portrait screens only accept type 2.
        If anz Then
            If SettingStore.a("Display", "WheelType", 0) = 0 Then agu = True
            If SettingStore.a("Display", "WheelType", 0) = 2 Then agu = True
        Else

            If (DisplaySettings.h <> 0 Or DisplaySettings.k = False) And DisplaySettings.h = 0 Then
                If SettingStore.a("Display", "WheelType", 0) = 0 Then agu = True
                If SettingStore.a("Display", "WheelType", 0) = 2 Then agu = True
            Else
                If SettingStore.a("Display", "WheelType", 0) = 2 Then agu = True
            End If
        End If

        If firstRun Then
            aju = Nothing

            ' aju is stamped with the current time only when a .lnk shortcut with that name is in
            ' the user's Startup folder and af() is within 8 minutes of Now.
            If dr(Environment.GetFolderPath(Environment.SpecialFolder.Startup) & "\PinballX.lnk") Then
                If System.Math.Abs(DateDiff(DateInterval.Minute, Now, AppState.af())) <= 8 Then
                    aju = Now
                End If
            End If
        End If
        Me.Activate()


        dm()
        Dim refreshRate As Double

        ' The context's rate is the default. It is replaced whenever hb reports a nonzero
        ' numerator, using dh of numerator divided by denominator, where 60000/1001 is about 59.94
        ' before dh.
        Try
            refreshRate = jk.o()
        Catch

        End Try

        Dim refreshNumerator As UInteger = hb(Me.Handle).b.a
        Dim refreshDenominator As UInteger = hb(Me.Handle).b.b
        If refreshNumerator > 0 Then
            refreshRate = Convert.ToSingle(dh(refreshNumerator / refreshDenominator))
        End If


        ahi = refreshRate
        ' ahi is rounded to exactly 60 when Convert.ToInt32 gives 60, as for 59.94 or 60.4. ahh
        ' keeps the unrounded rate.
        If Convert.ToInt32(ahi) = 60 Then
            ahi = 60
        End If
        ahh = refreshRate

        ' Full-screen windowed mode on a single display: every enabled companion form on monitor 0
        ' gets jk.aa() through its context's ae, the main form drops TopMost, and the companion
        ' form is passed to AppState.ao and activated.
        If DisplaySettings.i = False And windowedFullScreen Then
            If UBound(DisplayInfo.a) = 0 And DisplaySettings.g = 0 Then
                If AppState.ars = DisplaySettings.g And backglassEnabled Then
                    If My.Forms.BackGlassForm.Created Then
                        If My.Forms.BackGlassForm.Visible Then

                            My.Forms.BackGlassForm.renderSurface.ae(jk.aa())


                            If Me.TopMost Then Me.TopMost = False
                            AppState.ao(My.Forms.BackGlassForm.Handle)
                            PumpMessages()
                            My.Forms.BackGlassForm.Activate()
                            PumpMessages()
                        End If
                    End If
                End If


                If AppState.art = DisplaySettings.g And agy Then
                    If My.Forms.DmdForm.Created Then
                        If My.Forms.DmdForm.Visible Then

                            My.Forms.DmdForm.DisplayFX.ae(jk.aa())

                            If Me.TopMost Then Me.TopMost = False
                            AppState.ao(My.Forms.DmdForm.Handle)
                            PumpMessages()
                            My.Forms.DmdForm.Activate()
                            PumpMessages()
                        End If
                    End If
                End If

                If AppState.aru = DisplaySettings.g And topperEnabled Then
                    If My.Forms.TopperForm.Created Then
                        If My.Forms.TopperForm.Visible Then

                            My.Forms.TopperForm.m_game.ae(jk.aa())

                            If Me.TopMost Then Me.TopMost = False
                            AppState.ao(My.Forms.TopperForm.Handle)
                            PumpMessages()
                            My.Forms.TopperForm.Activate()
                            PumpMessages()
                        End If
                    End If
                End If

            End If

            ' An apron on the main monitor is raised in the same way whatever the number of
            ' displays, but its context does not receive jk.aa().
            If AppState.arv = DisplaySettings.g And apronEnabled Then
                If Me.TopMost Then Me.TopMost = False
                AppState.ao(My.Forms.ApronForm.Handle)
                PumpMessages()
                My.Forms.ApronForm.Activate()
                PumpMessages()
            End If
        End If

    End Sub

End Class
