''' <summary>
''' Shows a splash on the picture box from a background thread. A still image fades in and then
''' carries an animated loading GIF, an animated GIF plays its own frames, and any other file is
''' handed to the shared video player and looped. ShowMedia stops any earlier worker by raising
''' StopThread, stores the file and preview flag in fields, starts DoItNow on a new thread and
''' blocks until the worker raises DontNotifyThatFormIsReadyForOperations or ends. DoItNow composes
''' each picture in an off-screen bitmap and copies it to the picture box through GDI device
''' contexts, one of which it publishes in DisplayOptions.AppSettings.BackgroundMediaDC. Every
''' drawing loop runs only while AppState.ShowSplash holds, the game is not both started and ready,
''' StopThread is unset and at most 40 seconds have passed; the picture box is then hidden on the UI
''' thread.
''' </summary>
Public Class MediaSplash
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Worker that runs DoItNow; ShowMedia polls it both to stop the previous run and to wait for
    ''' the new one to become ready.
    ''' </summary>
    Public BGThread As System.Threading.Thread = Nothing
    ''' <summary>
    ''' Path of the media to show, set by ShowMedia before the worker starts; its extension selects
    ''' the image branch or the video branch.
    ''' </summary>
    Dim backfile As String
    ''' <summary>
    ''' Raised by ShowMedia to make the worker's fade, frame and video loops exit; cleared again
    ''' before each new worker starts.
    ''' </summary>
    Dim StopThread As Boolean = False
    ''' <summary>
    ''' Set by the worker once drawing has begun, or earlier when the backglass is hidden or closes
    ''' after game start; ShowMedia returns as soon as it sees True.
    ''' </summary>
    Dim DontNotifyThatFormIsReadyForOperations As Boolean = False
    ''' <summary>
    ''' Copy of ShowMedia's preview argument. When True no GIF frames are loaded, the still image is
    ''' rotated only by the rotation setting and drawn fitted and centred, and after the fade the
    ''' worker only waits.
    ''' </summary>
    Dim dontUseBackglassMediaAsBackground As Boolean

    ''' <summary>
    ''' Worker body, run only on BGThread. Image extensions take the GDI+/GDI branch and leave
    ''' through Exit Sub; every other file goes to the video player. The outer Try has an empty
    ''' Catch, so any failure just ends the thread and ShowMedia stops waiting.
    ''' </summary>
    Private Sub DoItNow()

        Dim NEWORLDBACKGROUND As System.Drawing.Bitmap = Nothing
        Dim IsAnimatedGif As Boolean = False
        Dim NewWidthofPictureNewSize As Integer
        Dim newHeightofPictureNewSize As Integer
        Dim topofPictureNewSize As Integer
        Dim leftofPictureNewSize As Integer

        Try

            ' The player is created once and kept in the shared settings, so later calls reuse it.
            If DisplayOptions.AppSettings.VideoPlayer Is Nothing Then
                DisplayOptions.AppSettings.VideoPlayer = New NetVideoPlayer.CaptureVideoPlayer
            End If


            ' Lower-cased extension without the dot, e.g. Intro.PNG gives png.
            Dim extension As String = LCase(Replace(System.IO.Path.GetExtension(Me.backfile), ".", ""))
            Dim SizeOfImageFiles As Integer

            'image Mode 
            If extension = "png" OrElse _
               extension = "jpeg" OrElse _
               extension = "jpg" OrElse _
               extension = "bmp" OrElse _
               extension = "gif" OrElse _
               extension = "apng" Then

                ' Only a GIF background plays its own frames; other image types get a random
                ' loading GIF drawn over them.
                If LCase(Replace(System.IO.Path.GetExtension(Me.backfile), ".", "")) = "gif" Then IsAnimatedGif = True

                Dim WholeGIF As Image = Nothing

                ' Per-frame bitmap, delay in milliseconds, size stored as Point(width, height),
                ' and whether the frame was already rotated; all four are indexed by frame number.
                Dim OrigBMP() As System.Drawing.Bitmap
                Dim OrigDelay() As Integer
                Dim OrigBMPRECTS() As System.Drawing.Point
                Dim OrigBMPSTARTED() As Boolean

                Dim tr As System.Drawing.Imaging.FrameDimension
                Dim numFrames As Integer

                Dim WidthOfGifFile As Integer = 0
                Dim HeightOfGifFile As Integer = 0

                Dim DefaultFrameRate As Integer

                ' Still image outside preview: pick a GIF from Media\Loading Images in shuffled
                ' order. If the folder has no .gif files every file is listed, but the loop below
                ' still accepts only a .gif, so the fallback Loading.gif is used. A missing folder
                ' or a failing shuffle leaves the list empty or unshuffled instead of aborting.
                If Not IsAnimatedGif And Not Me.dontUseBackglassMediaAsBackground Then

                    Dim myImages As String() = New String() {}
                    Try
                        myImages = System.IO.Directory.GetFiles(AppState.RootPath + "\Media\Loading Images", "*.gif")
                        If UBound(myImages) < 0 Then myImages = System.IO.Directory.GetFiles(AppState.RootPath + "\Media\Loading Images")
                        myImages = DisplayOptions.AppSettings.Shuffle(myImages)
                    Catch
                    End Try

                    For Each RANDOMIMAGE As String In myImages
                        Dim xTension As String = LCase(Replace(System.IO.Path.GetExtension(RANDOMIMAGE), ".", ""))
                        If xTension = "gif" Then
                            WholeGIF = Image.FromFile(RANDOMIMAGE)
                            Exit For
                        End If
                    Next

                    If WholeGIF Is Nothing And Not Me.dontUseBackglassMediaAsBackground Then WholeGIF = Image.FromFile(AppState.RootPath + "\MEDIA\Images\Loading.gif")
                ElseIf Not Me.dontUseBackglassMediaAsBackground Then
                    ' Animated GIF background: its own frames are decoded instead of a loading
                    ' GIF.
                    WholeGIF = Image.FromFile(Me.backfile)
                End If

                If Not Me.dontUseBackglassMediaAsBackground Then
                    ' Frames are counted along the first frame dimension. In preview mode
                    ' numFrames stays 0, so the ReDims below create empty arrays and all frame
                    ' code is skipped.
                    tr = New System.Drawing.Imaging.FrameDimension(WholeGIF.FrameDimensionsList(0))
                    numFrames = WholeGIF.GetFrameCount(tr)
                End If
                ReDim OrigBMP(CInt(numFrames - 1)) '< Gif's have a maximum of 65535 Frames, arbitrary 300 is enough
                ReDim OrigDelay(CInt(numFrames - 1))
                ReDim OrigBMPRECTS(CInt(numFrames - 1))
                ReDim OrigBMPSTARTED(CInt(numFrames - 1))

                If Not Me.dontUseBackglassMediaAsBackground Then
                    Try
                        ' Delay taken from the first four bytes of the per-frame delay property
                        ' and scaled by 10 so it can serve as a millisecond sleep; it replaces any
                        ' frame whose own delay is zero or negative. If the property is missing
                        ' the Catch leaves it at 0.
                        DefaultFrameRate = (System.BitConverter.ToInt32(WholeGIF.GetPropertyItem(&H5100).Value, 0)) * 10
                        SizeOfImageFiles = CInt(System.BitConverter.ToInt64(WholeGIF.GetPropertyItem(&H5100).Value, 0) * numFrames)
                    Catch
                    End Try

                    Dim t As Integer
                    For t = 0 To numFrames - 1
                        ' Each frame is made active and copied into its own Bitmap, so the decoded
                        ' GIF can be disposed below while the copies stay usable.
                        WholeGIF.SelectActiveFrame(tr, t)

                        ' The property holds one 32-bit value per frame, so frame t is read at
                        ' byte offset t*4; e.g. a stored 5 becomes 50 ms.
                        OrigDelay(t) = (System.BitConverter.ToInt32(WholeGIF.GetPropertyItem(&H5100).Value, t * 4)) * 10
                        If OrigDelay(t) <= 0 Then OrigDelay(t) = DefaultFrameRate

                        OrigBMP(t) = New System.Drawing.Bitmap(WholeGIF)

                        ' Decoding stops after frame 301: OrigBMP is trimmed to 302 entries and
                        ' numFrames set to 300, which limits the size loop below and the played
                        ' frames to indexes 0 to 299.
                        If t > 300 Then
                            numFrames = 300
                            ReDim Preserve OrigBMP(CInt(t))
                            Exit For
                        End If
                    Next

                    ' Every frame is given the first frame's size, with width in X and height in
                    ' Y.
                    WidthOfGifFile = OrigBMP(0).Width
                    HeightOfGifFile = OrigBMP(0).Height
                    For t = 0 To CInt(numFrames - 1)
                        OrigBMPRECTS(t) = New System.Drawing.Point(WidthOfGifFile, HeightOfGifFile)
                    Next
                    WholeGIF.Dispose()
                    WholeGIF = Nothing
                End If

                ' Drawing area is the form's client size; the fade and frame loops blit to the
                ' picture box from (0,0) at this size.
                Dim freeWidth As Integer = Me.ClientSize.Width
                Dim freeheight As Integer = Me.ClientSize.Height

                'global override
                If DisplayOptions.AppSettings.LaunchFlags.UseCurrentResolution And DisplayOptions.AppSettings.LaunchFlags.Rotation <> 0 Then
                    freeWidth = Me.ClientSize.Width
                    freeheight = Me.ClientSize.Height
                End If

                'Special handling for big resolutions
                Dim TESTOI As Integer = freeWidth
                Dim TESTOI2 As Integer = freeheight

                ' Above 2600 pixels on either side everything is composed at half size in
                ' freeWidth/freeheight while TESTOI/TESTOI2 keep the full size, and the blits
                ' stretch back up. E.g. 3840x2160 is composed at 1920x1080 and scaled to
                ' 3840x2160; the test freeWidth <> TESTOI later selects this stretching path.
                If freeWidth > 2600 Or freeheight > 2600 Then
                    TESTOI = Convert.ToInt32(freeWidth / 2)
                    TESTOI2 = Convert.ToInt32(freeheight / 2)

                    Dim SAVETHIS As Integer = freeWidth
                    Dim SAVETHIS2 As Integer = freeheight

                    freeWidth = TESTOI
                    freeheight = TESTOI2

                    TESTOI = SAVETHIS
                    TESTOI2 = SAVETHIS2
                End If

                Try
                    ' Any earlier background image of the form is released before the new one is
                    ' loaded.
                    If Not Me.BackgroundImage Is Nothing Then
                        Me.BackgroundImage.Dispose()
                        Me.BackgroundImage = Nothing
                        Me.Invalidate()
                    End If

                    ' For an animated GIF this loads its first frame as the base image.
                    NEWORLDBACKGROUND = New System.Drawing.Bitmap(Me.backfile)
                    DisplayOptions.AppSettings.BackgroundColor = Color.Black

                    Try
                        ' The top-left pixel becomes the fill colour around the fitted image; if
                        ' it cannot be read the fill stays black.
                        DisplayOptions.AppSettings.BackgroundColor = NEWORLDBACKGROUND.GetPixel(0, 0)
                    Catch
                    End Try

                    ' rotate / Flip
                    If Me.dontUseBackglassMediaAsBackground Then

                        'Non tablemode
                        If Not DisplayOptions.AppSettings.TableMode AndAlso NEWORLDBACKGROUND.Height <= NEWORLDBACKGROUND.Width AndAlso Not DisplayOptions.AppSettings.LaunchFlags.RotateLeft Then
                            ' Preview outside table mode: a landscape or square image is turned by
                            ' the configured 90 or 270 rotation, unless RotateLeft is set.
                            If DisplayOptions.AppSettings.LaunchFlags.Rotation = 90 Then
                                NEWORLDBACKGROUND.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
                            ElseIf DisplayOptions.AppSettings.LaunchFlags.Rotation = 270 Then
                                NEWORLDBACKGROUND.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
                            End If
                        End If
                    Else

                        'Non tablemode
                        If Not DisplayOptions.AppSettings.TableMode Then
                            ' Full mode outside table mode: a portrait image is turned left when
                            ' RotateLeft is set, else by 270 or 90 to match Rotation; a landscape
                            ' image is turned left for RotateLeft, turned 180 degrees for rotation
                            ' 0 or 270, and kept for 90. Table mode keeps the image unrotated.
                            If NEWORLDBACKGROUND.Height > NEWORLDBACKGROUND.Width Then
                                'Power user feature to turn bg media to the left
                                If DisplayOptions.AppSettings.LaunchFlags.RotateLeft Then
                                    NEWORLDBACKGROUND.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
                                Else
                                    If DisplayOptions.AppSettings.LaunchFlags.Rotation <> 0 Then
                                        If DisplayOptions.AppSettings.LaunchFlags.Rotation = 270 Then
                                            NEWORLDBACKGROUND.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
                                        ElseIf DisplayOptions.AppSettings.LaunchFlags.Rotation = 90 Then
                                            NEWORLDBACKGROUND.RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
                                        End If
                                    End If
                                End If
                            Else
                                'Power user feature to turn bg media to the left
                                If DisplayOptions.AppSettings.LaunchFlags.RotateLeft Then
                                    NEWORLDBACKGROUND.RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
                                ElseIf DisplayOptions.AppSettings.LaunchFlags.Rotation = 0 Then
                                    NEWORLDBACKGROUND.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
                                ElseIf DisplayOptions.AppSettings.LaunchFlags.Rotation = 270 Then
                                    NEWORLDBACKGROUND.RotateFlip(System.Drawing.RotateFlipType.Rotate180FlipNone)
                                End If
                            End If
                        End If
                    End If

                    'Get Ratio FIT, new scaling exactpictureboxwidth/with bild !
                    Dim ratioX As Double = CDbl(freeWidth) / NEWORLDBACKGROUND.Width
                    ' Fit keeping the aspect ratio: scale to full width, and if the height then
                    ' overflows, scale to full height instead. E.g. 800x600 into 1920x1080:
                    ' 1920/800 = 2.4 gives 1440 rows, too tall, so 1080/600 = 1.8 gives 1440x1080,
                    ' with top = 960-720 = 240 and left = 540-540 = 0. top is passed as the
                    ' rectangle's X and left as its Y.
                    If NEWORLDBACKGROUND.Height * ratioX > freeheight Then
                        ratioX = CDbl(freeheight) / NEWORLDBACKGROUND.Height
                    End If
                    Dim newWidth As Integer = Convert.ToInt32(NEWORLDBACKGROUND.Width * ratioX)
                    Dim newHeight As Integer = Convert.ToInt32(NEWORLDBACKGROUND.Height * ratioX)
                    Dim top As Integer = Convert.ToInt32((freeWidth / CDbl(2)) - (newWidth / CDbl(2)))
                    Dim left As Integer = Convert.ToInt32((freeheight / CDbl(2)) - (newHeight / CDbl(2)))

                    'Make a bitmap out of it
                    Dim brushie As Bitmap
                    ' brushie holds the complete base picture at drawing size, filled with the
                    ' background colour first.
                    brushie = New System.Drawing.Bitmap(freeWidth, freeheight)

                    'set to graphics
                    Dim brushieGraphics As Graphics = Graphics.FromImage(brushie)

                    brushieGraphics.Clear(DisplayOptions.AppSettings.BackgroundColor)

                    ' Preview draws the fitted, centred image; otherwise the image is stretched
                    ' over the whole area, ignoring its aspect ratio.
                    If Me.dontUseBackglassMediaAsBackground Then
                        brushieGraphics.DrawImage(NEWORLDBACKGROUND, New System.Drawing.Rectangle(top, left, newWidth, newHeight))
                    Else
                        brushieGraphics.DrawImage(NEWORLDBACKGROUND, New System.Drawing.Rectangle(0, 0, freeWidth, freeheight))
                    End If

                    brushieGraphics.Dispose() : brushieGraphics = Nothing

                    ' Last frame index played by the loop; -1 in preview mode, where no frames
                    ' exist.
                    Dim NumberOfFrameThatsDisplayed As Integer = numFrames - 1

                    If NumberOfFrameThatsDisplayed > 300 Then NumberOfFrameThatsDisplayed = 300

                    NEWORLDBACKGROUND.Dispose() : NEWORLDBACKGROUND = Nothing

                    ' With a hidden backglass or one that closes after game start, ShowMedia is
                    ' released before any drawing.
                    If AppState.HideBackglass Or AppState.CloseAfterGameStarted Then
                        Me.DontNotifyThatFormIsReadyForOperations = True
                    End If

                    If Not Me.dontUseBackglassMediaAsBackground Then
                        ' For rotation 90 or 270 outside table mode and without RotateLeft, the
                        ' stored sizes are swapped to match the rotation each frame gets on first
                        ' display.
                        For i As Integer = 0 To NumberOfFrameThatsDisplayed Step 1

                            If Not DisplayOptions.AppSettings.TableMode And Not DisplayOptions.AppSettings.LaunchFlags.RotateLeft Then
                                If DisplayOptions.AppSettings.LaunchFlags.Rotation = 90 Then
                                    OrigBMPRECTS(i) = New System.Drawing.Point(HeightOfGifFile, WidthOfGifFile)
                                ElseIf DisplayOptions.AppSettings.LaunchFlags.Rotation = 270 Then
                                    OrigBMPRECTS(i) = New System.Drawing.Point(HeightOfGifFile, WidthOfGifFile)
                                End If
                            End If
                        Next

                        If Not Me.dontUseBackglassMediaAsBackground Then

                            ' The first frame's size is fitted and centred the same way as the
                            ' still image. The NewWidthofPictureNewSize set is used over a still
                            ' background and the newWidth/top set for an animated GIF; both come
                            ' from the same size, so they end up equal.
                            Dim ratioFrame As Double = CDbl(freeWidth) / OrigBMPRECTS(0).X

                            If OrigBMPRECTS(0).Y * ratioFrame > freeheight Then
                                ratioFrame = CDbl(freeheight) / OrigBMPRECTS(0).Y
                            End If
                            NewWidthofPictureNewSize = Convert.ToInt32(OrigBMPRECTS(0).X * ratioFrame)
                            newHeightofPictureNewSize = Convert.ToInt32(OrigBMPRECTS(0).Y * ratioFrame)
                            topofPictureNewSize = Convert.ToInt32((freeWidth / CDbl(2)) - (NewWidthofPictureNewSize / CDbl(2)))
                            leftofPictureNewSize = Convert.ToInt32((freeheight / CDbl(2)) - (newHeightofPictureNewSize / CDbl(2)))

                            ratioX = CDbl(freeWidth) / OrigBMPRECTS(0).X

                            If OrigBMPRECTS(0).Y * ratioX > freeheight Then
                                ratioX = CDbl(freeheight) / OrigBMPRECTS(0).Y
                            End If
                            newWidth = Convert.ToInt32(OrigBMPRECTS(0).X * ratioX)
                            newHeight = Convert.ToInt32(OrigBMPRECTS(0).Y * ratioX)
                            top = Convert.ToInt32((freeWidth / CDbl(2)) - (newWidth / CDbl(2)))
                            left = Convert.ToInt32((freeheight / CDbl(2)) - (newHeight / CDbl(2)))
                        End If
                    End If

                    Dim ia As System.Drawing.Imaging.ImageAttributes = New System.Drawing.Imaging.ImageAttributes()

                    ' Identity matrix except the alpha scale in row 4, column 4, which the frame
                    ' loop raises from 0.1 to fade the first frames in.
                    Dim colorMatrix As Single()() = { _
                                         New Single() {1, 0, 0, 0, 0}, _
                                         New Single() {0, 1, 0, 0, 0}, _
                                         New Single() {0, 0, 1, 0, 0}, _
                                         New Single() {0, 0, 0, 0.5F, 0}, _
                                         New Single() {0, 0, 0, 0, 1}}
                    Dim ColorMatix_To_Change As System.Drawing.Imaging.ColorMatrix = New System.Drawing.Imaging.ColorMatrix(colorMatrix)
                    ia.SetColorMatrix(ColorMatix_To_Change, System.Drawing.Imaging.ColorMatrixFlag.[Default], System.Drawing.Imaging.ColorAdjustType.Bitmap)

                    ' Premultiplied 32-bit ARGB so the GDI bitmap made from it suits the
                    ' AlphaBlend calls below.
                    Dim NewBitmap1 As Bitmap = New Bitmap(freeWidth, freeheight, System.Drawing.Imaging.PixelFormat.Format32bppPArgb)
                    Dim BitmapDest As Bitmap

                    BitmapDest = NewBitmap1
                    Dim GrFx2 As Graphics = Graphics.FromImage(BitmapDest)

                    ' The picture box's HDC is held for the whole session and released only after
                    ' the loops; all on-screen output goes through it.
                    Dim MyGraphics2 As Graphics = Me.PictureBox.CreateGraphics()
                    Dim ImageSurface2 As System.IntPtr = MyGraphics2.GetHdc()
                    Dim ImageZoomDelay2 As Integer = 0
                    Dim BitmapPointer2 As IntPtr = GrFx2.GetHdc
                    ' A memory DC compatible with the composing bitmap is created and stored in
                    ' the shared settings; the bitmap's own HDC is released right away so GrFx2
                    ' can draw with GDI+ again.
                    DisplayOptions.AppSettings.BackgroundMediaDC = MainForm.CreateCompatibleDC(BitmapPointer2)

                    GrFx2.ReleaseHdc(BitmapPointer2)

                    Dim StartTime2 As Integer = Environment.TickCount
                    Dim stepsOfWholeGif As Integer = -10

                    ' Target time per fade step in milliseconds; the 25 steps of a full fade take
                    ' at least 25 x 17 = 425 ms.
                    Dim frameDuration As Integer = 17

                    GrFx2.DrawImageUnscaled(brushie, 0, 0)
                    ' GetHbitmap makes a separate GDI bitmap of the composed picture; it is
                    ' selected into the memory DC for blending and deleted after the fade.
                    Dim ImgAorg As IntPtr = BitmapDest.GetHbitmap()

                    ' From here on ShowMedia may return while the worker keeps drawing.
                    Me.DontNotifyThatFormIsReadyForOperations = True

                    ' The DC's previous bitmap is kept so it can be selected back before ImgAorg
                    ' is deleted, since a GDI bitmap still selected into a DC cannot be deleted.
                    Dim FadePrevBitmap As IntPtr = MainForm.SelectObject(DisplayOptions.AppSettings.BackgroundMediaDC, ImgAorg)

                    Dim fadeLevel As Integer

                    If Not IsAnimatedGif Then

                        ' fadeLevel runs 244, 234, ... 4, so the constant alpha goes 11, 21, ...
                        ' 251 over 25 steps, blending the same picture again and again over the
                        ' screen.
                        For fadeLevel = 244 To 0 Step stepsOfWholeGif

                            ' Leaves early once the splash is no longer wanted or a stop was
                            ' requested.
                            If Not (AppState.ShowSplash And (Not DisplayOptions.AppSettings.GameStarted OrElse Not DisplayOptions.AppSettings.GameWindowReady)) OrElse Me.StopThread Then Exit For

                            StartTime2 = Environment.TickCount
                            Dim CrafterOfGreatness As BlendFunction
                            CrafterOfGreatness.SourceConstantAlpha = CByte(255 - fadeLevel)
                            CrafterOfGreatness.BlendOp = 0
                            CrafterOfGreatness.BlendFlags = 0
                            CrafterOfGreatness.AlphaFormat = 1
                            'Windows 10 HDR Tablemode-Workaround & support
                            If freeWidth <> TESTOI Then
                                AlphaBlend(ImageSurface2, 0, 0, TESTOI, TESTOI2, DisplayOptions.AppSettings.BackgroundMediaDC, 0, 0, freeWidth, freeheight, CrafterOfGreatness)
                            Else
                                AlphaBlend(ImageSurface2, 0, 0, freeWidth, freeheight, DisplayOptions.AppSettings.BackgroundMediaDC, 0, 0, freeWidth, freeheight, CrafterOfGreatness)
                            End If

                            ' Sleep only for the part of the frame time not used by blending.
                            ImageZoomDelay2 = Environment.TickCount - StartTime2

                            'MilliSecondsPerFrame
                            If ImageZoomDelay2 < frameDuration Then
                                System.Threading.Thread.Sleep(frameDuration - ImageZoomDelay2)
                            End If
                        Next
                    End If

                    ' Completing the loop leaves fadeLevel at -6, so this full-opacity blit runs
                    ' only when the fade was cut short; for an animated GIF fadeLevel stays 0 and
                    ' there is no fade.
                    If fadeLevel > 0 And Not IsAnimatedGif Then
                        'Finally the color fading 
                        Dim CrafterOfGreatness As BlendFunction
                        CrafterOfGreatness.SourceConstantAlpha = CByte(255)
                        CrafterOfGreatness.BlendOp = 0
                        CrafterOfGreatness.BlendFlags = 0
                        CrafterOfGreatness.AlphaFormat = 1
                        'Windows 10 HDR Tablemode-Workaround & support
                        If freeWidth <> TESTOI Then
                            AlphaBlend(ImageSurface2, 0, 0, TESTOI, TESTOI2, DisplayOptions.AppSettings.BackgroundMediaDC, 0, 0, freeWidth, freeheight, CrafterOfGreatness)
                        Else
                            AlphaBlend(ImageSurface2, 0, 0, freeWidth, freeheight, DisplayOptions.AppSettings.BackgroundMediaDC, 0, 0, freeWidth, freeheight, CrafterOfGreatness)
                        End If
                    End If

                    MainForm.SelectObject(DisplayOptions.AppSettings.BackgroundMediaDC, FadePrevBitmap)
                    MainForm.DeleteObject(ImgAorg)

                    'Nearest Neighbor --> best balance for us

                    GrFx2.CompositingQuality = System.Drawing.Drawing2D.CompositingQuality.HighSpeed
                    ' Speed-oriented settings for the per-frame DrawImage calls below.
                    GrFx2.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighSpeed
                    GrFx2.PixelOffsetMode = System.Drawing.Drawing2D.PixelOffsetMode.Half
                    GrFx2.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor

                    Dim StartTime4 As Integer = Environment.TickCount
                    Dim count As Integer = -1

                    ' Alpha scale for the first frames drawn; it grows by 0.1 per frame while
                    ' below 1, after which frames are drawn without attributes.
                    Dim IntroAlpaaMultiplier As Single = 0.1F

                    If Not Me.dontUseBackglassMediaAsBackground Then

                        ' Plays the frames in a cycle until the splash is no longer wanted, a stop
                        ' is requested or 40 seconds have passed since the fade; the same test
                        ' inside the For ends a cycle midway.
                        While (AppState.ShowSplash And (Not DisplayOptions.AppSettings.GameStarted OrElse Not DisplayOptions.AppSettings.GameWindowReady)) AndAlso Environment.TickCount - StartTime4 <= 40000 AndAlso Not StopThread

                            For intImageZoom As Integer = 0 To NumberOfFrameThatsDisplayed
                                If (AppState.ShowSplash And (Not DisplayOptions.AppSettings.GameStarted OrElse Not DisplayOptions.AppSettings.GameWindowReady)) AndAlso Environment.TickCount - StartTime4 <= 40000 AndAlso Not StopThread Then
                                    Dim ImageZoomDelay As Integer = Environment.TickCount
                                    count = count + 1
                                    ' A still background is redrawn from brushie each frame so the
                                    ' previous frame's pixels vanish; an animated GIF gets a plain
                                    ' AnimationBackColor fill.
                                    If IsAnimatedGif = False Then
                                        GrFx2.DrawImageUnscaled(brushie, 0, 0)
                                    Else
                                        GrFx2.Clear(DisplayOptions.AppSettings.AnimationBackColor)
                                    End If

                                    ' RotateFlip changes the bitmap in place, so each frame is
                                    ' rotated only the first time it is shown; the flag stops
                                    ' later cycles from turning it again.
                                    If OrigBMPSTARTED(intImageZoom) = False Then
                                        OrigBMPSTARTED(intImageZoom) = True

                                        If Not DisplayOptions.AppSettings.TableMode And Not DisplayOptions.AppSettings.LaunchFlags.RotateLeft Then
                                            If DisplayOptions.AppSettings.LaunchFlags.Rotation = 90 Then
                                                OrigBMP(intImageZoom).RotateFlip(System.Drawing.RotateFlipType.Rotate90FlipNone)
                                            ElseIf DisplayOptions.AppSettings.LaunchFlags.Rotation = 270 Then
                                                OrigBMP(intImageZoom).RotateFlip(System.Drawing.RotateFlipType.Rotate270FlipNone)
                                            End If
                                        End If
                                    End If


                                    If IntroAlpaaMultiplier < 1 Then
                                        ' Matrix33 scales alpha, e.g. the third frame drawn is at
                                        ' about 30 % opacity.
                                        ColorMatix_To_Change.Matrix33 = IntroAlpaaMultiplier
                                        ia.SetColorMatrix(ColorMatix_To_Change, System.Drawing.Imaging.ColorMatrixFlag.[Default], System.Drawing.Imaging.ColorAdjustType.Bitmap)

                                        If IsAnimatedGif = False Then
                                            GrFx2.DrawImage(OrigBMP(intImageZoom), New System.Drawing.Rectangle(topofPictureNewSize, leftofPictureNewSize, NewWidthofPictureNewSize, newHeightofPictureNewSize), 0, 0, OrigBMP(intImageZoom).Width, OrigBMP(intImageZoom).Height, System.Drawing.GraphicsUnit.Pixel, ia)
                                        Else
                                            GrFx2.DrawImage(OrigBMP(intImageZoom), New System.Drawing.Rectangle(top, left, newWidth, newHeight), 0, 0, OrigBMP(intImageZoom).Width, OrigBMP(intImageZoom).Height, System.Drawing.GraphicsUnit.Pixel, ia)
                                        End If

                                        IntroAlpaaMultiplier += CSng(0.1)
                                    Else
                                        If IsAnimatedGif = False Then
                                            GrFx2.DrawImage(OrigBMP(intImageZoom), New System.Drawing.Rectangle(topofPictureNewSize, leftofPictureNewSize, NewWidthofPictureNewSize, newHeightofPictureNewSize))
                                        Else
                                            GrFx2.DrawImage(OrigBMP(intImageZoom), New System.Drawing.Rectangle(top, left, newWidth, newHeight))
                                        End If
                                    End If


                                    ' A fresh GDI bitmap is made from the composed picture each
                                    ' frame, selected into the memory DC, copied to the screen,
                                    ' then deselected and deleted, so no handles build up across
                                    ' frames.
                                    ImgAorg = BitmapDest.GetHbitmap()
                                    Dim PrevBitmapOfDC As IntPtr = MainForm.SelectObject(DisplayOptions.AppSettings.BackgroundMediaDC, ImgAorg)

                                    'Windows 10 HDR Tablemode-Workaround & support

                                    If freeWidth <> TESTOI Then
                                        ' Stretch to full size when composing at half size, plain
                                        ' copy otherwise.
                                        MainForm.StretchBlt(ImageSurface2, 0, 0, TESTOI, TESTOI2, DisplayOptions.AppSettings.BackgroundMediaDC, 0, 0, freeWidth, freeheight, 13369376)
                                    Else
                                        MainForm.BitBlt(ImageSurface2, 0, 0, freeWidth, freeheight, DisplayOptions.AppSettings.BackgroundMediaDC, 0, 0, 13369376)
                                    End If

                                    MainForm.SelectObject(DisplayOptions.AppSettings.BackgroundMediaDC, PrevBitmapOfDC)
                                    MainForm.DeleteObject(ImgAorg)
                                    'MilliSecondsPerFrame
                                    Dim nachher As Integer = Environment.TickCount - ImageZoomDelay
                                    If nachher <> 0 Then
                                        If nachher < OrigDelay(intImageZoom) Then
                                            System.Threading.Thread.Sleep(OrigDelay(intImageZoom) - (nachher))
                                        End If
                                    Else
                                        System.Threading.Thread.Sleep(OrigDelay(intImageZoom))
                                    End If
                                Else
                                    Exit While
                                End If
                            Next
                        End While

                    Else

                        ' Preview keeps the still image on screen and only waits for the same end
                        ' conditions, polling every 15 ms.
                        While (AppState.ShowSplash And (Not DisplayOptions.AppSettings.GameStarted OrElse Not DisplayOptions.AppSettings.GameWindowReady)) AndAlso Environment.TickCount - StartTime4 <= 40000 AndAlso Not StopThread
                            System.Threading.Thread.Sleep(15)
                        End While
                    End If

                    ' The screen HDC is released before its Graphics is disposed, then attributes,
                    ' frame bitmaps and composing surfaces are freed.
                    GrFx2.Clear(System.Drawing.Color.Black)
                    MyGraphics2.ReleaseHdc(ImageSurface2)
                    MyGraphics2.Dispose()
                    MyGraphics2 = Nothing
                    ia.Dispose()

                    If Not Me.dontUseBackglassMediaAsBackground Then
                        ' Frame bitmaps exist only outside preview; entries may be Nothing when
                        ' decoding stopped early.
                        For i As Integer = 0 To UBound(OrigBMP)
                            If Not OrigBMP(i) Is Nothing Then
                                OrigBMP(i).Dispose()
                                OrigBMP(i) = Nothing
                            End If
                        Next
                    End If

                    If Not WholeGIF Is Nothing Then
                        Try
                            WholeGIF.Dispose()
                            WholeGIF = Nothing
                        Catch
                        End Try
                    End If

                    GrFx2.Dispose()
                    NewBitmap1.Dispose()
                    brushie.Dispose()

                    ' BeginInvoke hands the hide to the UI thread without waiting, so this
                    ' background thread neither touches the control directly nor blocks on the UI
                    ' thread.
                    Me.PictureBox.BeginInvoke(New MethodInvoker(Sub() Me.PictureBox.Visible = False))
                Catch
                End Try

                ' The image branch never falls through into the video code.
                Exit Sub
            End If


            ' Video path: the file must open, yield a sample, have frames larger than 2x2 pixels
            ' and start playing before anything is drawn; otherwise the worker ends without
            ' drawing.
            If DisplayOptions.AppSettings.VideoPlayer.Open24bit(backfile, False, False) Then

                If DisplayOptions.AppSettings.VideoPlayer.GrabSample() = 0 Then

                    If DisplayOptions.AppSettings.VideoPlayer.VideoWidth() > 2 And DisplayOptions.AppSettings.VideoPlayer.VideoHeight() > 2 Then

                        If DisplayOptions.AppSettings.VideoPlayer.PlayWait() Then
                            Dim RawVideoAgravationBitmap As Bitmap
                            Dim RawVideoAgravation As Graphics = PictureBox.CreateGraphics()
                            RawVideoAgravation.Clear(Color.Black)

                            ' Frames are grabbed into a bitmap of the video's own size and
                            ' stretched from its HDC onto the picture box size.
                            RawVideoAgravationBitmap = New Bitmap(DisplayOptions.AppSettings.VideoPlayer.VideoWidth(), DisplayOptions.AppSettings.VideoPlayer.VideoHeight())
                            Dim RawVideoAgravationBitmapGraphics As Graphics = Graphics.FromImage(RawVideoAgravationBitmap)
                            RawVideoAgravationBitmapGraphics.Clear(Color.Black)

                            Dim RawVideoAgravationBitmapPointer As IntPtr = RawVideoAgravationBitmapGraphics.GetHdc
                            Dim RawVideoAgravationPointer As IntPtr = RawVideoAgravation.GetHdc

                            Dim VisualPinballXRendererWidth As Integer = PictureBox.Width
                            Dim VisualPinballXRendererHeight As Integer = PictureBox.Height

                            Dim RawVideoAgravationWidth As Integer = RawVideoAgravationBitmap.Width
                            Dim RawVideoAgravationHeight As Integer = RawVideoAgravationBitmap.Height

                            Dim FPSx As Integer = 0
                            Dim FPSd As Integer = 0

                            Try

                                ' The first blit shows the still-black bitmap, clearing the box
                                ' before the first frame arrives.
                                MainForm.StretchBlt(RawVideoAgravationPointer, 0, 0, VisualPinballXRendererWidth, VisualPinballXRendererHeight, RawVideoAgravationBitmapPointer, 0, 0, RawVideoAgravationWidth, RawVideoAgravationHeight, 13369376)

                            Catch
                            End Try

                            Try
                                FPSx = Environment.TickCount
                                ' Same end conditions as the image loops, with the 40-second limit
                                ' counted from here; any exception inside an iteration ends the
                                ' loop.
                                While (AppState.ShowSplash And (Not DisplayOptions.AppSettings.GameStarted OrElse Not DisplayOptions.AppSettings.GameWindowReady)) AndAlso Environment.TickCount - FPSx <= 40000
                                    Try
                                        If Me.StopThread Then Exit While
                                        Me.DontNotifyThatFormIsReadyForOperations = True

                                        FPSd += 1
                                        ' Every third pass, a position within 2 of the duration
                                        ' seeks back to 0, so the video loops.
                                        If FPSd > 2 Then
                                            FPSd = 0
                                            If DisplayOptions.AppSettings.VideoPlayer.GetCurrentPosition() >= DisplayOptions.AppSettings.VideoPlayer.GetDuration() - 2 Then
                                                ' Loop video via seek of the objectclass (if possible)
                                                DisplayOptions.AppSettings.VideoPlayer.Seek(0)
                                            End If
                                        End If

                                        ' The handle is passed to the player as a 32-bit integer,
                                        ' and the frame is blitted only when grabbing succeeds;
                                        ' the 13 ms sleep paces the loop.
                                        If DisplayOptions.AppSettings.VideoPlayer.GrabSampleToDC(RawVideoAgravationBitmapPointer.ToInt32()) Then
                                            MainForm.StretchBlt(RawVideoAgravationPointer, 0, 0, VisualPinballXRendererWidth, VisualPinballXRendererHeight, RawVideoAgravationBitmapPointer, 0, 0, RawVideoAgravationWidth, RawVideoAgravationHeight, 13369376)
                                        End If

                                        System.Threading.Thread.Sleep(13)
                                    Catch ex As Exception
                                        Exit While
                                    End Try
                                End While

                            Catch
                            End Try

                            ' The player is stopped and cleaned up before the drawing surfaces are
                            ' freed; each step has its own Try so one failure does not skip the
                            ' rest.
                            Try
                                DisplayOptions.AppSettings.VideoPlayer.StopWait()
                            Catch
                            End Try

                            Try
                                DisplayOptions.AppSettings.VideoPlayer.InternalCleanup()
                            Catch
                            End Try

                            Try
                                ' The bitmap's HDC must be released before GDI+ can clear it; it
                                ' is then taken again to blit the black bitmap once more, leaving
                                ' the box black.
                                RawVideoAgravationBitmapGraphics.ReleaseHdc(RawVideoAgravationBitmapPointer)
                            Catch
                            End Try

                            Try
                                RawVideoAgravationBitmapGraphics.Clear(Color.Black)
                            Catch
                            End Try

                            Try
                                RawVideoAgravationBitmapPointer = RawVideoAgravationBitmapGraphics.GetHdc
                            Catch
                            End Try

                            Try
                                MainForm.StretchBlt(RawVideoAgravationPointer, 0, 0, VisualPinballXRendererWidth, VisualPinballXRendererHeight, RawVideoAgravationBitmapPointer, 0, 0, RawVideoAgravationWidth, RawVideoAgravationHeight, 13369376)
                            Catch
                            End Try

                            Try
                                RawVideoAgravationBitmapGraphics.ReleaseHdc(RawVideoAgravationBitmapPointer)
                            Catch
                            End Try

                            Try
                                RawVideoAgravation.ReleaseHdc(RawVideoAgravationPointer)
                            Catch
                            End Try


                            RawVideoAgravation.Clear(Color.Black)

                            Try
                                RawVideoAgravationBitmap.Dispose()
                                RawVideoAgravationBitmap = Nothing
                            Catch
                            End Try

                            Try
                                RawVideoAgravationBitmapGraphics.Dispose()
                                RawVideoAgravationBitmapGraphics = Nothing
                            Catch
                            End Try

                            Try
                                RawVideoAgravation.Dispose()
                                RawVideoAgravation = Nothing
                            Catch
                            End Try

                            ' Hide the picture box on the UI thread, as in the image path.
                            PictureBox.BeginInvoke(New MethodInvoker(Sub() PictureBox.Visible = False))

                        End If
                    End If
                End If

            End If

        Catch
        End Try

        ' Releases the base image when an exception skipped its disposal in the image branch.
        If NEWORLDBACKGROUND IsNot Nothing Then
            Try

                NEWORLDBACKGROUND.Dispose()
            Catch
            End Try
            NEWORLDBACKGROUND = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Starts the splash for background, a file path, and returns once the new worker is drawing,
    ''' has ended, or never came alive within about 80 ms. preview is stored in
    ''' dontUseBackglassMediaAsBackground and selects the reduced preview behaviour.
    ''' </summary>
    Public Sub ShowMedia(ByVal background As String, ByVal preview As Boolean)

        ' A running worker is asked to stop and polled every 6 ms until it has ended, so two
        ' workers never draw at once.
        If Not BGThread Is Nothing Then
            If BGThread.IsAlive Then

                While BGThread.IsAlive = True
                    Me.StopThread = True
                    System.Threading.Thread.Sleep(6)
                End While
            End If
        End If


        ' All fields are set before the thread starts, because DoItNow reads them right away.
        dontUseBackglassMediaAsBackground = preview

        Me.StopThread = False
        Me.backfile = background
        Me.DontNotifyThatFormIsReadyForOperations = False

        BGThread = New System.Threading.Thread(AddressOf DoItNow)
        ' A background thread does not keep the process alive; below-normal priority lets it yield
        ' to the rest of the program.
        BGThread.IsBackground = True
        BGThread.Priority = System.Threading.ThreadPriority.BelowNormal
        BGThread.Start()

        ' Waits up to about 80 ms for the thread to report alive; if it still is not, the next
        ' loop ends at once.
        Dim i As Integer = Environment.TickCount
        While BGThread.IsAlive = False
            System.Threading.Thread.Sleep(6)
            If Environment.TickCount - i > 80 Then Exit While
        End While

        ' Blocks the caller until the worker signals it is drawing or finishes, e.g. when the file
        ' fails to load.
        While BGThread.IsAlive
            If Me.DontNotifyThatFormIsReadyForOperations Then Exit While
            System.Threading.Thread.Sleep(6)
        End While

    End Sub


    Private Sub MediaSplash_Load(sender As Object, e As EventArgs) Handles Me.Load


    End Sub
End Class
