' Plays a media file through one of three back ends and hides which one is in use. The back ends
' are a sample-grabber CaptureVideoPlayer, a Media Foundation VideoPlayer, or a DirectShow graph
' that renders through VMR9 in renderless mode with a VideoPresenter as its allocator-presenter.
' Open chooses the back end from the AppState flags, builds it, and waits until a video size is
' known. Nearly every later member checks CapturePlayer first, then AppState.Verbose for Media
' Foundation, and only then uses the graph interfaces and presenter. PresentedVideoSize delivers
' frames to the caller's FrameRenderer at a limited rate, and Dispose tears down whichever back
' end is live; Open calls it before building anything new. Shared fields remember whether the LAV
' decoders could be loaded across all instances, and SyncRoot serializes allocator setup, pausing,
' seeking and filter removal.
Imports DirectShowLib
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Threading

Public Class MediaDecoder
    Implements IDisposable

    ''' <summary>
    ''' Shared by every instance: once a LAV decoder has been tried and could not be added,
    ''' BuildGraph skips it for every later graph, while a decoder that loaded once keeps being
    ''' added.
    ''' </summary>
    Public Shared LavVideoAttempted As Boolean
    Public Shared LavAudioAttempted As Boolean

    Public Shared ExtraFlagA As Boolean
    ''' <summary>
    ''' Set only when AddFilterByName returned a filter, so Attempted True with Loaded False means
    ''' "tried and failed".
    ''' </summary>
    Public Shared LavVideoLoaded As Boolean
    Public Shared ExtraFlagB As Boolean
    Public Shared LavAudioLoaded As Boolean
    ''' <summary>
    ''' Dispose sets stopRequested, interrupts this thread if it is alive and waits for it to end
    ''' before releasing anything else.
    ''' </summary>
    Dim workerThread As Thread = Nothing
    Dim stopRequested As Boolean = False
    Public StatusText As String
    Dim durationUnknown As Boolean = False

    ''' <summary>
    ''' When this is not Nothing, every member routes to it before looking at Media Foundation or
    ''' the graph. Open creates it only when AppState.Active is set.
    ''' </summary>
    Public CapturePlayer As NetVideoPlayer.CaptureVideoPlayer = Nothing
    ''' <summary>
    ''' Used only while AppState.Verbose is set, which is the Media Foundation mode that Open logs.
    ''' </summary>
    Public MediaFoundationPlayer As VideoPlayer = Nothing
    Public FrameGrabber As FrameRenderer = Nothing
    Public PlaybackThread As Thread = Nothing
    Public RetryCount As Integer
    Public IsPlaying As Boolean = False
    Public IsPaused As Boolean = False
    ''' <summary>
    ''' Cached duration in seconds. Duration multiplies it by 10,000,000 to report 100-ns units and
    ''' reloads it only while it is 0 or less.
    ''' </summary>
    Public DurationSeconds As Double
    ''' <summary>
    ''' Last position in 100-ns units. CurrentPosition returns it without querying the back end on
    ''' most calls, and SeekInternal sets it to the seek target.
    ''' </summary>
    Public LastPosition As Long
    ''' <summary>
    ''' Cycles so that CurrentPosition queries the back end on one call in five. Starting at 0, the
    ''' counter goes to 1 and queries; it then goes to 2, 3, 4 and 5, each time returning the cached
    ''' value; at 5 it resets to 0.
    ''' </summary>
    Dim positionPollCounter As Integer

    ''' <summary>
    ''' When True, size, playability and destination rectangle come from the graph's IBasicVideo2
    ''' rather than from the presenter. Open and BuildGraph both reset it to False.
    ''' </summary>
    Public IsVideoInfoFromGraph As Boolean
    Public IsReady As Boolean
    Public FilePath As String = ""
    ''' <summary>
    ''' Only cleared by ReleaseGraph; no COM release is performed on it.
    ''' </summary>
    Public SourceFilter As IBaseFilter = Nothing
    Dim allocatorNotify As IVMRSurfaceAllocatorNotify9 = Nothing
    Dim lavVideoDecoder As IBaseFilter = Nothing
    Dim lavAudioDecoder As IBaseFilter = Nothing
    Dim extraFilter As IBaseFilter = Nothing
    ''' <summary>
    ''' Frames per second, calculated once in StartPlayback from the graph's average time per frame;
    ''' stays 0 until then.
    ''' </summary>
    Dim frameRate As Double
    Dim reservedCount As Integer = 0
    Dim reservedFlag As Boolean = False
    Public DisplayName As String = ""
    Dim colorConvertFilter As IBaseFilter = Nothing
    Dim dmoWrapper As IDMOWrapperFilter = Nothing
    Dim filterGraph As IFilterGraph2 = Nothing
    Dim vmrRenderer As IBaseFilter = Nothing

    Dim filterConfig As IVMRFilterConfig9 = Nothing
    Dim mixerControl As IVMRMixerControl9 = Nothing
    Dim basicAudio As IBasicAudio = Nothing
    Dim basicVideo As IBasicVideo2 = Nothing
    Dim videoWindow As IVideoWindow = Nothing
    ''' <summary>
    ''' VMR9 allocator-presenter for the graph path. It supplies native and aspect sizes,
    ''' frame-ready and idle state, and renders frames into the caller's surface.
    ''' </summary>
    Dim presenter As VideoPresenter = Nothing
    Dim mediaControl As IMediaControl = Nothing
    Dim mediaSeeking As IMediaSeeking = Nothing
    Dim mediaPosition As IMediaPosition = Nothing
    ''' <summary>
    ''' Direct3D 9 device taken from the RenderContext in Open and handed to each new
    ''' VideoPresenter.
    ''' </summary>
    Dim device As SharpDX.Direct3D9.Device = Nothing
    Dim renderHost As RenderContext = Nothing
    Dim renderOption As Integer = 0
    Dim currentPath As String
    Dim openedFlag As Boolean
    Dim openPath As String
    Dim audioEnabled As Boolean
    Dim openOption As Boolean
    ''' <summary>
    ''' Set once the VMR9 filter is inside the graph. A failure before that point lets Open retry
    ''' the same file in Media Foundation mode.
    ''' </summary>
    Dim rendererAdded As Boolean = False
    ''' <summary>
    ''' In sample-grabber mode the first call to PresentedVideoSize only increments this and returns
    ''' without copying. Nothing here resets it.
    ''' </summary>
    Dim frameSkipCount As Integer = 0
    ''' <summary>
    ''' TickCount of the last frame hand-off, used to space out frame copies in PresentedVideoSize.
    ''' </summary>
    Dim lastFrameTick As Integer = 0
    Public IsEnabled As Boolean
    Dim isDisposed As Boolean = False
    ''' <summary>
    ''' Shared lock, so allocator setup, Pause, PauseAndFreeze, graph seeks and RemoveFilters never
    ''' run at the same time across all instances.
    ''' </summary>
    Public Shared SyncRoot As New Object

    Public Sub New()
        openedFlag = False
        isDisposed = False
    End Sub

    ''' <summary>
    ''' Returns True only when the chosen back end reports usable video dimensions. Media Foundation
    ''' waits up to 20 s for loading. The sample grabber needs width and height above 0 after one
    ''' grabbed sample. The graph path polls for a width above 5 with the presenter playable. On
    ''' failure, the parts already built are disposed; a graph failure that occurs before the
    ''' renderer is added, for a file that exists on disk, reopens the file in Media Foundation
    ''' mode.
    ''' </summary>
    Public Function Open(form As Form, context As RenderContext, mode As Integer, fileName As String, startFlag As Boolean, withAudio As Boolean) As Boolean

        ' Mode resolution: preferring Media Foundation only sets Verbose, and AppState.Changed
        ' always forces sample-grabber mode (Active True, Verbose False). Active is otherwise
        ' cleared before each open.
        If context.PreferMediaFoundation() = True Then
            AppState.Active = False
            AppState.Verbose = True
            If AppState.Changed = True Then
                AppState.Active = True
                AppState.Verbose = False

            End If
        End If
        AppState.Active = False
        If AppState.Changed Then
            AppState.Active = True
            AppState.Verbose = False
        End If
        ' Media Foundation was requested but is unavailable, so the sample grabber is used
        ' instead.
        If AppState.Verbose = True And (AppState.MediaFoundationAvailable() = False) Then
            AppState.Verbose = False
            AppState.Active = True
        End If
        ' AppState.Closing acts here as a once-only latch, so the chosen playback mode is logged
        ' on the first Open only.
        If Not AppState.Closing Then
            AppState.Closing = True
            If AppState.Verbose Then
                AppState.AppState2.WriteLog("Using Media Foundation video playback")
            Else
                If Not AppState.Active Then
                    AppState.AppState2.WriteLog("Using VMR 9 video playback")
                Else
                    AppState.AppState2.WriteLog("Using sample grabber playback")
                End If

            End If

        End If
        ' Kept for the Media Foundation branch below, which opens from these fields rather than
        ' the parameters.
        openPath = fileName
        audioEnabled = withAudio
        openOption = startFlag


        frameRate = 0
        IsPaused = False
        openedFlag = False
        LastPosition = 0
        DurationSeconds = 0
        Me.Dispose()
        Dim volumeResult As Integer

        ' Sample-grabber mode always ends with a fresh CaptureVideoPlayer. Any older one is
        ' stopped, cleaned up and disposed first, and each step's errors are ignored so the
        ' replacement still happens.
        If AppState.Active Then
            If CapturePlayer Is Nothing Then
                CapturePlayer = New NetVideoPlayer.CaptureVideoPlayer
            Else

                If IsPlaying Then
                    Try
                        CapturePlayer.StopWait()
                    Catch

                    End Try

                End If
                Try
                    CapturePlayer.InternalCleanup()

                Catch

                End Try


                Try
                    CapturePlayer.Dispose()
                Catch

                End Try
                Try
                    CapturePlayer = Nothing

                Catch

                End Try

                CapturePlayer = New NetVideoPlayer.CaptureVideoPlayer
            End If
        End If
        isDisposed = False
        IsPlaying = False
        IsPlaying = False
        IsPaused = False


        FilePath = fileName
        currentPath = fileName
        renderHost = context
        renderOption = mode
        IsVideoInfoFromGraph = False
        openedFlag = False


        Try

            ' A player that cannot be constructed makes Open return False at once, without trying
            ' the graph path.
            If AppState.Verbose Then
                If MediaFoundationPlayer Is Nothing Then
                    Try
                        MediaFoundationPlayer = New VideoPlayer(context)

                    Catch

                        Try
                            MediaFoundationPlayer.Dispose2()

                        Catch

                        End Try
                        Try
                            MediaFoundationPlayer = Nothing

                        Catch

                        End Try

                        Return (False)

                    End Try
                    Try
                        ' Opening is asynchronous. The loop yields with Sleep(0) until IsLoaded is
                        ' True; if the file is still not loaded after 20,000 ms, everything is
                        ' disposed and False is returned.
                        MediaFoundationPlayer.Open(openPath, audioEnabled, 0)

                        Dim startTick = Environment.TickCount

                        Do While MediaFoundationPlayer.IsLoaded() = False
                            Thread.Sleep(0)

                            If Environment.TickCount - startTick > 20000 Then
                                Try
                                    Me.Dispose()

                                Catch

                                End Try
                                Return (False)
                            End If
                        Loop

                        Return (True)

                    Catch

                        Try
                            MediaFoundationPlayer.Dispose2()

                        Catch

                        End Try
                        Try
                            MediaFoundationPlayer = Nothing

                        Catch

                        End Try

                        Return (False)

                    End Try

                End If

            End If

            ' The device is needed later when BuildGraph creates the VideoPresenter. Failing to
            ' get it ends Open with False.
            device = context.GetDevice()

        Catch
            Return (False)


        End Try


        volumeResult = 0

        Try

            ' The sample grabber needs one grabbed sample before its dimensions are known. A
            ' 0-by-0 result counts as failure and leaves the player in place for Dispose.
            If CapturePlayer IsNot Nothing Then
                Try
                    If CapturePlayer.Open(fileName, False, withAudio) = False Then
                        Return False

                    End If
                Catch

                    Return False
                End Try
                Try
                    CapturePlayer.GrabSample()

                Catch
                    Return False

                End Try

                If CapturePlayer.VideoWidth > 0 And CapturePlayer.VideoHeight > 0 Then Return True
                Return False

            End If

            ' When the graph could not be built, the attempt is torn down before any fallback is
            ' tried.
            If BuildGraph(fileName, withAudio) = False Then
                Try
                    Me.Dispose()
                Catch

                End Try
                ' The fallback applies only if the VMR9 renderer never reached the graph, and only
                ' to paths where File.Exists is True. The recursive Open keeps Verbose because the
                ' mode block at the top only ever sets it, so the retry takes the Media Foundation
                ' branch. It takes the sample-grabber branch when Changed is set or Media
                ' Foundation is unavailable.
                If rendererAdded = False Then
                    Try
                        If Not AppState.Active Then
                            If File.Exists(fileName) Then
                                AppState.Verbose = True
                                If AppState.Changed = True Then
                                    AppState.Active = True
                                    AppState.Verbose = False

                                End If
                                AppState.AppState2.WriteLog("Detected no VMR 9. Switching to Media Foundation")

                                Return (Open(form, context, mode, fileName, startFlag, withAudio))
                            End If
                        End If
                    Catch

                    End Try

                End If

                Return (False)
            End If

            ' Without audio the graph volume is set to -10000, the IBasicAudio minimum, rather
            ' than removing the audio stream.
            volumeResult = SetMute(Not withAudio)
            Dim waitStart = Environment.TickCount
            Dim attempts = 0
            ' Polls with 1 ms sleeps for at most 15,001 passes until the presenter has a width
            ' above 5 and is playable, or it reports idle. IsIdle returns False while there is no
            ' presenter, so the loop then runs to its limit. Because Sleep(1) often lasts longer
            ' than 1 ms, the real wait can exceed 15 s.
            Do
                Dim width = VideoWidth()

                If (width > 5 And IsPlayable()) = True OrElse IsIdle() = True Then
                    Exit Do

                End If
                Thread.Sleep(1)
                attempts += 1

            Loop While attempts <= 15000


            Dim finalWidth = VideoWidth()
            Dim finalHeight = VideoHeight()
            Dim idle = IsIdle()
            Dim playable = IsPlayable()
            ' Success needs width and height above 5, a presenter that is not idle, and a playable
            ' state; otherwise the graph is disposed.
            If (finalWidth > 5 And finalHeight > 5 AndAlso idle = False) = False OrElse playable = False Then

                Try
                    Me.Dispose()
                Catch

                End Try

                Return (False)
            Else
                Return (True)
            End If


        Catch

            ' An exception anywhere in the graph path gets the same teardown and the same Media
            ' Foundation fallback rule as a failed BuildGraph.
            Try
                Me.Dispose()
            Catch

            End Try
            If rendererAdded = False Then
                Try
                    If Not AppState.Active Then
                        If File.Exists(fileName) Then
                            AppState.Verbose = True
                            If AppState.Changed = True Then
                                AppState.Active = True
                                AppState.Verbose = False

                            End If
                            AppState.AppState2.WriteLog("Detected no VMR 9. Switching to Media Foundation")
                            Return (Open(form, context, mode, fileName, startFlag, withAudio))
                        End If
                    End If
                Catch

                End Try

            End If

        End Try
        Return (False)
    End Function
    ''' <summary>
    ''' Only the graph path has IMediaSeeking. In the other modes mediaSeeking is not set by this
    ''' class and the call does nothing.
    ''' </summary>
    Public Sub SetPlaybackRate(rate As Double)
        If mediaSeeking IsNot Nothing Then
            mediaSeeking.SetRate(rate)

        End If

    End Sub


    ''' <summary>
    ''' Hands the current frame to surface, limited to one copy per 15 or 29 ms depending on size.
    ''' The return value means different things per back end. The sample grabber returns True even
    ''' when nothing was copied. Media Foundation returns False while throttled, paused or too
    ''' small, and otherwise returns the CopyFrameTo result. The graph path returns True while
    ''' throttled and otherwise returns the presenter's RenderTo result.
    ''' </summary>
    Public Function PresentedVideoSize(ByRef surface As FrameRenderer, forceRender As Boolean) As Boolean


        If CapturePlayer IsNot Nothing Then

            If VideoWidth() > 5 AndAlso VideoHeight() > 5 AndAlso IsPlayable() Then


                If IsPlaying Then
                    If surface IsNot Nothing Then

                        Dim buffer As Handle

                        If frameSkipCount < 1 Then
                            frameSkipCount += 1
                            Return (True)
                        End If
                        If lastFrameTick = 0 Then
                            lastFrameTick = Environment.TickCount
                        End If

                        ' Frames up to 720 pixels in both dimensions are copied at most every 15
                        ' ms; anything larger waits 29 ms. For example, 1280x720 fails the width
                        ' test, so it uses the 29 ms spacing.
                        If VideoWidth() < 721 And VideoHeight() < 721 Then
                            If Environment.TickCount - lastFrameTick < 15 Then

                                Return True
                            End If
                        Else
                            If Environment.TickCount - lastFrameTick < 29 Then

                                Return True
                            End If
                        End If
                        lastFrameTick = Environment.TickCount

                        ' The buffer is locked, the sample is written straight into its memory,
                        ' and then it is unlocked. A failed grab is ignored, so the surface keeps
                        ' its previous contents.
                        buffer = New Handle()

                        Try

                            buffer = surface.LockBuffer()


                            If surface.State.IsActive = False Then
                                surface.State.IsActive = True

                            End If

                            Try
                                CapturePlayer.GrabSampleToMemory(buffer.Handle2, Convert.ToInt32(buffer.Length))
                            Catch

                            End Try


                            surface.UnlockBuffer()

                        Catch

                            ' After an exception, the buffer is unlocked only when LockBuffer had
                            ' already returned a non-zero pointer.
                            Try
                                If buffer.Handle2 <> Nothing And buffer.Handle2 <> IntPtr.Zero Then
                                    Try
                                        surface.UnlockBuffer()

                                    Catch

                                    End Try

                                End If
                            Catch

                            End Try

                        End Try


                    End If

                End If

            End If
            Return True
        End If
        ' Media Foundation mode: lastFrameTick is refreshed while the player is not playing, so
        ' the first frame after playback starts is delayed by 15 ms.
        If AppState.Verbose Then

            If MediaFoundationPlayer IsNot Nothing Then

                If VideoWidth() < 6 Then Return False
                If MediaFoundationPlayer.CanPlay() = False Or MediaFoundationPlayer.IsPlaying() = False Then
                    lastFrameTick = Environment.TickCount
                    Return (False)

                End If

                ' The player state is checked again right before copying because it can change
                ' during the throttle check.
                If VideoWidth() > 5 AndAlso IsPlayable() AndAlso IsPlaying Then

                    If Environment.TickCount - lastFrameTick < 15 Then
                        Return False
                    End If
                    If MediaFoundationPlayer.CanPlay() = False Or MediaFoundationPlayer.IsPlaying() = False Then
                        Return False

                    End If
                    lastFrameTick = Environment.TickCount
                    Return (MediaFoundationPlayer.CopyFrameTo(surface))

                Else
                    lastFrameTick = Environment.TickCount
                End If
            End If


            Return (True)

        End If

        ' Graph path: without a presenter no frame can be rendered.
        If presenter Is Nothing Then Return False


        If VideoWidth() > 5 AndAlso IsPlayable() AndAlso IsPlaying Then
            If lastFrameTick = 0 Then
                lastFrameTick = Environment.TickCount
            End If
            ' Returns True without rendering while less than 15 ms have passed. Here lastFrameTick
            ' is not updated after a render, unlike the other two paths.
            If Environment.TickCount - lastFrameTick < 15 Then Return (True)
            Return (presenter.RenderTo(surface, forceRender))
        End If

        Return (False)

    End Function


    ''' <summary>
    ''' Builds the DirectShow graph. LAV decoders are added first so RenderFile can connect through
    ''' filters already in the graph. Then VMR9 is set to renderless mode with one stream, the
    ''' presenter is attached, YUV mixing is configured, and the file is rendered. Any exception
    ''' returns False and leaves the partly built members for ReleaseGraph to release.
    ''' </summary>
    Private Function BuildGraph(fileName As String, withAudio As Boolean) As Boolean

        Dim hr As Integer = 0

        IsVideoInfoFromGraph = False

        If fileName = String.Empty Then
            Return False

        End If


        Try

            filterGraph = New FilterGraph

            ' The extension is lower-cased with its dot removed, so "Song.KAR" gives "kar"; cdg
            ' and kar files get no LAV decoders.
            If LCase(Replace(Path.GetExtension(fileName), ".", "")) <> "cdg" And LCase(Replace(Path.GetExtension(fileName), ".", "")) <> "kar" Then
                ' A decoder is tried when it was never attempted or when an earlier attempt
                ' succeeded. After one failure, Attempted is True and Loaded is False, so the
                ' decoder is skipped in every later graph of every instance.
                If (LavVideoAttempted = False) OrElse LavVideoLoaded Then
                    Try
                        lavVideoDecoder = FilterHelper.AddFilterByName(filterGraph, FilterCategory.LegacyAmFilterCategory, "LAV Video Decoder")
                        If lavVideoDecoder IsNot Nothing Then
                            LavVideoLoaded = True
                        End If
                    Catch

                    End Try
                    LavVideoAttempted = True
                End If

                If (LavAudioAttempted = False) OrElse LavAudioLoaded Then
                    Try
                        lavAudioDecoder = FilterHelper.AddFilterByName(filterGraph, FilterCategory.LegacyAmFilterCategory, "LAV Audio Decoder")
                        If lavAudioDecoder IsNot Nothing Then
                            LavAudioLoaded = True
                        End If
                    Catch

                    End Try
                    LavAudioAttempted = True
                End If

            End If

            ' Errors creating or configuring VMR9 are swallowed here. With vmrRenderer left as
            ' Nothing, EnsureSurfaceAllocator fails and BuildGraph returns False while
            ' rendererAdded is still False, which lets Open switch to Media Foundation.
            Try
                vmrRenderer = New VideoMixingRenderer9()

                filterConfig = TryCast(vmrRenderer, IVMRFilterConfig9)
                hr = filterConfig.SetRenderingMode(VMR9Mode.Renderless)

                DsError.ThrowExceptionForHR(hr)

                ' Set one stream

                hr = filterConfig.SetNumberOfStreams(1)
                DsError.ThrowExceptionForHR(hr)

            Catch

            End Try
            If EnsureSurfaceAllocator() = False Then
                Return (False)

            End If

            ' In sample-grabber mode the graph stops here: the renderer has its presenter but is
            ' neither added to the graph nor used to render anything.
            If AppState.Active Then
                Return (True)
            End If
            mixerControl = CType(vmrRenderer, IVMRMixerControl9)

            Dim pref As VMR9MixerPrefs

            pref = 0

            hr = mixerControl.GetMixingPrefs(pref)

            DsError.ThrowExceptionForHR(hr)

            ' Clears the render-target bits before choosing a YUV target, so only one target flag
            ' is set; non-square mixing and no decimation are added on top.
            pref = (pref And (Not VMR9MixerPrefs.RenderTargetMask))

            pref = pref Or VMR9MixerPrefs.RenderTargetYUV

            pref = pref Or VMR9MixerPrefs.NonSquareMixing

            pref = pref Or VMR9MixerPrefs.NoDecimation

            hr = mixerControl.SetMixingPrefs(pref)

            DsError.ThrowExceptionForHR(hr)


            ' From here on, a failure no longer triggers the Media Foundation fallback in Open.
            hr = filterGraph.AddFilter(vmrRenderer, "Video Mixing Renderer 9")
            DsError.ThrowExceptionForHR(hr)
            rendererAdded = True

            ' RenderFile builds the rest of the graph and connects through filters already
            ' present, which include the VMR9 and any LAV decoders.
            hr = filterGraph.RenderFile(fileName, Nothing)


            DsError.ThrowExceptionForHR(hr)
            ' Each control interface is queried from the graph object itself; TryCast gives
            ' Nothing for any interface it does not expose.
            mediaControl = TryCast(filterGraph, IMediaControl)
            mediaSeeking = TryCast(filterGraph, IMediaSeeking)
            mediaPosition = TryCast(filterGraph, IMediaPosition)
            basicAudio = TryCast(filterGraph, IBasicAudio)
            basicVideo = TryCast(filterGraph, IBasicVideo2)


            Return (True)
        Catch
            Return (False)


        End Try



    End Function
    ''' <summary>
    ''' Detaches the presenter from VMR9 and disposes it, then releases every COM reference this
    ''' class holds. The decoders and renderer are released before the graph's own filters are
    ''' removed and the graph is released. Every release loops on ReleaseComObject until the
    ''' wrapper's count reaches 0, so all references the runtime wrapper holds are dropped, not just
    ''' one.
    ''' </summary>
    Private Sub ReleaseGraph()
        Dim hr As Integer = 0

        Try
            ' The allocator is unhooked by advising a null presenter before the presenter is
            ' disposed, so VMR9 cannot call into a disposed object.
            If presenter IsNot Nothing Then
                If presenter.SurfaceDevice IsNot Nothing Then
                    Try
                        If allocatorNotify IsNot Nothing Then
                            allocatorNotify.AdviseSurfaceAllocator(IntPtr.Zero, Nothing)


                        End If
                    Catch

                    End Try


                End If

                Try
                    presenter.Dispose()

                Catch

                End Try

                presenter = Nothing

            End If
        Catch

        End Try


        If mixerControl IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(mixerControl) > 0)

            Loop

            mixerControl = Nothing
        End If


        If filterConfig IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(filterConfig) > 0)

            Loop

            filterConfig = Nothing
        End If


        If vmrRenderer IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(vmrRenderer) > 0)

            Loop

            vmrRenderer = Nothing
        End If


        Try
            If lavAudioDecoder IsNot Nothing Then

                Do While (Marshal.ReleaseComObject(lavAudioDecoder) > 0)

                Loop

                lavAudioDecoder = Nothing
            End If

        Catch
        End Try

        Try
            If lavVideoDecoder IsNot Nothing Then

                Do While (Marshal.ReleaseComObject(lavVideoDecoder) > 0)

                Loop

                lavVideoDecoder = Nothing
            End If

        Catch
        End Try


        Try
            If extraFilter IsNot Nothing Then

                Do While (Marshal.ReleaseComObject(extraFilter) > 0)

                Loop

                extraFilter = Nothing
            End If

        Catch
        End Try


        If filterGraph IsNot Nothing Then
            'We are REQUIRED to explicitly remove and release each renderer.

            'If we do not do this, the Release() below will fail (it will return
            '2 or some other number) and the filter graph object will not get

            'released. There are some cases where the RemoveFilter() may throw
            'an error.
            Try
                RemoveFilters()
            Catch

            End Try
            If dmoWrapper IsNot Nothing Then

                Do While (Marshal.ReleaseComObject(dmoWrapper) > 0)

                Loop

                dmoWrapper = Nothing
            End If



            Do While (Marshal.ReleaseComObject(filterGraph) > 0)

            Loop

            filterGraph = Nothing
        Else

            ' No graph exists, for example when BuildGraph failed before creating one or after a
            ' partial teardown, so the filters are released individually.
            Try
                If lavAudioDecoder IsNot Nothing Then

                    Do While (Marshal.ReleaseComObject(lavAudioDecoder) > 0)

                    Loop

                    lavAudioDecoder = Nothing
                End If

            Catch
            End Try

            Try
                If lavVideoDecoder IsNot Nothing Then

                    Do While (Marshal.ReleaseComObject(lavVideoDecoder) > 0)

                    Loop

                    lavVideoDecoder = Nothing
                End If

            Catch
            End Try


            Try
                If extraFilter IsNot Nothing Then

                    Do While (Marshal.ReleaseComObject(extraFilter) > 0)

                    Loop

                    extraFilter = Nothing
                End If

            Catch
            End Try


            If dmoWrapper IsNot Nothing Then

                Do While (Marshal.ReleaseComObject(dmoWrapper) > 0)

                Loop

                dmoWrapper = Nothing
            End If

            Try
                If vmrRenderer IsNot Nothing Then

                    Do While (Marshal.ReleaseComObject(vmrRenderer) > 0)

                    Loop

                    vmrRenderer = Nothing
                End If

            Catch
            End Try


        End If
        If colorConvertFilter IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(colorConvertFilter) > 0)

            Loop

            colorConvertFilter = Nothing
        End If

        If mediaPosition IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(mediaPosition) > 0)

            Loop

            mediaPosition = Nothing
        End If


        If basicAudio IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(basicAudio) > 0)

            Loop

            basicAudio = Nothing
        End If


        If basicVideo IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(basicVideo) > 0)

            Loop

            basicVideo = Nothing
        End If

        If videoWindow IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(videoWindow) > 0)

            Loop

            videoWindow = Nothing
        End If


        If mediaSeeking IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(mediaSeeking) > 0)

            Loop

            mediaSeeking = Nothing
        End If
        ' Only the field is cleared here; this reference is not passed to ReleaseComObject.
        If SourceFilter IsNot Nothing Then

            SourceFilter = Nothing
        End If
        If mediaControl IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(mediaControl) > 0)

            Loop

            mediaControl = Nothing
        End If

        If mixerControl IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(mixerControl) > 0)

            Loop

            mixerControl = Nothing
        End If

        If filterConfig IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(filterConfig) > 0)

            Loop

            filterConfig = Nothing
        End If

        ' The allocator notify interface is released last, after the presenter that was advised
        ' with it is gone.
        If allocatorNotify IsNot Nothing Then

            Do While (Marshal.ReleaseComObject(allocatorNotify) > 0)

            Loop

            allocatorNotify = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Always creates a new presenter and links it to VMR9 in both directions. VMR9 asks the
    ''' presenter for surfaces, and the presenter calls back through the notify interface. On
    ''' failure the new presenter is disposed and False is returned.
    ''' </summary>
    Public Function InitSurfaceAllocator() As Boolean

        Dim hr As Integer = 0

        Try
            allocatorNotify = CType(vmrRenderer, IVMRSurfaceAllocatorNotify9)


            presenter = New VideoPresenter(device, renderHost, renderOption)

            ' The zero user id given here is the same one StopPresenting receives in
            ' PauseAndFreeze.
            hr = allocatorNotify.AdviseSurfaceAllocator(IntPtr.Zero, presenter)

            DsError.ThrowExceptionForHR(hr)


            hr = presenter.AdviseNotify(allocatorNotify)

            DsError.ThrowExceptionForHR(hr)
            Return True
        Catch
            Try

                presenter.Dispose()
            Catch

            End Try
            presenter = Nothing


        End Try

        Return False
    End Function
    ''' <summary>
    ''' Same linking as InitSurfaceAllocator, but under SyncRoot and reusing an existing presenter.
    ''' ResetDevice's new presenter is therefore attached by a later call here. A Nothing
    ''' vmrRenderer ends in the Catch, giving False.
    ''' </summary>
    Public Function EnsureSurfaceAllocator() As Boolean

        SyncLock SyncRoot

            Dim hr As Integer = 0

            Try

                allocatorNotify = CType(vmrRenderer, IVMRSurfaceAllocatorNotify9)

                If presenter Is Nothing Then

                    presenter = New VideoPresenter(device, renderHost, renderOption)

                End If

                hr = allocatorNotify.AdviseSurfaceAllocator(IntPtr.Zero, presenter)

                DsError.ThrowExceptionForHR(hr)


                hr = presenter.AdviseNotify(allocatorNotify)

                DsError.ThrowExceptionForHR(hr)
                Return True
            Catch
                Try

                    presenter.Dispose()
                Catch

                End Try
                Try
                    presenter = Nothing

                Catch

                End Try


            End Try

            Return False

        End SyncLock

    End Function

    ''' <summary>
    ''' Needs both vmrRenderer and presenter to exist. Only the device field and the presenter's
    ''' notify link are renewed here; the presenter itself is not rebuilt.
    ''' </summary>
    Public Sub SetDevice(newDevice As SharpDX.Direct3D9.Device)
        Dim hr As Integer = 0
        device = newDevice

        Dim notify As IVMRSurfaceAllocatorNotify9
        notify = CType(vmrRenderer, IVMRSurfaceAllocatorNotify9)

        presenter.AdviseNotify(notify)
    End Sub
    Public Function Play() As Boolean

        Return StartPlayback()



    End Function

    ''' <summary>
    ''' Returns False if already playing. The graph path runs only when the presenter is playable at
    ''' more than 5x5 pixels. It waits up to 20 s for the state change and computes frameRate the
    ''' first time. Any graph error disposes everything, so a new Open is needed after a failed
    ''' start.
    ''' </summary>
    Public Function StartPlayback() As Boolean

        If CapturePlayer IsNot Nothing Then
            If IsPlaying Then Return (False)
            Try

                If CapturePlayer.PlayWait() Then

                    IsPlaying = True
                    IsPaused = False

                    Return (True)

                End If


            Catch
            End Try
            Return (False)
        End If

        If AppState.Verbose Then
            If IsPlaying Then Return (False)
            Try
                If MediaFoundationPlayer.TryPlay() = False Then
                    Try
                        Me.Dispose()
                    Catch

                    End Try
                    Return (False)
                End If
                Dim startTick = Environment.TickCount
                ' Media Foundation: waits until the player is playing, playable, has a positive
                ' width and has its first frame ready. After 6,000 ms everything is disposed and
                ' False is returned.
                Do While MediaFoundationPlayer.IsPlaying() = False Or MediaFoundationPlayer.CanPlay() = False Or MediaFoundationPlayer.RawVideoSize().Width <= 0 Or MediaFoundationPlayer.IsFirstFrameReady() = False
                    Thread.Sleep(0)
                    If Environment.TickCount - startTick > 6000 Then
                        Try
                            Me.Dispose()
                        Catch

                        End Try
                        Return (False)
                    End If
                Loop

                IsPlaying = True
                IsPaused = False
                Return (True)

            Catch

                Try
                    Me.Dispose()
                Catch

                End Try

            End Try

            Return (False)
        End If

        If mediaControl Is Nothing Then Return False

        If IsPlayable() = True And VideoWidth() > 5 And VideoHeight() > 5 Then

        Else
            Return (False)
        End If
        If IsPlaying Then Return (False)


        Dim hr As Integer = 0
        Dim state As FilterState
        Try

            hr = mediaControl.Run()
            DsError.ThrowExceptionForHR(hr)


            ' GetState blocks for up to 20,000 ms until the graph finishes moving to Running.
            hr = mediaControl.GetState(20000, state)
            DsError.ThrowExceptionForHR(hr)
            Try
                ' AvgTimePerFrame is in seconds per frame, so 0.04 gives 25 frames per second. A 0
                ' or negative value leaves frameRate at 0.
                If IsPaused = False And frameRate = 0 Then
                    Dim timePerFrame As Double
                    basicVideo.get_AvgTimePerFrame(timePerFrame)
                    If timePerFrame > 0 Then
                        frameRate = 1 / timePerFrame


                    End If
                End If
            Catch

            End Try


            ' Clears the presenter's paused flag so it starts presenting frames again.
            presenter.Paused = False

            IsPlaying = True
            IsPaused = False


        Catch
            Try
                Me.Dispose()
            Catch

            End Try
            Return (False)

        End Try

        Return True

    End Function



    Public Sub [Stop]()
        StopInternal(False)
    End Sub
    Public Sub Halt()
        StopInternal(False)
    End Sub
    ''' <summary>
    ''' The force argument does not change the flow. The graph is stopped only when it is playing or
    ''' paused, not disposed, at least 2x2 pixels and playable; otherwise the flags are left as they
    ''' are.
    ''' </summary>
    Public Sub StopInternal(force As Boolean)

        If CapturePlayer IsNot Nothing Then
            Try

                If IsPlaying Or IsPaused Then
                    CapturePlayer.StopWait()
                End If

            Catch
            End Try
            IsPlaying = False
            IsPaused = False

            Exit Sub
        End If
        If AppState.Verbose Then
            If MediaFoundationPlayer IsNot Nothing Then
                Try
                    If IsPlaying Or IsPaused Then
                        MediaFoundationPlayer.Stop()
                    End If

                Catch
                End Try

                IsPlaying = False
                IsPaused = False

                Exit Sub
            End If
        End If


        If IsPlaying = False And IsPaused = False Then Exit Sub


        If isDisposed Then
            Exit Sub
        End If
        If mediaControl Is Nothing Then Return


        If (VideoWidth() < 2) OrElse (VideoHeight() < 2) Then
            Exit Sub
        End If

        If (IsPlayable() = False) Then Exit Sub


        ' The flags are cleared before the graph calls, so a failing Stop still leaves this object
        ' marked as stopped.
        IsPlaying = False
        IsPaused = False

        Dim hr As Integer = 0
        Dim state As FilterState

        Try

            hr = mediaControl.GetState(20000, state)
            DsError.ThrowExceptionForHR(hr)
            hr = mediaControl.Stop()

            mediaControl.GetState(20000, state)

        Catch


        End Try

        ' A LastFrameTick of 0 turns off the stalled-output checks in IsFinished and IsAtEnd until
        ' the presenter delivers a frame again.
        If presenter IsNot Nothing Then
            presenter.LastFrameTick = 0
        End If

        LastPosition = 0
        IsPlaying = False
        IsPaused = False

    End Sub


    ''' <summary>
    ''' Graph pausing happens under SyncRoot and requires a presenter and at least 5x5 pixels. In
    ''' Media Foundation mode, execution continues into that block, which returns at once because
    ''' IsPlaying has just been cleared.
    ''' </summary>
    Public Sub Pause()


        If CapturePlayer IsNot Nothing Then
            If IsPaused Then Exit Sub
            If IsPlaying = False Then Exit Sub

            Try

                CapturePlayer.Pause()

            Catch

            End Try


            IsPaused = True
            IsPlaying = False
            Exit Sub
        End If
        If AppState.Verbose Then
            If IsPlaying = False Then Exit Sub
            MediaFoundationPlayer.Pause2()
            IsPaused = True
            IsPlaying = False
        End If

        SyncLock SyncRoot
            If mediaControl Is Nothing Then Exit Sub

            If IsPlaying = False Then Exit Sub

            If (VideoWidth() < 5) OrElse (VideoHeight() < 5) Then
                Exit Sub
            End If

            If IsPlayable() = False Then Exit Sub

            If presenter Is Nothing Then Exit Sub

            If IsPaused Then Exit Sub
            IsPlaying = False
            IsPaused = True


            mediaControl.Pause()

            presenter.Paused = True

        End SyncLock


    End Sub

    ''' <summary>
    ''' Like Pause, but it waits up to 20 s for the paused state and then tells the presenter to
    ''' stop presenting, so the last frame stays on screen. There is no Media Foundation branch.
    ''' Calling it while already paused only clears IsPlaying.
    ''' </summary>
    Public Sub PauseAndFreeze()
        If CapturePlayer IsNot Nothing Then
            If IsPaused Then Exit Sub
            If IsPlaying = False Then Exit Sub

            Try

                CapturePlayer.Pause()

            Catch

            End Try


            IsPaused = True
            IsPlaying = False
            Exit Sub
        End If

        SyncLock SyncRoot


            If mediaControl Is Nothing Then Exit Sub

            If IsPlaying = False Then Exit Sub

            If (VideoWidth() < 5) OrElse (VideoHeight() < 5) Then
                Exit Sub
            End If

            If IsPlayable() = False Then Exit Sub

            If presenter Is Nothing Then Exit Sub

            If IsPaused Then
                IsPlaying = False

                Exit Sub
            End If
            IsPlaying = False
            IsPaused = True
            Dim state As FilterState

            mediaControl.Pause()

            mediaControl.GetState(20000, state)
            presenter.Paused = True

            presenter.StopPresenting(IntPtr.Zero)


        End SyncLock


    End Sub

    ''' <summary>
    ''' The graph is resumed only if GetState, with a zero timeout, reports Paused right now; a
    ''' graph still in transition stays as it is.
    ''' </summary>
    Public Sub [Resume]()
        Dim state As FilterState
        If CapturePlayer IsNot Nothing Then
            Try

                CapturePlayer.PlayWait()

                IsPaused = False
                IsPlaying = True
            Catch

            End Try
            Exit Sub
        End If
        If mediaControl Is Nothing Then Exit Sub


        mediaControl.GetState(0, state)
        If state = FilterState.Paused Then
            mediaControl.Run()
            presenter.Paused = False
            IsPlaying = True
            IsPaused = False
        End If
    End Sub

    ''' <summary>
    ''' The level is in hundredths of a decibel: 0 is full volume and -10000 is silence. The result
    ''' is the HRESULT, or 0 when there is no graph audio.
    ''' </summary>
    Private Function SetVolume(level As Integer) As Integer

        Dim hr As Integer = 0

        If (filterGraph Is Nothing) OrElse (basicAudio Is Nothing) Then
            Return (0)
        End If


        hr = basicAudio.put_Volume(level)


        Return (hr)

    End Function

    ''' <summary>
    ''' Returns the current level, or the HRESULT when it is negative; -1 is reported as 0.
    ''' </summary>
    Private Function GetVolume() As Integer

        Dim hr As Integer = 0
        Dim level As Integer = 0

        If (filterGraph Is Nothing) OrElse (basicAudio Is Nothing) Then
            Return (0)
        End If

        hr = basicAudio.get_Volume(level)
        If hr = -1 Then Return 0

        If (hr < 0) Then
            Return (hr)
        Else
            Return (level)

        End If

    End Function


    Private Function SetMute(mute As Boolean) As Integer
        If mute Then
            Return (SetVolume(-10000))
        Else
            Return (SetVolume(0))
        End If

    End Function

    ''' <summary>
    ''' Graph-only duration in whole seconds, truncated, so 183.7 s gives 183. It returns 0 below
    ''' 2x2 pixels, when not playable, or without IMediaPosition.
    ''' </summary>
    Public ReadOnly Property DurationInSeconds() As Integer
        Get
            If VideoWidth() < 2 OrElse VideoHeight() < 2 Then
                Return (0)
            End If


            If IsPlayable() = False Then
                Return (0)
            End If
            Dim seconds As Double = 0


            If mediaPosition IsNot Nothing Then

                mediaPosition.get_Duration(seconds)

            End If

            Return Convert.ToInt32(Math.Truncate(seconds))

        End Get


    End Property
    ''' <summary>
    ''' Duration in 100-ns units. The sample grabber's value is passed through unchanged. Media
    ''' Foundation and the graph cache seconds in DurationSeconds, so 183.7 s becomes 1,837,000,000.
    ''' The graph path also needs a presenter.
    ''' </summary>
    Public ReadOnly Property Duration() As Long
        Get
            If VideoWidth() < 2 OrElse VideoHeight() < 2 Then
                Return (0)
            End If

            If CapturePlayer IsNot Nothing Then

                Try
                    Return CapturePlayer.GetDuration()

                Catch
                    Return (0)

                End Try


            End If

            If IsPlayable() = False Then
                Return (0)
            End If

            If AppState.Verbose Then

                If durationUnknown Then
                    Return (0)
                End If
                If DurationSeconds > 0 Then
                    Return (Convert.ToInt64(Math.Truncate(DurationSeconds * 10000000)))

                Else
                    DurationSeconds = MediaFoundationPlayer.Duration()

                    Return (Convert.ToInt64(Math.Truncate(DurationSeconds * 10000000)))
                End If
            End If
            If presenter Is Nothing Then
                Return (0)
            End If

            If durationUnknown = True Then Return (0)


            If DurationSeconds > 0 Then
                Return (Convert.ToInt64(Math.Truncate(DurationSeconds * 10000000)))

            End If


            If mediaPosition IsNot Nothing Then

                mediaPosition.get_Duration(DurationSeconds)

            End If

            Return (Convert.ToInt64(Math.Truncate(DurationSeconds * 10000000)))

        End Get

    End Property
    ''' <summary>
    ''' Sample grabber: both sides are divided by the same constant, so the test is the same as
    ''' position &gt;= Duration - 3000. Graph: there is no IMediaPosition or control, or the graph
    ''' is stopped; or the position has reached the duration; or the presenter has produced no frame
    ''' for over 25 s. A paused graph never counts as finished.
    ''' </summary>
    Public ReadOnly Property IsFinished() As Boolean
        Get
            If CapturePlayer IsNot Nothing Then

                If IsPlaying Then


                    If HasVideo() = True AndAlso IsPlayable() Then
                        If (Me.CurrentPosition() / 5000000) >= (((Me.Duration - 3000) / 5000000)) Then Return True

                    End If
                End If
                Return (False)

            End If


            Dim unused As Double = 0


            If mediaPosition IsNot Nothing Then

            Else
                Return (True)

            End If

            If mediaControl IsNot Nothing Then
                Dim state As FilterState
                mediaControl.GetState(0, state)
                If state = FilterState.Stopped Then
                    Return (True)
                ElseIf state = FilterState.Paused Then
                    Return (False)
                End If
            Else
                Return (True)
            End If
            If Me.Duration > 0 And Me.CurrentPosition() > 0 Then
                If Me.Duration = Me.CurrentPosition() Or Me.CurrentPosition() > Me.Duration Then
                    Return (True)


                End If

            End If


            If IsVideoInfoFromGraph = False Then
                If presenter IsNot Nothing Then
                    If presenter.LastFrameTick <> 0 Then
                        If mediaPosition IsNot Nothing And mediaControl IsNot Nothing Then
                            If Environment.TickCount - presenter.LastFrameTick > 25000 Then
                                Return (True)


                            End If


                        End If

                    End If

                End If

            End If

            Return (False)
        End Get
    End Property

    ''' <summary>
    ''' Differs from IsFinished in three ways: paused does not force False, a position equal to the
    ''' fixed value below counts as the end, and the stall limit is 5 s instead of 25 s.
    ''' </summary>
    Public ReadOnly Property IsAtEnd() As Boolean
        Get
            If CapturePlayer IsNot Nothing Then

                If IsPlaying Then


                    If HasVideo() = True AndAlso IsPlayable() Then
                        If (Me.CurrentPosition() / 5000000) >= (((Me.Duration - 3000) / 5000000)) Then Return True

                    End If
                End If
                Return (False)

            End If


            Dim unused As Double = 0


            If mediaPosition IsNot Nothing Then

            Else
                Return (True)

            End If


            If mediaControl IsNot Nothing Then
                Dim state As FilterState
                mediaControl.GetState(0, state)
                If state = FilterState.Stopped Then
                    Return (True)

                End If
            Else
                Return (True)
            End If


            If Me.CurrentPosition() = 576460752303423487L Then Return (True)

            If Me.Duration <> 0 Or Me.CurrentPosition() <> 0 Then


            End If

            If IsVideoInfoFromGraph = False Then
                If presenter IsNot Nothing Then
                    If presenter.LastFrameTick <> 0 Then
                        If mediaPosition IsNot Nothing And mediaControl IsNot Nothing Then
                            If Environment.TickCount - presenter.LastFrameTick > 5000 Then
                                Return (True)


                            End If


                        End If

                    End If

                End If

            End If

            Return (False)
        End Get
    End Property

    ''' <summary>
    ''' The sample grabber counts as having media once its width is positive; the graph path asks
    ''' the presenter.
    ''' </summary>
    Public Function HasMedia() As Boolean
        If CapturePlayer IsNot Nothing Then
            If VideoWidth() > 0 Then Return True

            Return False
        End If

        If presenter Is Nothing Then

            Return (False)

        End If
        Return presenter.HasMedia

    End Function
    ''' <summary>
    ''' Returns 100-ns units, and 0 below 2x2 pixels or when not playable. Once LastPosition is
    ''' positive, only one call in five queries the back end, as positionPollCounter describes.
    ''' </summary>
    Public Function CurrentPosition() As Long
        If VideoWidth() < 2 OrElse VideoHeight() < 2 Then
            Return (0)
        End If

        If IsPlayable() = False Then
            Return (0)
        End If
        If CapturePlayer IsNot Nothing Then

            Try
                Return CapturePlayer.GetCurrentPosition()

            Catch
                Return (0)

            End Try


        End If
        If positionPollCounter = 0 Then
            positionPollCounter += 1
        Else
            positionPollCounter += 1
            If positionPollCounter > 4 Then
                positionPollCounter = 0
            End If
            If LastPosition > 0 Then
                Return LastPosition
            End If

        End If
        Dim position As Long = 0

        If AppState.Verbose Then
            position = CLng(Fix(MediaFoundationPlayer.Position() * 10000000))
        Else


            Me.mediaSeeking.GetCurrentPosition(position)

        End If

        ' A position that moves backwards is accepted from Media Foundation. For the graph, it is
        ' replaced by Duration, so a graph that reports 0 after its stream ends reads as being at
        ' the end. A query result of 0 leaves the cached value unchanged.
        If LastPosition > position Then
            If AppState.Verbose Then
                LastPosition = position
            Else
                LastPosition = Me.Duration
            End If

        Else
            If position > 0 Then
                LastPosition = position
            End If

        End If

        Return (LastPosition)

    End Function
    Public Function SeekTo(target As Long) As Boolean
        Return (SeekInternal(target))
    End Function


    ''' <summary>
    ''' The target is in 100-ns units. Media Foundation converts it to seconds, so 450,000,000
    ''' becomes 45 s, and returns True even if the seek throws. The graph path, under SyncRoot,
    ''' needs a size of at least 2x2, a playable presenter and a positive duration.
    ''' </summary>
    Public Function SeekInternal(target As Long) As Boolean

        If CapturePlayer IsNot Nothing Then
            If VideoWidth() < 2 OrElse VideoHeight() < 2 Then
                Return (False)
            End If

            Try
                Return CapturePlayer.SeekWait(target)

            Catch
                Return (False)
            End Try

        End If

        If AppState.Verbose Then
            If target < 0 Then Return (False)
            Dim seconds As Double = 0

            Try
                seconds = target / 10000000
                If seconds >= 0 Then
                    MediaFoundationPlayer.Seek(seconds)
                    LastPosition = target
                End If
            Catch

            End Try

            Return (True)


        End If

        SyncLock SyncRoot


            If mediaControl Is Nothing Then Return (False)

            If (VideoWidth() < 2) OrElse (VideoHeight() < 2) Then
                Return (False)
            End If

            If (IsPlayable() = False) Then Return (False)
            If Me.Duration <= 0 Then
                Return False

            End If


            Try
                Dim hr As Integer
                Dim steps As Integer = 0
                Dim pumpCounter As Integer = 0
                Dim position As Long = 0
                ' Matches only paths that begin with "http:" in any letter case; "https:" does not
                ' match.
                If InStr(LCase(currentPath), "http:") = 1 Then
                    SetMute(True)
                    position = CurrentPosition()
                    ' Streams opened from an http: path move in 17-second hops (170,000,000 units
                    ' of 100 ns) instead of one jump, with audio muted meanwhile. Hopping stops
                    ' once the position is within 17 s of the target, and a last seek lands on it,
                    ' so from 0 to a 60 s target it seeks to 17, 34, 51 and 60 s.
                    Do While position < target - 170000001
                        steps += 1
                        hr = mediaSeeking.SetPositions(position + 170000000, AMSeekingSeekingFlags.AbsolutePositioning, Nothing, AMSeekingSeekingFlags.NoPositioning)
                        If hr < 0 Then Exit Do

                        ' After each hop the graph state is awaited for up to 10 s, and window
                        ' messages are pumped every fourth hop. At most 1,001 hops are made.
                        Thread.Sleep(1)
                        Dim state As FilterState
                        mediaControl.GetState(10000, state)


                        position += 170000000
                        If steps > 1000 Then
                            Exit Do
                        End If
                        pumpCounter += 1

                        If pumpCounter = 4 Then
                            AppState.AppState2.PumpMessages()
                            pumpCounter = 0

                        End If

                    Loop
                    ' The final jump lands exactly on the target. Audio is then unmuted even if
                    ' the file was opened without audio.
                    hr = mediaSeeking.SetPositions(target, AMSeekingSeekingFlags.AbsolutePositioning, Nothing, AMSeekingSeekingFlags.NoPositioning)
                    SetMute(False)
                    steps = 0
                    LastPosition = target
                    Return True

                End If
                hr = mediaSeeking.SetPositions(target, AMSeekingSeekingFlags.AbsolutePositioning, Nothing, AMSeekingSeekingFlags.NoPositioning)


                ' Only this one HRESULT value makes the seek report False; otherwise LastPosition
                ' takes the target.
                If hr = -2147467259 Then
                    Return False


                End If

                LastPosition = target
                Return True
            Catch

            End Try


            Return (False)
        End SyncLock
    End Function


    ''' <summary>
    ''' Used only when sizes come from IBasicVideo2; with the presenter the call does nothing.
    ''' </summary>
    Public Sub SetDestinationRectangle(bounds As Rectangle)

        If IsVideoInfoFromGraph = False Then
            Exit Sub
        End If

        If basicVideo Is Nothing Then Exit Sub


        basicVideo.SetDestinationPosition(bounds.Left, bounds.Top, bounds.Width, bounds.Height)

    End Sub

    Public Property Volume() As Integer
        Get
            Return (GetVolume())
        End Get

        Set(ByVal Value As Integer)
            SetVolume(Value)

        End Set

    End Property

    ''' <summary>
    ''' For the sample grabber the player's own rate is used. Otherwise, or if that call fails, the
    ''' value computed in StartPlayback is returned, which is 0 before playback starts.
    ''' </summary>
    Public ReadOnly Property FramesPerSecond() As Double
        Get
            If CapturePlayer IsNot Nothing Then

                Try
                    Return CapturePlayer.FPS()
                Catch

                End Try


            End If


            Return (frameRate)

        End Get

    End Property


    ''' <summary>
    ''' The presenter's display size is preferred; a display width of 0 falls back to the native
    ''' size.
    ''' </summary>
    Public ReadOnly Property NativeVideoSize() As Drawing.Size
        Get

            If IsVideoInfoFromGraph = False Then

                If presenter Is Nothing Then
                    Return (New Drawing.Size(0, 0))
                End If

                If presenter.DisplaySize.Width = 0 Then
                    Return (presenter.NativeSize)


                Else
                    Return (presenter.DisplaySize)
                End If
            End If


            Dim width As Integer
            Dim height As Integer

            basicVideo.get_VideoWidth(width)
            basicVideo.get_VideoHeight(height)

            Return (New Drawing.Size(width, height))


        End Get

    End Property

    ''' <summary>
    ''' The sample grabber and Media Foundation report their own sizes. The presenter's aspect size
    ''' is preferred, with the native size used when the aspect width is 0.
    ''' </summary>
    Public ReadOnly Property VideoSize() As Drawing.Size
        Get
            If CapturePlayer IsNot Nothing Then

                Try
                    Return New System.Drawing.Size(CapturePlayer.VideoWidth, CapturePlayer.VideoHeight)

                Catch

                    Return New System.Drawing.Size(0, 0)
                End Try


            End If

            If IsVideoInfoFromGraph = False Then

                If AppState.Verbose Then

                    If MediaFoundationPlayer Is Nothing Then

                    Else
                        Return (New Size(MediaFoundationPlayer.DisplaySize().Width, MediaFoundationPlayer.DisplaySize().Height))
                    End If

                    Return (New Drawing.Size(0, 0))


                End If
                If presenter Is Nothing Then
                    Return (New Drawing.Size(0, 0))
                End If

                If presenter.AspectSize.Width = 0 Then
                    Return (presenter.NativeSize)


                Else
                    Return (presenter.AspectSize)
                End If
            End If


            Dim width As Integer
            Dim height As Integer

            basicVideo.GetVideoSize(width, height)

        End Get

    End Property

    ''' <summary>
    ''' The sample grabber's size is forced to 4:3 based on its width. A 640-pixel landscape width
    ''' gives 640x480, a 480-pixel portrait width gives 480x640, and a square size is unchanged.
    ''' </summary>
    Public ReadOnly Property AspectVideoSize() As Drawing.Size
        Get
            If CapturePlayer IsNot Nothing Then
                Try
                    Dim unused = True
                    If CapturePlayer.VideoWidth > CapturePlayer.VideoHeight Then
                        Return New System.Drawing.Size(CapturePlayer.VideoWidth, CapturePlayer.VideoWidth / (1.33333333333333))

                    End If
                    If CapturePlayer.VideoWidth < CapturePlayer.VideoHeight Then
                        Return New System.Drawing.Size(CapturePlayer.VideoWidth, CapturePlayer.VideoWidth * (1.33333333333333))

                    End If
                    Return New System.Drawing.Size(CapturePlayer.VideoWidth, CapturePlayer.VideoHeight)
                Catch

                    Return New System.Drawing.Size(0, 0)
                End Try


            End If


            If IsVideoInfoFromGraph = False Then

                If presenter Is Nothing Then
                    Return (New Drawing.Size(0, 0))
                End If

                If presenter.AspectSize.Width = 0 Then

                    Return (presenter.NativeSize)

                End If

                ' An aspect size below 20 in both dimensions is read as a ratio rather than
                ' pixels, and the native width is stretched to it. For example, native 720x576
                ' with a 16x9 ratio gives 720 x (1.778 / 1.25) = 1024, so the result is 1024x576.
                If presenter.AspectSize.Width < 20 And presenter.AspectSize.Height < 20 Then
                    Return (New Drawing.Size(presenter.NativeSize.Width * (presenter.AspectSize.Width / presenter.AspectSize.Height / (presenter.NativeSize.Width / presenter.NativeSize.Height)), presenter.NativeSize.Height))
                End If
                Return (presenter.AspectSize)

            End If


            Dim width As Integer
            Dim height As Integer

            basicVideo.GetVideoSize(width, height)

        End Get

    End Property

    ''' <summary>
    ''' The checks are in the same order as elsewhere: sample grabber, then graph video info, then
    ''' Media Foundation, then presenter. Many members treat 0 here as "no video yet".
    ''' </summary>
    Public Function VideoWidth() As Integer


        If CapturePlayer IsNot Nothing Then

            Try
                Return CapturePlayer.VideoWidth

            Catch

                Return 0
            End Try


        End If


        If IsVideoInfoFromGraph = False Then


            If AppState.Verbose Then

                If MediaFoundationPlayer Is Nothing Then

                    Return (0)

                Else
                    Return (MediaFoundationPlayer.RawVideoSize().Width)
                End If

            End If
            If presenter Is Nothing Then
                Return (0)
            End If
            ' Comparing the structure with Nothing tests for an empty size.
            If presenter.NativeSize = Nothing Then
                Return (0)
            End If

            If presenter.NativeSize.Width = 0 Then
                Return (0)

            End If

            Return (presenter.NativeSize.Width)

        End If

        Dim width As Integer
        basicVideo.get_VideoWidth(width)

        Return (width)

    End Function

    Public Function VideoHeight() As Integer
        If CapturePlayer IsNot Nothing Then


            Try
                Return CapturePlayer.VideoHeight

            Catch

                Return 0
            End Try


        End If


        If IsVideoInfoFromGraph = False Then

            If AppState.Verbose Then
                If MediaFoundationPlayer Is Nothing Then


                    Return (0)

                Else
                    Return (MediaFoundationPlayer.RawVideoSize().Height)
                End If

            End If
            If presenter Is Nothing Then
                Return (0)
            End If

            If presenter.NativeSize = Nothing Then
                Return (0)
            End If


            If presenter.NativeSize.Height = 0 Then
                Return (0)

            End If

            Return (presenter.NativeSize.Height)

        End If

        Dim height As Integer
        basicVideo.get_VideoHeight(height)

        Return (height)

    End Function


    ''' <summary>
    ''' With the presenter this reflects FrameReady, which ClearPresenterFlag resets, so a caller
    ''' can clear the flag and poll for the next frame. The other back ends only check their width.
    ''' </summary>
    Public Function HasFrames() As Boolean

        If CapturePlayer IsNot Nothing Then

            If VideoWidth() > 0 Then Return True
            Return False


        End If



        If AppState.Verbose Then

            If VideoWidth() > 5 Then Return True

            Return False


        End If
        If presenter Is Nothing Then

            Return (False)

        End If
        Return presenter.FrameReady

    End Function

    ''' <summary>
    ''' Always True when sizes come from the graph's own video interface.
    ''' </summary>
    Public Function PresenterReady() As Boolean


        If IsVideoInfoFromGraph Then Return True
        If presenter Is Nothing Then
            Return (False)

        End If

        Return presenter.Ready

    End Function

    Public Function HasVideo() As Boolean
        If CapturePlayer IsNot Nothing Then
            If VideoWidth() > 0 Then Return True
            Return False
        End If

        If IsVideoInfoFromGraph Then Return True
        If presenter Is Nothing Then

            Return (False)

        End If

        Return (presenter.HasVideo)

    End Function

    ''' <summary>
    ''' Resets the presenter's frame-ready flag read by HasFrames; it does nothing when sizes come
    ''' from the graph or there is no presenter.
    ''' </summary>
    Public Sub ClearPresenterFlag()
        If IsVideoInfoFromGraph Then Exit Sub
        If presenter Is Nothing Then Exit Sub
        presenter.FrameReady = False

    End Sub
    Public Sub Reserved()


    End Sub
    ''' <summary>
    ''' Requires a presenter; calling it without one throws.
    ''' </summary>
    Public Sub FlushPresenter()
        presenter.Flush()


    End Sub

    ''' <summary>
    ''' Derived from this object's flags rather than from a graph query. The sample grabber falls
    ''' through to the checks below when it is neither paused nor playing, and Media Foundation
    ''' reports Stopped below 6 pixels of width.
    ''' </summary>
    Public Function GetPlaybackState(refresh As Boolean) As FilterState
        If CapturePlayer IsNot Nothing Then
            If VideoWidth() > 0 Then
                If IsPaused Then
                    Return (FilterState.Paused)
                End If

                If IsPlaying Then
                    Return (FilterState.Running)
                End If

            End If
        End If
        If AppState.Verbose Then
            If VideoWidth() < 6 Then Return (FilterState.Stopped)
        End If
        If IsPlaying = False Then Return (FilterState.Stopped)
        If IsPaused Then Return (FilterState.Paused)
        If IsPlaying Then Return (FilterState.Running)

        Return (FilterState.Stopped)

    End Function
    ''' <summary>
    ''' Builds a new presenter for the new device and mode. It is not advised to VMR9 here.
    ''' </summary>
    Public Function ResetDevice(newDevice As SharpDX.Direct3D9.Device, mode As Integer) As Integer
        device = newDevice
        renderOption = mode
        presenter = New VideoPresenter(device, renderHost, renderOption)


    End Function

    ''' <summary>
    ''' Removes every filter from the graph and fully releases each one. The existing note in
    ''' ReleaseGraph explains why the graph cannot be released otherwise. Filters are collected
    ''' first and removed afterwards, so the enumerator is never read while the graph is being
    ''' changed.
    ''' </summary>
    Public Sub RemoveFilters()

        SyncLock SyncRoot

            Try

                Dim hr As Integer = 0
                Dim enumerator As IEnumFilters
                Dim collected As New ArrayList

                If filterGraph Is Nothing Then
                    Exit Sub
                End If


                hr = filterGraph.EnumFilters(enumerator)
                DsError.ThrowExceptionForHR(hr)
                ' A one-element array, so each Next call fetches a single filter. The loop ends
                ' when Next returns anything other than 0, or after more than 10 exceptions.
                Dim fetchedFilters(0) As IBaseFilter


                Dim fetched As IntPtr = IntPtr.Zero

                Dim nextResult As Integer = 0

                nextResult = enumerator.Next(fetchedFilters.Length, fetchedFilters, fetched)
                Dim failures As Integer = 0

                Do While nextResult = 0 And failures <= 10
                    For index = 0 To UBound(fetchedFilters)
                        Try
                            collected.Add(fetchedFilters(index))
                        Catch
                        End Try



                    Next

                    Try
                        nextResult = enumerator.Next(fetchedFilters.Length, fetchedFilters, fetched)

                    Catch

                        failures += 1

                    End Try

                Loop

                Try


                    For index = 0 To collected.Count - 1

                        Try

                            Dim filter As IBaseFilter
                            Try
                                filter = CType(collected(index), IBaseFilter)

                            Catch
                                Try

                                    Do While (Marshal.ReleaseComObject(collected(index)) > 0)

                                    Loop

                                Catch

                                End Try
                                collected(index) = Nothing
                                Continue For

                            End Try


                            ' The filter is removed from the graph before its wrapper is released,
                            ' so the graph drops its own reference first.
                            Try


                                hr = filterGraph.RemoveFilter(filter)


                                If filter IsNot Nothing Then

                                    Try
                                        Do While (Marshal.ReleaseComObject(filter) > 0)


                                        Loop
                                    Catch

                                    End Try

                                    filter = Nothing
                                    collected(index) = Nothing

                                End If
                            Catch

                            End Try

                        Catch

                        End Try
                    Next
                Catch

                End Try

            Catch

            End Try

        End SyncLock


    End Sub


    ''' <summary>
    ''' The worker thread is stopped first. In sample-grabber mode only that player is torn down
    ''' before returning. Otherwise, after the isDisposed guard, Media Foundation disposes its
    ''' player and returns, and the graph path stops playback, releases the graph and allocator, and
    ''' disposes the presenter.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose


        If workerThread IsNot Nothing Then
            If workerThread.IsAlive Then
                stopRequested = True

                Try
                    workerThread.Interrupt()
                Catch

                End Try

                stopRequested = True

                Try

                    ' Waits without a limit, in 6 ms sleeps, until the worker thread has ended.
                    Do While workerThread.IsAlive
                        Thread.Sleep(6)

                    Loop

                Catch

                End Try

            End If
        End If

        Try
            If CapturePlayer IsNot Nothing Then


                If IsPlaying Or IsPaused Then
                    Try
                        CapturePlayer.StopWait()
                    Catch

                    End Try

                End If
                Try
                    CapturePlayer.InternalCleanup()

                Catch

                End Try


                Try
                    CapturePlayer.ReleaseAllInterfacesFinal()

                Catch

                End Try


                Try
                    CapturePlayer.Dispose()
                Catch

                End Try
                Try
                    CapturePlayer = Nothing
                Catch

                End Try


                ' The sample-grabber path returns here, so no graph or presenter teardown runs in
                ' that mode.
                isDisposed = True


                Exit Sub
            End If
        Catch

            isDisposed = True
            Exit Sub
        End Try

        If isDisposed Then Exit Sub

        ' With no graph, a presenter that is neither playable nor idle is treated as having
        ' nothing to release.
        If (IsPlayable() = False And IsIdle() = False) AndAlso filterGraph Is Nothing Then Exit Sub

        If AppState.Verbose Then
            If MediaFoundationPlayer IsNot Nothing Then

                Try
                    MediaFoundationPlayer.Dispose2()

                Catch

                End Try


                Try

                    MediaFoundationPlayer = Nothing

                Catch

                End Try


            End If

            Exit Sub
        End If

        Try
            StopInternal(True)

        Catch


        End Try


        Try
            ReleaseGraph()

        Catch

        End Try

        Try
            If allocatorNotify IsNot Nothing Then

                Do While (Marshal.ReleaseComObject(allocatorNotify) > 0)

                Loop

                allocatorNotify = Nothing
            End If

        Catch

        End Try

        Try
            If Not (presenter Is Nothing) Then
                presenter.Dispose()
                presenter = Nothing
            End If
            openedFlag = False


        Catch

        End Try

        isDisposed = True


    End Sub

    ''' <summary>
    ''' The graph's own video interface counts as playable whenever media control exists. Media
    ''' Foundation needs a width of at least 6, and otherwise the presenter decides.
    ''' </summary>
    Public Function IsPlayable() As Boolean


        If CapturePlayer IsNot Nothing Then


            If VideoWidth() > 0 Then Return True
            Return False


        End If
        If IsVideoInfoFromGraph Then
            If mediaControl IsNot Nothing Then
                Return (True)


            End If


        End If


        If AppState.Verbose Then
            If VideoWidth() < 6 Then
                Return (False)
            End If
            Return (True)
        End If

        If presenter Is Nothing Then


            Return (False)


        End If
        Return (presenter.IsPlayable)

    End Function


    ''' <summary>
    ''' Not the inverse of IsPlayable. With no presenter this returns False, which is why the wait
    ''' loop in Open keeps polling rather than exiting early.
    ''' </summary>
    Public Function IsIdle() As Boolean
        If CapturePlayer IsNot Nothing Then


            If VideoWidth() > 0 Then Return False
            Return True

        End If
        If IsVideoInfoFromGraph Then
            If mediaControl IsNot Nothing Then
                Return (False)


            End If


        End If


        If AppState.Verbose Then
            If VideoWidth() > 0 Then Return False
            Return True

        End If

        If presenter Is Nothing Then


            Return False

        End If
        Return (presenter.IsIdle)

    End Function

    ''' <summary>
    ''' Only the base finalizer runs; Dispose is never called from here, so owners must call Dispose
    ''' explicitly to release the COM objects.
    ''' </summary>
    Protected Overrides Sub Finalize()
        MyBase.Finalize()
    End Sub
End Class
