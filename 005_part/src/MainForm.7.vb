' Runs one frame of the front-end's main loop on the form. It first decides whether this frame
' renders at all, weighing quit requests, a minimized or unfocused window, a lost graphics device
' and frame lag. It then polls input and the volume keys and advances a state machine held in
' gameState, which draws the list, ticker, overlays, startup video, exit countdown and launch
' transitions, before handling screensaver idling and presenting. Nearly all state lives in
' MainForm fields such as gameState, renderFrame, lowActivity, activeCommand, menuFade,
' overlayAlpha and the renderer's zoom and opacity, so each call continues from what the previous
' call left. Many transitions span calls: one state assigns the next gameState and the following
' call acts on it, while several branches end the frame early with Exit Sub and skip both the
' final Present and FinishFrame.
Imports System.Environment
Imports System.Threading
Imports DirectShowLib

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Performs a single pass. The order matters: early exits for closing, device loss and skipped
    ''' frames happen before input polling, so a frame that does not render also does not read input
    ''' or advance gameState.
    ''' </summary>
    Private Sub RunGameLoop()

        ' Every call starts by assuming low activity. Only the branches further down (recent input
        ' delay, a young attract clip, recent user input) clear lowActivity again, and only for
        ' that call.
        lowActivity = True
        activityChecked = True

        ' For 20 seconds after inputDelayStart, a fullscreen session is kept active. Math.Abs
        ' makes a start time that lies in the future count the same as one in the past. Once 20
        ' whole seconds have passed, the field is reset to Nothing so this check stops running.
        If inputDelayStart <> Nothing Then
            If Math.Abs(DateDiff(DateInterval.Second, inputDelayStart, Now)) < 20 Then
                If DisplaySettings.Windowed = False Then
                    lowActivity = False
                End If
            Else
                inputDelayStart = Nothing
            End If
        End If

        ' Quit and shutdown requests both follow the same one-way closing path. isClosing makes
        ' the path run once: later calls made while the form is still closing return straight
        ' away. Failures in CleanUp and Close are swallowed so the exit fade and close are still
        ' attempted.
        If AppState.QuitRequested = True Or AppState.ShutdownRequested = True Then
            If isClosing = True Then Exit Sub
            selectedIndex = 0
            Dim store As New SettingsStore
            PumpMessages()
            Try
                CleanUp()
            Catch
            End Try
            isClosing = True
            PlayExitImageFade()
            Try
                Close()
            Catch
            End Try
            Exit Sub
        End If

        ' An "exitgame" command survives only while gameState is 25 or 26. In any other state it
        ' is turned into "ignore" and the command queue is emptied, so a stray exit request cannot
        ' act in the wrong state.
        If gameState <> 25 Then
            If gameState <> 26 Then
                If LCase(activeCommand.Action) = "exitgame" Then
                    activeCommand.Action = "ignore"
                    QueueClear()
                End If
            End If
        End If

        ' Records whether a fullscreen session is currently minimized; it is refreshed on every
        ' call.
        If DisplaySettings.Windowed = False And WindowState = FormWindowState.Minimized Then
            minimizedFullScreen = True
        Else
            minimizedFullScreen = False
        End If

        renderFrame = True
        ' A minimized window, or a windowed one without focus, sleeps 20 ms and skips rendering.
        ' Through the renderFrame check below, this also makes the whole frame exit early, which
        ' keeps the CPU idle in the background.
        If WindowState = FormWindowState.Minimized Or (Me.Focused = False And DisplaySettings.Windowed = True) Then
            Thread.Sleep(20)
            renderFrame = False
            lowActivity = True
            activityChecked = True
        End If

        '''''''''''''' REFRESH MEDIA ''''''''''
        Dim savedPath As String
        Dim savedFilter As String
        Dim savedName As String

        ' Rebuilds the media lists when another part of the form requests it. The current list
        ' path, filter and name are captured before the arrays are replaced. A blank entry and
        ' then the saved entry are re-added, so LoadMenu finds the same list again. listFilters
        ' gets 101 slots (indices 0 to 100). Errors from LoadMenu are ignored, and the flag is
        ' cleared first so a failing load is not retried on every frame.
        If refreshMedia = True Then
            refreshMedia = False
            Thread.Sleep(100)
            savedPath = currentListPath
            savedFilter = currentListFilter
            savedName = currentListName
            gameList = New GameEntry() {}
            playlistEntries = New PlaylistEntry() {}
            listFilters = New String(100) {}
            AddSimpleEntry("", "", "")
            AddSimpleEntry(savedPath, savedFilter, savedName)
            Try
                LoadMenu()
            Catch
            End Try
        End If

        ' Handles a lost graphics device. When the renderer reports it can be reset, the reset
        ' happens here, unless the window is minimized. Otherwise the first lost frame tears down
        ' the companion windows and device resources once, and every lost frame sleeps 200 ms
        ' without rendering.
        If renderFrame = True Then
            If renderer.IsDeviceLost() = True Then
                activityChecked = True
                lowActivity = True
                ' While minimized the reset is put off: music is suppressed and the frame is
                ' skipped, so the reset is retried on a later call once the window is restored.
                If renderer.IsDeviceReady() = True Then
                    If WindowState = FormWindowState.Minimized Then
                        suppressMusic = True
                        Thread.Sleep(100)
                        renderFrame = False
                    End If

                    If renderFrame = True Then
                        PumpMessages()
                        ' After the reset, a fullscreen setup (the Display/Windowed setting read
                        ' as False, defaulting to True when absent) hides the desktop and taskbar
                        ' again before RestoreDevice rebuilds resources. The frame then ends so
                        ' drawing starts from a clean device on the next call.
                        renderer.ResetDevice()
                        If SettingStore.ReadBoolean("Display", "Windowed", True) = False Then
                            ShowDesktop(False)
                            AppState.ShowTaskbar(False)
                        End If
                        RestoreDevice(True)
                        Thread.Sleep(50)
                        PumpMessages()
                        Exit Sub
                    End If
                Else
                    ' lostDeviceHandled makes this teardown happen once per loss. It is set True
                    ' below and cleared again only when a frame gets through to normal processing,
                    ' which re-arms the teardown for the next loss.
                    If lostDeviceHandled = False Then
                        ' Each companion form's worker is told to stop and is waited for before
                        ' the form is hidden, so no worker thread is still running while device
                        ' resources are released further down.
                        If Not My.Forms.DmdForm Is Nothing Then
                            My.Forms.DmdForm.ThreadStop = True
                            If Not My.Forms.DmdForm.ImageThread Is Nothing Then
                                ' Polls in 5 ms steps until the image thread has ended and
                                ' ThreadActive is false, re-setting the stop flag on each pass.
                                ' The UI thread does nothing else while it waits.
                                While My.Forms.DmdForm.ImageThread.IsAlive = True Or My.Forms.DmdForm.ThreadActive = True
                                    My.Forms.DmdForm.ThreadStop = True
                                    Thread.Sleep(5)
                                End While
                            End If
                            My.Forms.DmdForm.Visible = False
                        End If
                        If Not My.Forms.BackGlassForm Is Nothing Then
                            My.Forms.BackGlassForm.StopRequested = True
                            If Not My.Forms.BackGlassForm.worker Is Nothing Then
                                ' Same wait for the backglass worker: loops until the thread has
                                ' ended and threadBusy is false.
                                While My.Forms.BackGlassForm.worker.IsAlive = True Or My.Forms.BackGlassForm.threadBusy = True
                                    My.Forms.BackGlassForm.StopRequested = True
                                    Thread.Sleep(5)
                                End While
                            End If
                            My.Forms.BackGlassForm.Visible = False
                        End If
                        If Not My.Forms.TopperForm Is Nothing Then
                            My.Forms.TopperForm.m_workqueued = True
                            If Not My.Forms.TopperForm.m_workthread Is Nothing Then
                                ' Same wait for the topper worker, using m_workqueued as its stop
                                ' request and m_workbusy as its busy flag.
                                While My.Forms.TopperForm.m_workthread.IsAlive = True Or My.Forms.TopperForm.m_workbusy = True
                                    My.Forms.TopperForm.m_workqueued = True
                                    Thread.Sleep(5)
                                End While
                            End If
                            My.Forms.TopperForm.Visible = False
                        End If
                        suppressMusic = True
                        lostDeviceHandled = True
                        ' A fullscreen session gives the desktop and taskbar back while the device
                        ' is unusable; the reset branch above hides them again.
                        If DisplaySettings.Windowed = False Then
                            ShowDesktop(True)
                            AppState.ShowTaskbar(True)
                        End If
                        ReleaseDeviceResources()
                        ' The attract player and its id are dropped here, so the activity logic
                        ' further down treats the session as having no attract clip until a new
                        ' one is assigned.
                        If Not attractPlayer Is Nothing Then
                            attractPlayer.Stop(False)
                            attractPlayer = Nothing
                            attractPlayerId = Nothing
                        End If
                    End If
                End If
                ' Device still lost: throttles to about five checks per second and forces the
                ' frame to skip.
                Thread.Sleep(200)
                renderFrame = False
            End If
        End If

        ' A skipped frame always ends here. If a "playgame" command is pending, the window is
        ' restored and brought forward so the launch can go ahead on a later rendered frame.
        If renderFrame = False Then
            lowActivity = True
            activityChecked = True
            If LCase(activeCommand.Action) = "playgame" Then
                If WindowState = FormWindowState.Minimized Then
                    WindowState = FormWindowState.Normal
                    PumpMessages()
                End If
                AppState.ActivateWindow(Handle)
                PumpMessages()
            End If
            Exit Sub
        End If

        ' Refreshes the keep-awake request at most once per 50,000 ms of TickCount. If the call
        ' ever throws, keepAwakeEnabled is turned off for good, so the failing call is not
        ' repeated every 50 s.
        If keepAwakeEnabled = True Then
            If TickCount - lastKeepAwakeTick > 50000 Then
                lastKeepAwakeTick = TickCount
                Try
                    DisplayConstants.KeepDisplayAwake()
                Catch
                    keepAwakeEnabled = False
                End Try
            End If
        End If

        ' Decides whether this frame counts as active. While an attract clip is active and fewer
        ' than 15,000 ms have passed since it started, fullscreen stays active. Otherwise, input
        ' within the last 10,000 ms keeps the frame active. A LastInputTick equal to Nothing
        ' counts as no input, which sets low activity and resets idleCounter.
        If Not attractPlayer Is Nothing Then
            If attractPlayer.IsActive() = True AndAlso TickCount - attractPlayer.StartTick < 15000 Then
                If DisplaySettings.Windowed = False Then
                    lowActivity = False
                End If
            Else
                If TickCount - AppState.LastInputTick < 10000 And AppState.LastInputTick <> Nothing Then
                    lowActivity = False
                Else
                    lowActivity = True
                    idleCounter = 0
                End If
            End If
        Else
            If TickCount - AppState.LastInputTick < 10000 And AppState.LastInputTick <> Nothing Then
                lowActivity = False
            Else
                lowActivity = True
                idleCounter = 0
            End If
        End If

        Dim targetFps As Integer
        Dim elapsed As Integer

        ' The frame budget is 1000 / 60, about 16.67 ms. The lag thresholds below are multiples of
        ' it.
        targetFps = 60

        ' On the first call lastFrameTick is 0, so elapsed comes out as 0 rather than the full
        ' TickCount.
        If lastFrameTick = 0 Then lastFrameTick = TickCount
        elapsed = TickCount - lastFrameTick
        lastFrameTick = TickCount

        ' Each pending skip flag costs exactly one frame, and because of the ElseIf chain only one
        ' flag is consumed per call. Pushing lastFrameTick 1000 ms into the future makes the next
        ' elapsed value strongly negative, so that frame cannot trigger a new lag check. For
        ' example, if the next call comes 16 ms later, elapsed is 16 − 1000 = −984.
        If skipFrames3 = True Then
            skipFrames3 = False
            lastFrameTick = TickCount + 1000
            renderFrame = False
        ElseIf skipFrames4 = True Then
            skipFrames4 = False
            lastFrameTick = TickCount + 1000
            renderFrame = False
        ElseIf skipFrames5 = True Then
            skipFrames5 = False
            lastFrameTick = TickCount + 1000
            renderFrame = False
        ElseIf skipFrames6 = True Then
            skipFrames6 = False
            lastFrameTick = TickCount + 1000
            renderFrame = False
        ElseIf skipFrames7 = True Then
            skipFrames7 = False
            lastFrameTick = TickCount + 1000
            renderFrame = False
        ElseIf skipFrames8 = True Then
            skipFrames8 = False
            lastFrameTick = TickCount + 1000
            renderFrame = False
        ElseIf skipFrames9 = True Then
            skipFrames9 = False
            lastFrameTick = TickCount + 1000
            renderFrame = False
        End If

        ' Lag shows as elapsed above about 31.67 ms (1.9 frames). The lastFrameTick <= TickCount
        ' test is false when a skip flag was consumed above in this same call, so lag detection
        ' does not stack on top of it. Example: elapsed 70 ms skips this frame and also sets
        ' skipFrames3 (over 50) and skipFrames4 (over 66.67) but not skipFrames5 (over 83.3), so
        ' the next two calls skip one frame each.
        If elapsed > 1000 / targetFps * 1.9 Then
            If lastFrameTick <= TickCount Then
                lastFrameTick = TickCount + 1000
                renderFrame = False
                If elapsed > 1000 / targetFps * 3 Then skipFrames3 = True
                If elapsed > 1000 / targetFps * 4 Then skipFrames4 = True
                If elapsed > 1000 / targetFps * 5 Then skipFrames5 = True
                If elapsed > 1000 / targetFps * 6 Then skipFrames6 = True
                If elapsed > 1000 / targetFps * 7 Then skipFrames7 = True
                If elapsed > 1000 / targetFps * 8 Then skipFrames8 = True
                If elapsed > 1000 / targetFps * 9 Then skipFrames9 = True
            End If
        End If

        ' Non-rendering frames yield briefly so the loop does not spin.
        If renderFrame = False Then
            Thread.Sleep(2)
        End If

        ' Both pending flags are cleared before polling. If either is true at the dispatch check
        ' below, it was set later in this frame.
        Input.KeyDownPending = False
        Input.KeyUpPending = False

        ' Input is not polled while the command is "launchgame" or "launchgame2". This comparison
        ' is case-sensitive, unlike the LCase checks used elsewhere.
        If activeCommand.Action <> "launchgame" Then
            If activeCommand.Action <> "launchgame2" Then
                abortMonitor.Poll()
                InputState.Poll()
            End If
        End If

        Dim volumeUp As Integer
        ' Volume moves in steps of 10 and is clamped to 0..255. For example, 250 + 10 = 260
        ' becomes 255, and 5 − 10 = −5 becomes 0.
        If InputState.WasPressed(InputState.KeyAction.VolumeUp) = True Then
            volumeUp = AudioEngine.BASS_GetVolume()
            volumeUp = volumeUp + 10
            If volumeUp > 255 Then volumeUp = 255
            AudioEngine.BASS_SetVolume(volumeUp)
        End If

        Dim volumeDown As Integer
        If InputState.WasPressed(InputState.KeyAction.VolumeDown) = True Then
            volumeDown = AudioEngine.BASS_GetVolume()
            volumeDown = volumeDown - 10
            If volumeDown < 0 Then volumeDown = 0
            AudioEngine.BASS_SetVolume(volumeDown)
        End If

        ' A rendering frame starts from a black clear. A skipped frame still presents the existing
        ' buffer whenever the renderer says a present is due, otherwise it sleeps 1 ms.
        If renderFrame = True Then
            renderer.Clear(Color.Black)
        Else
            If renderer.IsPresentDue() = True Then
                Pause(1)
                renderer.Present()
            Else
                Thread.Sleep(1)
            End If
        End If

        If Input.KeyDownPending = True Or Input.KeyUpPending = True Then
            Input.Dispatch(InputState.Keys, ProcessManager.ButtonStates, gameState)
        End If

        ' Reaching this point means the device is usable again, so the one-time lost-device
        ' teardown above is re-armed.
        lostDeviceHandled = False

        ' The launch waits in "launchgame" until scrollTarget is back to zero (Nothing). It then
        ' switches to gameState 30 and "launchgame2", which also keeps input polling off for the
        ' rest of the launch.
        If activeCommand.Action = "launchgame" Then
            If scrollTarget = Nothing Then
                gameState = 30
                activeCommand.Action = "launchgame2"
            End If
        End If

        ' Starts a launch for the entry at GameIndex. An index of −1, or an entry with an empty
        ' LaunchPath, cancels the command and clears the queue instead.
        If LCase(activeCommand.Action) = "playgame" Then
            If activeCommand.GameIndex <> -1 Then
                Dim entry As GameEntry = GetEntryAt(activeCommand.GameIndex)
                If entry.LaunchPath <> "" Then
                    showInfo = False
                    UpdateIdleState(True)
                    gameState = 10
                    scrollPosition = 0
                    scrollTarget = 0
                    scrollPosition = itemHeight * 5
                    scrollTarget = 0
                    ' Fresh key arrays (256 entries) and an empty button latch are installed, so
                    ' held keys from the menu do not carry into the launch.
                    InputState.Keys = New Boolean(255) {}
                    ProcessManager.ButtonLatch = New Boolean() {}
                    statusMessage = Trim(entry.Description + " " + Labels.Loading)
                    AddSimpleEntry("", "", "")
                    activeCommand.Action = "launchgame"
                    Dim matchIndex As Integer = -1
                    ' Searches forward from listTop + 5 for the entry, comparing SystemName,
                    ' LaunchPath and FileName joined and lower-cased. matchIndex counts from 0 at
                    ' listTop + 5, so a match at listTop + 7 gives scrollTarget = 2 × itemHeight.
                    ' If nothing matches, scrollTarget stays 0 and the next frame moves straight
                    ' on to state 30.
                    For i As Integer = listTop + 5 To UBound(gameList)
                        matchIndex += 1
                        If LCase(gameList(i).SystemName + gameList(i).LaunchPath + gameList(i).FileName) = LCase(entry.SystemName + entry.LaunchPath + entry.FileName) Then
                            scrollTarget = itemHeight * matchIndex
                            Exit Sub
                        End If
                    Next
                Else
                    activeCommand.Action = "ignore"
                    QueueClear()
                End If
            Else
                activeCommand.Action = "ignore"
                QueueClear()
            End If
        End If

        ' In these states any leftover zoom eases back to 1 by 0.05 per frame at 60 Hz, scaled by
        ' 60 / refreshRate so the speed per second does not depend on the refresh rate (0.025 per
        ' frame at 120 Hz). From the 2.5 zoom set after a launch, that takes 30 frames at 60 Hz.
        ' Any undershoot is clamped to 1.
        Select Case gameState
            Case 4, 6, 7, 10, 20, 25, 26
                If renderer.GetZoom() > 1 Then
                    renderer.SetZoom(renderer.GetZoom() - ((0.05) * (60 / refreshRate)))
                End If
                If renderer.GetZoom() < 1 Then renderer.SetZoom(1)
        End Select

        Select Case gameState
            ' State 2 moves straight to state 6 without drawing anything this frame.
            Case 2
                gameState = 6
            ' Startup video. The clip ends when it is within 2 seconds of its Duration, stops
            ' running, or any input or abort arrives. On an exception it is disposed as well, and
            ' in every case the three frame textures are released before moving on.
            Case 4
                If fatalError = True Then
                    DrawFatalError()
                    Exit Sub
                End If
                If playStartupVideo = True Then
                    If activeVideo IsNot Nothing Then
                        AdvanceSlideshow(False, True, True, False)
                        If activeVideo IsNot Nothing Then
                            Try
                                If activeVideo.CurrentPosition() > activeVideo.Duration - 2 OrElse activeVideo.GetPlaybackState(False) <> FilterState.Running OrElse InputState.AnyInput() OrElse abortMonitor.IsTriggered() Then
                                    activeVideo.Dispose()
                                    activeVideo = Nothing
                                    DisposeQuietly(videoFrames(0))
                                    DisposeQuietly(videoFrames(1))
                                    DisposeQuietly(videoFrames(2))
                                    gameState = 6
                                End If
                            Catch
                                Try
                                    activeVideo.Dispose()
                                    activeVideo = Nothing
                                Catch
                                End Try
                                DisposeQuietly(videoFrames(0))
                                DisposeQuietly(videoFrames(1))
                                DisposeQuietly(videoFrames(2))
                                gameState = 6
                            End Try
                        Else
                            gameState = 6
                        End If
                    Else
                        gameState = 6
                    End If
                    ' Here gameState 6 only signals that the video has finished. The state is put
                    ' back to 4 and moves to 6 only once the backglass, topper and DMD workers
                    ' have ended and any DMD video has finished playing. Any input or abort skips
                    ' that wait.
                    If gameState = 6 Then
                        gameState = 4
                        Dim canContinue As Boolean = True
                        If Not My.Forms.BackGlassForm Is Nothing Then
                            If Not My.Forms.BackGlassForm.worker Is Nothing Then
                                If My.Forms.BackGlassForm.worker.IsAlive = True Or My.Forms.BackGlassForm.threadBusy = True Then
                                    canContinue = False
                                End If
                            End If
                        End If
                        If Not My.Forms.TopperForm Is Nothing Then
                            If Not My.Forms.TopperForm.m_workthread Is Nothing Then
                                If My.Forms.TopperForm.m_workthread.IsAlive = True Or My.Forms.TopperForm.m_workbusy = True Then
                                    canContinue = False
                                End If
                            End If
                        End If
                        If Not My.Forms.DmdForm Is Nothing Then
                            If Not My.Forms.DmdForm.ImageThread Is Nothing Then
                                If My.Forms.DmdForm.ImageThread.IsAlive = True Or My.Forms.DmdForm.ThreadActive = True Then
                                    canContinue = False
                                End If
                            End If
                            If IsDmdPlaying() And dmdVideoEnabled AndAlso Not dmdFinished Then
                                canContinue = False
                            End If
                        End If
                        If InputState.AnyInput() OrElse abortMonitor.IsTriggered() Then
                            canContinue = True
                        End If
                        If canContinue = True Then
                            gameState = 6
                            UpdateIdleState(True)
                        End If
                    End If
                Else
                    gameState = 6
                End If
                UpdateIdleState(True)
            ' Ticker frame. The text scrolls left by 10 px per 60 Hz frame in an unrotated,
            ' non-windowed, non-stretched display, otherwise 8 px, scaled by 60 / refreshRate. It
            ' is drawn in black offset by 1 px for a shadow, then in white, with a size of 0.85
            ' and a position of 0.95 of the menu font height measured up from the bottom.
            Case 6
                If fatalError = True Then
                    DrawFatalError()
                    Exit Sub
                End If
                HandleNavigationKey()
                RepaintTimer.Enabled = True
                AdvanceSlideshow(True, False, False, False)
                DrawFadeOverlay()
                If DisplaySettings.Rotation <= 0 And Not (DisplaySettings.Windowed Or DisplaySettings.Stretched) Then
                    tickerPosition -= 10 * (60 / refreshRate)
                Else
                    tickerPosition -= 8 * (60 / refreshRate)
                End If
                ' tickerWidth is measured only while it is 0, through the DrawText overload with
                ' the extra arguments. The check against the text's right edge below waits until a
                ' width is known.
                If tickerWidth = 0 Then
                    tickerWidth = textFont.DrawText(tickerText, CSng(tickerPosition) + 1, DisplaySettings.ScreenHeight - CInt(theme.MenuFont.GetHeight() * 0.95) + 1, CInt(theme.MenuFont.GetHeight() * 0.85), False, Color.Black, 1, True)
                End If
                textFont.DrawText(tickerText, CSng(tickerPosition) + 1, DisplaySettings.ScreenHeight - CInt(theme.MenuFont.GetHeight() * 0.95) + 1, CInt(theme.MenuFont.GetHeight() * 0.85), False, Color.Black)
                textFont.DrawText(tickerText, CSng(tickerPosition), DisplaySettings.ScreenHeight - CInt(theme.MenuFont.GetHeight() * 0.95), CInt(theme.MenuFont.GetHeight() * 0.85), False, Color.White)
                ' Once the text's right edge has passed x = 0, the ticker returns to the right
                ' edge and the state moves on to 10. Example: starting at ScreenWidth 1920 with a
                ' width of 800 px at 10 px per frame, this takes (1920 + 800) / 10 = 272 frames,
                ' about 4.5 s at 60 Hz.
                If tickerWidth + tickerPosition < 0 And tickerWidth > 0 Then
                    tickerPosition = DisplaySettings.ScreenWidth
                    gameState = 10
                    ' statusState 2 is turned into 5 before the thread starts, so the status
                    ' session is started only once even though state 10 runs the same check.
                    If statusState = 2 Then
                        statusState = 5
                        statusThread = Nothing
                        statusThread = New Thread(AddressOf RunStatusSession)
                        statusThread.IsBackground = True
                        statusThread.Priority = ThreadPriority.Lowest
                        statusThread.Start()
                    End If
                End If
                HookPlaceholderTwo()
                If hooksEnabled = True Then
                    HookPlaceholderThree()
                End If
                DrawOverlays()
                DrawSelectedPreview()
                HookPlaceholderOne()
            Case 10
                If fatalError = True Then
                    DrawFatalError()
                    Exit Sub
                End If
                ' Starts the low-priority background status session once, by the same 2 to 5
                ' hand-off used in the ticker state.
                If statusState = 2 Then
                    statusState = 5
                    statusThread = Nothing
                    statusThread = New Thread(AddressOf RunStatusSession)
                    statusThread.IsBackground = True
                    statusThread.Priority = ThreadPriority.Lowest
                    statusThread.Start()
                End If
                ' The update notice is inserted at the front of textLines by growing the array by
                ' one and shifting every line down a slot. updateAvailable is then cleared so the
                ' notice is added only once.
                If updateAvailable And Not hideUpdateNotice Then
                    ReDim Preserve textLines(UBound(textLines) + 1)
                    For i As Integer = UBound(textLines) - 1 To 0 Step -1
                        textLines(i + 1) = textLines(i)
                    Next
                    textLines(0).Text = "New version available " & latestVersion
                    updateAvailable = False
                End If
                AdvanceSlideshow(True, False, False, False)
                DrawFadeOverlay()
                DrawLoggedInNotice()
                HookPlaceholderTwo()
                If hooksEnabled = True Then
                    HookPlaceholderThree()
                End If
                DrawOverlays()
                DrawSelectedPreview()
                HookPlaceholderOne()
                ' Menu items fade out as menuFade drops by 0.176 per 60 Hz frame, and they are not
                ' drawn once it reaches 0. From 1.0 that is six frames: after five it is 0.12, and
                ' the sixth takes it below zero, which is clamped. The fade is held back while a
                ' preview video is playing for the selected item.
                If Not (previewVideo IsNot Nothing And previewIndex = selectedIndex) Then
                    If menuFade > 0 Then
                        menuFade -= (0.176) * (60 / refreshRate)
                        If menuFade > 0 Then
                            DrawMenuItems()
                        End If
                    End If
                    If menuFade < 0 Then menuFade = 0
                End If
                ' The info or help overlay fades out by 7 per frame, which is not scaled by
                ' refresh rate. From 255 it needs 37 frames to reach 0.
                If overlay IsNot Nothing And overlayAlpha > 0 Then
                    overlayAlpha -= 7
                    If overlayAlpha < 0 Then overlayAlpha = 0
                    overlay.Draw(New Rectangle(0, 0, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight), CByte(overlayAlpha))
                End If
                HandleNavigationKey()
            ' Video playback. The state is checked again after UpdateIdleState, and when it is no
            ' longer 13 the frames are only released. videoLayout 1 passes True as
            ' AdvanceSlideshow's last argument.
            Case 13
                UpdateIdleState(True)
                If gameState = 13 Then
                    If videoLayout = 1 Then
                        AdvanceSlideshow(False, True, False, True)
                    Else
                        AdvanceSlideshow(False, True, False, False)
                    End If
                    ' With no frame textures at all, one reload through LoadVideo("") is tried. If
                    ' that also gives nothing, playback ends and music may resume. A missing
                    ' player, or a position within 2 seconds of the Duration, ends playback the
                    ' same way.
                    If videoFrames(0) Is Nothing And videoFrames(1) Is Nothing And videoFrames(2) Is Nothing Then
                        reloadVideo = True
                        LoadVideo("")
                        If videoFrames(0) Is Nothing And videoFrames(1) Is Nothing And videoFrames(2) Is Nothing Then
                            suppressMusic = False
                            gameState = 10
                            currentVideoPath = ""
                            DisposeQuietly(videoFrames(0))
                            DisposeQuietly(videoFrames(1))
                            DisposeQuietly(videoFrames(2))
                        End If
                    ElseIf activeVideo Is Nothing Then
                        gameState = 10
                        suppressMusic = False
                        DisposeQuietly(videoFrames(0))
                        DisposeQuietly(videoFrames(1))
                        DisposeQuietly(videoFrames(2))
                        currentVideoPath = ""
                    ElseIf activeVideo.CurrentPosition() > activeVideo.Duration - 2 Then
                        gameState = 10
                        suppressMusic = False
                        DisposeQuietly(videoFrames(0))
                        DisposeQuietly(videoFrames(1))
                        DisposeQuietly(videoFrames(2))
                        currentVideoPath = ""
                    End If
                    ' currentVideoPath is left empty after every pass through this state, whether
                    ' or not the video ended.
                    currentVideoPath = ""
                Else
                    suppressMusic = False
                    DisposeQuietly(videoFrames(0))
                    DisposeQuietly(videoFrames(1))
                    DisposeQuietly(videoFrames(2))
                    currentVideoPath = ""
                End If
                DrawVideoFrame()
            ' Info page. If PrepareInfoPage leaves no overlay, the state falls back to 10 and the
            ' frame ends. Otherwise the overlay fades in by 7 per frame, clamped at 255: from 0,
            ' 36 steps reach 252 and the 37th clamps.
            Case 14
                PrepareInfoPage()
                If overlay Is Nothing Then
                    gameState = 10
                    Exit Sub
                End If
                If overlayAlpha < 255 Then overlayAlpha += 7
                If overlayAlpha > 255 Then overlayAlpha = 255
                AdvanceSlideshow(True, False, False, False)
                DrawFadeOverlay()
                DrawMenuItems()
                DrawLoggedInNotice()
                DrawOverlays()
                overlay.Draw(New Rectangle(0, 0, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight), CByte(overlayAlpha))
                HandleInfoPageInput()
            ' Help page: the same fade-in and fallback as the info page, built by PrepareHelpPage.
            ' It shares HandleInfoPageInput for its input.
            Case 16
                PrepareHelpPage()
                If overlay Is Nothing Then
                    gameState = 10
                    Exit Sub
                End If
                If overlayAlpha < 255 Then overlayAlpha += 7
                If overlayAlpha > 255 Then overlayAlpha = 255
                AdvanceSlideshow(True, False, False, False)
                DrawFadeOverlay()
                DrawMenuItems()
                DrawLoggedInNotice()
                DrawOverlays()
                overlay.Draw(New Rectangle(0, 0, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight), CByte(overlayAlpha))
                HandleInfoPageInput()
            ' Search state: draws the full list and routes input to HandleSearchInput.
            ' HookPlaceholderThree runs here without the hooksEnabled check used in states 6 and
            ' 10.
            Case 20
                AdvanceSlideshow(True, False, False, False)
                DrawFadeOverlay()
                DrawLoggedInNotice()
                HookPlaceholderTwo()
                HookPlaceholderThree()
                DrawMenuItems()
                DrawOverlays()
                DrawSelectedPreview()
                HookPlaceholderOne()
                HandleSearchInput()
            ' Menu state: the same layers as search, with input going to HandleMenuInput.
            Case 25
                AdvanceSlideshow(True, False, False, False)
                DrawFadeOverlay()
                DrawLoggedInNotice()
                HookPlaceholderTwo()
                DrawMenuItems()
                DrawOverlays()
                DrawSelectedPreview()
                HandleMenuInput()
                HookPlaceholderOne()
            ' Exit countdown. exitFade climbs by 28 per frame to at most 255, which takes 10
            ' frames from 0. The shadow alpha is exitFade / 1.75, so about 146 at full fade. Both
            ' texts are centred by subtracting half their measured width from the screen centre.
            Case 26
                exitFade += 28
                If exitFade > 255 Then exitFade = 255
                AdvanceSlideshow(True, False, False, False)
                DrawFadeOverlay()
                Dim exitText As String = "Keep held to exit"
                Dim textWidth As Double = textFont.MeasureText(exitText, CInt(tickerPosition), DisplaySettings.ScreenHeight * 2, CInt(theme.MenuFont.GetHeight() * 1.5), False, Color.White)
                DrawString(textFont, exitText, CSng(DisplaySettings.ScreenWidth / 2 - textWidth / 2), CInt(DisplaySettings.ScreenHeight / 2) - theme.MenuFont.GetHeight() * 2, CInt(theme.MenuFont.GetHeight() * 1.5), False, Color.FromArgb(exitFade, textColor.R, textColor.G, textColor.B), Color.FromArgb(CInt(exitFade / 1.75), shadowColor.R, shadowColor.G, shadowColor.B))
                Dim countdown As String
                ' The countdown shows 6 minus the whole seconds DateDiff counts since
                ' exitHoldStart. For example, 2 seconds in it shows "4".
                countdown = (6 - CInt(Math.Abs(DateDiff(DateInterval.Second, exitHoldStart, Now)))).ToString()
                textWidth = textFont.MeasureText(countdown, CInt(tickerPosition), DisplaySettings.ScreenHeight * 2, CInt(theme.MenuFont.GetHeight() * 1.8), False, Color.White)
                DrawString(textFont, countdown, CSng(DisplaySettings.ScreenWidth / 2 - textWidth / 2), CInt(DisplaySettings.ScreenHeight / 2) + theme.MenuFont.GetHeight() * 1, CInt(theme.MenuFont.GetHeight() * 1.8), False, Color.FromArgb(exitFade, textColor.R, textColor.G, textColor.B), Color.FromArgb(CInt(exitFade / 1.75), shadowColor.R, shadowColor.G, shadowColor.B))
                ' More than 3 seconds in, the countdown ends with gameState −1 if the exit input
                ' is no longer held or the countdown was never armed.
                If Math.Abs(DateDiff(DateInterval.Second, exitHoldStart, Now)) > 3 Then
                    If Not (InputState.GetState(InputState.KeyAction.Exit) <> 0 Or abortMonitor.IsTriggered(AbortMonitor.InputAction.Exit)) OrElse Not exitArmed Then
                        gameState = -1
                    End If
                End If
                ' The countdown is armed only if exit is held while 1 to 3 whole seconds have
                ' passed. A hold kept up from start to finish arms at 1 s, stays past 3 s, and
                ' sets exitConfirmed once more than 5 s have passed. Letting go at 2 s instead
                ' gives −1 on the first frame after 3 s.
                If Math.Abs(DateDiff(DateInterval.Second, exitHoldStart, Now)) > 0 AndAlso Math.Abs(DateDiff(DateInterval.Second, exitHoldStart, Now)) < 4 AndAlso (InputState.GetState(InputState.KeyAction.Exit) <> 0 Or abortMonitor.IsTriggered(AbortMonitor.InputAction.Exit)) Then
                    exitArmed = True
                End If
                DrawOverlays()
                If Math.Abs(DateDiff(DateInterval.Second, exitHoldStart, Now)) > 5 And Not (gameState = -1) Then
                    exitConfirmed = True
                End If
            ' One-shot launch start. The loading media is shown, the code blocks until the sound
            ' system is free, the game's own launch audio plays (or the shared launch sound when
            ' none is set), a fade-out begins, and the state moves to 31.
            Case 30
                ShowLoadingMedia(AppState.LoadingScreenShown, True)
                AdvanceSlideshow(True, False, False, False)
                DrawFadeOverlay()
                DrawLoggedInNotice()
                DrawOverlays()
                Do While soundBusy = True
                    Pause(1)
                Loop
                If games(selectedIndex).LaunchAudio <> "" Then
                    launchSoundStream = AudioEngine.BASS_StreamCreateFile(AudioEngine.FlagState.Off, games(selectedIndex).LaunchAudio, 0, 0, AudioEngine.EncodeFlags.Encrypted)
                    PlayStream(launchSoundStream)
                Else
                    AudioEngine.FreeStream(launchSoundStream)
                    PlaySoundIndex(launchSoundId)
                End If
                If menuFade > 0 Then
                    menuFade -= (0.176) * (60 / refreshRate)
                    If menuFade > 0 Then
                        DrawMenuItems()
                    End If
                End If
                If menuFade < 0 Then menuFade = 0
                If overlay IsNot Nothing And overlayAlpha > 0 Then
                    overlayAlpha -= 7
                    If overlayAlpha < 0 Then overlayAlpha = 0
                    overlay.Draw(New Rectangle(0, 0, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight), CByte(overlayAlpha))
                End If
                renderer.FadeOut(15 * (60 / refreshRate), True)
                DrawSelectedPreview()
                gameState = 31
            ' Zooms in by 0.07 per 60 Hz frame, which takes about 23 frames from 1 to 2.6.
            ' Reaching 2.6 forces opacity to 0, and the check that follows then sends the state to
            ' 32. The fade finishing first also sends it to 32.
            Case 31
                UpdateIdleState(True)
                AdvanceSlideshow(True, False, False, False)
                DrawFadeOverlay()
                DrawOverlays()
                If menuFade > 0 Then
                    menuFade -= (0.176) * (60 / refreshRate)
                    If menuFade > 0 Then
                        DrawMenuItems()
                    End If
                End If
                If menuFade < 0 Then menuFade = 0
                If overlay IsNot Nothing And overlayAlpha > 0 Then
                    overlayAlpha -= 7
                    If overlayAlpha < 0 Then overlayAlpha = 0
                    overlay.Draw(New Rectangle(0, 0, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight), CByte(overlayAlpha))
                End If
                DrawSelectedPreview()
                If renderer.GetZoom() < 2.6 Then
                    renderer.SetZoom(renderer.GetZoom() + ((0.07) * (60 / refreshRate)))
                Else
                    gameState = 32
                    renderer.Opacity = 0
                End If
                If renderer.Opacity < 1 Then
                    gameState = 32
                End If
                ' The companion windows get a stop request on every frame of this state when the
                ' selected game's settings ask for it.
                If games(selectedIndex).StopBackglass = True Then
                    If Not My.Forms.BackGlassForm Is Nothing Then
                        My.Forms.BackGlassForm.StopRequested = True
                    End If
                End If
                If games(selectedIndex).StopTopper = True Then
                    If Not My.Forms.TopperForm Is Nothing Then
                        My.Forms.TopperForm.m_workqueued = True
                    End If
                End If
                If games(selectedIndex).StopDmd = True Then
                    If Not My.Forms.DmdForm Is Nothing Then
                        My.Forms.DmdForm.ThreadStop = True
                    End If
                End If
            ' gameState is reset to 10 first, so the list resumes even if the steps below fail or
            ' return early. Any frame overlay is drawn at zoom 1 and full opacity and the settings
            ' are then restored, after which seven black frames about 10 ms apart clear both
            ' buffers while messages keep being pumped.
            Case 32
                gameState = 10
                renderer.Opacity = 0
                Try
                    If showFrameOverlay = True Then
                        Dim savedZoom = renderer.GetZoom()
                        Dim savedOpacity = renderer.Opacity
                        renderer.SetZoom(1)
                        renderer.Opacity = 255
                        renderer.FadeRate = 1
                        Try
                            frameOverlay.Draw(New RectangleF(0, 0, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight), 255)
                        Catch
                        End Try
                        renderer.SetZoom(savedZoom)
                        renderer.Opacity = savedOpacity
                        renderer.FadeRate = 0.964
                    End If
                    renderer.Present()
                    For frame As Integer = 0 To 6
                        renderer.Clear(Color.Black)
                        renderer.ClearTarget(Color.Black)
                        Thread.Sleep(10)
                        renderer.Present()
                        renderer.SetZoom(1)
                        renderer.FadeRate = 1
                        PumpMessages()
                    Next
                Catch
                End Try
                ' After cleanup the frame ends early if the form is no longer Created. Otherwise
                ' the menu is reloaded and restarts zoomed in at 2.5 × 60 / refreshRate (1.25 at
                ' 120 Hz) with a fade-in, and state 10's easing brings the zoom back to 1.
                CleanUp()
                If AppState.bPARTNERLAUNCH Then exitConfirmed = True
                If Created = False Then Exit Sub
                If reloadWithOptions = True Then
                    ReloadMenu(False, False, False, False)
                Else
                    LoadMenu()
                End If
                renderer.SetZoom(2.5 * (60 / refreshRate))
                renderer.FadeIn(5 * (60 / refreshRate), True)
                Exit Sub
            ' Same opening as state 30, except the shared launch sound is always used and no
            ' loading media is shown.
            Case 40
                UpdateIdleState(True)
                AdvanceSlideshow(True, False, False, False)
                DrawFadeOverlay()
                DrawLoggedInNotice()
                DrawOverlays()
                Do While soundBusy = True
                    Pause(1)
                Loop
                AudioEngine.FreeStream(launchSoundStream)
                PlaySoundIndex(launchSoundId)
                If menuFade > 0 Then
                    menuFade -= (0.176) * (60 / refreshRate)
                    If menuFade > 0 Then
                        DrawMenuItems()
                    End If
                End If
                If menuFade < 0 Then menuFade = 0
                If overlay IsNot Nothing And overlayAlpha > 0 Then
                    overlayAlpha -= 7
                    If overlayAlpha < 0 Then overlayAlpha = 0
                    overlay.Draw(New Rectangle(0, 0, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight), CByte(overlayAlpha))
                End If
                renderer.FadeOut(15 * (60 / refreshRate), True)
                DrawSelectedPreview()
                gameState = 41
            ' Same zoom-in as state 31. Reaching the zoom limit sets state 32 but also zero
            ' opacity, and the later opacity check overwrites that with 42, so this state always
            ' hands off to 42.
            Case 41
                UpdateIdleState(True)
                AdvanceSlideshow(True, False, False, False)
                DrawFadeOverlay()
                DrawOverlays()
                If menuFade > 0 Then
                    menuFade -= (0.176) * (60 / refreshRate)
                    If menuFade > 0 Then
                        DrawMenuItems()
                    End If
                End If
                If menuFade < 0 Then menuFade = 0
                If overlay IsNot Nothing And overlayAlpha > 0 Then
                    overlayAlpha -= 7
                    If overlayAlpha < 0 Then overlayAlpha = 0
                    overlay.Draw(New Rectangle(0, 0, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight), CByte(overlayAlpha))
                End If
                DrawSelectedPreview()
                If renderer.GetZoom() < 2.6 Then
                    renderer.SetZoom(renderer.GetZoom() + ((0.07) * (60 / refreshRate)))
                Else
                    gameState = 32
                    renderer.Opacity = 0
                End If
                If renderer.Opacity < 1 Then
                    gameState = 42
                End If
                If games(selectedIndex).StopBackglass = True Then
                    If Not My.Forms.BackGlassForm Is Nothing Then
                        My.Forms.BackGlassForm.StopRequested = True
                    End If
                End If
                If games(selectedIndex).StopTopper = True Then
                    If Not My.Forms.TopperForm Is Nothing Then
                        My.Forms.TopperForm.m_workqueued = True
                    End If
                End If
                If games(selectedIndex).StopDmd = True Then
                    If Not My.Forms.DmdForm Is Nothing Then
                        My.Forms.DmdForm.ThreadStop = True
                    End If
                End If
            ' Same close-out as state 32, but it calls CleanUpMenu and leaves exitConfirmed alone.
            Case 42
                gameState = 10
                renderer.Opacity = 0
                Try
                    If showFrameOverlay = True Then
                        Dim savedZoom = renderer.GetZoom()
                        Dim savedOpacity = renderer.Opacity
                        renderer.SetZoom(1)
                        renderer.Opacity = 255
                        renderer.FadeRate = 1
                        Try
                            frameOverlay.Draw(New RectangleF(0, 0, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight), 255)
                        Catch
                        End Try
                        renderer.SetZoom(savedZoom)
                        renderer.Opacity = savedOpacity
                        renderer.FadeRate = 0.964
                    End If
                    renderer.Present()
                    For frame As Integer = 0 To 6
                        renderer.Clear(Color.Black)
                        renderer.ClearTarget(Color.Black)
                        Thread.Sleep(10)
                        renderer.Present()
                        renderer.SetZoom(1)
                        renderer.FadeRate = 1
                        PumpMessages()
                    Next
                Catch
                End Try
                CleanUpMenu()
                If Created = False Then Exit Sub
                If reloadWithOptions = True Then
                    ReloadMenu(False, False, False, False)
                Else
                    LoadMenu()
                End If
                renderer.SetZoom(2.5 * (60 / refreshRate))
                renderer.FadeIn(5 * (60 / refreshRate), True)
                Exit Sub
        End Select

        ' Idle tracking for the screensaver. A frame with no abort, no input and an unmoved cursor
        ' skips UpdateIdleState(False). Any of those signals calls it, and the cursor position is
        ' stored either way for the next comparison.
        If screensaverEnabled = True Then

            If abortMonitor.IsTriggered() = False Then
                If InputState.AnyInput() = False Then
                    If Cursor.Position.X = lastCursorPosition.X Then
                        If Cursor.Position.Y = lastCursorPosition.Y Then
                            GoTo CursorChecked
                        End If
                    End If
                End If
            End If

            UpdateIdleState(False)

CursorChecked:
            lastCursorPosition.X = Cursor.Position.X
            lastCursorPosition.Y = Cursor.Position.Y

            ' While the screensaver input is not enabled, an expired idle timer is pushed back to
            ' now, so the screensaver never starts. The delay is in minutes: a screensaverDelay of
            ' 5 means 300,000 ms.
            If TickCount - lastActivityTick > (60000 * screensaverDelay) And screensaverActive = False AndAlso
                    Input.IsEnabled(Input.InputKey.Screensaver) = False Then
                lastActivityTick = TickCount
            End If

            ' Entering the screensaver: a sound is queued, music is muted if so configured, and
            ' the code waits for the sound system before switching tracks. The random index is
            ' CInt(CInt(Rnd × (n − 1) × 100) / 100), so with n = 3 and Rnd 0.6 it is 120 / 100 =
            ' 1.2, which becomes 1. The result always falls between 0 and n − 1.
            If TickCount - lastActivityTick > (60000 * screensaverDelay) Then
                If screensaverActive = False Then
                    QueuePlaySound("In Screensaver")
                    If muteMusicInScreensaver = True Then
                        suppressMusic = True
                    End If
                    Do While soundBusy = True
                        Pause(1)
                    Loop
                    If screensaverTracks.Count > 0 Then
                        Dim trackIndex = 0
                        If screensaverTracks.Count > 1 Then
                            trackIndex = CInt(CInt(Rnd() * ((screensaverTracks.Count - 1) * 100)) / 100)
                        End If
                        If screensaverStream <> Nothing Then AudioEngine.FreeStream(screensaverStream)
                        If menuStream <> Nothing Then AudioEngine.FreeStream(menuStream)
                        If musicTracks.Count >= 1 Then PauseStream(musicStream)
                        screensaverStream = AudioEngine.BASS_StreamCreateFile(AudioEngine.FlagState.Off, screensaverTracks(trackIndex).ToString(), 0, 0, AudioEngine.EncodeFlags.Encrypted)
                        PlayStream(screensaverStream)
                    End If
                    screensaverActive = True
                Else
                    ' While the screensaver runs and its track has stopped playing, the stream is
                    ' freed and the menu music resumes, unless music is suppressed.
                    If screensaverStream <> Nothing Then
                        If AudioEngine.ChannelState(screensaverStream) <> AudioEngine.PlaybackState.Playing Then
                            AudioEngine.FreeStream(screensaverStream)
                            If musicTracks.Count >= 1 And suppressMusic = False Then
                                PlayStream(musicStream)
                            End If
                        End If
                    End If
                End If

                ' Every jumpInterval seconds, or right away when lastJumpTick is unset, previews
                ' are stopped, the overlay is dropped and the list scrolls by a random amount.
                ' jump is a random value up to half of UBound(gameList), at least 1, with 18
                ' added. With UBound 100, Rnd 0.8 gives 40, which is over 25, so the list scrolls
                ' back by CInt(58 / 2) = 29 items. Rnd 0.2 gives 10, so it scrolls forward by 14.
                If lastJumpTick = Nothing Or TickCount - lastJumpTick > (jumpInterval * 1000) Then
                    lastJumpTick = TickCount
                    StopPreviews()
                    DisposeQuietly(overlay)
                    gameState = 10
                    Dim jump As Integer
                    jump = CInt(Rnd() * (UBound(gameList) / 2))
                    If jump = 0 Then jump = 1
                    If jump > UBound(gameList) / 4 Then
                        jump += 18
                        scrollTarget -= itemHeight * CInt(Math.Abs(jump / 2))
                    Else
                        jump += 18
                        scrollTarget += itemHeight * CInt(Math.Abs(jump / 2))
                    End If
                End If
            End If
        End If

        ' The frame overlay is drawn last, at zoom 1, full opacity and FadeRate 1, so the zoom and
        ' fade effects do not touch it. Zoom and opacity are then restored, but FadeRate is set to
        ' 0.964 rather than to its previous value.
        If renderFrame = True Then
            Pause(1)
            If showFrameOverlay = True Then
                Dim savedZoom = renderer.GetZoom()
                Dim savedOpacity = renderer.Opacity
                renderer.SetZoom(1)
                renderer.Opacity = 255
                renderer.FadeRate = 1
                Try
                    frameOverlay.Draw(New RectangleF(0, 0, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight), 255)
                Catch
                End Try
                renderer.SetZoom(savedZoom)
                renderer.Opacity = savedOpacity
                renderer.FadeRate = 0.964
            End If
            renderer.Present()
        End If
        ' Runs on every call that was not ended early above, whether or not this frame was
        ' presented.
        FinishFrame()
    End Sub

End Class
