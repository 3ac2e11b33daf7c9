' Plays one media file at a time on a background worker so the form stays responsive. PlayFile
' stops any running worker by raising m_workqueued and polling until it ends, then starts
' RunPlayback on a new thread for the new file. RunPlayback chooses a path by file extension.
' Video is decoded by MediaDecoder and drawn frame by frame through a FrameRenderer into the
' RenderContext. An image is shown through the RenderContext when there is one; otherwise it is
' stretched into _buffer, which Display_Paint copies to the screen. m_workbusy, m_workqueued and
' m_drawing are shared between the UI thread and the worker, and the worker clears m_workbusy only
' as its last step.
Imports System.Threading

Public Class TopperForm

    ''' <summary>
    ''' Holds the decoded image only between LoadImage and the stretch into _buffer, after which it
    ''' is disposed and cleared.
    ''' </summary>
    Dim m_img As System.Drawing.Bitmap = Nothing 'bitmap
    ''' <summary>
    ''' Set True at the start of each playback and lowered only after _buffer holds a finished
    ''' picture, so Display_Paint never copies a half-drawn buffer.
    ''' </summary>
    Dim m_drawing As Boolean = False 'are we drawing or not?
    Dim m_graphics As System.Drawing.Graphics = Nothing 'graphics
    ''' <summary>
    ''' Screen-sized copy of the last stretched image, m_scrx by m_scry pixels; it is dropped and
    ''' rebuilt whenever m_scrx is found to be 0.
    ''' </summary>
    Dim _buffer As System.Drawing.Bitmap = Nothing
    Public m_workthread As System.Threading.Thread = Nothing
    ''' <summary>
    ''' True from just before the worker starts until RunPlayback's last line, so a PlayFile call
    ''' made before the worker is scheduled still waits for it.
    ''' </summary>
    Public m_workbusy As Boolean
    ''' <summary>
    ''' Stop request: every playback loop polls it and leaves as soon as it is True.
    ''' </summary>
    Public m_workqueued As Boolean
    ''' <summary>
    ''' File path read by the worker; a single space means stop playback and release the video
    ''' instead of loading anything.
    ''' </summary>
    Dim m_workfilename As String
    Public m_vid As MediaDecoder = Nothing 'movies
    Public bExitFadePoint, IsVideoLoop As Boolean
    Public m_small_img As FrameRenderer = Nothing 'small screen
    Public m_movieB As FrameRenderer = Nothing
    Public m_game As RenderContext = Nothing
    Dim m_myspr As New RenderState
    ''' <summary>
    ''' Cached Display size; 0 means the size is unknown or stale and must be read again before the
    ''' next image is drawn.
    ''' </summary>
    Dim m_scrx As Integer = 0
    Dim m_scry As Integer = 0
    Public m_frame_speed As MainForm.playback_speed
    Dim m_paint_handler As New PaintEventHandler(AddressOf HandlePaintArea)
    Dim BeforeAnimation As Boolean
    Dim AfterAnimation As Boolean
    ''' <summary>
    ''' Counts OutOfMemoryException failures in LoadImage so a forced collection runs only on every
    ''' eleventh one.
    ''' </summary>
    Dim m_oom_count As Integer


    'create the object
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    'load
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        m_frame_speed = DisplayOptions.AppSettings.FramePlaybackSpeed
    End Sub

    ''' <summary>
    ''' Replaces whatever is playing with file a. If the form is hidden, the call returns and
    ''' nothing changes.
    ''' </summary>
    Public Sub PlayFile(ByVal a As String)
        Try
            'start checking for images to load
            If Me.Visible = False Then Exit Sub
            AfterAnimation = False
            BeforeAnimation = True
            ' Keeps re-raising the stop flag every 2 ms until the old worker has ended, because
            ' only one worker may touch the renderer and decoder at a time.
            If m_workthread Is Nothing = False Then
                If m_workthread.IsAlive OrElse m_workbusy Then
                    'request to halt
                    m_workqueued = True
                    Do While m_workthread.IsAlive OrElse m_workbusy
                        'request to halt
                        m_workqueued = True
                        Thread.Sleep(2)
                    Loop

                End If
            End If
            m_workfilename = a
            ' Cleared only after the old worker is gone; if it stayed True, the new worker would
            ' leave its loops at once.
            m_workqueued = False
            m_workthread = Nothing
            ' RunPlayback takes a sender parameter, and Start with no argument passes Nothing,
            ' which the method ignores.
            m_workthread = New Threading.Thread(AddressOf RunPlayback)
            m_workthread.IsBackground = True
            m_workthread.Priority = Threading.ThreadPriority.BelowNormal
            ' Raised before Start so that overlapping PlayFile calls see a busy worker even before
            ' the new thread has run.
            m_workbusy = True
            m_workthread.Start()
        Catch ex As Exception
            ' If the thread cannot be created or started, the busy flag is lowered so the next
            ' PlayFile call does not wait forever.
            m_workbusy = False
            DisplayOptions.AppSettings.WriteLog(ex.Message & StringHelper.CrLf & ex.StackTrace)
            BeforeAnimation = False
        End Try
    End Sub



    ''' <summary>
    ''' Worker body: plays m_workfilename until m_workqueued is raised, then always releases the
    ''' decoder and renderer and lowers m_workbusy.
    ''' </summary>
    Public Sub RunPlayback(ByVal sender As Object)
        Dim safety_breaktm As Integer
        m_workbusy = True
        Try
            ' A single-space name hides the picture box, drops any renderer and decoder, and ends
            ' without drawing.
            If m_workfilename = " " Then
                Try
                    If Display.Visible Then Display.Visible = False
                    Try : Me.ReleaseRenderer(m_movieB) : Catch : End Try
                    Try
                        If Not (m_vid Is Nothing) Then
                            m_vid.Dispose()
                            m_vid = Nothing
                        End If
                    Catch
                    End Try
                Catch
                End Try
                m_workbusy = False : BeforeAnimation = False
                Exit Sub
            End If
            'success condition
            m_drawing = True
            ' The extension is lower-cased with its dot removed, so "Clip.MP4" selects the "mp4"
            ' case; unknown extensions fall through and only the final cleanup runs.
            Select Case StringHelper.ReplaceText(StringHelper.ToLower(IO.Path.GetExtension(m_workfilename)), ".", "")
                Case "flv", "m4v", "f4v", "mp4"
                    'VIDEO CODE
                    If m_vid Is Nothing Then
                        ' A fresh decoder is made for every video, and the previous one is
                        ' disposed first.
                        m_vid = New MediaDecoder()
                    Else
                        m_vid.Dispose()
                        m_vid = Nothing
                        m_vid = New MediaDecoder()
                    End If
                    If m_workqueued = True Then Exit Select
                    If Not (m_game Is Nothing) Then
                        If Not (m_game.GetDevice() Is Nothing) Then
                            ' Playback starts only when a device exists, the file opens, both
                            ' dimensions exceed 1 pixel and a video stream is present; the stop
                            ' flag is checked between steps.
                            If m_vid.Open(Me, m_game, 0, m_workfilename, False, m_frame_speed) = True Then
                                If m_workqueued = True Then Exit Select
                                If (m_vid.VideoHeight() > 1 And m_vid.VideoWidth() > 1) Then
                                    If m_vid.HasVideo() Then
                                        If m_workqueued = True Then Exit Select
                                        'success
                                        BeforeAnimation = False
                                        ReleaseRenderer(m_movieB)
                                        ' Marshalled to the UI thread with BeginInvoke because
                                        ' this code runs on the worker.
                                        If Display.Visible Then Display.BeginInvoke(New MethodInvoker(Sub() Display.Visible = False))
                                        m_myspr.ResetState()
                                        ' The shared RenderState is reset and given the video
                                        ' width and height before the FrameRenderer is built from
                                        ' it.
                                        m_myspr.SetPrimaryIndex(m_vid.VideoWidth())
                                        m_myspr.SetSecondaryIndex(m_vid.VideoHeight())
                                        Try
                                            ReleaseRenderer(m_movieB)
                                            m_movieB = New FrameRenderer(m_myspr, m_game, False, True)
                                            ' Frame budget in milliseconds: 40 fps is inside
                                            ' 20..120, so the budget is CInt(1000 / 40) - 4 = 21
                                            ' ms.
                                            Dim maxGameFPS As Integer = 40
                                            If maxGameFPS > 120 Or maxGameFPS < 20 Then maxGameFPS = 60
                                            maxGameFPS = CInt(1000 / maxGameFPS) - 4
                                            Dim swStart_v, swStop_v As Integer
                                            Do Until m_workqueued = True
                                                ' While rendering is inactive, the loop only idles
                                                ' in 8 ms steps, draws nothing and does not advance
                                                ' the end-of-clip counter.
                                                If Not DisplayOptions.AppSettings.IsRenderActive Then
                                                    Thread.Sleep(8)
                                                Else
                                                    ' The counter reaches 17 on the seventeenth drawn
                                                    ' frame and is then pinned back to 15, so the
                                                    ' end-of-clip check runs then and on every second
                                                    ' frame after it.
                                                    safety_breaktm += 1
                                                    If safety_breaktm > 16 Then
                                                        safety_breaktm = 15
                                                        ' Within 2 units of the duration, the clip loops
                                                        ' back to 0 unless AfterAnimation is set, which ends
                                                        ' playback instead.
                                                        If m_vid.CurrentPosition() >= m_vid.Duration - 2 Then
                                                            'restart from the start
                                                            If AfterAnimation = True Then Exit Do
                                                            m_vid.SeekTo(0)
                                                        End If
                                                    End If
                                                    swStart_v = Environment.TickCount
                                                    m_game.Clear(Color.Black)
                                                    If DisplayOptions.HasBackground Then m_movieB.Options.DrawBackground = True
                                                    m_vid.PresentedVideoSize(m_movieB, False)
                                                    m_movieB.Draw(New Rectangle(0, 0, Me.Width, Me.Height), StringHelper.AlphaValue(&HFF))
                                                    swStop_v = Environment.TickCount - swStart_v

                                                    ' Sleeps for the rest of the budget, with a minimum
                                                    ' of 4 ms: a 5 ms draw sleeps 16 ms, and a 30 ms
                                                    ' draw sleeps 4 ms.
                                                    If swStop_v < maxGameFPS Then
                                                        swStop_v = maxGameFPS - swStop_v
                                                    Else
                                                        swStop_v = 4
                                                    End If

                                                    If swStop_v < 4 Then swStop_v = 4
                                                    Thread.Sleep(swStop_v)
                                                    ' Presented after the sleep, so frames leave at
                                                    ' roughly even intervals.
                                                    m_game.Present()
                                                End If
                                            Loop
                                        Catch ex As Exception
                                            DisplayOptions.AppSettings.WriteLog(ex.Message & StringHelper.CrLf & ex.StackTrace)
                                        End Try
                                        ' Releases the decoder and renderer as soon as the loop
                                        ' ends or throws; the final cleanup below repeats this
                                        ' harmlessly because both are then Nothing.
                                        Try
                                            If Not (m_vid Is Nothing) Then
                                                m_vid.Dispose()
                                                m_vid = Nothing
                                            End If
                                        Catch
                                        End Try
                                        ReleaseRenderer(m_movieB)
                                    End If
                                End If
                            End If

                        End If
                    End If
                ' Still images: any video left from earlier is released first.
                Case "gif", "bmp", "png", "jpg", "jpeg", "apng"
                    If Not (m_vid Is Nothing) Then m_vid.Dispose() : m_vid = Nothing
                    ReleaseRenderer(m_movieB)
                    Try
                        'we MUST have a stretched pic to work on
                        If m_scrx = 0 Then
                            m_scrx = Display.Width : m_scry = Display.Height
                            If Not (m_graphics Is Nothing) Then
                                m_graphics.Dispose() : m_graphics = Nothing
                            End If
                            If Not (_buffer Is Nothing) Then
                                CType(_buffer, Image).Dispose()
                                _buffer = Nothing
                            End If
                        End If

                        ' With a RenderContext present and no shutdown requested, the image is
                        ' drawn through the renderer and the bitmap path below is skipped.
                        If Not (m_game Is Nothing) And Not (AppState.ShutdownRequested = True) Then
                            Try
                                ReleaseRenderer(m_movieB)
                                m_movieB = New FrameRenderer(m_workfilename, m_game, False, True)
                                If Display.Visible Then Display.Visible = False
                                BeforeAnimation = False
                                If m_workqueued = True Then Exit Select
                                'Fade-in the image
                                Dim images As Integer = 0
                                Do Until m_workqueued = True
                                    images += 365
                                    If images > 255 Then images = 255
                                    'Paint
                                    m_game.Clear(Color.Black)
                                    m_movieB.Draw(New Rectangle(0, 0, m_scrx, m_scry), StringHelper.AlphaValue(images))
                                    ' Each pass waits 13 ms, plus another 13 ms for a non-animated
                                    ' image; on a stop request the last frame is presented and the
                                    ' loop ends.
                                    Thread.Sleep(13)
                                    If m_workqueued Then
                                        Try
                                            m_game.Present() : Exit Do
                                        Catch : Exit Do : End Try
                                    End If
                                    If m_movieB.IsAnimated = False Then
                                        'default
                                        Thread.Sleep(13)
                                        If m_workqueued Then
                                            Try
                                                m_game.Present() : Exit Do
                                            Catch : Exit Do : End Try
                                        End If
                                    End If
                                    m_game.Present()
                                Loop
                            Catch : End Try
                            ' Exit Select skips the bitmap fallback once the renderer path has
                            ' run.
                            ReleaseRenderer(m_movieB)
                            Exit Select
                        End If
                        Try
                            ' LoadImage leaves m_img as Nothing when decoding fails, which ends
                            ' this case quietly.
                            LoadImage(m_workfilename)

                            If m_img Is Nothing Then
                                Exit Select
                            Else
                                ' An image with no pixels is discarded; the resulting "Bad Image"
                                ' exception ends up in the outer Catch, so playback simply stops.
                                If m_img.Width < 1 OrElse m_img.Height < 1 Then
                                    Try : m_img.Dispose() : Catch : End Try
                                    Try : m_img = Nothing : Catch : End Try
                                    Throw New Exception("Bad Image")
                                End If
                            End If
                        Catch
                            Try : m_img.Dispose() : Catch : End Try
                            Try : m_img = Nothing : Catch : End Try
                            Throw New Exception("Bad Image")
                        End Try
                        '/////-----/////-----/////-----
                        'load an image as the background
                        If _buffer Is Nothing Then
                            Try
                                _buffer = New Bitmap(m_scrx, m_scry)
                            Catch ex0 As Exception
                                Try : CType(_buffer, Image).Dispose() : Catch : End Try
                                Try : _buffer = Nothing : Catch : End Try
                                Throw ex0
                            End Try
                        End If
                        ' Created once per buffer, with high-quality interpolation set because
                        ' every image is stretched to fill the buffer.
                        If m_graphics Is Nothing Then
                            m_graphics = System.Drawing.Graphics.FromImage(_buffer)
                            m_graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                            m_graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                            m_graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                            m_graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                            m_graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                        End If
                        Try
                            m_graphics.Clear(Color.Black)
                            ' Images only 1 pixel wide or high are skipped, leaving the buffer
                            ' black.
                            If m_img.Width > 1 And m_img.Height > 1 Then
                                m_graphics.DrawImage(m_img, New Rectangle(0, 0, m_scrx, m_scry))
                            End If
                        Catch : End Try
                        Try : m_img.Dispose() : Catch : End Try
                        Try : m_img = Nothing : Catch : End Try
                        ' Display_Paint copies _buffer only while m_drawing is False, so it is
                        ' lowered for this refresh and stays low until the next load.
                        Me.BeginInvoke(New MethodInvoker(Sub()
                                                             If Display.Visible Then
                                                                 m_drawing = False
                                                                 Try : Display.Refresh() : Catch : End Try
                                                             Else
                                                                 ' When an earlier video has hidden the picture box,
                                                                 ' it is shown again and the whole form is refreshed.
                                                                 Display.Visible = True
                                                                 m_drawing = False
                                                                 Try : Me.Refresh() : Catch : End Try
                                                             End If
                                                         End Sub))

                        ' Short pause so the queued UI refresh can run before the worker's cleanup
                        ' and exit.
                        Thread.Sleep(40)
                    Catch
                    End Try
                    If Not (m_vid Is Nothing) Then m_vid.Dispose() : m_vid = Nothing
            End Select
            'end of code
        Catch : End Try
        ' Final cleanup for every path, including the stop path and thrown exceptions.
        Try
            If Not (m_vid Is Nothing) Then
                m_vid.Dispose()
                m_vid = Nothing
            End If
        Catch : End Try
        Try
            ReleaseRenderer(m_movieB)
        Catch
        End Try
        BeforeAnimation = False
        ' Lowered last, so a waiting PlayFile resumes only after the decoder and renderer have
        ' been released.
        m_workbusy = False
    End Sub
    ''' <summary>
    ''' ByRef lets the caller's field be set to Nothing, so a second call on the same field does
    ''' nothing.
    ''' </summary>
    Public Sub ReleaseRenderer(ByRef mbv As FrameRenderer)
        If Not (mbv Is Nothing) Then
            'dispose of mbv
            mbv.Cleanup()
            mbv = Nothing
        End If
    End Sub
    'load an image as the background
    Public Sub LoadImage(ByVal filename As String)
        Try
            Try
                If Not (m_img Is Nothing) Then
                    Try
                        m_img.Dispose()
                    Catch : End Try
                End If
                Try : m_img = Nothing : Catch : End Try
            Catch : End Try
            '/////-----/////-----/////-----
            'load an image as the background
            Using ms As New IO.MemoryStream(IO.File.ReadAllBytes(filename))
                Using tmp As New Drawing.Bitmap(ms)
                    m_img = New Drawing.Bitmap(tmp)
                End Using
            End Using
        Catch ex1 As OutOfMemoryException
            ' Every eleventh out-of-memory failure resets the count and forces a garbage
            ' collection.
            m_oom_count += 1
            If m_oom_count > 10 Then
                m_oom_count = 0
                Try : GC.Collect() : Catch : End Try
            End If
            Try : m_img.Dispose() : Catch : End Try
        Catch ex As Exception
            Try : m_img.Dispose() : Catch : End Try
        End Try
    End Sub

    Public Sub HandlePaintArea(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
    End Sub

    'Draw the picture
    Private Sub Display_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Display.Paint
        Try
            If Not (m_drawing) Then
                If Not (_buffer Is Nothing) Then
                    If Display.Visible Then
                        ' Drawn unscaled at the origin because _buffer was already stretched to
                        ' the Display size.
                        e.Graphics.DrawImageUnscaled(_buffer, 0, 0)
                    End If
                End If
            End If
        Catch
        End Try
    End Sub

    'resize the form
    Private Sub Form1_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        ' A zero width makes the next image load re-read the Display size and rebuild _buffer to
        ' match.
        m_scrx = 0
    End Sub
End Class
