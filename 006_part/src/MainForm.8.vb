' Chooses and shows loading media for the form, and fades an exit picture onto the form.
' ShowStartupMedia tries three sources in order and stops at the first one handed to
' AppContext.awz.axa.ShowMedia, reporting success through mediaShown. The first source is the file
' named by kh(lg).e, tried when aff is set; the next is a video from the Loading Videos folder;
' the last is a picture from Loading Images. Before each hand-off it runs the same reset of
' AudioEngine.Image, the MediaBox image, axa visibility and the afm, afl, afn and AppPaths.any
' flags. ShowExitImage fits a picture from Exit Images to the client area and draws it straight to
' the form in timed frames through GDI handles, which is where the ReleaseDC import is used.
Partial Public Class MainForm
    Private Sub ShowStartupMedia(ByRef mediaShown As Boolean, ByVal flag As Boolean)
        ' Sizes are read from axa when that form is already visible, otherwise from this form.
        Dim target As Form = Me
        If AppContext.awz.axa.Visible Then
            target = AppContext.awz.axa
        End If
        Dim areaWidth As Integer = target.ClientSize.Width
        Dim areaHeight As Integer = target.ClientSize.Height
        If DisplaySettings.i And DisplaySettings.h <> 0 Then
            areaWidth = target.ClientSize.Width
            areaHeight = target.ClientSize.Height
        End If
        Try
            ' The per-entry file kh(lg).e is tried only when aff is True and the name is not
            ' empty. Any outcome that does not return falls through to the Loading Videos folder.
            ' An exception jumps to the log and then to Loading Images.
            If aff Then
                If kh(lg).e <> "" Then
                    Dim extension As String = TextHelper.ab(TextHelper.ag(IO.Path.GetExtension(kh(lg).e), ".", ""))
                    ' The extension, as returned by TextHelper.ab, picks the branch. An extension
                    ' not listed in either case goes straight on to the Loading Videos folder.
                    Select Case extension
                        Case "apng", "png", "jpg", "jpeg", "bmp"
                            ' Both branches run only when Media\Images\loading.gif exists under
                            ' AppPaths.amt. Without that file, the named file is ignored and the
                            ' folders below are used.
                            If IO.File.Exists(AppPaths.amt & "\Media\Images\loading.gif") Then
                                ' This reset is shared by every display path. It frees
                                ' AudioEngine.Image, frees the MediaBox image while axa is
                                ' visible, and makes axa visible. It then frees the MediaBox image
                                ' again, which covers the case where axa was hidden at the first
                                ' check.
                                If Not Me.AudioEngine.Image Is Nothing Then
                                    Me.AudioEngine.Image.Dispose()
                                    Me.AudioEngine.Image = Nothing
                                End If
                                If AppContext.awz.axa.Visible = True Then
                                    If Not AppContext.awz.axa.MediaBox.Image Is Nothing Then
                                        AppContext.awz.axa.MediaBox.Image.Dispose()
                                        AppContext.awz.axa.MediaBox.Image = Nothing
                                    End If
                                End If
                                If Not AppContext.awz.axa.Visible Then
                                    AppContext.awz.axa.Visible = True
                                End If
                                If Not AppContext.awz.axa.MediaBox.Image Is Nothing Then
                                    AppContext.awz.axa.MediaBox.Image.Dispose()
                                    AppContext.awz.axa.MediaBox.Image = Nothing
                                End If
                                mediaShown = True
                                AppPaths.any = True
                                afm = False
                                afl = False
                                afn = False
                                AppContext.awz.axa.Visible = True
                                AppContext.awz.axa.MediaBox.Visible = True
                                ' A 1×1 placeholder bitmap sits in MediaBox before ShowMedia gets
                                ' the original path. Still images in this branch always pass
                                ' False, unlike non-GIF pictures in the Loading Images path.
                                AppContext.awz.axa.MediaBox.Image = New Bitmap(1, 1)
                                gb()
                                AppContext.awz.axa.ShowMedia(kh(lg).e, False)
                                gb()
                                Return
                            End If
                        Case "avi", "mpg", "mpeg", "mp4", "m4v", "flv", "f4v"
                            If IO.File.Exists(AppPaths.amt & "\Media\Images\loading.gif") Then
                                ' newPlayer records whether afe had to be created here. Only a
                                ' freshly created player goes through the extra open-and-grab
                                ' block below.
                                Dim newPlayer As Boolean = False
                                If afe Is Nothing Then
                                    newPlayer = True
                                    afe = New NetVideoPlayer.CaptureVideoPlayer()
                                End If
                                ' This loop waits for axa.c to stop being alive, setting axa.f to
                                ' True and sleeping 6 ms on each turn. There is no timeout, so the
                                ' call blocks for as long as that thread runs.
                                If Not AppContext.awz.tc Is Nothing Then
                                    If Not AppContext.awz.axa.c Is Nothing Then
                                        Do Until Not AppContext.awz.axa.c.IsAlive
                                            AppContext.awz.axa.f = True
                                            Threading.Thread.Sleep(6)
                                        Loop
                                    End If
                                End If
                                If newPlayer Then
                                    ' A new player opens the file, grabs a sample, and needs both
                                    ' dimensions above 2 pixels and a successful PlayWait. It then
                                    ' copies one frame into a 24-bit bitmap, saves it as
                                    ' tmpvid.png in the temp folder, and stops.
                                    If afe.Open24bit(kh(lg).e, False, False) Then
                                        If afe.GrabSample() = 0 Then
                                            If afe.VideoWidth() > 2 And afe.VideoHeight() > 2 Then
                                                If afe.PlayWait() Then
                                                    Dim previewFrame As Bitmap
                                                    ' Frames above 1920×1080×1.9 = 3,939,840 pixels are
                                                    ' grabbed at half size. For example, 3840×2160
                                                    ' (8,294,400) becomes 1920×1080, while 2560×1440
                                                    ' (3,686,400) stays full size. Convert.ToInt32
                                                    ' rounds half to even, so an odd width of 1081 gives
                                                    ' 540.
                                                    If afe.VideoWidth() * afe.VideoHeight() > (1920 * 1080) * 1.9 Then
                                                        previewFrame = New Bitmap(System.Convert.ToInt32(afe.VideoWidth() / 2), System.Convert.ToInt32(afe.VideoHeight() / 2), Drawing.Imaging.PixelFormat.Format24bppRgb)
                                                    Else
                                                        previewFrame = New Bitmap(afe.VideoWidth(), afe.VideoHeight(), Drawing.Imaging.PixelFormat.Format24bppRgb)
                                                    End If
                                                    Dim previewGraphics As Graphics = Graphics.FromImage(previewFrame)
                                                    Dim previewHdc As IntPtr = previewGraphics.GetHdc
                                                    ' GrabSampleToDC receives the bitmap's device
                                                    ' context as a 32-bit value. Both outcomes release
                                                    ' that HDC, dispose the Graphics and the bitmap, and
                                                    ' stop and clean up afe.
                                                    If afe.GrabSampleToDC(previewHdc.ToInt32(), previewFrame.Width, previewFrame.Height) Then
                                                        Try
                                                            previewGraphics.ReleaseHdc(previewHdc)
                                                        Catch
                                                        End Try
                                                        Try
                                                            previewGraphics.Dispose()
                                                        Catch
                                                        End Try
                                                        Try
                                                            previewGraphics = Nothing
                                                        Catch
                                                        End Try
                                                        Dim previewFile As String = ""
                                                        previewFrame.Save(IO.Path.GetTempPath & "\tmpvid.png", Drawing.Imaging.ImageFormat.Png)
                                                        previewFile = IO.Path.GetTempPath & "\tmpvid.png"
                                                        previewFrame.Dispose()
                                                        previewFrame = Nothing
                                                        ' Because afe is stopped and cleaned up here, the
                                                        ' pass loop below reopens the file from the start.
                                                        afe.StopWait()
                                                        afe.InternalCleanup()
                                                    Else
                                                        previewGraphics.ReleaseHdc(previewHdc)
                                                        previewGraphics.Dispose()
                                                        previewGraphics = Nothing
                                                        previewFrame.Dispose()
                                                        previewFrame = Nothing
                                                        afe.StopWait()
                                                        afe.InternalCleanup()
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                    gb()
                                End If
                                ' mo decides which passes run: False gives pass 1 then pass 2,
                                ' True gives only pass 2. Every exit from the loop leaves mo True,
                                ' so later calls skip pass 1.
                                Dim firstPass As Integer = 1
                                If mo Then firstPass = 2

                                ' Each pass reopens the file with afe. Pass 1 does the whole seek,
                                ' grab and reset but shows nothing. Pass 2 repeats the work and
                                ' hands the saved frame to ShowMedia.
                                For pass As Integer = firstPass To 2
                                    Try
                                        If afe.Open24bit(kh(lg).e, False, False) Then
                                            If afe.GrabSample() = 0 Then
                                                If afe.VideoWidth() > 2 And afe.VideoHeight() > 2 Then
                                                    If afe.PlayWait() Then
                                                        Dim duration As Long = afe.GetDuration

                                                        ' The duration is divided by 10,000,000 and compared
                                                        ' with 5.2. Longer clips seek to 50,900,000, which
                                                        ' is 5.09 on that scale; shorter ones seek to their
                                                        ' midpoint. For example, 40,000,000 gives 4.0 and a
                                                        ' seek to 20,000,000.
                                                        If (duration / 1000 / 1000 / 10) > 5.2 Then
                                                            afe.SeekWait(System.Convert.ToInt64((50.9 * 10 ^ 6)))
                                                        Else
                                                            afe.SeekWait(System.Convert.ToInt64(duration / 2))
                                                        End If
                                                        Dim seekFrame As Bitmap
                                                        ' The same half-size rule applies here as for the
                                                        ' preview grab above.
                                                        If afe.VideoWidth() * afe.VideoHeight() > (1920 * 1080) * 1.9 Then
                                                            seekFrame = New Bitmap(System.Convert.ToInt32(afe.VideoWidth() / 2), System.Convert.ToInt32(afe.VideoHeight() / 2), Drawing.Imaging.PixelFormat.Format24bppRgb)
                                                        Else
                                                            seekFrame = New Bitmap(afe.VideoWidth(), afe.VideoHeight(), Drawing.Imaging.PixelFormat.Format24bppRgb)
                                                        End If
                                                        Dim seekGraphics As Graphics = Graphics.FromImage(seekFrame)
                                                        Dim seekHdc As IntPtr = seekGraphics.GetHdc
                                                        If afe.GrabSampleToDC(seekHdc.ToInt32(), seekFrame.Width, seekFrame.Height) Then
                                                            Try
                                                                seekGraphics.ReleaseHdc(seekHdc)
                                                            Catch
                                                            End Try
                                                            Try
                                                                seekGraphics.Dispose()
                                                            Catch
                                                            End Try
                                                            Try
                                                                seekGraphics = Nothing
                                                            Catch
                                                            End Try
                                                            ' tempFile is filled only after Save succeeds, and
                                                            ' only that path reaches ShowMedia.
                                                            Dim tempFile As String = ""
                                                            Try
                                                                seekFrame.Save(IO.Path.GetTempPath & "\tmpvid.png", Drawing.Imaging.ImageFormat.Png)
                                                                tempFile = IO.Path.GetTempPath & "\tmpvid.png"
                                                                seekFrame.Dispose()
                                                                seekFrame = Nothing
                                                                ' The player is stopped before anything is shown, so
                                                                ' the displayed media is the still PNG taken at the
                                                                ' seek point, not the video itself.
                                                                afe.StopWait()
                                                                afe.InternalCleanup()
                                                                If Not Me.AudioEngine.Image Is Nothing Then
                                                                    Me.AudioEngine.Image.Dispose()
                                                                    Me.AudioEngine.Image = Nothing
                                                                End If
                                                                If AppContext.awz.axa.Visible = True Then
                                                                    If Not AppContext.awz.axa.MediaBox.Image Is Nothing Then
                                                                        AppContext.awz.axa.MediaBox.Image.Dispose()
                                                                        AppContext.awz.axa.MediaBox.Image = Nothing
                                                                    End If
                                                                End If
                                                                If Not AppContext.awz.axa.Visible Then
                                                                    AppContext.awz.axa.Visible = True
                                                                End If
                                                                If Not AppContext.awz.axa.MediaBox.Image Is Nothing Then
                                                                    AppContext.awz.axa.MediaBox.Image.Dispose()
                                                                    AppContext.awz.axa.MediaBox.Image = Nothing
                                                                End If
                                                                ' mediaShown becomes True here on both passes, so
                                                                ' after pass 1 it is already True even though only
                                                                ' the placeholder is showing.
                                                                mediaShown = True
                                                                AppPaths.any = True
                                                                afm = False
                                                                afl = False
                                                                afn = False
                                                                AppContext.awz.axa.Visible = True
                                                                AppContext.awz.axa.MediaBox.Visible = True
                                                                AppContext.awz.axa.MediaBox.Image = New Bitmap(1, 1)
                                                                mo = True
                                                                ' Pass 1 ends with MediaBox holding only the
                                                                ' placeholder, and the loop then goes on to pass 2.
                                                                If pass = 1 Then

                                                                Else
                                                                    gb()
                                                                    AppContext.awz.axa.ShowMedia(tempFile, False)
                                                                    gb()
                                                                    Return
                                                                End If
                                                            Catch
                                                                ' A failure while saving or resetting only stops and
                                                                ' cleans up afe, and this pass ends without showing
                                                                ' anything.
                                                                afe.StopWait()
                                                                afe.InternalCleanup()
                                                            End Try
                                                        Else
                                                            ' When the grab into the bitmap fails, everything is
                                                            ' released and the pass ends. After pass 2 this
                                                            ' leads on to the Loading Videos folder.
                                                            seekGraphics.ReleaseHdc(seekHdc)
                                                            seekGraphics.Dispose()
                                                            seekGraphics = Nothing
                                                            seekFrame.Dispose()
                                                            seekFrame = Nothing
                                                            afe.StopWait()
                                                            afe.InternalCleanup()
                                                        End If

                                                    End If
                                                End If
                                            End If
                                        End If
                                    Catch ex As Exception
                                        ' An exception in pass 1 is swallowed and pass 2 is tried.
                                        ' An exception in pass 2 is rethrown to the outer handler,
                                        ' which logs the message and skips the Loading Videos
                                        ' folder.
                                        mo = True
                                        If pass = 2 Then
                                            Throw ex
                                        End If
                                    End Try
                                Next

                                ' This line is reached when neither pass returned, and control
                                ' continues to the folders below.
                                mo = True
                            End If
                    End Select
                End If
            End If
            ' If the folder is missing, GetFiles throws; the outer handler logs it and the image
            ' fallback follows.
            Dim videoFiles As String() = IO.Directory.GetFiles(AppPaths.amt & "\Media\Loading Videos")
            ' The list goes through ShuffleFiles first. The first file whose extension is in the
            ' list below is shown, and no file is opened or tested before ShowMedia.
            videoFiles = ShuffleFiles(videoFiles)
            For Each videoFile As String In videoFiles
                Dim videoExtension As String = TextHelper.ab(TextHelper.ag(IO.Path.GetExtension(videoFile), ".", ""))
                Select Case videoExtension
                    ' This list accepts mkv and wmv, which the named-file branch above does not.
                    Case "avi", "mp4", "f4v", "flv", "mkv", "wmv", "mpeg", "mpg"
                        If Not Me.AudioEngine.Image Is Nothing Then
                            Me.AudioEngine.Image.Dispose()
                            Me.AudioEngine.Image = Nothing
                        End If
                        If AppContext.awz.axa.Visible = True Then
                            If Not AppContext.awz.axa.MediaBox.Image Is Nothing Then
                                AppContext.awz.axa.MediaBox.Image.Dispose()
                                AppContext.awz.axa.MediaBox.Image = Nothing
                            End If
                        End If
                        If Not AppContext.awz.axa.Visible Then
                            AppContext.awz.axa.Visible = True
                        End If
                        If Not AppContext.awz.axa.MediaBox.Image Is Nothing Then
                            AppContext.awz.axa.MediaBox.Image.Dispose()
                            AppContext.awz.axa.MediaBox.Image = Nothing
                        End If
                        mediaShown = True
                        AppPaths.any = True
                        afm = False
                        afl = False
                        afn = False
                        AppContext.awz.axa.Visible = True
                        AppContext.awz.axa.MediaBox.Visible = True
                        AppContext.awz.axa.MediaBox.Image = New Bitmap(1, 1)
                        gb()
                        AppContext.awz.axa.ShowMedia(videoFile, False)
                        gb()
                        Return
                End Select
            Next
        Catch ex As Exception
            WriteLog(ex.Message)
        End Try
        ' If Loading Images cannot be listed, the method ends with mediaShown unchanged. The same
        ' happens when no file in that folder has a supported extension.
        Dim imageFiles As String()
        Try
            imageFiles = IO.Directory.GetFiles(AppPaths.amt & "\Media\Loading Images", "*.gif")
            ' When TextHelper.ar returns a value below zero for the .gif list, every file in the
            ' folder is taken instead. The extension test in the loop still limits the choice to
            ' gif, bmp, jpg, jpeg and png.
            If TextHelper.ar(imageFiles) < 0 Then
                imageFiles = IO.Directory.GetFiles(AppPaths.amt & "\Media\Loading Images")
            End If
            imageFiles = ShuffleFiles(imageFiles)
        Catch
            Return
        End Try
        For Each imageFile As String In imageFiles
            Dim imageExtension As String = TextHelper.ab(TextHelper.ag(IO.Path.GetExtension(imageFile), ".", ""))
            If imageExtension <> "gif" AndAlso imageExtension <> "bmp" AndAlso imageExtension <> "jpg" AndAlso imageExtension <> "jpeg" AndAlso imageExtension <> "png" Then Continue For
            If Not Me.AudioEngine.Image Is Nothing Then
                Me.AudioEngine.Image.Dispose()
                Me.AudioEngine.Image = Nothing
            End If
            If AppContext.awz.axa.Visible = True Then
                If Not AppContext.awz.axa.MediaBox.Image Is Nothing Then
                    AppContext.awz.axa.MediaBox.Image.Dispose()
                    AppContext.awz.axa.MediaBox.Image = Nothing
                End If
            End If
            If Not AppContext.awz.axa.Visible Then
                AppContext.awz.axa.Visible = True
            End If
            If Not AppContext.awz.axa.MediaBox.Image Is Nothing Then
                AppContext.awz.axa.MediaBox.Image.Dispose()
                AppContext.awz.axa.MediaBox.Image = Nothing
            End If
            mediaShown = True
            AppPaths.any = True
            afm = False
            afl = False
            afn = False
            AppContext.awz.axa.Visible = True
            AppContext.awz.axa.MediaBox.Visible = True
            AppContext.awz.axa.MediaBox.Image = New Bitmap(1, 1)
            gb()
            ' GIF files get False as the second ShowMedia argument, and every other picture gets
            ' True.
            If TextHelper.ab(TextHelper.ag(IO.Path.GetExtension(imageFile), ".", "")) = "gif" Then
                AppContext.awz.axa.ShowMedia(imageFile, False)
            Else
                AppContext.awz.axa.ShowMedia(imageFile, True)
            End If
            gb()
            Return

        Next

    End Sub
    ''' <summary>
    ''' Does nothing when Exit Images cannot be listed. Otherwise the first picture that loads and
    ''' draws without an exception is faded in and the method returns; a picture that throws is
    ''' skipped for the next one.
    ''' </summary>
    Private Sub ShowExitImage()
        Dim areaWidth As Integer = Me.ClientSize.Width
        Dim areaHeight As Integer = Me.ClientSize.Height
        If DisplaySettings.i And DisplaySettings.h <> 0 Then
            areaWidth = Me.ClientSize.Width
            areaHeight = Me.ClientSize.Height
        End If
        Dim files As String()
        Try
            files = IO.Directory.GetFiles(AppPaths.amt & "\Media\Exit Images")
            files = ShuffleFiles(files)
        Catch
            Return
        End Try
        For Each file As String In files
            Dim extension As String = TextHelper.ab(TextHelper.ag(IO.Path.GetExtension(file), ".", ""))
            If extension <> "bmp" AndAlso extension <> "gif" AndAlso extension <> "jpg" AndAlso extension <> "jpeg" AndAlso extension <> "png" Then Continue For
            Try
                ' The form's own background image is freed and the form repainted before the
                ' direct drawing below.
                If Not Me.BackgroundImage Is Nothing Then
                    Me.BackgroundImage.Dispose()
                    Me.BackgroundImage = Nothing
                    Me.Invalidate()
                End If
                Dim picture As New Bitmap(file)
                ' The top-left pixel of the unrotated picture becomes ajf, the colour that fills
                ' the area around the fitted image.
                ajf = picture.GetPixel(0, 0)
                ' Rotation happens before fitting, so a setting of 90 or 270 swaps the width and
                ' height used in the ratio.
                If DisplaySettings.h = 90 Then
                    '//' Rotate image file
                    picture.RotateFlip(RotateFlipType.Rotate90FlipNone)
                ElseIf DisplaySettings.h = 270 Then
                    picture.RotateFlip(RotateFlipType.Rotate270FlipNone)
                End If
                '//Stretch to size
                Dim ratio As Double = Convert.ToDouble(areaWidth) / Convert.ToDouble(picture.Width)
                ' The picture is fitted inside the area keeping its aspect ratio. For example,
                ' with an area of 1920×1080 and a 1000×800 picture, the width ratio 1.92 makes the
                ' height 1536, which is too tall. The ratio becomes 1.35, so the picture is drawn
                ' at 1350×1080 with left 285 and top 0.
                If (picture.Height * ratio) > areaHeight Then ratio = Convert.ToDouble(areaHeight) / Convert.ToDouble(picture.Height)
                Dim drawWidth As Integer = Convert.ToInt32(picture.Width * ratio)
                Dim drawHeight As Integer = Convert.ToInt32(picture.Height * ratio)
                Dim drawLeft As Integer = Convert.ToInt32((areaWidth / 2) - (drawWidth / 2))
                Dim drawTop As Integer = Convert.ToInt32((areaHeight / 2) - (drawHeight / 2))
                Dim backdrop As New Bitmap(areaWidth, areaHeight) '//' The backdrop
                Dim backdropGraphics As Graphics = Graphics.FromImage(backdrop)
                backdropGraphics.Clear(ajf)
                backdropGraphics.DrawImage(picture, New Rectangle(drawLeft, drawTop, drawWidth, drawHeight)) '// draw the bg
                backdropGraphics.Dispose()

                Dim backdropCopy As New Bitmap(backdrop)
                Dim fadeFrame As New Bitmap(areaWidth, areaHeight) '//' The black backdrop
                Dim fadeGraphics As Graphics = Graphics.FromImage(fadeFrame)


                '//' Now fade..(And stop in time)
                Dim startTick As Integer = Environment.TickCount
                Dim frameCount As Integer = 0
                Dim alpha As Integer
                Dim screenGraphics As Graphics = Me.CreateGraphics
                Dim screenHdc As IntPtr = screenGraphics.GetHdc
                Dim elapsed As Integer = 0 '//' Sleep time

                ' Only ajb, obtained from the desktop DC through [as], is kept for the fade. The
                ' desktop DC itself is handed back through ReleaseDC with a zero window straight
                ' away.
                Dim desktopDc As IntPtr = ar(IntPtr.Zero)
                ajb = [as](desktopDc)
                ReleaseScreenDC(IntPtr.Zero, desktopDc)
                Dim frameStart As Integer = Environment.TickCount
                ' alpha takes 23 values: 244, 233 and so on down to 2. Each frame redraws the
                ' backdrop and lays a black rectangle of that alpha over it, so the picture
                ' brightens from nearly black.
                For alpha = 244 To 0 Step -11 ' 255 / 11 = 23.18..
                    frameStart = Environment.TickCount
                    fadeGraphics.DrawImageUnscaled(backdrop, 0, 0)
                    Using fadeBrush As New SolidBrush(Color.FromArgb(alpha, 0, 0, 0))
                        fadeGraphics.FillRectangle(fadeBrush, 0, 0, areaWidth, areaHeight)
                    End Using
                    ' Each frame makes a fresh handle from fadeFrame with GetHbitmap and passes it
                    ' to av with ajb. It then calls ax with the form's HDC, the area size and ajb.
                    ' Finally av gets the handle it returned back, and frameBitmap goes to aq.
                    Dim frameBitmap As IntPtr = fadeFrame.GetHbitmap()
                    Dim oldBitmap As IntPtr = av(ajb, frameBitmap)

                    ax(screenHdc, 0, 0, areaWidth, areaHeight, ajb, 0, 0, &HCC0020)

                    av(ajb, oldBitmap)
                    aq(frameBitmap)
                    ' A frame that took under 16 ms sleeps the remainder, so the 23 frames last
                    ' roughly 368 ms or more.
                    elapsed = Environment.TickCount - frameStart
                    If elapsed < 16 Then Threading.Thread.Sleep(16 - elapsed) '//' 60fps
                    gb()
                Next
                ' After the loop alpha is 2 − 11 = −9, so this block runs every time and draws the
                ' backdrop once more with no black overlay as the final frame.
                If alpha <> 0 Then '//' Left over delay
                    fadeGraphics.DrawImageUnscaled(backdrop, 0, 0)
                    Dim frameBitmap As IntPtr = fadeFrame.GetHbitmap()
                    Dim oldBitmap As IntPtr = av(ajb, frameBitmap)

                    ax(screenHdc, 0, 0, areaWidth, areaHeight, ajb, 0, 0, &HCC0020)

                    av(ajb, oldBitmap)
                    aq(frameBitmap)

                End If
                ' The form's HDC is released before its Graphics is disposed. The bitmaps and
                ' Graphics made for the fade are then freed.
                screenGraphics.ReleaseHdc(screenHdc)
                screenGraphics.Dispose()
                screenGraphics = Nothing
                fadeGraphics.Dispose()
                fadeFrame.Dispose()
                backdrop.Dispose()
                backdropCopy.Dispose()
                picture.Dispose()

                Return
            Catch

            End Try
        Next
    End Sub
    ''' <summary>
    ''' Passes value through TextHelper.u, then through TextHelper.ag with the &amp;apos; entity and
    ''' a plain apostrophe.
    ''' </summary>
    Private Function UnescapeApostrophes(ByVal value As String) As String
        Return TextHelper.ag(TextHelper.u(value), "&apos;", "'")
    End Function

    ''' <summary>
    ''' Passes value through TextHelper.t, then through TextHelper.ag with the &amp;#39; and
    ''' &amp;apos; entities, then again with a plain apostrophe and &amp;apos;, in that order.
    ''' </summary>
    Private Function EscapeApostrophes(ByVal value As String) As String
        Return TextHelper.ag(TextHelper.ag(TextHelper.t(value), "&#39;", "&apos;"), "'", "&apos;")
    End Function

    ''' <summary>
    ''' This is the user32 ReleaseDC function under another name. Here it receives IntPtr.Zero as
    ''' the window and the handle returned by ar.
    ''' </summary>
    Private Declare Function ReleaseScreenDC Lib "user32" Alias "ReleaseDC" (ByVal hWnd As IntPtr, ByVal hDC As IntPtr) As Integer
End Class
