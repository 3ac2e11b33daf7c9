' Shows a DMD picture or video on a form, running the work on one background playback thread at a
' time. PlayFile and StartPlayback set ThreadStop and spin until the running thread has cleared
' ThreadActive. They then start a fresh thread. RunPlaybackLoop reads DMDImage and chooses stop,
' video or still image by the extension, then ends at StopNow, which disposes the decoder and
' renderers and clears both busy flags. Content goes through a FrameRenderer on DisplayFX when
' that context exists; otherwise a still image is scaled into OverlayImage, which the Display
' Paint handler draws while ImageSet is False. CloseAllDMDImage plays the selected theme image's
' sound through AudioEngine.
Imports System.IO
Imports System.Threading
Imports System.Drawing.Drawing2D

Public Class DmdForm
    ''' <summary>
    ''' Decoded still image. LoadImage fills it, and RunPlaybackLoop disposes it and sets it to
    ''' Nothing as soon as it has been drawn into OverlayImage.
    ''' </summary>
    Public Image1 As Bitmap = Nothing
    ''' <summary>
    ''' Graphics bound to OverlayImage. It is created lazily and disposed together with OverlayImage
    ''' when FormWidth is reset, so it never outlives the bitmap it draws on.
    ''' </summary>
    Dim ZoomImageGraphic As Graphics = Nothing
    ''' <summary>
    ''' Composed frame at the cached FormWidth by FormHeight size, drawn unscaled by the Paint
    ''' handler.
    ''' </summary>
    Dim OverlayImage As Bitmap = Nothing
    ''' <summary>
    ''' While True, the Paint handler skips OverlayImage. RunPlaybackLoop sets it before rebuilding
    ''' the frame and clears it right before refreshing.
    ''' </summary>
    Public ImageSet As Boolean = False
    ''' <summary>
    ''' True from just before a thread starts until the worker reaches its end or a stop path.
    ''' PlayFile and StartPlayback wait for it to become False before starting a new thread.
    ''' </summary>
    Public ThreadActive As Boolean = False
    ''' <summary>
    ''' The single current worker thread; it is replaced only after the previous one has finished.
    ''' </summary>
    Public ImageThread As Threading.Thread = Nothing
    ''' <summary>
    ''' When True, content is scaled to the full width and centred vertically, keeping its aspect
    ''' ratio. When False, it is stretched over the whole area.
    ''' </summary>
    Private ZoomIn As Boolean = True
    ''' <summary>
    ''' Decoder for the current video. It is created for each video and disposed at StopNow or when
    ''' a still image is loaded.
    ''' </summary>
    Public VideoPlayer As MediaDecoder = Nothing
    Public bExitFadePoint, IsVideoLoop, DontStretch As Boolean
    Public DisplayImage As FrameRenderer = Nothing
    Dim FileThread As Threading.Thread = Nothing
    Public Renderer As FrameRenderer = Nothing
    ''' <summary>
    ''' Drawing surface used by the renderers and passed to MediaDecoder.Open. When it is Nothing,
    ''' still images fall back to the GDI+ OverlayImage path.
    ''' </summary>
    Public DisplayFX As RenderContext = Nothing
    ''' <summary>
    ''' Holds the video dimensions handed to the FrameRenderer that is built for video frames.
    ''' </summary>
    Dim DisplayState As New RenderState

    ''' <summary>
    ''' When True, the video loop leaves at the end of the clip instead of restarting it. PlayFile
    ''' clears it on every new file.
    ''' </summary>
    Public DoSlowDown As Boolean

    ''' <summary>
    ''' Path read by the worker thread. A single space means stop and clear the display.
    ''' </summary>
    Public DMDImage As String

    ''' <summary>
    ''' Stop request, polled by the worker between steps and inside its render loops.
    ''' </summary>
    Public ThreadStop As Boolean
    ''' <summary>
    ''' True from a play request until the worker has started showing content or has stopped.
    ''' </summary>
    Public ThreadPlaying As Boolean

    ''' <summary>
    ''' Orientation taken from settings and passed to the video decoder.
    ''' </summary>
    Dim Rotation As Integer

    Dim VideoInslide As Boolean
    ''' <summary>
    ''' Cached Display size. Zero means the size must be read again and the overlay rebuilt.
    ''' </summary>
    Dim FormWidth As Integer
    Dim FormHeight As Integer

    ''' <summary>
    ''' Counts image decode failures; every eleventh one triggers a garbage collection.
    ''' </summary>
    Dim ReloadCurrentImageCache As Integer

#Region "Main"

    Private Sub DmdForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Read once at load, so a later change to the setting affects only a new form.
        Rotation = DisplayOptions.AppSettings.dmd_orientation

    End Sub

    Private Sub Display_Click(sender As Object, e As EventArgs) Handles Display.Click

    End Sub

    Private Sub DmdForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        ' Forces the next still image to read the new Display size and to recreate OverlayImage
        ' and its Graphics.
        FormWidth = 0
    End Sub

#End Region

#Region "Image Draw"

    ''' <summary>
    ''' Load Image in DMD
    ''' </summary>
    ''' <param name="DMD_Image"></param>
    ''' <remarks></remarks>
    Public Sub PlayFile(DMD_Image As String)
        Try
            ' Requests made while the form is hidden are dropped, and any current playback keeps
            ' running.
            If Not Visible Then Exit Sub

            DoSlowDown = False

            ThreadPlaying = True

            If ImageThread IsNot Nothing Then
                ' The wait checks both a live thread and the flag, because ThreadActive is set
                ' before Start and is cleared by the worker only at its end.
                If ImageThread.IsAlive Or ThreadActive = True Then

                    ThreadStop = True
                    ' Busy-waits in 2 ms steps on the calling thread. This blocks until the worker
                    ' reaches a ThreadStop check, so a worker inside a long call delays the
                    ' caller.
                    Do While ImageThread.IsAlive Or ThreadActive = True
                        'wait for thread to finish

                        ThreadStop = True

                        Thread.Sleep(2)
                    Loop

                End If
            End If

            ' The path must be stored before the thread starts, because the worker reads DMDImage
            ' rather than a parameter; Start passes Nothing as sender.
            DMDImage = DMD_Image
            ' Cleared only after the old thread is gone, so the new thread does not see a leftover
            ' stop request.
            ThreadStop = False
            ImageThread = Nothing
            ImageThread = New System.Threading.Thread(AddressOf RunPlaybackLoop)
            ImageThread.IsBackground = True
            ImageThread.Priority = Threading.ThreadPriority.BelowNormal
            ' Set before Start, so a call arriving right after this one waits even if the thread
            ' has not run yet.
            ThreadActive = True

            ' start it
            ImageThread.Start()

        Catch ex As Exception

            ' On failure both flags are cleared, so the next call does not wait for a thread that
            ' never started.
            ThreadActive = False
            DisplayOptions.AppSettings.WriteLog(ex.Message & StringHelper.Separator & ex.StackTrace)
            ThreadPlaying = False
        End Try
    End Sub

    ''' <summary>
    ''' Start playback thread
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub StartPlayback()
        Try
            If Not Visible Then Exit Sub

            ThreadPlaying = True

            If ImageThread IsNot Nothing Then
                If ImageThread.IsAlive Or ThreadActive = True Then

                    ThreadStop = True
                    Do While ImageThread.IsAlive Or ThreadActive = True
                        'wait for thread to finish

                        ThreadStop = True

                        Thread.Sleep(2)
                    Loop

                End If
            End If

            ThreadStop = False
            ImageThread = Nothing
            ' Uses the same stop-and-wait handshake as PlayFile, but the new thread only plays the
            ' theme sound through CloseAllDMDImage and leaves DMDImage unchanged.
            ImageThread = New System.Threading.Thread(AddressOf CloseAllDMDImage)
            ImageThread.IsBackground = True
            ImageThread.Priority = Threading.ThreadPriority.BelowNormal
            ThreadActive = True

            ' start it
            ImageThread.Start()

        Catch ex As Exception

            ThreadActive = False
            DisplayOptions.AppSettings.WriteLog(ex.Message & StringHelper.Separator & ex.StackTrace)
            ThreadPlaying = False
        End Try
    End Sub

    ''' <summary>
    ''' Thread to Load Image
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <remarks></remarks>
    Public Sub RunPlaybackLoop(ByVal sender As Object)
        ' Counts video frames drawn while video loading is enabled, and spaces out the end-of-clip
        ' check.
        Dim loops As Integer
        Try

            ThreadActive = True

            ' A single-space path is the stop command: hide Display, release the renderer and
            ' dispose the decoder. Each step is guarded, so one failure does not skip the rest.
            If DMDImage = " " Then

#Region "Stop"

                Try
                    If Display.Visible Then
                        Display.Visible = False
                    End If

                    Try
                        ReleaseRenderer(Renderer)
                    Catch
                    End Try

                    Try
                        If VideoPlayer IsNot Nothing Then
                            VideoPlayer.Dispose()
                            VideoPlayer = Nothing
                        End If
                    Catch
                    End Try
                Catch
                End Try

                ThreadActive = False
                ThreadPlaying = False
                Exit Sub
#End Region
            Else

                ' Keeps the Paint handler from drawing the old overlay while the new content is
                ' prepared.
                ImageSet = True

                If DisplayImage IsNot Nothing Then
                    Try : DisplayImage.Close() : Catch : End Try
                    DisplayImage = Nothing
                End If

                ' GetExtension yields the extension with its dot, and the dot is removed, so a
                ' path ending in .mp4 selects the video case. An extension that matches no case
                ' leads straight to StopNow.
                Dim Extension As String = StringHelper.Replace(StringHelper.ConvertVP(Path.GetExtension(DMDImage)), ".", "")

                Select Case Extension
                    Case "flv", "f4v", "mp4", "m4v"

                        'VIDEO PLAY
#Region "Video"

                        VideoInslide = False

                        ' A fresh decoder is made for each video; an existing one is disposed
                        ' first, so its resources are released before reopening.
                        If VideoPlayer Is Nothing Then
                            VideoPlayer = New MediaDecoder
                        Else
                            VideoPlayer.Dispose()
                            VideoPlayer = Nothing
                            VideoPlayer = New MediaDecoder
                        End If

                        'wait
                        If ThreadStop Then GoTo StopNow

                        ' Open receives the form, the render context and the orientation. A failed
                        ' Open, a size of 1 pixel or less, or a failed Play each fall through to
                        ' StopNow without drawing.
                        If VideoPlayer.Open(Me, DisplayFX, 0, DMDImage, False, Rotation) Then

                            Thread.Sleep(1)

                            'wait
                            If ThreadStop Then GoTo StopNow

                            If VideoPlayer.VideoWidth > 1 And VideoPlayer.VideoHeight > 1 Then

                                If VideoPlayer.Play = True Then

                                    'wait
                                    If ThreadStop Then GoTo StopNow

                                    Thread.Sleep(2)

#Region "Fade In"

                                    ' From here the request counts as started, so waiting callers
                                    ' see ThreadPlaying as False.
                                    ThreadPlaying = False

                                    ReleaseRenderer(Renderer)

                                    If Display.Visible Then
                                        ' Hiding is marshalled to the UI thread with BeginInvoke,
                                        ' so the worker does not block on it.
                                        Display.BeginInvoke(New MethodInvoker(Sub() Display.Visible = False))
                                    End If

                                    DisplayState.ResetState()

                                    ' The primary index holds the video height and the secondary
                                    ' index the width; the zoom formula below relies on this
                                    ' order.
                                    DisplayState.SetPrimaryIndex(VideoPlayer.VideoHeight)
                                    DisplayState.SetSecondaryIndex(VideoPlayer.VideoWidth)

                                    'fade
                                    Try
                                        ReleaseRenderer(Renderer)
                                        Renderer = New FrameRenderer(DisplayState, Me.DisplayFX, False, True)

                                        Dim framespeedstep As Integer = 40

                                        If framespeedstep > 120 Or framespeedstep < 20 Then framespeedstep = 60
                                        ' At 40 frames per second the step is 1000 / 40 = 25 ms,
                                        ' minus 4, giving 21 ms per frame. A value outside 20 to
                                        ' 120 would become 60, giving 17 - 4 = 13 ms.
                                        framespeedstep = Convert.ToInt32(1000 / framespeedstep)
                                        framespeedstep = framespeedstep - 4

                                        'loop until finished
                                        Do Until ThreadStop

                                            ' While video loading is switched off in settings, the
                                            ' loop idles in 8 ms steps without drawing and still
                                            ' polls ThreadStop.
                                            If Not DisplayOptions.AppSettings.Load_Video Then
                                                'not active so give time
                                                Thread.Sleep(8)
                                            Else

                                                loops = loops + 1

                                                ' Trace: frames 1 to 16 skip the check. At frame 17
                                                ' loops is set back to 15, so it climbs to 16 and
                                                ' then to 17 again, and the end check runs on every
                                                ' second frame after that.
                                                If loops > 16 Then
                                                    loops = 15
#Region "Restart"

                                                    'restart

                                                    If VideoPlayer.CurrentPosition >= VideoPlayer.Duration - 2 Then
                                                        ' Within 2 units of Duration the clip counts as
                                                        ' finished. With DoSlowDown set, the loop ends and
                                                        ' the thread cleans up; otherwise the clip seeks to
                                                        ' 0 and loops.
                                                        If DoSlowDown Then
                                                            Exit Do
                                                        Else

                                                            'restart video

                                                            If DisplayOptions.AppSettings.DMD_Theme_Load AndAlso DisplayOptions.AppSettings.dmd_theme_use_type_x AndAlso DisplayOptions.AppSettings.DmdThemeImages(DisplayOptions.AppSettings.dmd_theme_image_x).Sound <> "" Then

                                                                ' With a theme sound configured, the sound plays
                                                                ' again on each loop of the video and Play is called
                                                                ' after the seek; without one, only the seek is
                                                                ' done.
                                                                CloseAllDMDImage()

                                                                'start video

                                                                VideoPlayer.SeekTo(0)

                                                                VideoPlayer.Play()

                                                            Else

                                                                VideoPlayer.SeekTo(0)

                                                            End If

                                                        End If
                                                    End If
#End Region
                                                End If

                                                ' Timing starts before the clear, so the measured
                                                ' time covers both clearing and drawing.
                                                Dim cStart As Integer = Environment.TickCount
                                                'DISPLAY RENDER

#Region "DISPLAY RENDER"

                                                Me.DisplayFX.ClearColor(Color.Black)

                                                If DisplayOptions.IsPlaying Then
                                                    ' While DisplayOptions.IsPlaying is set, the frame
                                                    ' is drawn highlighted.
                                                    Renderer.ImageRenderSettings.IsHighlighted = True
                                                End If

                                                VideoPlayer.PresentedVideoSize(Renderer, False)

                                                If ZoomIn Then

                                                    ' Fit to width: height = primary × form width /
                                                    ' secondary, centred vertically. Example: a 640×160
                                                    ' form and a 128×32 video give 32 × 5 = 160, with
                                                    ' top = 80 - 80 = 0.
                                                    Dim Height As Integer = Convert.ToInt32(Renderer.ImageRenderSettings.GetPrimaryIndex() * (Me.Width / Renderer.ImageRenderSettings.GetSecondaryIndex()))
                                                    Renderer.Draw(New Rectangle(0, Convert.ToInt32((Me.Height / 2) - (Height / 2)), Me.Width, Height), StringHelper.ColorAlpha(255))
                                                Else
                                                    Renderer.Draw(New Rectangle(0, 0, Me.Width, Me.Height), StringHelper.ColorAlpha(255))
                                                End If

                                                ' The sleep fills the rest of the frame step but is
                                                ' never shorter than 4 ms. With a 21 ms step, 5 ms
                                                ' of work sleeps 16 ms, 19 ms of work sleeps 4 ms (2
                                                ' clamped up), and 30 ms of work sleeps 4 ms.
                                                Dim cEnd As Integer = Environment.TickCount - cStart

                                                If cEnd < framespeedstep Then
                                                    cEnd = framespeedstep - cEnd

                                                    If cEnd < 4 Then cEnd = 4
                                                Else
                                                    cEnd = 4
                                                End If

                                                Thread.Sleep(cEnd)

                                                ' The frame is flipped after the sleep, so at most
                                                ' one frame is presented per step.
                                                Me.DisplayFX.Flip()

#End Region

                                            End If

                                        Loop

                                    Catch

                                    End Try

                                    Try
                                        ' The decoder is disposed before the renderer is released.
                                        If VideoPlayer IsNot Nothing Then VideoPlayer.Dispose() : VideoPlayer = Nothing
                                    Catch

                                    End Try

                                    'wait
                                    ReleaseRenderer(Renderer)

#End Region

                                End If

                            End If

                        End If

#End Region

                    Case "jpg", "jpeg", "png", "gif", "bmp", "apng"

#Region "load image"

                        VideoInslide = True

                        ' A still image replaces any video: the decoder and both renderers are
                        ' released first.
                        If VideoPlayer IsNot Nothing Then
                            VideoPlayer.Dispose()
                            VideoPlayer = Nothing

                        End If

                        ReleaseRenderer(DisplayImage)
                        ReleaseRenderer(Renderer)
                        'load image

                        Try

#Region "Get Size"

                            ' The size is read once after start or after a resize. The overlay
                            ' bitmap and its Graphics are dropped so they are rebuilt at the new
                            ' size.
                            If FormWidth = 0 Then
                                FormWidth = Display.Width
                                FormHeight = Display.Height

                                If ZoomImageGraphic IsNot Nothing Then

                                    ZoomImageGraphic.Dispose()
                                    ZoomImageGraphic = Nothing

                                End If
                                If OverlayImage IsNot Nothing Then
                                    OverlayImage.Dispose()
                                    OverlayImage = Nothing

                                End If
                            End If

                            ' With a render context, the image is shown through a FrameRenderer
                            ' until a stop request, and the thread then jumps to StopNow. The GDI+
                            ' overlay path below runs only when DisplayFX is Nothing.
                            If DisplayFX IsNot Nothing Then

                                Try

                                    ReleaseRenderer(Renderer)
                                    Renderer = New FrameRenderer(DMDImage, DisplayFX, False, True)

                                    If (Display.Visible) Then Display.Visible = False

                                    ThreadPlaying = False

                                    'wait
                                    If ThreadStop Then GoTo StopNow
                                    Dim fadein As Integer = 0
                                    Do Until ThreadStop = True

                                        ' The first pass gives 366, clamped to 255, so the image
                                        ' is fully opaque from the first frame.
                                        fadein = fadein + 366
                                        If fadein > 255 Then fadein = 255

                                        DisplayFX.ClearColor(Color.Black)

                                        If ZoomIn Then

                                            ' Same fit-to-width maths on the image renderer's
                                            ' indices, using the cached size: height = secondary ×
                                            ' FormWidth / primary.
                                            Dim Height As Integer = Convert.ToInt32(Renderer.ImageRenderSettings.GetSecondaryIndex() * (FormWidth / Renderer.ImageRenderSettings.GetPrimaryIndex()))
                                            Renderer.Draw(New Rectangle(0, Convert.ToInt32((FormHeight / 2) - (Height / 2)), FormWidth, Height), StringHelper.ColorAlpha(fadein))
                                        Else
                                            Renderer.Draw(New Rectangle(0, 0, FormWidth, FormHeight), StringHelper.ColorAlpha(fadein))
                                        End If

                                        'wait
                                        Thread.Sleep(13)

                                        ' On a stop request, the frame already drawn is still
                                        ' presented before the loop ends.
                                        If ThreadStop Then

                                            Try
                                                DisplayFX.Flip()
                                            Catch

                                            End Try
                                            Exit Do

                                        End If

                                        ' While the renderer reports it has not finished, each
                                        ' pass waits 39 ms in total instead of 13, with an extra
                                        ' stop check in between.
                                        If Renderer.Finished = False Then

                                            Thread.Sleep(13)

                                            If ThreadStop Then

                                                Try
                                                    DisplayFX.Flip()
                                                Catch

                                                End Try
                                                Exit Do

                                            End If

                                            Thread.Sleep(13)

                                        End If

                                        DisplayFX.Flip()

                                        ' Every 8000 ms, measured from the shared ThemeSoundTick,
                                        ' the theme sound plays again while a theme with a sound
                                        ' is selected.
                                        If DisplayOptions.AppSettings.dmd_theme_use_type_x AndAlso DisplayOptions.AppSettings.DMD_Theme_Load AndAlso DisplayOptions.AppSettings.DmdThemeImages(DisplayOptions.AppSettings.dmd_theme_image_x).Sound <> "" AndAlso Environment.TickCount - DisplayOptions.AppSettings.ThemeSoundTick > 8000 Then
                                            DisplayOptions.AppSettings.ThemeSoundTick = Environment.TickCount
                                            CloseAllDMDImage()
                                        End If

                                    Loop

                                Catch

                                End Try

                                'wait
                                ReleaseRenderer(Renderer)
                                GoTo StopNow

                            End If

#End Region

#Region "load image"

                            Try
                                ' LoadImage reports failure by leaving Image1 as Nothing rather
                                ' than throwing, so the check below ends the thread quietly.
                                LoadImage(DMDImage)

                                If Image1 Is Nothing Then GoTo StopNow

                                ' A decoded image with zero width or height counts as bad. The
                                ' exception is rethrown with the path and caught by the
                                ' surrounding handler, after which the thread disposes any decoder
                                ' and reaches StopNow.
                                If Image1.Width < 1 OrElse Image1.Height < 1 Then

                                    Try : Image1.Dispose() : Catch : End Try
                                    Try : Image1 = Nothing : Catch : End Try

                                    Throw New Exception("Bad Image")

                                End If

                            Catch
                                Try : Image1.Dispose() : Catch : End Try
                                Try : Image1 = Nothing : Catch : End Try
                                Throw New Exception("Bad Image: " & DMDImage)
                            End Try

#Region "Bitmap"

                            ' Created once per cached size and reused across images.
                            If OverlayImage Is Nothing Then

                                Try
                                    If (((FormWidth * FormHeight > 2304000) And 0)) Then

                                        OverlayImage = New Bitmap(FormWidth, FormHeight, Imaging.PixelFormat.Format24bppRgb)

                                    Else
                                        OverlayImage = New Bitmap(FormWidth, FormHeight)
                                    End If
                                Catch ex As Exception

                                    Try : OverlayImage.Dispose() : Catch : End Try
                                    Try : OverlayImage = Nothing : Catch : End Try

                                    Throw ex

                                End Try

                            End If

                            ' Scaling into the overlay uses high-quality compositing and bicubic
                            ' interpolation.
                            If ZoomImageGraphic Is Nothing Then

                                ZoomImageGraphic = Graphics.FromImage(OverlayImage)
                                ZoomImageGraphic.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                                ZoomImageGraphic.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                                ZoomImageGraphic.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                                ZoomImageGraphic.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                                ZoomImageGraphic.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias

                            End If

                            Try

                                ' Clearing to black leaves bars above and below when the fitted
                                ' image is shorter than the area.
                                ZoomImageGraphic.Clear(Color.Black)

                                If Image1.Width > 1 And Image1.Height > 1 Then

                                    If ZoomIn Then

                                        ' Example: a 320×80 image in a 640×200 area gives 80 × 2 =
                                        ' 160 pixels high, drawn from y = 100 - 80 = 20.
                                        Dim Height As Integer = Convert.ToInt32(Image1.Height * (FormWidth / Image1.Width))

                                        ZoomImageGraphic.DrawImage(Image1, New Rectangle(0, Convert.ToInt32((FormHeight / 2) - (Height / 2)), FormWidth, Height))

                                    Else
                                        ZoomImageGraphic.DrawImage(Image1, New Rectangle(0, 0, FormWidth, FormHeight))
                                    End If

                                End If

                            Catch

                            End Try

                            ' Image1 is released after composing; from here only OverlayImage
                            ' holds the picture.
                            Try : Image1.Dispose() : Catch : End Try
                            Try : Image1 = Nothing : Catch : End Try

#End Region

                            If Display.Visible Then

                                ' Paint draws the overlay only while ImageSet is False. It is
                                ' cleared for this refresh and stays clear until the next load.
                                ImageSet = False

                                Try

                                    Display.Refresh()
                                Catch

                                End Try
                            Else

                                ' Showing Display and refreshing the form makes Display paint the
                                ' overlay.
                                Display.Visible = True
                                ImageSet = False

                                Try

                                    Me.Refresh()
                                Catch

                                End Try
                            End If

                            ImageSet = False
                            ' Short pause after the refresh before cleanup at StopNow.
                            Thread.Sleep(40)

#End Region

                        Catch

                        End Try

                        If VideoPlayer IsNot Nothing Then
                            VideoPlayer.Dispose()
                            VideoPlayer = Nothing
                        End If

#End Region

                End Select
            End If

        Catch
        End Try

' Every path of the worker ends here, including unmatched extensions and swallowed errors.
' Clearing ThreadActive last releases any caller waiting in PlayFile or StartPlayback.
StopNow:

        Try
            If VideoPlayer IsNot Nothing Then
                VideoPlayer.Dispose()
                VideoPlayer = Nothing
            End If
        Catch
        End Try

        Try
            ReleaseRenderer(Renderer)
        Catch
        End Try

        Try
            ReleaseRenderer(DisplayImage)
        Catch
        End Try

        ThreadPlaying = False
        ThreadActive = False

    End Sub

    ''' <summary>
    ''' Releases a renderer and clears the reference.
    ''' </summary>
    ''' <param name="target">The renderer to release.</param>
    Public Sub ReleaseRenderer(ByRef target As FrameRenderer)
        ' Takes the field ByRef, so the caller's reference is also set to Nothing; Nothing input
        ' does nothing.
        If target IsNot Nothing Then
            target.Close()
            target = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Loads an image into a Bitmap.
    ''' </summary>
    ''' <param name="imageFile">The image to load.</param>
    ''' <remarks>
    ''' The original problem with this method is that if the image is still
    ''' loaded into memory (in the .NET sense) it cannot be loaded.  As even
    ''' putting the image into a new Bitmap object still links it to the
    ''' original (I assume for speedy cloning).
    ''' </remarks>
    Public Sub LoadImage(imageFile As String)

        Try

            Try
                If Image1 IsNot Nothing Then
                    Try
                        Image1.Dispose()
                    Catch

                    End Try

                End If

                Try
                    Image1 = Nothing
                Catch
                End Try
            Catch

            End Try

            ' The file is read fully into memory and the bitmap is copied into a new Bitmap.
            ' Image1 therefore depends on neither the file nor the stream, and Using closes both.
            Using ms = New System.IO.MemoryStream(File.ReadAllBytes(imageFile))
                Using tmp As New System.Drawing.Bitmap(ms)
                    Image1 = New System.Drawing.Bitmap(tmp)
                End Using
            End Using

        Catch ex As OutOfMemoryException
            ' Image's file format is not known.
            ReloadCurrentImageCache += 1
            ' GDI+ raises OutOfMemoryException for an unreadable format. The counter runs up to 11
            ' such failures, then resets and forces a collection.
            If ReloadCurrentImageCache > 10 Then
                ReloadCurrentImageCache = 0
                Try
                    GC.Collect()
                Catch

                End Try
            End If

            Try : Image1.Dispose() : Catch : End Try

            Try
                ' Both handlers return normally, so a failed load leaves Image1 as Nothing and the
                ' caller decides what to do.
                Return
            Catch

            End Try
            Throw ex
        Catch ex As Exception
            Try : Image1.Dispose() : Catch : End Try

            Try
                Return
            Catch

            End Try

            Throw ex
        End Try

    End Sub

#End Region

#Region "DMD"

    Private Sub dfRenderThread(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Display.Paint
        Try

            ' Skipped while RunPlaybackLoop is rebuilding the overlay. The overlay is drawn at its
            ' native size, which matches Display because both use the cached Display size.
            If Not ImageSet Then

                If OverlayImage IsNot Nothing AndAlso Display.Visible Then

                    e.Graphics.DrawImageUnscaled(OverlayImage, 0, 0)

                End If

            End If
        Catch

        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Plays the current theme image's sound.
    ''' </summary>
    Public Sub CloseAllDMDImage()
        Try
            Dim main As MainForm = DisplayOptions.AppSettings
            ' Plays only when a theme is loaded, dmd_theme_use_type_x is set and the selected
            ' entry has a non-empty sound path. A stream is created from that file and played at
            ' once.
            If main.DMD_Theme_Load AndAlso main.dmd_theme_use_type_x Then
                Dim sound As String = main.DmdThemeImages(main.dmd_theme_image_x).Sound
                If sound <> "" Then AudioEngine.BASS_ChannelPlay(AudioEngine.BASS_StreamCreateFile(AudioEngine.FlagState.Off, sound, 0, 0, 0))
            End If
        Catch ex As Exception
            ' Errors are only logged, so a missing sound file does not interrupt playback.
            DisplayOptions.AppSettings.WriteLog(ex.Message)
        End Try
    End Sub

End Class
