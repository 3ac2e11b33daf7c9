' Plays a local file or URL through the Media Foundation media engine and delivers each video
' frame into Direct3D 9 memory that the caller can stretch onto its own surface. The engine writes
' into a DXGI surface taken from a Direct3D 11 texture, and that texture is opened from the shared
' handle of a Direct3D 9 render target, so one set of pixels is reachable from both APIs. Open
' must come first: it sizes the shared texture from a source reader, then loads the engine. Play2,
' Seek, Stop and CopyFrameTo then drive playback. Engine callbacks arrive through OnEngineEvent,
' update the state flags under _syncLock, and raise the public events only after the lock is
' released.
Imports System
Imports System.IO
Imports System.Runtime.InteropServices
Imports SharpDX.Direct3D9
Imports SharpDX.MediaFoundation
Imports SharpDX
Imports SharpDX.Direct3D11
Imports SharpDX.DXGI

''' <summary>Plays a media source into a shared Direct3D surface.</summary>
Public NotInheritable Class MediaPlayer

    ''' <summary>
    ''' MediaOpened is raised on the engine's CanPlay event, MediaEnded on Ended, and MediaFailed on
    ''' Abort or Error with a fixed message; all three are raised on the engine's callback thread.
    ''' </summary>
    Public Event MediaOpened As ReadyHandler
    Public Event MediaEnded As MetadataLoadedHandler
    Public Event MediaFailed As ErrorHandler

    ''' <summary>Sync lock for engine events and stopping.</summary>
    Private ReadOnly _syncLock As New Object()

    ''' <summary>The media engine.</summary>
    Private _engine As MediaEngine = Nothing

    ''' <summary>The extended media engine interface.</summary>
    Private _engineEx As MediaEngineEx = Nothing

    ''' <summary>Shared Direct3D 9 render target.</summary>
    Private _d3d9Texture As SharpDX.Direct3D9.Texture = Nothing

    ''' <summary>Shared Direct3D 9 surface.</summary>
    Private _d3d9Surface As SharpDX.Direct3D9.Surface = Nothing

    ''' <summary>Shared Direct3D 11 texture.</summary>
    Private _d3d11Texture As Texture2D = Nothing

    ''' <summary>Shared Direct3D 11 surface used by Media Foundation.</summary>
    Private _dxgiSurface As SharpDX.DXGI.Surface = Nothing

    ''' <summary>Shared texture handle.</summary>
    Private _sharedHandle As IntPtr = IntPtr.Zero

    ''' <summary>Device used for video work.</summary>
    Private _context As RenderContext

    ''' <summary>Source used for the current file.</summary>
    Private _source As String = String.Empty

    ''' <summary>Indicates if audio is played.</summary>
    Private _audioEnabled As Boolean = True
    ''' <summary>
    ''' These flags are written both by caller methods and by OnEngineEvent on the engine thread;
    ''' only some of the writes happen under _syncLock.
    ''' </summary>
    Private _isOpened As Boolean
    Private _metadataLoaded As Boolean
    Private _isReady As Boolean
    Private _isPlaying As Boolean
    ''' <summary>
    ''' Set when playback ends, so the next Play2 first moves the engine back to time zero.
    ''' </summary>
    Private _needsRewind As Boolean
    ''' <summary>
    ''' Set when Play2 is called before CanPlay; the CanPlay branch of OnEngineEvent then starts
    ''' playback. Pause2 and Stop clear it.
    ''' </summary>
    Private _playPending As Boolean
    Private _firstFrameReady As Boolean
    Private _hasVideoInfo As Boolean
    ''' <summary>
    ''' Filled from the source reader's frame-rate attribute as numerator divided by denominator.
    ''' </summary>
    Private _frameRate As Double
    Private _width As Integer
    Private _height As Integer
    Private _nativeWidth As Integer
    Private _nativeHeight As Integer
    ''' <summary>
    ''' Reduced display aspect ratio, not a pixel size; returned by DisplaySize and kept at least
    ''' 1:1.
    ''' </summary>
    Private _aspectX As Integer = 1
    Private _aspectY As Integer = 1
    Private _pixelAspectX As Integer = 1
    Private _pixelAspectY As Integer = 1
    Private _duration As Double
    ''' <summary>
    ''' Long.MinValue means no frame has been transferred since Open, Seek or Stop; TransferFrame
    ''' uses it to push one frame even when the engine reports no new tick.
    ''' </summary>
    Private _lastFrameTime As Long = Long.MinValue
    Private _errorMessage As String = String.Empty
    Private _disposed As Boolean
    Private _reserved1 As Integer = 0
    ''' <summary>
    ''' Counts early CopyFrameTo calls, up to 3. ResetState does not clear it, so the two-call delay
    ''' happens once per instance rather than once per Open.
    ''' </summary>
    Private _frameCallCount As Integer = 0
    Private _reserved2 As Integer = 0

    ''' <summary>
    ''' Signals the event handle the engine passes with NotifyStableState, which it waits on because
    ''' the engine is created with WaitForStableState.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="SetEvent", SetLastError:=True)>
    Private Shared Function SetEvent(ByVal hEvent As IntPtr) As Boolean
    End Function

    ''' <summary>Creates a new instance of the <see cref="MediaPlayer"/> class.</summary>
    ''' <param name="context">Select device.</param>
    Public Sub New(ByVal context As RenderContext)

        ' Both the context and its avn member must be present, because every texture and copy
        ' later goes through devices reached from the context.
        If context Is Nothing Then
            Throw New ArgumentNullException("direct2d.Device")
        End If
        If context.avn Is Nothing Then
            Throw New ArgumentNullException("direct3DDevice")
        End If
        Me._context = context
        Try
            ' Any exception from assigning avn to aub is rethrown as
            ' PlatformNotSupportedException, with the original exception kept as the inner
            ' exception.
            Me._context.aub = Me._context.avn
        Catch ex As Exception
            Throw New PlatformNotSupportedException("This playback engine requires a Direct3D9Ex device because the video path uses a shared Direct3D9Ex/Direct3D11 texture.", ex)
        End Try

        Try
            ' If engine creation fails, Dispose2 releases whatever was built and marks the
            ' instance disposed before the exception propagates.
            Me.CreateEngine()
        Catch
            Me.Dispose2()
            Throw
        End Try
    End Sub

    Public Function IsOpened() As Boolean
        Return Me._isOpened
    End Function

    Public Function IsFirstFrameReady() As Boolean
        Return Me._firstFrameReady
    End Function

    Public Function IsReadyToPlay() As Boolean
        Return Me._isReady
    End Function

    Public Function IsPlaying() As Boolean
        Return Me._isPlaying
    End Function

    Public Function Duration() As Double
        Return Me._duration
    End Function

    ''' <summary>
    ''' Reads the engine's live time in seconds; it is 0 until an engine exists.
    ''' </summary>
    Public Function Position() As Double
        If Me._engineEx Is Nothing Then
            Return 0.0
        End If
        Return Me._engineEx.CurrentTime
    End Function

    Public Function VideoSize() As System.Drawing.Size
        Return New System.Drawing.Size(Me._width, Me._height)
    End Function

    Public Function DisplaySize() As System.Drawing.Size
        ' Returns Empty until a frame size is known. Otherwise it returns the ratio: for example,
        ' 1920x1080 with square pixels gives 16x9.
        If Me._width <= 0 OrElse Me._height <= 0 Then
            Return System.Drawing.Size.Empty
        End If

        Return New System.Drawing.Size(Math.Max(Me._aspectX, 1), Math.Max(Me._aspectY, 1))
    End Function

    Public Function FrameSize() As System.Drawing.Size
        Return Me.VideoSize()
    End Function

    ''' <summary>
    ''' Rebuilds the engine for each source, sizes the shared texture where possible, and loads
    ''' without playing; playback starts only through Play2.
    ''' </summary>
    Public Sub Open(ByVal source As String, Optional ByVal enableAudio As Boolean = True, Optional ByVal startPosition As Double = 0.0)
        If String.IsNullOrWhiteSpace(source) Then
            Throw New ArgumentException("A file path or HTTP/HTTPS URL is required.", "source")
        End If

        ' The source is normalized before the disposed check. A relative path is resolved with
        ' Path.GetFullPath here, so a malformed path throws from that call.
        Dim normalized As String = MediaPlayer.NormalizeSource(source)
        Me.ThrowIfDisposed()
        Me._audioEnabled = enableAudio
        Me._source = normalized
        ' ResetState clears the flags before CreateEngine, which releases any previous engine, so
        ' no event from the old source can act on the new state.
        Me.ResetState()
        Me.CreateEngine()
        ' Textures from the previous source are dropped even when ReadSourceInfo cannot size new
        ' ones; TransferFrame and CopyFrameTo create them later once a size is known.
        Me.ReleaseTextures()
        ' The reader sizes the shared texture before Load, so the first transfer already has a
        ' target. _hasVideoInfo is set by ReadSourceInfo, and again when the engine reports the
        ' native size, so a source the reader fails on is shown once its metadata loads.
        Me.ReadSourceInfo(normalized)

        Dim width As Integer = Me._width
        Dim height As Integer = Me._height
        If width > 0 AndAlso height > 0 Then
            Me.EnsureSharedTexture(width, height)
        End If

        ' AutoPlay is set off both before and after Load so the engine never starts on its own.
        Me._engineEx.Muted = Not enableAudio
        Me._engineEx.Source = normalized
        Me._engineEx.AutoPlay = False
        Me._engineEx.Load()
        Me._engineEx.AutoPlay = False
        ' The duration is still 0 here because metadata has not loaded, so Seek clamps only
        ' negative values.
        If startPosition > 0.0 Then
            Me.Seek(startPosition)
        End If
        ' Set right after Load, before CanPlay, so IsOpened can be true while IsReadyToPlay is
        ' still false.
        Me._isOpened = True
    End Sub

    Public Function GetD3DSurface() As SharpDX.Direct3D9.Surface
        ' A new or first frame is pushed into the shared texture before the Direct3D 9 view is
        ' returned. The result is Nothing while no size is known.
        Me.ThrowIfDisposed()
        Me.TransferFrame()
        Return Me._d3d9Surface
    End Function

    Public Sub Pause2()
        Me.ThrowIfDisposed()
        ' Clearing the pending request stops a later CanPlay callback from starting playback after
        ' the caller has paused.
        Me._playPending = False
        If Me._engineEx IsNot Nothing Then
            Me._engineEx.Pause()
        End If
        Me._isPlaying = False
    End Sub

    Public Sub Seek(ByVal position As Double)
        ' Rejects NaN and infinity and clamps into range. For example, with a duration of 120, the
        ' value 150 becomes 120 and -5 becomes 0.
        If Double.IsNaN(position) OrElse Double.IsInfinity(position) Then
            Throw New ArgumentOutOfRangeException("positionSeconds")
        End If
        If position < 0.0 Then
            position = 0.0
        End If
        Me.ThrowIfDisposed()
        If Me._engineEx IsNot Nothing Then
            If Me._duration > 0.0 AndAlso position > Me._duration Then
                position = Me._duration
            End If
            Me._engineEx.CurrentTime = position
            ' Clearing the rewind flag keeps Play2 from jumping back to zero after an explicit
            ' seek. Resetting _lastFrameTime makes the next transfer show the frame at the new
            ' position.
            Me._needsRewind = False
            Me._lastFrameTime = Long.MinValue
        End If
    End Sub

    Public Sub [Stop]()
        ' The lock keeps a concurrent CanPlay from starting a pending play while Stop rewinds; the
        ' frame at zero is transferred after the lock is released.
        SyncLock Me._syncLock
            Me.ThrowIfDisposed()
            Me._playPending = False
            If Me._engineEx IsNot Nothing Then
                Me._engineEx.Pause()
                Me._engineEx.CurrentTime = 0.0
            End If
            Me._isPlaying = False
            Me._needsRewind = False
            Me._lastFrameTime = Long.MinValue
        End SyncLock
        Me.TransferFrame()
    End Sub

    ''' <summary>
    ''' Returns whether a drawable frame size and texture exist, not whether playback actually
    ''' started, which may be deferred until CanPlay.
    ''' </summary>
    Public Function Play2() As Boolean

        Me.ThrowIfDisposed()
        If Me._engineEx Is Nothing Then
            Return False
        End If

        ' After Ended, playing again restarts from the beginning instead of staying at the end
        ' position.
        If Me._needsRewind Then
            Me._engineEx.CurrentTime = 0.0
            Me._needsRewind = False
            Me._lastFrameTime = Long.MinValue
        End If

        ' Checking _isReady and setting _playPending under the same lock as OnEngineEvent means a
        ' CanPlay arriving in between either sees the pending flag or is seen as ready.
        SyncLock Me._syncLock
            If Me._isReady Then
                Me._playPending = False
                Me._engineEx.Play()
                Me._isPlaying = True
            Else
                Me._playPending = True
            End If
        End SyncLock

        If Me._dxgiSurface Is Nothing Then
            If Me._width <= 0 OrElse Me._height <= 0 Then
                Return False
            End If
            Me.EnsureSharedTexture(Me._width, Me._height)
        End If

        If Me._width <= 0 OrElse Me._height <= 0 Then
            Return False
        End If
        Return True

    End Function

    ''' <summary>
    ''' The surface is passed ByRef because it may be replaced by a new DisplaySurface sized to the
    ''' video. It returns False whenever the player is not opened, playing and ready.
    ''' </summary>
    Public Function CopyFrameTo(ByRef surface As DisplaySurface) As Boolean

        If Not Me.IsOpened() Then
            Return False
        End If
        If Not Me.IsPlaying() Then
            Return False
        End If
        If Not Me.IsReadyToPlay() Then
            Return False
        End If
        If surface Is Nothing Then
            Return False
        End If
        If Me._context Is Nothing Then
            Return False
        End If
        If Me._context.aub Is Nothing Then
            Return False
        End If

        ' The first two calls return False. The third refreshes metadata so the engine's native
        ' size is used, then falls through to the copy; later calls skip this block.
        If Me._frameCallCount < 3 Then
            Me._frameCallCount += 1
            If Me._frameCallCount = 3 Then
                Me.UpdateMetadata()
            Else
                Return False
            End If
        End If

        ' Frames narrower than 8 pixels, including the unknown size 0, are skipped.
        If Me.FrameSize().Width < 8 Then
            Return False
        End If

        ' Each of the three branches recreates both the shared texture and the caller's surface at
        ' the frame size. They fire when the caller's surface differs from the frame, when the
        ' shared surface is missing or differs from the frame, or when the shared surface differs
        ' from the surface's u offsets. The old surface gets c() before it is replaced.
        If surface.bas().Description.Width <> Me.FrameSize().Width Or surface.bas().Description.Height <> Me.FrameSize().Height Then
            Me.ReleaseTextures()
            Me.EnsureSharedTexture(Me.FrameSize().Width, Me.FrameSize().Height)
            Dim options As New RenderOptions()
            options.SetOffsetX(Me.FrameSize().Width)
            options.SetOffsetY(Me.FrameSize().Height)
            surface.c()
            surface = New DisplaySurface(options, Me._context, False, True)
        ElseIf Me._dxgiSurface Is Nothing OrElse (Me._dxgiSurface.Description.Width <> Me.FrameSize().Width Or Me._dxgiSurface.Description.Height <> Me.FrameSize().Height) Then
            Me.ReleaseTextures()
            Me.EnsureSharedTexture(Me.FrameSize().Width, Me.FrameSize().Height)
            Dim options As New RenderOptions()
            options.SetOffsetX(Me.FrameSize().Width)
            options.SetOffsetY(Me.FrameSize().Height)
            surface.c()
            surface = New DisplaySurface(options, Me._context, False, True)
        ElseIf Me._dxgiSurface.Description.Width <> surface.u.GetOffsetX() Or Me._dxgiSurface.Description.Height <> surface.u.GetOffsetY() Then
            Me.ReleaseTextures()
            Me.EnsureSharedTexture(Me.FrameSize().Width, Me.FrameSize().Height)
            Dim options As New RenderOptions()
            options.SetOffsetX(Me.FrameSize().Width)
            options.SetOffsetY(Me.FrameSize().Height)
            surface.c()
            surface = New DisplaySurface(options, Me._context, False, True)
        End If
        ' GetD3DSurface transfers a frame first, then the Direct3D 9 device copies it unfiltered
        ' onto the caller's surface. True is returned even when no new frame arrived, so the last
        ' frame is copied again.
        Me._context.aub.StretchRectangle(Me.GetD3DSurface(), surface.bas(), SharpDX.Direct3D9.TextureFilter.None)
        Return True

    End Function

    ''' <summary>
    ''' Returns True only when a frame was written into the shared surface; the texture is created
    ''' lazily if a size is known.
    ''' </summary>
    Private Function TransferFrame() As Boolean

        If Me._engineEx Is Nothing OrElse Not Me._hasVideoInfo Then
            Return False
        End If

        If Me._dxgiSurface Is Nothing Then
            If Me._width <= 0 OrElse Me._height <= 0 Then
                Return False
            End If
            Me.EnsureSharedTexture(Me._width, Me._height)
        End If

        If Me._dxgiSurface Is Nothing Then
            Return False
        End If

        ' Always transfers into the full frame rectangle, so the shared texture must match the
        ' current width and height, which EnsureSharedTexture keeps.
        Dim rect As New SharpDX.Rectangle(0, 0, Me._width, Me._height)
        Dim pts As Long = 0L
        ' OnVideoStreamTick is true when the engine has a new frame, and gives its presentation
        ' time. Flushing the Direct3D 11 context pushes the write before the Direct3D 9 side reads
        ' the shared texture.
        If Me._engineEx.OnVideoStreamTick(pts) Then
            Me._engineEx.TransferVideoFrame(Me._dxgiSurface, Nothing, rect, Nothing)
            Me._context.auc.ImmediateContext.Flush()
            Me._lastFrameTime = pts
            Return True
        ElseIf Me._isReady AndAlso Me._lastFrameTime = Long.MinValue Then
            Me._engineEx.TransferVideoFrame(Me._dxgiSurface, Nothing, rect, Nothing)
            Me._context.auc.ImmediateContext.Flush()
            Me._lastFrameTime = 0L
            Return True
        End If
        Return False
    End Function

    Private Sub CreateEngine()

        ' Any previous engine is shut down first, so only one engine ever calls OnEngineEvent for
        ' this instance.
        Me.ReleaseEngine()

        ' The context's aud is passed as the DXGI device manager so the engine decodes on the GPU;
        ' BGRA output matches the byte layout of the A8R8G8B8 Direct3D 9 texture.
        Dim attributes As New MediaEngineAttributes(0) With
        {
            .DxgiManager = Me._context.aud,
            .VideoOutputFormat = CInt(SharpDX.DXGI.Format.B8G8R8A8_UNorm)
        }
        Using factory As New MediaEngineClassFactory()
            Me._engine = New MediaEngine(
                factory,
                attributes,
                MediaEngineCreateFlags.WaitForStableState,
                AddressOf Me.OnEngineEvent
            )
        End Using

        Me._engineEx = Me._engine.QueryInterface(Of MediaEngineEx)()
        Me._engineEx.AutoPlay = False
        Me._engineEx.Muted = Not Me._audioEnabled
    End Sub

    ''' <summary>
    ''' Resets all size fields, then reads the first video stream's type with a source reader. Any
    ''' failure is swallowed and leaves _hasVideoInfo False, so sizing waits for the engine's
    ''' metadata.
    ''' </summary>
    Private Sub ReadSourceInfo(ByVal source As String)
        Me._frameRate = 0.0
        Me._width = 0
        Me._height = 0
        Me._nativeWidth = 0
        Me._nativeHeight = 0
        Me._aspectX = 1
        Me._aspectY = 1
        Me._pixelAspectX = 1
        Me._pixelAspectY = 1
        Me._hasVideoInfo = False

        ' Read the source type once so the shared surface can be sized
        ' before the first video frame is transferred.
        Try
            Using reader As New SourceReader(source, Nothing)
                Try
                    Using videoType As MediaType = reader.GetCurrentMediaType(SourceReaderIndex.FirstVideoStream)
                        Dim high As UInteger = 0UI
                        Dim low As UInteger = 0UI
                        ' Frame size is packed with the width in the high 32 bits and the height
                        ' in the low 32 bits.
                        If MediaPlayer.TryGetPackedPair(videoType, MediaTypeAttributeKeys.FrameSize, high, low) Then
                            Me._width = CInt(high)
                            Me._height = CInt(low)
                            Me._nativeWidth = Me._width
                            Me._nativeHeight = Me._height
                            Me._hasVideoInfo = Me._width > 0 AndAlso Me._height > 0

                            ' Frame rate is a packed numerator and denominator; for example, 30000
                            ' and 1001 give about 29.97. A zero in either part leaves the rate at
                            ' 0.
                            If MediaPlayer.TryGetPackedPair(videoType, MediaTypeAttributeKeys.FrameRate, high, low) AndAlso high > 0UI AndAlso low > 0UI Then
                                Me._frameRate = CDbl(high) / CDbl(low)
                            End If

                            ' The pixel aspect is kept only when both parts are positive, so
                            ' ComputeAspectRatio never multiplies by zero.
                            If MediaPlayer.TryGetPackedPair(videoType, MediaTypeAttributeKeys.PixelAspectRatio, high, low) AndAlso high > 0UI AndAlso low > 0UI Then
                                Me._pixelAspectX = CInt(high)
                                Me._pixelAspectY = CInt(low)
                            End If
                        End If
                    End Using
                Catch
                    Me._hasVideoInfo = False
                End Try
            End Using
        Catch
        End Try

        If Me._hasVideoInfo AndAlso Me._width > 0 AndAlso Me._height > 0 Then
            Me.ComputeAspectRatio()
        End If
    End Sub

    ''' <summary>
    ''' Reads a 64-bit attribute and splits it into two unsigned halves. The value goes through CLng
    ''' and a byte round trip so it is reinterpreted as unsigned rather than range-checked. For
    ''' example, 1920x1080 is packed as 0x0000078000000438, which gives high 1920 and low 1080. Any
    ''' failure returns False with both halves 0.
    ''' </summary>
    Private Shared Function TryGetPackedPair(ByVal videoType As MediaType, ByVal key As MediaAttributeKey, ByRef high As UInteger, ByRef low As UInteger) As Boolean
        high = 0UI
        low = 0UI
        If videoType Is Nothing Then
            Return False
        End If
        Try
            Dim packed As ULong = BitConverter.ToUInt64(BitConverter.GetBytes(CLng(videoType.Get(key.Guid))), 0)
            high = CUInt((packed >> 32) And &HFFFFFFFFUL)
            low = CUInt(packed And &HFFFFFFFFUL)
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Does nothing for a non-positive size or when the existing Direct3D 9 texture already
    ''' matches; otherwise it rebuilds all four shared objects.
    ''' </summary>
    Private Sub EnsureSharedTexture(ByVal width As Integer, ByVal height As Integer)
        If width <= 0 OrElse height <= 0 Then
            Return
        End If

        If Me._d3d9Texture IsNot Nothing Then
            Dim desc As SharpDX.Direct3D9.SurfaceDescription = Me._d3d9Texture.GetLevelDescription(0)
            If desc.Width = width AndAlso desc.Height = height Then
                Return
            End If
        End If

        Me.ReleaseTextures()
        ' Starting at IntPtr.Zero asks Direct3D 9 to create a new shared resource and return its
        ' handle in this variable.
        Dim sharedHandle As IntPtr = IntPtr.Zero
        ' Keep the D3D9 render target unlockable; Media Foundation renders
        ' into the shared D3D11 surface instead of locking this texture.
        Me._d3d9Texture = New SharpDX.Direct3D9.Texture(Me._context.aub, width, height, 1, SharpDX.Direct3D9.Usage.RenderTarget, SharpDX.Direct3D9.Format.A8R8G8B8, SharpDX.Direct3D9.Pool.Default, sharedHandle)
        Me._d3d9Surface = Me._d3d9Texture.GetSurfaceLevel(0)
        Me._sharedHandle = sharedHandle
        ' The Direct3D 11 texture can only be opened after the Direct3D 9 texture exists, because
        ' it uses the handle that texture produced; the DXGI surface is what the engine writes to.
        Me._d3d11Texture = Me._context.auc.OpenSharedResource(Of Texture2D)(sharedHandle)
        Me._dxgiSurface = Me._d3d11Texture.QueryInterface(Of SharpDX.DXGI.Surface)()
    End Sub

    ''' <summary>
    ''' Called under the lock on LoadedMetadata and again on the third CopyFrameTo call. A
    ''' non-finite duration becomes 0, and the native size replaces the reader's size. The texture
    ''' is not resized here; TransferFrame and CopyFrameTo handle that.
    ''' </summary>
    Private Sub UpdateMetadata()
        If Me._engineEx IsNot Nothing Then
            Try
                Me._duration = MediaPlayer.SanitizeDuration(Me._engineEx.Duration)
            Catch
                Me._duration = 0.0
            End Try

            Try
                Dim nativeWidth As Integer = 0
                Dim nativeHeight As Integer = 0
                Me._engineEx.GetNativeVideoSize(nativeWidth, nativeHeight)
                If nativeWidth > 0 AndAlso nativeHeight > 0 Then
                    Me._nativeWidth = nativeWidth
                    Me._nativeHeight = nativeHeight
                    Me._width = nativeWidth
                    Me._height = nativeHeight
                    Me._hasVideoInfo = True
                End If
            Catch
            End Try

            Try
                Dim ratioX As Integer = 0
                Dim ratioY As Integer = 0
                Me._engineEx.GetVideoAspectRatio(ratioX, ratioY)
                ' The engine's own aspect ratio is preferred; when it is missing or the call
                ' throws, the ratio is derived from the frame size and the pixel aspect from the
                ' reader.
                If ratioX > 0 AndAlso ratioY > 0 Then
                    Me._aspectX = ratioX
                    Me._aspectY = ratioY
                Else
                    Me.ComputeAspectRatio()
                End If
            Catch
                Me.ComputeAspectRatio()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Reduces width times pixel aspect against height times pixel aspect. For example, 720x480
    ''' with a pixel aspect of 8:9 gives 5760 by 4320, a common divisor of 1440, and 4:3.
    ''' </summary>
    Private Sub ComputeAspectRatio()
        If Me._width <= 0 OrElse Me._height <= 0 Then
            Me._aspectX = 1
            Me._aspectY = 1
            Return
        End If

        ' The products are computed as Long so large sizes cannot overflow Integer.
        Dim scaledWidth As Long = CLng(Me._width) * CLng(Math.Max(Me._pixelAspectX, 1))
        Dim scaledHeight As Long = CLng(Me._height) * CLng(Math.Max(Me._pixelAspectY, 1))
        If scaledWidth <= 0 OrElse scaledHeight <= 0 Then
            Me._aspectX = Me._width
            Me._aspectY = Me._height
            Return
        End If

        Dim divisor As Long = MediaPlayer.GreatestCommonDivisor(Math.Abs(scaledWidth), Math.Abs(scaledHeight))
        If divisor <= 0 Then
            divisor = 1
        End If

        Me._aspectX = CInt(Math.Max(CLng(1), scaledWidth \ divisor))
        Me._aspectY = CInt(Math.Max(CLng(1), scaledHeight \ divisor))
    End Sub

    ''' <summary>
    ''' Non-finite and negative durations become 0, which Seek reads as no upper bound.
    ''' </summary>
    Private Shared Function SanitizeDuration(ByVal value As Double) As Double
        If Double.IsNaN(value) OrElse Double.IsInfinity(value) Then
            Return 0.0
        End If
        If value < 0.0 Then
            Return 0.0
        End If
        Return value
    End Function

    ''' <summary>
    ''' Any absolute URI, of any scheme, is returned in canonical form. Anything else is resolved as
    ''' a path against the current directory and turned into a file URI, so the engine and the
    ''' source reader get the same string.
    ''' </summary>
    Private Shared Function NormalizeSource(ByVal source As String) As String
        Dim trimmed As String = source.Trim()
        Dim uri As Uri = Nothing

        If Uri.TryCreate(trimmed, UriKind.Absolute, uri) Then
            If uri.IsFile Then
                Return uri.AbsoluteUri
            End If

            Select Case uri.Scheme.ToLowerInvariant()
                Case Uri.UriSchemeHttp, Uri.UriSchemeHttps
                    Return uri.AbsoluteUri
            End Select
            Return uri.AbsoluteUri
        End If

        Return New Uri(Path.GetFullPath(trimmed)).AbsoluteUri
    End Function

    ''' <summary>
    ''' Euclid's algorithm; for example, 5760 and 4320 go to 4320 and 1440, then to 1440 and 0,
    ''' which gives 1440.
    ''' </summary>
    Private Shared Function GreatestCommonDivisor(ByVal a As Long, ByVal b As Long) As Long
        While b <> 0L
            Dim remainder As Long = a Mod b
            a = b
            b = remainder
        End While
        Return Math.Abs(a)
    End Function

    ''' <summary>
    ''' Leaves _metadataLoaded, _frameCallCount, _audioEnabled and _source untouched.
    ''' </summary>
    Private Sub ResetState()
        Me._isOpened = False
        Me._firstFrameReady = False
        Me._isReady = False
        Me._isPlaying = False
        Me._needsRewind = False
        Me._playPending = False
        Me._hasVideoInfo = False
        Me._frameRate = 0.0
        Me._width = 0
        Me._height = 0
        Me._nativeWidth = 0
        Me._nativeHeight = 0
        Me._aspectX = 1
        Me._aspectY = 1
        Me._pixelAspectX = 1
        Me._pixelAspectY = 1
        Me._duration = 0.0
        Me._lastFrameTime = Long.MinValue
        Me._errorMessage = String.Empty
    End Sub

    ''' <summary>
    ''' Runs on the engine's thread. State changes happen under _syncLock and are noted in locals,
    ''' then the public events are raised after the lock is released, so handlers may call back into
    ''' the player.
    ''' </summary>
    Private Sub OnEngineEvent(ByVal mediaEvent As MediaEngineEvent, ByVal param1 As Long, ByVal param2 As Integer)
        Dim opened As Boolean = False
        Dim ended As Boolean = False
        Dim errorText As String = Nothing

        SyncLock Me._syncLock
            ' After Dispose2 sets the flag, callbacks change nothing; this includes not signalling
            ' a stable-state handle.
            If Me._disposed Then
                Return
            End If
            Select Case mediaEvent
                Case MediaEngineEvent.NotifyStableState
                    ' param1 carries the event handle the engine waits on; it is signalled only
                    ' when non-zero.
                    If param1 <> 0 Then
                        MediaPlayer.SetEvent(New IntPtr(param1))
                    End If
                Case MediaEngineEvent.FirstFrameReady
                    Me._firstFrameReady = True
                Case MediaEngineEvent.LoadedMetadata
                    Me._needsRewind = False
                    Me._errorMessage = String.Empty
                    Me.UpdateMetadata()
                    Me._metadataLoaded = True
                Case MediaEngineEvent.CanPlay
                    Me._needsRewind = False
                    Me._isOpened = True
                    opened = True
                    ' A Play2 issued before the source was playable is honoured here, before
                    ' _isReady is set; Play2 holds the same lock, so it cannot run between these
                    ' steps.
                    If Me._playPending Then
                        Me._playPending = False
                        Me._engineEx.Play()
                    End If
                    Me._isReady = True
                Case MediaEngineEvent.Play
                    Me._isPlaying = True
                Case MediaEngineEvent.Pause
                    Me._isPlaying = False
                ' Abort and Error both stop playback and clear readiness, so a later Play2 only
                ' sets _playPending.
                Case MediaEngineEvent.Abort, MediaEngineEvent.[Error]
                    Me._isPlaying = False
                    Me._isReady = False
                    Me._errorMessage = "Media Foundation reported a playback error while opening or decoding the source."
                    errorText = Me._errorMessage
                Case MediaEngineEvent.Ended
                    Me._needsRewind = True
                    ended = True
            End Select

        End SyncLock

        If opened Then
            RaiseEvent MediaOpened(Me, EventArgs.Empty)
        End If
        If ended Then
            RaiseEvent MediaEnded(Me, EventArgs.Empty)
        End If
        If Not String.IsNullOrEmpty(errorText) Then
            RaiseEvent MediaFailed(Me, errorText)
        End If
    End Sub

    ''' <summary>
    ''' Shutdown is called before Dispose, and every step swallows exceptions so a failing call
    ''' cannot stop the rest of the teardown.
    ''' </summary>
    Private Sub ReleaseEngine()

        If Me._engineEx IsNot Nothing Then
            Try
                Me._engineEx.Shutdown()
            Catch
            End Try
        End If

        If Me._engineEx IsNot Nothing Then
            Try
                Me._engineEx.Dispose()
            Catch
            End Try
            Try
                Me._engineEx = Nothing
            Catch
            End Try
        End If

        If Me._engine IsNot Nothing Then
            Try
                Me._engine.Dispose()
            Catch
            End Try
            Try
                Me._engine = Nothing
            Catch
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Releases the DXGI surface and Direct3D 11 texture before the Direct3D 9 surface and texture
    ''' whose handle they were opened from, then clears the stored handle.
    ''' </summary>
    Private Sub ReleaseTextures()

        If Me._dxgiSurface IsNot Nothing Then
            Try
                Me._dxgiSurface.Dispose()
            Catch
            End Try
            Try
                Me._dxgiSurface = Nothing
            Catch
            End Try
        End If

        If Me._d3d11Texture IsNot Nothing Then
            Try
                Me._d3d11Texture.Dispose()
            Catch
            End Try
            Try
                Me._d3d11Texture = Nothing
            Catch
            End Try
        End If

        If Me._d3d9Surface IsNot Nothing Then
            Try
                Me._d3d9Surface.Dispose()
            Catch
            End Try
            Try
                Me._d3d9Surface = Nothing
            Catch
            End Try
        End If

        If Me._d3d9Texture IsNot Nothing Then
            Try
                Me._d3d9Texture.Dispose()
            Catch
            End Try
            Try
                Me._d3d9Texture = Nothing
            Catch
            End Try
        End If
        Me._sharedHandle = IntPtr.Zero
    End Sub

    Private Sub ThrowIfDisposed()
        If Me._disposed Then
            Throw New ObjectDisposedException(Me.[GetType]().FullName)
        End If
    End Sub

    ''' <summary>
    ''' A second call returns at once. Setting the flag under the lock means a callback already
    ''' inside OnEngineEvent finishes first, and later callbacks return immediately, before the
    ''' engine and textures are released.
    ''' </summary>
    Public Sub Dispose2()
        If Me._disposed Then
            Return
        End If
        SyncLock Me._syncLock
            Me._disposed = True
        End SyncLock
        Me._isOpened = False
        Me._isReady = False
        Me._isPlaying = False
        Me._playPending = False
        Me.ReleaseEngine()
        Me.ReleaseTextures()
        Try
            GC.SuppressFinalize(Me)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Signatures for the three public events; MediaFailed passes the error text instead of
    ''' EventArgs.
    ''' </summary>
    Public Delegate Sub ReadyHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub MetadataLoadedHandler(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub ErrorHandler(ByVal sender As Object, ByVal message As String)

End Class
