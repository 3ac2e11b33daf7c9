' Shows a splash in MediaBox while AppPaths.LaunchPending is set and the app is inactive or
' unfocused: a picture faded in and optionally overlaid with an animated GIF, or a looping video.
' ShowMedia cancels any running loader by raising CancelRequested and stores the request in
' fields. It then starts LoadImageThreadedMain on a background thread and blocks until the worker
' sets LoadedClosed or exits. The worker composes frames in an off-screen bitmap with GDI+ and
' copies them to MediaBox's device context with GDI calls, through a memory DC kept in
' AppState.AppState2. The display loops stop on timeout, on cancel or when the launch condition
' ends, then free resources and hide MediaBox.
Imports System.Threading

Partial Public Class MediaSplashForm
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Starts the loader for ImagePath and blocks the caller until the worker reports through
    ''' LoadedClosed or its thread ends. IsBackground selects still-only mode: the picture is
    ''' letterboxed and faded in with no animated overlay, then held until a stop condition.
    ''' </summary>
    Public Sub ShowMedia(ImagePath As String, IsBackground As Boolean)
        ' A loader still running from an earlier call is stopped first: CancelRequested is raised
        ' every 6 ms until that thread exits, so the old and new threads do not draw into MediaBox
        ' and the shared memory DC together.
        If Not LoadThread Is Nothing Then
            Do While LoadThread.IsAlive
                CancelRequested = True
                Thread.Sleep(6)
            Loop
        End If

        ' These fields are written before the thread starts so the worker reads this call's
        ' settings. CancelRequested must be cleared only after the old thread has exited,
        ' otherwise the new worker would stop on its first check.
        LoadBackground = IsBackground
        CancelRequested = False

        LoadImagePath = ImagePath
        LoadedClosed = False

        ' A background thread does not keep the process alive, and below-normal priority yields
        ' CPU time to normal threads.
        LoadThread = New Thread(AddressOf LoadImageThreadedMain)
        LoadThread.IsBackground = True
        LoadThread.Priority = ThreadPriority.BelowNormal
        LoadThread.Start()
        ' Waits at most about 80 ms for IsAlive to turn true. If the thread has already finished
        ' by then, the next wait is skipped and the call returns.
        Dim StartTick As Integer = Environment.TickCount
        'Wait for thread to actually start
        Do Until LoadThread.IsAlive
            Thread.Sleep(6)
            If Environment.TickCount - StartTick > 80 Then
                Exit Do
            End If
        Loop
        'Wait for loading to begin
        Do While LoadThread.IsAlive
            ' The worker sets LoadedClosed just before the fade, earlier in large-display or
            ' single-screen mode, or once video playback starts. This releases the caller while
            ' the worker keeps drawing.
            If LoadedClosed Then
                Exit Sub
            End If
            Thread.Sleep(6)
        Loop
    End Sub
    ''' <summary>
    ''' Runs on LoadThread. Image extensions take the drawing path, which never continues into the
    ''' video code. Any other extension goes to video playback. Exceptions are swallowed by the
    ''' outer Try, ending the splash silently after the final img2 cleanup.
    ''' </summary>
    Private Sub LoadImageThreadedMain()
        Dim VideoGif As Boolean
        Dim GifFile As Boolean
        Dim DOut As Drawing.Imaging.FrameDimension
        Dim FCount As Integer
        Dim PicWidth As Integer
        Dim PicHeight As Integer

        ' FrameX, FrameY, FrameW and FrameH hold the fitted rectangle for overlay frames. XFade
        ' lives at method scope because its value after the fade loop decides whether a final
        ' opaque blend is drawn.
        Dim XDelay As Integer
        Dim FrameW As Integer
        Dim FrameH As Integer
        Dim FrameX As Integer
        Dim FrameY As Integer
        Dim XFade As Integer
        ' img2 is declared outside the Try so the cleanup at the end of the method can dispose it
        ' after an exception.
        Dim img2 As Bitmap = Nothing
        Try
            ' The shared player is created once and kept in AppState for later calls; only the
            ' video path uses it.
            If AppState.AppState2.CaptureVideoPlayer Is Nothing Then
                AppState.AppState2.CaptureVideoPlayer = New NetVideoPlayer.CaptureVideoPlayer
            End If

            ' The extension is lower-cased through TextHelper and compared with bare names such as
            ' png and gif.
            Dim J As String = TextHelper.LCase(TextHelper.Right(System.IO.Path.GetExtension(LoadImagePath), ".", ""))

            ' The empty Then branch lets a non-image extension skip this whole block and reach the
            ' video code.
            If J <> "png" AndAlso J <> "jpeg" AndAlso J <> "jpg" AndAlso J <> "bmp" AndAlso J <> "gif" AndAlso J <> "apng" Then
            Else

                If TextHelper.LCase(TextHelper.Right(System.IO.Path.GetExtension(LoadImagePath), ".", "")) = "gif" Then GifFile = True

                Dim img As Image = Nothing
                ' A still foreground image takes its animation from the first .gif, in sorted
                ' order, under Media\Loading Images. If that folder has no .gif files the search
                ' widens to all its files, and the loop below still keeps only .gif.
                If (GifFile = False) And (LoadBackground = False) Then

                    Dim MIL() As String = New String() {}

                    ' If the folder is missing, the Catch leaves MIL empty and the bundled
                    ' Loading.gif is used instead.
                    Try
                        MIL = System.IO.Directory.GetFiles(AppPaths.ToolRoot & "\Media\Loading Images", "*.gif")
                        If TextHelper.UBound(MIL) < 0 Then MIL = System.IO.Directory.GetFiles(AppPaths.ToolRoot & "\Media\Loading Images")
                        MIL = AppState.AppState2.SortArray(MIL)
                    Catch
                    End Try


                    For Each JK As String In MIL
                        Dim J2 As String = TextHelper.LCase(TextHelper.Right(System.IO.Path.GetExtension(JK), ".", ""))
                        If J2 <> "gif" Then
                            Continue For
                        End If
                        img = System.Drawing.Image.FromFile(JK)
                        Exit For
                    Next

                    If (img Is Nothing) And (LoadBackground = False) Then
                        img = System.Drawing.Image.FromFile(AppPaths.ToolRoot & "\MEDIA\Images\Loading.gif")
                    End If
                Else
                    ' A foreground GIF animates itself. In background mode img stays Nothing and
                    ' FCount stays 0.
                    If LoadBackground = False Then img = System.Drawing.Image.FromFile(LoadImagePath)
                End If


                If LoadBackground = False Then
                    ' Frames are counted along the image's first frame dimension; a still file
                    ' counts as one frame.
                    DOut = New Imaging.FrameDimension(img.FrameDimensionsList(0))

                    'get the number of frames in the gif 
                    FCount = img.GetFrameCount(DOut)
                End If
                ' With FCount 0 (background mode) these arrays are empty, so the frame loops below
                ' do nothing.
                Dim BmpArray(FCount - 1) As Bitmap

                ' FrameList holds each frame's delay in ms and PositionList each frame's width and
                ' height, not a position. DoneList marks frames that have already been rotated.
                Dim FrameList(FCount - 1) As Int32
                Dim PositionList(FCount - 1) As Drawing.Point

                Dim DoneList(FCount - 1) As Boolean

                Dim MaxFramesAllowed As Integer = 32

                If LoadBackground = False Then

                    Try
                        ' Tag &H5100 is the GDI+ frame-delay property: one 32-bit value per frame,
                        ' in hundredths of a second. The first value times 10 becomes XDelay, the
                        ' fallback delay in ms. If the read fails, the Catch leaves XDelay at 0.
                        Dim loadingimageFrames() As Byte = img.GetPropertyItem(&H5100).Value
                        XDelay = BitConverter.ToInt32(img.GetPropertyItem(&H5100).Value, 0) * 10
                        MaxFramesAllowed = Convert.ToInt32((BitConverter.ToInt64(loadingimageFrames, 0) * FCount))
                    Catch
                    End Try

                    ' img only exposes its active frame, so each frame is selected, its delay read
                    ' and a Bitmap copy taken into BmpArray.
                    For LoopCNT As Integer = 0 To FCount - 1
                        'Set the active frame 
                        img.SelectActiveFrame(DOut, LoopCNT)
                        ' Offset LoopCNT * 4 picks this frame's delay; a stored 5 gives 50 ms. A
                        ' frame stored with 0 takes XDelay instead.
                        FrameList(LoopCNT) = BitConverter.ToInt32(img.GetPropertyItem(&H5100).Value, LoopCNT * 4) * 10
                        If FrameList(LoopCNT) > 0 Then
                        Else
                            FrameList(LoopCNT) = XDelay
                        End If

                        'make a copy of the frame 
                        BmpArray(LoopCNT) = New Bitmap(img)

                        ' Caps copying: at index 301 the loop stops and FCount becomes 300, so
                        ' later loops use only frames 0 to 299.
                        If LoopCNT > 300 Then
                            FCount = 300
                            ReDim Preserve BmpArray(LoopCNT)
                            Exit For
                        End If
                    Next

                    ' Frame 0's size is used for every frame. It seeds each PositionList entry and
                    ' therefore the fitted overlay rectangle.
                    PicWidth = BmpArray(0).Width
                    PicHeight = BmpArray(0).Height

                    For IZ As Integer = 0 To FCount - 1
                        PositionList(IZ) = New Drawing.Point(PicWidth, PicHeight)
                    Next

                    ' The source is no longer needed once its frames are copied. Setting img to
                    ' Nothing makes the later cleanup skip it.
                    img.Dispose()
                    img = Nothing
                End If

                With Me
                    ' The target is the form's client area at the moment the worker reaches this
                    ' point.
                    Dim TargetWidth As Integer = .ClientSize.Width
                    Dim TargetHeight As Integer = .ClientSize.Height

                    If (AppState.AppState2.Options.StretchProgramVertically = True) And (AppState.AppState2.Options.CWRotate <> 0) Then

                        TargetWidth = .ClientSize.Width
                        TargetHeight = .ClientSize.Height

                    End If

                    Dim BigScreenWidth As Integer = TargetWidth
                    Dim BigScreenHeight As Integer = TargetHeight

                    ' Above 2600 px on either axis, drawing happens at half size. TargetWidth and
                    ' TargetHeight become the halved values, while BigScreenWidth and
                    ' BigScreenHeight keep the real size for the final stretch. Example: 3840x2160
                    ' is rendered into 1920x1080 and scaled back up by the blit. Below the limit
                    ' both pairs are equal, and the blits test that to choose a 1:1 copy.
                    If (TargetWidth > 2600) Or (TargetHeight > 2600) Then
                        BigScreenWidth = Convert.ToInt32(TargetWidth / 2)
                        BigScreenHeight = Convert.ToInt32(TargetHeight / 2)
                        Dim jkl As Integer = TargetWidth
                        Dim jkl2 As Integer = TargetHeight
                        TargetWidth = BigScreenWidth
                        TargetHeight = BigScreenHeight
                        BigScreenWidth = jkl
                        BigScreenHeight = jkl2
                    End If

                    Try
                        ' Releases the form's previous background image before a full-screen
                        ' bitmap is loaded.
                        If (Not (.BackgroundImage Is Nothing)) Then
                            Me.BackgroundImage.Dispose()
                            Me.BackgroundImage = Nothing
                            Me.Invalidate()
                        End If

                        ' img2 is the requested file itself. For a still file it becomes the
                        ' full-screen base picture; for a GIF, GDI+ loads its first frame.
                        img2 = New Drawing.Bitmap(LoadImagePath)

                        ' ClearColor, shared through AppState, is the image's top-left pixel, or
                        ' black if that read fails. It fills the area around a letterboxed
                        ' picture.
                        AppState.AppState2.ClearColor = Color.Black

                        Try
                            AppState.AppState2.ClearColor = img2.GetPixel(0, 0)
                        Catch
                        End Try

                        ' Background mode rotates only landscape or square pictures, by CWRotate
                        ' 90 or 270, and only when auto-rotate is off. Foreground portrait
                        ' pictures turn 270 in auto-rotate and otherwise follow CWRotate.
                        ' Foreground landscape pictures turn 270 in auto-rotate, otherwise 180
                        ' when CWRotate is 0 or 270. SkipRotation disables all of this.
                        If LoadBackground Then
                            If Not AppState.AppState2.SkipRotation Then
                                If img2.Height > img2.Width Then
                                Else
                                    If AppState.AppState2.Options.AutoRotateMode = True Then

                                    Else
                                        If AppState.AppState2.Options.CWRotate = 90 Then
                                            img2.RotateFlip(RotateFlipType.Rotate90FlipNone)
                                        ElseIf AppState.AppState2.Options.CWRotate = 270 Then
                                            img2.RotateFlip(RotateFlipType.Rotate270FlipNone)
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            If Not AppState.AppState2.SkipRotation Then
                                If img2.Height > img2.Width Then
                                    If AppState.AppState2.Options.AutoRotateMode = True Then
                                        img2.RotateFlip(RotateFlipType.Rotate270FlipNone)
                                    Else
                                        If AppState.AppState2.Options.CWRotate = 0 Then
                                        ElseIf AppState.AppState2.Options.CWRotate = 270 Then
                                            img2.RotateFlip(RotateFlipType.Rotate270FlipNone)
                                        ElseIf AppState.AppState2.Options.CWRotate = 90 Then
                                            img2.RotateFlip(RotateFlipType.Rotate90FlipNone)
                                        End If
                                    End If
                                Else
                                    If AppState.AppState2.Options.AutoRotateMode = True Then
                                        img2.RotateFlip(RotateFlipType.Rotate270FlipNone)
                                    Else
                                        If AppState.AppState2.Options.CWRotate = 0 Then
                                            img2.RotateFlip(RotateFlipType.Rotate180FlipNone)
                                        ElseIf AppState.AppState2.Options.CWRotate = 270 Then
                                            img2.RotateFlip(RotateFlipType.Rotate180FlipNone)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' Fit inside the target keeping aspect. Example: target 1920x1080 and
                        ' image 1000x1000 give Asp 1.92, but 1920 exceeds 1080, so Asp becomes
                        ' 1.08. That yields a 1080x1080 rectangle at Xl 420, Yt 0.
                        Dim Asp As Double = TargetWidth / img2.Width
                        If (img2.Height * Asp) > TargetHeight Then Asp = TargetHeight / img2.Height
                        Dim Wi As Integer = Convert.ToInt32(img2.Width * Asp)
                        Dim Hi As Integer = Convert.ToInt32(img2.Height * Asp)
                        Dim Xl As Integer = Convert.ToInt32((TargetWidth / 2) - (Wi / 2))
                        Dim Yt As Integer = Convert.ToInt32((TargetHeight / 2) - (Hi / 2))

                        ' FadeIn is the finished base frame at render size. It is filled with
                        ' ClearColor first so the bars around a letterboxed picture use the
                        ' sampled colour.
                        Dim FadeIn As New Bitmap(TargetWidth, TargetHeight)

                        Dim GFX As Graphics = Graphics.FromImage(FadeIn)

                        GFX.Clear(AppState.AppState2.ClearColor)

                        ' Background mode uses the fitted rectangle. Foreground mode stretches the
                        ' picture over the whole target regardless of its aspect.
                        If LoadBackground Then
                            GFX.DrawImage(img2, New Rectangle(Xl, Yt, Wi, Hi))
                        Else
                            GFX.DrawImage(img2, New Rectangle(0, 0, TargetWidth, TargetHeight))
                        End If

                        GFX.Dispose()

                        ' MaxFrames is the inclusive upper index for the frame loops. FCount 0
                        ' gives -1, so those loops are skipped.
                        Dim MaxFrames As Integer = FCount - 1
                        If MaxFrames > 300 Then MaxFrames = 300

                        img2.Dispose()
                        img2 = Nothing

                        ' In these display modes ShowMedia is released earlier, before the fade
                        ' buffers and device contexts are set up.
                        If AppPaths.LargeDisplayMode Or AppPaths.SingleScreenMode Then
                            LoadedClosed = True
                        End If

                        If LoadBackground = False Then
                            ' For 90 or 270 degree rotation the stored size swaps width and
                            ' height. This matches the RotateFlip applied to each frame on its
                            ' first draw.
                            For IZ As Integer = 0 To MaxFrames
                                If Not AppState.AppState2.SkipRotation And Not AppState.AppState2.Options.AutoRotateMode Then
                                    If AppState.AppState2.Options.CWRotate = 90 Then
                                        PositionList(IZ) = New Drawing.Point(PicHeight, PicWidth)
                                    ElseIf AppState.AppState2.Options.CWRotate = 270 Then
                                        PositionList(IZ) = New Drawing.Point(PicHeight, PicWidth)
                                    End If
                                End If
                            Next

                            If LoadBackground = False Then
                                ' Fits the overlay frame the same way as the picture. Example: a
                                ' 200x100 frame rotated 90 becomes 100x200. With a 1920x1080
                                ' target, FrameAsp 19.2 would need 3840 high, so it drops to 5.4,
                                ' giving 540x1080 at X 690, Y 0.
                                Dim FrameAsp As Double = TargetWidth / PositionList(0).X
                                If (PositionList(0).Y * FrameAsp) > TargetHeight Then FrameAsp = TargetHeight / PositionList(0).Y
                                FrameW = Convert.ToInt32(PositionList(0).X * FrameAsp)
                                FrameH = Convert.ToInt32(PositionList(0).Y * FrameAsp)
                                FrameX = Convert.ToInt32((TargetWidth / 2) - (FrameW / 2))
                                FrameY = Convert.ToInt32((TargetHeight / 2) - (FrameH / 2))

                                ' The picture-fit variables are overwritten with the same frame
                                ' fit. The GIF-file drawing path, which uses Xl, Yt, Wi and Hi,
                                ' then places frames exactly like the other path.
                                Asp = TargetWidth / PositionList(0).X
                                If (PositionList(0).Y * Asp) > TargetHeight Then Asp = TargetHeight / PositionList(0).Y
                                Wi = Convert.ToInt32(PositionList(0).X * Asp)
                                Hi = Convert.ToInt32(PositionList(0).Y * Asp)
                                Xl = Convert.ToInt32((TargetWidth / 2) - (Wi / 2))
                                Yt = Convert.ToInt32((TargetHeight / 2) - (Hi / 2))
                            End If
                        End If

                        Dim clr As System.Drawing.Imaging.ImageAttributes
                        clr = New System.Drawing.Imaging.ImageAttributes
                        ' This is an identity colour matrix except Matrix33, the alpha scale, so
                        ' drawing through clr multiplies each pixel's opacity. Matrix33 is changed
                        ' per frame later for the overlay fade-in.
                        Dim colormatrixelements As Single()() = New Single()() {New Single() {1, 0, 0, 0, 0}, New Single() {0, 1, 0, 0, 0}, New Single() {0, 0, 1, 0, 0}, New Single() {0, 0, 0, 0.5, 0}, New Single() {0, 0, 0, 0, 1}}
                        Dim colormatrix As New System.Drawing.Imaging.ColorMatrix(colormatrixelements)
                        clr.SetColorMatrix(colormatrix, System.Drawing.Imaging.ColorMatrixFlag.[Default], System.Drawing.Imaging.ColorAdjustType.Bitmap)

                        ' FadeFX is the 24-bit composition buffer. Each on-screen frame is built
                        ' here through FadeOut and then copied to the screen with GDI.
                        Dim FadeFX As New Bitmap(TargetWidth, TargetHeight, Imaging.PixelFormat.Format24bppRgb)
                        Dim FadeOut As Graphics = Graphics.FromImage(FadeFX)

                        ' A is MediaBox's raw device context. It is held until teardown, and all
                        ' screen output goes through GDI calls on it.
                        Dim WinDC As Graphics = MediaBox.CreateGraphics

                        Dim A As IntPtr = WinDC.GetHdc
                        Dim LoMod As Integer = 0
                        Dim XteD As IntPtr = FadeOut.GetHdc

                        ' CW_INTERNAL, kept in shared AppState, is a memory DC compatible with the
                        ' buffer. FadeOut's HDC is released right away because GDI+ cannot draw on
                        ' FadeOut while its HDC is held.
                        AppState.AppState2.CW_INTERNAL = MainForm.CreateCompatibleDC(XteD)

                        FadeOut.ReleaseHdc(XteD)


                        Dim LastTime As Integer = Environment.TickCount
                        ' The fade steps XFade down by 10 and aims for NextSpeed, 17 ms, per step.
                        Dim SelectedSpeed As Integer = -10
                        Dim NextSpeed As Integer = 17

                        ' The buffer receives the base frame, GetHbitmap copies it into a GDI
                        ' bitmap, and that bitmap is selected into the memory DC as the AlphaBlend
                        ' source.
                        FadeOut.DrawImageUnscaled(FadeIn, 0, 0)

                        Dim XDDD As IntPtr = FadeFX.GetHbitmap

                        LoadedClosed = True

                        ' The previous bitmap is kept so it can be selected back before XDDD is
                        ' deleted. GDI does not free a bitmap while it is still selected into a
                        ' DC.
                        Dim FadeOldBmp As IntPtr = MainForm.SelectObject(AppState.AppState2.CW_INTERNAL, XDDD)

                        ' GIF files skip the fade and go straight to the animation.
                        If GifFile = False Then
                            ' XFade runs 244, 234 and so on down to 4, which is 25 steps. The
                            ' constant alpha 255 - XFade rises from 11 to 251. Each step blends
                            ' the same source over what is already on screen, so the picture
                            ' builds up gradually. A complete run leaves XFade at -6.
                            For XFade = 244 To 0 Step SelectedSpeed
                                ' Drawing continues only while a launch is pending and the app is
                                ' inactive or unfocused; otherwise the splash ends. The loops
                                ' below repeat this test.
                                If AppPaths.LaunchPending And (AppState.AppState2.IsActive = False OrElse AppState.AppState2.HasFocus = False) Then
                                Else
                                    Exit For
                                End If
                                If (CancelRequested) Then
                                    Exit For
                                End If

                                LastTime = Environment.TickCount

                                Dim BlendFunction As BlendOptions
                                With BlendFunction
                                    ' AlphaFormat 1 is AC_SRC_ALPHA and BlendOp 0 is AC_SRC_OVER,
                                    ' the standard source-over blend.
                                    .SourceConstantAlpha = TextHelper.ValueFix(255 - XFade)
                                    .BlendOp = 0
                                    .BlendFlags = 0
                                    .AlphaFormat = 1
                                End With

                                ' Unequal widths mean half-size rendering, so the blend also
                                ' stretches the buffer back to the real size.
                                If Not (TargetWidth = BigScreenWidth) Then
                                    AlphaBlend(A, 0, 0, BigScreenWidth, BigScreenHeight, AppState.AppState2.CW_INTERNAL, 0, 0, TargetWidth, TargetHeight, BlendFunction)
                                Else
                                    AlphaBlend(A, 0, 0, TargetWidth, TargetHeight, AppState.AppState2.CW_INTERNAL, 0, 0, TargetWidth, TargetHeight, BlendFunction)
                                End If

                                ' Pacing example: if a blend took 5 ms, the thread sleeps 12 ms. A
                                ' step slower than 17 ms gets no sleep.
                                LoMod = Environment.TickCount - LastTime
                                If LoMod < NextSpeed Then
                                    Thread.Sleep(NextSpeed - LoMod)
                                End If
                            Next
                        End If

                        ' After an early exit XFade is still positive, so one fully opaque blend
                        ' completes the picture. A complete run leaves XFade at -6 and skips this.
                        If XFade > 0 And GifFile = False Then
                            Dim BlendFunction As BlendOptions
                            With BlendFunction
                                .SourceConstantAlpha = TextHelper.ValueFix(255)
                                .BlendOp = 0
                                .BlendFlags = 0
                                .AlphaFormat = 1
                            End With
                            If Not (TargetWidth = BigScreenWidth) Then
                                AlphaBlend(A, 0, 0, BigScreenWidth, BigScreenHeight, AppState.AppState2.CW_INTERNAL, 0, 0, TargetWidth, TargetHeight, BlendFunction)
                            Else
                                AlphaBlend(A, 0, 0, TargetWidth, TargetHeight, AppState.AppState2.CW_INTERNAL, 0, 0, TargetWidth, TargetHeight, BlendFunction)
                            End If
                        End If

                        ' Restores the memory DC's previous bitmap so the snapshot can be deleted.
                        MainForm.SelectObject(AppState.AppState2.CW_INTERNAL, FadeOldBmp)
                        MainForm.DeleteObject(XDDD)

                        ' Fast, nearest-neighbour settings for the per-frame drawing that follows.
                        FadeOut.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
                        FadeOut.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
                        FadeOut.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
                        FadeOut.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor

                        ' IsLoaded starts the 40-second limit used by the loops below.
                        Dim IsLoaded As Integer = Environment.TickCount

                        ' XfinalARC is the overlay's opacity scale. It starts at 0.1 and rises by
                        ' 0.1 per drawn frame, so about ten frames fade in through clr. After
                        ' that, frames are drawn without attributes.
                        Dim XfinalARC As Single = 0.1
                        If LoadBackground = False Then
                            ' The outer loop replays the frame sequence until a stop condition
                            ' holds. The same checks inside the frame loop let a stop take effect
                            ' between frames, and GoTo leaves both loops at once.
                            Do
                                If AppPaths.LaunchPending And (AppState.AppState2.IsActive = False OrElse AppState.AppState2.HasFocus = False) Then
                                Else
                                    Exit Do
                                End If

                                If (Environment.TickCount - IsLoaded > 40000) Then
                                    Exit Do
                                End If

                                If (CancelRequested) Then
                                    Exit Do
                                End If

                                For XFrame As Integer = 0 To MaxFrames
                                    If AppPaths.LaunchPending And (AppState.AppState2.IsActive = False OrElse AppState.AppState2.HasFocus = False) Then
                                    Else
                                        GoTo GOTORLOOP
                                    End If

                                    If (Environment.TickCount - IsLoaded > 40000) Then
                                        GoTo GOTORLOOP
                                    End If

                                    If (CancelRequested) Then
                                        GoTo GOTORLOOP
                                    End If

                                    Dim DPTT As Integer = Environment.TickCount

                                    ' Still files redraw the base picture under every frame. GIF
                                    ' files clear to LoadingImagesBackgroundColor instead.
                                    If GifFile = False Then

                                        FadeOut.DrawImageUnscaled(FadeIn, 0, 0)

                                    Else
                                        FadeOut.Clear(AppState.AppState2.LoadingImagesBackgroundColor)
                                    End If

                                    ' Each frame is rotated in place only on its first use,
                                    ' because the rotation stays in BmpArray across replays.
                                    If DoneList(XFrame) = False Then
                                        DoneList(XFrame) = True

                                        If Not AppState.AppState2.SkipRotation And Not AppState.AppState2.Options.AutoRotateMode Then

                                            If AppState.AppState2.Options.CWRotate = 90 Then
                                                BmpArray(XFrame).RotateFlip(RotateFlipType.Rotate90FlipNone)
                                            ElseIf AppState.AppState2.Options.CWRotate = 270 Then
                                                BmpArray(XFrame).RotateFlip(RotateFlipType.Rotate270FlipNone)
                                            End If

                                        End If

                                    End If

                                    If XfinalARC < 1 Then
                                        colormatrix.Matrix33 = XfinalARC
                                        clr.SetColorMatrix(colormatrix, System.Drawing.Imaging.ColorMatrixFlag.[Default], System.Drawing.Imaging.ColorAdjustType.Bitmap)
                                        If GifFile = False Then
                                            FadeOut.DrawImage(BmpArray(XFrame), New Rectangle(FrameX, FrameY, FrameW, FrameH), 0, 0, BmpArray(XFrame).Width, BmpArray(XFrame).Height, GraphicsUnit.Pixel, clr)
                                        Else
                                            FadeOut.DrawImage(BmpArray(XFrame), New Rectangle(Xl, Yt, Wi, Hi), 0, 0, BmpArray(XFrame).Width, BmpArray(XFrame).Height, GraphicsUnit.Pixel, clr)
                                        End If

                                        XfinalARC += Convert.ToSingle(0.1)
                                    Else
                                        If GifFile = False Then
                                            FadeOut.DrawImage(BmpArray(XFrame), New Rectangle(FrameX, FrameY, FrameW, FrameH))
                                        Else
                                            FadeOut.DrawImage(BmpArray(XFrame), New Rectangle(Xl, Yt, Wi, Hi))
                                        End If
                                    End If


                                    ' A fresh GDI bitmap of the buffer is made for each frame. It
                                    ' is selected for the blit, then deselected and deleted, so
                                    ' handles do not build up over replays.
                                    XDDD = FadeFX.GetHbitmap

                                    Dim OldBmp As IntPtr = MainForm.SelectObject(AppState.AppState2.CW_INTERNAL, XDDD)

                                    ' &HCC0020 is the SRCCOPY raster operation. StretchBlt scales
                                    ' half-size renders back up; BitBlt copies 1:1.
                                    If Not (TargetWidth = BigScreenWidth) Then
                                        MainForm.StretchBlt(A, 0, 0, BigScreenWidth, BigScreenHeight, AppState.AppState2.CW_INTERNAL, 0, 0, TargetWidth, TargetHeight, &HCC0020)
                                    Else
                                        MainForm.BitBlt(A, 0, 0, TargetWidth, TargetHeight, AppState.AppState2.CW_INTERNAL, 0, 0, &HCC0020)
                                    End If


                                    MainForm.SelectObject(AppState.AppState2.CW_INTERNAL, OldBmp)
                                    MainForm.DeleteObject(XDDD)

                                    ' Sleeps for the rest of the frame's delay: a 100 ms delay
                                    ' with 30 ms of drawing sleeps 70 ms. Drawing that takes
                                    ' longer gets no sleep, and a measured 0 sleeps the full
                                    ' delay.
                                    Dim TT2 As Integer = Environment.TickCount - DPTT
                                    If TT2 = 0 Then
                                        Threading.Thread.Sleep(FrameList(XFrame))
                                    Else
                                        If TT2 < FrameList(XFrame) Then
                                            Thread.Sleep(FrameList(XFrame) - TT2)
                                        End If
                                    End If
                                Next
                            Loop
GOTORLOOP:
                        Else
                            ' Background mode only holds the faded-in picture, polling every 15 ms
                            ' for the same stop conditions.
                            Do
                                If AppPaths.LaunchPending And (AppState.AppState2.IsActive = False OrElse AppState.AppState2.HasFocus = False) Then
                                Else
                                    Exit Do
                                End If

                                If (Environment.TickCount - IsLoaded > 40000) Then

                                    Exit Do
                                End If


                                If (CancelRequested) Then
                                    Exit Do
                                End If

                                Thread.Sleep(15)

                            Loop

                        End If

                        ' The screen HDC is released before its Graphics is disposed. Frame
                        ' bitmaps, image attributes and buffers are freed after that.
                        FadeOut.Clear(Color.Black)
                        WinDC.ReleaseHdc(A)


                        WinDC.Dispose()
                        WinDC = Nothing

                        clr.Dispose()

                        ' Only foreground mode filled BmpArray. Entries are set to Nothing after
                        ' disposal so a repeat pass would skip them.
                        If LoadBackground = False Then
                            Dim K9 As Integer = TextHelper.UBound(BmpArray)
                            For i As Integer = 0 To K9
                                If BmpArray(i) Is Nothing Then
                                Else
                                    BmpArray(i).Dispose()
                                    BmpArray(i) = Nothing
                                End If
                            Next
                        End If

                        If img Is Nothing Then
                        Else
                            Try
                                img.Dispose()
                                img = Nothing
                            Catch
                            End Try
                        End If

                        FadeOut.Dispose()
                        FadeFX.Dispose()
                        FadeIn.Dispose()
                        ' MediaBox is hidden through BeginInvoke so the change runs on its UI
                        ' thread; the worker does not wait for it.
                        MediaBox.BeginInvoke(New MethodInvoker(Sub() MediaBox.Visible = False))

                    Catch

                    End Try
                End With
                ' The image path ends here, so the video code below runs only for other
                ' extensions.
                Exit Sub
            End If

            ' This block runs only when VideoGif is set. Its loop grabs a single sample, leaves
            ' with Exit Do, and then tears down the same way as the playback path below.
            If VideoGif Then

                Try

                    ' Requires Open24bit to succeed, GrabSample to return 0 and the video to be
                    ' larger than 2 pixels each way. PlayWait must then return true before
                    ' anything is drawn.
                    If (AppState.AppState2.CaptureVideoPlayer.Open24bit(LoadImagePath, False, False)) AndAlso (AppState.AppState2.CaptureVideoPlayer.GrabSample = 0) AndAlso (AppState.AppState2.CaptureVideoPlayer.VideoWidth > 2 And AppState.AppState2.CaptureVideoPlayer.VideoHeight > 2) Then
                        If (AppState.AppState2.CaptureVideoPlayer.PlayWait) Then

                            Dim WinDC As Graphics = MediaBox.CreateGraphics

                            WinDC.Clear(Color.Black)


                            Dim Cache As New Bitmap(AppState.AppState2.CaptureVideoPlayer.VideoWidth, AppState.AppState2.CaptureVideoPlayer.VideoHeight)

                            Dim CGraphics As Graphics = Graphics.FromImage(Cache)

                            CGraphics.Clear(Color.Black)

                            Dim CacheDC As IntPtr = CGraphics.GetHdc
                            Dim DrawDC As IntPtr = WinDC.GetHdc

                            Dim W As Integer = MediaBox.Width
                            Dim H As Integer = MediaBox.Height
                            Dim _W As Integer = Cache.Width
                            Dim _H As Integer = Cache.Height

                            Dim StartTime As New Integer
                            Dim cc As Integer = 0

                            Try
                                MainForm.StretchBlt(DrawDC, 0, 0, W, H, CacheDC, 0, 0, _W, _H, &HCC0020)
                            Catch
                            End Try

                            Try
                                StartTime = Environment.TickCount
                                Do
                                    Try
                                        If AppPaths.LaunchPending And (AppState.AppState2.IsActive = False OrElse AppState.AppState2.HasFocus = False) Then
                                        Else
                                            Exit Do
                                        End If
                                        If Environment.TickCount - StartTime > 40000 Then Exit Do

                                        If (CancelRequested) Then
                                            Exit Do
                                        End If


                                        ' Setting LoadedClosed here releases ShowMedia once
                                        ' playback starts.
                                        LoadedClosed = True

                                        cc += 1
                                        If cc > 2 Then
                                            cc = 0
                                            If Not (AppState.AppState2.CaptureVideoPlayer.GetCurrentPosition < (AppState.AppState2.CaptureVideoPlayer.GetDuration - 2)) Then
                                                AppState.AppState2.CaptureVideoPlayer.Seek(0)
                                            End If
                                        End If

                                        If (AppState.AppState2.CaptureVideoPlayer.GrabSampleToDC(CacheDC.ToInt32)) Then
                                            MainForm.StretchBlt(DrawDC, 0, 0, W, H, CacheDC, 0, 0, _W, _H, &HCC0020)
                                        End If
                                        ' Leaves after one pass, whether or not a sample was
                                        ' grabbed.
                                        Exit Do
                                    Catch
                                        Exit Do
                                    End Try

                                Loop
                            Catch
                            End Try

                            Try

                                AppState.AppState2.CaptureVideoPlayer.StopWait()
                            Catch
                            End Try


                            Try

                                AppState.AppState2.CaptureVideoPlayer.InternalCleanup()
                            Catch
                            End Try

                            Try
                                CGraphics.ReleaseHdc(CacheDC)
                            Catch
                            End Try

                            Try
                                CGraphics.Clear(Color.Black)
                            Catch

                            End Try

                            Try

                                CacheDC = CGraphics.GetHdc
                            Catch

                            End Try

                            Try
                                MainForm.StretchBlt(DrawDC, 0, 0, W, H, CacheDC, 0, 0, _W, _H, &HCC0020)
                            Catch

                            End Try

                            Try
                                CGraphics.ReleaseHdc(CacheDC)
                            Catch

                            End Try

                            Try
                                WinDC.ReleaseHdc(DrawDC)
                            Catch

                            End Try

                            WinDC.Clear(Color.Black)

                            Try
                                Cache.Dispose()
                                Cache = Nothing
                            Catch

                            End Try

                            Try
                                CGraphics.Dispose()
                                CGraphics = Nothing
                            Catch

                            End Try

                            Try
                                WinDC.Dispose()
                                WinDC = Nothing
                            Catch

                            End Try


                            MediaBox.BeginInvoke(New MethodInvoker(Sub() MediaBox.Visible = False))

                        End If
                    End If

                    ' Releases img2 if it is still held when this path ends.
                    If Not (img2 Is Nothing) Then
                        Try
                            img2.Dispose()

                        Catch
                        End Try
                        img2 = Nothing
                    End If


                Catch

                End Try
            End If

            'Load in the non gif

            If (AppState.AppState2.CaptureVideoPlayer.Open24bit(LoadImagePath, False, False)) AndAlso (AppState.AppState2.CaptureVideoPlayer.GrabSample = 0) AndAlso (AppState.AppState2.CaptureVideoPlayer.VideoWidth > 2 And AppState.AppState2.CaptureVideoPlayer.VideoHeight > 2) Then
                ' For a non-image file, playback needs Open24bit to succeed, GrabSample to return
                ' 0 and both video dimensions above 2 pixels. Only if PlayWait also returns true
                ' is anything drawn or cleaned up here.
                If (AppState.AppState2.CaptureVideoPlayer.PlayWait) Then

                    Dim WinDC As Graphics = MediaBox.CreateGraphics

                    WinDC.Clear(Color.Black)


                    ' Cache holds one sample at the video's native size. W and H are MediaBox's
                    ' size, so every blit stretches the sample to fill the box regardless of
                    ' aspect.
                    Dim Cache As New Bitmap(AppState.AppState2.CaptureVideoPlayer.VideoWidth, AppState.AppState2.CaptureVideoPlayer.VideoHeight)


                    Dim CGraphics As Graphics = Graphics.FromImage(Cache)

                    CGraphics.Clear(Color.Black)

                    Dim CacheDC As IntPtr = CGraphics.GetHdc
                    Dim DrawDC As IntPtr = WinDC.GetHdc

                    Dim W As Integer = MediaBox.Width
                    Dim H As Integer = MediaBox.Height
                    Dim _W As Integer = Cache.Width
                    Dim _H As Integer = Cache.Height

                    Dim StartTime As New Integer
                    Dim cc As Integer = 0

                    Try
                        ' The first blit copies the still-black cache, blanking the box before
                        ' playback starts.
                        MainForm.StretchBlt(DrawDC, 0, 0, W, H, CacheDC, 0, 0, _W, _H, &HCC0020)
                    Catch
                    End Try

                    Try
                        StartTime = Environment.TickCount
                        Do
                            Try
                                ' Same stop test as the image path: play only while a launch is
                                ' pending and the app is inactive or unfocused.
                                If AppPaths.LaunchPending And (AppState.AppState2.IsActive = False OrElse AppState.AppState2.HasFocus = False) Then
                                Else
                                    Exit Do
                                End If
                                ' Ends playback 40 seconds after it started, even if the launch is
                                ' still pending.
                                If Environment.TickCount - StartTime > 40000 Then Exit Do

                                If (CancelRequested) Then
                                    Exit Do
                                End If


                                ' Set on every pass; the first pass releases ShowMedia.
                                LoadedClosed = True

                                ' Every third pass checks whether the position has reached within
                                ' 2 of GetDuration, and if so seeks to 0, so the video loops.
                                cc += 1
                                If cc > 2 Then
                                    cc = 0
                                    If Not (AppState.AppState2.CaptureVideoPlayer.GetCurrentPosition < (AppState.AppState2.CaptureVideoPlayer.GetDuration - 2)) Then
                                        AppState.AppState2.CaptureVideoPlayer.Seek(0)
                                    End If
                                End If

                                ' A successful grab draws the sample into CacheDC and stretches it
                                ' onto MediaBox. A failed grab leaves the previous picture in
                                ' place. The 13 ms sleep sets the polling rate.
                                If (AppState.AppState2.CaptureVideoPlayer.GrabSampleToDC(CacheDC.ToInt32)) Then
                                    MainForm.StretchBlt(DrawDC, 0, 0, W, H, CacheDC, 0, 0, _W, _H, &HCC0020)
                                End If
                                System.Threading.Thread.Sleep(13)
                            Catch
                                ' Any exception ends playback and falls through to cleanup.
                                Exit Do
                            End Try

                        Loop
                    Catch
                    End Try

                    Try

                        ' Stopping and cleaning up the player each sit in their own Try, so one
                        ' failure does not skip the remaining teardown.
                        AppState.AppState2.CaptureVideoPlayer.StopWait()
                    Catch
                    End Try


                    Try

                        AppState.AppState2.CaptureVideoPlayer.InternalCleanup()
                    Catch
                    End Try

                    ' The cache HDC is released before Clear because GDI+ cannot draw on a
                    ' Graphics whose HDC is held. It is then taken again to blit the black cache,
                    ' blanking MediaBox.
                    Try
                        CGraphics.ReleaseHdc(CacheDC)
                    Catch
                    End Try

                    Try
                        CGraphics.Clear(Color.Black)
                    Catch

                    End Try

                    Try
                        CacheDC = CGraphics.GetHdc()

                    Catch

                    End Try

                    Try
                        MainForm.StretchBlt(DrawDC, 0, 0, W, H, CacheDC, 0, 0, _W, _H, &HCC0020)
                    Catch

                    End Try

                    Try

                        CGraphics.ReleaseHdc(CacheDC)
                    Catch

                    End Try

                    Try
                        ' WinDC can draw again only after its HDC is released, which the Clear
                        ' below needs.
                        WinDC.ReleaseHdc(DrawDC)
                    Catch

                    End Try

                    WinDC.Clear(Color.Black)

                    Try
                        Cache.Dispose()
                        Cache = Nothing
                    Catch

                    End Try


                    Try
                        CGraphics.Dispose()
                        CGraphics = Nothing
                    Catch

                    End Try

                    Try
                        WinDC.Dispose()
                        WinDC = Nothing
                    Catch

                    End Try


                    ' Hides MediaBox on its UI thread without waiting, as on the image path.
                    MediaBox.BeginInvoke(New MethodInvoker(Sub() MediaBox.Visible = False))

                End If
            End If

        Catch

        End Try

        ' Frees img2 if an exception skipped its earlier disposal.
        If Not (img2 Is Nothing) Then
            Try
                img2.Dispose()

            Catch
            End Try
            img2 = Nothing
        End If


    End Sub
    ''' <summary>
    ''' The current worker thread; ShowMedia waits on it and replaces it.
    ''' </summary>
    Private LoadThread As Threading.Thread = Nothing
    ''' <summary>
    ''' Set by the worker once the splash is showing, which lets ShowMedia return.
    ''' </summary>
    Private LoadedClosed As Boolean = False
    ''' <summary>
    ''' Raised by ShowMedia to stop a running worker. The worker's drawing and playback loops check
    ''' it.
    ''' </summary>
    Private CancelRequested As Boolean = False
    ''' <summary>
    ''' Copy of ShowMedia's IsBackground for the worker: still picture only, no animated overlay.
    ''' </summary>
    Private LoadBackground As Boolean
    ''' <summary>
    ''' File the worker shows, either as a picture or as video depending on its extension.
    ''' </summary>
    Private LoadImagePath As String
    Private Sub MediaSplashForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub
End Class
