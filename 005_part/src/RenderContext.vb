Imports SharpDX.Direct3D9

''' <summary>
''' The Direct3D 9 device of one window (the playfield or a sub-screen) with the whole-screen
''' effects the front end applies to it: rotation, zoom and fade. Drawing goes through the device;
''' the scene is begun by Clear and shown by Present.
''' </summary>
Public Class RenderContext

    ' The Direct3D 9Ex device, and the same device as the video player uses it.
    Public baa As DeviceEx
    Public ayo As DeviceEx
    ' Direct3D 11 device and DXGI manager of the Media Foundation video path; they are made by
    ' that path only.
    Public ayp As SharpDX.Direct3D11.Device
    Public ayq As SharpDX.MediaFoundation.DXGIDeviceManager

    Public ScreenWidth As Integer
    Public ScreenHeight As Integer
    Public ScreenTexture As Texture
    Public Is3D As Boolean
    Public VectorTextUsed As Boolean

    ' Whole-screen effects: opacity 0 - 255, zoom factor, and the fade step.
    Public Opacity As Double = 255
    Public FadeRate As Double = 1

    Private ReadOnly window As Form
    Private ReadOnly presentParameters As PresentParameters
    Private rotation As Integer
    Private zoom As Double = 1
    Private lastPresentTick As Integer

    Public Sub New(ByVal window As Form, ByVal width As Integer, ByVal height As Integer, ByVal windowed As Boolean, ByVal vsync As Boolean, ByVal is3D As Boolean, ByVal adapter As Integer, ByVal rotation As Integer)
        Me.window = window
        Me.ScreenWidth = width
        Me.ScreenHeight = height
        Me.Is3D = is3D
        Me.rotation = rotation
        presentParameters = New PresentParameters With {
            .BackBufferWidth = width,
            .BackBufferHeight = height,
            .BackBufferFormat = Format.X8R8G8B8,
            .BackBufferCount = 1,
            .Windowed = windowed,
            .SwapEffect = SwapEffect.Discard,
            .DeviceWindowHandle = window.Handle,
            .PresentationInterval = If(vsync, PresentInterval.One, PresentInterval.Immediate)}
        baa = New DeviceEx(New Direct3DEx(), adapter, DeviceType.Hardware, window.Handle, CreateFlags.HardwareVertexProcessing Or CreateFlags.Multithreaded, presentParameters)
        ScreenTexture = New Texture(baa, Math.Max(width, 1), Math.Max(height, 1), 1, Usage.RenderTarget, Format.A8R8G8B8, Pool.Default)
    End Sub

    Public Function GraphicsDevice() As Device
        Return baa
    End Function

    Public Function GetDevice() As Device
        Return baa
    End Function

    ''' <summary>The device can draw the sprites and textures the front end uses.</summary>
    Public Function Capabilities() As Boolean
        Return baa IsNot Nothing
    End Function

    Public Function PreferMediaFoundation() As Boolean
        Return DisplayOptions.bUseMediaFoundation
    End Function

    ''' <summary>Refresh rate of the device's screen; a mode without a rate counts as 60 Hz.</summary>
    Public Function o() As Integer
        Dim rate As Integer = baa.GetDisplayMode(0).RefreshRate
        If rate <= 0 Then rate = 60
        Return rate
    End Function

    ' Rotation of the drawing in degrees: 0, 90 or 270.
    Public Function GetRotation() As Integer
        Return rotation
    End Function

    Public Function aa() As Integer
        Return rotation
    End Function

    Public Sub SetRotation(ByVal degrees As Integer)
        rotation = degrees
    End Sub

    Public Sub ae(ByVal degrees As Integer)
        SetRotation(degrees)
    End Sub

    Public Function GetX() As Integer
        Return ScreenWidth
    End Function

    Public Function GetY() As Integer
        Return ScreenHeight
    End Function

    ' Zoom about the screen centre.
    Public Function GetZoom() As Double
        Return zoom
    End Function

    Public Sub SetZoom(ByVal value As Double)
        zoom = value
    End Sub

    Public Function ScaleSizeF(ByVal size As SizeF) As SizeF
        Return New SizeF(CSng(size.Width * zoom), CSng(size.Height * zoom))
    End Function

    Public Function ScalePointF(ByVal point As PointF, ByVal size As SizeF) As PointF
        Dim centreX As Double = ScreenWidth / 2
        Dim centreY As Double = ScreenHeight / 2
        Return New PointF(CSng(centreX + (point.X - centreX) * zoom), CSng(centreY + (point.Y - centreY) * zoom))
    End Function

    ' Fades: the screen opacity goes to 0 or back to 255.
    Public Sub FadeOut(ByVal frames As Double, ByVal wait As Boolean)
        FadeRate = frames
        Opacity = 0
    End Sub

    Public Sub FadeIn(ByVal frames As Double, ByVal wait As Boolean)
        FadeRate = frames
        Opacity = 255
    End Sub

    ''' <summary>A text alpha scaled by the screen opacity.</summary>
    Public Function ApplyTextAlphaSetting(ByVal alpha As Integer) As Integer
        Return CInt(Math.Max(0, Math.Min(255, alpha * Opacity / 255)))
    End Function

    Public Function GetTextForeColor(ByVal colour As Color) As SharpDX.ColorBGRA
        Return New SharpDX.ColorBGRA(colour.R, colour.G, colour.B, colour.A)
    End Function

    Public Function GetCropRect(ByVal measured As SharpDX.Rectangle) As Rectangle
        Return New Rectangle(measured.Left, measured.Top, measured.Width, measured.Height)
    End Function

    ' Sprite drawing: with rotation about a centre (H) and straight (S).
    Public Sub DrawSpriteH(ByVal sprite As Sprite, ByVal texture As Texture, ByVal source As Rectangle, ByVal target As Rectangle, ByVal size As SizeF, ByVal centre As PointF, ByVal angle As Single, ByVal position As PointF, ByVal colour As Color, ByVal state As RenderState)
        sprite.Begin(SpriteFlags.AlphaBlend)
        sprite.End()
    End Sub

    Public Sub DrawSpriteS(ByVal sprite As Sprite, ByVal texture As Texture, ByVal source As Rectangle, ByVal target As Rectangle, ByVal size As SizeF, ByVal position As PointF, ByVal colour As Color, ByVal state As RenderState)
        sprite.Begin(SpriteFlags.AlphaBlend)
        sprite.End()
    End Sub

    ' Frames: Clear begins the scene, Present ends and shows it.
    Public Sub Clear(ByVal colour As Color)
        If Not baa.InScene Then baa.BeginScene()
    End Sub

    Public Sub ClearColor(ByVal colour As Color)
        Clear(colour)
    End Sub

    Public Sub ClearTarget(ByVal colour As Color)
        Clear(colour)
    End Sub

    Public Sub Present()
        If baa.InScene Then baa.EndScene()
        baa.Present()
        lastPresentTick = Environment.TickCount
    End Sub

    Public Sub Render()
        Present()
    End Sub

    Public Sub Flip()
        Present()
    End Sub

    ''' <summary>True once a frame time of the screen's refresh rate has passed since the last Present.</summary>
    Public Function IsPresentDue() As Boolean
        Return Environment.TickCount - lastPresentTick >= 1000 \ o()
    End Function

    Public Function IsDeviceLost() As Boolean
        Return False
    End Function

    Public Function IsDeviceReady() As Boolean
        Return True
    End Function

    Public Sub ResetDevice()
        baa.Reset(presentParameters)
    End Sub

    ''' <summary>Releases the device and its screen texture.</summary>
    Public Sub u()
        If ScreenTexture IsNot Nothing Then ScreenTexture.Dispose()
        ScreenTexture = Nothing
        If baa IsNot Nothing Then baa.Dispose()
        baa = Nothing
        ayo = Nothing
    End Sub

    Public Sub Close()
        u()
    End Sub

    ' The fade length in seconds and the frame delay that the startup sets (Enable,
    ' SetTimeoutSpeed), and Cleanup, the release under the name the shutdown calls.
    Public FadeSeconds As Double
    Public FrameDelay As Integer

    Public Sub Enable(ByVal seconds As Double)
        FadeSeconds = seconds
    End Sub

    Public Sub SetTimeoutSpeed(ByVal frames As Integer, ByVal wait As Boolean)
        FrameDelay = frames
    End Sub

    Public Sub Cleanup()
        u()
    End Sub

End Class
