' Shows backglass media on a background worker thread. PlayMedia stops any running worker by
' raising stopRequested and waiting until the old thread has ended and threadBusy is clear, then
' starts RunPlayback on a new thread. RunPlayback picks a branch by file extension: still images,
' video decoded by MediaDecoder and drawn through a FrameRenderer onto renderSurface, a
' "directb2s" request that runs an external process and waits for it, or nothing. The shared flags
' stopRequested, threadBusy, loading and cancelRequested coordinate the caller and the worker, and
' the cleanup after RunPlayback's outer Try releases the decoder and renderer before clearing
' loading and threadBusy. When no render surface is used for an image, LoadImage decodes into
' currentImage, which is stretched into frameBuffer, and Display_Paint copies that buffer while
' suppressPaint is off.
Partial Public Class BackGlassForm

    Public Sub New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Decoded still image, held only between LoadImage and being drawn into frameBuffer; it is
    ''' disposed and cleared right after drawing.
    ''' </summary>
    Private currentImage As Bitmap = Nothing
    ''' <summary>
    ''' Graphics over frameBuffer, created lazily with high-quality settings and dropped along with
    ''' the buffer whenever canvasWidth is found to be zero.
    ''' </summary>
    Private canvas As Graphics = Nothing
    ''' <summary>
    ''' Display-sized bitmap the GDI image path draws into; Display_Paint copies it unscaled at the
    ''' origin.
    ''' </summary>
    Private frameBuffer As Bitmap = Nothing
    ''' <summary>
    ''' Raised at the start of every non-clear playback so Display_Paint stops showing the previous
    ''' buffer; only the GDI image path lowers it again.
    ''' </summary>
    Private suppressPaint As Boolean = False
    ''' <summary>
    ''' True from just before a worker starts until RunPlayback has finished its cleanup; PlayMedia
    ''' waits on it together with worker.IsAlive.
    ''' </summary>
    Public threadBusy As Boolean = False
    Public worker As Threading.Thread = Nothing
    Public mediaPlayer As MediaDecoder = Nothing
    Public bExitFadePoint, IsVideoLoop As Boolean
    ''' <summary>
    ''' Created on the first directb2s request and reused for later ones.
    ''' </summary>
    Private swfPlayer As SwfPlayerProcess = Nothing
    Public backdrop As FrameRenderer = Nothing
    ''' <summary>
    ''' The FrameRenderer currently drawing, if any; always released through ReleaseRenderer, which
    ''' also sets this field to Nothing.
    ''' </summary>
    Public activeRenderer As FrameRenderer = Nothing
    ''' <summary>
    ''' Drawn last in both render loops, at full opacity over the form's whole client area.
    ''' </summary>
    Public overlay As FrameRenderer = Nothing
    ''' <summary>
    ''' Target of all FrameRenderer drawing; each loop pass clears it, draws, then calls Render.
    ''' When it is Nothing the image branch uses the GDI frameBuffer instead.
    ''' </summary>
    Public renderSurface As RenderContext = Nothing
    ''' <summary>
    ''' Reset and given the video's width and height before the video renderer is built on it.
    ''' </summary>
    Private canvasSurface As RenderState = New RenderState()

    ''' <summary>
    ''' Zero means the buffer size must be taken again from Display; ResizeEnd sets it back to zero.
    ''' </summary>
    Private canvasWidth As Integer
    Private canvasHeight As Integer
    Private mediaPath As String
    ''' <summary>
    ''' Polled by every wait and render loop in RunPlayback; cleared only by PlayMedia once the old
    ''' worker is gone.
    ''' </summary>
    Public stopRequested As Boolean
    Private loading As Boolean
    ''' <summary>
    ''' Cleared on each PlayMedia call; while set, the video loop leaves at the end of the clip
    ''' instead of seeking back to the start.
    ''' </summary>
    Private cancelRequested As Boolean
    Private windowX As Integer
    Private windowY As Integer
    Private windowWidth As Integer
    Private windowHeight As Integer
    Private mediaRoot As String
    ''' <summary>
    ''' Copied from PlayMedia's keepAR; when true the render-surface image loop letterboxes instead
    ''' of stretching.
    ''' </summary>
    Private fitToScreen As Boolean
    ''' <summary>
    ''' Counts out-of-memory failures in LoadImage so a forced collection runs only on every
    ''' eleventh one.
    ''' </summary>
    Private gcCounter As Integer

    ''' <summary>
    ''' Reads the media root and the backglass window geometry from settings and places the Display
    ''' panel; the same geometry is the video draw rectangle in RunPlayback.
    ''' </summary>
    Private Sub BackGlassForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        Dim keepAR As Boolean = False


        mediaRoot = DisplayOptions.AppSettings.MediaRoot


        windowX = DisplayOptions.AppSettings.SettingStore.ReadInteger("BackGlass", "x", 0)
        windowY = DisplayOptions.AppSettings.SettingStore.ReadInteger("BackGlass", "y", 0)
        windowX = 0
        windowY = 0
        ' Width and height fall back to 1280 by 1024 when the BackGlass section lacks them.
        windowWidth = DisplayOptions.AppSettings.SettingStore.ReadInteger("BackGlass", "width", 1280)
        windowHeight = DisplayOptions.AppSettings.SettingStore.ReadInteger("BackGlass", "height", 1024)
        If DisplayOptions.AppSettings.LaunchFlags.UsePillarbox And keepAR Then
            Display.Left = 0
            Display.Top = 0
            Display.Width = Me.Width
            Display.Height = Me.Height
        Else
            Display.Left = windowX
            Display.Top = windowY
            Display.Width = windowWidth
            Display.Height = windowHeight
        End If

    End Sub
    ''' <summary>
    ''' Plays with aspect-ratio letterboxing off.
    ''' </summary>
    Public Sub Play(bgPath As String)
        PlayMedia(bgPath, False)
    End Sub
    ''' <summary>
    ''' Replaces whatever is playing with bgPath; returns as soon as the new worker is started,
    ''' while loading stays true until the worker has something on screen or has finished.
    ''' </summary>
    Public Sub PlayMedia(bgPath As String, keepAR As Boolean)
        Try

            ' An invisible form leaves the current playback and all flags untouched.
            If Not Me.Visible Then Exit Sub

            cancelRequested = False
            loading = True
            ' Blocks the calling thread, polling every 2 ms, until the previous RunPlayback has
            ' returned, so two workers never share the decoder, renderer or flags.
            If worker IsNot Nothing Then
                If worker.IsAlive Or threadBusy Then
                    stopRequested = True
                    While worker.IsAlive Or threadBusy
                        stopRequested = True
                        System.Threading.Thread.Sleep(2)
                    End While
                End If

            End If
            fitToScreen = keepAR

            mediaPath = bgPath
            Dim fExtension As String
            fExtension = StringHelper.ToLowerText(IO.Path.GetExtension(mediaPath))

            ' Cleared only after the old worker has ended, so the new worker starts with no
            ' pending stop.
            stopRequested = False
            worker = Nothing

            ' The path reaches the worker through mediaPath; Start without an argument passes
            ' Nothing as passedvar. threadBusy is set before Start so a caller arriving at once
            ' still waits.
            worker = New Threading.Thread(AddressOf RunPlayback)
            worker.IsBackground = True
            worker.Priority = Threading.ThreadPriority.BelowNormal
            threadBusy = True
            worker.Start()

        Catch ex As Exception
            ' Clearing both flags here keeps a later PlayMedia from waiting on a worker that never
            ' started.
            threadBusy = False
            DisplayOptions.AppSettings.WriteLog(ex.Message & StringHelper.NewLine & ex.StackTrace)
            loading = False

        End Try
    End Sub
    ''' <summary>
    ''' Worker body: shows mediaPath until stopRequested, or until it has drawn the image once, then
    ''' falls through to the shared cleanup at the end.
    ''' </summary>
    Public Sub RunPlayback(passedvar As Object)
        Dim tickCount As Integer

        threadBusy = True

        Try
            ' A single-space path means clear the backglass: hide Display, drop the renderer and
            ' decoder, and return directly without reaching the shared cleanup.
            If mediaPath = " " Then

                Try
                    If Display.Visible Then Display.Visible = False
                    Try
                        ReleaseRenderer(activeRenderer)
                    Catch ex As Exception

                    End Try
                    Try
                        If mediaPlayer IsNot Nothing Then
                            mediaPlayer.Dispose()
                            mediaPlayer = Nothing
                        End If

                    Catch ex As Exception

                    End Try
                Catch ex As Exception

                End Try
                threadBusy = False
                loading = False
                Exit Sub
            End If

            ' Keeps Display_Paint from showing the previous image while the new media loads.
            suppressPaint = True

            Dim backGlassFileExtension As String

            ' The extension is lowercased with its dot removed, e.g. "Table.PNG" gives "png"; any
            ' extension not listed goes straight to cleanup.
            backGlassFileExtension = StringHelper.ReplaceAll(StringHelper.ToLowerText(IO.Path.GetExtension(mediaPath)), ".", "")
            Select Case backGlassFileExtension

                Case "gif", "bmp", "png", "jpg", "jpeg", "apng"
                    GoTo doImage
                Case "flv", "m4v", "mp4", "f4v"
                    GoTo doMP4
                Case "swf"
                    GoTo doFlash
                Case "directb2s"
                    GoTo doDirectB2s
                Case Else
                    GoTo skipVid
            End Select

' Here mediaPath packs two values joined by "---FF---": "a---FF---b" gives Arg1 "a" and Arg2 "b",
' which are passed to Run in the order Arg2, Arg1.
doDirectB2s:
            If mediaPlayer IsNot Nothing Then
                mediaPlayer.Dispose()
                mediaPlayer = Nothing

            End If
            ReleaseRenderer(activeRenderer)

            Dim Arg1 As String
            Dim Arg2 As String
            Dim tmpArgs() As String = StringHelper.Explode(mediaPath, "---FF---")
            Arg1 = tmpArgs(0)
            Arg2 = tmpArgs(1)


            If swfPlayer Is Nothing Then
                swfPlayer = New SwfPlayerProcess
            End If
            swfPlayer.Run(Arg2, Arg1)
            Threading.Thread.Sleep(2)
            loading = False

            Try
                ' The worker polls every 30 ms until the external process exits or a stop is
                ' requested; an exception from the process check also ends the wait before
                ' Shutdown.
                While Not swfPlayer.PlayerProcess.HasExited And Not stopRequested
                    Threading.Thread.Sleep(30)
                End While

            Catch ex As Exception


            End Try
            Me.Invalidate()
            Try
                swfPlayer.Shutdown()

            Catch ex As Exception


            End Try
            GoTo skipVid
' A new decoder is built for every video, disposing any previous one first.
doMP4:
            If mediaPlayer Is Nothing Then
                mediaPlayer = New MediaDecoder
            Else
                mediaPlayer.Dispose()
                mediaPlayer = Nothing
                mediaPlayer = New MediaDecoder
            End If

            If stopRequested Then GoTo skipVid
            ' A failed Open, a video of one pixel or less in either dimension, or a failed Play
            ' goes straight to cleanup; stopRequested is checked between steps so a newer request
            ' aborts early.
            If Not mediaPlayer.Open(Me, renderSurface, 0, mediaPath, False, mediaRoot) Then GoTo skipVid
            Threading.Thread.Sleep(1)
            If stopRequested Then GoTo skipVid
            If mediaPlayer.VideoHeight() > 1 And mediaPlayer.VideoWidth() > 1 Then
                If Not mediaPlayer.Play() Then GoTo skipVid
            Else
                GoTo skipVid
            End If
            If stopRequested Then GoTo skipVid
            Threading.Thread.Sleep(2)
            loading = False
            ' 40 lies within 20 to 120 and is kept, so the frame budget is round(1000 / 40) - 4 =
            ' 21 ms.
            Dim FPSInt As Integer = 40
            If FPSInt > 120 Or FPSInt < 20 Then FPSInt = 60
            FPSInt = Convert.ToInt32((1000 / FPSInt)) - 4

            ReleaseRenderer(activeRenderer)
            ' Display is hidden through BeginInvoke because this code runs on the worker thread.
            If Display.Visible Then Display.BeginInvoke(New System.Windows.Forms.MethodInvoker(Sub() Display.Visible = False))
            ' The state is reset and given the video's width and height so the renderer built on
            ' it matches the frame size.
            canvasSurface.ResetState()
            canvasSurface.SetPrimaryIndex(mediaPlayer.VideoWidth())
            canvasSurface.SetSecondaryIndex(mediaPlayer.VideoHeight())
            Try

                ReleaseRenderer(activeRenderer)
                activeRenderer = New FrameRenderer(canvasSurface, renderSurface, False, True)

                While stopRequested = False
                    ' Outside fullscreen nothing is drawn; the loop idles in 8 ms steps but still
                    ' reacts to stopRequested.
                    If Not DisplayOptions.AppSettings.WindowIsFullscreen Then
                        Threading.Thread.Sleep(8)
                    Else

                        ' The end-of-clip check first runs on the 17th drawn frame; resetting to
                        ' 15 then makes it run on every second frame after that.
                        tickCount = tickCount + 1
                        If tickCount > 16 Then
                            tickCount = 15
                            ' Within 2 of Duration the clip loops by seeking to 0, unless
                            ' cancelRequested is set, which ends playback instead.
                            If mediaPlayer.CurrentPosition() >= mediaPlayer.Duration - 2 Then
                                If cancelRequested Then
                                    Exit While
                                End If
                                mediaPlayer.SeekTo(0)

                            End If

                        End If
                        ' Pacing: drawing time is measured and the rest of the 21 ms budget is
                        ' slept, at least 4 ms, before Render; drawing in 5 ms sleeps 16 ms,
                        ' drawing in 30 ms sleeps 4 ms.
                        Dim tStart As Integer = Environment.TickCount
                        renderSurface.Clear(Color.Black)
                        ' Once MiniDmdRunning is seen, IsHighlighted stays set for the rest of
                        ' this renderer's life; nothing here clears it.
                        If DisplayOptions.MiniDmdRunning Then activeRenderer.State.IsHighlighted = True
                        mediaPlayer.PresentedVideoSize(activeRenderer, False)
                        activeRenderer.DrawOnScreen(New Rectangle(windowX, windowY, windowWidth, windowHeight), StringHelper.GetFadeAlpha(255))
                        If overlay IsNot Nothing Then overlay.DrawOnScreen(New Rectangle(0, 0, Me.Width, Me.Height), 255)
                        Dim proTime As Integer
                        proTime = Environment.TickCount - tStart
                        If proTime < FPSInt Then
                            proTime = FPSInt - proTime
                        Else
                            proTime = 4
                        End If
                        If proTime < 4 Then proTime = 4
                        Threading.Thread.Sleep(proTime)
                        renderSurface.Render()
                    End If

                End While
            Catch ex As Exception

            End Try

            ' The decoder and renderer are released here as well as in the final cleanup; both
            ' steps check for Nothing, so repeating them is harmless.
            Try
                If mediaPlayer IsNot Nothing Then
                    mediaPlayer.Dispose()
                    mediaPlayer = Nothing
                End If
            Catch ex As Exception

            End Try
            ReleaseRenderer(activeRenderer)

            GoTo skipVid
doImage:
            If mediaPlayer IsNot Nothing Then
                mediaPlayer.Dispose()
                mediaPlayer = Nothing
            End If
            ReleaseRenderer(activeRenderer)
            Try
                ' First run or after a resize: take the Display size and drop the canvas and
                ' buffer so they are rebuilt at that size.
                If canvasWidth = 0 Then
                    canvasWidth = Display.Width
                    canvasHeight = Display.Height
                    If canvas IsNot Nothing Then
                        canvas.Dispose()
                        canvas = Nothing
                    End If
                    If frameBuffer IsNot Nothing Then
                        frameBuffer.Dispose()
                        frameBuffer = Nothing
                    End If


                End If

                ' With a render surface and DmdMirror off, the image is drawn through a
                ' FrameRenderer loop instead of the GDI buffer.
                If renderSurface IsNot Nothing And Not AppState.DmdMirror Then
                    Try
                        ReleaseRenderer(activeRenderer)
                        activeRenderer = New FrameRenderer(mediaPath, renderSurface, False, True)


                        If Display.Visible Then
                            Display.Visible = False
                        End If
                        loading = False


                        If stopRequested Then GoTo skipVid
                        Dim tmpOp As Integer = 0

                        While Not stopRequested
                            ' Adding 366 clamps to 255 on the first pass, so every frame is drawn
                            ' at full fade alpha.
                            tmpOp = tmpOp + 366
                            If tmpOp > 255 Then tmpOp = 255
                            renderSurface.Clear(Color.Black)
                            Dim XOff As Integer = 0
                            Dim YOff As Integer = 0
                            Dim setWidth As Integer = canvasWidth
                            Dim setHeight As Integer = canvasHeight
                            ' Letterbox: fit to canvas width, and if that is too tall fit to
                            ' height instead, then centre; an 800x600 image on a 1280x1024 canvas
                            ' becomes 1280x960 at offset (0, 32).
                            If fitToScreen Then
                                setWidth = canvasWidth
                                setHeight = Convert.ToInt32(activeRenderer.State.GetSecondaryIndex() * (canvasWidth / activeRenderer.State.GetPrimaryIndex()))
                                If setHeight > canvasHeight Then
                                    setHeight = canvasHeight
                                    setWidth = Convert.ToInt32(activeRenderer.State.GetPrimaryIndex() * (canvasHeight / activeRenderer.State.GetSecondaryIndex()))
                                End If
                                XOff = Convert.ToInt32(canvasWidth / 2 - setWidth / 2)
                                YOff = Convert.ToInt32(canvasHeight / 2 - setHeight / 2)
                            End If
                            activeRenderer.DrawOnScreen(New Rectangle(XOff, YOff, setWidth, setHeight), StringHelper.GetFadeAlpha(tmpOp))
                            If overlay IsNot Nothing Then overlay.DrawOnScreen(New Rectangle(0, 0, Me.Width, Me.Height), 255)
                            Threading.Thread.Sleep(13)
                            ' A stop presents one last frame and leaves; while the renderer has
                            ' not finished loading, each pass waits an extra 26 ms with another
                            ' stop check in between.
                            If stopRequested Then
                                Try
                                    renderSurface.Render()
                                    Exit While
                                Catch ex As Exception
                                    Exit While
                                End Try
                            End If
                            If activeRenderer.FinishedLoading = False Then
                                Threading.Thread.Sleep(13)
                                If stopRequested Then
                                    Try

                                        renderSurface.Render()
                                        Exit While
                                    Catch ex As Exception
                                        Exit While
                                    End Try
                                End If
                                Threading.Thread.Sleep(13)
                            End If
                            renderSurface.Render()
                        End While

                    Catch ex As Exception

                    End Try
                    ' After the loop the renderer is released and the GDI path below is skipped.
                    ReleaseRenderer(activeRenderer)
                    GoTo skipVid
                End If

                Try
                    LoadImage(mediaPath)

                    ' LoadImage leaves currentImage Nothing on failure, which goes to cleanup; a
                    ' zero-size image is rethrown as "Bad Image: " plus the path and lands in the
                    ' outer handler, which hides Display.
                    If currentImage Is Nothing Then GoTo skipVid
                    If currentImage.Width < 1 OrElse currentImage.Height < 1 Then
                        Try
                            currentImage.Dispose()
                        Catch ex As Exception

                        End Try
                        Try
                            currentImage = Nothing
                        Catch ex As Exception

                        End Try
                        Throw New Exception("Bad Image")
                    End If
                Catch ex As Exception
                    Try
                        currentImage.Dispose()
                    Catch exc As Exception

                    End Try
                    Try
                        currentImage = Nothing
                    Catch exce As Exception

                    End Try
                    Throw New Exception("Bad Image: " & mediaPath)
                End Try


                'create the buffer if it has not yet been created
                If frameBuffer Is Nothing Then

                    ' A buffer that cannot be created is disposed and the error rethrown, so the
                    ' outer handler hides Display.
                    Try
                        If canvasWidth * canvasHeight > 1600 * 1440 And 1 = 0 Then

                            frameBuffer = New Bitmap(canvasWidth, canvasHeight, Imaging.PixelFormat.Format24bppRgb)
                        Else
                            frameBuffer = New Bitmap(canvasWidth, canvasHeight)

                        End If


                    Catch ex As Exception
                        Try
                            frameBuffer.Dispose()
                        Catch exc As Exception

                        End Try
                        Try
                            frameBuffer = Nothing
                        Catch exce As Exception

                        End Try
                        Throw ex
                    End Try
                End If


                ' The canvas is made once per buffer and reused by later loads until canvasWidth
                ' is zeroed again.
                If canvas Is Nothing Then


                    canvas = Graphics.FromImage(frameBuffer)

                    canvas.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                    canvas.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                    canvas.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                    canvas.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    canvas.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias


                End If

                Try


                    ' The image is stretched to the whole canvas regardless of fitToScreen; an
                    ' image only one pixel wide or high leaves the buffer black.
                    canvas.Clear(Color.Black)
                    If currentImage.Width > 1 And currentImage.Height > 1 Then

                        canvas.DrawImage(currentImage, New Rectangle(0, 0, canvasWidth, canvasHeight))
                    End If
                Catch ex As Exception
                End Try

                ' After drawing only frameBuffer keeps the pixels; the decoded image is freed at
                ' once.
                Try
                    currentImage.Dispose()
                Catch ex As Exception

                End Try

                Try
                    currentImage = Nothing

                Catch ex As Exception

                End Try
                ' Painting is enabled for this synchronous refresh and stays enabled, so later
                ' paints redraw this finished buffer until the next media load.
                If Display.Visible Then
                    suppressPaint = False

                    Try
                        Display.Refresh()
                    Catch ex As Exception

                    End Try
                Else
                    Display.Visible = True
                    suppressPaint = False
                    Try
                        Refresh()
                    Catch ex As Exception

                    End Try


                End If

                suppressPaint = False

                Threading.Thread.Sleep(40)

            Catch ex2 As Exception
                ' Any failure in the GDI image path hides the panel rather than showing a partly
                ' drawn buffer.
                Display.Visible = False
            End Try


            If mediaPlayer IsNot Nothing Then
                mediaPlayer.Dispose()
                mediaPlayer = Nothing
            End If

            GoTo skipVid
doFlash:
            ' The swf branch only hides Display and falls into cleanup.
            Display.Visible = False


skipVid:

        Catch ex As Exception

        End Try

        ' Runs after the outer Try whether or not a branch threw; loading and threadBusy are
        ' cleared last, so PlayMedia's wait ends only after the decoder and renderer are gone.
        Try
            If mediaPlayer IsNot Nothing Then
                mediaPlayer.Dispose()
                mediaPlayer = Nothing
            End If
        Catch ex As Exception

        End Try

        Try

            ReleaseRenderer(activeRenderer)
        Catch ex As Exception

        End Try
        loading = False

        threadBusy = False
    End Sub

    ''' <summary>
    ''' ByRef lets the caller's field become Nothing, so calling this again on the same field does
    ''' nothing.
    ''' </summary>
    Public Sub ReleaseRenderer(ByRef theVid As FrameRenderer)
        If theVid IsNot Nothing Then
            theVid.Release()
            theVid = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Copies the finished buffer unscaled at the origin; the buffer was sized from Display when
    ''' created, and paint errors are swallowed.
    ''' </summary>
    Private Sub Display_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Display.Paint
        Try


            If Not suppressPaint AndAlso frameBuffer IsNot Nothing Then
                If Display.Visible Then
                    e.Graphics.DrawImageUnscaled(frameBuffer, 0, 0)
                End If

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Reads the whole file into memory and copies the decoded bitmap, so currentImage depends on
    ''' neither the file nor the stream once the Using blocks close.
    ''' </summary>
    Public Sub LoadImage(ByVal imageFilename As String)
        Try
            Try
                If currentImage IsNot Nothing Then
                    Try
                        currentImage.Dispose()
                    Catch ex As Exception

                    End Try
                End If
                Try
                    ' Cleared before reading, so any failure below leaves currentImage Nothing,
                    ' which RunPlayback checks for.
                    currentImage = Nothing
                Catch ex As Exception

                End Try
            Catch ex As Exception

            End Try
            Using imageStream As New IO.MemoryStream(IO.File.ReadAllBytes(imageFilename))
                Using tmp As New Bitmap(imageStream)
                    currentImage = New Bitmap(tmp)
                End Using
            End Using
        Catch oomEx As OutOfMemoryException
            ' Every eleventh out-of-memory failure forces a garbage collection before returning.
            gcCounter += 1
            If gcCounter > 10 Then
                gcCounter = 0
                Try
                    GC.Collect()
                Catch ex As Exception

                End Try

            End If
            Try
                currentImage.Dispose()
            Catch exc As Exception

            End Try
            Try
                Exit Sub
            Catch exce As Exception

            End Try
            Throw oomEx
        Catch bEx As Exception
            Try
                currentImage.Dispose()
            Catch exc As Exception

            End Try
            Try
                Exit Sub
            Catch exce As Exception

            End Try
            Throw bEx
        End Try
    End Sub

    ''' <summary>
    ''' Zeroing the width makes the next image load re-read the Display size and rebuild the buffer
    ''' and canvas.
    ''' </summary>
    Private Sub BackGlassForm_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        canvasWidth = 0
    End Sub
End Class
