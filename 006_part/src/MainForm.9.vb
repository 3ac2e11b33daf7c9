' Draws the backbox picture, the current video frame, a fading underlay, and a centered overlay
' picture with a scrolling label list. It also finds each system's overlay and underlay files in
' the media folders, and it disposes all of these surfaces on shutdown. UpdateFrame, DrawOverlay,
' DrawCenteredLayer and DrawLabels each step a fade or scale counter on every call and clamp it,
' so repeated calls make the fade-ins. RefreshImagePaths sets UnderlayFade or OverlayFade back to
' 0 whenever it swaps in a new surface. Whenever drawing turns the renderer away from
' DisplaySettings.Rotation to fit a landscape or portrait image, it turns it back afterwards,
' including in the Catch. RefreshImagePaths(True) fills the per-system paths that
' RefreshImagePaths(False) reads, and ReleaseResources waits for OverlaysThread before disposing
' surfaces.
Imports System.IO
Imports System.Runtime.ExceptionServices
Imports System.Threading

Partial Public Class MainForm
    Inherits Form

#Region "Backbox and Full Screen Overlays and Underlays Graphics"

    ''' <summary>
    ''' Draws one step of the backbox and of the current video surface. NoCache switches both to an
    ''' aspect-fit picture centered on screen. FirstPass forces the shared alpha to 255 on the
    ''' cached path. PerGameLoad lets drawing run while overlays are hidden. CaptureOverlayOnly
    ''' makes the end-of-video case rewind and keep drawing instead of clearing. The attribute lets
    ''' the plain Catch below also receive corrupted-state exceptions under .NET Framework, so the
    ''' renderer rotation is still restored.
    ''' </summary>
    <HandleProcessCorruptedStateExceptions()>
    Private Sub UpdateFrame(ByVal CaptureOverlayOnly As Boolean, ByVal NoCache As Boolean, ByVal FirstPass As Boolean, Optional ByVal PerGameLoad As Boolean = False)
        ' Stays 0 unless CurrentSurfaceIndex is 0, 1 or 2; the Select below maps it to the slot
        ' one behind it in the ring of three.
        Dim CurrentIndex As Integer = 0
        ' In desktop mode every draw takes the aspect-fit, centered path and the cached rotation
        ' handling is skipped.
        If DesktopMode Then
            NoCache = True
        End If
        Dim FrameLoaded As Boolean = False
        ' CurrentThreadIndex holds a TickCount timestamp; 0 counts as unset, so the first call
        ' seeds it and ThreadRunTime starts at 0.
        If CurrentThreadIndex = 0 Then
            CurrentThreadIndex = Environment.TickCount
        End If
        ' Milliseconds since the timestamp was last reset; each call that reaches the drawing
        ' branch resets the timestamp, and promoting a preloaded surface forces this value to 0.
        Dim ThreadRunTime As Integer = Environment.TickCount - CurrentThreadIndex
        ' With overlays hidden and no per-game load, nothing is drawn; the shared fade still rises
        ' by 14 per call, but only once the loading thread has ended. With MaxFade at 255 and a
        ' start at 0, it reaches full after 19 calls (18 × 14 = 252, then 266 clamps to 255).
        If Not OverlaysVisible AndAlso Not PerGameLoad Then
            If Not NoCache Then
                If OverlaysThread IsNot Nothing Then
                    If Not OverlaysThread.IsAlive Then
                        'Fade Overlays up now
                        If BackBoxFade < MaxFade Then
                            BackBoxFade += 14
                        End If
                        ' The step of 14 can overshoot, so the clamp keeps the value at MaxFade
                        ' for the alpha helpers.
                        If BackBoxFade > MaxFade Then
                            BackBoxFade = MaxFade
                        End If
                    End If
                End If
            End If
        Else
            ' Restarts the run-time clock on every drawing call.
            CurrentThreadIndex = Environment.TickCount
            ' SurfaceResetState is a request flag consumed here and put back to 0. A value of 2
            ' disposes the three video surfaces. A value of 3 does the same and also moves the
            ' backbox index to CurrentThreadErrorIndex. A value of 1 makes the preloaded surface
            ' current.
            If SurfaceResetState = 2 Then
                'Dispose this index and reset
                DisposeReference(VideoSurfaces(0))
                DisposeReference(VideoSurfaces(1))
                DisposeReference(VideoSurfaces(2))
                SurfaceResetState = 0
            Else
                If SurfaceResetState = 3 Then
                    ' The surfaces are disposed before the index changes, so the backbox test
                    ' below sees no video surfaces and draws from the new index on this same call.
                    DisposeReference(VideoSurfaces(0))
                    DisposeReference(VideoSurfaces(1))
                    DisposeReference(VideoSurfaces(2))
                    'Change index here
                    CurrentThreadIndexIndex = CurrentThreadErrorIndex
                    SurfaceResetState = 0
                End If
                ' Checked after state 3, which has already set the flag to 0, so a single call
                ' handles at most one request.
                If SurfaceResetState = 1 Then
                    '1 is indicator to move the preloaded surface to the current surface
                    CurrentSurfaceIndex = PreloadedSurfaceIndex
                    ThreadRunTime = 0
                    SurfaceResetState = 0
                End If
                ' Everything that changes renderer rotation or flips sits inside this Try, so a
                ' failure part way through still reaches the rotation restore in the Catch.
                Try
                    ' The backbox is drawn only while all three video surfaces are empty, so a
                    ' playing video replaces it. Because And does not short-circuit, every
                    ' operand, including the array lookup, is evaluated.
                    If VideoSurfaces(0) Is Nothing And
                           VideoSurfaces(1) Is Nothing And
                           VideoSurfaces(2) Is Nothing And
                           BackBoxSurfaces(CurrentThreadIndexIndex) IsNot Nothing And
                           Not NowDisposing Then
                        ' Clears flips left from an earlier call before the orientation choice
                        ' below sets them again.
                        BackBoxSurfaces(CurrentThreadIndexIndex).Media.FlippedHorizontal = False
                        BackBoxSurfaces(CurrentThreadIndexIndex).Media.FlippedVertical = False
                        If BackBoxFade < MaxFade Then
                            BackBoxFade += 14
                        End If
                        If BackBoxFade > MaxFade Then
                            BackBoxFade = MaxFade
                        End If
                        If Not NoCache Then
                            ' A landscape backbox (width ≥ height) is drawn with the renderer
                            ' turned away from the display rotation. For display 90 the draw is at
                            ' 0. For 270 it is at 0 with both flips. For 0 it is at 90 with both
                            ' flips. The first select sets this up, the second draws, and the
                            ' third restores the display rotation.
                            If BackBoxSurfaces(CurrentThreadIndexIndex).SurfaceWidth() >= BackBoxSurfaces(CurrentThreadIndexIndex).SurfaceHeight() Then
                                Select Case DisplaySettings.Rotation
                                    Case 90
                                        Renderer.SetRotation(0)
                                    Case 270
                                        Renderer.SetRotation(0)
                                        BackBoxSurfaces(CurrentThreadIndexIndex).Media.FlippedHorizontal = True
                                        BackBoxSurfaces(CurrentThreadIndexIndex).Media.FlippedVertical = True
                                    Case Else
                                        Renderer.SetRotation(90)
                                        BackBoxSurfaces(CurrentThreadIndexIndex).Media.FlippedVertical = True
                                        BackBoxSurfaces(CurrentThreadIndexIndex).Media.FlippedHorizontal = True
                                End Select
                                Select Case DisplaySettings.Rotation
                                    Case 90
                                        ' For rotation 90 and 270 the picture fills BitmapWidth ×
                                        ' BitmapHeight. For rotation 0 with either sidebar flag,
                                        ' width and height are swapped.
                                        BackBoxSurfaces(CurrentThreadIndexIndex).Draw(New Rectangle(0, 0, DisplaySettings.BitmapWidth, DisplaySettings.BitmapHeight), TextHelper.ClampAlpha(BackBoxFade))
                                    Case 270
                                        BackBoxSurfaces(CurrentThreadIndexIndex).Draw(New Rectangle(0, 0, DisplaySettings.BitmapWidth, DisplaySettings.BitmapHeight), TextHelper.ClampAlpha(BackBoxFade))
                                    Case Else
                                        If DisplaySettings.NoRotationSideBar1 Or DisplaySettings.NoRotationSideBar2 Then
                                            BackBoxSurfaces(CurrentThreadIndexIndex).Draw(New Rectangle(0, 0, DisplaySettings.BitmapHeight, DisplaySettings.BitmapWidth), TextHelper.ClampAlpha(BackBoxFade))
                                        Else
                                            ' Without sidebars the picture becomes a band. For
                                            ' ScreenWidth 1920: y = |1920 − 2304| = 384, width =
                                            ' ScreenHeight, height = Convert.ToInt32(1920 / 1.66)
                                            ' = 1157.
                                            BackBoxSurfaces(CurrentThreadIndexIndex).Draw(New Rectangle(0, Math.Abs(DisplaySettings.ScreenWidth - Convert.ToInt32(DisplaySettings.ScreenWidth * 1.2)), DisplaySettings.ScreenHeight, Convert.ToInt32(DisplaySettings.ScreenWidth / 1.66)), TextHelper.ClampAlpha(BackBoxFade))
                                        End If
                                End Select
                                ' Puts the renderer back to the rotation the rest of the frame is
                                ' drawn with.
                                Select Case DisplaySettings.Rotation
                                    Case 90
                                        Renderer.SetRotation(90)
                                    Case 270
                                        Renderer.SetRotation(270)
                                    Case Else
                                        Renderer.SetRotation(0)
                                End Select
                            Else
                                ' A portrait backbox is drawn unflipped at the current rotation.
                                ' For 90 and 270 the rectangle takes BitmapHeight × BitmapWidth.
                                ' For 0 without sidebars it is a vertical band whose x and width
                                ' follow the same arithmetic as the landscape band.
                                BackBoxSurfaces(CurrentThreadIndexIndex).Media.FlippedVertical = False
                                BackBoxSurfaces(CurrentThreadIndexIndex).Media.FlippedHorizontal = False
                                Select Case DisplaySettings.Rotation
                                    Case 90
                                        BackBoxSurfaces(CurrentThreadIndexIndex).Draw(New Rectangle(0, 0, DisplaySettings.BitmapHeight, DisplaySettings.BitmapWidth), TextHelper.ClampAlpha(BackBoxFade))
                                    Case 270
                                        BackBoxSurfaces(CurrentThreadIndexIndex).Draw(New Rectangle(0, 0, DisplaySettings.BitmapHeight, DisplaySettings.BitmapWidth), TextHelper.ClampAlpha(BackBoxFade))
                                    Case Else
                                        If DisplaySettings.NoRotationSideBar1 Or DisplaySettings.NoRotationSideBar2 Then
                                            BackBoxSurfaces(CurrentThreadIndexIndex).Draw(New Rectangle(0, 0, DisplaySettings.BitmapWidth, DisplaySettings.BitmapHeight), TextHelper.ClampAlpha(BackBoxFade))
                                        Else
                                            BackBoxSurfaces(CurrentThreadIndexIndex).Draw(New Rectangle(Math.Abs(DisplaySettings.ScreenWidth - Convert.ToInt32(DisplaySettings.ScreenWidth * 1.2)), 0, Convert.ToInt32(DisplaySettings.ScreenWidth / 1.66), DisplaySettings.BitmapHeight), TextHelper.ClampAlpha(BackBoxFade))
                                        End If
                                End Select
                            End If
                        Else
                            'find the size/range of the picture so that it fits the screen
                            Dim vwidth As Integer = 0
                            ' Aspect fit: scale to the screen width, and if the height then
                            ' overflows, scale to the screen height instead, then center. For an
                            ' 800×600 image on 1920×1080: 2.4 gives 1440 high, which is too tall.
                            ' So 1.8 gives 1440×1080 at x = 960 − 720 = 240, y = 0.
                            Dim vheight As Integer = 0
                            Dim PercentNeeded As Double = 0
                            vwidth = DisplaySettings.ScreenWidth
                            ' A zero image width gives Infinity in Double division, and
                            ' Convert.ToInt32 then throws OverflowException, which lands in the
                            ' Catch.
                            PercentNeeded = DisplaySettings.ScreenWidth / BackBoxSurfaces(CurrentThreadIndexIndex).Media.ImageWidth()
                            vheight = Convert.ToInt32(BackBoxSurfaces(CurrentThreadIndexIndex).Media.ImageHeight() * PercentNeeded)
                            If vheight > DisplaySettings.ScreenHeight Then
                                vheight = DisplaySettings.ScreenHeight
                                PercentNeeded = DisplaySettings.ScreenHeight / BackBoxSurfaces(CurrentThreadIndexIndex).Media.ImageHeight()
                                vwidth = Convert.ToInt32(BackBoxSurfaces(CurrentThreadIndexIndex).Media.ImageWidth() * PercentNeeded)
                            End If
                            BackBoxSurfaces(CurrentThreadIndexIndex).Draw(New Rectangle(Convert.ToInt32(DisplaySettings.ScreenWidth / 2 - vwidth / 2), Convert.ToInt32(DisplaySettings.ScreenHeight / 2 - vheight / 2), vwidth, vheight), TextHelper.ClampAlpha(BackBoxFade))
                        End If
                    End If
                    ' Maps 0→2, 1→0 and 2→1, which is (CurrentSurfaceIndex + 2) mod 3. Any other
                    ' value keeps slot 0.
                    Select Case CurrentSurfaceIndex
                        Case 0
                            CurrentIndex = 2
                        Case 1
                            CurrentIndex = 0
                        Case 2
                            CurrentIndex = 1
                    End Select
                    'Overlay Second section
                    '===========================

                    If VideoSurfaces(CurrentIndex) IsNot Nothing Then
                        ' The video section runs whether or not the backbox was drawn; it needs
                        ' both the slot and its Media to exist.
                        If VideoSurfaces(CurrentIndex).Media IsNot Nothing Then
                            ' Set while OverlaysThread is alive or VideoLoading is set. It only
                            ' suppresses the end-of-video check below, so a stream still loading
                            ' is not cleared or rewound.
                            Dim DoSomthing As Boolean = False
                            If OverlaysThread IsNot Nothing Then
                                If OverlaysThread.IsAlive Then
                                    DoSomthing = True
                                End If
                            End If
                            If VideoLoading Then
                                DoSomthing = True
                            End If
                            VideoSurfaces(CurrentIndex).Media.FlippedHorizontal = False
                            ' Desktop mode shows the video at full fade at once instead of fading
                            ' it in.
                            If DesktopMode Then
                                BackBoxFade = MaxFade
                            End If
                            ' On the cached path the fade keeps rising by 14 once the loading
                            ' thread has ended, and FirstPass jumps it to 255.
                            If Not NoCache Then
                                If OverlaysThread IsNot Nothing Then
                                    If Not OverlaysThread.IsAlive Then
                                        If BackBoxFade < MaxFade Then
                                            BackBoxFade += 14
                                        End If
                                        If BackBoxFade > MaxFade Then
                                            BackBoxFade = MaxFade
                                        End If
                                    End If
                                End If
                                If FirstPass Then
                                    BackBoxFade = 255
                                End If
                            Else
                                ' On the NoCache path the method returns without drawing while the
                                ' thread is alive or a video is loading. VideoLoading alone causes
                                ' this return only when an OverlaysThread object exists.
                                If OverlaysThread IsNot Nothing Then
                                    If OverlaysThread.IsAlive OrElse VideoLoading Then
                                        Exit Sub
                                    End If
                                End If
                            End If
                            ' Uses the stored size of this slot, not the media's image size, to
                            ' decide whether to turn the renderer. The cases match the landscape
                            ' backbox: 90 becomes 0, 270 becomes 0 with both flips, and 0 becomes
                            ' 90 with both flips. The renderer stays turned until the restore
                            ' after drawing.
                            If SurfaceSizes(CurrentIndex).Width > SurfaceSizes(CurrentIndex).Height And Not DesktopMode And Not NoCache Then
                                Select Case DisplaySettings.Rotation
                                    Case 90
                                        Renderer.SetRotation(0)
                                    Case 270
                                        Renderer.SetRotation(0)
                                        VideoSurfaces(CurrentIndex).Media.FlippedHorizontal = True
                                        VideoSurfaces(CurrentIndex).Media.FlippedVertical = True
                                    Case Else
                                        Renderer.SetRotation(90)
                                        VideoSurfaces(CurrentIndex).Media.FlippedVertical = True
                                        VideoSurfaces(CurrentIndex).Media.FlippedHorizontal = True
                                End Select
                            Else
                                VideoSurfaces(CurrentIndex).Media.FlippedVertical = False
                                VideoSurfaces(CurrentIndex).Media.FlippedHorizontal = False
                            End If
                            ' Saves the vertical flip chosen above before InvertFlip and the
                            ' AppState overrides change it. It is written back after drawing so
                            ' those per-draw changes do not carry into the next call.
                            Dim FlippedImage As Boolean = VideoSurfaces(CurrentIndex).Media.FlippedVertical
                            ' InvertFlip toggles whatever vertical flip the orientation step
                            ' chose.
                            If VideoSurfaces(CurrentIndex).Media.InvertFlip Then
                                If VideoSurfaces(CurrentIndex).Media.FlippedVertical Then
                                    VideoSurfaces(CurrentIndex).Media.FlippedVertical = False
                                Else
                                    VideoSurfaces(CurrentIndex).Media.FlippedVertical = True
                                End If
                            End If
                            ' Near the end of the stream, with Duration 100, any position above 98
                            ' counts. A normal call restores the display rotation, runs the
                            ' "clear" command and returns. A capture-only call rewinds to 0 and
                            ' keeps drawing. The whole check is skipped while a load is in
                            ' progress.
                            If Not DoSomthing Then
                                If VideoPlayer.GetPosition() > VideoPlayer.Duration - 2L Then
                                    If Not CaptureOverlayOnly Then
                                        Select Case DisplaySettings.Rotation
                                            Case 90
                                                Renderer.SetRotation(90)
                                            Case 270
                                                Renderer.SetRotation(270)
                                            Case Else
                                                Renderer.SetRotation(0)
                                        End Select
                                        ExecuteCommand("clear")
                                        Exit Sub
                                    End If
                                    VideoPlayer.SetPosition(0L)
                                End If
                            End If
                            If VideoSurfaces(CurrentIndex) IsNot Nothing Then
                                If ThreadRunTime > 25 Or True Then
                                    ' A new frame is rendered only when the current surface is the
                                    ' preloaded one. FrameReady is only ever set here, never
                                    ' cleared, so later calls keep drawing the surface's last
                                    ' frame even when RenderFrame returns False.
                                    If CurrentSurfaceIndex = PreloadedSurfaceIndex Then
                                        FrameLoaded = VideoPlayer.RenderFrame(VideoSurfaces(CurrentIndex), False)
                                    End If
                                    If FrameLoaded Then
                                        FrameReady = True
                                    End If
                                Else
                                    CurrentThreadIndex = Environment.TickCount - 3000
                                End If
                                If FrameReady Then
                                    ' When AppState.Active, the draw starts with only a vertical
                                    ' flip; the landscape branch below may change it again per
                                    ' rotation.
                                    If AppState.Active Then
                                        VideoSurfaces(CurrentIndex).Media.FlippedVertical = True
                                        VideoSurfaces(CurrentIndex).Media.FlippedHorizontal = False
                                    End If
                                    ' NoCache aspect fit uses the player's video size and a fixed
                                    ' alpha of 254 instead of the fade. For 640×480 on 1280×1024:
                                    ' 2.0 gives 1280×960, which fits, so it is drawn at (0, 32).
                                    If NoCache AndAlso VideoPlayer IsNot Nothing Then
                                        Dim vwidth As Integer = 0
                                        Dim vheight As Integer = 0
                                        Dim PercentNeeded As Double = 0
                                        vwidth = DisplaySettings.ScreenWidth
                                        PercentNeeded = DisplaySettings.ScreenWidth / VideoPlayer.GetVideoWidth()
                                        vheight = Convert.ToInt32(VideoPlayer.GetVideoHeight() * PercentNeeded)
                                        If vheight > DisplaySettings.ScreenHeight Then
                                            vheight = DisplaySettings.ScreenHeight
                                            PercentNeeded = DisplaySettings.ScreenHeight / VideoPlayer.GetVideoHeight()
                                            vwidth = Convert.ToInt32(VideoPlayer.GetVideoWidth() * PercentNeeded)
                                        End If
                                        VideoSurfaces(CurrentIndex).Draw(New Rectangle(Convert.ToInt32(DisplaySettings.ScreenWidth / 2 - vwidth / 2), Convert.ToInt32(DisplaySettings.ScreenHeight / 2 - vheight / 2), vwidth, vheight), 254)
                                    Else
                                        ' A landscape frame while Active gets a horizontal flip
                                        ' only for rotation 0 and 270, and a vertical flip only
                                        ' for rotation 90. Rotation 270 turns the renderer to 0
                                        ' just for this draw. Rotation 90 draws under whatever
                                        ' rotation is already set. The rectangles follow the
                                        ' backbox layout.
                                        If VideoSurfaces(CurrentIndex).Media.ImageWidth() >= VideoSurfaces(CurrentIndex).Media.ImageHeight() Then
                                            If AppState.Active Then
                                                Select Case DisplaySettings.Rotation
                                                    Case 0
                                                        VideoSurfaces(CurrentIndex).Media.FlippedVertical = False
                                                        VideoSurfaces(CurrentIndex).Media.FlippedHorizontal = True
                                                    Case 90
                                                        VideoSurfaces(CurrentIndex).Media.FlippedVertical = True
                                                        VideoSurfaces(CurrentIndex).Media.FlippedHorizontal = False
                                                    Case 270
                                                        VideoSurfaces(CurrentIndex).Media.FlippedVertical = False
                                                        VideoSurfaces(CurrentIndex).Media.FlippedHorizontal = True
                                                End Select
                                            End If
                                            Select Case DisplaySettings.Rotation
                                                Case 90
                                                    VideoSurfaces(CurrentIndex).Draw(New Rectangle(0, 0, DisplaySettings.BitmapWidth, DisplaySettings.BitmapHeight), TextHelper.ClampAlpha(BackBoxFade))
                                                Case 270
                                                    Renderer.SetRotation(0)
                                                    VideoSurfaces(CurrentIndex).Draw(New Rectangle(0, 0, DisplaySettings.BitmapWidth, DisplaySettings.BitmapHeight), TextHelper.ClampAlpha(BackBoxFade))
                                                Case Else
                                                    If DisplaySettings.NoRotationSideBar1 Or DisplaySettings.NoRotationSideBar2 Then
                                                        VideoSurfaces(CurrentIndex).Draw(New Rectangle(0, 0, DisplaySettings.BitmapHeight, DisplaySettings.BitmapWidth), TextHelper.ClampAlpha(BackBoxFade))
                                                    Else
                                                        VideoSurfaces(CurrentIndex).Draw(New Rectangle(0, Math.Abs(DisplaySettings.ScreenWidth - Convert.ToInt32(DisplaySettings.ScreenWidth * 1.2)), DisplaySettings.ScreenHeight, Convert.ToInt32(DisplaySettings.ScreenWidth / 1.66)), TextHelper.ClampAlpha(BackBoxFade))
                                                    End If
                                            End Select
                                        Else
                                            ' A portrait frame while Active is flipped vertically
                                            ' only, and its rectangles follow the portrait backbox
                                            ' layout.
                                            If AppState.Active Then
                                                VideoSurfaces(CurrentIndex).Media.FlippedVertical = True
                                                VideoSurfaces(CurrentIndex).Media.FlippedHorizontal = False
                                            End If
                                            Select Case DisplaySettings.Rotation
                                                Case 90
                                                    VideoSurfaces(CurrentIndex).Draw(New Rectangle(0, 0, DisplaySettings.BitmapHeight, DisplaySettings.BitmapWidth), TextHelper.ClampAlpha(BackBoxFade))
                                                Case 270
                                                    VideoSurfaces(CurrentIndex).Draw(New Rectangle(0, 0, DisplaySettings.BitmapHeight, DisplaySettings.BitmapWidth), TextHelper.ClampAlpha(BackBoxFade))
                                                Case Else
                                                    If DisplaySettings.NoRotationSideBar1 Or DisplaySettings.NoRotationSideBar2 Then
                                                        VideoSurfaces(CurrentIndex).Draw(New Rectangle(0, 0, DisplaySettings.BitmapWidth, DisplaySettings.BitmapHeight), TextHelper.ClampAlpha(BackBoxFade))
                                                    Else
                                                        VideoSurfaces(CurrentIndex).Draw(New Rectangle(Math.Abs(DisplaySettings.ScreenWidth - Convert.ToInt32(DisplaySettings.ScreenWidth * 1.2)), 0, Convert.ToInt32(DisplaySettings.ScreenWidth / 1.66), DisplaySettings.BitmapHeight), TextHelper.ClampAlpha(BackBoxFade))
                                                    End If
                                            End Select
                                        End If
                                    End If
                                End If
                                ' Runs even when no frame was drawn, so the saved flip and the
                                ' display rotation are both in place for the next call.
                                VideoSurfaces(CurrentIndex).Media.FlippedVertical = FlippedImage
                                Select Case DisplaySettings.Rotation
                                    Case 90
                                        Renderer.SetRotation(90)
                                    Case 270
                                        Renderer.SetRotation(270)
                                    Case Else
                                        Renderer.SetRotation(0)
                                End Select
                            End If
                        End If
                    End If
                Catch
                    ' Any exception abandons this frame, but the renderer is put back to the
                    ' display rotation so later drawing is not left turned or flipped.
                    Select Case DisplaySettings.Rotation
                        Case 90
                            Renderer.SetRotation(90)
                        Case 270
                            Renderer.SetRotation(270)
                        Case Else
                            Renderer.SetRotation(0)
                    End Select
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws UnderlaySurface, either full screen or in the strip below the title and line area,
    ''' fading in by 10 per call. The fade rises even while overlays are hidden, so the underlay
    ''' appears at its current alpha when they show. From 0 it reaches 255 after 26 calls.
    ''' </summary>
    Private Sub DrawOverlay()

        If UnderlaySurface IsNot Nothing Then
            ' Screen height minus the title and one gap, minus the line block (LineGap/3 per line
            ' plus one, less one gap), minus half a gap. For 1080 high, title 100, LineGap 30 and
            ' 5 lines: 1080 − 130 − 30 − 15 = 905, so the picture strip is 175 high.
            Dim CtrlAreaSize As Integer = Convert.ToInt32(DisplaySettings.ScreenHeight - (TitleSurface.Media.ImageHeight() + LineGap) - (LineGap / 3 * (DisplayLines + 1) - LineGap) - LineGap / 2)
            Dim PicSize As Integer = DisplaySettings.ScreenHeight - CtrlAreaSize
            UnderlayFade += 10
            If UnderlayFade > 255 Then
                UnderlayFade = 255
            End If
            If OverlaysVisible Then
                If UnderlayFullScreen Then
                    UnderlaySurface.Draw(New Rectangle(0, 0, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight), TextHelper.ClampAlpha(UnderlayFade))
                Else
                    UnderlaySurface.Draw(New Rectangle(0, CtrlAreaSize, DisplaySettings.ScreenWidth, PicSize), TextHelper.ClampAlpha(UnderlayFade))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws only when OverlayMedia exists and was loaded for the current selection. Labels are
    ''' drawn first, so the backdrop and picture are drawn after them. Both fades rise by 7 per call
    ''' to 255, which takes 37 calls from 0.
    ''' </summary>
    Private Sub DrawCenteredLayer()
        If OverlayMedia IsNot Nothing And LoadedIndex = SelectedIndex Then
            DrawLabels()

            If OverlayMediaFade < 255 Then
                OverlayMediaFade += 7
            End If
            If OverlayMediaFade > 255 Then
                OverlayMediaFade = 255
            End If
            If BackBoxOverLay2Fade < 255 Then
                BackBoxOverLay2Fade += 7
            End If
            If BackBoxOverLay2Fade > 255 Then
                BackBoxOverLay2Fade = 255
            End If

            Dim XPos As Integer = 0
            Dim YPos As Integer = 0
            Dim vwidth As Integer = DisplaySettings.ScreenWidth
            ' The picture is scaled to the full screen width and centered vertically, with no
            ' height limit, and XPos stays 0. A 1000×400 image on 1920×1080 scales by 1.92 to 768
            ' high at y = 540 − 384 = 156.
            Dim PercentNeeded As Double = DisplaySettings.ScreenWidth / OverlayMedia.Media.ImageWidth()
            Dim vheight As Integer = Convert.ToInt32(OverlayMedia.Media.ImageHeight() * PercentNeeded)
            YPos = Convert.ToInt32(DisplaySettings.ScreenHeight / 2 - vheight / 2)
            If BackBoxOverLay1 IsNot Nothing Then
                ' The full-screen backdrop uses the second fade counter, which rises in step with
                ' the picture's own fade.
                BackBoxOverLay1.Draw(New Rectangle(0, 0, DisplaySettings.ScreenWidth, DisplaySettings.ScreenHeight), TextHelper.ClampAlpha(BackBoxOverLay2Fade))
            End If
            OverlayMedia.Draw(New Rectangle(XPos, YPos, vwidth, vheight), TextHelper.ClampAlpha(OverlayMediaFade))
        End If
    End Sub

    ''' <summary>
    ''' Scales a rectangle about its center. (10, 20, 100, 50) by 2 becomes 200×100 at X = 10 − (100
    ''' − 50) = −40 and Y = 20 − (50 − 25) = −5. A factor below 1 shrinks it the same way.
    ''' </summary>
    Private Function ScaleRectangle(ByVal Area As RectangleF, ByVal Factor As Double) As RectangleF
        Dim Original As RectangleF = Area
        Area.Width = Convert.ToSingle(Area.Width * Factor)
        Area.Height = Convert.ToSingle(Area.Height * Factor)
        Area.X = Area.X - (Area.Width / 2 - Original.Width / 2)
        Area.Y = Area.Y - (Area.Height / 2 - Original.Height / 2)
        Return Area
    End Function

    ''' <summary>
    ''' Draws the label panel and a window of label rows that scrolls to keep SelectedLabel visible.
    ''' Nothing happens when the first label's text is empty. LabelScale grows toward 1 by 0.088 per
    ''' call at 60 fps, scaled by 60 / FrameRate, so at 30 fps each call adds 0.176 and the grow-in
    ''' takes about the same time.
    ''' </summary>
    Private Sub DrawLabels()
        Dim TotalHeight As Integer
        Dim VisibleRows As Integer
        Dim StartIndex As Integer
        Dim RowIndex As Integer
        If Labels(0).Text = "" Then
        Else
            If LabelScale < 1 Then
                LabelScale += 0.088 * (60 / FrameRate)
            End If
            If LabelScale > 1 Then
                LabelScale = 1
            End If
            ' The scale keeps growing while overlays are hidden, so the panel may already be at
            ' full size when they show.
            If Not OverlaysVisible Then
                Exit Sub
            End If
            ' The panel keeps its native image size. Its x is LabelScale × 15% of the screen
            ' width, so it slides out to that position while its alpha rises with the same scale.
            LabelBackground.Draw(New Rectangle(Convert.ToInt32(LabelScale * (DisplaySettings.ScreenWidth * 0.15 + 0)), Convert.ToInt32(DisplaySettings.ScreenHeight * 0.04), LabelBackground.Media.ImageWidth(), LabelBackground.Media.ImageHeight()), TextHelper.ScaleAlpha(255 * LabelScale))
            ' Finds the index of the last row that fits in the panel. With 50-pixel rows and a
            ' 220-pixel panel the loop stops at 250, which leaves VisibleRows = 3, so 4 rows. If
            ' one row is at least as tall as the panel, VisibleRows stays −1 and no rows are
            ' drawn.
            TotalHeight = 0
            VisibleRows = -1
            TotalHeight += LabelRowSelected.Media.ImageHeight()
            Do While TotalHeight < LabelBackground.Media.ImageHeight()
                VisibleRows += 1
                TotalHeight += LabelRowSelected.Media.ImageHeight()
            Loop
            ' Both branches scroll the same way: once the selection passes the last visible row,
            ' the window starts where the selection lands on the last row. SelectedLabel 6 with
            ' VisibleRows 3 starts at 3 and shows rows 3–6.
            StartIndex = 0
            If (DisplaySettings.Rotation > 0 Or (DisplaySettings.NoRotationSideBar2 Or DisplaySettings.NoRotationSideBar1)) And Not DesktopMode Then
                If SelectedLabel > VisibleRows Then
                    StartIndex = SelectedLabel - VisibleRows
                End If
            Else
                If SelectedLabel > VisibleRows Then
                    StartIndex = SelectedLabel - VisibleRows
                End If
            End If
            RowIndex = -1
            ' Labels before the window are skipped, and the loop exits after VisibleRows + 1 rows.
            For i As Integer = 0 To TextHelper.UpperBound(Labels)
                Dim IsSelected As Boolean
                Dim Alpha As Byte
                Dim TextWidth As Integer
                If i < StartIndex Then
                    Continue For
                End If
                RowIndex += 1
                If RowIndex > VisibleRows Then
                    Exit For
                End If
                IsSelected = False
                Alpha = 240
                If SelectedLabel = i Then
                    IsSelected = True
                End If
                If IsSelected Then
                    Alpha = 255
                End If
                ' The text alpha for every row ends up as the scaled alpha; selection only changes
                ' which row image is drawn behind the text.
                Alpha = TextHelper.ScaleAlpha(255 * LabelScale)
                If IsSelected Then
                    ' Rows are stacked from 4% of the screen height plus 3 pixels, one row height
                    ' each. Both row images use the selected row's dimensions.
                    LabelRowSelected.Draw(New Rectangle(Convert.ToInt32(LabelScale * (DisplaySettings.ScreenWidth * 0.15 + 3)), Convert.ToInt32(DisplaySettings.ScreenHeight * 0.04) + RowIndex * LabelRowSelected.Media.ImageHeight() + 3, LabelRowSelected.Media.ImageWidth(), LabelRowSelected.Media.ImageHeight()), TextHelper.ScaleAlpha(255 * LabelScale))
                Else
                    LabelRow.Draw(New Rectangle(Convert.ToInt32(LabelScale * (DisplaySettings.ScreenWidth * 0.15 + 3)), Convert.ToInt32(DisplaySettings.ScreenHeight * 0.04) + RowIndex * LabelRowSelected.Media.ImageHeight() + 3, LabelRowSelected.Media.ImageWidth(), LabelRowSelected.Media.ImageHeight()), TextHelper.ScaleAlpha(255 * LabelScale))
                End If
                'measure off screen first, then draw centered
                TextWidth = LabelFont.DrawText(Labels(i).Text, Convert.ToSingle(DisplaySettings.ScreenWidth / 2), DisplaySettings.ScreenHeight * 2, Convert.ToInt32(LabelScale * (TitleSurface.Media.ImageHeight() * 0.85)), False, Color.FromArgb(Alpha, 255, 255, 255))
                ' Draws the text a second time at x = half the screen minus half the measured
                ' width, which centers it. The font size is 85% of the title image height, times
                ' LabelScale.
                LabelFont.DrawText(Labels(i).Text, Convert.ToSingle(DisplaySettings.ScreenWidth / 2 - TextWidth / 2), Convert.ToInt32(DisplaySettings.ScreenHeight * 0.04) + RowIndex * LabelRowSelected.Media.ImageHeight() + 3, Convert.ToInt32(LabelScale * (TitleSurface.Media.ImageHeight() * 0.85)), False, Color.FromArgb(Alpha, 255, 255, 255))
                ' Detail text is drawn left-aligned at 17% of the screen width plus 3, scaled by
                ' LabelScale, on the same row.
                If Labels(i).Detail <> "" Then
                    LabelFont.DrawText(Labels(i).Detail, Convert.ToSingle(LabelScale * (DisplaySettings.ScreenWidth * 0.17 + 3)), Convert.ToInt32(DisplaySettings.ScreenHeight * 0.04) + RowIndex * LabelRowSelected.Media.ImageHeight() + 3, Convert.ToInt32(LabelScale * (TitleSurface.Media.ImageHeight() * 0.85)), False, Color.FromArgb(Alpha, 255, 255, 255))
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fonts are disposed first. Then OverlaysThread is polled every 5 ms for up to about 5
    ''' seconds: the loop gives up after 1001 polls, since 1001 × 5 &gt; 5000. Only then are the
    ''' surfaces, wheel images and status surface disposed. If the thread is still running at that
    ''' point, disposal goes ahead anyway.
    ''' </summary>
    Private Sub ReleaseResources()
        If TitleFont IsNot Nothing Then
            TitleFont.Dispose()
            TitleFont = Nothing
        End If
        If LabelFont IsNot Nothing Then
            LabelFont.Dispose()
            LabelFont = Nothing
        End If
        If InfoFont IsNot Nothing Then
            InfoFont.Dispose()
            InfoFont = Nothing
        End If
        'wait up to 5 seconds for the loading thread to finish
        Dim WaitCount As Integer = 0
        If OverlaysThread IsNot Nothing Then
            Do While OverlaysThread.IsAlive
                Thread.Sleep(5)
                WaitCount += 1
                If WaitCount * 5 > 5000 Then
                    Exit Do
                End If
            Loop
        End If
        DisposeReference(GameWheelSurface)
        DisposeReference(TitleSurface)
        DisposeReference(OverlayMedia)
        DisposeReference(BackBoxOverLay1)
        For i As Integer = 0 To TextHelper.UpperBound(BackBoxSurfaces)
            DisposeReference(BackBoxSurfaces(i))
        Next
        For i As Integer = 0 To TextHelper.UpperBound(VideoSurfaces)
            DisposeReference(VideoSurfaces(i))
        Next
        ' Sets the loaded-surface count back to 0 together with the video surfaces, so surface
        ' loading starts from empty.
        LoadedSurfaceCount = 0
        DisposeReference(BackgroundSurface)
        DisposeReference(LogoSurface)
        DisposeReference(FadeSurface)
        DisposeReference(InfoSurface1)
        DisposeReference(InfoSurface2)
        DisposeReference(InfoSurface3)
        DisposeReference(FrameSurface)
        DisposeReference(BackBoxOverLay1)
        DisposeReference(DmdSurface)
        DisposeReference(InstructionSurface)
        DisposeReference(TitleSurface)
        DisposeReference(FlyerSurface)
        DisposeReference(OverlayMedia)
        DisposeReference(GameWheelSurface)
        DisposeReference(LabelBackground)
        DisposeReference(LabelRow)
        DisposeReference(LabelRowSelected)
        DisposeReference(OverlaySurface)
        DisposeReference(TopperSurface)
        DisposeReference(ScoreSurface)
        DisposeReference(StatusSurface)
        DisposeReference(UnderlaySurface)
        DisposeReference(VideoSurfaces(0))
        DisposeReference(VideoSurfaces(1))
        DisposeReference(VideoSurfaces(2))
        ' Each game's wheel image is disposed. WheelSurfaces is checked for Nothing first, but
        ' Games is not.
        For i As Integer = 0 To TextHelper.UpperBound(Games)
            DisposeReference(Games(i).WheelImage)
        Next
        If WheelSurfaces IsNot Nothing Then
            For i As Integer = 0 To TextHelper.UpperBound(WheelSurfaces)
                DisposeReference(WheelSurfaces(i))
            Next
        End If
        DisposeReference(StatusSurface)
    End Sub

    ''' <summary>
    ''' With ResetPaths it re-scans each system's underlay and overlay files and returns False.
    ''' Otherwise it switches surfaces for the selected game's system and returns True only if a new
    ''' underlay or overlay surface was created.
    ''' </summary>
    Private Function RefreshImagePaths(ByVal ResetPaths As Boolean) As Boolean
        Dim Loaded As Boolean = False
        Dim SystemKey As String
        Dim MatchIndex As Integer
        If ResetPaths Then
            ' Clearing the current names makes the next non-reset call see any system as new and
            ' reload its surfaces.
            CurrentSystemName = ""
            CurrentUnderlayFile = ""
            CurrentOverlayFile = ""
            Dim UnderlayFolder As String = AppPaths.BaseFolder & "\Media\System Underlays\"
            Dim OverlayFolder As String = AppPaths.BaseFolder & "\Media\System Overlays\"
            ' And binds tighter than Or, so the desktop folders are used in desktop mode, or when
            ' neither sidebar flag is set and the rotation is 0.
            If DesktopMode Or Not (DisplaySettings.NoRotationSideBar1 Or DisplaySettings.NoRotationSideBar2) And DisplaySettings.Rotation = 0 Then
                UnderlayFolder = AppPaths.BaseFolder & "\Media\System Underlays Desktop\"
                OverlayFolder = AppPaths.BaseFolder & "\Media\System Overlays Desktop\"
            End If
            For i As Integer = 0 To TextHelper.UpperBound(SystemOverlays)
                SystemOverlays(i).UnderlayFile = ""
                SystemOverlays(i).OverlayFile = ""
                ' Each system file is looked up as .gif, then .apng, then .png. The first file
                ' that exists wins, and an empty path means none was found.
                If File.Exists(UnderlayFolder & SystemOverlays(i).FileName & ".gif") Then
                    SystemOverlays(i).UnderlayFile = UnderlayFolder & SystemOverlays(i).FileName & ".gif"
                ElseIf File.Exists(UnderlayFolder & SystemOverlays(i).FileName & ".apng") Then
                    SystemOverlays(i).UnderlayFile = UnderlayFolder & SystemOverlays(i).FileName & ".apng"
                ElseIf File.Exists(UnderlayFolder & SystemOverlays(i).FileName & ".png") Then
                    SystemOverlays(i).UnderlayFile = UnderlayFolder & SystemOverlays(i).FileName & ".png"
                End If
                If File.Exists(OverlayFolder & SystemOverlays(i).FileName & ".gif") Then
                    SystemOverlays(i).OverlayFile = OverlayFolder & SystemOverlays(i).FileName & ".gif"
                ElseIf File.Exists(OverlayFolder & SystemOverlays(i).FileName & ".apng") Then
                    SystemOverlays(i).OverlayFile = OverlayFolder & SystemOverlays(i).FileName & ".apng"
                ElseIf File.Exists(OverlayFolder & SystemOverlays(i).FileName & ".png") Then
                    SystemOverlays(i).OverlayFile = OverlayFolder & SystemOverlays(i).FileName & ".png"
                End If
            Next
            Return False
        Else
            ' A selection outside the Games array changes nothing.
            If Not (SelectedIndex >= 0 And SelectedIndex <= TextHelper.UpperBound(Games)) Then
                Return False
            End If
            SystemKey = TextHelper.CleanName(Games(SelectedIndex).SystemName)
            ' A selection in the same system as last time returns at once, so surfaces are
            ' reloaded only when the system changes.
            If SystemKey = CurrentSystemName Then
                Return False
            Else
                MatchIndex = -1
                ' The loop does not stop at a match, so if system names repeat, the last matching
                ' entry is used.
                For i As Integer = 0 To TextHelper.UpperBound(SystemOverlays)
                    If SystemOverlays(i).SystemName = SystemKey Then
                        MatchIndex = i
                    End If
                Next
                ' The name is stored even when no entry matched, so later calls for that system
                ' return early without searching again.
                CurrentSystemName = SystemKey
                If MatchIndex < 0 Then
                    Return False
                Else
                    ' Default paths are resolved once and cached in their fields, with .gif and
                    ' .apng preferred. If neither exists, the .png path is stored even though the
                    ' file may be missing; the existence check below decides whether it loads.
                    If DefaultOverlayFile = "" Then
                        If File.Exists(AppPaths.BaseFolder & "\Media\Images\Overlay.gif") Then
                            DefaultOverlayFile = AppPaths.BaseFolder & "\Media\Images\Overlay.gif"
                        ElseIf File.Exists(AppPaths.BaseFolder & "\Media\Images\Overlay.apng") Then
                            DefaultOverlayFile = AppPaths.BaseFolder & "\Media\Images\Overlay.apng"
                        Else
                            DefaultOverlayFile = AppPaths.BaseFolder & "\Media\Images\Overlay.png"
                        End If
                    End If
                    If DefaultUnderlayFile = "" Then
                        If File.Exists(AppPaths.BaseFolder & "\Media\Images\Underlay.gif") Then
                            DefaultUnderlayFile = AppPaths.BaseFolder & "\Media\Images\Underlay.gif"
                        ElseIf File.Exists(AppPaths.BaseFolder & "\Media\Images\Underlay.apng") Then
                            DefaultUnderlayFile = AppPaths.BaseFolder & "\Media\Images\Underlay.apng"
                        Else
                            DefaultUnderlayFile = AppPaths.BaseFolder & "\Media\Images\Underlay.png"
                        End If
                    End If
                    ' The horizontal defaults are only resolved under the same layout test that
                    ' picks the desktop folders.
                    If DesktopMode Or Not (DisplaySettings.NoRotationSideBar1 Or DisplaySettings.NoRotationSideBar2) And DisplaySettings.Rotation = 0 Then
                        If DefaultOverlayHorizFile = "" Then
                            If File.Exists(AppPaths.BaseFolder & "\Media\Images\Overlay_Horiz.gif") Then
                                DefaultOverlayHorizFile = AppPaths.BaseFolder & "\Media\Images\Overlay_Horiz.gif"
                            ElseIf File.Exists(AppPaths.BaseFolder & "\Media\Images\Overlay_Horiz.apng") Then
                                DefaultOverlayHorizFile = AppPaths.BaseFolder & "\Media\Images\Overlay_Horiz.apng"
                            Else
                                DefaultOverlayHorizFile = AppPaths.BaseFolder & "\Media\Images\Overlay_Horiz.png"
                            End If
                        End If
                        If DefaultUnderlayHorizFile = "" Then
                            If File.Exists(AppPaths.BaseFolder & "\Media\Images\Underlay_Horiz.gif") Then
                                DefaultUnderlayHorizFile = AppPaths.BaseFolder & "\Media\Images\Underlay_Horiz.gif"
                            ElseIf File.Exists(AppPaths.BaseFolder & "\Media\Images\Underlay_Horiz.apng") Then
                                DefaultUnderlayHorizFile = AppPaths.BaseFolder & "\Media\Images\Underlay_Horiz.apng"
                            Else
                                DefaultUnderlayHorizFile = AppPaths.BaseFolder & "\Media\Images\Underlay_Horiz.png"
                            End If
                        End If
                    End If
                    ' With no per-system underlay, the default is used, or the horizontal default
                    ' in the desktop layout. UnderlayChecked makes File.Exists run only once, and
                    ' its result applies to whichever default path is used later. When the default
                    ' is missing, the old surface is still disposed and the path is recorded, so
                    ' it is not retried.
                    If SystemOverlays(MatchIndex).UnderlayFile = "" Then
                        Dim UnderlayPath As String = DefaultUnderlayFile
                        If DesktopMode Or Not (DisplaySettings.NoRotationSideBar1 Or DisplaySettings.NoRotationSideBar2) And DisplaySettings.Rotation = 0 Then
                            UnderlayPath = DefaultUnderlayHorizFile
                        End If
                        If CurrentUnderlayFile <> UnderlayPath Then
                            DisposeReference(UnderlaySurface)
                            CurrentUnderlayFile = UnderlayPath
                            If Not UnderlayChecked Then
                                UnderlayChecked = True
                                If File.Exists(UnderlayPath) Then
                                    UnderlayExists = True
                                End If
                            End If
                            If UnderlayExists Then
                                ' Setting the fade to 0 makes DrawOverlay fade the new underlay in
                                ' from transparent.
                                UnderlayFade = 0
                                UnderlaySurface = New DisplaySurface(UnderlayPath, Renderer)
                                Loaded = True
                            End If
                        End If
                    Else
                        ' A per-system path was set only if the file existed during the reset
                        ' scan, so it is loaded without another check, and only when it differs
                        ' from the current one.
                        If CurrentUnderlayFile <> SystemOverlays(MatchIndex).UnderlayFile Then
                            UnderlayFade = 0
                            CurrentUnderlayFile = SystemOverlays(MatchIndex).UnderlayFile
                            DisposeReference(UnderlaySurface)
                            UnderlaySurface = New DisplaySurface(SystemOverlays(MatchIndex).UnderlayFile, Renderer)
                            Loaded = True
                        End If
                    End If
                    ' Overlays follow the same rules as underlays, with their own checked and
                    ' exists flags. OverlayFade restarts at 0 for each newly created surface.
                    If SystemOverlays(MatchIndex).OverlayFile = "" Then
                        Dim OverlayPath As String = DefaultOverlayFile
                        If DesktopMode Or Not (DisplaySettings.NoRotationSideBar1 Or DisplaySettings.NoRotationSideBar2) And DisplaySettings.Rotation = 0 Then
                            OverlayPath = DefaultOverlayHorizFile
                        End If
                        If CurrentOverlayFile <> OverlayPath Then
                            CurrentOverlayFile = OverlayPath
                            DisposeReference(OverlaySurface)
                            If Not OverlayChecked Then
                                OverlayChecked = True
                                If File.Exists(OverlayPath) Then
                                    OverlayExists = True
                                End If
                            End If
                            If OverlayExists Then
                                OverlayFade = 0
                                OverlaySurface = New DisplaySurface(OverlayPath, Renderer)
                                Loaded = True
                            End If
                        End If
                    Else
                        If CurrentOverlayFile <> SystemOverlays(MatchIndex).OverlayFile Then
                            OverlayFade = 0
                            CurrentOverlayFile = SystemOverlays(MatchIndex).OverlayFile
                            DisposeReference(OverlaySurface)
                            OverlaySurface = New DisplaySurface(SystemOverlays(MatchIndex).OverlayFile, Renderer)
                            Loaded = True
                        End If
                    End If
                    ' True if either surface was replaced on this call; a system whose files match
                    ' what is already shown returns False.
                    Return Loaded
                End If
            End If
        End If
    End Function
#End Region

End Class
