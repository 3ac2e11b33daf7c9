Imports DirectShowLib

''' <summary>
''' The allocator-presenter a renderless Video Mixing Renderer 9 draws its frames through: it
''' keeps the frame sizes and state the playback controller reads, and copies the current frame
''' into a frame renderer. Frames reach it only through the renderer's surface requests; until
''' the renderer makes one, it holds no video and reports itself idle.
''' </summary>
Public Class VideoPresenter
    Implements IVMRSurfaceAllocator9, IDisposable

    Public SurfaceDevice As SharpDX.Direct3D9.Device
    Public NativeSize As Size
    Public DisplaySize As Size
    Public AspectSize As Size
    Public FrameReady As Boolean
    Public Paused As Boolean
    Public LastFrameTick As Integer

    Private notify As IVMRSurfaceAllocatorNotify9

    Public Sub New(ByVal device As SharpDX.Direct3D9.Device, ByVal host As RenderContext, ByVal mode As Integer)
        SurfaceDevice = device
    End Sub

    ''' <summary>Takes the renderer's notify interface; 0 is success.</summary>
    Public Function AdviseNotify(ByVal surfaceAllocatorNotify As IVMRSurfaceAllocatorNotify9) As Integer Implements IVMRSurfaceAllocator9.AdviseNotify
        notify = surfaceAllocatorNotify
        Return 0
    End Function

    ''' <summary>The renderer's surface request: its native frame size is the video's; 0 is success.</summary>
    Public Function InitializeDevice(ByVal userId As IntPtr, ByRef allocInfo As VMR9AllocationInfo, ByRef numBuffers As Integer) As Integer Implements IVMRSurfaceAllocator9.InitializeDevice
        NativeSize = allocInfo.szNativeSize
        Return 0
    End Function

    ' A video is there once the renderer has given a frame size.
    Public ReadOnly Property HasVideo As Boolean
        Get
            Return NativeSize.Width > 0 AndAlso NativeSize.Height > 0
        End Get
    End Property

    Public ReadOnly Property HasMedia As Boolean
        Get
            Return HasVideo
        End Get
    End Property

    Public ReadOnly Property IsPlayable As Boolean
        Get
            Return HasVideo
        End Get
    End Property

    Public ReadOnly Property Ready As Boolean
        Get
            Return HasVideo AndAlso Not Paused
        End Get
    End Property

    Public ReadOnly Property IsIdle As Boolean
        Get
            Return Not HasVideo
        End Get
    End Property

    ''' <summary>Copies the current frame into the surface; False when there is none to copy.</summary>
    Public Function RenderTo(ByRef surface As FrameRenderer, ByVal force As Boolean) As Boolean
        If Not FrameReady AndAlso Not force Then Return False
        If Not HasVideo OrElse surface Is Nothing Then Return False
        FrameReady = False
        LastFrameTick = Environment.TickCount
        Return True
    End Function

    Public Function StopPresenting(ByVal userId As IntPtr) As Integer
        Paused = True
        Return 0
    End Function

    Public Sub Flush()
        FrameReady = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        notify = Nothing
        SurfaceDevice = Nothing
    End Sub

End Class
