Imports System.Threading
Imports DirectShowLib

Partial Class MainForm
    Inherits Form

#Region "Methods"
    ''' <summary>
    ''' Runs one pass of the menu loop. It limits input after a launch, handles close requests,
    ''' minimizing and lost devices, and skips frames after slow ones. It then draws the screen for
    ''' the current frameState and presents it.
    ''' </summary>
    Private Sub RunFrame()
        Dim startTick As Integer = Environment.TickCount
        allowInput = True
        allowRender = True
        Dim fps As Integer
        Dim elapsed As Integer
        Dim frameTime As Integer

        ' In full-screen mode, input stays off for 20 seconds after lastLaunchTime. After that the
        ' stamp goes back to Date.MinValue so later frames skip the check. Math.Abs keeps the test
        ' working if the clock moves backwards.
        If lastLaunchTime <> Date.MinValue Then
            If Math.Abs(DateDiff(DateInterval.Second, lastLaunchTime, Now)) < 20 Then
                If Not DisplaySettings.Windowed Then
                    allowInput = False
                End If
            Else
                lastLaunchTime = Date.MinValue
            End If
        End If

        ' Or tests both flags, and either one starts shutdown. isClosing makes this run once:
        ' later frames return at once while Close is in progress.
        If AppPaths.ExitRequested Or AppPaths.ShutdownRequested Then
            If isClosing Then
                Exit Sub
            End If
            selectedIndex = 0
            ' Failures from restoring priority and from Close are swallowed so shutdown goes on.
            Try
                RunWithRestoredPriority()
            Catch
            End Try
            isClosing = True
            Try
                MyBase.Close()
            Catch
            End Try
        Else
            ' A pending exitgame command is kept only while frameState is 25 or 26. In any other
            ' state it is dropped and the queue is cleared.
            If frameState <> 25 AndAlso frameState <> 26 Then
                If TextHelper.Normalize(pendingCommand.Action) = "exitgame" Then
                    pendingCommand.Action = "ignore"
                    QueueClear()
                End If
            End If

            ' restoreOnClose is True only for a full-screen menu that is minimized.
            If Not DisplaySettings.Windowed And WindowState = FormWindowState.Minimized Then
                restoreOnClose = True
            Else
                restoreOnClose = False
            End If

            renderFrame = True
            ' A minimized window, or a windowed menu without focus, draws nothing this frame. The
            ' 20 ms sleep keeps the loop from spinning while in the background.
            If WindowState = FormWindowState.Minimized OrElse (Not Focused And DisplaySettings.Windowed) Then
                Thread.Sleep(20)
                renderFrame = False
                allowInput = True
                allowRender = True
            End If

            ' First-frame setup. The empty filter is added before the startup title/game/rom
            ' filter, and errors from the display refresh are swallowed so the loop keeps running.
            If firstFrame Then
                firstFrame = False
                Thread.Sleep(100)
                Dim title As String = startupTitle
                Dim game As String = startupGame
                Dim rom As String = startupRom
                games = New GameEntry() {}
                databaseEntries = New DatabaseEntry() {}
                filterNames = New String(100) {}
                AddSimpleFilter("", "", "")
                AddSimpleFilter(title, game, rom)
                Try
                    RefreshDisplay()
                Catch
                End Try
            End If

            If renderFrame Then
                ' A lost device is reset only once it reports that it can be. While minimized, the
                ' reset waits for a later frame and forceRedraw is set.
                If renderer.DeviceLost() Then
                    allowRender = True
                    allowInput = True
                    If renderer.CanResetDevice() Then
                        If WindowState = FormWindowState.Minimized Then
                            forceRedraw = True
                            Thread.Sleep(100)
                            renderFrame = False
                        End If
                        ' Video is stopped both before and after the reset, and full-screen mode
                        ' is set again. The frame then ends early, so nothing is drawn on the new
                        ' device until the next pass.
                        If renderFrame Then
                            StopVideo()
                            renderer.ResetDevice()
                            ' The Windowed key defaults to True, so cursor and window mode are
                            ' changed only when the setting says full screen.
                            If Not IniReader.ReadBool("Display", "Windowed", True) Then
                                ToggleCursorHiding(False)
                                AppPaths.SetWindowMode(False)
                            End If
                            ResetFullScreen(True)
                            Thread.Sleep(50)
                            StopVideo()
                            Exit Sub
                        End If
                    Else
                        ' While the device cannot yet be reset, a full-screen menu is switched to
                        ' windowed mode with the cursor shown once. deviceLostHandled stops this
                        ' from repeating, and it is cleared again after a frame that reaches the
                        ' drawing stage.
                        If Not deviceLostHandled Then
                            forceRedraw = True
                            deviceLostHandled = True
                            If Not DisplaySettings.Windowed Then
                                ToggleCursorHiding(True)
                                AppPaths.SetWindowMode(True)
                            End If
                        End If
                    End If
                    ' Waits 200 ms between device checks while the device stays lost.
                    Thread.Sleep(200)
                    renderFrame = False
                End If
            End If

            ' Frames that draw nothing still act on a pending playgame. The window is restored
            ' from minimized and brought to the front, and video is stopped.
            If Not renderFrame Then
                allowInput = True
                allowRender = True
                If TextHelper.Normalize(pendingCommand.Action) = "playgame" Then
                    If WindowState = FormWindowState.Minimized Then
                        WindowState = FormWindowState.Normal
                        StopVideo()
                    End If
                    AppPaths.ActivateWindow(Handle)
                    StopVideo()
                End If
            Else
                If preventSleep Then
                    ' PreventSleep runs at most once every 50,000 ms. If it throws, it is turned
                    ' off for the rest of the session.
                    If Environment.TickCount - lastSleepPrevention > 50000 Then
                        lastSleepPrevention = Environment.TickCount
                        Try
                            NativeMethods.PreventSleep()
                        Catch
                            preventSleep = False
                        End Try
                    End If
                End If

                fps = AppPaths.TargetFps
                fps = 60

                ' elapsed is the gap since the previous frame; the very first frame measures 0.
                If lastFrameTick = 0 Then lastFrameTick = Environment.TickCount
                elapsed = Environment.TickCount - lastFrameTick
                lastFrameTick = Environment.TickCount
                ' Each frame uses up the first slowFrame flag that is set and draws nothing.
                ' Moving lastFrameTick 1000 ms ahead makes the next elapsed negative, so the
                ' slow-frame test cannot fire again while the flags drain.
                If slowFrame3 Then
                    slowFrame3 = False
                    lastFrameTick = Environment.TickCount + 1000
                    renderFrame = False
                ElseIf slowFrame4 Then
                    slowFrame4 = False
                    lastFrameTick = Environment.TickCount + 1000
                    renderFrame = False
                ElseIf slowFrame5 Then
                    slowFrame5 = False
                    lastFrameTick = Environment.TickCount + 1000
                    renderFrame = False
                ElseIf slowFrame6 Then
                    slowFrame6 = False
                    lastFrameTick = Environment.TickCount + 1000
                    renderFrame = False
                ElseIf slowFrame7 Then
                    slowFrame7 = False
                    lastFrameTick = Environment.TickCount + 1000
                    renderFrame = False
                ElseIf slowFrame8 Then
                    slowFrame8 = False
                    lastFrameTick = Environment.TickCount + 1000
                    renderFrame = False
                ElseIf slowFrame9 Then
                    slowFrame9 = False
                    lastFrameTick = Environment.TickCount + 1000
                    renderFrame = False
                End If

                ' At 60 fps one frame is 16.7 ms, so a gap over 31.7 ms (1.9 frames) skips this
                ' frame. Each further multiple passed, from 3 to 9, sets a flag that skips one
                ' more frame. For example, 70 ms passes 3x (50 ms) and 4x (66.7 ms), so three
                ' frames are skipped in all. The lastFrameTick test keeps this from firing while a
                ' skip is still draining.
                If elapsed > 1000 / fps * 1.9 AndAlso lastFrameTick <= Environment.TickCount Then
                    lastFrameTick = Environment.TickCount + 1000
                    renderFrame = False
                    If elapsed > 1000 / fps * 3 Then slowFrame3 = True
                    If elapsed > 1000 / fps * 4 Then slowFrame4 = True
                    If elapsed > 1000 / fps * 5 Then slowFrame5 = True
                    If elapsed > 1000 / fps * 6 Then slowFrame6 = True
                    If elapsed > 1000 / fps * 7 Then slowFrame7 = True
                    If elapsed > 1000 / fps * 8 Then slowFrame8 = True
                    If elapsed > 1000 / fps * 9 Then slowFrame9 = True
                End If

                ' Frames that draw nothing sleep 2 ms so the loop does not busy-wait.
                If Not renderFrame Then Thread.Sleep(2)
                ' The changed flags are cleared before polling, so the save check below sees only
                ' changes made after this point.
                Config.KeyboardChanged = False
                Config.JoystickChanged = False
                ' Input is not polled while a launch is pending (launchgame or launchgame2).
                If pendingCommand.Action <> "launchgame" And pendingCommand.Action <> "launchgame2" Then
                    joystick.UpdateButtonStates()
                    InputState.Reset()
                End If

                ' Drawn frames start from a black clear. Frames that draw nothing present again
                ' only if the renderer still needs a present.
                If renderFrame Then
                    renderer.Clear(Color.Black)
                ElseIf renderer.NeedsPresent() Then
                    Pause(1)
                    renderer.Present()
                Else
                    Thread.Sleep(1)
                End If

                ' Input state is saved only when keys or buttons changed during this frame.
                If Config.KeyboardChanged OrElse Config.JoystickChanged Then
                    Config.SaveInputState(InputState.KeyStates, JoystickInput.LatchedButtons, frameState)
                End If

                deviceLostHandled = False
                ' The launch sequence (state 30) starts only once the wheel has stopped at offset
                ' 0. launchgame2 marks it as started so it does not start again.
                If pendingCommand.Action = "launchgame" Then
                    If wheelOffset = 0 Then
                        frameState = 30
                        pendingCommand.Action = "launchgame2"
                    End If
                End If

                If TextHelper.Normalize(pendingCommand.Action) = "playgame" Then
                    ' A playgame with GameIndex -1, or one whose entry has no GameName, is dropped
                    ' and the queue is cleared.
                    If pendingCommand.GameIndex <> -1 Then
                        Dim launchGame As GameEntry = GetGameByIndex(pendingCommand.GameIndex)
                        If launchGame.GameName <> "" Then
                            menuOpen = False
                            UpdateMenuTiming(True)
                            frameState = 10
                            wheelTarget = 0
                            wheelOffset = 0
                            wheelTarget = itemSpacing * 5
                            wheelOffset = 0
                            ' The input arrays are replaced with empty ones, so keys held at
                            ' launch do not carry over.
                            InputState.KeyStates = New Boolean(255) {}
                            JoystickInput.ButtonStates = New Boolean(-1) {}
                            statusText = TextHelper.Clean(launchGame.DisplayName & " " & texts.Launching)
                            AddSimpleFilter("", "", launchGame.DisplayName)
                            pendingCommand.Action = "launchgame"
                            ' The search starts at firstIndex + 5 as position 0 and compares
                            ' normalized Title, GameName and Manufacturer. A match sets
                            ' wheelOffset to itemSpacing * position (e.g. position 3 with spacing
                            ' 40 gives 120) and ends the frame. With no match, wheelOffset stays
                            ' 0, so the launch can start on the next frame.
                            Dim position As Integer = -1
                            For index As Integer = firstIndex + 5 To UBound(gameList)
                                position = position + 1
                                If TextHelper.Normalize(gameList(index).Title & gameList(index).GameName & gameList(index).Manufacturer) = TextHelper.Normalize(launchGame.Title & launchGame.GameName & launchGame.Manufacturer) Then
                                    wheelOffset = itemSpacing * position
                                    Exit Sub
                                End If
                            Next
                        Else
                            pendingCommand.Action = "ignore"
                            QueueClear()
                        End If
                    Else
                        pendingCommand.Action = "ignore"
                        QueueClear()
                    End If
                End If

                ' In these states a zoom above 1 shrinks by 0.05 per frame at 60 fps and is
                ' clamped at 1. The 60/frameRate factor keeps the rate per second fixed, e.g. 0.1
                ' per frame at 30 fps.
                Select Case frameState
                    Case 4, 6, 7, 10, 20, 25, 26
                        If renderer.GetScale() > 1 Then
                            renderer.SetScale(renderer.GetScale() - 0.05 * (60 / frameRate))
                            If renderer.GetScale() < 1 Then renderer.SetScale(1)
                        Else
                            If renderer.GetScale() < 1 Then renderer.SetScale(1)
                        End If
                End Select

                Select Case frameState
                    Case 2
                        frameState = 6

                    Case 4
                        If versionExpired Then
                            ShowVersionExpired()
                            Exit Sub
                        End If
                        If playVideos Then
                            If videoPlayer IsNot Nothing Then
                                UpdateFrame(False, True, True, False)
                                If videoPlayer IsNot Nothing Then
                                    Try
                                        ' The intro ends when the position passes Duration - 2,
                                        ' when the graph stops running, or on any key or button.
                                        ' An exception from the player ends it the same way, and
                                        ' the three video textures are released in both cases.
                                        If videoPlayer.GetPosition() > videoPlayer.Duration - 2 OrElse videoPlayer.GetState(False) <> FilterState.Running OrElse InputState.AnyKeyDown() OrElse joystick.AnyButtonDown() Then
                                            videoPlayer.Dispose()
                                            videoPlayer = Nothing
                                            DisposeReference(videoTextures(0))
                                            DisposeReference(videoTextures(1))
                                            DisposeReference(videoTextures(2))
                                            frameState = 6
                                        End If
                                    Catch
                                        Try
                                            videoPlayer.Dispose()
                                            videoPlayer = Nothing
                                        Catch
                                        End Try
                                        DisposeReference(videoTextures(0))
                                        DisposeReference(videoTextures(1))
                                        DisposeReference(videoTextures(2))
                                        frameState = 6
                                    End Try
                                Else
                                    frameState = 6
                                End If
                            Else
                                frameState = 6
                            End If
                            If frameState = 6 Then
                                frameState = 4
                                Dim skipIntro As Boolean = True
                                If InputState.AnyKeyDown() OrElse joystick.AnyButtonDown() Then
                                    skipIntro = True
                                End If
                                If skipIntro Then
                                    frameState = 6
                                    UpdateMenuTiming(True)
                                End If
                            End If
                        Else
                            frameState = 6
                        End If
                        UpdateMenuTiming(True)

                    Case 6
                        If versionExpired Then
                            ShowVersionExpired()
                            Exit Sub
                        End If
                        ProcessKeyInput()
                        AnimationTimer.Enabled = True
                        UpdateFrame(True, False, False, False)
                        DrawBackground()
                        If DisplaySettings.Rotation <= 0 And Not (DisplaySettings.Windowed Or DisplaySettings.Stretched) Then
                            ' The ticker moves left 10 px per frame at 60 fps when the display is
                            ' unrotated and not windowed or stretched, and 8 px otherwise.
                            ' 60/frameRate keeps the speed per second fixed.
                            tickerPosition -= 10 * (60 / frameRate)
                        Else
                            tickerPosition -= 8 * (60 / frameRate)
                        End If
                        ' The width is measured only while it is still 0, so normally once per
                        ' ticker text.
                        If tickerWidth = 0 Then
                            tickerWidth = textFont.MeasureText(tickerText, Convert.ToSingle(tickerPosition) + 1, DisplaySettings.Height - Convert.ToInt32(theme.MessageFont.GetSize() * 0.95) + 1, Convert.ToInt32(theme.MessageFont.GetSize() * 0.85), False, Color.Black, 1, True)
                        End If
                        ' The text is drawn twice: a black copy 1 px right and down as a shadow,
                        ' then the white text on top.
                        textFont.DrawText(tickerText, Convert.ToSingle(tickerPosition) + 1, DisplaySettings.Height - Convert.ToInt32(theme.MessageFont.GetSize() * 0.95) + 1, Convert.ToInt32(theme.MessageFont.GetSize() * 0.85), False, Color.Black)
                        textFont.DrawText(tickerText, Convert.ToSingle(tickerPosition), DisplaySettings.Height - Convert.ToInt32(theme.MessageFont.GetSize() * 0.95), Convert.ToInt32(theme.MessageFont.GetSize() * 0.85), False, Color.White)
                        ' Once the ticker's right edge passes x = 0, it restarts at the right
                        ' screen edge and the menu moves to state 10. tickerWidth > 0 stops an
                        ' unmeasured ticker from ending at once.
                        If tickerWidth + tickerPosition < 0 And tickerWidth > 0 Then
                            tickerPosition = DisplaySettings.Width
                            frameState = 10
                            ' publishState 2 starts the publish session on a low-priority
                            ' background thread. It is set to 5 first, so this block does not
                            ' start a second thread.
                            If publishState = 2 Then
                                publishState = 5
                                publishThread = Nothing
                                publishThread = New Thread(AddressOf RunPublishSession)
                                publishThread.IsBackground = True
                                publishThread.Priority = ThreadPriority.Lowest
                                publishThread.Start()
                            End If
                        End If
                        DrawWheel()
                        If showWheelExtras Then DrawWheelExtras()
                        DrawFadeOverlay()
                        DrawCenteredLayer()
                        DrawInfo()

                    Case 10
                        If versionExpired Then
                            ShowVersionExpired()
                            Exit Sub
                        End If
                        If publishState = 2 Then
                            publishState = 5
                            publishThread = Nothing
                            publishThread = New Thread(AddressOf RunPublishSession)
                            publishThread.IsBackground = True
                            publishThread.Priority = ThreadPriority.Lowest
                            publishThread.Start()
                        End If
                        ' The update notice goes at the top of infoLines. The array grows by one,
                        ' entries shift down from the end, then entry 0 gets the new Text.
                        ' updateAvailable is cleared so the notice is added only once.
                        If updateAvailable And Not hideUpdateNotice Then
                            ReDim Preserve infoLines(UBound(infoLines) + 1)
                            For index As Integer = UBound(infoLines) - 1 To 0 Step -1
                                infoLines(index + 1) = infoLines(index)
                            Next
                            infoLines(0).Text = "New version available " & latestVersion
                            updateAvailable = False
                        End If
                        UpdateFrame(True, False, False, False)
                        DrawBackground()
                        PaintLoginBanner()
                        DrawWheel()
                        If showWheelExtras Then DrawWheelExtras()
                        DrawFadeOverlay()
                        DrawCenteredLayer()
                        DrawInfo()
                        ' Labels fade only when no video is playing for the selected item. Alpha
                        ' drops 0.176 per frame at 60 fps and is clamped at 0.
                        If Not (currentVideo IsNot Nothing And currentVideoIndex = selectedIndex) Then
                            If labelAlpha > 0 Then
                                labelAlpha -= 0.176 * (60 / frameRate)
                                If labelAlpha > 0 Then DrawLabels()
                            End If
                            If labelAlpha < 0 Then labelAlpha = 0
                        End If
                        ' The overlay fades 7 per frame whatever the frame rate, so from 255 it
                        ' takes 37 frames to reach 0. The clamp keeps CByte in range.
                        If overlayImage IsNot Nothing And overlayAlpha > 0 Then
                            overlayAlpha -= 7
                            If overlayAlpha < 0 Then overlayAlpha = 0
                            overlayImage.Draw(New Rectangle(0, 0, DisplaySettings.Width, DisplaySettings.Height), CByte(overlayAlpha))
                        End If
                        ProcessKeyInput()

                    Case 14
                        PrepareOverlayIn()
                        If overlayImage Is Nothing Then
                            frameState = 10
                            Exit Sub
                        End If
                        ' Fades in 7 per frame, capped at 255 so CByte cannot overflow. With no
                        ' overlay image, the menu falls back to state 10.
                        If overlayAlpha < 255 Then overlayAlpha += 7
                        If overlayAlpha > 255 Then overlayAlpha = 255
                        UpdateFrame(True, False, False, False)
                        DrawBackground()
                        DrawLabels()
                        PaintLoginBanner()
                        DrawFadeOverlay()
                        overlayImage.Draw(New Rectangle(0, 0, DisplaySettings.Width, DisplaySettings.Height), CByte(overlayAlpha))

                    Case 16
                        PrepareOverlayOut()
                        If overlayImage Is Nothing Then
                            frameState = 10
                            Exit Sub
                        End If
                        If overlayAlpha < 255 Then overlayAlpha += 7
                        If overlayAlpha > 255 Then overlayAlpha = 255
                        UpdateFrame(True, False, False, False)
                        DrawBackground()
                        DrawLabels()
                        PaintLoginBanner()
                        DrawFadeOverlay()
                        overlayImage.Draw(New Rectangle(0, 0, DisplaySettings.Width, DisplaySettings.Height), CByte(overlayAlpha))

                    Case 20
                        UpdateFrame(True, False, False, False)
                        DrawBackground()
                        PaintLoginBanner()
                        DrawWheel()
                        DrawWheelExtras()
                        DrawLabels()
                        DrawFadeOverlay()
                        DrawCenteredLayer()
                        DrawInfo()
                        DrawSelection()

                    Case 26
                        ' exitAlpha rises 28 per frame and hits its 255 cap on the 10th frame. The
                        ' shadow uses exitAlpha / 1.75, which gives 146 at full.
                        exitAlpha += 28
                        If exitAlpha > 255 Then exitAlpha = 255
                        UpdateFrame(True, False, False, False)
                        DrawBackground()
                        Dim message As String = "Keep held to exit"
                        Dim textWidth As Double = textFont.MeasureText(message, Convert.ToInt32(tickerPosition), DisplaySettings.Height * 2, Convert.ToInt32(theme.MessageFont.GetSize() * 1.5), False, Color.White)
                        DrawTextBorder(textFont, message, Convert.ToSingle(DisplaySettings.Width / 2 - textWidth / 2), Convert.ToInt32(DisplaySettings.Height / 2) - theme.MessageFont.GetSize() * 2, Convert.ToInt32(theme.MessageFont.GetSize() * 1.5), False, Color.FromArgb(exitAlpha, textColor.R, textColor.G, textColor.B), Color.FromArgb(Convert.ToInt32(exitAlpha / 1.75), shadowColor.R, shadowColor.G, shadowColor.B))
                        ' The countdown shows 6 minus the whole seconds since exitPromptTime.
                        Dim secondsLeft As Integer = 6 - Convert.ToInt32(Math.Abs(DateDiff(DateInterval.Second, exitPromptTime, Now)))
                        Dim countdown As String = secondsLeft.ToString()
                        textWidth = textFont.MeasureText(countdown, Convert.ToInt32(tickerPosition), DisplaySettings.Height * 2, Convert.ToInt32(theme.MessageFont.GetSize() * 1.8), False, Color.White)
                        DrawTextBorder(textFont, countdown, Convert.ToSingle(DisplaySettings.Width / 2 - textWidth / 2), Convert.ToInt32(DisplaySettings.Height / 2) + theme.MessageFont.GetSize() * 1, Convert.ToInt32(theme.MessageFont.GetSize() * 1.8), False, Color.FromArgb(exitAlpha, textColor.R, textColor.G, textColor.B), Color.FromArgb(Convert.ToInt32(exitAlpha / 1.75), shadowColor.R, shadowColor.G, shadowColor.B))
                        ' After more than 3 seconds, the prompt is cancelled (state -1) if the
                        ' exit key or button is up, or was never seen held.
                        If Math.Abs(DateDiff(DateInterval.Second, exitPromptTime, Now)) > 3 Then
                            If Not (InputState.GetKeyState(InputState.KeyCodes.Exit) <> 0 Or joystick.IsButtonDown(joystick.ButtonCodes.Exit)) OrElse Not exitKeyHeld Then
                                frameState = -1
                            End If
                        End If
                        ' exitKeyHeld is recorded only while 1 to 3 whole seconds have passed.
                        If Math.Abs(DateDiff(DateInterval.Second, exitPromptTime, Now)) > 0 AndAlso Math.Abs(DateDiff(DateInterval.Second, exitPromptTime, Now)) < 4 Then
                            If InputState.GetKeyState(InputState.KeyCodes.Exit) <> 0 Or joystick.IsButtonDown(joystick.ButtonCodes.Exit) Then
                                exitKeyHeld = True
                            End If
                        End If
                        DrawFadeOverlay()
                        ' Past 5 seconds with the prompt still up, the exit is confirmed.
                        If Math.Abs(DateDiff(DateInterval.Second, exitPromptTime, Now)) > 5 And frameState <> -1 Then
                            exitConfirmed = True
                        End If

                    Case 30
                        UpdateFrame(True, False, False, False)
                        DrawBackground()
                        PaintLoginBanner()
                        DrawFadeOverlay()
                        ' Waits until isBusy clears, then either plays the game's launch video
                        ' hidden or stops the video process and sends the command directly.
                        Do While isBusy
                            Pause(1)
                        Loop
                        If gameList(selectedIndex).LaunchVideo <> "" Then
                            videoProcess = Controller.Launch(Controller.LaunchMode.Normal, gameList(selectedIndex).LaunchVideo, 0, 0, Controller.ShowMode.Hidden)
                            ResetItemIfNotSet(videoProcess)
                        Else
                            Controller.Stop(videoProcess)
                            SendCommand(commandId)
                        End If
                        If labelAlpha > 0 Then
                            labelAlpha -= 0.176 * (60 / frameRate)
                            If labelAlpha > 0 Then DrawLabels()
                        End If
                        If labelAlpha < 0 Then labelAlpha = 0
                        If overlayImage IsNot Nothing And overlayAlpha > 0 Then
                            overlayAlpha -= 7
                            If overlayAlpha < 0 Then overlayAlpha = 0
                            overlayImage.Draw(New Rectangle(0, 0, DisplaySettings.Width, DisplaySettings.Height), CByte(overlayAlpha))
                        End If
                        ' The fade-out is 15 frames at 60 fps, converted to the actual rate. For
                        ' example, at 30 fps 7.5 rounds to 8.
                        renderer.StartFadeOut(Convert.ToInt32(15 * (60 / frameRate)), True)
                        DrawCenteredLayer()
                        frameState = 31

                    Case 31
                        UpdateMenuTiming(True)
                        UpdateFrame(True, False, False, False)
                        DrawBackground()
                        DrawFadeOverlay()
                        If labelAlpha > 0 Then
                            labelAlpha -= 0.176 * (60 / frameRate)
                            If labelAlpha > 0 Then DrawLabels()
                        End If
                        If labelAlpha < 0 Then labelAlpha = 0
                        If overlayImage IsNot Nothing And overlayAlpha > 0 Then
                            overlayAlpha -= 7
                            If overlayAlpha < 0 Then overlayAlpha = 0
                            overlayImage.Draw(New Rectangle(0, 0, DisplaySettings.Width, DisplaySettings.Height), CByte(overlayAlpha))
                        End If
                        DrawCenteredLayer()
                        ' Zooms in 0.07 per frame at 60 fps, about 23 frames from 1 to 2.6. It
                        ' then moves to state 32, or earlier once Brightness reaches 0.
                        If renderer.GetScale() < 2.6 Then
                            renderer.SetScale(renderer.GetScale() + 0.07 * (60 / frameRate))
                        Else
                            frameState = 32
                            renderer.Brightness = 0
                        End If
                        If renderer.Brightness < 1 Then frameState = 32

                    Case 32
                        ' frameState goes back to 10 first, so the menu resumes even if this block
                        ' leaves early.
                        frameState = 10
                        renderer.Brightness = 0
                        Try
                            ' The blackout image is drawn at scale 1 and full brightness, then the
                            ' earlier scale and brightness are restored. BrightnessFactor is left
                            ' at 0.964.
                            If drawBlackout Then
                                Dim savedScale As Double = renderer.GetScale()
                                Dim savedBrightness As Byte = renderer.Brightness
                                renderer.SetScale(1)
                                renderer.Brightness = 255
                                renderer.BrightnessFactor = 1
                                Try
                                    blackoutImage.Draw(New RectangleF(0, 0, DisplaySettings.Width, DisplaySettings.Height), 255)
                                Catch
                                End Try
                                renderer.SetScale(savedScale)
                                renderer.Brightness = savedBrightness
                                renderer.BrightnessFactor = 0.964
                            End If
                            renderer.Present()
                            ' Seven passes clear and present black frames 10 ms apart, about 70 ms
                            ' in all. Each pass also resets scale and factor and stops video.
                            For index As Integer = 0 To 6
                                renderer.Clear(Color.Black)
                                renderer.ClearBackBuffer(Color.Black)
                                Thread.Sleep(10)
                                renderer.Present()
                                renderer.SetScale(1)
                                renderer.BrightnessFactor = 1
                                StopVideo()
                            Next
                        Catch
                        End Try
                        RunWithRestoredPriority()
                        ' If the form is no longer created after that call, nothing more is done.
                        If Not Created Then
                            Exit Sub
                        End If
                        If useFilters Then
                            RebuildDisplay(False, False, False, False)
                        Else
                            RefreshDisplay()
                        End If
                        ' The menu comes back zoomed and fades in over 5 frames at 60 fps, scaled
                        ' by 60/frameRate.
                        renderer.SetScale(2.5 * (60 / frameRate))
                        renderer.StartFadeIn(Convert.ToInt32(5 * (60 / frameRate)), True)
                        Exit Sub

                    ' Same sequence as states 30 to 32, but it always stops the video process and
                    ' sends the command. It ends with ConfigureSingleApp.
                    Case 40
                        UpdateMenuTiming(True)
                        UpdateFrame(True, False, False, False)
                        DrawBackground()
                        PaintLoginBanner()
                        DrawFadeOverlay()
                        Do While isBusy
                            Pause(1)
                        Loop
                        Controller.Stop(videoProcess)
                        SendCommand(commandId)
                        If labelAlpha > 0 Then
                            labelAlpha -= 0.176 * (60 / frameRate)
                            If labelAlpha > 0 Then DrawLabels()
                        End If
                        If labelAlpha < 0 Then labelAlpha = 0
                        If overlayImage IsNot Nothing And overlayAlpha > 0 Then
                            overlayAlpha -= 7
                            If overlayAlpha < 0 Then overlayAlpha = 0
                            overlayImage.Draw(New Rectangle(0, 0, DisplaySettings.Width, DisplaySettings.Height), CByte(overlayAlpha))
                        End If
                        renderer.StartFadeOut(Convert.ToInt32(15 * (60 / frameRate)), True)
                        DrawCenteredLayer()
                        frameState = 41

                    Case 41
                        UpdateMenuTiming(True)
                        UpdateFrame(True, False, False, False)
                        DrawBackground()
                        DrawFadeOverlay()
                        If labelAlpha > 0 Then
                            labelAlpha -= 0.176 * (60 / frameRate)
                            If labelAlpha > 0 Then DrawLabels()
                        End If
                        If labelAlpha < 0 Then labelAlpha = 0
                        If overlayImage IsNot Nothing And overlayAlpha > 0 Then
                            overlayAlpha -= 7
                            If overlayAlpha < 0 Then overlayAlpha = 0
                            overlayImage.Draw(New Rectangle(0, 0, DisplaySettings.Width, DisplaySettings.Height), CByte(overlayAlpha))
                        End If
                        DrawCenteredLayer()
                        If renderer.GetScale() < 2.6 Then
                            renderer.SetScale(renderer.GetScale() + 0.07 * (60 / frameRate))
                        Else
                            frameState = 32
                            renderer.Brightness = 0
                        End If
                        If renderer.Brightness < 1 Then frameState = 42

                    Case 42
                        frameState = 10
                        renderer.Brightness = 0
                        Try
                            If drawBlackout Then
                                Dim savedScale As Double = renderer.GetScale()
                                Dim savedBrightness As Byte = renderer.Brightness
                                renderer.SetScale(1)
                                renderer.Brightness = 255
                                renderer.BrightnessFactor = 1
                                Try
                                    blackoutImage.Draw(New RectangleF(0, 0, DisplaySettings.Width, DisplaySettings.Height), 255)
                                Catch
                                End Try
                                renderer.SetScale(savedScale)
                                renderer.Brightness = savedBrightness
                                renderer.BrightnessFactor = 0.964
                            End If
                            renderer.Present()
                            For index As Integer = 0 To 6
                                renderer.Clear(Color.Black)
                                renderer.ClearBackBuffer(Color.Black)
                                Thread.Sleep(10)
                                renderer.Present()
                                renderer.SetScale(1)
                                renderer.BrightnessFactor = 1
                                StopVideo()
                            Next
                        Catch
                        End Try
                        ConfigureSingleApp()
                        If Not Created Then
                            Exit Sub
                        End If
                        If useFilters Then
                            RebuildDisplay(False, False, False, False)
                        Else
                            RefreshDisplay()
                        End If
                        renderer.SetScale(2.5 * (60 / frameRate))
                        renderer.StartFadeIn(Convert.ToInt32(5 * (60 / frameRate)), True)
                        Exit Sub
                End Select

                If screensaverEnabled Then
                    ' Any key, button or mouse movement counts as activity. The cursor position is
                    ' stored every frame for the next comparison.
                    If joystick.AnyButtonDown() OrElse InputState.AnyKeyDown() OrElse Cursor.Position.X <> lastCursorPosition.X OrElse Cursor.Position.Y <> lastCursorPosition.Y Then
                        UpdateMenuTiming(False)
                    End If
                    lastCursorPosition.X = Cursor.Position.X
                    lastCursorPosition.Y = Cursor.Position.Y
                    ' If the idle limit passes while the foreground activity is not active, the
                    ' timer restarts instead of starting the screensaver.
                    If Environment.TickCount - lastActivityTick > 60000 * screensaverMinutes And Not screensaverActive Then
                        If Not Config.IsActive(Config.ActivityKind.Foreground) Then
                            lastActivityTick = Environment.TickCount
                        End If
                    End If
                    ' The idle limit is screensaverMinutes * 60,000 ms, e.g. 5 gives 300,000 ms.
                    If Environment.TickCount - lastActivityTick > 60000 * screensaverMinutes Then
                        If Not screensaverActive Then
                            QueueRefresh("In Screensaver")
                            If redrawOnScreensaver Then forceRedraw = True
                            Do While isBusy
                                Pause(1)
                            Loop
                            If screensaverVideos.Count > 0 Then
                                Dim pick As Integer = 0
                                If screensaverVideos.Count > 1 Then
                                    ' Gives an index from 0 to Count - 1. For example, with 3
                                    ' videos, Rnd 0.8 gives 160, then 1.6, then index 2.
                                    pick = Convert.ToInt32(Convert.ToInt32(Rnd() * ((screensaverVideos.Count - 1) * 100)) / 100)
                                End If
                                ' Any screensaver or background video still running is stopped
                                ' before the new one starts.
                                If screensaverProcess <> 0 Then Controller.Stop(screensaverProcess)
                                If backgroundProcess <> 0 Then Controller.Stop(backgroundProcess)
                                If backgroundItems.Count >= 1 Then DeleteItemIfNotSet(backgroundId)
                                Dim videoFile As String = screensaverVideos(pick).ToString()
                                screensaverProcess = Controller.Launch(CType(0, Controller.LaunchMode), videoFile, 0, 0, Controller.ShowMode.Hidden)
                                ResetItemIfNotSet(screensaverProcess)
                            End If
                            screensaverActive = True
                        Else
                            If screensaverProcess <> 0 Then
                                If GetItemStatus(screensaverProcess) <> ControlState.Finished Then
                                    Controller.Stop(screensaverProcess)
                                    If backgroundItems.Count >= 1 And Not forceRedraw Then ResetItemIfNotSet(backgroundId)
                                End If
                            End If
                        End If
                        ' Attract mode runs on the first idle frame and then every attractSeconds.
                        ' jump is 1 to UBound/2, and the wheel scrolls (jump + 18) / 2 items:
                        ' backwards when jump is over a quarter of the list, otherwise forwards.
                        ' For example, jump 10 gives 28, which is 14 items.
                        If lastAttractTick = 0 OrElse Environment.TickCount - lastAttractTick > attractSeconds * 1000 Then
                            lastAttractTick = Environment.TickCount
                            ResetAttract()
                            DisposeReference(overlayImage)
                            frameState = 10
                            Dim jump As Integer = Convert.ToInt32(Rnd() * (UBound(gameList) / 2))
                            If jump = 0 Then jump = 1
                            If jump > UBound(gameList) / 4 Then
                                jump = jump + 18
                                wheelOffset -= itemSpacing * Convert.ToInt32(Math.Abs(jump / 2))
                            Else
                                jump = jump + 18
                                wheelOffset += itemSpacing * Convert.ToInt32(Math.Abs(jump / 2))
                            End If
                        End If
                    End If
                End If

                frameTime = Environment.TickCount - startTick
                ' On drawn frames the blackout image goes on top at scale 1 and full brightness,
                ' with scale and brightness restored before the present.
                If renderFrame Then
                    Pause(1)
                    If drawBlackout Then
                        Dim savedScale As Double = renderer.GetScale()
                        Dim savedBrightness As Byte = renderer.Brightness
                        renderer.SetScale(1)
                        renderer.Brightness = 255
                        renderer.BrightnessFactor = 1
                        Try
                            blackoutImage.Draw(New RectangleF(0, 0, DisplaySettings.Width, DisplaySettings.Height), 255)
                        Catch
                        End Try
                        renderer.SetScale(savedScale)
                        renderer.Brightness = savedBrightness
                        renderer.BrightnessFactor = 0.964
                    End If
                    renderer.Present()
                End If

                UpdateStatus()
            End If
        End If
    End Sub
#End Region 'Rendering

End Class
