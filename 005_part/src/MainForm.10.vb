' Shows a loading screen on the back-glass form while a game launches, and fades in an exit image
' on the main window. ShowLoadingMedia tries, in order, the current game's own loading media, then
' a random video from Media\Loading Videos, then a random picture from Media\Loading Images, and
' stops at the first one it shows. A game image is played directly, while a game video is opened,
' seeked and grabbed as a single frame into a temporary PNG. Every route clears the existing
' pictures, marks the loading screen as shown, clears the search, scroll and repeat flags, and
' hands a file to BackGlassForm.PlayMedia between two PumpMessages calls. PlayExitImageFade draws
' a randomly chosen exit image centred on its own corner colour and fades it up from black with
' GDI blits, and two helpers convert apostrophes to and from &apos; around HTML encoding.
Imports System.IO
Imports System.Threading

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' ByRef displayed is set True only when a file is handed to PlayMedia; this method never sets
    ''' it back to False, so its value on a silent return is whatever the caller passed in.
    ''' </summary>
    Private Sub ShowLoadingMedia(ByRef displayed As Boolean, launching As Boolean)

        Dim createdGrabber As Boolean

        Dim target As Form = Me
        If My.Forms.BackGlassForm.Visible Then
            target = My.Forms.BackGlassForm
        End If

        Dim intW As Integer = target.ClientSize.Width
        Dim intH As Integer = target.ClientSize.Height
        If DisplaySettings.RotateScreen And DisplaySettings.Rotation <> 0 Then
            intW = target.ClientSize.Width
            intH = target.ClientSize.Height
        End If

        Dim Files() As String

        Try

            ' Per-game media is used only when the option is on and the game has a path; the
            ' extension, lower-cased and without its dot, picks the route, and any other extension
            ' falls through to the shared folders below.
            If ShowGameLoadingMedia AndAlso gameList(CurrentGameIndex).LoadingMedia <> String.Empty Then

                Select Case LCase(Replace(Path.GetExtension(gameList(CurrentGameIndex).LoadingMedia), ".", ""))

                    Case "apng", "png", "jpg", "jpeg", "bmp"

                        ' Both per-game routes run only when Media\Images\loading.gif exists in
                        ' the application folder; without it the code drops straight to the
                        ' Loading Videos folder.
                        If File.Exists(AppState.AppFolder & "\Media\Images\loading.gif") Then

                            ' Old pictures are disposed before being cleared, releasing their GDI+
                            ' resources; the back-glass picture is checked again after the form is
                            ' made visible, so it is empty whichever branch ran.
                            If Me.ScreenPicture.Image IsNot Nothing Then
                                Me.ScreenPicture.Image.Dispose()
                                Me.ScreenPicture.Image = Nothing
                            End If

                            If My.Forms.BackGlassForm.Visible Then
                                If My.Forms.BackGlassForm.Display.Image IsNot Nothing Then
                                    My.Forms.BackGlassForm.Display.Image.Dispose()
                                    My.Forms.BackGlassForm.Display.Image = Nothing
                                End If
                            End If

                            If Not My.Forms.BackGlassForm.Visible Then
                                My.Forms.BackGlassForm.Visible = True
                            End If

                            If My.Forms.BackGlassForm.Display.Image IsNot Nothing Then
                                My.Forms.BackGlassForm.Display.Image.Dispose()
                                My.Forms.BackGlassForm.Display.Image = Nothing
                            End If

                            ' Recorded before playback starts; the search, scroll and repeat flags
                            ' are cleared while the loading screen is up.
                            displayed = True
                            AppState.LoadingScreenShown = True
                            SearchActive = False
                            ScrollActive = False
                            RepeatActive = False

                            My.Forms.BackGlassForm.Visible = True
                            My.Forms.BackGlassForm.Display.Visible = True

                            ' Display holds a blank 1x1 bitmap rather than Nothing when PlayMedia
                            ' is called.
                            My.Forms.BackGlassForm.Display.Image = New Bitmap(1, 1)

                            ' Pumping messages on both sides of PlayMedia lets pending paints for
                            ' the cleared picture and the new media be processed before this
                            ' method returns.
                            PumpMessages()

                            ' The game's image path is played as it is; Exit Sub skips every
                            ' fallback.
                            My.Forms.BackGlassForm.PlayMedia(Games(CurrentGameIndex).LoadingMedia, False)

                            PumpMessages()

                            Exit Sub

                        End If

                    Case "avi", "mpg", "mpeg", "mp4", "m4v", "flv", "f4v"
                        If File.Exists(AppState.AppFolder & "\Media\Images\loading.gif") Then

                            ' The grabber is created lazily and kept in the field; createdGrabber
                            ' marks the call that created it, which gets an extra warm-up open and
                            ' grab below.
                            If FrameGrabber Is Nothing Then
                                createdGrabber = True
                                FrameGrabber = New NetVideoPlayer.CaptureVideoPlayer()
                            End If

                            ' Blocks until the back-glass worker thread has ended, setting
                            ' stopRequested again and polling every 6 ms; if the thread never ends
                            ' this loop never returns.
                            If My.Forms.BackGlassForm IsNot Nothing AndAlso My.Forms.BackGlassForm.worker IsNot Nothing Then
                                While My.Forms.BackGlassForm.worker.IsAlive
                                    My.Forms.BackGlassForm.stopRequested = True
                                    Thread.Sleep(6)
                                End While
                            End If

                            If createdGrabber Then

                                ' The open counts only when the file opens, a sample grab returns
                                ' 0, both dimensions exceed 2 pixels and playback starts; AndAlso
                                ' stops at the first failing step.
                                If FrameGrabber.Open24bit(Games(CurrentGameIndex).LoadingMedia, False, False) AndAlso FrameGrabber.GrabSample() = 0 AndAlso
                                    (FrameGrabber.VideoWidth() > 2 And FrameGrabber.VideoHeight() > 2) AndAlso FrameGrabber.PlayWait() Then

                                    Dim frame As Bitmap
                                    ' Frames with more than 3939840 pixels are grabbed at half
                                    ' width and height: 3840x2160 is 8294400 pixels, so it gets a
                                    ' 1920x1080 bitmap, while 1920x1080 itself (2073600) stays
                                    ' full size.
                                    If FrameGrabber.VideoWidth() * FrameGrabber.VideoHeight() > 3939840 Then
                                        frame = New Bitmap(Convert.ToInt32(FrameGrabber.VideoWidth() / 2), Convert.ToInt32(FrameGrabber.VideoHeight() / 2), Imaging.PixelFormat.Format24bppRgb)
                                    Else
                                        frame = New Bitmap(FrameGrabber.VideoWidth(), FrameGrabber.VideoHeight(), Imaging.PixelFormat.Format24bppRgb)
                                    End If

                                    ' The grabber paints into the bitmap through this device
                                    ' context; the DC is released before the Graphics is disposed
                                    ' and before the bitmap is saved.
                                    Dim frameGraphics As Graphics = Graphics.FromImage(frame)
                                    Dim frameDC As IntPtr = frameGraphics.GetHdc()
                                    If FrameGrabber.GrabSampleToDC(frameDC.ToInt32, frame.Width, frame.Height) Then
                                        Try
                                            frameGraphics.ReleaseHdc(frameDC)
                                        Catch
                                        End Try

                                        Try
                                            frameGraphics.Dispose()
                                        Catch
                                        End Try
                                        Try
                                            frameGraphics = Nothing
                                        Catch
                                        End Try

                                        If (FrameGrabber.VideoWidth() * FrameGrabber.VideoHeight() > 3939840) And False Then
                                            Dim halfFrame As Bitmap
                                            Dim halfGraphics As Graphics

                                            halfFrame = New Bitmap(Convert.ToInt32(frame.Width / 2), Convert.ToInt32(frame.Height / 2), Imaging.PixelFormat.Format24bppRgb)
                                            halfGraphics = Graphics.FromImage(halfFrame)
                                            halfGraphics.DrawImage(frame, New Rectangle(0, 0, Convert.ToInt32(frame.Width / 2), Convert.ToInt32(frame.Height / 2)))

                                            halfFrame.Save(Path.GetTempPath & "\tmpvid.png", Imaging.ImageFormat.Png)

                                            halfGraphics.Dispose()
                                            halfGraphics = Nothing
                                            halfFrame.Dispose()

                                        Else
                                            ' The warm-up frame is written to tmpvid.png in the
                                            ' temp folder, then the grabber is stopped and cleaned
                                            ' up before the main pass opens the file again.
                                            frame.Save(Path.GetTempPath & "\tmpvid.png", Imaging.ImageFormat.Png)
                                        End If

                                        frame.Dispose()
                                        frame = Nothing

                                        FrameGrabber.StopWait()
                                        FrameGrabber.InternalCleanup()

                                    Else
                                        ' A failed grab releases the same resources in the same
                                        ' order without saving anything.
                                        frameGraphics.ReleaseHdc(frameDC)
                                        frameGraphics.Dispose()
                                        frameGraphics = Nothing

                                        frame.Dispose()
                                        frame = Nothing
                                        FrameGrabber.StopWait()
                                        FrameGrabber.InternalCleanup()
                                    End If

                                End If

                                PumpMessages()
                            End If

                            ' The loop runs attempts 1 and 2 until FrameGrabberReady is set, and
                            ' only attempt 2 afterwards; attempt 1 prepares the screen and then
                            ' continues without playing, so a first call opens, seeks and grabs
                            ' twice and shows only the second grab.
                            For attempt As Integer = If(FrameGrabberReady, 2, 1) To 2
                                Try
                                    If FrameGrabber.Open24bit(Games(CurrentGameIndex).LoadingMedia, False, False) AndAlso FrameGrabber.GrabSample() = 0 AndAlso
                                        (FrameGrabber.VideoWidth() > 2 And FrameGrabber.VideoHeight() > 2) AndAlso FrameGrabber.PlayWait() Then

                                        Dim duration As Long = FrameGrabber.GetDuration()
                                        ' GetDuration is divided by 10,000,000 and compared with
                                        ' 5.2: a duration above 52,000,000 seeks to 50,900,000,
                                        ' and anything shorter seeks to its midpoint, so
                                        ' 40,000,000 seeks to 20,000,000.
                                        If duration / 1000 / 1000 / 10 > 5.2 Then
                                            FrameGrabber.SeekWait(Convert.ToInt64(50.9 * 1000 * 1000))
                                        Else
                                            FrameGrabber.SeekWait(Convert.ToInt64(duration / 2))
                                        End If

                                        Dim frame As Bitmap
                                        If FrameGrabber.VideoWidth() * FrameGrabber.VideoHeight() > 3939840 Then
                                            frame = New Bitmap(Convert.ToInt32(FrameGrabber.VideoWidth() / 2), Convert.ToInt32(FrameGrabber.VideoHeight() / 2), Imaging.PixelFormat.Format24bppRgb)
                                        Else
                                            frame = New Bitmap(FrameGrabber.VideoWidth(), FrameGrabber.VideoHeight(), Imaging.PixelFormat.Format24bppRgb)
                                        End If

                                        Dim frameGraphics As Graphics = Graphics.FromImage(frame)
                                        Dim frameDC As IntPtr = frameGraphics.GetHdc()
                                        If FrameGrabber.GrabSampleToDC(frameDC.ToInt32, frame.Width, frame.Height) Then
                                            Try
                                                frameGraphics.ReleaseHdc(frameDC)
                                            Catch
                                            End Try
                                            Try
                                                frameGraphics.Dispose()
                                            Catch
                                            End Try
                                            Try
                                                frameGraphics = Nothing
                                            Catch
                                            End Try

                                            ' Stays empty until the PNG is saved; only a saved
                                            ' path ever reaches PlayMedia.
                                            Dim snapshotPath As String = ""
                                            Try

                                                If (FrameGrabber.VideoWidth() * FrameGrabber.VideoHeight() > 3939840) And False Then
                                                    Dim halfFrame As Bitmap
                                                    Dim halfGraphics As Graphics

                                                    halfFrame = New Bitmap(Convert.ToInt32(frame.Width / 2), Convert.ToInt32(frame.Height / 2), Imaging.PixelFormat.Format24bppRgb)
                                                    halfGraphics = Graphics.FromImage(halfFrame)
                                                    halfGraphics.DrawImage(frame, New Rectangle(0, 0, Convert.ToInt32(frame.Width / 2), Convert.ToInt32(frame.Height / 2)))

                                                    halfFrame.Save(Path.GetTempPath & "\tmpvid.png", Imaging.ImageFormat.Png)

                                                    snapshotPath = Path.GetTempPath & "\tmpvid.png"

                                                    halfGraphics.Dispose()
                                                    halfGraphics = Nothing
                                                    halfFrame.Dispose()

                                                Else
                                                    ' Every grab overwrites the same tmpvid.png in the
                                                    ' temp folder, so the second attempt replaces the
                                                    ' first attempt's file.
                                                    frame.Save(Path.GetTempPath & "\tmpvid.png", Imaging.ImageFormat.Png)

                                                    snapshotPath = Path.GetTempPath & "\tmpvid.png"
                                                End If

                                                frame.Dispose()
                                                frame = Nothing
                                                ' The grabber is stopped and cleaned up before the
                                                ' snapshot is shown, leaving the field ready for its
                                                ' next open.
                                                FrameGrabber.StopWait()
                                                FrameGrabber.InternalCleanup()

                                                If Me.ScreenPicture.Image IsNot Nothing Then
                                                    Me.ScreenPicture.Image.Dispose()
                                                    Me.ScreenPicture.Image = Nothing
                                                End If

                                                If My.Forms.BackGlassForm.Visible Then
                                                    If My.Forms.BackGlassForm.Display.Image IsNot Nothing Then
                                                        My.Forms.BackGlassForm.Display.Image.Dispose()
                                                        My.Forms.BackGlassForm.Display.Image = Nothing
                                                    End If
                                                End If

                                                If Not My.Forms.BackGlassForm.Visible Then
                                                    My.Forms.BackGlassForm.Visible = True
                                                End If

                                                If My.Forms.BackGlassForm.Display.Image IsNot Nothing Then
                                                    My.Forms.BackGlassForm.Display.Image.Dispose()
                                                    My.Forms.BackGlassForm.Display.Image = Nothing
                                                End If

                                                displayed = True
                                                AppState.LoadingScreenShown = True
                                                SearchActive = False
                                                ScrollActive = False
                                                RepeatActive = False

                                                My.Forms.BackGlassForm.Visible = True
                                                My.Forms.BackGlassForm.Display.Visible = True

                                                My.Forms.BackGlassForm.Display.Image = New Bitmap(1, 1)
                                                ' Set before the attempt check, so later calls start
                                                ' the loop at attempt 2.
                                                FrameGrabberReady = True
                                                If attempt = 1 Then Continue For

                                                PumpMessages()
                                                ' The captured still, not the video, is what the
                                                ' back glass plays.
                                                My.Forms.BackGlassForm.PlayMedia(snapshotPath, False)

                                                PumpMessages()

                                                Exit Sub

                                            Catch
                                                ' A failure after a successful grab stops the
                                                ' grabber and lets the loop move on to the next
                                                ' attempt or end.
                                                FrameGrabber.StopWait()
                                                FrameGrabber.InternalCleanup()
                                            End Try

                                        Else
                                            frameGraphics.ReleaseHdc(frameDC)
                                            frameGraphics.Dispose()
                                            frameGraphics = Nothing

                                            frame.Dispose()
                                            frame = Nothing
                                            FrameGrabber.StopWait()
                                            FrameGrabber.InternalCleanup()
                                        End If
                                    End If

                                Catch ex As Exception
                                    ' An exception still marks the grabber ready; on attempt 1 it
                                    ' is swallowed and attempt 2 retries, on attempt 2 it is
                                    ' rethrown to the outer handler, which logs it and continues
                                    ' with the Loading Images folder.
                                    FrameGrabberReady = True
                                    If attempt = 2 Then Throw ex
                                End Try
                            Next

                            ' Reached when neither attempt showed a snapshot; execution continues
                            ' into the Loading Videos folder.
                            FrameGrabberReady = True

                        End If

                End Select
            End If

            ' A missing folder throws here and is only logged, so the still-image fallback still
            ' runs; after Shuffle, the first file with a listed video extension wins and other
            ' files are skipped.
            Files = Directory.GetFiles(String.Concat(AppState.AppFolder, "\Media\Loading Videos"))
            Files = Shuffle(Files)

            For Each mediaFile As String In Files

                Select Case LCase(Replace(Path.GetExtension(mediaFile), ".", ""))

                    Case "avi", "mp4", "f4v", "flv", "mkv", "wmv", "mpeg", "mpg"

                        If Me.ScreenPicture.Image IsNot Nothing Then
                            Me.ScreenPicture.Image.Dispose()
                            Me.ScreenPicture.Image = Nothing
                        End If

                        If My.Forms.BackGlassForm.Visible Then
                            If My.Forms.BackGlassForm.Display.Image IsNot Nothing Then
                                My.Forms.BackGlassForm.Display.Image.Dispose()
                                My.Forms.BackGlassForm.Display.Image = Nothing
                            End If
                        End If

                        If Not My.Forms.BackGlassForm.Visible Then
                            My.Forms.BackGlassForm.Visible = True
                        End If

                        If My.Forms.BackGlassForm.Display.Image IsNot Nothing Then
                            My.Forms.BackGlassForm.Display.Image.Dispose()
                            My.Forms.BackGlassForm.Display.Image = Nothing
                        End If

                        displayed = True
                        AppState.LoadingScreenShown = True
                        SearchActive = False
                        ScrollActive = False
                        RepeatActive = False

                        My.Forms.BackGlassForm.Visible = True
                        My.Forms.BackGlassForm.Display.Visible = True

                        My.Forms.BackGlassForm.Display.Image = New Bitmap(1, 1)

                        PumpMessages()

                        My.Forms.BackGlassForm.PlayMedia(mediaFile, False)

                        PumpMessages()
                        Exit Sub

                End Select
            Next

        Catch ex As Exception
            ' Errors from any step above are logged, and the method falls through to the
            ' still-image fallback.
            WriteLog(ex.Message)
        End Try

        Try

            ' GIF files are preferred; only when the folder holds none is every file considered,
            ' and a missing folder ends the method with nothing shown.
            Files = Directory.GetFiles(String.Concat(AppState.AppFolder, "\Media\Loading Images"), "*.gif")

            If UBound(Files) < 0 Then
                Files = Directory.GetFiles(String.Concat(AppState.AppFolder, "\Media\Loading Images"))
            End If

            Files = Shuffle(Files)

        Catch
            Exit Sub
        End Try

        For Each mediaFile As String In Files

            Select Case LCase(Replace(Path.GetExtension(mediaFile), ".", ""))

                Case "gif", "bmp", "jpg", "jpeg", "png"

                    If Me.ScreenPicture.Image IsNot Nothing Then
                        Me.ScreenPicture.Image.Dispose()
                        Me.ScreenPicture.Image = Nothing
                    End If

                    If My.Forms.BackGlassForm.Visible Then
                        If My.Forms.BackGlassForm.Display.Image IsNot Nothing Then
                            My.Forms.BackGlassForm.Display.Image.Dispose()
                            My.Forms.BackGlassForm.Display.Image = Nothing
                        End If
                    End If

                    If Not My.Forms.BackGlassForm.Visible Then
                        My.Forms.BackGlassForm.Visible = True
                    End If

                    If My.Forms.BackGlassForm.Display.Image IsNot Nothing Then
                        My.Forms.BackGlassForm.Display.Image.Dispose()
                        My.Forms.BackGlassForm.Display.Image = Nothing
                    End If

                    displayed = True
                    AppState.LoadingScreenShown = True
                    SearchActive = False
                    ScrollActive = False
                    RepeatActive = False

                    My.Forms.BackGlassForm.Visible = True
                    My.Forms.BackGlassForm.Display.Visible = True

                    My.Forms.BackGlassForm.Display.Image = New Bitmap(1, 1)

                    PumpMessages()

                    ' GIFs get False as PlayMedia's second argument, the value every other route
                    ' in this method passes, while other still images get True.
                    If LCase(Replace(Path.GetExtension(mediaFile), ".", "")) = "gif" Then
                        My.Forms.BackGlassForm.PlayMedia(mediaFile, False)
                    Else
                        My.Forms.BackGlassForm.PlayMedia(mediaFile, True)
                    End If

                    PumpMessages()
                    Exit Sub

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Picks a random exit image, fits it to the client area and fades it in from black by blitting
    ''' 23 progressively lighter frames straight onto the window, then one unfaded frame; the first
    ''' file that completes without an exception is used and the rest are ignored.
    ''' </summary>
    Private Sub PlayExitImageFade()

        Dim intW As Integer = ClientSize.Width
        Dim intH As Integer = ClientSize.Height
        If DisplaySettings.RotateScreen And DisplaySettings.Rotation <> 0 Then
            intW = ClientSize.Width
            intH = ClientSize.Height
        End If

        Dim Files() As String

        Try

            ' A missing folder leaves nothing to show, and the method returns.
            Files = Directory.GetFiles(String.Concat(AppState.AppFolder, "\Media\Exit Images"))
            Files = Shuffle(Files)

        Catch
            Exit Sub
        End Try

        For Each imageFile As String In Files

            Select Case LCase(Replace(Path.GetExtension(imageFile), ".", ""))

                Case "bmp", "gif", "jpg", "jpeg", "png"

                    Try

                        ' The form's background image is disposed and the window invalidated
                        ' before the fade draws over it.
                        If BackgroundImage IsNot Nothing Then
                            BackgroundImage.Dispose()
                            BackgroundImage = Nothing
                            Invalidate()
                        End If

                        Dim tmpImage As Bitmap = BitmapFromFile(imageFile)

                        ' The top-left pixel, read before rotation, becomes the fill colour around
                        ' the fitted image, so the bars beside it match the picture's corner.
                        ExitBackColor = tmpImage.GetPixel(0, 0)

                        ' Only the 90 and 270 degree settings rotate the image; any other value
                        ' leaves it as loaded.
                        If DisplaySettings.Rotation = 90 Then
                            tmpImage.RotateFlip(RotateFlipType.Rotate90FlipNone)
                        ElseIf DisplaySettings.Rotation = 270 Then
                            tmpImage.RotateFlip(RotateFlipType.Rotate270FlipNone)
                        End If

                        Dim imageScale As Double

                        ' Scale fits the width first, then the height if the width fit would be
                        ' too tall: a 1000x1000 image on 1920x1080 gets 1.92, but 1920 exceeds
                        ' 1080, so 1.08 gives 1080x1080 drawn at x 420, y 0.
                        imageScale = intW / tmpImage.Width

                        If tmpImage.Height * imageScale > intH Then
                            imageScale = intH / tmpImage.Height
                        End If

                        Dim intDW As Integer
                        Dim intDH As Integer

                        intDW = Convert.ToInt32(tmpImage.Width * imageScale)
                        intDH = Convert.ToInt32(tmpImage.Height * imageScale)

                        Dim intIX As Integer
                        Dim intIY As Integer

                        intIX = Convert.ToInt32((intW / 2) - (intDW / 2))
                        intIY = Convert.ToInt32((intH / 2) - (intDH / 2))

                        ' tmpImage2 is the finished frame at full client size; tmpImage4 is the
                        ' scratch canvas each fade step is composed on.
                        Dim tmpImage2 As New Bitmap(intW, intH)
                        Dim tmpGraphics As Graphics = Graphics.FromImage(tmpImage2)
                        tmpGraphics.Clear(ExitBackColor)
                        tmpGraphics.DrawImage(tmpImage, New Rectangle(intIX, intIY, intDW, intDH))
                        tmpGraphics.Dispose()

                        Dim tmpMask As New Bitmap(tmpImage2)
                        Dim tmpImage4 As New Bitmap(intW, intH)
                        Dim tmpGraphics2 As Graphics = Graphics.FromImage(tmpImage4)

                        Dim StartTime As Integer
                        Dim ElapsedTime As Integer
                        StartTime = Environment.TickCount

                        Dim g As Graphics = CreateGraphics()
                        Dim eF As Integer
                        ' A memory DC compatible with the screen is created in the FadeDC field
                        ' and the screen DC is released at once; the blits go to the window's own
                        ' DC from CreateGraphics.
                        Dim screenDC As IntPtr = GetDC(IntPtr.Zero)

                        FadeDC = CreateCompatibleDC(screenDC)

                        ReleaseScreenDC(IntPtr.Zero, screenDC)
                        Dim hdc As IntPtr = g.GetHdc

                        StartTime = Environment.TickCount

                        ' eF is the alpha of a black overlay, stepping 244, 233 and so on down to
                        ' 2, 23 frames in all, each padded to at least 16 ms by the sleep, so the
                        ' fade takes roughly 368 ms or more.
                        eF = 244

                        Do

                            StartTime = Environment.TickCount

                            tmpGraphics2.DrawImageUnscaled(tmpImage2, 0, 0)
                            Using fadeBrush As New SolidBrush(Color.FromArgb(eF, 0, 0, 0))
                                tmpGraphics2.FillRectangle(fadeBrush, 0, 0, intW, intH)
                            End Using

                            ' GetHbitmap creates a new GDI bitmap every frame; it is selected into
                            ' the memory DC, blitted, deselected by restoring the old bitmap and
                            ' only then deleted, since a bitmap still selected into a DC should
                            ' not be deleted.
                            Dim kv As IntPtr = tmpImage4.GetHbitmap

                            Dim oldBitmap As IntPtr = SelectObject(FadeDC, kv)

                            BitBlt(hdc, 0, 0, intW, intH, FadeDC, 0, 0, &HCC0020)

                            SelectObject(FadeDC, oldBitmap)
                            DeleteObject(kv)

                            ' TickCount is re-sampled at the start of each frame, so the elapsed
                            ' time covers only this frame's drawing.
                            ElapsedTime = Environment.TickCount - StartTime

                            If ElapsedTime < 16 Then
                                Thread.Sleep(16 - ElapsedTime)
                            End If

                            ' Messages are pumped on every frame, so the window keeps processing
                            ' them during the fade.
                            PumpMessages()
                            eF -= 11

                        Loop While eF >= 0

                        ' The loop always leaves eF at -9, so this final blit of the unfaded image
                        ' always runs.
                        If eF < 0 Then

                            tmpGraphics2.DrawImageUnscaled(tmpImage2, 0, 0)

                            Dim kv As IntPtr = tmpImage4.GetHbitmap

                            Dim oldBitmap As IntPtr = SelectObject(FadeDC, kv)

                            BitBlt(hdc, 0, 0, intW, intH, FadeDC, 0, 0, &HCC0020)

                            SelectObject(FadeDC, oldBitmap)
                            DeleteObject(kv)

                        End If

                        ' The window DC is released before its Graphics is disposed; the scratch
                        ' bitmaps are then freed.
                        g.ReleaseHdc(hdc)
                        g.Dispose()
                        g = Nothing

                        tmpGraphics2.Dispose()
                        tmpImage4.Dispose()
                        tmpMask.Dispose()
                        tmpImage2.Dispose()
                        tmpImage.Dispose()

                    Catch
                        ' Any exception while loading or drawing one file moves on to the next
                        ' shuffled file; Exit For is reached only after a completed fade.
                        Continue For
                    End Try

                    Exit For

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Decodes entities through StringHelper.HtmlDecode and then turns any &amp;apos; left in the
    ''' result into an apostrophe.
    ''' </summary>
    Private Function DecodeXmlApostrophes(a As String) As String
        Return Replace(StringHelper.HtmlDecode(a), "&apos;", "'")
    End Function

    ''' <summary>
    ''' Apostrophes always come out as &amp;apos;: an &amp;#39; produced by HtmlEncode is rewritten,
    ''' and any raw apostrophe left is replaced too, so Bob's becomes Bob&amp;apos;s either way.
    ''' </summary>
    Private Function EncodeXmlApostrophes(a As String) As String
        Return Replace(Replace(StringHelper.HtmlEncode(a), "&#39;", "&apos;"), "'", "&apos;")
    End Function

    ''' <summary>
    ''' The user32 ReleaseDC function under another name; it releases the screen DC taken with
    ''' GetDC(IntPtr.Zero) once the compatible memory DC has been created.
    ''' </summary>
    Private Declare Function ReleaseScreenDC Lib "user32" Alias "ReleaseDC" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer

End Class
