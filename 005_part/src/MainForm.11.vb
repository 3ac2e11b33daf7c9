' Draws each frame's layers for the main form: a background image or the current slide video, a
' bottom or full-screen underlay, a sliding menu list and the selected item's preview. It also
' shuts down the form's and its companion forms' worker threads and releases renderers, and picks
' the underlay and overlay images for the selected entry's system. The drawing methods share alpha
' and fade counters that grow by a fixed step on each call, which makes each layer fade in over
' several frames. Any path that rotates graphicsDevice to draw a landscape source sets it back to
' the display orientation before the method returns, including on exceptions.
Imports System.Runtime.ExceptionServices
Imports System.Threading

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Runs one frame of the slideshow: applies any pending slideshowAction, draws the background
    ''' when no slide renderer exists, then draws the current slide's video frame and handles its
    ''' end. The attribute lets the Catch block receive process-corrupted-state exceptions (such as
    ''' access violations raised inside native rendering) on .NET Framework. A failure there
    ''' therefore still restores the device rotation instead of ending the process.
    ''' </summary>
    <HandleProcessCorruptedStateExceptions>
    Private Sub AdvanceSlideshow(ByVal loopVideo As Boolean, ByVal isDesktop As Boolean, ByVal fullAlpha As Boolean, Optional ByVal forceUpdate As Boolean = False)
        Dim activeCurrent As Integer = 0

        ' desktopMode overrides the caller's flag, so every later isDesktop test takes the desktop
        ' path.
        If (desktopMode = True) Then
            isDesktop = True
        End If
        Dim frameread As Boolean = False
        ' Seeded only on the first call; after that each active frame refreshes it at the
        ' assignment below the inactive check.
        If (lastFrameTick = 0) Then
            lastFrameTick = Environment.TickCount
        End If

        ' While rendering is inactive and no update is forced, nothing is drawn. The background
        ' alpha only fades up, and only on non-desktop layouts once the loader thread has been
        ' created and has finished.
        If (renderActive = False AndAlso forceUpdate = False) Then
            If (isDesktop OrElse loadingThread Is Nothing OrElse loadingThread.IsAlive) Then
                Return
            End If
            ' Steps by 14 per call up to maxBackgroundAlpha; from 0 with a ceiling of 255, the
            ' 19th call reaches 266 and is clamped (14 × 18 = 252 before it).
            If (backgroundAlpha < maxBackgroundAlpha) Then
                backgroundAlpha += 14
            End If
            If (backgroundAlpha > maxBackgroundAlpha) Then
                backgroundAlpha = maxBackgroundAlpha
            End If
            Return
        End If

        lastFrameTick = Environment.TickCount

        ' slideshowAction is a one-shot request that is reset to 0 once handled. 2 disposes all
        ' three slide slots and ends the frame. 3 disposes them, returns to defaultBackgroundIndex
        ' and keeps drawing. 1 makes nextSlide current.
        If (slideshowAction = 2) Then
            DisposeQuietly(slideRenderers(0))
            DisposeQuietly(slideRenderers(1))
            DisposeQuietly(slideRenderers(2))
            slideshowAction = 0
            Return
        End If
        If (slideshowAction = 3) Then
            DisposeQuietly(slideRenderers(0))
            DisposeQuietly(slideRenderers(1))
            DisposeQuietly(slideRenderers(2))
            backgroundIndex = defaultBackgroundIndex
            slideshowAction = 0
        End If
        If (slideshowAction = 1) Then
            currentSlide = nextSlide
            slideshowAction = 0
        End If

        Try
            ' The background is drawn only when all three slide slots are empty, so a loaded slide
            ' hides it. Both flip flags are cleared each frame before the orientation logic sets
            ' them again.
            If (slideRenderers(0) Is Nothing And slideRenderers(1) Is Nothing And slideRenderers(2) Is Nothing And backgroundRenderers(backgroundIndex) IsNot Nothing And Not backgroundDisabled) Then
                backgroundRenderers(backgroundIndex).Frame.FlipY = False
                backgroundRenderers(backgroundIndex).Frame.FlipX = False
                If (backgroundAlpha < maxBackgroundAlpha) Then
                    backgroundAlpha += 14
                End If
                If (backgroundAlpha > maxBackgroundAlpha) Then
                    backgroundAlpha = maxBackgroundAlpha
                End If

                If (isDesktop = False) Then
                    ' A landscape source on a non-desktop layout is drawn with the device rotated
                    ' temporarily: to 0 for orientations 90 and 270, or to 90 otherwise, with
                    ' flips to match. The rotation is set back to the display orientation right
                    ' after drawing.
                    If (backgroundRenderers(backgroundIndex).SourceWidth() >= backgroundRenderers(backgroundIndex).SourceHeight()) Then
                        Select Case display.Orientation
                            Case 90
                                graphicsDevice.SetRotation(0)
                            Case 270
                                graphicsDevice.SetRotation(0)
                                backgroundRenderers(backgroundIndex).Frame.FlipY = True
                                backgroundRenderers(backgroundIndex).Frame.FlipX = True
                            Case Else
                                graphicsDevice.SetRotation(90)
                                backgroundRenderers(backgroundIndex).Frame.FlipX = True
                                backgroundRenderers(backgroundIndex).Frame.FlipY = True
                        End Select

                        Select Case display.Orientation
                            Case 90
                                backgroundRenderers(backgroundIndex).Draw(New Rectangle(0, 0, display.Width, display.Height), StringHelper.IntToByte(backgroundAlpha))
                            Case 270
                                backgroundRenderers(backgroundIndex).Draw(New Rectangle(0, 0, display.Width, display.Height), StringHelper.IntToByte(backgroundAlpha))
                            Case Else
                                If (display.RotatedLeft Or display.RotatedRight) Then
                                    backgroundRenderers(backgroundIndex).Draw(New Rectangle(0, 0, display.Height, display.Width), StringHelper.IntToByte(backgroundAlpha))
                                Else
                                    ' Because the device is rotated 90 here, screen height is used
                                    ' as the width. For ScreenWidth 1920 and ScreenHeight 1080: y
                                    ' = |1920 − 2304| = 384, height = 1920 / 1.66 ≈ 1157, giving
                                    ' (0, 384, 1080, 1157).
                                    backgroundRenderers(backgroundIndex).Draw(New Rectangle(0, Math.Abs(display.ScreenWidth - Convert.ToInt32(display.ScreenWidth * 1.2)), display.ScreenHeight, Convert.ToInt32(display.ScreenWidth / 1.66)), StringHelper.IntToByte(backgroundAlpha))
                                End If
                        End Select

                        Select Case display.Orientation
                            Case 90
                                graphicsDevice.SetRotation(90)
                            Case 270
                                graphicsDevice.SetRotation(270)
                            Case Else
                                graphicsDevice.SetRotation(0)
                        End Select
                    Else
                        ' A portrait source is drawn without rotating the device. The 90/270
                        ' rectangles use Height by Width here, the reverse of the landscape branch
                        ' above.
                        backgroundRenderers(backgroundIndex).Frame.FlipX = False
                        backgroundRenderers(backgroundIndex).Frame.FlipY = False

                        Select Case display.Orientation
                            Case 90
                                backgroundRenderers(backgroundIndex).Draw(New Rectangle(0, 0, display.Height, display.Width), StringHelper.IntToByte(backgroundAlpha))
                            Case 270
                                backgroundRenderers(backgroundIndex).Draw(New Rectangle(0, 0, display.Height, display.Width), StringHelper.IntToByte(backgroundAlpha))
                            Case Else
                                If (display.RotatedLeft Or display.RotatedRight) Then
                                    backgroundRenderers(backgroundIndex).Draw(New Rectangle(0, 0, display.Width, display.Height), StringHelper.IntToByte(backgroundAlpha))
                                Else
                                    backgroundRenderers(backgroundIndex).Draw(New Rectangle(Math.Abs(display.ScreenWidth - Convert.ToInt32(display.ScreenWidth * 1.2)), 0, Convert.ToInt32(display.ScreenWidth / 1.66), display.Height), StringHelper.IntToByte(backgroundAlpha))
                                End If
                        End Select
                    End If
                Else
                    ' Desktop layout fits the frame inside the screen and centres it. A 1280×1024
                    ' frame on 1920×1080 first scales by 1.5 to a height of 1536. That is too
                    ' tall, so the scale becomes 1080/1024 ≈ 1.055, the width becomes 1350, and
                    ' the rectangle is (285, 0, 1350, 1080).
                    Dim MarginHeight As Integer = 0
                    Dim MarginWidth As Integer = 0
                    Dim MarginScale As Double = 0

                    MarginWidth = display.ScreenWidth
                    MarginScale = display.ScreenWidth / backgroundRenderers(backgroundIndex).Frame.GetWidth()
                    MarginHeight = Convert.ToInt32(backgroundRenderers(backgroundIndex).Frame.GetHeight() * MarginScale)

                    If (MarginHeight > display.ScreenHeight) Then
                        MarginHeight = display.ScreenHeight
                        MarginScale = display.ScreenHeight / backgroundRenderers(backgroundIndex).Frame.GetHeight()
                        MarginWidth = Convert.ToInt32(backgroundRenderers(backgroundIndex).Frame.GetWidth() * MarginScale)
                    End If

                    Dim rectChapter As New Rectangle(Convert.ToInt32(display.ScreenWidth / 2 - MarginWidth / 2), Convert.ToInt32(display.ScreenHeight / 2 - MarginHeight / 2), MarginWidth, MarginHeight)
                    backgroundRenderers(backgroundIndex).Draw(rectChapter, StringHelper.IntToByte(backgroundAlpha))
                End If
            End If

            ' Maps the slide number to its renderer slot (0→2, 1→0, 2→1). Any other value leaves
            ' slot 0.
            Select Case currentSlide
                Case 0
                    activeCurrent = 2
                Case 1
                    activeCurrent = 0
                Case 2
                    activeCurrent = 1
            End Select

            If (slideRenderers(activeCurrent) IsNot Nothing AndAlso slideRenderers(activeCurrent).Frame IsNot Nothing) Then
                ' While the loader thread runs or a video is still loading, this flag suppresses
                ' the end-of-video check below. A video that is still opening is then neither
                ' cleared nor rewound.
                Dim storyBoardSuccess As Boolean = False
                If (loadingThread IsNot Nothing AndAlso loadingThread.IsAlive) Then
                    storyBoardSuccess = True
                End If
                If (videoLoading = True) Then
                    storyBoardSuccess = True
                End If

                slideRenderers(activeCurrent).Frame.FlipY = False
                If (desktopMode = True) Then
                    backgroundAlpha = maxBackgroundAlpha
                End If
                ' Non-desktop layouts fade the background alpha once loading has finished, or jump
                ' to 255 when fullAlpha is set. Desktop layouts skip the whole frame while the
                ' loader thread or a video is still loading.
                If (isDesktop = False) Then
                    If (loadingThread IsNot Nothing AndAlso Not loadingThread.IsAlive) Then
                        If (backgroundAlpha < maxBackgroundAlpha) Then
                            backgroundAlpha += 14
                        End If
                        If (backgroundAlpha > maxBackgroundAlpha) Then
                            backgroundAlpha = maxBackgroundAlpha
                        End If
                    End If
                    If (fullAlpha = True) Then
                        backgroundAlpha = 255
                    End If
                ElseIf (loadingThread IsNot Nothing) Then
                    If (loadingThread.IsAlive OrElse videoLoading) Then
                        Return
                    End If
                End If

                ' slideSizes holds the size for each slot. A wider-than-tall video on a
                ' non-desktop layout gets the same temporary rotation and flips as a landscape
                ' background.
                Dim videoSize As Size = slideSizes(activeCurrent)

                If (videoSize.Width > videoSize.Height And Not desktopMode And Not isDesktop) Then
                    Select Case display.Orientation
                        Case 90
                            graphicsDevice.SetRotation(0)
                        Case 270
                            graphicsDevice.SetRotation(0)
                            slideRenderers(activeCurrent).Frame.FlipY = True
                            slideRenderers(activeCurrent).Frame.FlipX = True
                        Case Else
                            graphicsDevice.SetRotation(90)
                            slideRenderers(activeCurrent).Frame.FlipX = True
                            slideRenderers(activeCurrent).Frame.FlipY = True
                    End Select
                Else
                    slideRenderers(activeCurrent).Frame.FlipX = False
                    slideRenderers(activeCurrent).Frame.FlipY = False
                End If

                ' Records FlipX before the Rotated inversion and the RotateVideo overrides. It is
                ' written back after drawing so these per-frame changes do not build up across
                ' frames.
                Dim rotateEx As Boolean = slideRenderers(activeCurrent).Frame.FlipX

                ' A frame marked Rotated inverts whatever FlipX the orientation logic chose.
                If (slideRenderers(activeCurrent).Frame.Rotated = True) Then
                    If (slideRenderers(activeCurrent).Frame.FlipX = True) Then
                        slideRenderers(activeCurrent).Frame.FlipX = False
                    Else
                        slideRenderers(activeCurrent).Frame.FlipX = True
                    End If
                End If

                ' Once the position passes Duration − 2, a non-looping video restores the
                ' rotation, sends the "clear" command and ends the frame without drawing. A
                ' looping video seeks back to 0 and carries on.
                If (storyBoardSuccess = False AndAlso activeVideo.CurrentPosition() > activeVideo.Duration - 2) Then
                    If (loopVideo = False) Then
                        Select Case display.Orientation
                            Case 90
                                graphicsDevice.SetRotation(90)
                            Case 270
                                graphicsDevice.SetRotation(270)
                            Case Else
                                graphicsDevice.SetRotation(0)
                        End Select
                        ProcessCommand("clear")
                        Return
                    End If
                    activeVideo.SeekTo(0)
                End If

                If (slideRenderers(activeCurrent) IsNot Nothing) Then
                    ' A new frame is pulled only when the current slide equals nextSlide;
                    ' otherwise the last decoded frame is reused. A successful read latches
                    ' slideFrameReady, which this method never clears.
                    If (currentSlide = nextSlide) Then
                        frameread = activeVideo.PresentedVideoSize(slideRenderers(activeCurrent), False)
                    End If
                    If (frameread = True) Then
                        slideFrameReady = True
                    End If

                    ' Draw once a frame has been decoded
                    If (slideFrameReady = True) Then
                        ' RotateVideo first forces FlipX on and FlipY off. The landscape branch
                        ' then replaces both flags per orientation.
                        If (DisplayOptions.RotateVideo = True) Then
                            slideRenderers(activeCurrent).Frame.FlipX = True
                            slideRenderers(activeCurrent).Frame.FlipY = False
                        End If

                        ' On desktop, the video's own size is fitted inside the screen and
                        ' centred, as for the desktop background, at a fixed alpha of 254.
                        If (isDesktop AndAlso activeVideo IsNot Nothing) Then
                            Dim MarginHeight As Integer = 0
                            Dim MarginWidth As Integer = 0
                            Dim MarginScale As Double = 0

                            MarginWidth = display.ScreenWidth
                            MarginScale = display.ScreenWidth / activeVideo.VideoWidth()
                            MarginHeight = Convert.ToInt32(activeVideo.VideoHeight() * MarginScale)

                            If (MarginHeight > display.ScreenHeight) Then
                                MarginHeight = display.ScreenHeight
                                MarginScale = display.ScreenHeight / activeVideo.VideoHeight()
                                MarginWidth = Convert.ToInt32(activeVideo.VideoWidth() * MarginScale)
                            End If

                            Dim rectChapter As New Rectangle(Convert.ToInt32(display.ScreenWidth / 2 - MarginWidth / 2), Convert.ToInt32(display.ScreenHeight / 2 - MarginHeight / 2), MarginWidth, MarginHeight)
                            slideRenderers(activeCurrent).Draw(rectChapter, CByte(254))
                        Else
                            ' Landscape frames use the same rectangles as the landscape
                            ' background. Orientation 270 switches the device to rotation 0 just
                            ' before drawing.
                            If (slideRenderers(activeCurrent).Frame.GetWidth() >= slideRenderers(activeCurrent).Frame.GetHeight()) Then
                                If (DisplayOptions.RotateVideo = True) Then
                                    Select Case display.Orientation
                                        Case 0
                                            slideRenderers(activeCurrent).Frame.FlipX = False
                                            slideRenderers(activeCurrent).Frame.FlipY = True
                                        Case 90
                                            slideRenderers(activeCurrent).Frame.FlipX = True
                                            slideRenderers(activeCurrent).Frame.FlipY = False
                                        Case 270
                                            slideRenderers(activeCurrent).Frame.FlipX = False
                                            slideRenderers(activeCurrent).Frame.FlipY = True
                                    End Select
                                End If

                                Select Case display.Orientation
                                    Case 90
                                        slideRenderers(activeCurrent).Draw(New Rectangle(0, 0, display.Width, display.Height), StringHelper.IntToByte(backgroundAlpha))
                                    Case 270
                                        graphicsDevice.SetRotation(0)
                                        slideRenderers(activeCurrent).Draw(New Rectangle(0, 0, display.Width, display.Height), StringHelper.IntToByte(backgroundAlpha))
                                    Case Else
                                        If (display.RotatedLeft Or display.RotatedRight) Then
                                            slideRenderers(activeCurrent).Draw(New Rectangle(0, 0, display.Height, display.Width), StringHelper.IntToByte(backgroundAlpha))
                                        Else
                                            slideRenderers(activeCurrent).Draw(New Rectangle(0, Math.Abs(display.ScreenWidth - Convert.ToInt32(display.ScreenWidth * 1.2)), display.ScreenHeight, Convert.ToInt32(display.ScreenWidth / 1.66)), StringHelper.IntToByte(backgroundAlpha))
                                        End If
                                End Select
                            Else
                                If (DisplayOptions.RotateVideo = True) Then
                                    slideRenderers(activeCurrent).Frame.FlipX = True
                                    slideRenderers(activeCurrent).Frame.FlipY = False
                                End If

                                Select Case display.Orientation
                                    Case 90
                                        slideRenderers(activeCurrent).Draw(New Rectangle(0, 0, display.Height, display.Width), StringHelper.IntToByte(backgroundAlpha))
                                    Case 270
                                        slideRenderers(activeCurrent).Draw(New Rectangle(0, 0, display.Height, display.Width), StringHelper.IntToByte(backgroundAlpha))
                                    Case Else
                                        If (display.RotatedLeft Or display.RotatedRight) Then
                                            slideRenderers(activeCurrent).Draw(New Rectangle(0, 0, display.Width, display.Height), StringHelper.IntToByte(backgroundAlpha))
                                        Else
                                            slideRenderers(activeCurrent).Draw(New Rectangle(Math.Abs(display.ScreenWidth - Convert.ToInt32(display.ScreenWidth * 1.2)), 0, Convert.ToInt32(display.ScreenWidth / 1.66), display.Height), StringHelper.IntToByte(backgroundAlpha))
                                        End If
                                End Select
                            End If
                        End If
                    End If

                    ' Restores the saved FlipX and the display rotation so the next drawing call
                    ' starts from the display orientation.
                    slideRenderers(activeCurrent).Frame.FlipX = rotateEx
                    Select Case display.Orientation
                        Case 90
                            graphicsDevice.SetRotation(90)
                        Case 270
                            graphicsDevice.SetRotation(270)
                        Case Else
                            graphicsDevice.SetRotation(0)
                    End Select
                End If
            End If
        Catch ex As Exception
            ' Any exception is swallowed after the rotation is restored, so a failed frame is
            ' skipped without leaving the device rotated.
            Select Case display.Orientation
                Case 90
                    graphicsDevice.SetRotation(90)
                Case 270
                    graphicsDevice.SetRotation(270)
                Case Else
                    graphicsDevice.SetRotation(0)
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Fades in the underlay, either across the whole screen or as a strip above the bottom edge
    ''' whose top is set by the info bar size. With ScreenHeight 1080, bar height 60, infoBarSpacing
    ''' 30 and infoBarRows 2: MarginY = 1080 − 90 − (30 − 30) − 15 = 975, so the strip is 105 high.
    ''' </summary>
    Private Sub DrawFadeOverlay()
        If (underlayRenderer Is Nothing = False) Then
            Dim MarginY As Integer = Convert.ToInt32(display.ScreenHeight - (infoBarRenderer.Frame.GetHeight() + infoBarSpacing) - (infoBarSpacing / 3 * (infoBarRows + 1) - infoBarSpacing) - infoBarSpacing / 2)
            Dim BonusHeight As Integer = display.ScreenHeight - MarginY

            ' The alpha rises by 10 per call even while rendering is inactive, reaching 255 on the
            ' 26th call from 0. The underlay can therefore reappear fully opaque when rendering
            ' resumes.
            underlayAlpha += 10
            If (underlayAlpha > 255) Then
                underlayAlpha = 255
            End If

            If (renderActive = True) Then
                If (fullScreenUnderlay = True) Then
                    underlayRenderer.Draw(New Rectangle(0, 0, display.ScreenWidth, display.ScreenHeight), StringHelper.IntToByte(underlayAlpha))
                Else
                    underlayRenderer.Draw(New Rectangle(0, MarginY, display.ScreenWidth, BonusHeight), StringHelper.IntToByte(underlayAlpha))
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws the menu, then the selected entry's preview and its backdrop on top of it, fading both
    ''' in by 7 per call (37 calls from 0 to 255). This happens only when the loaded preview belongs
    ''' to the current selection.
    ''' </summary>
    Private Sub DrawSelectedPreview()
        ' `And` evaluates both operands. previewIndex equal to selectedIndex means the preview
        ' that was loaded matches the current selection.
        If (previewRenderer IsNot Nothing And previewIndex = selectedIndex) Then
            DrawMenuItems()

            If (previewAlpha < 255) Then
                previewAlpha += 7
            End If
            If (previewAlpha > 255) Then
                previewAlpha = 255
            End If
            If (previewBackgroundAlpha < 255) Then
                previewBackgroundAlpha += 7
            End If
            If (previewBackgroundAlpha > 255) Then
                previewBackgroundAlpha = 255
            End If

            Dim marginX As Integer = 0
            Dim MarginY As Integer = 0
            Dim MarginWidth As Integer = display.ScreenWidth
            ' The preview is scaled to full screen width and centred vertically. A 1280×720 frame
            ' on 1920×1080 scales by 1.5 to 1080 high, so MarginY is 0. A taller frame gives a
            ' negative MarginY and spills past the top and bottom.
            Dim MarginScale As Double = display.ScreenWidth / previewRenderer.Frame.GetWidth()
            Dim MarginHeight As Integer = Convert.ToInt32(previewRenderer.Frame.GetHeight() * MarginScale)

            MarginY = Convert.ToInt32(display.ScreenHeight / 2 - MarginHeight / 2)

            Dim overlayShown As Boolean = False
            ' While TopperForm exists and has an m_movieB, neither the backdrop nor the preview is
            ' drawn, although their alphas keep rising.
            If (My.Forms.TopperForm IsNot Nothing AndAlso My.Forms.TopperForm.Created AndAlso My.Forms.TopperForm.m_movieB IsNot Nothing) Then
                overlayShown = True
            End If
            If (overlayShown = False) Then
                If (previewBackground IsNot Nothing) Then
                    previewBackground.Draw(New Rectangle(0, 0, display.ScreenWidth, display.ScreenHeight), StringHelper.IntToByte(previewBackgroundAlpha))
                End If
                previewRenderer.Draw(New Rectangle(marginX, MarginY, MarginWidth, MarginHeight), StringHelper.IntToByte(previewAlpha))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Scales a rectangle about its centre. (100, 100, 200, 100) at 1.5 becomes (50, 75, 300, 150).
    ''' RectangleF is a structure passed ByVal, so the caller's value is unchanged.
    ''' </summary>
    Private Function ScaleRectangle(ByVal rect As RectangleF, ByVal scale As Double) As RectangleF
        Dim original As RectangleF = rect
        rect.Width = Convert.ToSingle(rect.Width * scale)
        rect.Height = Convert.ToSingle(rect.Height * scale)
        rect.X = rect.X - (rect.Width / 2 - original.Width / 2)
        rect.Y = rect.Y - (rect.Height / 2 - original.Height / 2)
        Return rect
    End Function

    ''' <summary>
    ''' Draws the scrolling menu: a background that slides in from the left, then one highlighted or
    ''' plain row per visible item, with its title centred and any value text on the left.
    ''' </summary>
    Private Sub DrawMenuItems()
        ' With an empty first title nothing is drawn and menuFade does not advance.
        If (StringCompare.Compare(menuItems(0).Title, "", False) <> 0) Then
            If (menuFade < 1) Then
                ' The step is scaled by frame rate so the fade takes about the same time at any
                ' refresh rate. At 60 Hz it adds 0.088 and reaches 1 on the 12th call; at 120 Hz
                ' it adds 0.044 and needs 23 calls.
                menuFade += 0.088 * (60 / refreshRate)
            End If
            If (menuFade > 1) Then
                menuFade = 1
            End If

            If (renderActive = True) Then
                ' The background x position is menuFade × 0.15 × ScreenWidth, so the menu slides
                ' from the left edge into place while its alpha rises with the same factor.
                menuBackground.Draw(New Rectangle(Convert.ToInt32(menuFade * (display.ScreenWidth * 0.15 + 0)), Convert.ToInt32(display.ScreenHeight * 0.04), menuBackground.Frame.GetWidth(), menuBackground.Frame.GetHeight()), StringHelper.DoubleToByte(255 * menuFade))
                Dim vscount As Integer = 0
                Dim vscountMax As Integer = -1
                ' Counts how many highlight-height rows fit in the background, less one. With a
                ' background 400 high and rows 50 high, the loop runs for vscount 50 through 350,
                ' leaving vscountMax = 6, which means seven visible rows.
                vscount += menuHighlight.Frame.GetHeight()
                While (vscount < menuBackground.Frame.GetHeight())
                    vscountMax += 1
                    vscount += menuHighlight.Frame.GetHeight()
                End While

                ' First item to show, chosen so the selection stays on the last visible row. With
                ' vscountMax 6 and menuSelection 9, items 3 to 9 are drawn.
                Dim scoreIndex As Integer = 0
                If ((display.Orientation > 0 Or (display.RotatedRight Or display.RotatedLeft)) And Not desktopMode) Then
                    If (menuSelection > vscountMax) Then
                        scoreIndex = menuSelection - vscountMax
                    End If
                Else
                    If (menuSelection > vscountMax) Then
                        scoreIndex = menuSelection - vscountMax
                    End If
                End If
                Dim vsindex As Integer = -1
                ' vsindex counts rows actually drawn. The loop stops once vscountMax + 1 rows have
                ' been placed.
                For rc As Integer = 0 To StringHelper.UpperBound(menuItems)
                    If (rc >= scoreIndex) Then
                        vsindex += 1
                        If (vsindex > vscountMax) Then
                            Exit For
                        End If
                        Dim scoreHl As Boolean = False
                        Dim itemAlpha As Byte = 240

                        If (menuSelection = rc) Then
                            scoreHl = True
                        End If

                        If (scoreHl = True) Then
                            itemAlpha = 255
                        End If

                        ' Text alpha follows menuFade for every row, so all rows fade together.
                        itemAlpha = StringHelper.DoubleToByte(255 * menuFade)
                        If (scoreHl = True) Then
                            menuHighlight.Draw(New Rectangle(Convert.ToInt32(menuFade * (display.ScreenWidth * 0.15 + 3)), Convert.ToInt32(display.ScreenHeight * 0.04) + vsindex * menuHighlight.Frame.GetHeight() + 3, menuHighlight.Frame.GetWidth(), menuHighlight.Frame.GetHeight()), StringHelper.DoubleToByte(255 * menuFade))
                        Else
                            menuItemBackground.Draw(New Rectangle(Convert.ToInt32(menuFade * (display.ScreenWidth * 0.15 + 3)), Convert.ToInt32(display.ScreenHeight * 0.04) + vsindex * menuHighlight.Frame.GetHeight() + 3, menuHighlight.Frame.GetWidth(), menuHighlight.Frame.GetHeight()), StringHelper.DoubleToByte(255 * menuFade))
                        End If

                        ' This first call draws at twice the screen height, below the visible
                        ' area, and its return value is used as the text width. The second call
                        ' then centres the title horizontally.
                        Dim usernameWidth As Integer = textFont.DrawText(menuItems(rc).Title, Convert.ToSingle(display.ScreenWidth / 2), display.ScreenHeight * 2, Convert.ToInt32(menuFade * (infoBarRenderer.Frame.GetHeight() * 0.85)), False, Color.FromArgb(itemAlpha, 255, 255, 255))

                        textFont.DrawText(menuItems(rc).Title, Convert.ToSingle(display.ScreenWidth / 2 - usernameWidth / 2), Convert.ToInt32(display.ScreenHeight * 0.04) + vsindex * menuHighlight.Frame.GetHeight() + 3, Convert.ToInt32(menuFade * (infoBarRenderer.Frame.GetHeight() * 0.85)), False, Color.FromArgb(itemAlpha, 255, 255, 255))

                        ' Value text is drawn only when it is non-empty, at menuFade × (0.17 ×
                        ' ScreenWidth + 3).
                        If (StringCompare.Compare(menuItems(rc).Value, "", False) <> 0) Then
                            textFont.DrawText(menuItems(rc).Value, Convert.ToSingle(menuFade * (display.ScreenWidth * 0.17 + 3)), Convert.ToInt32(display.ScreenHeight * 0.04) + vsindex * menuHighlight.Frame.GetHeight() + 3, Convert.ToInt32(menuFade * (infoBarRenderer.Frame.GetHeight() * 0.85)), False, Color.FromArgb(itemAlpha, 255, 255, 255))
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Releases the text renderers, waits for the loader thread, and signals each companion form's
    ''' worker and waits for it. Only then does it dispose the companion forms' renderers and this
    ''' form's renderers, so disposal comes after those threads stop or time out.
    ''' </summary>
    Private Sub ReleaseResources()
        If (titleTextRenderer IsNot Nothing) Then
            titleTextRenderer.Dispose3()
            titleTextRenderer = Nothing
        End If
        If (textFont IsNot Nothing) Then
            textFont.Dispose3()
            textFont = Nothing
        End If
        If (infoTextRenderer IsNot Nothing) Then
            infoTextRenderer.Dispose3()
            infoTextRenderer = Nothing
        End If

        ' Each wait loop sleeps 5 ms and gives up once counter × 5 exceeds 5000, which is after
        ' 1001 passes or about 5 s. A thread still running after that is left as it is. The
        ' counter restarts for each form, so the four waits can take about 20 s in total.
        Dim TimeOutWaitCounter As Integer = 0
        If (loadingThread IsNot Nothing) Then
            While (loadingThread.IsAlive = True)
                Thread.Sleep(5)
                TimeOutWaitCounter += 1
                '5 seconds
                If (TimeOutWaitCounter * 5 > 5000) Then
                    Exit While
                End If
            End While
        End If

        TimeOutWaitCounter = 0
        ' stopRequested is set again on every pass. The wait lasts while the worker thread is
        ' alive or threadBusy is set.
        If (My.Forms.BackGlassForm IsNot Nothing AndAlso My.Forms.BackGlassForm.Created) Then
            My.Forms.BackGlassForm.stopRequested = True
            If (My.Forms.BackGlassForm.worker IsNot Nothing) Then
                While (My.Forms.BackGlassForm.worker.IsAlive Or My.Forms.BackGlassForm.threadBusy)
                    My.Forms.BackGlassForm.stopRequested = True
                    Thread.Sleep(5)
                    TimeOutWaitCounter += 1
                    '5 seconds
                    If (TimeOutWaitCounter * 5 > 5000) Then
                        Exit While
                    End If
                End While
            End If
        End If

        TimeOutWaitCounter = 0
        ' Same wait pattern for ApronForm, setting stop_rebuild and waiting on t_fader or
        ' handle_created.
        If (My.Forms.ApronForm IsNot Nothing AndAlso My.Forms.ApronForm.Created) Then
            My.Forms.ApronForm.stop_rebuild = True
            If (My.Forms.ApronForm.t_fader IsNot Nothing) Then
                While (My.Forms.ApronForm.t_fader.IsAlive Or My.Forms.ApronForm.handle_created)
                    My.Forms.ApronForm.stop_rebuild = True
                    Thread.Sleep(5)
                    TimeOutWaitCounter += 1
                    '5 seconds
                    If (TimeOutWaitCounter * 5 > 5000) Then
                        Exit While
                    End If
                End While
            End If
        End If

        TimeOutWaitCounter = 0
        ' Same wait pattern for TopperForm, setting m_workqueued and waiting on m_workthread or
        ' m_workbusy.
        If (My.Forms.TopperForm IsNot Nothing AndAlso My.Forms.TopperForm.Created) Then
            My.Forms.TopperForm.m_workqueued = True
            If (My.Forms.TopperForm.m_workthread IsNot Nothing) Then
                While (My.Forms.TopperForm.m_workthread.IsAlive Or My.Forms.TopperForm.m_workbusy)
                    My.Forms.TopperForm.m_workqueued = True
                    Thread.Sleep(5)
                    TimeOutWaitCounter += 1
                    '5 seconds
                    If (TimeOutWaitCounter * 5 > 5000) Then
                        Exit While
                    End If
                End While
            End If
        End If

        ' The companion forms' renderers are disposed only after their workers have stopped or
        ' timed out.
        If (My.Forms.BackGlassForm IsNot Nothing) Then
            DisposeQuietly(My.Forms.BackGlassForm.activeRenderer)
        End If
        If (My.Forms.ApronForm IsNot Nothing) Then
            DisposeQuietly(My.Forms.ApronForm.current_renderer)
        End If
        If (My.Forms.TopperForm IsNot Nothing) Then
            DisposeQuietly(My.Forms.TopperForm.m_movieB)
        End If

        DisposeQuietly(logoRenderer)
        DisposeQuietly(infoBarRenderer)
        DisposeQuietly(previewRenderer)
        DisposeQuietly(previewBackground)

        ' Both arrays are cleared over their full bounds, and the loaded-media count is reset so
        ' later loading starts from zero.
        For i As Integer = 0 To StringHelper.UpperBound(backgroundRenderers)
            DisposeQuietly(backgroundRenderers(i))
        Next
        For i As Integer = 0 To StringHelper.UpperBound(slideRenderers)
            DisposeQuietly(slideRenderers(i))
        Next
        loadedMediaCount = 0

        DisposeQuietly(wheelRenderer)
        DisposeQuietly(titleRenderer)
        DisposeQuietly(subtitleRenderer)
        DisposeQuietly(arrowUpRenderer)
        DisposeQuietly(arrowDownRenderer)
        DisposeQuietly(ratingRenderer)
        DisposeQuietly(playfieldRenderer)
        DisposeQuietly(previewBackground)
        DisposeQuietly(manufacturerRenderer)
        DisposeQuietly(keyboardRenderer)
        DisposeQuietly(infoBarRenderer)
        DisposeQuietly(yearRenderer)
        DisposeQuietly(previewRenderer)
        DisposeQuietly(logoRenderer)
        DisposeQuietly(menuBackground)
        DisposeQuietly(menuItemBackground)
        DisposeQuietly(menuHighlight)
        DisposeQuietly(overlayRenderer)
        DisposeQuietly(flyerRenderer)
        DisposeQuietly(instructionCardRenderer)
        DisposeQuietly(attractRenderer)
        DisposeQuietly(underlayRenderer)
        DisposeQuietly(slideRenderers(0))
        DisposeQuietly(slideRenderers(1))
        DisposeQuietly(slideRenderers(2))

        ' Each game entry owns its wheel renderer, so each one is released here.
        For i As Integer = 0 To StringHelper.UpperBound(gameList)
            DisposeQuietly(gameList(i).WheelRenderer)
        Next

        If (logoFrames IsNot Nothing) Then
            For i As Integer = 0 To StringHelper.UpperBound(logoFrames)
                DisposeQuietly(logoFrames(i))
            Next
        End If

        DisposeQuietly(attractRenderer)
    End Sub

    ''' <summary>
    ''' With reload set, rebuilds every system's underlay and overlay file paths and returns False.
    ''' Otherwise it loads the renderers for the selected entry's system when that system changes,
    ''' returning True only if a renderer was created on this call.
    ''' </summary>
    Private Function LoadMediaFiles(ByVal reload As Boolean) As Boolean
        Dim mediaChanged As Boolean = False

        ' Clearing the cached system name and paths makes the next non-reload call treat any
        ' selection as a change.
        If (reload = True) Then
            lastSystemName = ""
            underlayPath = ""
            overlayPath = ""

            Dim bgAvDir As String = AppState.AppPath + "\Media\System Underlays\"
            Dim bgOvDir As String = AppState.AppPath + "\Media\System Overlays\"
            ' And binds tighter than Or, so the Desktop folders are used when desktopMode is set,
            ' or when the display is neither rotated left nor right and Orientation is 0.
            If (desktopMode Or Not (display.RotatedLeft Or display.RotatedRight) And display.Orientation = 0) Then
                bgAvDir = AppState.AppPath + "\Media\System Underlays Desktop\"
                bgOvDir = AppState.AppPath + "\Media\System Overlays Desktop\"
            End If

            For i As Integer = 0 To StringHelper.UpperBound(ajq)
                ajq(i).UnderlayPath = ""
                ajq(i).OverlayPath = ""
                ' Extensions are tried in the order gif, apng, png. With none present the path
                ' stays empty, and the default image is used later.
                If (System.IO.File.Exists(bgAvDir + ajq(i).Name + ".gif")) Then
                    ajq(i).UnderlayPath = bgAvDir + ajq(i).Name + ".gif"
                Else
                    If (System.IO.File.Exists(bgAvDir + ajq(i).Name + ".apng")) Then
                        ajq(i).UnderlayPath = bgAvDir + ajq(i).Name + ".apng"
                    Else
                        If (System.IO.File.Exists(bgAvDir + ajq(i).Name + ".png")) Then
                            ajq(i).UnderlayPath = bgAvDir + ajq(i).Name + ".png"
                        End If
                    End If
                End If

                If (System.IO.File.Exists(bgOvDir + ajq(i).Name + ".gif")) Then
                    ajq(i).OverlayPath = bgOvDir + ajq(i).Name + ".gif"
                Else
                    If (System.IO.File.Exists(bgOvDir + ajq(i).Name + ".apng")) Then
                        ajq(i).OverlayPath = bgOvDir + ajq(i).Name + ".apng"
                    Else
                        If (System.IO.File.Exists(bgOvDir + ajq(i).Name + ".png")) Then
                            ajq(i).OverlayPath = bgOvDir + ajq(i).Name + ".png"
                        End If
                    End If
                End If
            Next

            Return False
        End If

        ' A selectedIndex outside gameList returns False without changing any state.
        If (selectedIndex >= 0 And selectedIndex <= StringHelper.UpperBound(gameList)) Then
        Else
            Return False
        End If
        Dim curSystemName As String = StringHelper.ToText(gameList(selectedIndex).SystemName)

        ' Returns at once when the system has not changed, so selection moves within one system
        ' cost only a string comparison.
        If (StringCompare.Compare(curSystemName, lastSystemName, False) = 0) Then
            Return False
        End If

        Dim index As Integer = -1

        ' There is no Exit For, so if several entries share a system name, the last one wins.
        For i As Integer = 0 To StringHelper.UpperBound(ajq)
            If (StringCompare.Compare(ajq(i).SystemName, curSystemName, False) = 0) Then
                index = i
            End If
        Next

        ' Recorded before the match check, so a system with no entry is not searched again until
        ' the selection moves to another system.
        lastSystemName = curSystemName

        If (index < 0) Then
            Return False
        End If

        ' Default paths are resolved once and cached. When neither gif nor apng exists, the png
        ' path is stored without checking that it exists.
        If (StringCompare.Compare(defaultOverlay, "", False) = 0) Then
            If (System.IO.File.Exists(AppState.AppPath + "\Media\Images\Overlay.gif")) Then
                defaultOverlay = AppState.AppPath + "\Media\Images\Overlay.gif"
            Else
                If (System.IO.File.Exists(AppState.AppPath + "\Media\Images\Overlay.apng")) Then
                    defaultOverlay = AppState.AppPath + "\Media\Images\Overlay.apng"
                Else
                    defaultOverlay = AppState.AppPath + "\Media\Images\Overlay.png"
                End If
            End If
        End If

        If (StringCompare.Compare(defaultUnderlay, "", False) = 0) Then
            If (System.IO.File.Exists(AppState.AppPath + "\Media\Images\Underlay.gif")) Then
                defaultUnderlay = AppState.AppPath + "\Media\Images\Underlay.gif"
            Else
                If (System.IO.File.Exists(AppState.AppPath + "\Media\Images\Underlay.apng")) Then
                    defaultUnderlay = AppState.AppPath + "\Media\Images\Underlay.apng"
                Else
                    defaultUnderlay = AppState.AppPath + "\Media\Images\Underlay.png"
                End If
            End If
        End If

        ' Horizontal defaults are resolved only in the horizontal layout, the same condition used
        ' when choosing directories.
        If (desktopMode Or Not (display.RotatedLeft Or display.RotatedRight) And display.Orientation = 0) Then
            If (StringCompare.Compare(defaultOverlayHoriz, "", False) = 0) Then
                If (System.IO.File.Exists(AppState.AppPath + "\Media\Images\Overlay_Horiz.gif")) Then
                    defaultOverlayHoriz = AppState.AppPath + "\Media\Images\Overlay_Horiz.gif"
                Else
                    If (System.IO.File.Exists(AppState.AppPath + "\Media\Images\Overlay_Horiz.apng")) Then
                        defaultOverlayHoriz = AppState.AppPath + "\Media\Images\Overlay_Horiz.apng"
                    Else
                        defaultOverlayHoriz = AppState.AppPath + "\Media\Images\Overlay_Horiz.png"
                    End If
                End If
            End If

            If (StringCompare.Compare(defaultUnderlayHoriz, "", False) = 0) Then
                If (System.IO.File.Exists(AppState.AppPath + "\Media\Images\Underlay_Horiz.gif")) Then
                    defaultUnderlayHoriz = AppState.AppPath + "\Media\Images\Underlay_Horiz.gif"
                Else
                    If (System.IO.File.Exists(AppState.AppPath + "\Media\Images\Underlay_Horiz.apng")) Then
                        defaultUnderlayHoriz = AppState.AppPath + "\Media\Images\Underlay_Horiz.apng"
                    Else
                        defaultUnderlayHoriz = AppState.AppPath + "\Media\Images\Underlay_Horiz.png"
                    End If
                End If
            End If
        End If

        ' With no system-specific underlay, the default for the layout is used. The renderer is
        ' rebuilt only when that path differs from the one currently loaded.
        If (StringCompare.Compare(ajq(index).UnderlayPath, "", False) = 0) Then
            Dim ablkPath As String = defaultUnderlay
            If (desktopMode Or Not (display.RotatedLeft Or display.RotatedRight) And display.Orientation = 0) Then
                ablkPath = defaultUnderlayHoriz
            End If

            If (StringCompare.Compare(underlayPath, ablkPath, False) <> 0) Then
                DisposeQuietly(underlayRenderer)
                underlayPath = ablkPath
                ' File existence is checked only for the first default path seen. underlayExists
                ' keeps that answer even if a different default path is used later.
                If (underlayChecked = False) Then
                    underlayChecked = True
                    If (System.IO.File.Exists(ablkPath) = True) Then
                        underlayExists = True
                    End If
                End If

                If (underlayExists = True) Then
                    ' Resetting the alpha to 0 makes DrawFadeOverlay fade the new underlay in.
                    underlayAlpha = 0
                    underlayRenderer = New FrameRenderer(ablkPath, graphicsDevice)
                    mediaChanged = True
                End If
            End If
        Else
            ' A system-specific path was found by the reload scan, so the renderer is built
            ' without checking the file again.
            If (StringCompare.Compare(underlayPath, ajq(index).UnderlayPath, False) <> 0) Then
                underlayAlpha = 0
                underlayPath = ajq(index).UnderlayPath
                DisposeQuietly(underlayRenderer)
                underlayRenderer = New FrameRenderer(ajq(index).UnderlayPath, graphicsDevice)
                mediaChanged = True
            End If
        End If

        ' The overlay follows the same rules as the underlay, using overlayChecked and
        ' overlayExists and resetting overlayAlpha.
        If (StringCompare.Compare(ajq(index).OverlayPath, "", False) = 0) Then
            Dim wblkPath As String = defaultOverlay
            If (desktopMode Or Not (display.RotatedLeft Or display.RotatedRight) And display.Orientation = 0) Then
                wblkPath = defaultOverlayHoriz
            End If

            If (StringCompare.Compare(overlayPath, wblkPath, False) <> 0) Then
                overlayPath = wblkPath
                DisposeQuietly(overlayRenderer)
                If (overlayChecked = False) Then
                    overlayChecked = True
                    If (System.IO.File.Exists(wblkPath) = True) Then
                        overlayExists = True
                    End If
                End If

                If (overlayExists = True) Then
                    overlayAlpha = 0
                    overlayRenderer = New FrameRenderer(wblkPath, graphicsDevice)
                    mediaChanged = True
                End If
            End If
        Else
            If (StringCompare.Compare(overlayPath, ajq(index).OverlayPath, False) <> 0) Then
                overlayAlpha = 0
                overlayPath = ajq(index).OverlayPath
                DisposeQuietly(overlayRenderer)
                overlayRenderer = New FrameRenderer(ajq(index).OverlayPath, graphicsDevice)
                mediaChanged = True
            End If
        End If

        ' True only when an underlay or overlay renderer was replaced on this call.
        Return mediaChanged
    End Function
End Class
