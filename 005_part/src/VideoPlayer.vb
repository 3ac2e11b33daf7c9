' Plays a file or URL through a Media Foundation MediaEngine and exposes each decoded video frame
' as a Direct3D 9 surface. The engine writes frames into a DXGI surface opened from a shared
' Direct3D 9 texture, and CopyFrameTo reads that texture back through StretchRectangle into the
' caller's FrameRenderer target. Open must run before TryPlay: it rebuilds the engine, probes the
' source with a SourceReader to size the shared texture, then loads it. Engine callbacks arrive in
' OnMediaEngineEvent and update the ready, playing and restart flags under syncRoot, which
' TryPlay, Stop and Dispose2 also take.
Imports System.IO
Imports SharpDX.Direct3D9
Imports SharpDX.MediaFoundation

Public NotInheritable Class VideoPlayer

    ''' <summary>
    ''' Creates a new Media Foundation playback engine.
    ''' </summary>
    ''' <param name="direct2d">The shared PinballX device wrapper.</param>
    Public Sub New(ByVal direct2d As RenderContext)
        ' Both the wrapper and its baa member must exist; baa is copied into ayo below, and ayo is
        ' the device that later creates the shared texture and runs StretchRectangle.
        If direct2d Is Nothing Then
            Throw New ArgumentNullException("direct2d.Device")
        End If

        If direct2d.baa Is Nothing Then
            Throw New ArgumentNullException("direct3DDevice")
        End If

        Me.renderContext = direct2d

        ' Any failure of this assignment is reported as PlatformNotSupportedException, with the
        ' original exception kept as the inner exception.
        Try
            Me.renderContext.ayo = Me.renderContext.baa
        Catch ex As Exception
            Throw New PlatformNotSupportedException("This playback engine requires a Direct3D9Ex device because the video path uses a shared Direct3D9Ex/Direct3D11 texture.", ex)
        End Try

        Try
            ' Create the MediaEngine immediately.
            Me.CreateEngine()
        Catch
            ' Dispose2 releases whatever engine or texture was created and marks the instance
            ' disposed before the original exception is rethrown.
            Me.Dispose2()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Gets whether media is currently loaded and ready to present.
    ''' </summary>
    Public Function IsLoaded() As Boolean
        Return Me.loaded
    End Function

    ''' <summary>
    ''' Gets whether Media Foundation has reported the first video frame as ready.
    ''' </summary>
    Public Function IsFirstFrameReady() As Boolean
        Return Me.firstFrameReady
    End Function

    ''' <summary>
    ''' Gets whether Media Foundation reports that the media can be played.
    ''' </summary>
    Public Function CanPlay() As Boolean
        Return Me.readyToPlay
    End Function

    ''' <summary>
    ''' Gets whether playback is currently active.
    ''' </summary>
    Public Function IsPlaying() As Boolean
        Return Me.playing
    End Function

    ''' <summary>
    ''' Gets the current media duration in seconds.
    ''' </summary>
    Public Function Duration() As Double
        Return Me.durationSeconds
    End Function

    ''' <summary>
    ''' Gets the current playback position in seconds from the underlying MediaEngine.
    ''' </summary>
    Public Function Position() As Double
        ' Before an engine exists, or after Dispose2 has released it, the position reads as zero
        ' instead of throwing.
        If Me.mediaEngineEx Is Nothing Then Return 0.0R

        Return Me.mediaEngineEx.CurrentTime
    End Function

    ''' <summary>
    ''' Gets the presentation size reported by the media source.
    ''' </summary>
    Public Function VideoSize() As System.Drawing.Size
        Return New System.Drawing.Size(Me.videoWidth, Me.videoHeight)
    End Function

    ''' <summary>
    ''' Gets the display aspect ratio size adjusted for any non-square source pixels.
    ''' </summary>
    Public Function DisplaySize() As System.Drawing.Size
        ' Nothing for a Size structure gives Size.Empty, so callers see 0 by 0 until a frame size
        ' is known; otherwise each term is at least 1, for example 4 by 3 for a 720 by 480 source
        ' with 8:9 pixels.
        If Me.videoWidth <= 0 OrElse Me.videoHeight <= 0 Then
            Return Nothing
        End If

        Return New System.Drawing.Size(Math.Max(Me.aspectX, 1), Math.Max(Me.aspectY, 1))
    End Function

    ''' <summary>
    ''' Gets the presentation size reported by the media source.
    ''' </summary>
    Public Function RawVideoSize() As System.Drawing.Size
        Return Me.VideoSize()
    End Function

    ''' <summary>
    ''' Loads media into the playback engine and optionally enables audio.
    ''' </summary>
    Public Sub Open(ByVal source As String, Optional ByVal enableAudio As Boolean = True, Optional ByVal startSeconds As Double = 0.0R)
        ' Input is validated before the disposed check, so an empty source throws
        ' ArgumentException even on a disposed instance.
        If String.IsNullOrWhiteSpace(source) Then
            Throw New ArgumentException("A file path or HTTP/HTTPS URL is required.", NameOf(source))
        End If

        Dim url As String = VideoPlayer.NormalizeSource(source)
        Me.ThrowIfDisposed()
        Me.audioEnabled = enableAudio
        Me.sourceUrl = url
        ' Flags are cleared and the engine is rebuilt before probing, so values left by the
        ' previous source do not leak into the new one.
        Me.ResetState()
        Me.CreateEngine()
        Me.ReleaseSharedResources()
        ' The SourceReader probe reads the frame size synchronously, so the shared texture can
        ' exist before the engine has loaded metadata.
        Me.ProbeSource(url)

        Dim width As Integer = Me.videoWidth
        Dim height As Integer = Me.videoHeight
        If width > 0 AndAlso height > 0 Then
            Me.EnsureSharedTexture(width, height)
        End If

        ' AutoPlay stays off around Load, so playback begins only when TryPlay calls Play,
        ' directly or through playPending in the CanPlay handler.
        Me.mediaEngineEx.Muted = Not enableAudio
        Me.mediaEngineEx.Source = url
        Me.mediaEngineEx.AutoPlay = False
        Me.mediaEngineEx.Load()
        Me.mediaEngineEx.AutoPlay = False

        ' Zero or negative start positions leave the engine at the beginning; positive ones go
        ' through Seek's clamping.
        If startSeconds > 0.0R Then
            Me.Seek(startSeconds)
        End If

        ' Set as soon as Load returns, before CanPlay arrives; the CanPlay handler sets it again.
        Me.loaded = True
    End Sub

    ''' <summary>
    ''' Starts playback for the currently loaded media.
    ''' </summary>
    Public Function TryPlay() As Boolean
        Me.ThrowIfDisposed()
        If Me.mediaEngineEx Is Nothing Then Return False

        ' The Ended handler sets restartPending, so a TryPlay after the end rewinds to zero;
        ' resetting lastFrameTime lets TransferFrame push a frame even without a new stream tick.
        If Me.restartPending Then
            Me.mediaEngineEx.CurrentTime = 0.0R
            Me.restartPending = False
            Me.lastFrameTime = Long.MinValue
        End If

        ' Sharing the lock with the event handler means a request made before CanPlay is either
        ' played now or left in playPending for the handler, never lost.
        SyncLock Me.syncRoot
            If Me.readyToPlay Then
                Me.playPending = False
                Me.mediaEngineEx.Play()
                Me.playing = True
            Else
                Me.playPending = True
            End If
        End SyncLock

        ' False is returned while the frame size is unknown even though Play may already have been
        ' issued above; True means playback was requested and a size is known.
        If Me.dxgiSurface Is Nothing Then
            If Me.videoWidth <= 0 OrElse Me.videoHeight <= 0 Then Return False
            Me.EnsureSharedTexture(Me.videoWidth, Me.videoHeight)
        End If

        If Me.videoWidth <= 0 OrElse Me.videoHeight <= 0 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Pauses playback without changing the current position.
    ''' </summary>
    Public Sub Pause2()
        Me.ThrowIfDisposed()
        ' Clearing playPending stops a later CanPlay event from starting playback after this
        ' pause.
        Me.playPending = False

        If Not Me.mediaEngineEx Is Nothing Then
            Me.mediaEngineEx.Pause()
        End If

        Me.playing = False
    End Sub

    ''' <summary>
    ''' Seeks to the requested playback position in seconds.
    ''' </summary>
    Public Sub Seek(ByVal positionSeconds As Double)
        ' NaN and infinity are rejected; negatives clamp to zero, and a request past a known
        ' duration clamps to it, so 75 on a 60-second source seeks to 60; while the duration is
        ' still zero there is no upper clamp.
        If Double.IsNaN(positionSeconds) OrElse Double.IsInfinity(positionSeconds) Then
            Throw New ArgumentOutOfRangeException(NameOf(positionSeconds))
        End If

        If positionSeconds < 0F Then positionSeconds = 0.0R

        Me.ThrowIfDisposed()

        If Me.mediaEngineEx Is Nothing Then Return

        If Me.durationSeconds > 0.0R AndAlso positionSeconds > Me.durationSeconds Then
            positionSeconds = Me.durationSeconds
        End If

        Me.mediaEngineEx.CurrentTime = positionSeconds
        ' Clearing restartPending stops the next TryPlay from rewinding past this seek, and the
        ' lastFrameTime sentinel makes TransferFrame copy a frame at the new position.
        Me.restartPending = False
        Me.lastFrameTime = Long.MinValue
    End Sub

    ''' <summary>
    ''' Stops playback and resets the media position to the beginning.
    ''' </summary>
    Public Sub [Stop]()
        SyncLock Me.syncRoot
            Me.ThrowIfDisposed()
            Me.playPending = False

            If Not Me.mediaEngineEx Is Nothing Then
                Me.mediaEngineEx.Pause()
                Me.mediaEngineEx.CurrentTime = 0.0R
            End If

            Me.playing = False
            Me.restartPending = False
            Me.lastFrameTime = Long.MinValue
        End SyncLock

        ' Runs outside the lock, and pushes the frame at the start of the media.
        Me.TransferFrame()
    End Sub

    ''' <summary>
    ''' Renders the most recent video frame into the supplied Direct3D surface.
    ''' </summary>
    ''' <param name="target">The render target wrapper that will receive the frame.</param>
    ''' <returns>True if the frame was copied into the target; otherwise false.</returns>
    Public Function CopyFrameTo(ByRef target As FrameRenderer) As Boolean
        ' Nothing is copied unless media is loaded, playing and ready; these checks return before
        ' any resource is touched.
        If Not Me.IsLoaded() Then Return False
        If Not Me.IsPlaying() Then Return False
        If Not Me.CanPlay() Then Return False
        If target Is Nothing Then Return False
        If Me.renderContext Is Nothing Then Return False
        If Me.renderContext.ayo Is Nothing Then Return False

        ' The first two calls that reach this point return False; the third reads media info from
        ' the engine and continues, and later calls skip the block because the counter stays at 3.
        If Me.warmupFrames < 3 Then
            Me.warmupFrames += 1
            If Me.warmupFrames = 3 Then
                Me.ReadMediaInfo()
            Else
                Return False
            End If
        End If

        ' Widths under 8 are rejected, which also covers the zero size seen before metadata is
        ' known.
        If Me.RawVideoSize().Width < 8 Then Return False

        ' A size mismatch between the target surface and the video rebuilds the shared texture and
        ' replaces the caller's renderer with one built for the video size; because target is
        ' ByRef, the caller's variable receives the new renderer.
        If Not target.bfw().Description.Width = Me.RawVideoSize().Width Or Not target.bfw().Description.Height = Me.RawVideoSize().Height Then

            Me.ReleaseSharedResources()
            Me.EnsureSharedTexture(Me.RawVideoSize().Width, Me.RawVideoSize().Height)

            Dim state = New RenderState
            state.SetPrimaryIndex(Me.RawVideoSize().Width)
            state.SetSecondaryIndex(Me.RawVideoSize().Height)

            target.c()
            target = New FrameRenderer(state, Me.renderContext, False, True)
        Else
            ' A missing shared surface or one whose size no longer matches the video triggers the
            ' same rebuild.
            If Me.dxgiSurface Is Nothing OrElse (Not Me.dxgiSurface.Description.Width = Me.RawVideoSize().Width Or Not Me.dxgiSurface.Description.Height = Me.RawVideoSize().Height) Then
                Me.ReleaseSharedResources()
                Me.EnsureSharedTexture(Me.RawVideoSize().Width, Me.RawVideoSize().Height)

                Dim state = New RenderState
                state.SetPrimaryIndex(Me.RawVideoSize().Width)
                state.SetSecondaryIndex(Me.RawVideoSize().Height)

                target.c()
                target = New FrameRenderer(state, Me.renderContext, False, True)
            Else
                ' The shared surface is also compared with the primary and secondary indices read
                ' from target.u, and a mismatch rebuilds in the same way.
                If Not Me.dxgiSurface.Description.Width = target.u.GetPrimaryIndex() Or Not Me.dxgiSurface.Description.Height = target.u.GetSecondaryIndex() Then
                    Me.ReleaseSharedResources()
                    Me.EnsureSharedTexture(Me.RawVideoSize().Width, Me.RawVideoSize().Height)

                    Dim state = New RenderState
                    state.SetPrimaryIndex(Me.RawVideoSize().Width)
                    state.SetSecondaryIndex(Me.RawVideoSize().Height)

                    target.c()
                    target = New FrameRenderer(state, Me.renderContext, False, True)
                End If
            End If
        End If

        ' GetSurface transfers the latest engine frame first; the checks above keep source and
        ' destination the same size, so the unfiltered stretch is a plain copy.
        Me.renderContext.ayo.StretchRectangle(Me.GetSurface(), target.bfw(), TextureFilter.None)

        Return True
    End Function

    ''' <summary>
    ''' Gets the shared Direct3D surface that MediaEngine uses when transferring video frames.
    ''' </summary>
    Public Function GetSurface() As SharpDX.Direct3D9.Surface
        ' Each call transfers the newest frame before handing out the Direct3D 9 view of the
        ' shared texture.
        Me.ThrowIfDisposed()
        Me.TransferFrame()
        Return Me.sharedSurface
    End Function

    ''' <summary>
    ''' Transfers the latest MediaEngine frame into the shared texture.
    ''' </summary>
    Private Function TransferFrame() As Boolean
        ' Frames are only transferred when a video size was found; a missing texture is created on
        ' demand from that size.
        If Me.mediaEngineEx Is Nothing OrElse Not Me.hasVideoInfo Then Return False
        If Me.dxgiSurface Is Nothing Then
            If Me.videoWidth <= 0 OrElse Me.videoHeight <= 0 Then Return False
            Me.EnsureSharedTexture(Me.videoWidth, Me.videoHeight)
        End If
        If Me.dxgiSurface Is Nothing Then Return False

        ' The destination rectangle covers the full frame, matching the texture size from
        ' EnsureSharedTexture.
        Dim rectangle As SharpDX.Rectangle = New SharpDX.Rectangle(0, 0, Me.videoWidth, Me.videoHeight)
        Dim frameTime As Long = 0

        ' OnVideoStreamTick reports True when a new frame is due and returns its presentation
        ' time.
        If Me.mediaEngineEx.OnVideoStreamTick(frameTime) Then
            Me.mediaEngineEx.TransferVideoFrame(Me.dxgiSurface, Nothing, rectangle, Nothing)

            ' Flushing submits the copy into the Direct3D 11 texture before the Direct3D 9 side
            ' reads the shared surface.
            Me.renderContext.ayp.ImmediateContext.Flush()

            Me.lastFrameTime = CLng(frameTime)
            Return True
        Else
            ' With no new tick, one frame is still copied after a reset, seek, stop or restart, so
            ' a paused or just-started video shows an image.
            If Me.readyToPlay AndAlso Me.lastFrameTime = Long.MinValue Then
                ' Probe the first frame after playback starts.
                Me.mediaEngineEx.TransferVideoFrame(Me.dxgiSurface, Nothing, rectangle, Nothing)
                Me.renderContext.ayp.ImmediateContext.Flush()

                ' Setting zero ends the fallback until the next reset puts Long.MinValue back.
                Me.lastFrameTime = 0
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Creates the configured Media Foundation engine.
    ''' </summary>
    Private Sub CreateEngine()
        ' Releasing first keeps at most one engine alive per instance.
        Me.ReleaseEngine()

        Dim attributes As MediaEngineAttributes = New MediaEngineAttributes(0)
        ' The DXGI manager lets the engine output to GPU textures; B8G8R8A8_UNorm has the same
        ' byte layout as the A8R8G8B8 Direct3D 9 texture it writes into.
        attributes.DxgiManager = Me.renderContext.ayq
        attributes.VideoOutputFormat = CInt(SharpDX.DXGI.Format.B8G8R8A8_UNorm)
        Using mediaEngineClassFactory As MediaEngineClassFactory = New MediaEngineClassFactory()
            ' WaitForStableState pairs with the NotifyStableState case in OnMediaEngineEvent; the
            ' factory is disposed once the engine exists.
            Me.mediaEngine = New MediaEngine(mediaEngineClassFactory, attributes, MediaEngineCreateFlags.WaitForStableState, AddressOf Me.OnMediaEngineEvent)
        End Using
        ' All later calls go through the extended interface; the base reference is kept only so it
        ' can be disposed.
        Me.mediaEngineEx = Me.mediaEngine.QueryInterface(Of MediaEngineEx)()

        Me.mediaEngineEx.AutoPlay = False
        Me.mediaEngineEx.Muted = Not Me.audioEnabled
    End Sub

    ''' <summary>
    ''' Loads metadata needed to preview the sampled video frames before playback starts.
    ''' </summary>
    Private Sub ProbeSource(ByVal url As String)
        ' Starts from a zero size and 1:1 ratios so any failed read below leaves defaults.
        Me.frameRate = 0.0R
        Me.videoWidth = 0
        Me.videoHeight = 0
        Me.nativeWidth = 0
        Me.nativeHeight = 0
        Me.aspectX = 1
        Me.aspectY = 1
        Me.pixelAspectX = 1
        Me.pixelAspectY = 1
        Me.hasVideoInfo = False

        ' Failures are swallowed at both levels; Open still continues with a zero size, and
        ' ReadMediaInfo can fill it in once the engine loads metadata.
        Try
            Using sourceReader As SourceReader = New SourceReader(url, Nothing)
                Try
                    Using mediaType As MediaType = sourceReader.GetCurrentMediaType(SourceReaderIndex.FirstVideoStream)
                        Dim num1 As UInteger = 0
                        Dim num2 As UInteger = 0
                        If VideoPlayer.GetRatio(mediaType, MediaTypeAttributeKeys.FrameSize, num1, num2) Then
                            Me.videoWidth = CInt(num1)
                            Me.videoHeight = CInt(num2)
                            Me.nativeWidth = Me.videoWidth
                            Me.nativeHeight = Me.videoHeight
                            Me.hasVideoInfo = Me.videoWidth > 0 AndAlso Me.videoHeight > 0
                            ' For example 30000 over 1001 gives about 29.97; zero terms leave the
                            ' rate at 0.
                            If VideoPlayer.GetRatio(mediaType, MediaTypeAttributeKeys.FrameRate, num1, num2) AndAlso num1 > 0 AndAlso num2 > 0 Then Me.frameRate = CDbl(num1) / CDbl(num2)
                            If VideoPlayer.GetRatio(mediaType, MediaTypeAttributeKeys.PixelAspectRatio, num1, num2) AndAlso num1 > 0 AndAlso num2 > 0 Then
                                Me.pixelAspectX = CInt(num1)
                                Me.pixelAspectY = CInt(num2)
                            End If
                        End If
                    End Using
                Catch
                    Me.hasVideoInfo = False
                End Try
            End Using
        Catch

        End Try

        ' With no valid size the display aspect stays at the 1:1 set above.
        If Not Me.hasVideoInfo OrElse Me.videoWidth <= 0 OrElse Me.videoHeight <= 0 Then Return
        Me.ComputeDisplayAspect()
    End Sub

    ''' <summary>
    ''' Media Foundation packs a ratio into one 64-bit attribute; any read failure, including a
    ''' missing attribute, returns False with both outputs zero.
    ''' </summary>
    Private Shared Function GetRatio(ByVal mediaType As MediaType, ByVal key As MediaAttributeKey, ByRef numerator As UInteger, ByRef denominator As UInteger) As Boolean
        numerator = 0
        denominator = 0
        If mediaType Is Nothing Then Return False

        Try
            ' The byte round trip reinterprets the signed value as unsigned without overflow
            ' checks; a 1920 by 1080 frame size unpacks to 1920 from the high 32 bits and 1080
            ' from the low 32 bits.
            Dim packed As ULong = BitConverter.ToUInt64(BitConverter.GetBytes(CLng(mediaType.[Get](key.Guid))), 0)
            numerator = CUInt(packed >> 32 And CULng(UInteger.MaxValue))
            denominator = CUInt(packed And CULng(UInteger.MaxValue))
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates the shared video texture and DirectX11 surface used by the MediaEngine transfer path.
    ''' </summary>
    Private Sub EnsureSharedTexture(ByVal width As Integer, ByVal height As Integer)
        ' Non-positive sizes are ignored, leaving existing resources untouched.
        If width <= 0 OrElse height <= 0 Then
            Return
        End If

        ' An existing texture of the requested size is reused.
        If Not Me.sharedTexture Is Nothing Then
            Dim surfaceDescription As SurfaceDescription = Me.sharedTexture.GetLevelDescription(0)
            If surfaceDescription.Width = width AndAlso surfaceDescription.Height = height Then
                Return
            End If
        End If

        ' Old views are dropped before new ones are made, so no stale handle survives a resize.
        Me.ReleaseSharedResources()
        Dim pSharedHandle As IntPtr = IntPtr.Zero
        ' The Direct3D 9 texture is created as a shareable render target, and the call fills
        ' pSharedHandle with its share handle.
        Me.sharedTexture = New Texture(Me.renderContext.ayo, width, height, 1, Usage.RenderTarget, Format.A8R8G8B8, Pool.[Default], pSharedHandle)
        Me.sharedSurface = Me.sharedTexture.GetSurfaceLevel(0)
        Me.sharedHandle = pSharedHandle
        ' Opening the handle on the Direct3D 11 side gives the DXGI surface that
        ' TransferVideoFrame writes into; sharedSurface reads the same texture for
        ' StretchRectangle.
        Me.d3d11Texture = Me.renderContext.ayp.OpenSharedResource(Of SharpDX.Direct3D11.Texture2D)(pSharedHandle)
        Me.dxgiSurface = Me.d3d11Texture.QueryInterface(Of SharpDX.DXGI.Surface)()
    End Sub

    ''' <summary>
    ''' Captures presentation metadata once Media Foundation reports that it is ready.
    ''' </summary>
    Private Sub ReadMediaInfo()
        If Me.mediaEngineEx Is Nothing Then Return

        Try
            ' NaN, infinite or negative durations become zero, and so does any exception.
            Me.durationSeconds = VideoPlayer.NormalizeDuration(Me.mediaEngineEx.Duration)
        Catch
            Me.durationSeconds = 0.0R
        End Try

        Try
            Dim width As Integer = 0
            Dim height As Integer = 0
            ' The engine's native size replaces the probed size when it is positive.
            Me.mediaEngineEx.GetNativeVideoSize(width, height)
            If width > 0 AndAlso height > 0 Then
                Me.nativeWidth = width
                Me.nativeHeight = height
                Me.videoWidth = width
                Me.videoHeight = height
                Me.hasVideoInfo = True
            End If
        Catch
            ' Keep the sampled size if native size is not available yet.
        End Try

        Try
            Dim num1 As Integer = 0
            Dim num2 As Integer = 0
            ' Engine-reported ratios win; otherwise the ratio is computed from frame size and
            ' pixel aspect.
            Me.mediaEngineEx.GetVideoAspectRatio(num1, num2)
            If num1 > 0 AndAlso num2 > 0 Then
                Me.aspectX = num1
                Me.aspectY = num2
            Else
                Me.ComputeDisplayAspect()
            End If
        Catch
            Me.ComputeDisplayAspect()
        End Try
    End Sub

    ''' <summary>
    ''' Calculates the normalized display aspect ratio reported by the source reader metadata.
    ''' </summary>
    Private Sub ComputeDisplayAspect()
        ' Without a frame size the display aspect falls back to 1:1.
        If Me.videoWidth <= 0 OrElse Me.videoHeight <= 0 Then
            Me.aspectX = 1
            Me.aspectY = 1
            Return
        End If

        ' Pixel aspect terms below 1 count as 1; for 720 by 480 with 8:9 pixels this gives 5760
        ' and 4320.
        Dim num1 As Long = CLng(Me.videoWidth) * CLng(Math.Max(Me.pixelAspectX, 1))
        Dim num2 As Long = CLng(Me.videoHeight) * CLng(Math.Max(Me.pixelAspectY, 1))
        If num1 <= 0 OrElse num2 <= 0 Then
            Me.aspectX = Me.videoWidth
            Me.aspectY = Me.videoHeight
            Return
        End If

        ' Dividing by the divisor, 1440 in the example, reduces the ratio to 4 by 3.
        Dim num3 As Long = VideoPlayer.GreatestCommonDivisor(Math.Abs(num1), Math.Abs(num2))
        If num3 <= 0 Then num3 = 1
        Me.aspectX = CInt(Math.Max(1L, num1 \ num3))
        Me.aspectY = CInt(Math.Max(1L, num2 \ num3))
    End Sub

    ''' <summary>
    ''' Normalizes Media Foundation duration values so the playback engine always exposes a stable, non-negative length.
    ''' </summary>
    Private Shared Function NormalizeDuration(ByVal value As Double) As Double
        ' NaN, infinity and negative values all map to zero.
        If Double.IsNaN(value) OrElse Double.IsInfinity(value) Then Return 0F
        If value < 0F Then Return 0F
        Return value
    End Function

    ''' <summary>
    ''' Normalizes user-specified media sources into a URI string accepted by the MediaEngine.
    ''' </summary>
    Private Shared Function NormalizeSource(ByVal source As String) As String
        ' Absolute URIs, including rooted Windows paths that Uri treats as file URIs, are returned
        ' as AbsoluteUri; anything else is resolved against the current directory and converted to
        ' a file URI.
        Dim trimmed As String = source.Trim()
        Dim uri As Uri = Nothing
        If Uri.TryCreate(trimmed, UriKind.Absolute, uri) Then
            If uri.IsFile Then
                Return uri.AbsoluteUri
            End If

            Return uri.AbsoluteUri
        End If

        Return New Uri(Path.GetFullPath(trimmed)).AbsoluteUri
    End Function

    ''' <summary>
    ''' Euclid's algorithm: for 5760 and 4320 the remainders run 1440 then 0, returning 1440.
    ''' </summary>
    Private Shared Function GreatestCommonDivisor(ByVal a As Long, ByVal b As Long) As Long
        Do While b <> 0
            Dim remainder As Long = a Mod b
            a = b
            b = remainder
        Loop
        Return Math.Abs(a)
    End Function

    ''' <summary>
    ''' Clears the per-load playback state so a new media source starts from a known baseline.
    ''' </summary>
    Private Sub ResetState()
        Me.loaded = False
        Me.firstFrameReady = False
        Me.readyToPlay = False
        Me.playing = False
        Me.restartPending = False
        Me.playPending = False
        Me.hasVideoInfo = False
        Me.frameRate = 0.0R
        Me.videoWidth = 0
        Me.videoHeight = 0
        Me.nativeWidth = 0
        Me.nativeHeight = 0
        Me.aspectX = 1
        Me.aspectY = 1
        Me.pixelAspectX = 1
        Me.pixelAspectY = 1
        Me.durationSeconds = 0.0R
        Me.lastFrameTime = Long.MinValue
        Me.lastError = String.Empty
    End Sub

    ''' <summary>
    ''' Applies MediaEngine state changes and raises the corresponding .NET events.
    ''' </summary>
    Private Sub OnMediaEngineEvent(ByVal mediaEvent As MediaEngineEvent, ByVal param1 As Long, ByVal param2 As Integer)
        ' Outcomes are gathered under the lock and the events are raised after it is released, so
        ' handlers never run while syncRoot is held.
        Dim raiseReady As Boolean = False
        Dim raiseEnded As Boolean = False
        Dim errorText As String = Nothing

        SyncLock Me.syncRoot
            ' Events arriving after Dispose2 has set the flag are ignored.
            If Me.disposed Then Return

            Select Case mediaEvent
                Case MediaEngineEvent.NotifyStableState
                    ' param1 carries an event handle that must be signalled for the stable-state
                    ' request from CreateEngine.
                    If param1 <> 0 Then
                        SetEvent(New IntPtr(param1))
                    End If
                Case MediaEngineEvent.FirstFrameReady
                    Me.firstFrameReady = True
                Case MediaEngineEvent.LoadedMetadata
                    ' Don't clear the canplay flag here.
                    Me.restartPending = False
                    Me.lastError = String.Empty
                    ' Metadata refreshes duration, native size and aspect as soon as the engine
                    ' has them.
                    Me.ReadMediaInfo()
                    Me.metadataLoaded = True
                Case MediaEngineEvent.CanPlay
                    Me.restartPending = False
                    Me.loaded = True
                    raiseReady = True
                    ' A play requested by TryPlay before the engine was ready is started here.
                    If Me.playPending Then
                        Me.playPending = False
                        Me.mediaEngineEx.Play()
                    End If
                    Me.readyToPlay = True
                Case MediaEngineEvent.Play
                    Me.playing = True
                Case MediaEngineEvent.Pause
                    Me.playing = False
                ' Abort and Error both stop playback, clear readiness and raise PlaybackError with
                ' the stored message.
                Case MediaEngineEvent.Abort, MediaEngineEvent.[Error]
                    Me.playing = False
                    Me.readyToPlay = False
                    Me.lastError = "Media Foundation reported a playback error while opening or decoding the source."
                    errorText = Me.lastError
                Case MediaEngineEvent.Ended
                    ' The next TryPlay will rewind to zero before playing.
                    Me.restartPending = True
                    raiseEnded = True

            End Select
        End SyncLock

        If raiseReady Then
            RaiseEvent RenderCurrent(Me, EventArgs.Empty)
        End If

        If raiseEnded Then
            RaiseEvent PlaybackEnded(Me, EventArgs.Empty)
        End If

        If Not String.IsNullOrEmpty(errorText) Then
            RaiseEvent PlaybackError(Me, errorText)
        End If
    End Sub

    ''' <summary>
    ''' Signals the event handle passed with NotifyStableState.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="SetEvent", SetLastError:=True)>
    Private Shared Function SetEvent(ByVal handle As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Releases Media Foundation engine objects while keeping shared video resources ready for reuse.
    ''' </summary>
    Private Sub ReleaseEngine()
        ' Shutdown runs before Dispose; every step swallows its own exception so a failing release
        ' does not stop the rest.
        If Not Me.mediaEngineEx Is Nothing Then
            Try
                Me.mediaEngineEx.Shutdown()
            Catch
            End Try
        End If

        If Not Me.mediaEngineEx Is Nothing Then
            Try
                Me.mediaEngineEx.Dispose()
            Catch
            End Try

            Try
                Me.mediaEngineEx = Nothing
            Catch

            End Try
        End If

        If Not Me.mediaEngine Is Nothing Then
            Try
                Me.mediaEngine.Dispose()
            Catch
            End Try

            Try
                Me.mediaEngine = Nothing
            Catch

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Releases the shared Direct3D texture and DirectX11 presentation resources.
    ''' </summary>
    Private Sub ReleaseSharedResources()
        ' Resources are released in reverse of creation order: DXGI surface, Direct3D 11 texture,
        ' Direct3D 9 surface, then the texture itself.
        If Not Me.dxgiSurface Is Nothing Then
            Try
                Me.dxgiSurface.Dispose()
            Catch
            End Try

            Try
                Me.dxgiSurface = Nothing
            Catch

            End Try
        End If

        If Not Me.d3d11Texture Is Nothing Then
            Try
                Me.d3d11Texture.Dispose()
            Catch
            End Try

            Try
                Me.d3d11Texture = Nothing
            Catch

            End Try
        End If

        If Not Me.sharedSurface Is Nothing Then
            Try
                Me.sharedSurface.Dispose()
            Catch
            End Try

            Try
                Me.sharedSurface = Nothing
            Catch

            End Try
        End If

        If Not Me.sharedTexture Is Nothing Then
            Try
                Me.sharedTexture.Dispose()
            Catch
            End Try

            Try
                Me.sharedTexture = Nothing
            Catch

            End Try
        End If

        ' The share handle is cleared together with the texture it belongs to.
        Me.sharedHandle = IntPtr.Zero
    End Sub

    ''' <summary>
    ''' Throws if the engine instance has already been disposed.
    ''' </summary>
    Private Sub ThrowIfDisposed()
        ' Every public method except the simple getters, Position, CopyFrameTo and Dispose2 calls
        ' this first.
        If Me.disposed Then Throw New ObjectDisposedException(Me.GetType().FullName)
    End Sub

    ''' <summary>
    ''' Releases the MediaEngine and the shared Direct3D resources.
    ''' </summary>
    Public Sub Dispose2()
        If Me.disposed Then Return

        ' The flag is set under the lock so an engine callback in progress finishes first and
        ' later callbacks return immediately.
        SyncLock Me.syncRoot
            Me.disposed = True
        End SyncLock
        Me.loaded = False
        Me.readyToPlay = False
        Me.playing = False
        Me.playPending = False
        Me.ReleaseEngine()
        Me.ReleaseSharedResources()

        Try
            GC.SuppressFinalize(Me)
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Guards the playback flags shared by the public methods and OnMediaEngineEvent.
    ''' </summary>
    Private ReadOnly syncRoot As New Object
    Private mediaEngine As MediaEngine = Nothing
    Private mediaEngineEx As MediaEngineEx = Nothing
    Private sharedTexture As Texture = Nothing
    Private sharedSurface As SharpDX.Direct3D9.Surface = Nothing
    Private d3d11Texture As SharpDX.Direct3D11.Texture2D = Nothing
    Private dxgiSurface As SharpDX.DXGI.Surface = Nothing
    Private sharedHandle As IntPtr = IntPtr.Zero
    Private renderContext As RenderContext
    Private sourceUrl As String = String.Empty
    Private audioEnabled As Boolean = True
    Private loaded As Boolean
    Private metadataLoaded As Boolean
    Private readyToPlay As Boolean
    Private playing As Boolean
    Private restartPending As Boolean
    ''' <summary>
    ''' Set when TryPlay runs before CanPlay; the CanPlay handler then starts playback.
    ''' </summary>
    Private playPending As Boolean
    Private firstFrameReady As Boolean
    Private hasVideoInfo As Boolean
    Private frameRate As Double
    Private videoWidth As Integer
    Private videoHeight As Integer
    Private nativeWidth As Integer
    Private nativeHeight As Integer
    Private aspectX As Integer = 1
    Private aspectY As Integer = 1
    Private pixelAspectX As Integer = 1
    Private pixelAspectY As Integer = 1
    Private durationSeconds As Double
    ''' <summary>
    ''' Long.MinValue means no frame has been transferred since the last reset, seek, stop or
    ''' restart.
    ''' </summary>
    Private lastFrameTime As Long = Long.MinValue
    Private lastError As String = String.Empty
    Private disposed As Boolean
    ''' <summary>
    ''' Counts CopyFrameTo calls until 3; ResetState does not reset it.
    ''' </summary>
    Private warmupFrames As Integer = 0
    Private Event RenderCurrent As ReadyHandler
    Private Event PlaybackEnded As EndedHandler
    Private Event PlaybackError As ErrorHandler
    Public Delegate Sub ReadyHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub EndedHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ErrorHandler(ByVal sender As Object, ByVal message As String)
End Class
